<%@ Page Language="C#" AutoEventWireup="false" Inherits="Fennoren.Web.eShopaidIndentPrintUtil.IndentListPivot" %>
<%@ Register Assembly="Stubs" Namespace="ASB" TagPrefix="asb" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Indent Pivot List</title>
<script type="text/javascript">
function v(id) { return document.getElementById(id).value; }
function post(url, f) {
  var form = document.createElement("form"); form.method = "post"; form.action = url; form.target = "_blank";
  for (var k in f) { var i = document.createElement("input"); i.type = "hidden"; i.name = k; i.value = f[k]; form.appendChild(i); }
  document.body.appendChild(form); form.submit(); document.body.removeChild(form);
}
function filters() { return { FromDate: v("txtFDate"), ToDate: v("txtTDate"), WareHouse: v("ASBWarehuose_Value"), Type: v("Type") }; }
function show() { var f = filters(); f.UserName = v("hdnUserName"); post("ShowIndentListPivot.aspx", f); }
window.onload = function () { document.getElementById("ASBWarehuose").value = v("hdnWareHouseName"); document.getElementById("ASBWarehuose_Value").value = v("hdnWareHouseCode"); };
</script>
</head>
<body>
<form id="form1" runat="server">
<table>
<tr><td>From date</td><td><input type="text" id="txtFDate" placeholder="yyyy-mm-dd" /></td>
    <td>To date</td><td><input type="text" id="txtTDate" placeholder="yyyy-mm-dd" /></td></tr>
<tr><td>Warehouse</td><td><asb:AutoSuggestBox id="ASBWarehuose" runat="server" /></td>
    <td>List</td><td><select id="Type"><option value="0">Pending</option><option value="1">All</option></select></td></tr>
<tr><td colspan="4"><button type="button" id="btnShow" onclick="show()">Show</button>
    <button type="button" id="btnPrint" onclick="post('ShowRIndentList4Print.aspx', filters())">Print</button></td></tr>
</table>
<input type="hidden" id="hdnUserName" runat="server" />
<input type="hidden" id="hdnMessage" runat="server" />
<input type="hidden" id="hdnWareHouseCode" runat="server" />
<input type="hidden" id="hdnWareHouseName" runat="server" />
</form>
</body>
</html>

<%@ Page Language="C#" AutoEventWireup="false" Inherits="Fennoren.Web.eShopaidIndentPrintUtil.TransferOutPivot" %>
<%@ Register Assembly="Stubs" Namespace="ASB" TagPrefix="asb" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Transfer Out Pivot</title>
<script type="text/javascript">
function v(id) { var e = document.getElementById(id); return e.type == "checkbox" ? e.checked : e.value; }
function post(url, f) {
  var form = document.createElement("form"); form.method = "post"; form.action = url; form.target = "_blank";
  for (var k in f) { var i = document.createElement("input"); i.type = "hidden"; i.name = k; i.value = f[k]; form.appendChild(i); }
  document.body.appendChild(form); form.submit(); document.body.removeChild(form);
}
function show() {
  post("ShowTransferOutPivot.aspx", { FromDate: v("txtFDate"), ToDate: v("txtTDate"), UserName: g_UserName, Type: v("Type"),
    FromStoreCode: v("ASBFromStore_Value"), ToStoreCode: v("ASBToStore_Value"), AllToStores: v("chkAllToStores") });
}
</script>
</head>
<body>
<form id="form1" runat="server">
<table>
<tr><td>From date</td><td><input type="text" id="txtFDate" placeholder="yyyy-mm-dd" /></td>
    <td>To date</td><td><input type="text" id="txtTDate" placeholder="yyyy-mm-dd" /></td></tr>
<tr><td>From store</td><td colspan="3"><asb:AutoSuggestBox id="ASBFromStore" runat="server" /></td></tr>
<tr><td>To store</td><td><asb:AutoSuggestBox id="ASBToStore" runat="server" /></td><td colspan="2"><input type="checkbox" id="chkAllToStores" /> All to-stores</td></tr>
<tr><td>Type</td><td><select id="Type"><option>All</option><option>Manual</option><option>Auto</option></select></td>
    <td colspan="2"><button type="button" id="btnShow" onclick="show()">Show</button></td></tr>
</table>
<input type="hidden" id="hdnUserName" runat="server" />
<input type="hidden" id="hdnMessage" runat="server" />
</form>
</body>
</html>

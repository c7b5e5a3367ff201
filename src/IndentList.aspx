<%@ Page Language="C#" AutoEventWireup="false" Inherits="Fennoren.Web.eShopaidIndentPrintUtil.IndentList" %>
<%@ Register Assembly="Stubs" Namespace="ASB" TagPrefix="asb" %>
<!DOCTYPE html>
<html>
<head><title>Indent List</title>
<script type="text/javascript">
function v(id) { var e = document.getElementById(id); return e.type == "checkbox" ? e.checked : e.value; }
function post(url, f) {
  var form = document.createElement("form"); form.method = "post"; form.action = url; form.target = "_blank";
  for (var k in f) { var i = document.createElement("input"); i.type = "hidden"; i.name = k; i.value = f[k]; form.appendChild(i); }
  document.body.appendChild(form); form.submit(); document.body.removeChild(form);
}
function filters() {
  return { fromDate: v("txtFDate"), toDate: v("txtTDate"), StoreCode: v("ASBStore_Value"), StoreName: v("ASBStore"),
    AllStores: v("chkAllStores"), regionCode: v("ASBRegion_Value"), regionName: v("ASBRegion"), ZoneName: v("ASBZone"),
    AllRegion: v("chkAllRegions"), Status: v("Status"), Type: v("Type"), UserName: v("hdnUserName"), LoggedUser: v("hdnLoggedUser"),
    DateType: v("DateType"), AllZones: v("chkAllZones"), ZoneCode: v("ASBZone_Value"), AllTypes: v("chkAllStoreTypes"),
    StoreType: v("ASBStoreType_Value"), AllClusters: v("chkAllStoreClusters"), StoreCluster: v("ASBStoreCluster_Value"),
    AllBrands: v("chkAllStoreBrands"), StoreBrand: v("ASBStoreBrand_Value") };
}
function printCopy() {
  post("ShowIndentCopy4Print.aspx", { IndentDate: v("IndentDate"), IndentSeries: v("IndentSeries"), IndentNo: v("IndentNo"),
    SCode: v("ASBStore_Value"), RCode: v("ASBRegion_Value"), Status: v("CopyStatus"), Type: v("CopyType") });
}
</script>
</head>
<body>
<form id="form1" runat="server">
<table>
<tr><td>From date</td><td><input type="text" id="txtFDate" runat="server" placeholder="yyyy-mm-dd" /></td>
    <td>To date</td><td><input type="text" id="txtTDate" runat="server" placeholder="yyyy-mm-dd" /></td></tr>
<tr><td>Zone</td><td><asb:AutoSuggestBox id="ASBZone" runat="server" /></td><td colspan="2"><input type="checkbox" id="chkAllZones" runat="server" /> All zones</td></tr>
<tr><td>Region</td><td><asb:AutoSuggestBox id="ASBRegion" runat="server" /></td><td colspan="2"><input type="checkbox" id="chkAllRegions" runat="server" /> All regions</td></tr>
<tr><td>Store</td><td><asb:AutoSuggestBox id="ASBStore" runat="server" /></td><td colspan="2"><input type="checkbox" id="chkAllStores" runat="server" /> All stores</td></tr>
<tr><td>Store type</td><td><asb:AutoSuggestBox id="ASBStoreType" runat="server" /></td><td colspan="2"><input type="checkbox" id="chkAllStoreTypes" runat="server" /> All types</td></tr>
<tr><td>Cluster</td><td><asb:AutoSuggestBox id="ASBStoreCluster" runat="server" /></td><td colspan="2"><input type="checkbox" id="chkAllStoreClusters" runat="server" /> All clusters</td></tr>
<tr><td>Brand</td><td><asb:AutoSuggestBox id="ASBStoreBrand" runat="server" /></td><td colspan="2"><input type="checkbox" id="chkAllStoreBrands" runat="server" /> All brands</td></tr>
<tr><td>Status</td><td><select id="Status"><option value="1">Pending</option><option value="0">All</option></select></td>
    <td>Type</td><td><select id="Type"><option>All</option><option>Manual</option><option>Auto</option></select></td></tr>
<tr><td>Date</td><td><select id="DateType"><option value="1">Indent date</option><option value="2">Delivery date</option></select></td>
    <td colspan="2"><button type="button" id="btnShow" onclick="post('ShowIndentList.aspx', filters())">Show</button>
    <button type="button" id="btnCSV" onclick="post('DownloadCSV.aspx', filters())">Download CSV</button></td></tr>
<tr><td>Print copy</td><td colspan="3"><input type="text" id="IndentDate" placeholder="yyyy-mm-dd" /> <input type="text" id="IndentSeries" placeholder="series" />
    <input type="text" id="IndentNo" placeholder="number" />
    <select id="CopyStatus"><option value="true">Pending</option><option value="false">Processed</option></select>
    <select id="CopyType"><option>Manual</option><option>Auto</option></select> <button type="button" id="btnPrintCopy" onclick="printCopy()">Print copy</button></td></tr>
</table>
<input type="hidden" id="hdnPrint" runat="server" />
<input type="hidden" id="hdnIsWarehouse" runat="server" />
<input type="hidden" id="hdnJavadownloadURL" runat="server" />
<input type="hidden" id="hdnIsEnableJavaDownload" runat="server" />
<input type="hidden" id="hdnCanExport" runat="server" />
<input type="hidden" id="hdnStore" runat="server" />
<input type="hidden" id="hdnMessage" runat="server" />
<input type="hidden" id="hdnUserName" runat="server" />
<input type="hidden" id="hdnLoggedUser" runat="server" />
<div id="msg"></div>
<script type="text/javascript">document.getElementById("msg").innerHTML = v("hdnMessage"); document.getElementById("btnCSV").disabled = !Number(v("hdnCanExport"));</script>
</form>
</body>
</html>

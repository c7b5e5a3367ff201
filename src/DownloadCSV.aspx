<%@ Page Language="C#" AutoEventWireup="false" Inherits="Fennoren.Web.eShopaidIndentPrintUtil.DownloadCSV" %>
<!DOCTYPE html>
<html>
<head><title>Download CSV</title></head>
<body>
<form id="form1" runat="server">
</form>
</body>
</html>

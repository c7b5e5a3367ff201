<%@ Page Language="C#" AutoEventWireup="false" Inherits="Fennoren.Web.eShopaidIndentPrintUtil.ShowRIndentList4Print" %>
<%@ Register Assembly="Stubs" Namespace="DevExpress.XtraReports.Web" TagPrefix="dxxr" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Indent List</title></head>
<body>
<form id="form1" runat="server">
<span id="lblResult" runat="server"></span>
<dxxr:ReportToolbar ID="rptToolbar" runat="server" ReportViewerID="rptViewer" />
<dxxr:ReportViewer ID="rptViewer" runat="server" />
<dxxr:ReportToolbar ID="Reporttoolbar1" runat="server" ReportViewerID="rptViewer" />
</form>
</body>
</html>

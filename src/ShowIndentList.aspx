<%@ Page Language="C#" AutoEventWireup="false" Inherits="Fennoren.Web.eShopaidIndentPrintUtil.ShowIndentList" %>
<%@ Register Assembly="Stubs" Namespace="DevExpress.Web" TagPrefix="dx" %>
<!DOCTYPE html>
<html>
<head><title>Indent List</title></head>
<body>
<form id="form1" runat="server">
<dx:ASPxRoundPanel ID="ASPxRoundPanel2" runat="server">
<dx:PanelContent ID="PanelContent1" runat="server">
Export to <dx:ASPxComboBox ID="listExportFormat" runat="server">
<asp:ListItem>PDF</asp:ListItem><asp:ListItem>XLS</asp:ListItem><asp:ListItem>RTF</asp:ListItem>
</dx:ASPxComboBox>
<dx:ASPxButton ID="btnOpen" runat="server" Text="Open" />
<dx:ASPxButton ID="btnSave" runat="server" Text="Save" />
<dx:ASPxButton ID="btnSaveSettings" runat="server" Text="Save settings" />
<dx:ASPxButton ID="btnClear" runat="server" Text="Clear settings" />
<dx:ASPxButton ID="button1" runat="server" Text="Close" OnClientClick="window.close(); return false;" />
</dx:PanelContent>
</dx:ASPxRoundPanel>
<dx:ASPxGridView ID="IndentList" runat="server" />
<dx:ASPxGridViewExporter ID="ASPxGridViewExporter1" runat="server" GridViewID="IndentList" />
<input type="hidden" id="hdnMsg" runat="server" />
<div id="msg"></div>
<script type="text/javascript">document.getElementById("msg").innerHTML = document.getElementById("hdnMsg").value;</script>
</form>
</body>
</html>

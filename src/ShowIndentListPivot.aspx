<%@ Page Language="C#" AutoEventWireup="false" Inherits="Fennoren.Web.eShopaidIndentPrintUtil.ShowIndentListPivot" %>
<%@ Register Assembly="Stubs" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="Stubs" Namespace="DevExpress.Web.ASPxPivotGrid" TagPrefix="dxpg" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Indent Pivot List</title></head>
<body>
<form id="form1" runat="server">
<dxpg:ASPxPivotGridExporter ID="ASPxPivotGridExporter1" runat="server" ASPxPivotGridID="pivotGrid" />
<span id="lblErrorMsg" runat="server" style="color:red"></span>
<dx:ASPxRoundPanel ID="Rdnpl" runat="server">
  <dx:PanelContent ID="PanelContent1" runat="server">
    Export to <dx:ASPxComboBox ID="ddlExportFormat" runat="server">
      <asp:ListItem>PDF</asp:ListItem><asp:ListItem>XLS</asp:ListItem><asp:ListItem>MHT</asp:ListItem>
      <asp:ListItem>RTF</asp:ListItem><asp:ListItem>TXT</asp:ListItem><asp:ListItem>HTML</asp:ListItem>
    </dx:ASPxComboBox>
    <dx:ASPxButton ID="btnOpen" runat="server" Text="Open" />
    <dx:ASPxButton ID="btnSave" runat="server" Text="Save" />
    <dx:ASPxButton ID="btnSaveSettings" runat="server" Text="Save settings" />
    <dx:ASPxButton ID="btnClear" runat="server" Text="Clear settings" />
  </dx:PanelContent>
</dx:ASPxRoundPanel>
<dxpg:ASPxPivotGrid ID="pivotGrid" runat="server" />
</form>
</body>
</html>

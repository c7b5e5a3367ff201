' Stand-in for the DevExpress web controls (DevExpress.Web), which are not available: buttons,
' combo box, round panel, grid view and its exporter, built on System.Web's own controls.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace DevExpress.Web

    Public Class ASPxButton
        Inherits Button
    End Class

    Public Class ASPxComboBox
        Inherits DropDownList
    End Class

    Public Class ASPxRoundPanel
        Inherits WebControl
        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub
    End Class

    Public Class PanelContent
        Inherits Panel
    End Class

    Public Enum GridViewRowType
        Data
        Group
        Header
        Footer
        Title
    End Enum

    Public Class ASPxSummaryItem
        Public Property FieldName As String
        Public Property ShowInColumn As String
        Public Property DisplayFormat As String
        Public Property SummaryType As DevExpress.Data.SummaryItemType
    End Class

    Public Class ASPxSummaryItemCollection
        Inherits List(Of ASPxSummaryItem)
    End Class

    Public Class EditPropertiesBase
        Public Property DisplayFormatString As String
    End Class

    Public Class GridViewColumn
        Public Property FieldName As String
    End Class

    Public Class GridViewDataColumn
        Inherits GridViewColumn
        Public ReadOnly Property PropertiesEdit As New EditPropertiesBase
    End Class

    Public Class ASPxGridViewTableRowEventArgs
        Inherits EventArgs
        Public Property Row As TableRow
        Public Property RowType As GridViewRowType
        Public Property VisibleIndex As Integer
    End Class

    Public Class ASPxGridViewExportRenderingEventArgs
        Inherits EventArgs
        Public Property RowType As GridViewRowType
        Public ReadOnly Property BrickStyle As New DevExpress.XtraPrinting.BrickStyle
        Public Property Text As String
    End Class

    Public Class ASPxGridViewSettingsText
        Public Property Title As String
    End Class

    Public Class ASPxGridViewSettings
        Public Property ShowTitlePanel As Boolean
    End Class

    Public Class GridViewTitleStyle
        Public Property HorizontalAlign As HorizontalAlign
    End Class

    Public Class ASPxGridViewStyles
        Public ReadOnly Property TitlePanel As New GridViewTitleStyle
    End Class

    Public Class ASPxGridView
        Inherits WebControl
        Public Event DataBound As EventHandler
        Public Event HtmlRowCreated(ByVal sender As Object, ByVal e As ASPxGridViewTableRowEventArgs)
        Public Property DataSource As Object
        Public ReadOnly Property TotalSummary As New ASPxSummaryItemCollection
        Public ReadOnly Property GroupSummary As New ASPxSummaryItemCollection
        Public ReadOnly Property SettingsText As New ASPxGridViewSettingsText
        Public ReadOnly Property Settings As New ASPxGridViewSettings
        Public ReadOnly Property Styles As New ASPxGridViewStyles
        Private ReadOnly ColumnList As New List(Of GridViewDataColumn)

        Public ReadOnly Property Columns(ByVal Name As String) As GridViewColumn
            Get
                Return ColumnList.Find(Function(C) C.FieldName = Name)
            End Get
        End Property

        Public Overrides Sub DataBind()
            RaiseEvent DataBound(Me, EventArgs.Empty)
        End Sub

        Public Function SaveClientLayout() As String
            Return ""
        End Function

        Public Sub LoadClientLayout(ByVal Layout As String)
        End Sub
    End Class

    Public Class ASPxGridViewExporter
        Inherits Control
        Public Property GridViewID As String
        Public Event RenderBrick(ByVal sender As Object, ByVal e As ASPxGridViewExportRenderingEventArgs)

        Public Sub WritePdfToResponse(ByVal FileName As String, ByVal SaveAs As Boolean)
        End Sub
        Public Sub WriteXlsToResponse(ByVal FileName As String, ByVal SaveAs As Boolean)
        End Sub
        Public Sub WriteRtfToResponse(ByVal FileName As String, ByVal SaveAs As Boolean)
        End Sub
    End Class

End Namespace

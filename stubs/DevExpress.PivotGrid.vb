' Stand-in for the DevExpress pivot grid (DevExpress.Web.ASPxPivotGrid, DevExpress.XtraPivotGrid),
' which is not available.
Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace DevExpress.XtraPivotGrid
    Public Enum PivotArea
        RowArea
        ColumnArea
        FilterArea
        DataArea
    End Enum
End Namespace

Namespace DevExpress.Web.ASPxPivotGrid

    Public Class PivotCellFormat
        Public Property FormatType As DevExpress.Utils.FormatType
        Public Property FormatString As String
    End Class

    Public Class PivotCellStyle
        Public Property Wrap As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.Default
    End Class

    Public Class PivotGridField
        Public Property FieldName As String
        Public Property Area As DevExpress.XtraPivotGrid.PivotArea
        Public Property AreaIndex As Integer
        Public ReadOnly Property CellFormat As New PivotCellFormat
        Public ReadOnly Property CellStyle As New PivotCellStyle

        Public Sub New(ByVal FieldName As String, ByVal Area As DevExpress.XtraPivotGrid.PivotArea)
            Me.FieldName = FieldName
            Me.Area = Area
        End Sub
    End Class

    Public Class PivotGridFieldCollection
        Inherits List(Of PivotGridField)

        Public Sub AddField(ByVal Field As PivotGridField)
            Add(Field)
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal Name As String) As PivotGridField
            Get
                Return Find(Function(F) F.FieldName = Name)
            End Get
        End Property
    End Class

    Public Class PivotFieldDisplayTextEventArgs
        Inherits EventArgs
        Public Property Field As PivotGridField
        Public Property Value As Object
        Public Property DisplayText As String
    End Class

    Public Class ASPxPivotGrid
        Inherits WebControl
        Public Event FieldValueDisplayText(ByVal sender As Object, ByVal e As PivotFieldDisplayTextEventArgs)
        Public ReadOnly Property Fields As New PivotGridFieldCollection
        Public Property DataSource As Object

        Public Function SaveLayoutToString() As String
            Return ""
        End Function

        Public Sub LoadLayoutFromString(ByVal Layout As String)
        End Sub
    End Class

    Public Class PivotGridOptionsPrint
        Public Property PrintHeadersOnEveryPage As Boolean
        Public Property PrintFilterHeaders As DevExpress.Utils.DefaultBoolean
        Public Property PrintColumnHeaders As DevExpress.Utils.DefaultBoolean
        Public Property PrintRowHeaders As DevExpress.Utils.DefaultBoolean
        Public Property PrintDataHeaders As DevExpress.Utils.DefaultBoolean
    End Class

    Public Class ASPxPivotGridExporter
        Inherits Control
        Public Property ASPxPivotGridID As String
        Public ReadOnly Property OptionsPrint As New PivotGridOptionsPrint

        Public Sub ExportToPdf(ByVal Stream As Stream)
        End Sub
        Public Sub ExportToXls(ByVal Stream As Stream)
        End Sub
        Public Sub ExportToRtf(ByVal Stream As Stream)
        End Sub
        Public Sub ExportToText(ByVal Stream As Stream)
        End Sub
        Public Sub ExportToMht(ByVal Stream As Stream, ByVal Encoding As String, ByVal Title As String, ByVal Compressed As Boolean)
        End Sub
        Public Sub ExportToHtml(ByVal Stream As Stream, ByVal Encoding As String, ByVal Title As String, ByVal Compressed As Boolean)
        End Sub
    End Class

End Namespace

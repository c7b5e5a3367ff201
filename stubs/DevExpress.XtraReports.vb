' Stand-in for DevExpress XtraReports (DevExpress.XtraReports.UI and DevExpress.XtraReports.Web),
' which is not available.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace DevExpress.XtraReports.UI

    Public Class StylePriority
        Public Property UseTextAlignment As Boolean = True
        Public Property UseFont As Boolean = True
        Public Property UseBorders As Boolean = True
        Public Property UseBorderColor As Boolean = True
        Public Property UsePadding As Boolean = True
    End Class

    Public Class XRBinding
        Public Property PropertyName As String
        Public Property DataSource As Object
        Public Property DataMember As String
    End Class

    Public Class XRBindingCollection
        Inherits List(Of XRBinding)
        Public Overloads Sub Add(ByVal PropertyName As String, ByVal DataSource As Object, ByVal DataMember As String)
            Add(New XRBinding With {.PropertyName = PropertyName, .DataSource = DataSource, .DataMember = DataMember})
        End Sub
    End Class

    Public Class XRControlCollection
        Inherits List(Of XRControl)
        Public Overloads Sub AddRange(ByVal Items As XRControl())
            MyBase.AddRange(Items)
        End Sub
    End Class

    Public Class XRControl
        Public Property Name As String
        Public Property Text As String = ""
        Public Property Size As Size
        Public Property Location As Point
        Public Property Padding As DevExpress.XtraPrinting.PaddingInfo
        Public Property TextAlignment As DevExpress.XtraPrinting.TextAlignment
        Public Property Borders As DevExpress.XtraPrinting.BorderSide
        Public Property BorderColor As Color
        Public Property Font As Font
        Public Property Height As Integer
        Public Property Multiline As Boolean
        Public Property KeepTogether As Boolean
        Public ReadOnly Property StylePriority As New StylePriority
        Public ReadOnly Property Controls As New XRControlCollection
        Public ReadOnly Property DataBindings As New XRBindingCollection
    End Class

    Public Class XRLabel
        Inherits XRControl
    End Class

    Public Class XRTableCell
        Inherits XRLabel
    End Class

    Public Class XRTableCellCollection
        Inherits List(Of XRTableCell)
        Public Overloads Sub AddRange(ByVal Items As XRTableCell())
            MyBase.AddRange(Items)
        End Sub
    End Class

    Public Class XRTableRow
        Inherits XRControl
        Public ReadOnly Property Cells As New XRTableCellCollection
    End Class

    Public Class XRTableRowCollection
        Inherits List(Of XRTableRow)
        Public Overloads Sub AddRange(ByVal Items As XRTableRow())
            MyBase.AddRange(Items)
        End Sub
    End Class

    Public Class XRTable
        Inherits XRControl
        Public ReadOnly Property Rows As New XRTableRowCollection
    End Class

    Public Class Band
        Inherits XRControl
    End Class

    Public Class DetailBand
        Inherits Band
    End Class
    Public Class PageHeaderBand
        Inherits Band
    End Class
    Public Class PageFooterBand
        Inherits Band
    End Class
    Public Class ReportHeaderBand
        Inherits Band
    End Class
    Public Class ReportFooterBand
        Inherits Band
    End Class
    Public Class GroupHeaderBand
        Inherits Band
    End Class
    Public Class BottomMarginBand
        Inherits Band
    End Class

    Public Class BandCollection
        Inherits List(Of Band)
        Public Overloads Sub AddRange(ByVal Items As Band())
            MyBase.AddRange(Items)
        End Sub
    End Class

    Public Class XtraReport
        Inherits Component
        Public ReadOnly Property Bands As New BandCollection
        Public Property Name As String
        Public Property Font As Font
        Public Property Margins As System.Drawing.Printing.Margins
        Public Property PageHeight As Integer
        Public Property PageWidth As Integer
        Public Property PaperKind As System.Drawing.Printing.PaperKind
        Public Property Version As String
        Public Property DataSource As Object
        Public Property DataMember As String
    End Class

End Namespace

Namespace DevExpress.XtraReports.Web

    Public Class ReportViewer
        Inherits WebControl
        Public Property Report As DevExpress.XtraReports.UI.XtraReport
    End Class

    Public Class ReportToolbar
        Inherits WebControl
        Public Property ReportViewerID As String
    End Class

End Namespace

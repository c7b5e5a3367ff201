' Stand-in for DevExpress XtraReports (DevExpress.XtraReports.UI and DevExpress.XtraReports.Web),
' which is not available. Not a print renderer: ReportViewer writes a report's bands as plain HTML
' (labels and cells with their text, the detail band once per data row); layout sizes, fonts and
' borders are kept only so the designer code compiles.
Imports System.ComponentModel
Imports System.Linq
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace DevExpress.XtraReports.UI

    Public Class StylePriority
        Public Property UseTextAlignment As Boolean = True
        Public Property UseFont As Boolean = True
        Public Property UseBorders As Boolean = True
        Public Property UseBorderColor As Boolean = True
    End Class

    ''' <summary>A binding of a control's property to "Table.Column" of a data source.</summary>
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
        Implements ISupportInitialize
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

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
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
        Implements ISupportInitialize
        Public ReadOnly Property Bands As New BandCollection
        Public Property Name As String
        Public Property Font As Font
        Public Property Margins As System.Drawing.Printing.Margins
        Public Property PageHeight As Integer
        Public Property PageWidth As Integer
        Public Property PaperKind As System.Drawing.Printing.PaperKind
        Public Property Version As String
        ''' <summary>A DataSet; DataMember names its table (none when the DataSet lacks it), else the first table is the report's.</summary>
        Public Property DataSource As Object
        Public Property DataMember As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraReports.Web

    ''' <summary>
    ''' Writes its report as HTML: report header, page header (once), group header, the detail band
    ''' once per row of the report's data table, report footer, page footer, bottom margin.
    ''' </summary>
    Public Class ReportViewer
        Inherits WebControl
        Public Property Report As DevExpress.XtraReports.UI.XtraReport

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Protected Overrides Sub RenderContents(ByVal Writer As HtmlTextWriter)
            If Report Is Nothing Then Return
            Dim Rows As DataTable = ReportTable()
            For Each BandType As Type In New Type() {GetType(UI.ReportHeaderBand), GetType(UI.PageHeaderBand), GetType(UI.GroupHeaderBand), GetType(UI.DetailBand), GetType(UI.ReportFooterBand), GetType(UI.PageFooterBand), GetType(UI.BottomMarginBand)}
                For Each Band As UI.Band In Report.Bands
                    If Band.GetType() IsNot BandType Then Continue For
                    If BandType Is GetType(UI.DetailBand) Then
                        Dim Count As Integer = If(Rows Is Nothing, 0, Rows.Rows.Count)
                        For I As Integer = 0 To Count - 1
                            WriteBand(Writer, Band, I)
                        Next
                    Else
                        ' A group header band is written only once, before every detail row,
                        ' whereas XtraReports repeats it for each group of its group fields.
                        WriteBand(Writer, Band, -1)
                    End If
                Next
            Next
        End Sub

        ''' <summary>The DataMember table of the report's DataSet (Nothing when it has none of that name), else its first table.</summary>
        Private Function ReportTable() As DataTable
            Dim DS As DataSet = TryCast(Report.DataSource, DataSet)
            If DS Is Nothing OrElse DS.Tables.Count = 0 Then Return Nothing
            If Not String.IsNullOrEmpty(Report.DataMember) Then Return If(DS.Tables.Contains(Report.DataMember), DS.Tables(Report.DataMember), Nothing)
            Return DS.Tables(0)
        End Function

        Private Sub WriteBand(ByVal Writer As HtmlTextWriter, ByVal Band As UI.Band, ByVal RowIndex As Integer)
            Writer.Write("<div class=""" & HttpUtility.HtmlAttributeEncode(Band.Name) & """>")
            WriteControls(Writer, Band.Controls, RowIndex)
            Writer.Write("</div>")
        End Sub

        ''' <summary>Controls in reading order (top to bottom, left to right), one line per top edge.</summary>
        Private Sub WriteControls(ByVal Writer As HtmlTextWriter, ByVal Controls As UI.XRControlCollection, ByVal RowIndex As Integer)
            Dim Ordered = Controls.OrderBy(Function(C) C.Location.Y).ThenBy(Function(C) C.Location.X).ToList()
            For I As Integer = 0 To Ordered.Count - 1
                If I = 0 OrElse Ordered(I).Location.Y <> Ordered(I - 1).Location.Y Then
                    If I > 0 Then Writer.Write("</div>")
                    Writer.Write("<div>")
                Else
                    Writer.Write(" ")
                End If
                WriteControl(Writer, Ordered(I), RowIndex)
            Next
            If Ordered.Count > 0 Then Writer.Write("</div>")
        End Sub

        Private Sub WriteControl(ByVal Writer As HtmlTextWriter, ByVal Control As UI.XRControl, ByVal RowIndex As Integer)
            Dim Table As UI.XRTable = TryCast(Control, UI.XRTable)
            If Table IsNot Nothing Then
                Writer.Write("<table class=""" & HttpUtility.HtmlAttributeEncode(Table.Name) & """ border=""1"" cellspacing=""0"">")
                For Each Row As UI.XRTableRow In Table.Rows
                    Writer.Write("<tr>")
                    For Each Cell As UI.XRTableCell In Row.Cells
                        Writer.Write("<td style=""width:" & Cell.Size.Width & "px"">")
                        ' A cell that holds controls shows them instead of its own text.
                        If Cell.Controls.Count > 0 Then
                            WriteControls(Writer, Cell.Controls, RowIndex)
                        Else
                            WriteText(Writer, Cell, RowIndex)
                        End If
                        Writer.Write("</td>")
                    Next
                    Writer.Write("</tr>")
                Next
                Writer.Write("</table>")
            Else
                Writer.Write("<span>")
                WriteText(Writer, Control, RowIndex)
                Writer.Write("</span>")
            End If
        End Sub

        ''' <summary>
        ''' The control's Text, or in the detail band the value its "Text" binding reads from the
        ''' row: the binding's "Table.Column" table (empty when the DataSet lacks it), else the report's table.
        ''' </summary>
        Private Sub WriteText(ByVal Writer As HtmlTextWriter, ByVal Control As UI.XRControl, ByVal RowIndex As Integer)
            Dim Text As String = Control.Text
            For Each Binding As UI.XRBinding In Control.DataBindings
                ' Bindings to any property other than Text are skipped, whereas XtraReports
                ' applies a binding to whatever property it names.
                If Binding.PropertyName <> "Text" OrElse RowIndex < 0 Then Continue For
                Dim Member As String = Binding.DataMember
                Dim Dot As Integer = Member.LastIndexOf("."c)
                Dim Column As String = Member.Substring(Dot + 1)
                Dim Source As DataTable = ReportTable()
                Dim DS As DataSet = TryCast(Binding.DataSource, DataSet)
                If Dot > 0 AndAlso DS IsNot Nothing Then Source = If(DS.Tables.Contains(Member.Substring(0, Dot)), DS.Tables(Member.Substring(0, Dot)), Nothing)
                Text = ""
                If Source IsNot Nothing AndAlso RowIndex < Source.Rows.Count AndAlso Source.Columns.Contains(Column) Then
                    Text = Convert.ToString(Source.Rows(RowIndex)(Column))
                End If
            Next
            Writer.Write(HttpUtility.HtmlEncode(If(Text, "")).Replace(vbCrLf, "<br />").Replace(vbLf, "<br />"))
        End Sub
    End Class

    ''' <summary>A plain print link.</summary>
    Public Class ReportToolbar
        Inherits WebControl
        Public Property ReportViewerID As String

        ''' <summary>
        ''' Only a print link is rendered and ReportViewerID is ignored, whereas the DevExpress
        ''' toolbar gives page navigation and export buttons for the viewer it names.
        ''' </summary>
        Protected Overrides Sub Render(ByVal Writer As HtmlTextWriter)
            Writer.Write("<a href=""javascript:window.print()"">Print</a>")
        End Sub
    End Class

End Namespace

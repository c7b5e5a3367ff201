' Stand-in for the DevExpress pivot grid and its exporter (DevExpress.Web.ASPxPivotGrid,
' DevExpress.XtraPivotGrid), which are not available. A plain pivot, not a document renderer:
' DataBind sums each data-area field of the DataSet's first table per distinct combination of the
' row-area fields and per distinct column-area value, adds grand totals, and the grid renders that as
' an HTML table. The field list is kept in view state. The exporter writes the same table as HTML
' (Html, Mht) or as tab-separated text (Pdf, Xls, Rtf, Text).
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.XtraPivotGrid

Namespace DevExpress.XtraPivotGrid
    Public Enum PivotArea
        RowArea
        ColumnArea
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
        Public Property Area As PivotArea
        ''' <summary>The field's place within its area.</summary>
        Public Property AreaIndex As Integer
        Public ReadOnly Property CellFormat As New PivotCellFormat
        Public ReadOnly Property CellStyle As New PivotCellStyle

        Public Sub New(ByVal FieldName As String, ByVal Area As PivotArea)
            Me.FieldName = FieldName
            Me.Area = Area
        End Sub
    End Class

    Public Class PivotGridFieldCollection
        Inherits List(Of PivotGridField)

        ''' <summary>Adds the field last in its area.</summary>
        Public Sub AddField(ByVal Field As PivotGridField)
            Field.AreaIndex = FindAll(Function(F) F.Area = Field.Area).Count
            Add(Field)
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal Name As String) As PivotGridField
            Get
                Return Find(Function(F) F.FieldName = Name)
            End Get
        End Property

        Friend Function InArea(ByVal Area As PivotArea) As List(Of PivotGridField)
            Return Me.Where(Function(F) F.Area = Area).OrderBy(Function(F) F.AreaIndex).ToList()
        End Function
    End Class

    Public Class PivotFieldDisplayTextEventArgs
        Inherits EventArgs
        Public Property Field As PivotGridField
        Public Property DisplayText As String
    End Class

    ''' <summary>One cell of the computed pivot; a header cell may span several columns.</summary>
    Friend Class PivotCell
        Public Text As String
        Public Span As Integer = 1
        Public Header As Boolean
        Public Field As PivotGridField
    End Class

    Public Class ASPxPivotGrid
        Inherits WebControl
        Public Event FieldValueDisplayText(ByVal sender As Object, ByVal e As PivotFieldDisplayTextEventArgs)
        Public ReadOnly Property Fields As New PivotGridFieldCollection
        Public Property DataSource As Object
        ''' <summary>The lines of the pivot that DataBind computed: headers, one line per row, grand total.</summary>
        Private ReadOnly Lines As New List(Of List(Of PivotCell))

        Public Overrides Sub DataBind()
            Dim Table As DataTable = CType(DataSource, DataSet).Tables(0)
            Dim RowFields = Fields.InArea(PivotArea.RowArea)
            Dim ColumnFields = Fields.InArea(PivotArea.ColumnArea)
            Dim DataFields = Fields.InArea(PivotArea.DataArea)
            Dim RowKeys As New Dictionary(Of String, Object())
            Dim ColumnKeys As New Dictionary(Of String, Object())
            Dim Sums As New Dictionary(Of String, Decimal)
            For Each R As DataRow In Table.Rows
                Dim RowKey = KeyOf(R, RowFields, RowKeys)
                Dim ColumnKey = KeyOf(R, ColumnFields, ColumnKeys)
                For Each F In DataFields
                    If IsDBNull(R(F.FieldName)) Then Continue For
                    For Each K In New String() {RowKey & vbLf & ColumnKey, RowKey & vbLf & "*", "*" & vbLf & ColumnKey, "*" & vbLf & "*"}
                        Dim Sum As Decimal = 0
                        Sums.TryGetValue(K & vbLf & F.FieldName, Sum)
                        Sums(K & vbLf & F.FieldName) = Sum + CDec(R(F.FieldName))
                    Next
                Next
            Next

            ' Column groups: each column value, then the grand total (only the total without column fields).
            Dim Groups As New List(Of String)(Sorted(ColumnKeys))
            If ColumnFields.Count = 0 Then Groups.Clear()
            Groups.Add("*")
            Lines.Clear()
            If ColumnFields.Count > 0 Then
                Dim Line As New List(Of PivotCell) From {New PivotCell With {.Text = "", .Span = Math.Max(RowFields.Count, 1), .Header = True}}
                For Each K In Groups
                    Dim Cell As New PivotCell With {.Text = "Grand Total", .Span = Math.Max(DataFields.Count, 1), .Header = True}
                    If K <> "*" Then
                        Cell.Text = String.Join(" | ", ColumnFields.Select(Function(F, I) DisplayText(F, ColumnKeys(K)(I))))
                        Cell.Field = ColumnFields(0)
                    End If
                    Line.Add(Cell)
                Next
                Lines.Add(Line)
            End If
            Dim Names As New List(Of PivotCell)(RowFields.Select(Function(F) New PivotCell With {.Text = F.FieldName, .Header = True}))
            If RowFields.Count = 0 Then Names.Add(New PivotCell With {.Text = "", .Header = True})
            For Each K In Groups
                Names.AddRange(DataFields.Select(Function(F) New PivotCell With {.Text = F.FieldName, .Header = True}))
            Next
            Lines.Add(Names)
            For Each RowKey In Sorted(RowKeys)
                Dim Line As New List(Of PivotCell)(RowFields.Select(Function(F, I) New PivotCell With {.Text = DisplayText(F, RowKeys(RowKey)(I)), .Field = F}))
                AddSums(Line, RowKey, Groups, DataFields, Sums)
                Lines.Add(Line)
            Next
            Dim Total As New List(Of PivotCell) From {New PivotCell With {.Text = "Grand Total", .Span = Math.Max(RowFields.Count, 1), .Header = True}}
            AddSums(Total, "*", Groups, DataFields, Sums)
            Lines.Add(Total)
        End Sub

        ''' <summary>The key of the row's values of the fields, noted with its values when new.</summary>
        Private Shared Function KeyOf(ByVal R As DataRow, ByVal KeyFields As List(Of PivotGridField), ByVal Keys As Dictionary(Of String, Object())) As String
            Dim Values = KeyFields.Select(Function(F) R(F.FieldName)).ToArray()
            Dim Key = String.Join(vbTab, Values)
            Keys(Key) = Values
            Return Key
        End Function

        ''' <summary>The keys in the order of their values, as the pivot shows them.</summary>
        Private Shared Function Sorted(ByVal Keys As Dictionary(Of String, Object())) As List(Of String)
            Dim Result = Keys.Keys.ToList()
            Result.Sort(Function(A, B)
                            For I As Integer = 0 To Keys(A).Length - 1
                                Dim X = Keys(A)(I), Y = Keys(B)(I), C As Integer
                                If IsDBNull(X) OrElse IsDBNull(Y) Then C = (Not IsDBNull(X)).CompareTo(Not IsDBNull(Y)) Else C = Comparer.Default.Compare(X, Y)
                                If C <> 0 Then Return C
                            Next
                            Return 0
                        End Function)
            Return Result
        End Function

        Private Shared Sub AddSums(ByVal Line As List(Of PivotCell), ByVal RowKey As String, ByVal Groups As List(Of String), ByVal DataFields As List(Of PivotGridField), ByVal Sums As Dictionary(Of String, Decimal))
            For Each ColumnKey In Groups
                For Each F In DataFields
                    Dim Sum As Decimal, Text As String = ""
                    ' The format string is applied whatever CellFormat.FormatType holds, whereas
                    ' in DevExpress a FormatType of None leaves the format string unused.
                    If Sums.TryGetValue(RowKey & vbLf & ColumnKey & vbLf & F.FieldName, Sum) Then Text = Sum.ToString(F.CellFormat.FormatString)
                    Line.Add(New PivotCell With {.Text = Text, .Field = F})
                Next
            Next
        End Sub

        Private Function DisplayText(ByVal Field As PivotGridField, ByVal Value As Object) As String
            Dim E As New PivotFieldDisplayTextEventArgs With {.Field = Field, .DisplayText = Convert.ToString(Value)}
            RaiseEvent FieldValueDisplayText(Me, E)
            Return E.DisplayText
        End Function

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write(HtmlTable())
        End Sub

        Friend Function HtmlTable() As String
            Dim Html As New StringBuilder("<table id=""" & ClientID & """ border=""1"" cellspacing=""0"">")
            For Each Line In Lines
                Html.Append("<tr>")
                For Each C In Line
                    Dim Tag As String = If(C.Header, "th", "td")
                    Html.Append("<" & Tag & If(C.Span > 1, " colspan=""" & C.Span & """", ""))
                    If C.Field IsNot Nothing AndAlso C.Field.CellStyle.Wrap = DevExpress.Utils.DefaultBoolean.False Then Html.Append(" style=""white-space:nowrap""")
                    Html.Append(">" & HttpUtility.HtmlEncode(C.Text) & "</" & Tag & ">")
                Next
                Html.Append("</tr>")
            Next
            Return Html.Append("</table>").ToString()
        End Function

        Friend Function TextTable() As String
            Return String.Join(vbCrLf, Lines.Select(Function(Line) String.Join(vbTab, Line.Select(Function(C) C.Text & New String(CChar(vbTab), C.Span - 1))))) & vbCrLf
        End Function

        ''' <summary>Each field as Name=Area,AreaIndex; the fields separated by semicolons.</summary>
        Public Function SaveLayoutToString() As String
            Return String.Join(";", Fields.Select(Function(F) F.FieldName & "=" & F.Area.ToString() & "," & F.AreaIndex))
        End Function

        ''' <summary>Puts each field the layout names in the area and at the place it gives.</summary>
        Public Sub LoadLayoutFromString(ByVal Layout As String)
            For Each Part In Layout.Split(";"c)
                Dim NameValue = Part.Split("="c), AreaIndex = NameValue(1).Split(","c)
                Dim F = Fields(NameValue(0))
                If F Is Nothing Then Continue For
                F.Area = CType([Enum].Parse(GetType(PivotArea), AreaIndex(0)), PivotArea)
                F.AreaIndex = CInt(AreaIndex(1))
            Next
        End Sub

        ''' <summary>The fields are added on the first load only, so postbacks take them from view state.</summary>
        Protected Overrides Function SaveViewState() As Object
            Dim State As New ArrayList
            For Each F In Fields
                State.Add(New Object() {F.FieldName, CInt(F.Area), F.AreaIndex, CInt(F.CellFormat.FormatType), F.CellFormat.FormatString})
            Next
            ViewState("Fields") = State
            Return MyBase.SaveViewState()
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            MyBase.LoadViewState(savedState)
            Dim State As ArrayList = CType(ViewState("Fields"), ArrayList)
            If State Is Nothing Then Return
            Fields.Clear()
            For Each S As Object() In State
                Dim F As New PivotGridField(CStr(S(0)), CType(S(1), PivotArea)) With {.AreaIndex = CInt(S(2))}
                F.CellFormat.FormatType = CType(S(3), DevExpress.Utils.FormatType)
                F.CellFormat.FormatString = CStr(S(4))
                Fields.Add(F)
            Next
        End Sub
    End Class

    Public Class PivotGridOptionsPrint
        Public Property PrintHeadersOnEveryPage As Boolean
        Public Property PrintFilterHeaders As DevExpress.Utils.DefaultBoolean
        Public Property PrintColumnHeaders As DevExpress.Utils.DefaultBoolean
        Public Property PrintRowHeaders As DevExpress.Utils.DefaultBoolean
        Public Property PrintDataHeaders As DevExpress.Utils.DefaultBoolean
    End Class

    ''' <summary>Writes the pivot of the grid named by ASPxPivotGridID; the print options are kept but change nothing.</summary>
    Public Class ASPxPivotGridExporter
        Inherits Control
        Public Property ASPxPivotGridID As String
        Public ReadOnly Property OptionsPrint As New PivotGridOptionsPrint

        Private ReadOnly Property Grid As ASPxPivotGrid
            Get
                Return CType(NamingContainer.FindControl(ASPxPivotGridID), ASPxPivotGrid)
            End Get
        End Property

        Private Sub Write(ByVal Stream As Stream, ByVal Text As String, ByVal TextEncoding As Encoding)
            Dim Bytes = TextEncoding.GetBytes(Text)
            Stream.Write(Bytes, 0, Bytes.Length)
            ' Mono at times lets the page render on after the caller's Response.End (the response
            ' is unbuffered there); the page then renders nothing, and the export stays the whole
            ' response.
            AddHandler Page.PreRenderComplete, Sub(sender, e) Page.SetRenderMethodDelegate(Sub(Writer, Container) Exit Sub)
        End Sub

        ''' <summary>
        ''' This writes the tab-separated text table, not a PDF document as the DevExpress exporter
        ''' does.
        ''' </summary>
        Public Sub ExportToPdf(ByVal Stream As Stream)
            ExportToText(Stream)
        End Sub
        ''' <summary>
        ''' This writes the tab-separated text table, not an Excel workbook as the DevExpress
        ''' exporter does.
        ''' </summary>
        Public Sub ExportToXls(ByVal Stream As Stream)
            ExportToText(Stream)
        End Sub
        ''' <summary>
        ''' This writes the tab-separated text table, not an RTF document as the DevExpress exporter
        ''' does.
        ''' </summary>
        Public Sub ExportToRtf(ByVal Stream As Stream)
            ExportToText(Stream)
        End Sub
        Public Sub ExportToText(ByVal Stream As Stream)
            Write(Stream, Grid.TextTable(), Encoding.UTF8)
        End Sub
        ''' <summary>
        ''' This writes the same single HTML page as ExportToHtml and ignores Compressed, whereas
        ''' the DevExpress exporter writes an MHT (MIME HTML) archive.
        ''' </summary>
        Public Sub ExportToMht(ByVal Stream As Stream, ByVal Encoding As String, ByVal Title As String, ByVal Compressed As Boolean)
            ExportToHtml(Stream, Encoding, Title, Compressed)
        End Sub
        Public Sub ExportToHtml(ByVal Stream As Stream, ByVal Encoding As String, ByVal Title As String, ByVal Compressed As Boolean)
            Write(Stream, "<html><head><meta charset=""" & Encoding & """><title>" & HttpUtility.HtmlEncode(Title) & "</title></head><body>" & Grid.HtmlTable() & "</body></html>", System.Text.Encoding.GetEncoding(Encoding))
        End Sub
    End Class

End Namespace

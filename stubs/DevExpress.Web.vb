' Stand-in for the DevExpress web controls (DevExpress.Web), which are not available: buttons,
' combo box, round panel, grid view and its exporter, built on System.Web's own controls.
' The grid view renders its bound table as a plain HTML table (title, header, rows, totals);
' clicking a header sorts by that column, and the sort is the whole client layout
' ("Sort=<FieldName> ASC|DESC", or "Sort=" for none). Group summaries are kept but never
' shown, as the stand-in does not group. The exporter writes the grid as plain text with the
' format's content type (application/pdf, application/vnd.ms-excel, application/rtf): it is
' no PDF, XLS or RTF renderer.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace DevExpress.Web

    Public Class ASPxButton
        Inherits Button
    End Class

    Public Class ASPxComboBox
        Inherits DropDownList
    End Class

    <ParseChildren(False), PersistChildren(True)>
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
        Implements IPostBackEventHandler
        Public Event DataBound As EventHandler
        Public Event HtmlRowCreated(ByVal sender As Object, ByVal e As ASPxGridViewTableRowEventArgs)
        Public Property DataSource As Object
        Public ReadOnly Property TotalSummary As New ASPxSummaryItemCollection
        Public ReadOnly Property GroupSummary As New ASPxSummaryItemCollection
        Public ReadOnly Property SettingsText As New ASPxGridViewSettingsText
        Public ReadOnly Property Settings As New ASPxGridViewSettings
        Public ReadOnly Property Styles As New ASPxGridViewStyles
        Private ReadOnly ColumnList As New List(Of GridViewDataColumn)
        Private SortField As String = ""
        Private SortDescending As Boolean

        Public ReadOnly Property Columns(ByVal Name As String) As GridViewColumn
            Get
                Return ColumnList.Find(Function(C) C.FieldName = Name)
            End Get
        End Property

        ''' <summary>The bound table: the DataSource itself, or the first table of a DataSet.</summary>
        Private Function Table() As DataTable
            If TypeOf DataSource Is DataSet Then Return DirectCast(DataSource, DataSet).Tables(0)
            Return TryCast(DataSource, DataTable)
        End Function

        ''' <summary>Makes one column per column of the bound table, then raises DataBound.</summary>
        Public Overrides Sub DataBind()
            ColumnList.Clear()
            If Table() IsNot Nothing Then
                For Each C As DataColumn In Table().Columns
                    ColumnList.Add(New GridViewDataColumn With {.FieldName = C.ColumnName})
                Next
            End If
            RaiseEvent DataBound(Me, EventArgs.Empty)
        End Sub

        Public Function SaveClientLayout() As String
            Return "Sort=" & If(SortField = "", "", SortField & If(SortDescending, " DESC", " ASC"))
        End Function

        Public Sub LoadClientLayout(ByVal Layout As String)
            Dim Sort As String() = If(Layout, "").Replace("Sort=", "").Split(" "c)
            SortField = Sort(0)
            SortDescending = Sort.Length > 1 AndAlso Sort(1) = "DESC"
        End Sub

        ''' <summary>A header click: sorts by that column, or turns its sort round.</summary>
        Public Sub RaisePostBackEvent(ByVal Argument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            SortDescending = (SortField = Argument) AndAlso Not SortDescending
            SortField = Argument
        End Sub

        Private Shared Function FormatValue(ByVal Value As Object, ByVal Format As String) As String
            If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
            If String.IsNullOrEmpty(Format) Then Return Convert.ToString(Value)
            Return String.Format("{0:" & Format & "}", Value)
        End Function

        Friend Function HeaderTexts() As String()
            Return ColumnList.ConvertAll(Function(C) C.FieldName).ToArray()
        End Function

        ''' <summary>The rows of the bound table in layout order, each value in its column's format.</summary>
        Friend Function RowTexts() As List(Of String())
            Dim Rows As New List(Of String())
            If Table() Is Nothing Then Return Rows
            Dim View As New DataView(Table())
            If SortField <> "" AndAlso Table().Columns.Contains(SortField) Then View.Sort = "[" & SortField & "]" & If(SortDescending, " DESC", " ASC")
            For Each Row As DataRowView In View
                Rows.Add(ColumnList.ConvertAll(Function(C) FormatValue(Row(C.FieldName), C.PropertiesEdit.DisplayFormatString)).ToArray())
            Next
            Return Rows
        End Function

        ''' <summary>The totals row (each total summary item's sum under its column), or Nothing.</summary>
        Friend Function TotalTexts() As String()
            If TotalSummary.Count = 0 OrElse Table() Is Nothing Then Return Nothing
            Dim Texts As String() = ColumnList.ConvertAll(Function(C) "").ToArray()
            For Each Item As ASPxSummaryItem In TotalSummary
                Dim Index As Integer = ColumnList.FindIndex(Function(C) C.FieldName = If(Item.ShowInColumn, Item.FieldName))
                ' Every item is computed as a Sum whatever its SummaryType, whereas DevExpress
                ' computes the Count, Average, Min or Max the item asks for.
                If Index >= 0 Then Texts(Index) = FormatValue(Table().Compute("Sum([" & Item.FieldName & "])", Nothing), Item.DisplayFormat)
            Next
            Return Texts
        End Function

        Private Function NewRow(ByVal RowType As GridViewRowType, ByVal Texts As String()) As TableRow
            Dim Row As New TableRow
            For Each Text As String In Texts
                If RowType = GridViewRowType.Header Then
                    Row.Cells.Add(New TableHeaderCell With {.Text = "<a href=""" & Page.ClientScript.GetPostBackClientHyperlink(Me, Text) & """>" & HttpUtility.HtmlEncode(Text) & "</a>"})
                Else
                    Row.Cells.Add(New TableCell With {.Text = HttpUtility.HtmlEncode(Text)})
                End If
            Next
            RaiseEvent HtmlRowCreated(Me, New ASPxGridViewTableRowEventArgs With {.Row = Row})
            Return Row
        End Function

        ''' <summary>An HTML table: the title panel (HTML as given), a header of sort links, the rows, the totals.</summary>
        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim Grid As New Table With {.GridLines = GridLines.Both, .CellPadding = 3}
            Grid.Attributes("id") = ClientID
            If Settings.ShowTitlePanel Then
                Dim Title As New TableRow
                Title.Cells.Add(New TableCell With {.Text = SettingsText.Title, .ColumnSpan = Math.Max(ColumnList.Count, 1), .HorizontalAlign = Styles.TitlePanel.HorizontalAlign})
                Grid.Rows.Add(Title)
            End If
            Grid.Rows.Add(NewRow(GridViewRowType.Header, HeaderTexts()))
            ' All rows are rendered at once, whereas the DevExpress grid pages its rows, ten per
            ' page by default.
            For Each Texts As String() In RowTexts()
                Grid.Rows.Add(NewRow(GridViewRowType.Data, Texts))
            Next
            If TotalTexts() IsNot Nothing Then Grid.Rows.Add(NewRow(GridViewRowType.Footer, TotalTexts()))
            Grid.RenderControl(writer)
        End Sub

        ' The layout and the summary items are kept in view state: the page sets them on its first load only.
        Protected Overrides Function SaveViewState() As Object
            Return New Object() {MyBase.SaveViewState(), SaveClientLayout(), SummaryState(TotalSummary), SummaryState(GroupSummary)}
        End Function

        Protected Overrides Sub LoadViewState(ByVal State As Object)
            Dim Parts As Object() = DirectCast(State, Object())
            MyBase.LoadViewState(Parts(0))
            LoadClientLayout(CStr(Parts(1)))
            LoadSummary(TotalSummary, Parts(2))
            LoadSummary(GroupSummary, Parts(3))
        End Sub

        Private Shared Function SummaryState(ByVal Items As ASPxSummaryItemCollection) As Object()
            Return Items.ConvertAll(Function(I) CObj(New Object() {I.FieldName, I.ShowInColumn, I.DisplayFormat, CInt(I.SummaryType)})).ToArray()
        End Function

        Private Shared Sub LoadSummary(ByVal Items As ASPxSummaryItemCollection, ByVal State As Object)
            Items.Clear()
            For Each Item As Object() In DirectCast(State, Object())
                Items.Add(New ASPxSummaryItem With {.FieldName = CStr(Item(0)), .ShowInColumn = CStr(Item(1)), .DisplayFormat = CStr(Item(2)), .SummaryType = CType(Item(3), DevExpress.Data.SummaryItemType)})
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Writes its grid (GridViewID) to the response as text, and nothing more after it: the title
    ''' (after RenderBrick, whose alignment places each title line), headers, rows and totals in
    ''' padded columns.
    ''' </summary>
    Public Class ASPxGridViewExporter
        Inherits Control
        Public Property GridViewID As String
        Public Event RenderBrick(ByVal sender As Object, ByVal e As ASPxGridViewExportRenderingEventArgs)

        ''' <summary>
        ''' This writes padded plain text under a PDF content type and name, not a PDF document as
        ''' the DevExpress exporter does.
        ''' </summary>
        Public Sub WritePdfToResponse(ByVal FileName As String, ByVal SaveAs As Boolean)
            WriteToResponse(FileName & ".pdf", "application/pdf", SaveAs)
        End Sub
        ''' <summary>
        ''' This writes padded plain text under an Excel content type and name, not an XLS workbook
        ''' as the DevExpress exporter does.
        ''' </summary>
        Public Sub WriteXlsToResponse(ByVal FileName As String, ByVal SaveAs As Boolean)
            WriteToResponse(FileName & ".xls", "application/vnd.ms-excel", SaveAs)
        End Sub
        ''' <summary>
        ''' This writes padded plain text under an RTF content type and name, not an RTF document as
        ''' the DevExpress exporter does.
        ''' </summary>
        Public Sub WriteRtfToResponse(ByVal FileName As String, ByVal SaveAs As Boolean)
            WriteToResponse(FileName & ".rtf", "application/rtf", SaveAs)
        End Sub

        Private Sub WriteToResponse(ByVal FileName As String, ByVal ContentType As String, ByVal SaveAs As Boolean)
            Dim Grid As ASPxGridView = DirectCast(NamingContainer.FindControl(GridViewID), ASPxGridView)
            Dim Lines As New List(Of String())
            Lines.Add(Grid.HeaderTexts())
            Lines.AddRange(Grid.RowTexts())
            If Grid.TotalTexts() IsNot Nothing Then Lines.Add(Grid.TotalTexts())
            Dim Widths(Lines(0).Length - 1) As Integer
            For Each Line As String() In Lines
                For Index As Integer = 0 To Line.Length - 1
                    Widths(Index) = Math.Max(Widths(Index), Line(Index).Length)
                Next
            Next
            Dim Width As Integer = Widths.Sum() + 2 * Math.Max(Widths.Length - 1, 0)
            Dim Body As New Text.StringBuilder
            If Grid.Settings.ShowTitlePanel Then
                Dim Brick As New ASPxGridViewExportRenderingEventArgs With {.RowType = GridViewRowType.Title, .Text = Grid.SettingsText.Title}
                RaiseEvent RenderBrick(Me, Brick)
                For Each TitleLine As String In Brick.Text.Replace(ControlChars.CrLf, ControlChars.Lf).Split(ControlChars.Lf)
                    Dim Space As Integer = Math.Max(Width - TitleLine.Length, 0)
                    Select Case Brick.BrickStyle.HorzAlign
                        Case DevExpress.Utils.HorzAlignment.Center
                            Space \= 2
                        Case DevExpress.Utils.HorzAlignment.Far
                        Case Else
                            Space = 0
                    End Select
                    Body.AppendLine(New String(" "c, Space) & TitleLine)
                Next
            End If
            For Each Line As String() In Lines
                Body.AppendLine(String.Join("  ", Line.Select(Function(Text, Index) Text.PadRight(Widths(Index)))).TrimEnd())
            Next
            Dim Response As HttpResponse = Page.Response
            Response.Clear()
            Response.ContentType = ContentType
            Response.AddHeader("Content-Disposition", If(SaveAs, "attachment", "inline") & "; filename=" & FileName)
            Response.Write(Body.ToString())
            Response.Flush()
            Response.SuppressContent = True
            Context.ApplicationInstance.CompleteRequest()
        End Sub
    End Class

End Namespace

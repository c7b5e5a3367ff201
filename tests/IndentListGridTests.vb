Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>ShowIndentList.aspx (grid, export, saved layout) and DownloadCSV.aspx through the web host.</summary>
Public Class IndentListGridTests
    ''' <summary>
    ''' Seeds the data every test in this class reads. Stores 3001 and 3002 get 3000 as their sixth
    ''' argument, while store 3003 gets 0. That difference is what lets
    ''' WarehouseListsOnlyTheStoresItServes see G3 Other but not G3 Far for warehouse 3000.
    ''' </summary>
    Shared Sub New()
        Db.AddStore(3000, "G3 Warehouse", 3000, 3000, True)
        Db.AddStore(3001, "G3 Store", 3000, 3000, False, 3000)
        Db.AddStore(3002, "G3 Other", 3000, 3000, False, 3000)
        Db.AddStore(3003, "G3 Far", 3000, 3000, False, 0)
        Db.AddUser("g3user", 3001)
        Db.AddUser("g3layout", 3001)
        Db.Exec("INSERT INTO WebSettings VALUES ('GridTitleAlignment', 3001, '0')")
        ' The grid keeps the comma in 'G3 Rice, 5kg' as it is, but the CSV returns it as 'G3 Rice;
        ' 5kg', so this name checks the comma handling in the export.
        Db.Exec("INSERT INTO Products (ProductCode, ProductName, EANCode, MRP) VALUES (3001, 'G3 Rice, 5kg', '3000000000011', 450), (3002, 'G3 Oil', '3000000000028', 180)")
        ' AddLine takes line number, product, quantity, sent quantity and MRP, as the asserted row
        ' with 10.000, 4.000 and 450.00 shows. This processed indent of 05/03 is fully sent (3 of
        ' 3); status "0" keeps it and status "1" drops it.
        Db.AddIndent("Processed", 3001, 3000, #2026-03-05#, "G3", 9, Delivery:=#2026-03-06#).AddLine(1, 3001, 3, 3, 450)
        Db.AddIndent("Pending", 3001, 3000, #2026-03-10#, "G3", 1, Delivery:=#2026-03-20#).AddLine(1, 3001, 10, 4, 450).AddLine(2, 3002, 5, 0, 180)
        ' The indent date is 11/03 but the delivery date is 05/04. It is inside March by indent
        ' date and outside it by delivery date, so it is the line that separates the two
        ' CsvListsLinesByIndentOrDeliveryDate cases.
        Db.AddIndent("Pending", 3002, 3000, #2026-03-11#, "G3", 2, Delivery:=#2026-04-05#).AddLine(1, 3002, 7.5, 2, 180)
        ' Both dates of this indent are in April, so it is reached only by
        ' WarehouseListsOnlyTheStoresItServes, the one test that asks for April.
        Db.AddIndent("Pending", 3003, 3000, #2026-04-02#, "G3", 3, Delivery:=#2026-04-06#).AddLine(1, 3002, 1, 0, 180)
    End Sub

    ''' <summary>The filter screen's fields: zone and region 3000, all stores unless one is given.</summary>
    Private Shared Function Form(Optional ByVal FromDate As String = "2026-03-01", Optional ByVal ToDate As String = "2026-03-31", Optional ByVal Status As String = "0", Optional ByVal DateType As String = "1", Optional ByVal StoreCode As String = "") As Dictionary(Of String, String)
        ' AllStores is derived from StoreCode: CStr(True) gives "True", which is lowered to
        ' "true". An empty StoreCode therefore posts "true", and any named store posts "false".
        Return New Dictionary(Of String, String) From {{"fromDate", FromDate}, {"toDate", ToDate}, {"StoreCode", StoreCode}, {"AllStores", CStr(StoreCode = "").ToLower()},
            {"regionCode", "3000"}, {"AllRegion", "false"}, {"ZoneCode", "3000"}, {"ZoneName", "Zone 3000"}, {"AllZones", "false"}, {"Status", Status}, {"Type", "All"},
            {"UserName", "g3user"}, {"LoggedUser", "3001"}, {"DateType", DateType}, {"AllTypes", "true"}, {"AllClusters", "true"}, {"AllBrands", "true"}}
    End Function

    ''' <summary>The grid for user g3layout, signed in; the form names g3user.</summary>
    Private Shared Function Show(ByVal B As Browser) As String
        ' The GET signs this browser in as g3layout, while the POST carries g3user in its fields.
        ' A layout saved from this grid therefore lands under g3layout.
        B.Get("IndentList.aspx?User=g3layout")
        Return B.PostText("ShowIndentList.aspx", Form())
    End Function

    Private Shared Function Text(ByVal Response As HttpResponseMessage) As String
        Return Response.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>The grid's rows (title, header, data, totals) as cell texts.</summary>
    Private Shared Function Rows(ByVal Html As String) As List(Of String())
        ' Takes the first table with id IndentList up to its first closing tag, non-greedy and
        ' across lines. Only bare <tr> tags are matched.
        Dim Grid As String = Regex.Match(Html, "<table[^>]*id=""IndentList"".*?</table>", RegexOptions.Singleline).Value
        ' Anchor tags around a cell's text are dropped, but other markup stays, such as the title
        ' cell's <br/> tags.
        Return Regex.Matches(Grid, "<tr>(.*?)</tr>", RegexOptions.Singleline).Cast(Of Match)().Select(Function(R) Regex.Matches(R.Groups(1).Value, "<t[dh][^>]*>(.*?)</t[dh]>", RegexOptions.Singleline).Cast(Of Match)().Select(Function(C) Regex.Replace(C.Groups(1).Value, "<a[^>]*>|</a>", "")).ToArray()).ToList()
    End Function

    ''' <summary>
    ''' Each call uses a fresh browser signed in as g3user, so the CSV tests share no session.
    ''' </summary>
    Private Shared Function Csv(ByVal Fields As Dictionary(Of String, String)) As String
        Dim B As New Browser
        B.Get("IndentList.aspx?User=g3user")
        Return B.PostText("DownloadCSV.aspx", Fields)
    End Function

    <Fact>
    Public Sub ShowListsLinesWithTitleFormatsAndTotals()
        Dim Html = Show(New Browser())
        ' Store reads ALL because Form leaves StoreCode empty, and the posted ISO dates come back
        ' as dd/MM/yyyy.
        Assert.Contains("<td align=""left"" colspan=""15"">Shopaid Retail<br/>IndentList Report<br/>Region : Region 3000&nbsp;&nbsp;&nbsp;Store : ALL<br/>From 01/03/2026 To 31/03/2026</td>", Html)
        Dim Grid = Rows(Html)
        ' The count is 7: title, header, four March lines (05/03, two on 10/03 and 11/03) and the
        ' totals row.
        Assert.Equal(7, Grid.Count)
        Assert.Equal("IndentDate,DeliveryDate,IndentSeries,IndentNumber,IndentType,StoreName,ProductCode,ProductName,EANCode,IndentQuantity,SentQuantity,ToBeSent,MRP,NetStkValueRequsted,NetStkValueSent", String.Join(",", Grid(1)))
        ' Grid(2) is the processed 05/03 line, so the first pending rice line is Grid(3). To be
        ' sent is 10 - 4 = 6, requested value 10 × 450 = 4500 and sent value 4 × 450 = 1800.
        Assert.Equal("10/03/2026,20/03/2026,G3,1,Manual,G3 Store,3001,G3 Rice, 5kg,3000000000011,10.000,4.000,6.000,450.00,4500.00,1800.00", String.Join(",", Grid(3)))
        ' Totals over the four lines: quantity 3 + 10 + 5 + 7.5 = 25.5, sent 3 + 4 + 0 + 2 = 9,
        ' requested value 1350 + 4500 + 900 + 1350 = 8100, sent value 1350 + 1800 + 0 + 360 =
        ' 3510.
        Assert.Equal(",,,,,,,,,25.500,9.000,16.500,,8100.00,3510.00", String.Join(",", Grid(6)))
        Assert.Contains("<td style=""white-space:nowrap;"">", Html)
    End Sub

    ''' <summary>
    ''' Open and Save take one path: PDF shows both dispositions, and that the file holds the grid's
    ''' rows (title, header, lines, totals) and not the page; XLS and RTF their content type and file name.
    ''' </summary>
    <Fact>
    Public Sub ExportWritesTheGridInEachFormat()
        Dim B As New Browser
        Dim Html = Show(B)
        ' Posts the shown page back through the given button with the chosen format, on the same
        ' browser, so the session that built the grid is reused.
        Dim Export = Function(Format As String, Button As String) B.PostBack("ShowIndentList.aspx", Html, Button, New Dictionary(Of String, String) From {{"listExportFormat", Format}})
        For Each E In {(Button:="btnOpen", Disposition:="inline"), (Button:="btnSave", Disposition:="attachment")}
            Dim Response = Export("PDF", E.Button)
            Assert.Equal("application/pdf", Response.Content.Headers.ContentType.MediaType)
            Assert.Equal(E.Disposition & "; filename=IndentList.pdf", String.Join(";", Response.Content.Headers.GetValues("Content-Disposition")))
            Dim File = Text(Response)
            Browser.AssertHoldsRows(File, Html, "IndentList")
            ' Checks that the export is not the page markup, which would carry the view state
            ' field.
            Assert.DoesNotContain("__VIEWSTATE", File)
        Next
        For Each F In {(Format:="XLS", ContentType:="application/vnd.ms-excel", FileName:="IndentList.xls"), (Format:="RTF", ContentType:="application/rtf", FileName:="IndentList.rtf")}
            Dim Response = Export(F.Format, "btnOpen")
            Assert.Equal(F.ContentType, Response.Content.Headers.ContentType.MediaType)
            Assert.EndsWith("; filename=" & F.FileName, String.Join(";", Response.Content.Headers.GetValues("Content-Disposition")))
        Next
    End Sub

    <Fact>
    Public Sub LayoutIsSavedAppliedOnNextShowAndCleared()
        Const Saved As String = "SELECT Settings FROM ReportSettings WHERE ReportName = 'Indent.IndentList' AND UserName = 'g3layout'"
        ' Posting the grid's own id as event target, with a column name as argument, sorts by that
        ' column.
        Dim Sort As New Dictionary(Of String, String) From {{"__EVENTTARGET", "IndentList"}, {"__EVENTARGUMENT", "ProductName"}}
        Dim B As New Browser
        Dim Sorted = Text(B.PostBack("ShowIndentList.aspx", Show(B), Nothing, Sort))
        ' Row 2 is the first data row, and sorted ascending by name G3 Oil comes before G3 Rice.
        ' The totals in row 6 stay 25.500.
        Assert.Equal("G3 Oil", Rows(Sorted)(2)(7))
        Assert.Equal("25.500", Rows(Sorted)(6)(9))
        B.PostBack("ShowIndentList.aspx", Sorted, "btnSaveSettings")
        Assert.Equal("Sort=ProductName ASC", Db.Scalar(Saved))

        ' A fresh browser still signs in as g3layout through Show, so the saved sort is applied
        ' without any postback.
        Dim Again = Show(New Browser())
        Assert.Equal("G3 Oil", Rows(Again)(2)(7))
        ' Sorting by the same column on a page already sorted ascending flips it to descending.
        Dim Descending = Text(B.PostBack("ShowIndentList.aspx", Again, Nothing, Sort))
        B.PostBack("ShowIndentList.aspx", Descending, "btnSaveSettings")
        Assert.Equal("Sort=ProductName DESC", Db.Scalar(Saved))
        ' The second save replaced the first row rather than adding another.
        Assert.Equal(1L, Db.Scalar("SELECT COUNT(*) FROM ReportSettings WHERE UserName = 'g3layout'"))

        Dim Cleared = Text(B.PostBack("ShowIndentList.aspx", Descending, "btnClear"))
        Assert.Null(Db.Scalar(Saved))
        ' With the layout gone, the lines fall back to indent-date order: 05/03, the two 10/03
        ' lines, then 11/03.
        Assert.Equal({"05/03/2026", "10/03/2026", "10/03/2026", "11/03/2026"}, Rows(Cleared).Skip(2).Take(4).Select(Function(R) R(0)).ToArray())
    End Sub

    <Theory>
    <InlineData("1", "05/03/2026,06/03/2026,G3,9|10/03/2026,20/03/2026,G3,1|10/03/2026,20/03/2026,G3,1|11/03/2026,05/04/2026,G3,2")>
    <InlineData("2", "05/03/2026,06/03/2026,G3,9|10/03/2026,20/03/2026,G3,1|10/03/2026,20/03/2026,G3,1")>
    Public Sub CsvListsLinesByIndentOrDeliveryDate(ByVal DateType As String, ByVal Indents As String)
        ' Empty entries are dropped so that a final CrLf adds no line.
        Dim Lines = Csv(Form(DateType:=DateType)).Split({ControlChars.CrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("IndentDate,DeliveryDate,IndentSeries,IndentNumber,IndentType,StoreName,ProductCode,ProductName,EANCode,IndentQuantity,SentQuantity,ToBeSent,MRP,NetStkValueRequsted,NetStkValueSent,", Lines(0))
        ' Only the first four fields are compared. With DateType "2" the 11/03 indent delivered on
        ' 05/04 falls out of March.
        Assert.Equal(Indents, String.Join("|", Lines.Skip(1).Select(Function(L) String.Join(",", L.Split(","c).Take(4)))))
        ' Lines(2) is the rice line of indent 1. The name's comma became a semicolon, the EAN is
        ' written as ="…", money has four decimals, and the line ends with a trailing comma like
        ' the header.
        Assert.Equal("10/03/2026,20/03/2026,G3,1,Manual,G3 Store,3001,G3 Rice; 5kg,=""3000000000011"",10.000,4.000,6.000,450.0000,4500.0000,1800.0000,", Lines(2))
    End Sub

    <Fact>
    Public Sub CsvWritesPlainEANCodeWhenTheStoresOptionIsOff()
        ' Store 0's default stays 1: the posted LoggedUser's own option applies.
        Db.Exec("INSERT INTO Options VALUES ('LoadEANCode4CSV', 3001, '0')")
        ' The Finally removes the option so the other CSV tests see the default again.
        Try
            Assert.Contains(",G3 Rice; 5kg,3000000000011,10.000,", Csv(Form()))
        Finally
            Db.Exec("DELETE FROM Options WHERE ParamKey = 'LoadEANCode4CSV' AND StoreCode = 3001")
        End Try
    End Sub

    <Fact>
    Public Sub PendingStatusLeavesOutProcessedLines()
        Dim Text = Csv(Form(Status:="1"))
        Assert.Contains("10/03/2026,20/03/2026,G3,1,", Text)
        ' The processed indent is the only one dated 05/03, so its absence shows that status "1"
        ' dropped it.
        Assert.DoesNotContain("05/03/2026", Text)
    End Sub

    <Fact>
    Public Sub WarehouseListsOnlyTheStoresItServes()
        ' Filtering April by delivery date (DateType "2") matches the 3002 and 3003 indents
        ' delivered on 05/04 and 06/04. Only G3 Other is expected.
        Dim Text = Csv(Form("2026-04-01", "2026-04-30", DateType:="2", StoreCode:="3000"))
        Assert.Contains(",G3 Other,", Text)
        Assert.DoesNotContain("G3 Far", Text)
    End Sub

    <Fact>
    Public Sub EmptyRangeWritesNoRecords()
        ' No sign-in comes first here, and March 2025 holds no indents.
        Dim Html = New Browser().PostText("ShowIndentList.aspx", Form("2025-03-01", "2025-03-31"))
        Assert.StartsWith("No Records Found", Html)
        Assert.DoesNotContain("id=""IndentList""", Html)
        ' The CSV answer for an empty range is this bare text, in a different case from the page's
        ' message.
        Assert.Equal("No records found", Csv(Form("2025-03-01", "2025-03-31")))
    End Sub

    <Fact>
    Public Sub WithoutPostedFormTheResourceIsNotFound()
        Dim Html = New Browser().GetText("ShowIndentList.aspx")
        Assert.Contains("<I>The resource cannot be found.</I></h2>", Html)
        Assert.DoesNotContain("id=""IndentList""", Html)
    End Sub

    <Fact>
    Public Sub ErrorShowsInHdnMsg()
        ' Store 3999 is never added.
        Dim Html = New Browser().PostText("ShowIndentList.aspx", Form(StoreCode:="3999"))
        ' Browser.InputValue stops at the first ">", which the message holds.
        Assert.Contains("Store not found", Regex.Match(Html, "id=""hdnMsg""[^>]*value=""([^""]*)""").Groups(1).Value)
        Assert.DoesNotContain("id=""IndentList""", Html)
    End Sub
End Class

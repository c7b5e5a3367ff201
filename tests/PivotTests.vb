''' <summary>The indent pivot and transfer-out pivot pages (filters, pivot, export, saved layout) through the web host.</summary>
Public Class PivotTests
    Private Const IndentPage As String = "ShowIndentListPivot.aspx"
    Private Const TransferPage As String = "ShowTransferOutPivot.aspx"

    ''' <summary>
    ''' The bulk figures asserted below equal each quantity divided by the product's PurchaseUnit: 4
    ''' for rice and 2 for oil. For example, 8.5 / 4 = 2.125 and 3 / 2 = 1.5.
    ''' </summary>
    Shared Sub New()
        Db.AddStore(5001, "v5 Warehouse", 5001, 5001, True)
        Db.AddStore(5002, "v5 Store A", 5001, 5001, False, 5001)
        Db.AddStore(5003, "v5 Store B", 5001, 5001, False, 5001)
        Db.AddUser("v5user", 5002)
        Db.AddUser("v5wh", 5001)
        ' Its fourth argument is 0, the position that set hdnCanExport in IndentListPageTests.
        ' TransferExportNeedsTheExportRight shows this user's export buttons disabled.
        Db.AddUser("v5noexport", 5001, 0, 0)
        Db.AddUser("v5nostore", 5999)
        Db.AddUser("v5layout1", 5001)
        Db.AddUser("v5layout2", 5001)
        Db.Exec("INSERT INTO Units VALUES (5001, 'v5 Kg')")
        Db.Exec("INSERT INTO Products (ProductCode, ProductName, UnitCode, PurchaseUnit) VALUES (5001, 'v5 Rice', 5001, 4), (5002, 'v5 Oil', 5001, 2)")
        ' Here AddLine takes line number, product, quantity and sent quantity, without an MRP.
        ' Store A's pending indent holds rice 10.5 with 2 sent, and oil 3.
        Db.AddIndent("Pending", 5002, 5001, #2031-05-02#, "V5", 1).AddLine(1, 5001, 10.5, 2).AddLine(2, 5002, 3, 0)
        Db.AddIndent("Pending", 5003, 5001, #2031-05-03#, "V5", 1).AddLine(1, 5001, 8, 0)
        ' This indent is fully sent (5 of 5), so it adds to quantity and sent but nothing to
        ' pending.
        Db.AddIndent("Processed", 5002, 5001, #2031-05-04#, "V5", 1).AddLine(1, 5001, 5, 5)
        ' Each inner array is a product and a quantity. Transfer 1 is Manual to Store A; transfer
        ' 2 is Auto to Store B.
        AddTransfer(1, 5002, "Manual", {5001, 6}, {5002, 4})
        AddTransfer(2, 5003, "Auto", {5001, 3.25})
    End Sub

    ''' <summary>
    ''' Every header and detail row comes from store 5001, dated 2031-05-05, in series V5. Detail
    ''' lines are numbered from 1 in the order given, with the product first and the quantity
    ''' second.
    ''' </summary>
    Private Shared Sub AddTransfer(ByVal Number As Integer, ByVal ToStore As Integer, ByVal Type As String, ParamArray Lines As Object()())
        Db.Exec("INSERT INTO TransferOutHeader VALUES (5001, '2031-05-05', 'V5', @p0, @p1, @p2)", Number, ToStore, Type)
        For I As Integer = 0 To Lines.Length - 1
            Db.Exec("INSERT INTO TransferOutDetails VALUES (5001, '2031-05-05', 'V5', @p0, @p1, @p2, @p3)", Number, I + 1, Lines(I)(0), Lines(I)(1))
        Next
    End Sub

    ''' <summary>The form the indent filter page's Show posts.</summary>
    Private Shared Function IndentForm(ByVal Type As String, Optional ByVal UserName As String = "v5user") As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"FromDate", "2031-05-01"}, {"ToDate", "2031-05-31"}, {"WareHouse", "5001"}, {"UserName", UserName}, {"Type", Type}}
    End Function

    ''' <summary>The form the transfer filter page's Show posts.</summary>
    Private Shared Function TransferForm(ByVal Type As String, ByVal ToStore As String, ByVal AllToStores As String, Optional ByVal UserName As String = "v5wh") As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"FromDate", "2031-05-01"}, {"ToDate", "2031-05-31"}, {"UserName", UserName}, {"Type", Type},
            {"FromStoreCode", "5001"}, {"ToStoreCode", ToStore}, {"AllToStores", AllToStores}}
    End Function

    Private Shared Function Form(ByVal Page As String, ByVal UserName As String) As Dictionary(Of String, String)
        ' The indent page gets Type "1", meaning all indents. The transfer page gets every type,
        ' to all stores.
        Return If(Page = IndentPage, IndentForm("1", UserName), TransferForm("All", "", "true", UserName))
    End Function

    ''' <summary>
    ''' Span is the number of value columns under each store heading: 4 on the indent pivot and 2 on
    ''' the transfer pivot.
    ''' </summary>
    Private Shared Function ColumnHeader(ByVal Store As String, ByVal Span As Integer) As String
        Return "<th colspan=""" & Span & """ style=""white-space:nowrap"">" & Store & "</th>"
    End Function

    ''' <summary>The data cells of one line of the pivot, from the cell after the line's last row value.</summary>
    Private Shared Function Cells(ByVal Html As String, ByVal RowValue As String) As String
        ' Finds the first cell whose text is RowValue, skips the nowrap label cells after it, and
        ' captures the run of plain td cells up to the end of the row. Only the first match
        ' counts, so a value that repeats across rows returns the first of those rows.
        Dim M = Text.RegularExpressions.Regex.Match(Html, ">" & RowValue & "</t[dh]>(?:<td style=""white-space:nowrap"">[^<]*</td>)*((?:<td>[^<]*</td>)+)</tr>")
        ' Each cell becomes its text followed by "|", so an empty cell shows as a bare "|".
        Return M.Groups(1).Value.Replace("<td>", "").Replace("</td>", "|")
    End Function

    <Fact>
    Public Sub IndentPivotShowsQuantitiesPerProductAndStore()
        Dim B As New Browser()
        Dim Filter = B.GetText("IndentListPivot.aspx?User=v5user")
        ' 5001 is the sixth argument store 5002 was added with, and store 5002 is v5user's store.
        Assert.Equal("5001", Browser.InputValue(Filter, "hdnWareHouseCode"))
        Assert.Equal("v5 Warehouse", Browser.InputValue(Filter, "hdnWareHouseName"))
        Assert.Equal("v5user", Browser.InputValue(Filter, "hdnUserName"))
        Assert.Equal("", Browser.InputValue(Filter, "hdnMessage"))

        ' Pending only: indent, sent, pending and bulk quantity per store, then the grand total.
        Dim Html = B.PostText(IndentPage, IndentForm("0"))
        Assert.Contains(ColumnHeader("v5 Store A", 4) & ColumnHeader("v5 Store B", 4) & "<th colspan=""4"">Grand Total</th>", Html)
        ' For rice, Store A has 10.5 - 2 = 8.5 pending and 8.5 / 4 = 2.125 bulk. Store B has 8
        ' pending and 8 / 4 = 2 bulk. The total columns add them to 18.5, 2, 16.5 and 4.125.
        Assert.Equal("10.500|2.000|8.500|2.125|8.000|0.000|8.000|2.000|18.500|2.000|16.500|4.125|", Cells(Html, "v5 Kg"))
        ' The search starts at the oil name because both products show the unit "v5 Kg" and Cells
        ' returns the first match. Store B has no oil, so its four cells are empty. Store A's oil
        ' bulk is 3 / 2 = 1.5.
        Assert.Equal("3.000|0.000|3.000|1.500|||||3.000|0.000|3.000|1.500|", Cells(Html.Substring(Html.IndexOf("v5 Oil")), "v5 Kg"))
        ' Store A adds rice and oil: 10.5 + 3 = 13.5 and bulk 2.125 + 1.5 = 3.625. Adding Store B
        ' gives 21.5 and 5.625.
        Assert.Equal("13.500|2.000|11.500|3.625|8.000|0.000|8.000|2.000|21.500|2.000|19.500|5.625|", Cells(Html, "Grand Total"))
        ' All indents: the processed one too.
        Assert.StartsWith("15.500|7.000|8.500|2.125|", Cells(B.PostText(IndentPage, IndentForm("1")), "v5 Kg"))
    End Sub

    <Fact>
    Public Sub IndentFilterLeavesWarehouseEmptyWhenTheStoreIsMissing()
        ' Store 5999 is never added, so there is no warehouse to preset, yet the user name is
        ' still written.
        Dim Filter = New Browser().GetText("IndentListPivot.aspx?User=v5nostore")
        Assert.Equal("", Browser.InputValue(Filter, "hdnWareHouseCode"))
        Assert.Equal("", Browser.InputValue(Filter, "hdnWareHouseName"))
        Assert.Equal("v5nostore", Browser.InputValue(Filter, "hdnUserName"))
    End Sub

    <Theory>
    <InlineData(IndentPage)>
    <InlineData(TransferPage)>
    Public Sub EmptyRangeAndMissingFormShowNoPivot(ByVal Page As String)
        Dim B As New Browser()
        Dim Fields = Form(Page, "v5user")
        ' June 2031 holds no indents and no transfers.
        Fields("FromDate") = "2031-06-01"
        Fields("ToDate") = "2031-06-30"
        Dim Html = B.PostText(Page & "?User=v5user", Fields)
        Assert.Contains(">NO Records Found</span>", Html)
        Assert.DoesNotContain("<table", Html)
        Assert.DoesNotContain("btnSave", Html)
        ' This is the same browser, but a GET without the form fields gets the not-found heading
        ' rather than a pivot.
        Html = B.GetText(Page)
        Assert.StartsWith("<h2 style='font-family: Verdana;font-weight: normal;font-size: 14pt;color: maroon;'><I>The resource cannot be found.</I></h2>", Html)
        Assert.DoesNotContain("<table", Html)
    End Sub

    <Fact>
    Public Sub TransferPivotShowsQuantitiesPerProductAndToStore()
        Dim B As New Browser()
        ' The from-store is preset to v5wh's own store, 5001, and the user name goes into a script
        ' variable rather than a hidden field.
        Dim Filter = B.GetText("TransferOutPivot.aspx?User=v5wh")
        Assert.Equal("5001", Browser.InputValue(Filter, "ASBFromStore_Value"))
        Assert.Equal("v5 Warehouse", Browser.InputValue(Filter, "ASBFromStore"))
        Assert.Contains("var g_UserName='v5wh';", Filter)
        Assert.Equal("", Browser.InputValue(Filter, "hdnMessage"))
        ' A store chosen later stays across postbacks.
        Dim Chosen = B.PostBack("TransferOutPivot.aspx", Filter, Nothing, New Dictionary(Of String, String) From {{"ASBFromStore", "v5 Store B"}, {"ASBFromStore$Value", "5003"}})
        Assert.Equal("5003", Browser.InputValue(Chosen.Content.ReadAsStringAsync().Result, "ASBFromStore_Value"))

        ' To all stores, every type.
        Dim Html = B.PostText(TransferPage, TransferForm("All", "", "true"))
        Assert.Contains(ColumnHeader("v5 Store A", 2) & ColumnHeader("v5 Store B", 2) & "<th colspan=""2"">Grand Total</th>", Html)
        ' Rice to Store A is 6, with 6 / 4 = 1.5 bulk. Rice to Store B is 3.25, with 3.25 / 4 =
        ' 0.8125 shown as 0.813. The total 9.25 has bulk 2.3125, shown as 2.313.
        Assert.Equal("6.000|1.500|3.250|0.813|9.250|2.313|", Cells(Html, "v5 Kg"))
        ' Store A adds oil 4 with 4 / 2 = 2 bulk, giving 10 and 3.5. The total is 13.25 with bulk
        ' 3.5 + 0.8125 = 4.3125, shown as 4.313.
        Assert.Equal("10.000|3.500|3.250|0.813|13.250|4.313|", Cells(Html, "Grand Total"))
        ' To one store, the box unticked.
        Html = B.PostText(TransferPage, TransferForm("All", "5003", "false"))
        Assert.DoesNotContain("v5 Store A", Html)
        Assert.Equal("3.250|0.813|3.250|0.813|", Cells(Html, "Grand Total"))
        ' One type, to all stores whatever store is named.
        Html = B.PostText(TransferPage, TransferForm("Manual", "5003", "true"))
        Assert.DoesNotContain("v5 Store B", Html)
        Assert.Equal("10.000|3.500|10.000|3.500|", Cells(Html, "Grand Total"))
    End Sub

    ''' <summary>The signed-in user's right decides, whatever name the form carries.</summary>
    <Theory>
    <InlineData("v5noexport", "v5noexport", True)>
    <InlineData("v5noexport", "v5wh", True)>
    <InlineData("v5wh", "v5noexport", False)>
    Public Sub TransferExportNeedsTheExportRight(ByVal User As String, ByVal FormUser As String, ByVal Disabled As Boolean)
        ' The query's User signs the browser in, while FormUser only goes into the posted fields.
        ' The three cases show the buttons follow the signed-in user.
        Dim Html = New Browser().PostText(TransferPage & "?User=" & User, TransferForm("All", "", "true", FormUser))
        Assert.Contains("v5 Rice", Html)
        Assert.Equal(Disabled, Html.Contains("name=""btnSave"" value=""Save"" disabled=""disabled"""))
        Assert.Equal(Disabled, Html.Contains("name=""btnOpen"" value=""Open"" disabled=""disabled"""))
        ' Save settings is written enabled in every case.
        Assert.Contains("name=""btnSaveSettings"" value=""Save settings"" id", Html)
    End Sub

    ''' <summary>
    ''' Open and Save take one path: PDF shows both dispositions, and that the file holds the pivot's
    ''' rows and not the page; the other formats their content type and file name.
    ''' </summary>
    <Theory>
    <InlineData(IndentPage)>
    <InlineData(TransferPage)>
    Public Sub ExportWritesThePivotInEachFormat(ByVal Page As String)
        Dim B As New Browser()
        ' v5wh is signed in, the user whose buttons TransferExportNeedsTheExportRight shows
        ' enabled.
        Dim Html = B.PostText(Page & "?User=v5wh", Form(Page, "v5wh"))
        ' The pivot pages read the format from ddlExportFormat, where the grid page reads
        ' listExportFormat.
        Dim Export = Function(Format As String, Button As String) B.PostBack(Page, Html, Button, New Dictionary(Of String, String) From {{"ddlExportFormat", Format}})
        For Each E In {(Button:="btnOpen", Disposition:="inline"), (Button:="btnSave", Disposition:="attachment")}
            Dim R = Export("PDF", E.Button)
            Assert.Equal("application/pdf", R.Content.Headers.ContentType.MediaType)
            Assert.Equal(E.Disposition & "; filename=PivotTable.pdf", String.Join(",", R.Content.Headers.GetValues("Content-Disposition")))
            Dim File = R.Content.ReadAsStringAsync().Result
            Browser.AssertHoldsRows(File, Html, "pivotGrid")
            Assert.DoesNotContain("__VIEWSTATE", File)
        Next
        ' Beyond PDF, five formats are checked through Open, by content type and file name only.
        For Each F In {(Format:="XLS", ContentType:="application/vnd.ms-excel", FileName:="PivotTable.xls"), (Format:="MHT", ContentType:="multipart/related", FileName:="PivotTable.mht"),
                       (Format:="RTF", ContentType:="application/rtf", FileName:="PivotTable.rtf"), (Format:="TXT", ContentType:="text/plain", FileName:="PivotTable.txt"),
                       (Format:="HTML", ContentType:="text/html", FileName:="PivotTable.htm")}
            Dim R = Export(F.Format, "btnOpen")
            Assert.Equal(F.ContentType, R.Content.Headers.ContentType.MediaType)
            Assert.EndsWith("; filename=" & F.FileName, String.Join(",", R.Content.Headers.GetValues("Content-Disposition")))
        Next
    End Sub

    ''' <summary>The layout is the signed-in user's, whatever name the form carries.</summary>
    <Theory>
    <InlineData(IndentPage, "indentpages.IndentPivotList", "v5layout1", 4)>
    <InlineData(TransferPage, "indentpages.TransferOutPivot", "v5layout2", 2)>
    Public Sub LayoutIsSavedAppliedAndCleared(ByVal Page As String, ByVal ReportName As String, ByVal User As String, ByVal Span As Integer)
        Dim B As New Browser()
        ' Counts rows for the signed-in User, not for the v5wh named in the form.
        Dim Count = Function() CInt(Db.Scalar("SELECT COUNT(*) FROM ReportSettings WHERE ReportName = @p0 AND UserName = @p1", ReportName, User))
        Dim Html = B.PostText(Page & "?User=" & User, Form(Page, "v5wh"))
        Assert.Contains(ColumnHeader("v5 Store A", Span), Html)
        ' Saved twice: one row, holding each field's area and place.
        B.PostBack(Page, Html, "btnSaveSettings")
        Html = B.PostBack(Page, Html, "btnSaveSettings").Content.ReadAsStringAsync().Result
        Assert.Contains(ColumnHeader("v5 Store A", Span), Html)
        ' The second save updated the same row, so the count stays 1.
        Assert.Equal(1, Count())
        Dim Layout = CStr(Db.Scalar("SELECT Settings FROM ReportSettings WHERE ReportName = @p0 AND UserName = @p1", ReportName, User))
        ' Each field is stored as Name=Area,Index and the fields are joined by semicolons. The
        ' product code and name come first in the row area, and the store name comes last, in the
        ' column area.
        Assert.Contains("ProductCode=RowArea,0;ProductName=RowArea,1;", Layout)
        Assert.EndsWith(";StoreName=ColumnArea,0", Layout)

        ' A layout putting the store among the rows is applied on the next Show.
        Db.Exec("UPDATE ReportSettings SET Settings = @p0 WHERE ReportName = @p1 AND UserName = @p2", Layout.Replace("StoreName=ColumnArea,0", "StoreName=RowArea,9"), ReportName, User)
        Html = B.PostText(Page, Form(Page, "v5wh"))
        Assert.Contains("<th>StoreName</th>", Html)
        Assert.DoesNotContain(ColumnHeader("v5 Store A", Span), Html)

        ' Clear deletes the row and shows the default layout, as does the next Show.
        Html = B.PostBack(Page, Html, "btnClear").Content.ReadAsStringAsync().Result
        Assert.Equal(0, Count())
        Assert.Contains(ColumnHeader("v5 Store A", Span), Html)
        ' A fresh Show after the clear finds no saved row, so it keeps the default store columns.
        Assert.Contains(ColumnHeader("v5 Store A", Span), B.PostText(Page, Form(Page, "v5wh")))
    End Sub
End Class

Imports System.Text.RegularExpressions

''' <summary>The printed indent copy and indent list pages through the web host.</summary>
Public Class PrintTests
    ''' <summary>
    ''' Seeds every test's rows once: warehouse 4001 with branded store 4002 and unbranded store
    ''' 4003 under it, plus a separate warehouse 4004 for the list page, all in region 41.
    ''' </summary>
    Shared Sub New()
        Db.AddStore(4001, "P4 Warehouse", 41, 41, True)
        Db.AddStore(4002, "P4 Store", 41, 41, False, 4001, 41)
        Db.AddStore(4003, "P4 Unbranded", 41, 41, False, 4001)
        Db.AddStore(4004, "P4 List Warehouse", 41, 41, True)
        Db.Exec("INSERT INTO Units VALUES (4001, 'P4Unit')")
        For I As Integer = 1 To 21
            ' Products 4001 to 4021; the first four get purchase units 1, 2, 4 and 8, which the
            ' list page divides pending quantities by, and the rest get 1.
            Db.Exec("INSERT INTO Products (ProductCode, ProductName, AlternateProductCodes, UnitCode, PurchaseUnit, VAT) VALUES (@p0, @p1, @p2, 4001, @p3, 5)",
                    4000 + I, "P4 Product " & I, "P4A" & I, If(I <= 4, 2 ^ (I - 1), 1))
        Next
        ' Only product 4001 has stock at store 4002, so only the first copy row shows 7.500 and
        ' the others show 0.000.
        Db.Exec("INSERT INTO Stock (StoreCode, ProductCode, Stock) VALUES (4002, 4001, 7.5)")
        Dim Day As New Date(2030, 4, 10)
        AddLines(Db.AddIndent("Pending", 4002, 4001, Day, "P4", 1, Remarks:="p4 remark"), 1, 2)
        AddLines(Db.AddIndent("Processed", 4003, 4001, Day, "P4", 2, Remarks:="p4 remark"), 1, 21)
        ' Store 4999 was never added, which the refusal test relies on.
        AddLines(Db.AddIndent("Pending", 4999, 4001, Day, "P4", 3, Remarks:="p4 remark"), 1, 1)
        AddLines(Db.AddIndent("Pending", 4002, 4004, Day, "P4", 4, Remarks:="p4 remark"), 1, 5)
        AddLines(Db.AddIndent("Processed", 4003, 4004, Day, "P4", 5, Remarks:="p4 remark"), 6, 6)
    End Sub

    ''' <summary>Lines First to Last of an indent: line I asks product 4000 + I, 6 ordered, 2 sent, MRP 10 (line 1 remarked "ok").</summary>
    Private Shared Sub AddLines(ByVal Indent As Indent, ByVal First As Integer, ByVal Last As Integer)
        For I As Integer = First To Last
            ' Each line leaves 6 − 2 = 4 pending, and 6 × MRP 10 = 60.00 is the value the copy
            ' rows expect.
            Indent.AddLine(I, 4000 + I, 6, 2, 10, If(I = 1, "ok", ""))
        Next
    End Sub

    ''' <summary>
    ''' Region defaults to 41, the region every seeded store is in.
    ''' </summary>
    Private Shared Function PrintCopy(ByVal Store As Integer, ByVal Number As Integer, ByVal Pending As Boolean, Optional ByVal Region As String = "41") As String
        Return New Browser().PostText("ShowIndentCopy4Print.aspx", New Dictionary(Of String, String) From {
            {"IndentDate", "2030-04-10"}, {"IndentSeries", "P4"}, {"IndentNo", CStr(Number)}, {"SCode", CStr(Store)},
            {"RCode", Region}, {"Status", If(Pending, "true", "false")}, {"Type", "Manual"}})
    End Function

    ''' <summary>
    ''' Type "0" asks for pending indents only, and "1" for all of them.
    ''' </summary>
    Private Shared Function PrintList(ByVal Type As String) As String
        Return New Browser().PostText("ShowRIndentList4Print.aspx", New Dictionary(Of String, String) From {
            {"FromDate", "2030-04-01"}, {"ToDate", "2030-04-30"}, {"WareHouse", "4004"}, {"Type", Type}})
    End Function

    ''' <summary>Each detail band's cell texts, joined with "|".</summary>
    Private Shared Function DetailRows(ByVal Html As String) As List(Of String)
        ' The text before the first detail band is dropped; each band is cut at its first closing
        ' table tag so later markup adds no cells.
        Return Html.Split(New String() {"<div class=""Detail"">"}, StringSplitOptions.None).Skip(1).
            Select(Function(Band) String.Join("|", Regex.Matches(Band.Substring(0, Band.IndexOf("</table>")), "<td[^>]*>(.*?)</td>").
                Cast(Of Match)().Select(Function(M) M.Groups(1).Value))).ToList()
    End Function

    <Fact>
    Public Sub IndentCopyShowsPendingIndentPaddedTo20Lines()
        Dim Html = PrintCopy(4002, 1, True)
        ' Store 4002 has brand 41, so its brand name heads the address.
        Assert.Contains("<span>Brand 41<br />Addr 1,<br />city-600001</span>", Html)
        Assert.Contains("<span>MANUAL</span>", Html)
        Assert.Contains(">: P4/ S4002/ 1<", Html)
        Assert.Contains(">: 10/04/2030<", Html)
        Assert.Contains(">: P4 Store<", Html)
        Assert.Contains(">: P4 Warehouse<", Html)
        Assert.Contains("<span>: p4 remark</span>", Html)
        Dim Rows = DetailRows(Html)
        ' Two real lines are padded with empty bands up to 20.
        Assert.Equal(20, Rows.Count)
        ' Cells read: VAT 5, stock 7.5, ordered 6, pending 4, sent 2, MRP 10, then 6 × 10.
        Assert.Equal("1|P4A1|P4 Product 1|P4Unit|5.00|7.500|6.000|4.000|2.000|10.00|60.00|ok", Rows(0))
        Assert.Equal("2|P4A2|P4 Product 2|P4Unit|5.00|0.000|6.000|4.000|2.000|10.00|60.00|", Rows(1))
        Assert.Equal("|||||||||||", Rows(19))
    End Sub

    <Fact>
    Public Sub ProcessedIndentOfUnbrandedStoreShowsClientNameNoPendingQtyAndNoPadding()
        Dim Html = PrintCopy(4003, 2, False)
        ' Without a brand, the heading takes the Setup information instead.
        Assert.Contains("<span>" & CStr(Db.Scalar("SELECT Information FROM Setup WHERE SetupID = 1")) & "<br />Addr 1,", Html)
        Dim Rows = DetailRows(Html)
        ' 21 lines exceed 20, so nothing is padded, and processed rows leave the pending cell
        ' empty.
        Assert.Equal(21, Rows.Count)
        Assert.Equal("1|P4A1|P4 Product 1|P4Unit|5.00|0.000|6.000||2.000|10.00|60.00|ok", Rows(0))
        Assert.Equal("21|P4A21|P4 Product 21|P4Unit|5.00|0.000|6.000||2.000|10.00|60.00|", Rows(20))
    End Sub

    <Fact>
    Public Sub IndentOfUnknownStoreOrAnotherRegionIsRefused()
        ' One case uses an unknown store, the other a real store posted with the wrong region.
        For Each Html In {PrintCopy(4999, 3, True), PrintCopy(4002, 1, True, "42")}
            Assert.Contains("Data at the root level is invalid", Html)
            Assert.DoesNotContain("id=""rptViewer""", Html)
        Next
    End Sub

    <Fact>
    Public Sub WithoutPostedFormBothPagesWriteResourceNotFound()
        For Each Page In New String() {"ShowIndentCopy4Print.aspx", "ShowRIndentList4Print.aspx"}
            Dim Html = New Browser().GetText(Page)
            Assert.Contains("<I>The resource cannot be found.</I>", Html)
            Assert.DoesNotContain("id=""rptViewer""", Html)
        Next
    End Sub

    <Fact>
    Public Sub IndentListDealsPendingProductsIntoTwoColumnsAndTotals()
        Dim Html = PrintList("0")
        Assert.Contains("<span>IndentList :</span> <span>Pending</span>", Html)
        Assert.Contains("<span>From:</span> <span>01/04/2030</span> <span>To:</span> <span>30/04/2030</span> <span>Region:</span> <span>Region 41</span> <span>Store:</span> <span>P4 List Warehouse</span>", Html)
        ' Products are paired two per band; pending 4 divided by purchase units 1, 2, 4, 8 and 1
        ' gives 4, 2, 1, 0.5 and 4. The fifth product has no partner, so its second half is empty.
        Assert.Equal({"P4 Product 1|1|4||P4 Product 2|2|2", "P4 Product 3|4|1||P4 Product 4|8|0.5", "P4 Product 5|1|4||||"}, DetailRows(Html))
        ' 4 + 2 + 1 + 0.5 + 4 = 11.50.
        Assert.Contains("<span>TotalPendingBulkQty :</span> <span>11.50</span>", Html)
    End Sub

    <Fact>
    Public Sub IndentListOfAllTakesProcessedIndentsToo()
        Dim Html = PrintList("1")
        Assert.Contains("<span>IndentList :</span> <span>All</span>", Html)
        Assert.Equal("P4 Product 5|1|4||P4 Product 6|1|4", DetailRows(Html)(2))
        ' The processed line for product 4006 adds 4 more, so the total is 11.5 + 4 = 15.50.
        Assert.Contains("<span>TotalPendingBulkQty :</span> <span>15.50</span>", Html)
    End Sub
End Class

Imports System.Data.Common
Imports System.Xml
Imports Fennoren.Web.eShopaidIndentPrintUtil

''' <summary>IndentHelper's indents, pending indents, POs, unsupplied products, transfers and drafts against MariaDB.</summary>
Public Class IndentHelperIndentTests
    ''' <summary>
    ''' Runs IndentHelper's indent, purchase-order, transfer and draft methods against rows seeded
    ''' here for store 6002 and warehouse 6001, and checks their XML results attribute by attribute
    ''' through Nodes. The shared constructor seeds two products, their stock and one batch, plus
    ''' pending indent 6001 and processed indent 6002, which the copy, print and summary tests read.
    ''' Tests that write their own indents use numbers from 6030 up, so their filters do not reach
    ''' those two. Params builds the request hashtable the copy methods take, and Day matches its
    ''' gDate.
    ''' </summary>
    Private Shared ReadOnly Day As New Date(2024, 3, 5)

    Shared Sub New()
        Db.AddStore(6001, "H6 Warehouse", 60, 60, True)
        Db.AddStore(6002, "H6 Store", 60, 60, False, 6001)
        Db.Exec("INSERT INTO Units VALUES (6001, 'H6 Pcs')")
        Db.Exec("INSERT INTO Manufacturers VALUES (6001, 'H6 Maker')")
        ' Tax 6001 has only a local sales tax of 5 and tax 6002 only a 12.5 tax on MRP; the PO
        ' test depends on this split.
        Db.Exec("INSERT INTO Taxes (TaxCode, Description, LocalSalesTax, TaxonMRP) VALUES (6001, 'H6 LST 5', 5, 0), (6002, 'H6 MRP 12.5', NULL, 12.5)")
        ' The shirt 6001 is bought at 40 with MRP 100 and the cap 6002 at 90 with MRP 150. Only
        ' the shirt has a maker, which the copy test checks.
        Db.Exec("INSERT INTO Products (ProductCode, ProductName, AlternateProductCodes, EANCode, UnitCode, PurchaseUnit, MRP, PurchasePrice, VAT, ManufacturerCode, PurchaseTaxCode, SalePrice, SaleUnit) VALUES " &
                "(6001, 'H6 Shirt', 'H6ALT1', 'H6EAN1', 6001, 2, 100, 40, 5, 6001, 6001, 90, 1), (6002, 'H6 Cap', 'H6ALT2', 'H6EAN2', 6001, 1, 150, 90, 12, NULL, 6002, 140, 1)")
        ' Store 6002 holds 4 shirts and an uncounted cap. Warehouse 6001 holds 8 shirts and has no
        ' cap row, which gives the WHStock values of 8 and 0 read later.
        Db.Exec("INSERT INTO Stock (StoreCode, ProductCode, Stock, MinStock, MaxStock) VALUES (6002, 6001, 4, 3, 30), (6002, 6002, NULL, 1, 10), (6001, 6001, 8, NULL, NULL)")
        Db.Exec("INSERT INTO ProductAttributes VALUES ('Season', 'Summer', 'Summer'), ('Size', 'M', 'M'), ('Color', 'Blue', 'Blue'), ('Gender', 'Men', 'Men'), " &
                "('GarmentType', 'Shirt', 'Shirt'), ('ToonLabel', 'None', 'None'), ('AgeGroup', 'Adult', 'Adult')")
        ' Only the warehouse row of batch 600101 carries attributes, yet the copy of store 6002's
        ' indent still shows Season 'Summer' for that batch.
        Db.Exec("INSERT INTO Batches (StoreCode, BatchID, ProductCode, AlphaBatchID, BatchDescription, Stock, SeasonCode, SizeCode, ColorCode, GenderCode, GarmentTypeCode, ToonLabelCode, AgeGroupCode) VALUES " &
                "(6001, 600101, 6001, 'H6-A1', 'Blue M', 80, 'Summer', 'M', 'Blue', 'Men', 'Shirt', 'None', 'Adult'), (6002, 600101, 6001, 'H6-A1', 'Blue M', 40, NULL, NULL, NULL, NULL, NULL, NULL, NULL)")
        ' The indent copied on screen and in print: pending 6001 and processed 6002.
        StoreIndent("Pending", 6001, Day, 6001).AddLine(1, 6001, 5, 2, 100, Batch:=600101).AddLine(2, 6002, 2.5, 0, 150)
        ' One cap line of 4 at 150, fully sent, gives net quantity 4 and amount 600.
        StoreIndent("Processed", 6001, Day, 6002).AddLine(1, 6002, 4, 4, 150)
    End Sub

    ''' <summary>An indent of store 6002 in series H6, remarked "urgent" at 10:30.</summary>
    Private Shared Function StoreIndent(ByVal Kind As String, ByVal Warehouse As Integer, ByVal IDate As Date, ByVal Number As Integer, Optional ByVal Auto As Boolean = False) As Indent
        ' Every indent built here comes from store 6002, which is why Params hard-codes SCode
        ' 6002.
        Return Db.AddIndent(Kind, 6002, Warehouse, IDate, "H6", Number, Auto, Remarks:="urgent", IndentTime:="10:30:00")
    End Function

    Private Shared Function Params(ByVal Number As Integer, Optional ByVal RCode As Integer = 60) As Hashtable
        ' Build a fresh table for each call, because the copy methods empty the hashtable they
        ' receive, as the P.Count checks show.
        Return New Hashtable From {{"gDate", "2024-03-05"}, {"gSeries", "H6"}, {"gNumber", CStr(Number)}, {"SCode", "6002"}, {"RCode", CStr(RCode)}}
    End Function

    Private Shared Function Nodes(ByVal Xml As String, ByVal Path As String) As XmlNodeList
        Dim Doc As New XmlDocument
        Doc.LoadXml(Xml)
        Return Doc.SelectNodes(Path)
    End Function

    Private Shared Function Count(ByVal Sql As String, ParamArray Values As Object()) As Integer
        Return CInt(Db.Scalar(Sql, Values))
    End Function

    <Fact>
    Public Sub IndentCopyOnScreenPendingAndProcessed()
        Using Con As DbConnection = Db.Open()
            Dim P = Params(6001)
            ' True reads the pending tables and False the processed ones. The two format strings
            ' shape amounts and quantities, so 7.5 prints as 7.500.
            Dim Header = Nodes(IndentHelper.GetIndentCopyHeaderXML(Con, P, True, "0.00", "0.000"), "/IndentCopy/Indent")
            Assert.Equal(0, P.Count)
            Assert.Equal(1, Header.Count)
            Assert.Equal("H6 Store", Header(0).Attributes("StoreName").Value)
            Assert.Equal("H6 Warehouse", Header(0).Attributes("WarehouseName").Value)
            Assert.Equal("7.500", Header(0).Attributes("NetQty").Value)
            Assert.Equal("60", Header(0).Attributes("RegionCode").Value)
            Assert.Equal("Manual", Header(0).Attributes("IndentType").Value)

            Dim Lines = Nodes(IndentHelper.GetIndentCopyDetailXML(Con, Params(6001), True, "0.00", "0.000"), "/IndentDetails/IndentDetail")
            Assert.Equal(2, Lines.Count)
            Assert.Equal("H6 Shirt", Lines(0).Attributes("ProductName").Value)
            Assert.Equal("H6 Maker", Lines(0).Attributes("ManufacturerName").Value)
            Assert.Equal("5.000", Lines(0).Attributes("IndentQuantity").Value)
            Assert.Equal("500.00", Lines(0).Attributes("GrossAmount").Value)
            Assert.Equal("H6-A1", Lines(0).Attributes("AlphaBatchId").Value)
            Assert.Equal("Summer", Lines(0).Attributes("Season").Value)
            Assert.Equal("H6ALT1", Lines(0).Attributes("AltProdCode").Value)
            Assert.Equal("H6 Pcs", Lines(0).Attributes("UnitDescription").Value)
            Assert.Equal("H6 LST 5", Lines(0).Attributes("TaxDesc").Value)
            ' No maker and no batch: those attributes are left out.
            Assert.Null(Lines(1).Attributes("ManufacturerName"))
            Assert.Null(Lines(1).Attributes("Season"))
            ' 375.00 is 2.5 x 150.
            Assert.Equal("375.00", Lines(1).Attributes("GrossAmount").Value)

            ' The garment variant adds batch description and batch ID; the cap line has no batch,
            ' so its BatchId is absent.
            Dim Garments = Nodes(IndentHelper.GetIndentCopyDetailXML4Garments(Con, Params(6001), True, "0.00", "0.000"), "/IndentDetails/IndentDetail")
            Assert.Equal("Blue M", Garments(0).Attributes("BatchDescription").Value)
            Assert.Equal("600101", Garments(0).Attributes("BatchId").Value)
            Assert.Null(Garments(1).Attributes("BatchId"))

            Dim Processed = Nodes(IndentHelper.GetIndentCopyHeaderXML(Con, Params(6002), False, "0.00", "0.000"), "/IndentCopy/Indent")
            Assert.Equal("4.000", Processed(0).Attributes("NetQty").Value)
            Assert.Equal("H6 Cap", Nodes(IndentHelper.GetIndentCopyDetailXML(Con, Params(6002), False, "0.00", "0"), "//IndentDetail")(0).Attributes("ProductName").Value)
            Assert.Equal(1, Nodes(IndentHelper.GetIndentCopyDetailXML4Garments(Con, Params(6002), False, "0.00", "0"), "//IndentDetail").Count)
        End Using
    End Sub

    <Fact>
    Public Sub IndentCopyOnScreenWithoutRowsSaysNoRecordFound()
        Using Con As DbConnection = Db.Open()
            ' The processed indent is not pending, and the pending one is not in region 61.
            Assert.Equal("No Record Found", IndentHelper.GetIndentCopyHeaderXML(Con, Params(6002), True, "0.00", "0"))
            Assert.Equal("No Record Found", IndentHelper.GetIndentCopyDetailXML(Con, Params(6001, 61), True, "0.00", "0"))
            ' False looks in the processed tables, where indent 6001 does not exist.
            Assert.Equal("No Record Found", IndentHelper.GetIndentCopyDetailXML4Garments(Con, Params(6001), False, "0.00", "0"))
        End Using
    End Sub

    <Fact>
    Public Sub IndentCopyForPrintHeaderAndGarments()
        Using Con As DbConnection = Db.Open()
            ' IndentTime is the 10:30 set by StoreIndent.
            Assert.Equal("10:30:00", Nodes(IndentHelper.GetIndentCopyHeader4Print(Con, Params(6001), True), "//Indent")(0).Attributes("IndentTime").Value)
            ' Another region's indent is not printed.
            Assert.Equal("No Record Found", IndentHelper.GetIndentCopyHeader4Print(Con, Params(6001, 61), True))
            Assert.Equal("No Record Found", IndentHelper.GetIndentCopyDetail4Print(Con, Params(6001, 61), True))
            Dim Lines = Nodes(IndentHelper.GetIndentCopyDetail4Print4Garments(Con, Params(6001), True), "//IndentDetail")
            Assert.Equal(2, Lines.Count)
            Assert.Equal("6001", Lines(0).Attributes("ProductCode").Value)
            Assert.Equal("600101", Lines(0).Attributes("BatchId").Value)
            ' Sent 2 and amount 500 (5 x 100) come from the shirt line of indent 6001.
            Assert.Equal(2D, CDec(Lines(0).Attributes("Sent").Value))
            Assert.Equal(500D, CDec(Lines(0).Attributes("Amount").Value))
            Assert.Null(Lines(1).Attributes("BatchDescription"))
            Dim P = Params(6002)
            ' 600 is 4 x 150 from the processed cap line. P is checked afterwards to show that
            ' this method empties the table too.
            Assert.Equal(600D, CDec(Nodes(IndentHelper.GetIndentCopyDetail4Print4Garments(Con, P, False), "//IndentDetail")(0).Attributes("Amount").Value))
            Assert.Equal(0, P.Count)
            ' Indent 6002 is only processed, so asking for a pending copy of it finds nothing.
            Assert.Equal("No Record Found", IndentHelper.GetIndentCopyDetail4Print4Garments(Con, Params(6002), True))
        End Using
    End Sub

    <Fact>
    Public Sub PendingPOsWithVATOnPurchasePriceOrOnMRP()
        Dim PODate As New Date(2024, 4, 1)
        Db.Exec("INSERT INTO Suppliers (SupplierCode, SupplierName) VALUES (6001, 'H6 Supplier')")
        ' Supplier 6001 and temporary PO 6001 for store 6002. The fifth value, 2, matches the last
        ' argument of GetPendingPODetails below, and passing 1 there yields no lines.
        Db.Exec("INSERT INTO PendingPOHeader VALUES (6002, @p0, 'H6', 6001, 2, 6001, 'h6buyer')", PODate)
        Db.Exec("INSERT INTO PendingPODetails VALUES (6002, @p0, 'H6', 6001, 6001, 10), (6002, @p0, 'H6', 6001, 6002, 2)", PODate)
        ' Sales of 3 today and 7 on the last day of the previous month feed CurMonthSaleQty and
        ' PrevMonthSaleQty. Deriving both dates from Today keeps the month split right on whatever
        ' day the test runs.
        Db.Exec("INSERT INTO ProductSaleInformation (StoreCode, BillDate, BillSeries, BillNumber, SNo, ProductCode, Quantity) VALUES (6002, @p0, 'H6P', 6001, 1, 6001, 3), (6002, @p1, 'H6P', 6002, 1, 6001, 7)",
                Today, New Date(Today.Year, Today.Month, 1).AddDays(-1))
        Using Con As DbConnection = Db.Open()
            Dim Header = Nodes(IndentHelper.GetPendingPOHeader(Con, 60, 6002), "/POHeader/POHeader")
            Assert.Equal(1, Header.Count)
            Assert.Equal("H6 Supplier", Header(0).Attributes("SupplierName").Value)
            Assert.Equal("6001", Header(0).Attributes("TempPONumber").Value)
            Assert.Equal("h6buyer", Header(0).Attributes("UserName").Value)

            Dim Lines = Nodes(IndentHelper.GetPendingPODetails(60, 6002, Con, "H6", 6001, PODate, 2), "/AutoPOInfo/Product")
            Assert.Equal(2, Lines.Count)
            ' 10 x 40.00 x 5% on the purchase price; 2 x 150.00 x 12.5% on the MRP (no tax on the purchase price).
            Assert.Equal(20.0, CDbl(Lines(0).Attributes("VATAmount").Value), 6)
            Assert.Equal(37.5, CDbl(Lines(1).Attributes("VATAmount").Value), 6)
            ' Value 400 is 10 x the purchase price of 40.
            Assert.Equal("400.00", Lines(0).Attributes("Value").Value)
            Assert.Equal(20D, CDec(Lines(0).Attributes("OrderedQty").Value))
            ' Stock 4 is store 6002's shirt row.
            Assert.Equal(4D, CDec(Lines(0).Attributes("Stock").Value))
            Assert.Equal(3D, CDec(Lines(0).Attributes("CurMonthSaleQty").Value))
            Assert.Equal(7D, CDec(Lines(0).Attributes("PrevMonthSaleQty").Value))

            ' Store 6001 has no pending PO header.
            Assert.Equal("-No Batches-", IndentHelper.GetPendingPOHeader(Con, 60, 6001))
            Assert.Equal("-No Records-", IndentHelper.GetPendingPODetails(60, 6002, Con, "H6", 6001, PODate, 1))
        End Using
    End Sub

    <Fact>
    Public Sub PendingIndentsForProcessingAutoOrManual()
        Db.AddStore(6003, "H6 Processing WH", 60, 60, True)
        Db.Exec("INSERT INTO IndentProductGroup VALUES (6001, 'H6 Apparel')")
        ' Quantity precision is 1 for store 6002, and the calls below run inside InRequest for
        ' that store.
        Db.Exec("INSERT INTO WebSettings VALUES ('Precision4Quantity', 6002, '1')")
        StoreIndent("Pending", 6003, Day, 6030).AddLine(1, 6001, 2.25, 0, 100)
        StoreIndent("Pending", 6003, Day, 6031, Auto:=True).AddLine(1, 6002, 1, 0, 150)
        ' Only auto indent 6031 gets a product group and a pick note; manual indent 6030 keeps
        ' neither.
        Db.Exec("UPDATE PendingIndentHeader SET IndentProductGroupCode = 6001, PickNoteID = 77 WHERE StoreCode = 6002 AND IndentNumber = 6031")
        Dim Manual As String = Nothing, Auto As String = Nothing, None As String = Nothing
        Db.InRequest(6002, Sub()
                               Using Con As DbConnection = Db.Open()
                                   Manual = IndentHelper.GetPendingIndent4PendingProcessing("IM", 6003, Con, 6002)
                                   Auto = IndentHelper.GetPendingIndent4PendingProcessing("IA", 6003, Con, 6002)
                                   ' Warehouse 6001 has no auto indents, hence -No Records-.
                                   None = IndentHelper.GetPendingIndent4PendingProcessing("IA", 6001, Con, 6002)
                               End Using
                           End Sub)
        Dim M = Nodes(Manual, "/IndentInfo/Indent")
        Assert.Equal(1, M.Count)
        Assert.Equal("6030", M(0).Attributes("IndentNumber").Value)
        ' 2.25 prints as 2.3 at one-decimal precision, and NetGross 225.00 is 2.25 x 100.
        Assert.Equal("2.3", M(0).Attributes("NetQuantity").Value)
        Assert.Equal("225.00", M(0).Attributes("NetGross").Value)
        ' Without a pick note the attribute reads 0, and with no group IndProdGroupName is left
        ' out.
        Assert.Equal("0", M(0).Attributes("PickNoteID").Value)
        Assert.Equal("10:30:00", M(0).Attributes("IndentTime").Value)
        Assert.Null(M(0).Attributes("IndProdGroupName"))
        Dim A = Nodes(Auto, "/IndentInfo/Indent")
        Assert.Equal(1, A.Count)
        Assert.Equal("77", A(0).Attributes("PickNoteID").Value)
        Assert.Equal("H6 Apparel", A(0).Attributes("IndProdGroupName").Value)
        Assert.Equal("-No Records-", None)
    End Sub

    <Fact>
    Public Sub LinesOfAPendingIndentWithOrWithoutTransaction()
        ' Indent 6040 has a shirt line with 5 of 5 sent and a cap line of 3 with 1 sent.
        StoreIndent("Pending", 6001, Day, 6040).AddLine(1, 6001, 5, 5, 100).AddLine(2, 6002, 3, 1, 150)
        Using Con As DbConnection = Db.Open()
            Dim All = IndentHelper.GetPendingIndentDetailsLoad("6002", "H6", 6001, "6040", "2024-03-05", "All", "0", "", Con).Tables("LoadIndentProducts")
            Assert.Equal(2, All.Rows.Count)
            ' WHStock is warehouse 6001's stock: 8 shirts, and 0 for the cap, which has no row
            ' there.
            Assert.Equal(8D, CDec(All.Rows(0)("WHStock")))
            Assert.Equal(0D, CDec(All.Rows(1)("WHStock")))
            Dim Pending = IndentHelper.GetPendingIndentDetails("6002", "H6", 6001, "6040", "2024-03-05", "Pending", "0", "", Con).Tables("LoadIndentProducts")
            Assert.Equal(1, Pending.Rows.Count)
            ' Only the cap is still pending (3 - 1 = 2); the fully sent shirt line is dropped.
            Assert.Equal(2D, CDec(Pending.Rows(0)("PendingQuantity")))
            ' Limiting to product 6001 leaves nothing, because the shirt line is fully sent.
            Assert.Equal(0, IndentHelper.GetPendingIndentDetailsLoad("6002", "H6", 6001, "6040", "2024-03-05", "Pending", "1", "6001", Con).Tables("LoadIndentProducts").Rows.Count)
            Using Trans As DbTransaction = Con.BeginTransaction()
                Dim Cmd As DbCommand = Con.CreateCommand()
                Cmd.Transaction = Trans
                ' The new line, SNo 3 for product 6001 with quantity 1, is uncommitted. The calls
                ' below pass Trans so they read it inside the transaction, and the rollback
                ' removes it.
                Cmd.CommandText = "INSERT INTO PendingIndentDetails (StoreCode, IndentDate, IndentSeries, IndentNumber, SNo, ProductCode, IndentQuantity) VALUES (6002, '2024-03-05', 'H6', 6040, 3, 6001, 1)"
                Cmd.ExecuteNonQuery()
                Assert.Equal(3, IndentHelper.GetPendingIndentDetailsLoad("6002", "H6", 6001, "6040", "2024-03-05", "All", "0", "", Con, Trans).Tables("LoadIndentProducts").Rows.Count)
                ' With the shirt filter, only the new unsent line qualifies, so its SNo is 3;
                ' 'True' acts like '1' here.
                Assert.Equal(3, IndentHelper.GetPendingIndentDetails("6002", "H6", 6001, "6040", "2024-03-05", "Pending", "True", "6001", Con, Trans).Tables("LoadIndentProducts").Rows(0)("SNo"))
                Trans.Rollback()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MovingAndDeletingPendingIndentsInsideTheCallersTransaction()
        Dim Old = Today.AddDays(-30)
        StoreIndent("Pending", 6001, Day, 6050).AddLine(1, 6001, 2, 0, 100)
        StoreIndent("Pending", 6001, Today, 6051).AddLine(1, 6001, 2, 2, 100)
        StoreIndent("Pending", 6001, Today, 6052).AddLine(1, 6001, 2, 1, 100)
        StoreIndent("Pending", 6001, Old, 6053).AddLine(1, 6001, 2, 1, 100)
        ' Each count adds header and detail rows, so 2 means an indent and its single line are
        ' present and 0 means both are gone.
        Dim Pending = Function(N As Integer) Count("SELECT COUNT(*) FROM PendingIndentHeader WHERE StoreCode = 6002 AND IndentNumber = @p0", N) + Count("SELECT COUNT(*) FROM PendingIndentDetails WHERE StoreCode = 6002 AND IndentNumber = @p0", N)
        Dim Processed = Function(N As Integer) Count("SELECT COUNT(*) FROM ProcessedIndentHeader WHERE StoreCode = 6002 AND IndentNumber = @p0", N) + Count("SELECT COUNT(*) FROM ProcessedIndentDetails WHERE StoreCode = 6002 AND IndentNumber = @p0", N)
        Using Con As DbConnection = Db.Open()
            Using Trans As DbTransaction = Con.BeginTransaction()
                IndentHelper.MovePendingIndents2Processed(Con, Trans, 6002, "H6", 6050)
                IndentHelper.DeletePendingIndents2Processed(6002, "H6", 6051, Today, 6001, 10, Con, Trans)
                ' The rollback must undo both the move and the delete, as the counts that follow
                ' show.
                Trans.Rollback()
            End Using
            Assert.Equal(2, Pending(6050))
            Assert.Equal(2, Pending(6051))
            Assert.Equal(0, Processed(6050))

            ' With Nothing as the transaction, the move commits and shifts header and line from
            ' pending to processed.
            IndentHelper.MovePendingIndents2Processed(Con, Nothing, 6002, "H6", 6050)
            Assert.Equal(0, Pending(6050))
            Assert.Equal(2, Processed(6050))
            ' Fully sent goes; part sent stays while valid, goes once TransValidity days old.
            IndentHelper.DeletePendingIndents2Processed(6002, "H6", 6051, Today, 6001, 10, Con, Nothing)
            IndentHelper.DeletePendingIndents2Processed(6002, "H6", 6052, Today, 6001, 10, Con, Nothing)
            IndentHelper.DeletePendingIndents2Processed(6002, "H6", 6053, Old, 6001, 10, Con, Nothing)
            ' Indent 6053 is 30 days old, past the validity of 10, so it moves just like the fully
            ' sent 6051.
            Assert.Equal({0, 2, 2, 0}, {Pending(6051), Processed(6051), Pending(6052), Pending(6053)})
            Assert.Equal(2, Processed(6053))
        End Using
    End Sub

    <Fact>
    Public Sub PendingIndentsPastTheirLifeTimeGoWithTheirRequestMap()
        ' 20001 days old is past the 20000-day lifetime. Indent 6061, at 19999 days and without
        ' lines, is inside it.
        Dim Old = Today.AddDays(-20001)
        StoreIndent("Pending", 6001, Old, 6060).AddLine(1, 6001, 2, 0, 100)
        StoreIndent("Pending", 6001, Today.AddDays(-19999), 6061)
        Db.Exec("INSERT INTO pos_requesttransmap (StoreCode, IndentDate, IndentSeries, IndentNumber) VALUES (6002, @p0, 'H6', 6060)", Old)
        ' The count starts at 4: two headers, 6060's line and its request-map row. Only 6061's
        ' header should remain.
        Dim Left = Function() Count("SELECT (SELECT COUNT(*) FROM PendingIndentHeader WHERE StoreCode = 6002 AND IndentNumber IN (6060, 6061)) + " &
                                    "(SELECT COUNT(*) FROM PendingIndentDetails WHERE StoreCode = 6002 AND IndentNumber = 6060) + (SELECT COUNT(*) FROM pos_requesttransmap WHERE StoreCode = 6002)")
        Using Con As DbConnection = Db.Open()
            Using Trans As DbTransaction = Con.BeginTransaction()
                ' The rolled-back call leaves all four rows in place.
                IndentHelper.DeletePendingIndents2Processed4LifeTime(20000, Con, Trans)
                Trans.Rollback()
            End Using
            Assert.Equal(4, Left())
            IndentHelper.DeletePendingIndents2Processed4LifeTime(20000, Con, Nothing)
            Assert.Equal(1, Left())
        End Using
    End Sub

    <Fact>
    Public Sub IndentSummaryOfOnePendingIndent()
        Using Con As DbConnection = Db.Open()
            ' Loads the header of indent 6001 through a filter string.
            Dim P As New Fennoren.Shopaid.Data4Sql.PendingIndentHeader("StoreCode = 6002 AND IndentSeries = 'H6' AND IndentNumber = 6001", Con)
            ' The second argument is 6001, the warehouse the indent was raised on; passing 6002
            ' finds nothing.
            Dim Summary = Nodes(IndentHelper.LoadSummaryIndentDetail(P, 6001, Con), "/IndentSummaryIsland/IndentSummary")
            Assert.Equal(1, Summary.Count)
            ' The indent has two lines, only one with anything sent, and 7.5 ordered against 2
            ' sent.
            Assert.Equal("2.000", Summary(0).Attributes("IndentItems").Value)
            Assert.Equal("1.000", Summary(0).Attributes("ProcessedItems").Value)
            Assert.Equal("7.500", Summary(0).Attributes("IndentQty").Value)
            Assert.Equal("2.000", Summary(0).Attributes("SentQty").Value)
            Assert.Equal("-No Records-", IndentHelper.LoadSummaryIndentDetail(P, 6002, Con))
        End Using
    End Sub

    <Fact>
    Public Sub UnsuppliedProductsOfManualOrAutoIndents()
        Db.AddStore(6011, "H6 Unsupplied WH", 60, 60, True)
        ' Manual indent 6070 has a shirt line of 4 with 1 sent and a fully sent cap line. Auto
        ' indent 6071 has lines of 3 and 1, with nothing sent.
        StoreIndent("Pending", 6011, Day, 6070).AddLine(1, 6001, 4, 1, 100).AddLine(2, 6002, 2, 2, 150)
        StoreIndent("Pending", 6011, Day, 6071, Auto:=True).AddLine(1, 6001, 3, 0, 100).AddLine(2, 6002, 1, 0, 150)
        Using Con As DbConnection = Db.Open()
            ' The third argument picks manual (1) or auto (2) indents. Among the manual lines only
            ' the shirt is short: 4 - 1 = 3.
            Dim Manual = IndentHelper.GetUnsuppliedProducts(Day, Day, 1, 6011, Con)
            Assert.Equal(1, Manual.Rows.Count)
            Assert.Equal(3D, CDec(Manual.Rows(0)("UnsuppliedQuantity")))
            Assert.Equal(2, IndentHelper.GetUnsuppliedProducts(Day, Day, 2, 6011, Con).Rows.Count)
            ' A date range after the indent date finds nothing.
            Assert.Equal(0, IndentHelper.GetUnsuppliedProducts(Day.AddDays(1), Day.AddDays(9), 2, 6011, Con).Rows.Count)

            ' The return value is the number of lines cleared, and clearing the manual lines
            ' leaves the auto lines listed.
            Assert.Equal(1, IndentHelper.ClearUnsuppliedProducts(Day, Day, 1, 6011, Con))
            Assert.Equal(0, IndentHelper.GetUnsuppliedProducts(Day, Day, 1, 6011, Con).Rows.Count)
            Assert.Equal(2, IndentHelper.GetUnsuppliedProducts(Day, Day, 2, 6011, Con).Rows.Count)
            Assert.Equal(2, IndentHelper.ClearUnsuppliedProducts(Day, Day, 2, 6011, Con))
            ' The auto shirt line, which had nothing sent, ends with quantity 0.
            Assert.Equal(0D, CDec(Db.Scalar("SELECT IndentQuantity FROM PendingIndentDetails WHERE StoreCode = 6002 AND IndentNumber = 6071 AND SNo = 1")))
        End Using
    End Sub

    <Fact>
    Public Sub TransfersCopyOneBillWhole()
        ' Bill 6081 is a second bill in the same series and is left out of the copy.
        Db.Exec("INSERT INTO SaleInformation VALUES (6002, '2024-03-05', 'H6T', 6080, '11:00:00', 'H6 Customer', 390, 'h6cashier'), (6002, '2024-03-05', 'H6T', 6081, NULL, NULL, 1, NULL)")
        Db.Exec("INSERT INTO ProductSaleInformation VALUES (6002, '2024-03-05', 'H6T', 6080, 1, 6001, 600101, 3, 100, 90, 270), (6002, '2024-03-05', 'H6T', 6080, 2, 6002, NULL, 1, 150, 120, 120)")
        Using Con As DbConnection = Db.Open()
            ' Header and details of bill 6080 are copied by separate calls.
            IndentHelper.UpdateProductTransferHeader(6002, "2024-03-05", "H6T", 6080, Con)
            IndentHelper.UpdateProductTransferDetails(6002, "2024-03-05", "H6T", 6080, Con)
        End Using
        ' GROUP_CONCAT returns a single header, which shows that 6081 was not copied.
        Assert.Equal("H6 Customer|390.0000|h6cashier", Db.Scalar("SELECT GROUP_CONCAT(CONCAT_WS('|', CustomerName, NetAmount, UserName)) FROM PendingTransferHeader WHERE BillSeries = 'H6T'"))
        ' Amounts of 270 (3 x 90) and 120 (1 x 120) carry over line by line.
        Assert.Equal("1:270.0000,2:120.0000", Db.Scalar("SELECT GROUP_CONCAT(CONCAT(SNo, ':', Amount) ORDER BY SNo) FROM PendingTransferDetails WHERE BillSeries = 'H6T'"))
    End Sub

    <Fact>
    Public Sub DraftsOfOneUserAtOneTerminal()
        ' Terminal 6 holds three drafts of h6user across two modules, and terminal 7 holds one.
        Db.Exec("INSERT INTO InterimData (StoreCode, TerminalNumber, UserName, ModuleName, SaveType, InterimXML) VALUES " &
                "(6002, 6, 'h6user', 'ManualIndent', 1, '<a/>'), (6002, 6, 'h6user', 'ManualIndent', 2, NULL), (6002, 6, 'h6user', 'AutoIndent', 1, NULL), (6002, 7, 'h6user', 'ManualIndent', 1, NULL)")
        Using Con As DbConnection = Db.Open()
            Dim Drafts = IndentHelper.GetInterimDataInfo(6002, 6, "h6user", Con)
            Assert.Equal(3, Drafts.Rows.Count)
            Assert.Equal("<a/>", Drafts.Rows(0)("InterimXML"))
            Assert.Equal(0, IndentHelper.GetInterimDataInfo(6002, 6, "h6other", Con).Rows.Count)
            ' SaveIndentCount counts fewer rows than the three drafts listed above, and terminal 8
            ' has none.
            Assert.Equal(1, IndentHelper.SaveIndentCount(6002, 6, "h6user", Con))
            Assert.Equal(0, IndentHelper.SaveIndentCount(6002, 8, "h6user", Con))
        End Using
    End Sub
End Class

Imports System.Data.Common
Imports System.Xml
Imports Fennoren.Shopaid.Data4Sql
Imports Fennoren.Web.eShopaidIndentPrintUtil

''' <summary>IndentHelper's products, batches, taxes, units and SMS against MariaDB.</summary>
Public Class IndentHelperProductTests
    ''' <summary>
    ''' Seeds warehouse 7001, store 7002 and stockless store 7003 with masters, six products, stock,
    ''' one pending indent and batches, then checks IndentHelper's product, batch, tax, unit and SMS
    ''' methods against them. Most calls run through InStore, which gives the body a new connection
    ''' inside InRequest for a store. Doc then parses the resulting XML and Attr reads attributes
    ''' from it. Attr returns Nothing for a missing attribute, so tests can tell an omitted value
    ''' from an empty one. Pending indent 1 for product 7101 (5 ordered, 2 sent) drives the ordered
    ''' and unsupplied figures, and each lookup is also checked on input that matches nothing.
    ''' </summary>
    Shared Sub New()
        Db.AddStore(7001, "H7 Warehouse", 71, 71, True)
        Db.AddStore(7002, "H7 Store", 71, 71, False, 7001)
        Db.AddStore(7003, "H7 Empty", 71, 71, False, 7001)
        Db.Exec("UPDATE Stores SET CurrencyCode = 'INR' WHERE StoreCode = 7002;" &
            "INSERT INTO Manufacturers VALUES (7001, 'H7 Mfr'); INSERT INTO Brands VALUES (7001, 'H7 Brand');" &
            "INSERT INTO Categories VALUES (7001, 'H7 Dept'), (7002, 'H7 Class'), (7003, 'H7 SubClass');" &
            "INSERT INTO Suppliers VALUES (7001, 'H7 Supplier', 'USD'); INSERT INTO Locations VALUES (7001, 'H7 Rack');" &
            "INSERT INTO Units VALUES (7001, 'H7 Kg'); INSERT INTO UOM VALUES (7001, 'H7 Box', 'BX');" &
            "INSERT INTO Taxes (TaxCode, Description, CentralSalesTax, LocalSalesTax, TaxonMRP, MRPInclusive, EffectiveTaxPercentage, StateCode) VALUES " &
            "(7001, 'H7 VAT 5', 2, 5, 4, 1, 5.5, 7033), (7002, NULL, NULL, 12.5, NULL, NULL, NULL, NULL);" &
            "INSERT INTO ProductAttributes VALUES ('Color', 'H7R', 'H7 Red'), ('Size', 'H7S', 'H7 Small'), ('Size', 'H7M', 'H7 Medium'), ('Shape', 'H7V', 'H7 V''s & Co');" &
            "INSERT INTO IndentProductGroup VALUES (7001, 'H7 Group')")
        ' 7101 is short of stock, 7102 too but its pending indent covers it, 7104 has no batches.
        Db.Exec("INSERT INTO Products (ProductCode, ProductName, AlternateProductCodes, EANCode, UnitCode, PurchaseUnit, MRP, PurchasePrice, " &
            "ManufacturerCode, BrandCode, CategoryCode, SubCategoryCode, SubCategoryIICode, SupplierCode, ProductType, PurchaseTaxCode, SalesTaxCode, " &
            "SalePrice, SaleUnit, ItemCost, IndentUOMCode, AllowFractions, DoNotCheckStock, IsActive) VALUES " &
            "(7101, 'H7 Rice', 'H7RICE', 'H7EAN1', 7001, 4, 45.5, 40, 7001, 7001, 7001, 7002, 7003, 7001, 'H7Grocery', 7001, 7002, 44, 1, 42, 7001, 1, 1, 1)," &
            "(7102, 'H7 Oil', NULL, NULL, 7001, 1, 20, 15, 7001, 7001, 7001, NULL, NULL, 7001, 'H7Grocery', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL)," &
            "(7103, 'H7 Salt', NULL, NULL, 0, 1, 5, 4, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL)," &
            "(7104, 'H7 Soap', NULL, NULL, 7001, 1, 30, 25, NULL, NULL, NULL, NULL, NULL, NULL, 'H7Grocery', NULL, NULL, NULL, NULL, NULL, NULL, NULL, 0, NULL)," &
            "(7106, 'H7 Tee S', 'H7TEE', NULL, 0, 1, 300, 200, NULL, NULL, NULL, NULL, NULL, NULL, 'H7Garment', 7001, 7001, NULL, 1, NULL, NULL, NULL, NULL, 1)," &
            "(7107, 'H7 Tee M', 'H7TEE', NULL, 0, 1, 300, 200, NULL, NULL, NULL, NULL, NULL, NULL, 'H7Garment', NULL, NULL, NULL, 1, NULL, NULL, NULL, NULL, 0);" &
            "UPDATE Products SET StyleCode = 'H7ST' WHERE ProductCode IN (7106, 7107);" &
            "INSERT INTO ProductUOM VALUES (7101, 7001, 10), (7101, 7002, NULL), (7104, 7001, 5);" &
            "INSERT INTO Stock (StoreCode, ProductCode, Stock, MinStock, MaxStock, CurMonthQty, PrevMonthQty) VALUES " &
            "(7002, 7101, 4, 10, 20, 7, 9), (7002, 7102, 2, 5, 6, NULL, NULL), (7002, 7104, 8, 5, 9, NULL, NULL), (7001, 7101, 50, 0, 0, 0, 0);" &
            "INSERT INTO PendingIndentHeader (StoreCode, IndentDate, IndentSeries, IndentNumber, WarehouseCode) VALUES (7002, '2024-05-06', 'H7', 1, 7001);" &
            "INSERT INTO PendingIndentDetails (StoreCode, IndentDate, IndentSeries, IndentNumber, SNo, ProductCode, IndentQuantity, SentQuantity) VALUES " &
            "(7002, '2024-05-06', 'H7', 1, 1, 7101, 5, 2), (7002, '2024-05-06', 'H7', 1, 2, 7102, 5, 0);" &
            "INSERT INTO Batches (StoreCode, BatchID, ProductCode, AlphaBatchID, BatchCode, PurchasePrice, SalePrice, MRP, ItemCost, Stock, ExpiryDate, LastReceiveDate, LocationID, SupplierCode, InvoiceNo, ColorCode, SizeCode, ShapeCode) VALUES " &
            "(7002, 7001, 7101, 'H7B1', 'B1', 40, 44, 45.5, 42, 3, '2025-01-31', '2024-05-01', 7001, 7001, 'INV1', NULL, NULL, NULL)," &
            "(7002, 7002, 7101, 'H7B2', 'B2', 41, 44, 45.5, NULL, 1, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL)," &
            "(7002, 7006, 7106, 'H7T1', 'T1', 200, 250, 300, 210, 6, NULL, '2024-04-02', NULL, 7001, 'INV2', 'H7R', 'H7S', 'H7V')," &
            "(7002, 7007, 7107, 'H7T2', 'T2', 200, 250, 300, 210, 5, NULL, NULL, NULL, NULL, NULL, 'H7R', 'H7M', NULL)")
    End Sub

    Private Shared Function Doc(ByVal Xml As String) As XmlDocument
        Dim D As New XmlDocument
        D.LoadXml(Xml)
        Return D
    End Function

    ''' <summary>
    ''' Result is assigned inside the lambda, so the body's value leaves InRequest through the
    ''' closure.
    ''' </summary>
    Private Shared Function InStore(Of T)(ByVal Store As Integer, ByVal Body As Func(Of DbConnection, T)) As T
        Dim Result As T
        Using Con = Db.Open()
            Db.InRequest(Store, Sub() Result = Body(Con))
        End Using
        Return Result
    End Function

    Private Shared Function Attr(ByVal D As XmlDocument, ByVal Path As String, ByVal Name As String) As String
        Dim E = CType(D.SelectSingleNode(Path), XmlElement)
        ' A missing attribute yields Nothing rather than an empty string, so asserts can tell
        ' absent values from blank ones. A path that matches nothing leaves E as Nothing and
        ' throws.
        Return If(E.HasAttribute(Name), E.GetAttribute(Name), Nothing)
    End Function

    <Theory>
    <InlineData("Manufacturer", "H7 Mfr")>
    <InlineData("Brand", "H7 Brand")>
    <InlineData("Category", "H7 Dept")>
    <InlineData("Supplier", "H7 Supplier")>
    Public Sub AutoIndentListsProductsBelowMinimumWithWhatToOrder(ByVal Selection As String, ByVal Name As String)
        Dim D = Doc(InStore(7002, Function(C) IndentHelper.GetProduct4AutoIndent(7002, Selection, C)))
        ' 7101: stock 4 of 10..20 with 3 still on order; 7102 is short too, but its pending indent covers it (Ordered -1).
        Assert.Equal(1, D.SelectNodes("/AutoIndentInfo/Product").Count)
        Dim P = "/AutoIndentInfo/Product[@ProductCode='7101']"
        ' Name follows the selection: the maker, brand, category or supplier of product 7101.
        Assert.Equal(Name, Attr(D, P, "Name"))
        Assert.Equal("4.000", Attr(D, P, "Stock"))
        ' OrderedQty 3 is the indent line's 5 less the 2 sent.
        Assert.Equal("3.000", Attr(D, P, "OrderedQty"))
        ' 13 is the maximum of 20, minus stock 4, minus the 3 on order.
        Assert.Equal("13.000", Attr(D, P, "Ordered"))
        ' Value 520 is 13 x the purchase price of 40.
        Assert.Equal("520.00", Attr(D, P, "Value"))
        Assert.Equal("42.00", Attr(D, P, "ItemCost"))
        ' WareHouse is warehouse 7001's stock of 50; IndentUOM 10 is the ProductUOM quantity of
        ' 7101's indent unit, 7001.
        Assert.Equal("50.000", Attr(D, P, "WareHouse"))
        Assert.Equal("10.000", Attr(D, P, "IndentUOM"))
        ' The VATAmount attribute is present but empty, not missing.
        Assert.Equal("", Attr(D, P, "VATAmount"))
    End Sub

    <Fact>
    Public Sub AutoIndentWithoutProductsIsNoRecords()
        ' Store 7003 has no stock rows.
        Assert.Equal("-No Records-", InStore(7003, Function(C) IndentHelper.GetProduct4AutoIndent(7003, "Brand", C)))
    End Sub

    <Fact>
    Public Sub BulkIndentListsTheStoresProductsOfTheType()
        ' The result is product XML, then a bar, then warehouse XML, which is empty here.
        Dim Parts = InStore(7002, Function(C) IndentHelper.GetProduct4BulkIndent(7002, "H7Grocery", C)).Split("|"c)
        Assert.Equal("<WareHouses></WareHouses>", Parts(1))
        Dim D = Doc(Parts(0))
        ' Three H7Grocery products are stocked at 7002: 7101, 7102 and 7104; product 7103 has no
        ' type.
        Assert.Equal(3, D.SelectNodes("/IndentInfo/Product").Count)
        Dim P = "/IndentInfo/Product[@ProductCode='7101']"
        ' MaxStkLev is 16 where the stock row holds 4 against a maximum of 20.
        Assert.Equal("H7 Dept|H7 Class|H7 SubClass|44.00|16.000|50.000|H7 Kg", String.Join("|", {"Department", "Class", "SubClass", "SalesPrice", "MaxStkLev", "WareHouse", "UnitDescription"}.Select(Function(N) Attr(D, P, N))))
        ' Product 7104 has no warehouse stock row, so WareHouse is an unformatted 0, and its NULL
        ' ItemCost is left out.
        Assert.Equal("0", Attr(D, "/IndentInfo/Product[@ProductCode='7104']", "WareHouse"))
        Assert.Null(Attr(D, "/IndentInfo/Product[@ProductCode='7104']", "ItemCost"))
        Assert.Equal("-No Records-", InStore(7002, Function(C) IndentHelper.GetProduct4BulkIndent(7002, "H7None", C)))
    End Sub

    <Fact>
    Public Sub ProductXmlGivesTheProductAtTheStore()
        Dim D = Doc(InStore(7002, Function(C) IndentHelper.GetProductXML(C, New Product("ProductCode=7101", C), 7002)))
        Dim P = "/Products/Product[@ProductCode='7101']"
        ' Unsupplied 3 and supplied 2 come from the pending indent line; the unit is indent UOM
        ' 7001, a box of 10.
        Assert.Equal("H7 Rice|4.000|3.000|2.000|H7B2|7001|H7 Box|10.000|50.000", String.Join("|", {"ProductName", "Stock", "UnsuppliedQuantity", "Supplied", "AlphaBatchID", "UOMCode", "UOMDesc", "BaseUOMQty", "WareHouse"}.Select(Function(N) Attr(D, P, N))))
        ' -No Products- is returned when the store has no stock row for the product.
        Assert.Equal("-No Products-", InStore(7003, Function(C) IndentHelper.GetProductXML(C, New Product("ProductCode=7101", C), 7003)))
    End Sub

    <Fact>
    Public Sub BatchXml4POWithBatchesListsThemAndTheWarehouseStock()
        Dim D = Doc(InStore(7002, Function(C) IndentHelper.GetBatchXML4PO(C, Nothing, New Product("ProductCode=7101", C), "7002")))
        Assert.Equal("H7B1,H7B2", String.Join(",", D.SelectNodes("/Batches/Batch").Cast(Of XmlElement).Select(Function(E) E.GetAttribute("AlphaBatchID"))))
        ' Expiry prints as day/month/year. PurchaseTax 5 and SaleTax 12.5 are the local sales
        ' taxes of taxes 7001 and 7002.
        Assert.Equal("31/01/2025|5.00|12.50|H7 Rack", String.Join("|", {"ExpiryDate", "PurchaseTax", "SaleTax", "LocationDesc"}.Select(Function(N) Attr(D, "/Batches/Batch[1]", N))))
        ' Batch H7B2 has no expiry, so that attribute is dropped.
        Assert.Null(Attr(D, "/Batches/Batch[2]", "ExpiryDate"))
        ' Warehouse 7001 holds 50, of which the pending indent still waits for 3.
        Assert.Equal("50.000|47.000|4.000", String.Join("|", {"WHStock", "TempWHStock", "Stock"}.Select(Function(N) Attr(D, "/Batches/*[last()]", N))))
    End Sub

    <Fact>
    Public Sub BatchXml4POWithoutBatchesGivesTheProductShape()
        ' Product 7104 has stock but no batches.
        Dim D = Doc(InStore(7002, Function(C) IndentHelper.GetBatchXML4PO(C, Nothing, New Product("ProductCode=7104", C), "7002")))
        Assert.Equal(1, D.SelectNodes("/Products/ProductSpecific[@ProductCode='7104']").Count)
        ' With no warehouse row, both warehouse figures read 0.
        Assert.Equal("0|0|8.000", String.Join("|", {"WHStock", "TempWHStock", "Stock"}.Select(Function(N) Attr(D, "/Products/ProductSpecific", N))))
        Assert.Equal("-No Products-", InStore(7003, Function(C) IndentHelper.GetBatchXML4PO(C, Nothing, New Product("ProductCode=7101", C), "7003")))
    End Sub

    <Fact>
    Public Sub BatchesByAlternateCodeComeWithTheirAttributes()
        ' Alternate code H7TEE matches 7106 and the inactive 7107. The result is batch XML, then a
        ' bar, then attribute XML.
        Dim Parts = InStore(7002, Function(C) IndentHelper.GetBatchAlternateCodeWiseXML4Invoice(C, "H7TEE", 7002)).Split("|"c)
        Dim D = Doc(Parts(0))
        Assert.Equal("7106,7107", String.Join(",", D.SelectNodes("/Batches4AltCode/Batch").Cast(Of XmlElement).Select(Function(E) E.GetAttribute("ProductCode"))))
        ' Margin 20.00 is (250 - 200) / 250 x 100 for batch T1. The currencies come from supplier
        ' 7001 and store 7002, and dates print day/month/year.
        Assert.Equal("20.00|H7 Supplier|USD|INR|H7 Red|H7S|H7ST|02/04/2024", String.Join("|", {"Margin", "SupplierName", "SupCurrency", "StoreCurrency", "Color", "SizeCode", "StyleCode", "LastReceiveDate"}.Select(Function(N) Attr(D, "/Batches4AltCode/Batch[1]", N))))
        ' This is compared as a literal string, so the single quotes, double spaces and entity
        ' escaping must stay exactly as built.
        Assert.Equal("<ProductAttributes><Color Code='H7R'  Name = 'H7 Red'/><Size Code='H7M'  Name = 'H7 Medium'/><Size Code='H7S'  Name = 'H7 Small'/><Shape Code='H7V'  Name = 'H7 V&apos;s &amp; Co'/></ProductAttributes>", Parts(1))
        Assert.Equal("H7 V's & Co", Attr(Doc(Parts(1)), "//Shape", "Name"))
        ' An unknown code returns Nothing rather than a message.
        Assert.Null(InStore(7002, Function(C) IndentHelper.GetBatchAlternateCodeWiseXML4Invoice(C, "H7NONE", 7002)))
    End Sub

    <Fact>
    Public Sub ProductCodeLookupsFindTheProductOrZero()
        Using C = Db.Open()
            ' Products without a code hold NULL, which no code, not even "", finds.
            Assert.Equal({7101, 0, 0}, {IndentHelper.GetProductCode4EANCode("H7EAN1", C), IndentHelper.GetProductCode4EANCode("H7EAN9", C), IndentHelper.GetProductCode4EANCode("", C)})
            Assert.Equal({7101, 0}, {IndentHelper.GetProductCode4AlphaBatchID("H7B1", 7002, C), IndentHelper.GetProductCode4AlphaBatchID("H7B1", 7003, C)})
            Assert.Equal({7101, 0}, {IndentHelper.GetProductCode4BatchID(7002, 7002, C), IndentHelper.GetProductCode4BatchID(7002, 7003, C)})
            ' The third argument selects the lookup: 1 EAN, 2 alpha batch ID, 3 batch ID, 4
            ' alternate code, where H7TEE gives its first match, 7106. Another store or an empty
            ' code gives 0.
            Assert.Equal({7101, 7106, 7107, 7106, 0, 0}, {IndentHelper.GetProductCode("H7EAN1", 7002, 1, C), IndentHelper.GetProductCode("H7T1", 7002, 2, C),
                IndentHelper.GetProductCode(7007, 7002, 3, C), IndentHelper.GetProductCode("H7TEE", 7002, 4, C), IndentHelper.GetProductCode("H7T1", 7003, 2, C), IndentHelper.GetProductCode("", 7002, 1, C)})
            Dim T = IndentHelper.GetProductCode4AlternateCode("H7TEE", C).Tables(0)
            ' Each row's fields are joined with colons; the second field follows IsActive, 1 for
            ' 7106 and 0 for 7107.
            Assert.Equal("7106:1:0:0,7107:0:0:0", String.Join(",", T.Rows.Cast(Of DataRow).Select(Function(R) String.Join(":", R.ItemArray))))
            Assert.Equal(0, IndentHelper.GetProductCode4AlternateCode("H7NONE", C).Tables(0).Rows.Count)
            Assert.Equal(0, IndentHelper.GetProductCode4AlternateCode("", C).Tables(0).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub LookupsAndBatchXml4PORunInTheCallersTransaction()
        ' Without IgnoreCommandTransaction a command left out of the connection's transaction throws.
        Dim B As New MySqlConnector.MySqlConnectionStringBuilder(Fennoren.Web.Help.Helper.GetConnection().ConnectionString) With {.IgnoreCommandTransaction = False}
        Using C As New MySqlConnector.MySqlConnection(B.ConnectionString)
            C.Open()
            ' Products are loaded before BeginTransaction, because their constructor takes no
            ' transaction to give its commands.
            Dim P = {New Product("ProductCode=7101", C), New Product("ProductCode=7104", C)}
            Dim T = C.BeginTransaction()
            Assert.Equal({7101, 7101, 7101}, {IndentHelper.GetProductCode4EANCode("H7EAN1", C, T), IndentHelper.GetProductCode4AlphaBatchID("H7B1", 7002, C, T), IndentHelper.GetProductCode4BatchID(7002, 7002, C, T)})
            Assert.Equal(2, IndentHelper.GetProductCode4AlternateCode("H7TEE", C, T).Tables(0).Rows.Count)
            Assert.Equal(7101, IndentHelper.GetProductCode("H7EAN1", 7002, 1, C, T))
            Assert.Equal({"Taxes", "Taxes"}, {Doc(IndentHelper.GetTaxXML(C, T)).DocumentElement.Name, Doc(IndentHelper.GetStateSpecificTaxXML(7033, C, T)).DocumentElement.Name})
            ' The result is unchecked; the call only has to run under T.
            IndentHelper.GetExciseDutyXML(C, T)
            ' The root name, Batches for 7101 and Products for 7104, tells the two result shapes
            ' apart.
            Db.InRequest(7002, Sub() Assert.Equal("Batches,Products", String.Join(",", P.Select(Function(X) Doc(IndentHelper.GetBatchXML4PO(C, T, X, "7002")).DocumentElement.Name))))
        End Using
    End Sub

    <Fact>
    Public Sub UnitsOfAProduct()
        Using C = Db.Open()
            ' Product 7103 has no ProductUOM rows, so its value is 0.
            Assert.Equal({10.0, 0.0}, {IndentHelper.GetMaxUOMQty(7101, C), IndentHelper.GetMaxUOMQty(7103, C)})
            ' UOM 7002 has no master row, so its description and abbreviation are empty and its
            ' NULL quantity prints as 0. DefaultUOMCode is 7101's indent unit.
            Assert.Equal("<UOMDetails><UOMDetail UOMCode=""7001"" UOMDescription=""H7 Box"" UOMAbbreviation=""BX"" BaseUOMQty=""10.000"" DefaultUOMCode=""7001"" />" &
                "<UOMDetail UOMCode=""7002"" UOMDescription="""" UOMAbbreviation="""" BaseUOMQty=""0"" DefaultUOMCode=""7001"" /></UOMDetails>", IndentHelper.GetUOMDetail(7101, C))
            ' Product 7104 has no indent unit, so its default is empty.
            Assert.Contains("DefaultUOMCode=""""", IndentHelper.GetUOMDetail(7104, C))
            ' With no ProductUOM rows the result is 'No Records'.
            Assert.Equal("No Records", IndentHelper.GetUOMDetail(7103, C))
        End Using
    End Sub

    <Fact>
    Public Sub TaxMasters()
        Using C = Db.Open()
            Dim D = Doc(IndentHelper.GetTaxXML(C))
            Assert.Equal("H7 VAT 5|2.00|5.00|4.00|1|5.50", String.Join("|", {"Desc", "CST", "LST", "TaxonMRP", "MRPInclusive", "EffectiveTaxPercentage"}.Select(Function(N) Attr(D, "/Taxes/Tax[@TaxCode='7001']", N))))
            ' NULL columns are left out, so tax 7002 keeps only its code and LST.
            Assert.Equal("TaxCode,LST", String.Join(",", D.SelectSingleNode("/Taxes/Tax[@TaxCode='7002']").Attributes.Cast(Of XmlAttribute).Select(Function(A) A.Name)))
            ' Only tax 7001 has state code 7033.
            Assert.Equal("7001", String.Join(",", Doc(IndentHelper.GetStateSpecificTaxXML(7033, C)).SelectNodes("/Taxes/Tax/@TaxCode").Cast(Of XmlNode).Select(Function(A) A.Value)))
            Assert.Equal("-No Tax-", IndentHelper.GetStateSpecificTaxXML(7099, C))
            ' Only this class writes excise duties.
            Assert.Equal("-No ExciseDuty-", IndentHelper.GetExciseDutyXML(C))
            Db.Exec("INSERT INTO ExciseDuty VALUES (7001, 'H7 Duty', 35, 8, 2, 1), (7002, NULL, NULL, NULL, NULL, NULL)")
            ' Duty 7002's NULL columns are omitted, as with taxes.
            Assert.Equal("<ExciseDuty><Duty DutyCode=""7001"" Desc=""H7 Duty"" Abatement=""35.00"" Cenvat=""8.00"" EduCess=""2.00"" ShEduCess=""1.00"" /><Duty DutyCode=""7002"" /></ExciseDuty>", IndentHelper.GetExciseDutyXML(C))
        End Using
    End Sub

    <Fact>
    Public Sub IndentGroupsAndClientName()
        Using C = Db.Open()
            Dim Row = IndentHelper.GetIndentGroup(C).Tables(0).Select("IndentProductGroupCode = 7001")
            Assert.Equal("H7 Group", Row.Single()("IndentProductGroupName"))
            ' The client name is the Information of Setup row 1.
            Assert.Equal(Db.Scalar("SELECT Information FROM Setup WHERE SetupID = 1"), IndentHelper.GetClientName(C))
        End Using
    End Sub

    <Fact>
    Public Sub IndentSmsIsRecordedInTheOutbox()
        ' No connection is passed. The message lands in SMSOutbox with terminal 3 and the indent's
        ' date, series and number.
        IndentHelper.SendSMS4Indent("H7 indent ready", 7002, "2024-05-06", "H7", 42, 3)
        Assert.Equal("H7 indent ready|3|2024-05-06|H7|42", Db.Scalar("SELECT CONCAT_WS('|', MessageText, TerminalNumber, TransactionDate, TransactionSeries, TransactionNumber) FROM SMSOutbox WHERE StoreCode = 7002"))
    End Sub
End Class

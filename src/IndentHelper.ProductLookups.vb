' Copies one bill's sale lines into a pending-transfer table, looks up a product code from a
' barcode or batch identifier, and builds XML strings that describe products for indent screens.
' Each method creates its own command on the caller's connection, attaches the optional
' transaction where one is accepted, and disposes the command in its Finally block. The connection
' is never closed here. ExecuteReader and ExecuteNonQuery need it open, while the data adapter
' opens a closed connection itself. The lookups return 0 when there is no row or the code is null.
' The XML builders return a sentinel string instead of XML when the query yields nothing, so
' callers must test for it before parsing.
Imports System.Data.Common
Imports Fennoren.ShopaidInterfaces
Imports Fennoren.Shopaid
Imports Fennoren.Shopaid4Sql
Imports System.Xml.XPath
Imports System.Web
Imports System.Drawing.Printing
Imports DevExpress.Web
Imports DevExpress.XtraReports
Imports Fennoren.Web.Help
Imports PopupHelp = Fennoren.Web.PopupHelp

Partial Public Class IndentHelper

    ''' <summary>
    ''' Inserts every ProductSaleInformation row of one bill (store, date, series, number) into
    ''' PendingTransferDetails. The insert has no column list, so both tables must have the same
    ''' columns in the same order. A bill with no lines inserts nothing and raises no error. Nothing
    ''' here checks for rows already copied, so calling it twice for the same bill copies its rows
    ''' twice.
    ''' </summary>
    Public Shared Sub UpdateProductTransferDetails(ByVal StoreCode As Integer, ByVal BillDate As String, ByVal BillSeries As String, ByVal BillNumber As Integer, ByVal Con As System.Data.Common.DbConnection, Optional ByVal Trans As System.Data.Common.DbTransaction = Nothing)
        Dim Cmd As DbCommand
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.Text
                ' StoreCode and BillNumber are written into the SQL text as numbers, while
                ' BillDate and BillSeries travel as parameters. BillDate is sent as a string, so
                ' the database must be able to convert its format to the column's type.
                .CommandText = "INSERT INTO PendingTransferDetails SELECT * FROM ProductSaleInformation WHERE StoreCode = " & StoreCode & " AND BillDate=@BillDate AND BillSeries = @BillSeries AND BillNumber = " & BillNumber
                Dim PrmDate As DbParameter = .CreateParameter()
                PrmDate.ParameterName = "@BillDate"
                PrmDate.Value = BillDate
                .Parameters.Add(PrmDate)
                Dim PrmSeries As DbParameter = .CreateParameter()
                PrmSeries.ParameterName = "@BillSeries"
                PrmSeries.Value = BillSeries
                .Parameters.Add(PrmSeries)
            End With
            ' When Trans is given the insert joins it, so a rollback by the caller undoes the
            ' copy. Trans must belong to Con.
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            ' Cmd is still Nothing if CreateCommand failed, hence the check before disposing.
            If Cmd IsNot Nothing Then
                Cmd.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the ProductCode whose EANCode equals the argument, or 0 when no product matches or
    ''' the stored code is null. Only the first row is read, and the query has no ORDER BY, so if
    ''' several products share a code, which one wins is up to the database.
    ''' </summary>
    Public Shared Function GetProductCode4EANCode(ByVal EANCode As String, ByVal Con As System.Data.Common.DbConnection, Optional ByVal Trans As System.Data.Common.DbTransaction = Nothing) As Integer
        Dim Cmd As DbCommand
        Dim DR As DbDataReader
        Dim PCode As Integer
        Try
            ' Starting at 0 makes the no-row path return 0 without a separate branch.
            PCode = 0
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.Text
                .CommandText = "SELECT ProductCode FROM Products WHERE EANCode=@EANCode"
                Dim PrmEAN As DbParameter = .CreateParameter()
                PrmEAN.ParameterName = "@EANCode"
                PrmEAN.Value = EANCode
                .Parameters.Add(PrmEAN)
                DR = .ExecuteReader()
            End With
            ' HasRows guards the single Read, so an empty result never reaches GetValue.
            If DR.HasRows Then
                DR.Read()
                ' IIf evaluates both branches, so GetValue runs even for a null column, where it
                ' yields DBNull.Value without error. For example, a null code gives CInt(0) = 0
                ' and a stored 1234 gives 1234.
                PCode = CInt(IIf(DR.IsDBNull(DR.GetOrdinal("ProductCode")), 0, DR.GetValue(DR.GetOrdinal("ProductCode"))))
            End If
            ' The reader is closed here and again in Finally; closing an already closed reader has
            ' no further effect.
            DR.Close()
        Catch ex As Exception
            Throw ex
        Finally
            If Cmd IsNot Nothing Then
                Cmd.Dispose()
            End If
            If DR IsNot Nothing Then
                DR.Close()
            End If
        End Try
        Return PCode
    End Function

    ''' <summary>
    ''' Returns the product of the batch with this AlphaBatchID in the given store, or 0 when none
    ''' is found or the code is null. The same AlphaBatchID in another store is not matched.
    ''' </summary>
    Public Shared Function GetProductCode4AlphaBatchID(ByVal AlphaBatchID As String, ByVal StoreCode As Integer, ByVal Con As System.Data.Common.DbConnection, Optional ByVal Trans As System.Data.Common.DbTransaction = Nothing) As Integer
        Dim Cmd As DbCommand
        Dim DR As DbDataReader
        Dim PCode As Integer
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.Text
                ' AlphaBatchID goes as a parameter, while StoreCode is written into the text as a
                ' number.
                .CommandText = "SELECT ProductCode FROM Batches WHERE AlphaBatchID=@AlphaBatchID AND StoreCode=" & StoreCode
                Dim PrmBatch As DbParameter = .CreateParameter()
                PrmBatch.ParameterName = "@AlphaBatchID"
                PrmBatch.Value = AlphaBatchID
                .Parameters.Add(PrmBatch)
                DR = .ExecuteReader()
            End With
            If DR.HasRows Then
                DR.Read()
                PCode = CInt(IIf(DR.IsDBNull(DR.GetOrdinal("ProductCode")), 0, DR.GetValue(DR.GetOrdinal("ProductCode"))))
            Else
                PCode = 0
            End If
            DR.Close()
            ' Returning inside Try still runs Finally, so the command and reader are released
            ' before the value reaches the caller.
            Return PCode
        Catch ex As Exception
            Throw ex
        Finally
            If Cmd IsNot Nothing Then
                Cmd.Dispose()
            End If
            If DR IsNot Nothing Then
                DR.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as the AlphaBatchID version, but keyed by the numeric BatchID; both values are
    ''' written into the SQL text and no parameters are added.
    ''' </summary>
    Public Shared Function GetProductCode4BatchID(ByVal BatchID As Long, ByVal StoreCode As Integer, ByVal Con As System.Data.Common.DbConnection, Optional ByVal Trans As System.Data.Common.DbTransaction = Nothing) As Integer
        Dim Cmd As DbCommand
        Dim DR As DbDataReader
        Dim PCode As Integer
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.Text
                ' With BatchID 5012 and StoreCode 3 the text becomes "SELECT ProductCode FROM
                ' Batches WHERE BatchID=5012 AND StoreCode=3".
                .CommandText = "SELECT ProductCode FROM Batches WHERE BatchID=" & BatchID & " AND StoreCode=" & StoreCode
                DR = .ExecuteReader()
            End With
            If DR.HasRows Then
                DR.Read()
                PCode = CInt(IIf(DR.IsDBNull(DR.GetOrdinal("ProductCode")), 0, DR.GetValue(DR.GetOrdinal("ProductCode"))))
            Else
                PCode = 0
            End If
            DR.Close()
            Return PCode
        Catch ex As Exception
            Throw ex
        Finally
            If Cmd IsNot Nothing Then
                Cmd.Dispose()
            End If
            If DR IsNot Nothing Then
                DR.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs ssp_GetProductInfo4XML for P.ProductCode and store SCode and turns each result row into
    ''' a Product element under a Products root, returned as a string. It takes no transaction
    ''' parameter, so the command runs without one.
    ''' </summary>
    Public Shared Function GetProductXML(ByVal Con As System.Data.Common.DbConnection, ByVal P As Fennoren.Shopaid.Data4Sql.Product, ByVal SCode As Integer) As String
        Dim DA As DbDataAdapter
        Dim Cmd As DbCommand
        Dim DT As DataTable
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_GetProductInfo4XML"
                .Parameters.Add(Factory.CreateParameter(Con, "PCode", P.ProductCode))
                .Parameters.Add(Factory.CreateParameter(Con, "UserStore", SCode))
            End With
            ' Fill opens Con if it is closed and returns it to its earlier state, so this method
            ' works on a closed connection too.
            DA = Fennoren.Web.Help.Helper.GetDataAdapter()
            DA.SelectCommand = Cmd
            DT = New DataTable
            ' All rows are loaded into memory before any XML is built.
            DA.Fill(DT)
            ' With zero rows the method returns "-No Products-" instead of an empty Products
            ' document.
            If (DT.Rows.Count > 0) Then
                Dim xD As New System.Xml.XmlDocument
                Dim ProductEle As System.Xml.XmlElement
                Dim DR As DataRow
                xD.LoadXml("<Products></Products>")
                ' DataRow.Item throws if a named column is absent, so the procedure must return
                ' every column read below, even when its value is null.
                For Each DR In DT.Rows
                    ProductEle = xD.CreateElement("Product")
                    ' An attribute is set only for a non-null column, so a null value leaves the
                    ' attribute out rather than writing it empty. CStr follows the current
                    ' culture, so a value of 12.5 may be written as "12,5" under a culture with a
                    ' comma decimal separator.
                    If Not IsDBNull(DR.Item("ProductName")) Then ProductEle.SetAttribute("ProductName", CStr(DR.Item("ProductName")))
                    If Not IsDBNull(DR.Item("ProductCode")) Then ProductEle.SetAttribute("ProductCode", CStr(DR.Item("ProductCode")))
                    If Not IsDBNull(DR.Item("MinStock")) Then ProductEle.SetAttribute("MinStock", CStr(DR.Item("MinStock")))
                    If Not IsDBNull(DR.Item("MaxStock")) Then ProductEle.SetAttribute("MaxStock", CStr(DR.Item("MaxStock")))
                    If Not IsDBNull(DR.Item("CurMonthQty")) Then ProductEle.SetAttribute("CurMonthQty", CStr(DR.Item("CurMonthQty")))
                    If Not IsDBNull(DR.Item("PrevMonthQty")) Then ProductEle.SetAttribute("PrevMonthQty", CStr(DR.Item("PrevMonthQty")))
                    If Not IsDBNull(DR.Item("Stock")) Then ProductEle.SetAttribute("Stock", CStr(DR.Item("Stock")))
                    If Not IsDBNull(DR.Item("MRP")) Then ProductEle.SetAttribute("MRP", CStr(DR.Item("MRP")))
                    If Not IsDBNull(DR.Item("ItemCost")) Then ProductEle.SetAttribute("ItemCost", CStr(DR.Item("ItemCost")))
                    If Not IsDBNull(DR.Item("PurchaseUnit")) Then ProductEle.SetAttribute("PurchaseUnit", CStr(DR.Item("PurchaseUnit")))
                    If Not IsDBNull(DR.Item("PurchasePrice")) Then ProductEle.SetAttribute("PurchasePrice", CStr(DR.Item("PurchasePrice")))
                    If Not IsDBNull(DR.Item("PurchaseTaxCode")) Then ProductEle.SetAttribute("PurchaseTaxCode", CStr(DR.Item("PurchaseTaxCode")))
                    If Not IsDBNull(DR.Item("SalesUnit")) Then ProductEle.SetAttribute("SalesUnit", CStr(DR.Item("SalesUnit")))
                    If Not IsDBNull(DR.Item("SalesPrice")) Then ProductEle.SetAttribute("SalesPrice", CStr(DR.Item("SalesPrice")))
                    If Not IsDBNull(DR.Item("SalesTaxCode")) Then ProductEle.SetAttribute("SalesTaxCode", CStr(DR.Item("SalesTaxCode")))
                    If Not IsDBNull(DR.Item("UnsuppliedQuantity")) Then ProductEle.SetAttribute("UnsuppliedQuantity", CStr(DR.Item("UnsuppliedQuantity")))
                    If Not IsDBNull(DR.Item("Supplied")) Then ProductEle.SetAttribute("Supplied", CStr(DR.Item("Supplied")))
                    If Not IsDBNull(DR.Item("BulkDescription")) Then ProductEle.SetAttribute("BulkDescription", CStr(DR.Item("BulkDescription")))
                    If Not IsDBNull(DR.Item("AlphaBatchID")) Then ProductEle.SetAttribute("AlphaBatchID", CStr(DR.Item("AlphaBatchID")))
                    If Not IsDBNull(DR.Item("HasMultipleUnits")) Then ProductEle.SetAttribute("HasMultipleUnits", CStr(DR.Item("HasMultipleUnits")))
                    If Not IsDBNull(DR.Item("UOMCode")) Then ProductEle.SetAttribute("UOMCode", CStr(DR.Item("UOMCode")))
                    If Not IsDBNull(DR.Item("UOMDesc")) Then ProductEle.SetAttribute("UOMDesc", CStr(DR.Item("UOMDesc")))
                    If Not IsDBNull(DR.Item("BaseUOMQty")) Then ProductEle.SetAttribute("BaseUOMQty", CStr(DR.Item("BaseUOMQty")))
                    If Not IsDBNull(DR.Item("WareHouse")) Then ProductEle.SetAttribute("WareHouse", CStr(DR.Item("WareHouse")))
                    If Not IsDBNull(DR.Item("AllowFractions")) Then ProductEle.SetAttribute("AllowFractions", CStr(DR.Item("AllowFractions")))
                    ' Elements are appended in the order the procedure returns its rows.
                    xD.DocumentElement.AppendChild(ProductEle)
                Next
                ' A single row with ProductName "Soap", ProductCode 7 and all other columns null
                ' yields <Products><Product ProductName="Soap" ProductCode="7" /></Products>.
                GetProductXML = xD.OuterXml
                xD = Nothing
            Else
                GetProductXML = "-No Products-"
            End If
        Catch ex As Exception
            Throw ex
        Finally
            If Cmd IsNot Nothing Then Cmd.Dispose()
            If DA IsNot Nothing Then DA.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Runs ssp_GetProducts4BulkIndent for a store and product type and builds an IndentInfo
    ''' document with one Product element per row, its numbers formatted by the configured
    ''' precisions. The result is that document and a WareHouses document joined by "|", or "-No
    ''' Records-" when there are no rows.
    ''' </summary>
    Public Shared Function GetProduct4BulkIndent(ByVal StoreCode As Integer, ByVal ProductType As Object, ByVal Con As System.Data.Common.DbConnection) As String
        Dim Cmd As DbCommand
        Dim DR As DbDataReader
        Dim CostDecimals As String
        Dim PriceDecimals As String
        Dim QuantityDecimals As String
        Try
            ' The three precision settings are read for the store in the session's UserStore, not
            ' for the StoreCode argument, so the two can differ. This needs HttpContext.Current
            ' with session state, which means the method only works within a web request. The
            ' returned strings serve as the style argument of Format below.
            CostDecimals = Fennoren.Web.Help.Helper.GetPrecision4FormatFnc(CInt(Fennoren.Web.Help.Helper.GetWebSettingsOptionValue("Precision4Cost", CInt(HttpContext.Current.Session("UserStore")), Con, Nothing)))
            PriceDecimals = Fennoren.Web.Help.Helper.GetPrecision4FormatFnc(CInt(Fennoren.Web.Help.Helper.GetWebSettingsOptionValue("Precision", CInt(HttpContext.Current.Session("UserStore")), Con, Nothing)))
            QuantityDecimals = Fennoren.Web.Help.Helper.GetPrecision4FormatFnc(CInt(Fennoren.Web.Help.Helper.GetWebSettingsOptionValue("Precision4Quantity", CInt(HttpContext.Current.Session("UserStore")), Con, Nothing)))
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .CommandType = CommandType.StoredProcedure
                ' A CommandTimeout of 0 removes the time limit, so a slow procedure blocks the
                ' request until it finishes.
                .CommandTimeout = 0
                .CommandText = "ssp_GetProducts4BulkIndent"
                .Parameters.Add(Factory.CreateParameter(Con, "SCode", StoreCode))
                ' ProductType is passed as an Object, so its parameter type follows whatever value
                ' the caller supplies.
                .Parameters.Add(Factory.CreateParameter(Con, "ProdType", ProductType))
            End With
            DR = Cmd.ExecuteReader()
            Cmd.Dispose()
            If (DR.HasRows) Then
                Dim xD As System.Xml.XmlDocument
                Dim ProductEle As System.Xml.XmlElement
                Dim WareHousesDoc As System.Xml.XmlDocument
                xD = New System.Xml.XmlDocument
                xD.LoadXml("<IndentInfo></IndentInfo>")
                WareHousesDoc = New System.Xml.XmlDocument
                WareHousesDoc.LoadXml("<WareHouses></WareHouses>")

                ' GetOrdinal throws if a column is missing, so every column named in this loop
                ' must be in the procedure's result.
                Do While (DR.Read())
                    ProductEle = xD.CreateElement("Product")
                    If Not DR.IsDBNull(DR.GetOrdinal("ProdType")) Then ProductEle.SetAttribute("ProductType", CStr(DR.GetValue(DR.GetOrdinal("ProdType"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("ProductCode")) Then ProductEle.SetAttribute("ProductCode", CStr(DR.GetValue(DR.GetOrdinal("ProductCode"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("ProductName")) Then ProductEle.SetAttribute("ProductName", CStr(DR.GetValue(DR.GetOrdinal("ProductName"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("AltProdCode")) Then ProductEle.SetAttribute("AltProdCode", CStr(DR.GetValue(DR.GetOrdinal("AltProdCode"))))
                    ' Quantities (MinStock, MaxStock, Stock, PurchaseUnit, MaxStkLev, StockUOM,
                    ' IndentUOM) use the quantity precision, MRP and SaleUnit use the price
                    ' precision, and ItemCost, PurchasePrice and SalesPrice use the cost
                    ' precision.
                    If Not DR.IsDBNull(DR.GetOrdinal("MinStock")) Then ProductEle.SetAttribute("MinStock", Format(DR.GetValue(DR.GetOrdinal("MinStock")), QuantityDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("MaxStock")) Then ProductEle.SetAttribute("MaxStock", Format(DR.GetValue(DR.GetOrdinal("MaxStock")), QuantityDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("Stock")) Then ProductEle.SetAttribute("Stock", Format(DR.GetValue(DR.GetOrdinal("Stock")), QuantityDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("MRP")) Then ProductEle.SetAttribute("MRP", Format(DR.GetValue(DR.GetOrdinal("MRP")), PriceDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("ItemCost")) Then ProductEle.SetAttribute("ItemCost", Format(DR.GetValue(DR.GetOrdinal("ItemCost")), CostDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("PurchasePrice")) Then ProductEle.SetAttribute("PurchasePrice", Format(DR.GetValue(DR.GetOrdinal("PurchasePrice")), CostDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("PurchaseUnit")) Then ProductEle.SetAttribute("PurchaseUnit", Format(DR.GetValue(DR.GetOrdinal("PurchaseUnit")), QuantityDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("PurchaseTaxCode")) Then ProductEle.SetAttribute("PurchaseTaxCode", CStr(DR.GetValue(DR.GetOrdinal("PurchaseTaxCode"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("SalesTaxCode")) Then ProductEle.SetAttribute("SalesTaxCode", CStr(DR.GetValue(DR.GetOrdinal("SalesTaxCode"))))
                    ' The SalePrice column is written as the SalesPrice attribute, matching the
                    ' name GetProductXML uses.
                    If Not DR.IsDBNull(DR.GetOrdinal("SalePrice")) Then ProductEle.SetAttribute("SalesPrice", Format(DR.GetValue(DR.GetOrdinal("SalePrice")), CostDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("SaleUnit")) Then ProductEle.SetAttribute("SaleUnit", Format(DR.GetValue(DR.GetOrdinal("SaleUnit")), PriceDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("UnitDescription")) Then ProductEle.SetAttribute("UnitDescription", CStr(DR.GetValue(DR.GetOrdinal("UnitDescription"))))
                    ' The category columns are renamed on output: Category becomes Department,
                    ' SubCategory becomes Class and SubCategoryII becomes SubClass.
                    If Not DR.IsDBNull(DR.GetOrdinal("Category")) Then ProductEle.SetAttribute("Department", CStr(DR.GetValue(DR.GetOrdinal("Category"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("SubCategory")) Then ProductEle.SetAttribute("Class", CStr(DR.GetValue(DR.GetOrdinal("SubCategory"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("SubCategoryII")) Then ProductEle.SetAttribute("SubClass", CStr(DR.GetValue(DR.GetOrdinal("SubCategoryII"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("MaxStkLev")) Then ProductEle.SetAttribute("MaxStkLev", Format(DR.GetValue(DR.GetOrdinal("MaxStkLev")), QuantityDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("Remarks")) Then ProductEle.SetAttribute("Remarks", CStr(DR.GetValue(DR.GetOrdinal("Remarks"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("BrandCode")) Then ProductEle.SetAttribute("BrandCode", CStr(DR.GetValue(DR.GetOrdinal("BrandCode"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("DeptCode")) Then ProductEle.SetAttribute("DeptCode", CStr(DR.GetValue(DR.GetOrdinal("DeptCode"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("ClassCode")) Then ProductEle.SetAttribute("ClassCode", CStr(DR.GetValue(DR.GetOrdinal("ClassCode"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("IndProdCode")) Then ProductEle.SetAttribute("IndProdCode", CStr(DR.GetValue(DR.GetOrdinal("IndProdCode"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("MfrCode")) Then ProductEle.SetAttribute("MfrCode", CStr(DR.GetValue(DR.GetOrdinal("MfrCode"))))
                    ' A null WareHouse becomes "0", so every Product element carries a WareHouse
                    ' attribute.
                    If Not DR.IsDBNull(DR.GetOrdinal("WareHouse")) Then ProductEle.SetAttribute("WareHouse", CStr(DR.GetValue(DR.GetOrdinal("WareHouse")))) Else ProductEle.SetAttribute("WareHouse", "0")
                    ' VATAmount, Amount and Quantity are set on every element with fixed starting
                    ' values that do not depend on the row.
                    ProductEle.SetAttribute("VATAmount", CStr(0))
                    ProductEle.SetAttribute("Amount", CStr(0))
                    ProductEle.SetAttribute("Quantity", "")
                    If Not DR.IsDBNull(DR.GetOrdinal("HasMultipleUnits")) Then ProductEle.SetAttribute("HasMultipleUnits", CStr(DR.GetValue(DR.GetOrdinal("HasMultipleUnits"))))
                    If Not DR.IsDBNull(DR.GetOrdinal("StockUOM")) Then ProductEle.SetAttribute("StockUOM", Format(DR.GetValue(DR.GetOrdinal("StockUOM")), QuantityDecimals))
                    If Not DR.IsDBNull(DR.GetOrdinal("IndentUOM")) Then ProductEle.SetAttribute("IndentUOM", Format(DR.GetValue(DR.GetOrdinal("IndentUOM")), QuantityDecimals))
                    ' AllowFractions is formatted with an empty style, which gives the value's
                    ' general string form.
                    If Not DR.IsDBNull(DR.GetOrdinal("AllowFractions")) Then ProductEle.SetAttribute("AllowFractions", Format(DR.GetValue(DR.GetOrdinal("AllowFractions")), ""))
                    ' The UOMCode, UOMDesc and UOMBaseQty attributes are always written empty
                    ' here, unlike GetProductXML, which fills UOMCode and UOMDesc from the data.
                    ProductEle.SetAttribute("UOMCode", "")
                    ProductEle.SetAttribute("UOMDesc", "")
                    ProductEle.SetAttribute("UOMBaseQty", "")
                    xD.DocumentElement.AppendChild(ProductEle)
                Loop

                ' Callers receive two XML documents separated by "|" and must split them before
                ' loading either one.
                GetProduct4BulkIndent = xD.OuterXml + "|" + WareHousesDoc.OuterXml
                xD = Nothing
            Else
                ' This sentinel differs from the "-No Products-" of GetProductXML, so callers must
                ' compare against the right string.
                GetProduct4BulkIndent = "-No Records-"
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' The reader is closed here on both the success and the error path.
            If (Not DR Is Nothing) Then
                DR.Close()
            End If
            If (Not Cmd Is Nothing) Then
                Cmd.Dispose()
            End If
        End Try
    End Function

End Class

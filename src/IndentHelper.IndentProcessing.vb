' Shared helpers for indent processing, each running one stored procedure or SQL statement on a
' connection the caller supplies. Two functions read rows into XML strings, with attributes
' formatted using precision formats looked up from web settings, and return the text "-No
' Records-" when the reader has no rows. Two others fill and return DataSets through a data
' adapter, and the rest run non-queries. Methods that take a transaction enlist their command in
' it, so callers can group these writes into one unit of work. No method opens or closes Con; each
' disposes only the command, reader or adapter it creates, in its Finally block.
Imports Fennoren
Imports Fennoren.Web.Help

Partial Public Class IndentHelper
    ''' <summary>
    ''' Builds an AutoIndentInfo XML string with one Product element per row that has a positive
    ''' Ordered value. The stored procedure is picked by an exact match of ProductSelection against
    ''' four grouping names, and StoreCode is passed to it as SCode.
    ''' </summary>
    Public Shared Function GetProduct4AutoIndent(ByVal StoreCode As Integer, ByVal ProductSelection As String, ByVal Con As Common.DbConnection) As String
        Dim Cmd As Common.DbCommand
        Dim Reader As Common.DbDataReader
        Dim Node As Xml.XmlElement
        Dim AmtFmt, CostFmt As String
        Dim StockFmt As String
        Dim HD As Xml.XmlDocument
        Try
            ' Precision settings are looked up for the store held in the session's "UserStore"
            ' entry, not the StoreCode argument, so this needs a live HTTP context with session
            ' state. CostFmt formats ItemCost, PurchasePrice and SalesPrice; AmtFmt formats MRP
            ' and Value; StockFmt formats stock levels, units and quantities.
            CostFmt = Helper.GetPrecision4FormatFnc(Helper.GetWebSettingsOptionValue("Precision4Cost", System.Web.HttpContext.Current.Session("UserStore"), Con))
            AmtFmt = Helper.GetPrecision4FormatFnc(Helper.GetWebSettingsOptionValue("Precision", System.Web.HttpContext.Current.Session("UserStore"), Con))
            StockFmt = Helper.GetPrecision4FormatFnc(Helper.GetWebSettingsOptionValue("Precision4Quantity", System.Web.HttpContext.Current.Session("UserStore"), Con))

            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .CommandType = CommandType.StoredProcedure
                ' A CommandTimeout of zero makes the command wait with no time limit.
                .CommandTimeout = 0
                If ProductSelection = "Manufacturer" Then
                    .CommandText = "ssp_GetProducts4AutoIndentMfrwise"
                ElseIf ProductSelection = "Brand" Then
                    .CommandText = "ssp_GetProducts4AutoIndentBrandwise"
                ElseIf ProductSelection = "Category" Then
                    .CommandText = "ssp_GetProducts4AutoIndentCategorywise"
                ElseIf ProductSelection = "Supplier" Then
                    .CommandText = "ssp_GetProducts4AutoIndentSupplierwise"
                End If
                .Parameters.Add(Factory.CreateParameter(Con, "SCode", StoreCode))
            End With
            ' ExecuteReader needs Con to be open already; unlike an adapter's Fill, it does not
            ' open the connection itself.
            Reader = Cmd.ExecuteReader
            ' With no rows, the sentinel string is returned instead of XML. If every row has a
            ' null or non-positive Ordered value, the result is an empty AutoIndentInfo root
            ' instead.
            If Reader.HasRows Then
                HD = New Xml.XmlDocument
                HD.LoadXml("<AutoIndentInfo></AutoIndentInfo>")
                Do While Reader.Read
                    If Not Reader.IsDBNull(Reader.GetOrdinal("Ordered")) Then
                        ' Val reads the leading number from the value's text form. For example, 3
                        ' keeps the row, while 0, a negative value or non-numeric text (Val gives
                        ' 0) skips it.
                        If Val(Reader.GetValue(Reader.GetOrdinal("Ordered"))) > 0 Then
                            Node = HD.CreateElement("Product")
                            ' Each attribute is written only when its column is not null, so a
                            ' missing attribute stands for a database null. All four procedures
                            ' must return every column named here, because GetOrdinal throws when
                            ' a name is absent.
                            If Not Reader.IsDBNull(Reader.GetOrdinal("Name")) Then Node.SetAttribute("Name", Reader.GetValue(Reader.GetOrdinal("Name")))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("ProductCode")) Then Node.SetAttribute("ProductCode", Reader.GetValue(Reader.GetOrdinal("ProductCode")))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("ProductName")) Then Node.SetAttribute("ProductName", Reader.GetValue(Reader.GetOrdinal("ProductName")))
                            ' Format applies the precision format to the numeric value. For
                            ' example, a format of "0.00" would turn a MinStock of 5 into "5.00".
                            If Not Reader.IsDBNull(Reader.GetOrdinal("MinStock")) Then Node.SetAttribute("MinStock", Format(Reader.GetValue(Reader.GetOrdinal("MinStock")), StockFmt))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("MaxStock")) Then Node.SetAttribute("MaxStock", Format(Reader.GetValue(Reader.GetOrdinal("MaxStock")), StockFmt))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("Stock")) Then Node.SetAttribute("Stock", Format(Reader.GetValue(Reader.GetOrdinal("Stock")), StockFmt))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("MRP")) Then Node.SetAttribute("MRP", Format(Reader.GetValue(Reader.GetOrdinal("MRP")), AmtFmt))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("ItemCost")) Then Node.SetAttribute("ItemCost", Format(Reader.GetValue(Reader.GetOrdinal("ItemCost")), CostFmt))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("PurchasePrice")) Then Node.SetAttribute("PurchasePrice", Format(Reader.GetValue(Reader.GetOrdinal("PurchasePrice")), CostFmt))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("PurchaseUnit")) Then Node.SetAttribute("PurchaseUnit", Format(Reader.GetValue(Reader.GetOrdinal("PurchaseUnit")), StockFmt))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("PurchaseTaxCode")) Then Node.SetAttribute("PurchaseTaxCode", Reader.GetValue(Reader.GetOrdinal("PurchaseTaxCode")))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("SalesTaxCode")) Then Node.SetAttribute("SalesTaxCode", Reader.GetValue(Reader.GetOrdinal("SalesTaxCode")))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("SalesPrice")) Then Node.SetAttribute("SalesPrice", Format(Reader.GetValue(Reader.GetOrdinal("SalesPrice")), CostFmt))

                            If Not Reader.IsDBNull(Reader.GetOrdinal("SalesUnit")) Then Node.SetAttribute("SalesUnit", Format(Reader.GetValue(Reader.GetOrdinal("SalesUnit")), StockFmt))


                            ' Ordered is copied as raw text, while OrderedQty goes through the
                            ' stock format.
                            If Not Reader.IsDBNull(Reader.GetOrdinal("Ordered")) Then Node.SetAttribute("Ordered", Reader.GetValue(Reader.GetOrdinal("Ordered")))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("OrderedQty")) Then Node.SetAttribute("OrderedQty", Format(Reader.GetValue(Reader.GetOrdinal("OrderedQty")), StockFmt))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("PrevMonthSaleQty")) Then Node.SetAttribute("PrevMonthSaleQty", Format(Reader.GetValue(Reader.GetOrdinal("PrevMonthSaleQty")), StockFmt))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("CurMonthSaleQty")) Then Node.SetAttribute("CurMonthSaleQty", Format(Reader.GetValue(Reader.GetOrdinal("CurMonthSaleQty")), StockFmt))

                            If Not Reader.IsDBNull(Reader.GetOrdinal("Value")) Then Node.SetAttribute("Value", Format(Reader.GetValue(Reader.GetOrdinal("Value")), AmtFmt))
                            ' WareHouse is the only column given a fallback: a null becomes "0"
                            ' instead of leaving the attribute out.
                            If Not Reader.IsDBNull(Reader.GetOrdinal("WareHouse")) Then Node.SetAttribute("WareHouse", Reader.GetValue(Reader.GetOrdinal("WareHouse"))) Else Node.SetAttribute("WareHouse", "0")
                            ' VATAmount and the three UOM attributes below are always written as
                            ' empty strings, so every Product element carries them.
                            Node.SetAttribute("VATAmount", "")

                            If Not Reader.IsDBNull(Reader.GetOrdinal("HasMultipleUnits")) Then Node.SetAttribute("HasMultipleUnits", Reader.GetValue(Reader.GetOrdinal("HasMultipleUnits")))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("StockUOM")) Then Node.SetAttribute("StockUOM", Reader.GetValue(Reader.GetOrdinal("StockUOM")))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("IndentUOM")) Then Node.SetAttribute("IndentUOM", Reader.GetValue(Reader.GetOrdinal("IndentUOM")))
                            If Not Reader.IsDBNull(Reader.GetOrdinal("AllowFractions")) Then Node.SetAttribute("AllowFractions", Reader.GetValue(Reader.GetOrdinal("AllowFractions")))

                            'Code to be set during save
                            Node.SetAttribute("UOMCode", "")
                            Node.SetAttribute("UOMDesc", "")
                            Node.SetAttribute("BaseUOMQty", "")
                            'Code to be set during save



                            HD.DocumentElement.AppendChild(Node)
                        End If
                    End If
                Loop
                ' The whole document is serialised once, after the loop, so the caller gets all
                ' qualifying products in one string.
                GetProduct4AutoIndent = HD.OuterXml
                HD = Nothing
            Else
                GetProduct4AutoIndent = "-No Records-"
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' The Nothing checks cover failures raised before the reader or command was created.
            ' Closing the reader frees the connection for the caller's next command.
            If Reader IsNot Nothing Then Reader.Close()
            If Cmd IsNot Nothing Then Cmd.Dispose()

        End Try
    End Function
    ''' <summary>
    ''' Runs ssp_LoadIndentProducts with the eight filter values passed through unchanged, and
    ''' returns a new DataSet holding one table named "LoadIndentProducts". When Trans is Nothing,
    ''' the command runs outside any transaction.
    ''' </summary>
    Public Shared Function GetPendingIndentDetailsLoad(ByVal StoreCode As String, ByVal IndentSeries As String, ByVal WareHouseCode As Integer, ByVal IndentNumber As String, ByVal IndentDate As String, ByVal ListType As String, ByVal IsSpecific As String, ByVal SpecificCode As String, ByVal Con As Common.DbConnection, Optional Trans As Common.DbTransaction = Nothing) As DataSet
        Dim Cmd As Common.DbCommand
        Dim Adp As Common.DbDataAdapter
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_LoadIndentProducts"
                .CommandTimeout = 0
                .Parameters.Add(Factory.CreateParameter(Con, "StoreCode", StoreCode))
                .Parameters.Add(Factory.CreateParameter(Con, "IndentSeries", IndentSeries))
                .Parameters.Add(Factory.CreateParameter(Con, "WarehouseCode", WareHouseCode))
                .Parameters.Add(Factory.CreateParameter(Con, "IndentNumber", IndentNumber))
                .Parameters.Add(Factory.CreateParameter(Con, "IndentDate", IndentDate))
                .Parameters.Add(Factory.CreateParameter(Con, "ListType", ListType))
                .Parameters.Add(Factory.CreateParameter(Con, "IsSpecific", IsSpecific))
                .Parameters.Add(Factory.CreateParameter(Con, "Specificcode", SpecificCode))
            End With
            Dim Ds As New DataSet
            Adp = Factory.CreateAdapter(Cmd)
            ' Fill opens Con if it is closed and restores its state afterwards, so this method
            ' works on either an open or a closed connection.
            Adp.Fill(Ds, "LoadIndentProducts")
            Return Ds
        Catch ex As Exception
            Throw ex
        Finally
            If Cmd IsNot Nothing Then Cmd.Dispose()
            ' The filled DataSet does not depend on the command or adapter, so disposing them
            ' before the caller uses Ds is fine.
            If Adp IsNot Nothing Then Adp.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Runs ssp_MovePendingIndents2Processed for one indent, identified by store, series and
    ''' number, and reads no result. It uses the provider's default command timeout, unlike the
    ''' methods here that set zero.
    ''' </summary>
    Public Shared Sub MovePendingIndents2Processed(ByVal Con As Common.DbConnection, ByVal Trans As Common.DbTransaction, ByVal StoreCode As Integer, ByVal IndentSeries As String, ByVal IndentNumber As Integer)
        Dim Cmd As Common.DbCommand
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                ' The transaction is assigned only when one is given. The store parameter is named
                ' SCode here but storeCode in other calls, so each name has to match the procedure
                ' it is sent to.
                If Not IsNothing(Trans) Then .Transaction = Trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_MovePendingIndents2Processed"
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "SCode", StoreCode))
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "IndentSeries", IndentSeries))
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "IndentNumber", IndentNumber))
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Throw ex
        Finally
            If Cmd IsNot Nothing Then Cmd.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Runs ssp_DeletePendingIndent2Processed for one indent and warehouse, passing TransValidity
    ''' through unchanged. The parameters are added in a different order from the method's
    ''' arguments, so any change should keep both the names and the order in step with the
    ''' procedure.
    ''' </summary>
    Public Shared Sub DeletePendingIndents2Processed(ByVal StoreCode As Integer, ByVal IndentSeries As String, ByVal IndentNumber As Integer, ByVal IndentDate As DateTime, ByVal WareHouseCode As Integer, ByVal TransValidity As Integer, ByVal Con As Common.DbConnection, ByVal Trans As Common.DbTransaction)
        Dim Cmd As Common.DbCommand
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                If Not IsNothing(Trans) Then .Transaction = Trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_DeletePendingIndent2Processed"
                .Parameters.Add(Factory.CreateParameter(Con, "IndentDate", IndentDate))
                .Parameters.Add(Factory.CreateParameter(Con, "IndentNumber", IndentNumber))
                .Parameters.Add(Factory.CreateParameter(Con, "IndentSeries", IndentSeries))
                .Parameters.Add(Factory.CreateParameter(Con, "storeCode", StoreCode))
                .Parameters.Add(Factory.CreateParameter(Con, "WareHouseCode", WareHouseCode))
                .Parameters.Add(Factory.CreateParameter(Con, "TransValidity", TransValidity))
                ' The affected-row count is ignored, so a call that matches nothing ends without
                ' error.
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Throw ex
        Finally
            If Cmd IsNot Nothing Then Cmd.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Returns an IndentSummaryIsland XML string with one IndentSummary element per row, for the
    ''' indent keyed by P's date, number, series and store plus WareHouseCode. An empty result gives
    ''' "-No Records-".
    ''' </summary>
    Public Shared Function LoadSummaryIndentDetail(ByVal P As Shopaid.Data4Sql.PendingIndentHeader, ByVal WareHouseCode As Integer, ByVal Con As Common.DbConnection, Optional ByVal trans As Common.DbTransaction = Nothing) As String
        Dim Cmd As Common.DbCommand
        Dim Reader As Common.DbDataReader
        Dim HD As Xml.XmlDocument
        Dim AmtFmt As String
        Dim QtyFmt As String
        Dim Rslt As String
        Dim Node As Xml.XmlElement

        Try
            ' Precision settings are looked up with WareHouseCode as the key, whereas
            ' GetProduct4AutoIndent uses the session's store.
            AmtFmt = Helper.GetPrecision4FormatFnc(Helper.GetWebSettingsOptionValue("Precision", WareHouseCode, Con))
            QtyFmt = Helper.GetPrecision4FormatFnc(Helper.GetWebSettingsOptionValue("Precision4Quantity", WareHouseCode, Con))

            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .Transaction = trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_LoadIndentSummaryProductsValues"
                .Parameters.Add(Factory.CreateParameter(Con, "IndentDate", P.IndentDate))
                .Parameters.Add(Factory.CreateParameter(Con, "IndentNumber", P.IndentNumber))
                .Parameters.Add(Factory.CreateParameter(Con, "IndentSeries", P.IndentSeries))
                .Parameters.Add(Factory.CreateParameter(Con, "storeCode", P.StoreCode))
                .Parameters.Add(Factory.CreateParameter(Con, "WareHouseCode", WareHouseCode))
            End With

            Reader = Cmd.ExecuteReader
            ' Unlike GetProduct4AutoIndent, every row is kept without filtering; only null columns
            ' are left out of the element.
            If Reader.HasRows Then
                HD = New Xml.XmlDocument
                HD.LoadXml("<IndentSummaryIsland></IndentSummaryIsland>")
                Do While Reader.Read
                    Node = HD.CreateElement("IndentSummary")
                    ' The item counts are formatted with the quantity precision, just like the
                    ' quantities.
                    If Not Reader.IsDBNull(Reader.GetOrdinal("IndentItems")) Then Node.SetAttribute("IndentItems", Format(Reader.GetValue(Reader.GetOrdinal("IndentItems")), QtyFmt))
                    If Not Reader.IsDBNull(Reader.GetOrdinal("ProcessedItems")) Then Node.SetAttribute("ProcessedItems", Format(Reader.GetValue(Reader.GetOrdinal("ProcessedItems")), QtyFmt))
                    If Not Reader.IsDBNull(Reader.GetOrdinal("IndentQty")) Then Node.SetAttribute("IndentQty", Format(Reader.GetValue(Reader.GetOrdinal("IndentQty")), QtyFmt))
                    If Not Reader.IsDBNull(Reader.GetOrdinal("SentQty")) Then Node.SetAttribute("SentQty", Format(Reader.GetValue(Reader.GetOrdinal("SentQty")), QtyFmt))

                    HD.DocumentElement.AppendChild(Node)
                Loop

                Rslt = HD.OuterXml
                HD = Nothing

            Else
                Rslt = "-No Records-"
            End If
            ' Both branches set Rslt, so this one assignment is the function's only return path.
            LoadSummaryIndentDetail = Rslt

        Catch ex As Exception
            Throw ex
        Finally
            If Reader IsNot Nothing Then Reader.Close()
            If Cmd IsNot Nothing Then Cmd.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Copies the SaleInformation rows matching one bill into PendingTransferHeader. Because SELECT
    ''' * feeds an INSERT with no column list, both tables must have the same number of columns in
    ''' the same order.
    ''' </summary>
    Public Shared Sub UpdateProductTransferHeader(ByVal StoreCode As Integer, ByVal BillDate As String, ByVal BillSeries As String, ByVal BillNumber As Integer, ByVal Con As Common.DbConnection, Optional ByVal Trans As Common.DbTransaction = Nothing)
        Dim Cmd As Common.DbCommand
        Dim Prm As Common.DbParameter
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.Text
                ' The @-prefixed placeholders rely on a provider that supports named parameters.
                ' The parameters are created with the command's CreateParameter, not the Factory
                ' helper.
                .CommandText = "INSERT INTO PendingTransferHeader SELECT * FROM SaleInformation WHERE StoreCode = @StoreCode AND BillDate = @BillDate AND BillSeries = @BillSeries AND BillNumber = @BillNumber"
                Prm = .CreateParameter
                Prm.ParameterName = "@StoreCode"
                Prm.Value = StoreCode
                .Parameters.Add(Prm)
                Prm = .CreateParameter
                Prm.ParameterName = "@BillDate"
                ' A Nothing BillDate or BillSeries is replaced with an empty string, so no
                ' parameter value is ever Nothing. The date is sent as text, and the database
                ' converts it when comparing.
                Prm.Value = If(BillDate, "")
                .Parameters.Add(Prm)
                Prm = .CreateParameter
                Prm.ParameterName = "@BillSeries"
                Prm.Value = If(BillSeries, "")
                .Parameters.Add(Prm)
                Prm = .CreateParameter
                Prm.ParameterName = "@BillNumber"
                Prm.Value = BillNumber
                .Parameters.Add(Prm)
                ' The inserted-row count is not checked; a bill that matches no rows inserts
                ' nothing and raises no error.
                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            Throw ex
        Finally
            If Cmd IsNot Nothing Then Cmd.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Without a declared return type, this returns the DataSet typed as Object. Every Hashtable
    ''' entry becomes a parameter whose name is the key, and TransID is always sent as 29.
    ''' </summary>
    Public Shared Function GetIndentList(Con As Common.DbConnection, ParamTable As Hashtable)
        Dim Cmd As Common.DbCommand
        Dim Adp As Common.DbDataAdapter
        Dim DS As New DataSet
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .CommandTimeout = 0
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_IndentList"
                Dim ParamKey As String
                ' Hashtable keys come out in no fixed order, so these parameters only line up with
                ' the procedure when the provider binds them by name.
                For Each ParamKey In ParamTable.Keys
                    .Parameters.Add(Factory.CreateParameter(Con, ParamKey, ParamTable.Item(ParamKey)))
                Next
                .Parameters.Add(Factory.CreateParameter(Con, "TransID", 29))
            End With
            Adp = Factory.CreateAdapter(Cmd)
            Adp.Fill(DS)
        Catch ex As Exception
            Throw ex
        Finally
            ' The caller's Hashtable is emptied on success and on failure alike, so it cannot be
            ' reused for a second call without filling it again.
            ParamTable.Clear()
            If Cmd IsNot Nothing Then Cmd.Dispose()
            If Adp IsNot Nothing Then Adp.Dispose()
        End Try
        ' The Return comes after the Try block, so an exception leaves the method before this
        ' line. Fill(DS) with no table name puts its rows in a table named "Table".
        Return DS
    End Function


End Class

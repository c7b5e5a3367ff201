' Runs stored procedures on a connection the caller has already opened and turns each returned row
' into an XML element, returning the whole document as a string. The four functions share one
' path: build a stored-procedure command, add parameters, open a reader, copy each non-null column
' into an attribute of a new element, then return the document's outer XML. When no rows come back
' they return a fixed text ("No Record Found", "-No Batches-" or "-No Records-"), so callers must
' compare strings to tell a result from an empty one. The connection is never opened or closed
' here; each method only closes its reader and disposes its command. The last routine runs a
' procedure only for its side effect, optionally inside the caller's transaction.
Imports Fennoren.ShopaidExceptions
Imports Fennoren
Imports System.Data.Common
Imports Fennoren.WindowsHelp
Imports Fennoren.Web
Imports Fennoren.Web.Help
Imports System.Web
Imports System.Xml

Partial Public Class IndentHelper


    ''' <summary>
    ''' Used in printing status-> Pending (14 Sep 2020)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetIndentCopyDetail4Print4Garments(ByVal Con As DbConnection, ByVal ParamTable As Hashtable, ByVal isPending As Boolean, Optional DecimalPrecision As Integer = 0) As String
        ' Command and reader are declared outside the Try so the Finally block can still reach
        ' them; they stay Nothing if command creation or execution throws, which the Nothing
        ' checks there allow for.
        Dim Com As DbCommand
        Dim Read As DbDataReader
        Try
            Com = Factory.CreateCommand(Con)
            Com.Connection = Con
            Com.CommandType = System.Data.CommandType.StoredProcedure
            ' The flag only picks which procedure runs; both are read as if they return the same
            ' eight columns.
            If isPending = True Then
                Com.CommandText = "ssp_IndentCopyDetailXML4Garments"
            Else
                Com.CommandText = "ssp_IndentCopyProcessedDetailXML4Garments"
            End If
            Dim strKey As String
            ' Each hashtable key becomes a parameter name, with its value as the parameter value.
            ' A Hashtable does not keep insertion order, so the parameters are added in no
            ' particular order.
            For Each strKey In ParamTable.Keys
                Com.Parameters.Add(Factory.CreateParameter(Con, strKey, ParamTable(strKey)))
            Next
            ' The reader works on the caller's connection, so that connection must be open and
            ' must not already have another reader open on it.
            Read = Com.ExecuteReader
            If Read.HasRows = True Then
                Dim El As XmlElement
                Dim Doc As XmlDocument
                Doc = New XmlDocument
                ' The root element is created empty; each row then adds one IndentDetail child.
                Doc.LoadXml("<IndentDetails></IndentDetails>")
                Do While Read.Read
                    El = Doc.CreateElement("IndentDetail")
                    ' Null columns are left out instead of being written as empty attributes, so a
                    ' consumer must treat a missing attribute as null. GetOrdinal throws if the
                    ' procedure no longer returns a column, which makes the whole call fail.
                    If Read.IsDBNull(Read.GetOrdinal("ProductCode")) = False Then
                        El.SetAttribute("ProductCode", Read.GetValue(Read.GetOrdinal("ProductCode")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("ProductName")) = False Then
                        El.SetAttribute("ProductName", Read.GetValue(Read.GetOrdinal("ProductName")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("BatchDescription")) = False Then
                        El.SetAttribute("BatchDescription", Read.GetValue(Read.GetOrdinal("BatchDescription")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("BatchId")) = False Then
                        El.SetAttribute("BatchId", Read.GetValue(Read.GetOrdinal("BatchId")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("IndentQuantity")) = False Then
                        El.SetAttribute("IndentQuantity", Read.GetValue(Read.GetOrdinal("IndentQuantity")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("Sent")) = False Then
                        El.SetAttribute("Sent", Read.GetValue(Read.GetOrdinal("Sent")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("MRP")) = False Then
                        El.SetAttribute("MRP", Read.GetValue(Read.GetOrdinal("MRP")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("Amount")) = False Then
                        El.SetAttribute("Amount", Read.GetValue(Read.GetOrdinal("Amount")))
                    End If
                    Doc.DocumentElement.AppendChild(El)
                Loop
                ' OuterXml gives the whole document, root included, as a single string.
                GetIndentCopyDetail4Print4Garments = Doc.OuterXml
                Doc = Nothing
            Else
                ' Same return type as the success path, so the caller has to check for this exact
                ' text before parsing the result as XML.
                GetIndentCopyDetail4Print4Garments = "No Record Found"
            End If
            Read.Close()
            Read = Nothing
            Return GetIndentCopyDetail4Print4Garments
        Catch ex As Exception
            Throw ex
        Finally
            ' The caller's hashtable is emptied on success and on failure alike, so it must be
            ' filled again before it is used for another call.
            ParamTable.Clear()
            If Com Is Nothing = False Then Com.Dispose()
            If Read Is Nothing = False Then Read.Close()
        End Try
    End Function
    ''' <summary>
    ''' Retrieves Pending PO Header (14 Sep 2020)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPendingPOHeader(ByVal Con As DbConnection, ByVal RegionCode As Object, ByVal StoreCode As Object) As String
        Dim Com As DbCommand
        Dim Read As DbDataReader
        Try
            Com = Factory.CreateCommand(Con)
            With Com
                .Connection = Con
                .CommandType = System.Data.CommandType.StoredProcedure
                .CommandText = "ssp_GetPendingPOHeader"
                ' Region and store codes are passed as Object, so their database type comes from
                ' whatever the caller supplies.
                .Parameters.Add(Factory.CreateParameter(Con, "RCode", RegionCode))
                .Parameters.Add(Factory.CreateParameter(Con, "SCode", StoreCode))
            End With
            Read = Com.ExecuteReader
            If Read.HasRows = True Then
                Dim El As XmlElement
                Dim Doc As XmlDocument
                Doc = New XmlDocument
                ' The root and every row element share the name POHeader, so a search by name such
                ' as //POHeader also matches the root; read the rows as children of the document
                ' element.
                Doc.LoadXml("<POHeader></POHeader>")
                Do While Read.Read
                    El = Doc.CreateElement("POHeader")
                    If Read.IsDBNull(Read.GetOrdinal("RegionCode")) = False Then
                        El.SetAttribute("RegionCode", Read.GetValue(Read.GetOrdinal("RegionCode")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("StoreCode")) = False Then
                        El.SetAttribute("StoreCode", Read.GetValue(Read.GetOrdinal("StoreCode")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("StoreName")) = False Then
                        El.SetAttribute("StoreName", Read.GetValue(Read.GetOrdinal("StoreName")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("PODate")) = False Then
                        El.SetAttribute("PODate", Read.GetValue(Read.GetOrdinal("PODate")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("SupplierName")) = False Then
                        El.SetAttribute("SupplierName", Read.GetValue(Read.GetOrdinal("SupplierName")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("TempPOSeries")) = False Then
                        El.SetAttribute("TempPOSeries", Read.GetValue(Read.GetOrdinal("TempPOSeries")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("TempPONumber")) = False Then
                        El.SetAttribute("TempPONumber", Read.GetValue(Read.GetOrdinal("TempPONumber")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("POType")) = False Then
                        El.SetAttribute("POType", Read.GetValue(Read.GetOrdinal("POType")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("UserName")) = False Then
                        El.SetAttribute("UserName", Read.GetValue(Read.GetOrdinal("UserName")))
                    End If
                    Doc.DocumentElement.AppendChild(El)
                Loop
                GetPendingPOHeader = Doc.OuterXml
                Doc = Nothing
            Else
                ' An empty result gives "-No Batches-", which differs from the empty-result texts
                ' of the other functions here.
                GetPendingPOHeader = "-No Batches-"
            End If
            Return GetPendingPOHeader
        Catch ex As Exception
            Throw ex
        Finally
            ' The reader is closed before the command is disposed, whether or not the query
            ' succeeded.
            If Read Is Nothing = False Then Read.Close()
            If Com Is Nothing = False Then Com.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Retrieves Pending PO Details (14 Sep 2020)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPendingPODetails(ByVal RegionCode As Object, ByVal StoreCode As Object, ByVal Con As DbConnection, ByVal POSeries As String, ByVal PONumber As Integer, ByVal PODate As Date, ByVal POType As Byte) As String
        Dim Com As DbCommand
        Dim Read As DbDataReader
        ' These working values feed the VAT calculation for one row and are reset at the start of
        ' each row, so a rate or price from an earlier row never carries over when a column is
        ' null.
        Dim iTaxPercentOnMRP As Double
        Dim iTaxPercentOnPurchasePrice As Double
        Dim iOrdered As Integer = 0
        Dim dVatValue As Double = 0.0
        Dim dMRP As Double = 0.0
        Dim dPurchasePrice As Double = 0.0
        Try
            Com = Factory.CreateCommand(Con)
            With Com
                .Connection = Con
                .CommandType = System.Data.CommandType.StoredProcedure
                .CommandText = "ssp_GetPendingPODetails"
                ' The purchase order is identified by series, number, date and type, together with
                ' the store and region codes.
                .Parameters.Add(Factory.CreateParameter(Con, "POSeries", POSeries))
                .Parameters.Add(Factory.CreateParameter(Con, "PONumber", PONumber))
                .Parameters.Add(Factory.CreateParameter(Con, "PODate", PODate))
                .Parameters.Add(Factory.CreateParameter(Con, "SCode", StoreCode))
                .Parameters.Add(Factory.CreateParameter(Con, "RCode", RegionCode))
                .Parameters.Add(Factory.CreateParameter(Con, "POType", POType))
            End With
            Read = Com.ExecuteReader
            If Read.HasRows = True Then
                Dim El As XmlElement
                Dim Doc As XmlDocument
                Doc = New XmlDocument
                Doc.LoadXml("<AutoPOInfo></AutoPOInfo>")
                Do While Read.Read
                    El = Doc.CreateElement("Product")
                    iTaxPercentOnMRP = 0
                    iTaxPercentOnPurchasePrice = 0
                    iOrdered = 0
                    dMRP = 0.0
                    dPurchasePrice = 0.0
                    ' MRP is formatted with the Fixed named format (two decimals, no thousands
                    ' separator) and the string is converted back to Double, so the VAT is
                    ' computed on the rounded price: 45.678 becomes "45.68" and then 45.68.
                    If Read.IsDBNull(Read.GetOrdinal("MRP")) = False Then dMRP = Format(Read.GetValue(Read.GetOrdinal("MRP")), "FIXED")
                    If Read.IsDBNull(Read.GetOrdinal("PurchasePrice")) = False Then dPurchasePrice = Format(Read.GetValue(Read.GetOrdinal("PurchasePrice")), "FIXED")
                    ' LocalSalesTax is taken as the tax percent on the purchase price; a nonzero
                    ' value decides which base the VAT uses below.
                    If Read.IsDBNull(Read.GetOrdinal("LocalSalesTax")) = False Then iTaxPercentOnPurchasePrice = Read.GetValue(Read.GetOrdinal("LocalSalesTax"))
                    If Read.IsDBNull(Read.GetOrdinal("TaxOnMRP")) = False Then iTaxPercentOnMRP = Read.GetValue(Read.GetOrdinal("TaxOnMRP"))
                    ' Ordered is stored in an Integer, so the VAT multiplies by a whole-number
                    ' quantity.
                    If Read.IsDBNull(Read.GetOrdinal("Ordered")) = False Then iOrdered = Read.GetValue(Read.GetOrdinal("Ordered"))
                    If Read.IsDBNull(Read.GetOrdinal("ProductCode")) = False Then
                        El.SetAttribute("ProductCode", Read.GetValue(Read.GetOrdinal("ProductCode")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("ProductName")) = False Then
                        El.SetAttribute("ProductName", Read.GetValue(Read.GetOrdinal("ProductName")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("MinStock")) = False Then
                        El.SetAttribute("MinStock", Read.GetValue(Read.GetOrdinal("MinStock")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("MaxStock")) = False Then
                        El.SetAttribute("MaxStock", Read.GetValue(Read.GetOrdinal("MaxStock")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("Stock")) = False Then
                        El.SetAttribute("Stock", Read.GetValue(Read.GetOrdinal("Stock")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("MRP")) = False Then
                        ' The attribute holds the same two-decimal formatted text that was used
                        ' for the calculation, so the displayed MRP matches the price behind
                        ' VATAmount.
                        El.SetAttribute("MRP", Format(Read.GetValue(Read.GetOrdinal("MRP")), "FIXED"))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("PurchasePrice")) = False Then
                        El.SetAttribute("PurchasePrice", Format(Read.GetValue(Read.GetOrdinal("PurchasePrice")), "FIXED"))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("PurchaseUnit")) = False Then
                        ' Units are formatted with the Fixed format as well, so a unit of 12
                        ' appears as "12.00".
                        El.SetAttribute("PurchaseUnit", Format(Read.GetValue(Read.GetOrdinal("PurchaseUnit")), "FIXED"))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("PurchaseTaxCode")) = False Then
                        El.SetAttribute("PurchaseTaxCode", Read.GetValue(Read.GetOrdinal("PurchaseTaxCode")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("SalesPrice")) = False Then
                        El.SetAttribute("SalesPrice", Format(Read.GetValue(Read.GetOrdinal("SalesPrice")), "FIXED"))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("SalesUnit")) = False Then
                        El.SetAttribute("SalesUnit", Format(Read.GetValue(Read.GetOrdinal("SalesUnit")), "FIXED"))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("Ordered")) = False Then
                        El.SetAttribute("Ordered", Read.GetValue(Read.GetOrdinal("Ordered")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("OrderedQty")) = False Then
                        El.SetAttribute("OrderedQty", Read.GetValue(Read.GetOrdinal("OrderedQty")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("PrevMonthSaleQty")) = False Then
                        El.SetAttribute("PrevMonthSaleQty", Read.GetValue(Read.GetOrdinal("PrevMonthSaleQty")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("CurMonthSaleQty")) = False Then
                        El.SetAttribute("CurMonthSaleQty", Read.GetValue(Read.GetOrdinal("CurMonthSaleQty")))
                    End If
                    ' Value is written as the procedure returns it, formatted to two decimals; no
                    ' check ties it to Ordered or the prices.
                    If Read.IsDBNull(Read.GetOrdinal("Value")) = False Then
                        El.SetAttribute("Value", Format(Read.GetValue(Read.GetOrdinal("Value")), "FIXED"))
                    End If
                    '...Calculate vat amount now based on tax on purchase price if flagged.
                    If iTaxPercentOnPurchasePrice <> 0 Then
                        ' Example: Ordered 10, PurchasePrice 20.00 and LocalSalesTax 5 give 10 *
                        ' 20 * 0.05 = 10. TaxOnMRP is ignored whenever LocalSalesTax is nonzero.
                        dVatValue = iOrdered * dPurchasePrice * (iTaxPercentOnPurchasePrice / 100)
                    Else '....Otherwise calculate vat amount based on tax on  mrp
                        ' Example: LocalSalesTax 0 or null, Ordered 10, MRP 50.00 and TaxOnMRP 12
                        ' give 10 * 50 * 0.12 = 60. If both rates are zero, the VAT is 0.
                        dVatValue = iOrdered * dMRP * (iTaxPercentOnMRP / 100)
                    End If
                    ' VATAmount is always written, even when it is 0, and unlike the price
                    ' attributes it is not formatted, so it can carry many decimal places.
                    El.SetAttribute("VATAmount", dVatValue)
                    Doc.DocumentElement.AppendChild(El)
                Loop
                GetPendingPODetails = Doc.OuterXml
                Doc = Nothing
            Else
                ' "-No Records-" is the same empty-result text used by the processing-side
                ' function below.
                GetPendingPODetails = "-No Records-"
            End If
            Return GetPendingPODetails
        Catch ex As Exception
            Throw ex
        Finally
            If Read Is Nothing = False Then Read.Close()
            If Com Is Nothing = False Then Com.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Retrieves the pending indent for Processing side. (15 Sep 2020)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPendingIndent4PendingProcessing(ByVal IndentSelection As String, ByVal WareHouseCode As Integer, ByVal Con As DbConnection,
                                                              ByVal UserStore As Integer) As String
        Dim Com As DbCommand
        Dim Read As DbDataReader
        Dim strPrecFormat As String
        Dim strPrecFormat4Qty As String
        Try
            ' Both format strings come from the store's web settings for UserStore and are read
            ' before the query, so a missing setting fails the call before any command is built.
            strPrecFormat = Helper.GetPrecision4FormatFnc(Helper.GetWebSettingsOptionValue("Precision", UserStore, Con, Nothing))
            strPrecFormat4Qty = Helper.GetPrecision4FormatFnc(Helper.GetWebSettingsOptionValue("Precision4Quantity", UserStore, Con, Nothing))
            Com = Factory.CreateCommand(Con)
            With Com
                .Connection = Con
                .CommandType = System.Data.CommandType.StoredProcedure

                ' Only "IA" and "IM" set the command text; both use the same procedure, which
                ' tells the two apart through the IndentSelection parameter.
                If IndentSelection = "IA" Then
                    .CommandText = "ssp_PendingIndent4PendingProcessing"
                ElseIf IndentSelection = "IM" Then
                    .CommandText = "ssp_PendingIndent4PendingProcessing"
                End If
                .Parameters.Add(Factory.CreateParameter(Con, "IndentSelection", IndentSelection))
                .Parameters.Add(Factory.CreateParameter(Con, "WareHouseCode", WareHouseCode))
                ' TransID is 35 for "IA" and 29 for any other selection, "IM" included.
                .Parameters.Add(Factory.CreateParameter(Con, "TransID", IIf(IndentSelection = "IA", 35, 29)))

            End With
            Read = Com.ExecuteReader
            If Read.HasRows = True Then
                Dim El As XmlElement
                Dim Doc As XmlDocument
                Doc = New XmlDocument
                Doc.LoadXml("<IndentInfo></IndentInfo>")
                Do While Read.Read
                    El = Doc.CreateElement("Indent")
                    If Read.IsDBNull(Read.GetOrdinal("StoreCode")) = False Then
                        El.SetAttribute("StoreCode", Read.GetValue(Read.GetOrdinal("StoreCode")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("StoreName")) = False Then
                        El.SetAttribute("StoreName", Read.GetValue(Read.GetOrdinal("StoreName")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("IndentProductGroupName")) = False Then
                        ' The attribute is named IndProdGroupName, not the column's name, so
                        ' consumers must read it by the shorter name.
                        El.SetAttribute("IndProdGroupName", Read.GetValue(Read.GetOrdinal("IndentProductGroupName")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("IndentDate")) = False Then
                        El.SetAttribute("IndentDate", Read.GetValue(Read.GetOrdinal("IndentDate")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("IndentTime")) = False Then
                        El.SetAttribute("IndentTime", Read.GetValue(Read.GetOrdinal("IndentTime")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("IndentSeries")) = False Then
                        El.SetAttribute("IndentSeries", Read.GetValue(Read.GetOrdinal("IndentSeries")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("IndentNumber")) = False Then
                        El.SetAttribute("IndentNumber", Read.GetValue(Read.GetOrdinal("IndentNumber")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("NetQuantity")) = False Then
                        ' Quantity uses the quantity-precision format, while NetGross below uses
                        ' the general precision, so the two can show different numbers of
                        ' decimals.
                        El.SetAttribute("NetQuantity", Format(Read.GetValue(Read.GetOrdinal("NetQuantity")), strPrecFormat4Qty))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("NetGross")) = False Then
                        El.SetAttribute("NetGross", Format(Read.GetValue(Read.GetOrdinal("NetGross")), strPrecFormat))
                    End If
                    ' Unlike the other columns, PickNoteID is always written: a null becomes "0",
                    ' so consumers can rely on the attribute being there and read "0" as no pick
                    ' note.
                    If Read.Item("PickNoteID") IsNot DBNull.Value Then
                        El.SetAttribute("PickNoteID", CStr(Read.Item("PickNoteID")))
                    Else
                        El.SetAttribute("PickNoteID", "0")
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("Remarks")) = False Then
                        El.SetAttribute("Remarks", Read.GetValue(Read.GetOrdinal("Remarks")))
                    End If
                    If Read.IsDBNull(Read.GetOrdinal("POStatus")) = False Then
                        El.SetAttribute("POStatus", Read.GetValue(Read.GetOrdinal("POStatus")))
                    End If

                    Doc.DocumentElement.AppendChild(El)
                Loop
                ' The document is serialized once all rows are read; each Indent element keeps the
                ' order the procedure returned the rows in.
                GetPendingIndent4PendingProcessing = Doc.OuterXml
                Doc = Nothing
            Else
                GetPendingIndent4PendingProcessing = "-No Records-"
            End If
            Return GetPendingIndent4PendingProcessing
        Catch ex As Exception
            Throw ex
        Finally
            If Read Is Nothing = False Then Read.Close()
            If Com Is Nothing = False Then Com.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' It deletes pending indents from indent request whose life time has passed. Also deletes the entries from pos_requesttransmap
    ''' table for the same indnet request.
    ''' </summary>
    ''' <param name="LifeTime"></param>
    ''' <param name="Con"></param>
    ''' <param name="Trans"></param>
    ''' <remarks></remarks>
    Public Shared Sub DeletePendingIndents2Processed4LifeTime(ByVal LifeTime As Integer, ByVal Con As DbConnection, ByVal Trans As DbTransaction)
        ' The command is declared outside the Try so the Finally block can dispose it even when
        ' creation or execution fails.
        Dim Comm As DbCommand
        Try
            Comm = Factory.CreateCommand(Con)
            With Comm
                .Connection = Con
                ' With no transaction the procedure runs on its own; when one is passed, it must
                ' belong to Con, because the command is tied to that connection.
                If Not IsNothing(Trans) Then .Transaction = Trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_GetIndentProductsWithLifeTime"
                ' LifeTime is passed to the procedure unchanged; this routine does not check its
                ' range and leaves any date arithmetic to the procedure.
                .Parameters.Add(Factory.CreateParameter(Con, "LifeTime", LifeTime))
                ' ExecuteNonQuery discards any rows the procedure returns and the affected-row
                ' count, so the caller gets no sign of how many entries it changed.
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Throw ex
        Finally
            ' Only the command is disposed; the connection and the transaction stay with the
            ' caller, who must commit or roll back.
            If Comm Is Nothing = False Then Comm.Dispose()
        End Try
    End Sub

End Class

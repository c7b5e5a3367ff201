' Reads indent headers and detail lines through stored procedures and turns each result set into
' an XML string; it also lists and clears unsupplied products for a date range and warehouse code.
' Every XML builder takes the same path: isPending picks the pending or processed procedure, each
' Hashtable entry becomes a parameter, and each row becomes one element that gets an attribute for
' each non-null column. Header and detail XML come from separate calls, each with its own root
' element. Each builder empties the Hashtable it is given, so the table must be filled again
' before the next call.
Imports Fennoren.Shopaid
Imports Fennoren
Imports System.Data.Common
Partial Public Class IndentHelper
    ''' <summary>
    ''' Builds &lt;IndentDetails&gt; with one &lt;IndentDetail&gt; per row. Money columns are
    ''' formatted with Precision and the quantity with PrecisionQty through VB Format, so a
    ''' GrossAmount of 1234.5 with Precision "0.00" becomes "1234.50". When the procedure returns no
    ''' rows, the method returns the literal text "No Record Found" instead of XML, so callers must
    ''' test for that text before parsing.
    ''' </summary>
    Public Shared Function GetIndentCopyDetailXML(ByVal Con As DbConnection, ByVal ParamTable As Hashtable, ByVal isPending As Boolean, ByVal Precision As String, ByVal PrecisionQty As String, Optional ByVal DecimalPrecision As Integer = 0) As String
        Dim cmd As DbCommand = Nothing
        Dim dr As DbDataReader = Nothing
        Try
            cmd = Factory.CreateCommand(Con)
            cmd.Connection = Con

            cmd.CommandType = CommandType.StoredProcedure
            ' isPending chooses between two procedures that must return the same column names,
            ' because the reading loop below looks up every column by name whichever procedure
            ' ran.
            If isPending Then
                cmd.CommandText = "ssp_IndentCopyDetail"
            Else
                cmd.CommandText = "ssp_IndentCopyProcessedDetail"

            End If
            ' Each key becomes a parameter name and its value the parameter value. Hashtable
            ' enumeration order is not insertion order, so the parameters reach the command in no
            ' fixed order and have to be matched to the procedure by name.
            For Each ParamKey As String In ParamTable.Keys
                cmd.Parameters.Add(Factory.CreateParameter(Con, ParamKey, ParamTable(ParamKey)))
            Next

            ' ExecuteReader needs Con to be open already, because nothing in this method opens it.
            dr = cmd.ExecuteReader()
            ' HasRows is checked only once, so an empty result yields the sentinel string rather
            ' than an empty <IndentDetails/> root.
            If dr.HasRows Then

                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.LoadXml("<IndentDetails></IndentDetails>")
                While dr.Read()

                    Dim ProductEle As Xml.XmlElement = xmlDoc.CreateElement("IndentDetail")

                    ' GetOrdinal throws IndexOutOfRangeException when a column is absent, so every
                    ' column named below must be in the result set even when its value is null. A
                    ' null only leaves that attribute out; it never writes an empty attribute.
                    If Not dr.IsDBNull(dr.GetOrdinal("ProductName")) Then
                        ' GetValue returns an Object that VB converts to text implicitly for
                        ' SetAttribute. XmlDocument escapes characters such as & and < when the
                        ' document is serialized.
                        ProductEle.SetAttribute("ProductName", dr.GetValue(dr.GetOrdinal("ProductName")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("ManufacturerName")) Then
                        ProductEle.SetAttribute("ManufacturerName", dr.GetValue(dr.GetOrdinal("ManufacturerName")))
                    End If


                    If Not dr.IsDBNull(dr.GetOrdinal("IndentQuantity")) Then
                        ' Format applies the caller's pattern, so a PrecisionQty of "0.000" turns
                        ' an IndentQuantity of 5 into "5.000".
                        ProductEle.SetAttribute("IndentQuantity", Format(dr.GetValue(dr.GetOrdinal("IndentQuantity")), PrecisionQty))
                    End If


                    If Not dr.IsDBNull(dr.GetOrdinal("GrossAmount")) Then
                        ' GrossAmount, MRP and VAT share the Precision pattern while quantities
                        ' use PrecisionQty, so money and quantity can carry different numbers of
                        ' decimal places.
                        ProductEle.SetAttribute("GrossAmount", Format(dr.GetValue(dr.GetOrdinal("GrossAmount")), Precision))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("Remarks")) Then
                        ProductEle.SetAttribute("Remarks", dr.GetValue(dr.GetOrdinal("Remarks")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("AltProdCode")) Then
                        ProductEle.SetAttribute("AltProdCode", dr.GetValue(dr.GetOrdinal("AltProdCode")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("EANCode")) Then
                        ProductEle.SetAttribute("EANCode", dr.GetValue(dr.GetOrdinal("EANCode")))
                    End If
                    ' The batch, season, size, color, gender, garment type, label and age group
                    ' columns are required by name just like the product columns. If a procedure
                    ' lacks any one of them, this method throws instead of skipping the attribute.
                    If Not dr.IsDBNull(dr.GetOrdinal("AlphaBatchId")) Then
                        ProductEle.SetAttribute("AlphaBatchId", dr.GetValue(dr.GetOrdinal("AlphaBatchId")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("Season")) Then
                        ProductEle.SetAttribute("Season", dr.GetValue(dr.GetOrdinal("Season")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("Size")) Then
                        ProductEle.SetAttribute("Size", dr.GetValue(dr.GetOrdinal("Size")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("Color")) Then
                        ProductEle.SetAttribute("Color", dr.GetValue(dr.GetOrdinal("Color")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("Gender")) Then
                        ProductEle.SetAttribute("Gender", dr.GetValue(dr.GetOrdinal("Gender")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("GarmentType")) Then
                        ProductEle.SetAttribute("GarmentType", dr.GetValue(dr.GetOrdinal("GarmentType")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("ToonLabel")) Then
                        ProductEle.SetAttribute("ToonLabel", dr.GetValue(dr.GetOrdinal("ToonLabel")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("AgeGroup")) Then
                        ProductEle.SetAttribute("AgeGroup", dr.GetValue(dr.GetOrdinal("AgeGroup")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("UnitDescription")) Then
                        ProductEle.SetAttribute("UnitDescription", dr.GetValue(dr.GetOrdinal("UnitDescription")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("MRP")) Then
                        ProductEle.SetAttribute("MRP", Format(dr.GetValue(dr.GetOrdinal("MRP")), Precision))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("VAT")) Then
                        ProductEle.SetAttribute("VAT", Format(dr.GetValue(dr.GetOrdinal("VAT")), Precision))
                    End If

                    ' TaxDesc is copied as raw text, unlike VAT just above, which goes through the
                    ' numeric pattern.
                    If Not dr.IsDBNull(dr.GetOrdinal("TaxDesc")) Then
                        ProductEle.SetAttribute("TaxDesc", dr.GetValue(dr.GetOrdinal("TaxDesc")))
                    End If
                    ' Appending in read order keeps the elements in the same order in which the
                    ' procedure returned the rows.
                    xmlDoc.DocumentElement.AppendChild(ProductEle)

                End While
                ' OuterXml serializes the whole document including the root. There is no XML
                ' declaration, because LoadXml was given none.
                GetIndentCopyDetailXML = xmlDoc.OuterXml
                xmlDoc = Nothing
            Else
                GetIndentCopyDetailXML = "No Record Found"
            End If
            ' On success the reader is closed here and dr is then set to Nothing, which stops the
            ' Finally block from closing it a second time. After an exception dr is still set, so
            ' Finally closes it instead.
            dr.Close()
            dr = Nothing

        Catch ex As Exception
            Throw ex
        Finally
            ' The caller's Hashtable is cleared on success and on failure alike. The same table
            ' therefore cannot be reused for a retry or a second call unless it is filled again.
            ParamTable.Clear()
            If Not cmd Is Nothing Then cmd.Dispose()
            If Not dr Is Nothing Then dr.Close()
        End Try

    End Function

    ''' <summary>
    ''' Fills a new DataTable with unsupplied products for a date range and a warehouse code. Only
    ''' IType 1 and 2 set a CommandText, and each selects its own procedure. The dates are passed on
    ''' as Object, with no conversion, to the parameters.
    ''' </summary>
    Public Shared Function GetUnsuppliedProducts(FDate As Object, TDate As Object, IType As Integer, WScode As Integer, ByVal Con As DbConnection) As DataTable
        Dim cmd As DbCommand = Nothing
        Dim da As DbDataAdapter
        Dim Dt As DataTable = New DataTable
        Try
            cmd = Factory.CreateCommand(Con)
            With cmd
                .Connection = Con
                ' The parameter names fDate, tDate and Wcode are the same ones
                ' ClearUnsuppliedProducts uses, so both procedures receive the same range and
                ' code.
                .Parameters.Add(Factory.CreateParameter(Con, "fDate", FDate))
                .Parameters.Add(Factory.CreateParameter(Con, "tDate", TDate))
                .Parameters.Add(Factory.CreateParameter(Con, "Wcode", WScode))
                .CommandType = CommandType.StoredProcedure
                If IType = 1 Then
                    .CommandText = "ssp_ClearUnsuppliedProductsMI "
                ElseIf IType = 2 Then
                    .CommandText = "ssp_ClearUnsuppliedProductsAI"
                End If

            End With
            ' DbDataAdapter.Fill opens a closed connection for the call and closes it again
            ' afterwards; an already open connection is left open.
            da = Factory.CreateAdapter(cmd)
            da.Fill(Dt)
            ' Returning inside Try still runs Finally, so the command is disposed before the
            ' caller receives the table.
            Return Dt
        Catch ex As Exception
            Throw ex
        Finally
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Runs the update procedure that pairs with GetUnsuppliedProducts, using the same arguments
    ''' and the same IType choice of 1 or 2, and returns the count that ExecuteNonQuery reports. Con
    ''' must already be open, since ExecuteNonQuery does not open it.
    ''' </summary>
    Public Shared Function ClearUnsuppliedProducts(FDate As Object, TDate As Object, IType As Integer, WScode As Integer, ByVal Con As DbConnection) As Integer
        Dim cmd As DbCommand = Nothing
        Try
            cmd = Factory.CreateCommand(Con)
            With cmd
                .Connection = Con
                .Parameters.Add(Factory.CreateParameter(Con, "fDate", FDate))
                .Parameters.Add(Factory.CreateParameter(Con, "tDate", TDate))
                .Parameters.Add(Factory.CreateParameter(Con, "Wcode", WScode))
                .CommandType = CommandType.StoredProcedure
                If IType = 1 Then
                    .CommandText = "ssp_ClearUnsuppliedProductsUpdateMI "
                ElseIf IType = 2 Then
                    .CommandText = "ssp_ClearUnsuppliedProductsUpdateAI"
                End If
                ' Returning from inside With and Try still triggers the disposal in Finally.
                Return .ExecuteNonQuery()
            End With
        Catch ex As Exception
            Throw ex
        Finally
            If Not cmd Is Nothing Then cmd.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Builds &lt;IndentCopy&gt; with one &lt;Indent&gt; element per header row. NetQuantity is the
    ''' only formatted column: it uses PrecisionQty and is written under the shorter attribute name
    ''' NetQty. All other columns are copied as converted text.
    ''' </summary>
    Public Shared Function GetIndentCopyHeaderXML(ByVal Con As DbConnection, ByVal ParamTable As Hashtable, ByVal isPending As Boolean, ByVal Precision As String, ByVal PrecisionQty As String) As String
        Dim cmd As DbCommand = Nothing
        Dim dr As DbDataReader = Nothing
        Try
            cmd = Factory.CreateCommand(Con)
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            If isPending Then
                cmd.CommandText = "ssp_IndentCopyHeader"
            Else
                cmd.CommandText = "ssp_IndentCopyProcessedHeader"

            End If
            For Each ParamKey As String In ParamTable.Keys
                cmd.Parameters.Add(Factory.CreateParameter(Con, ParamKey, ParamTable(ParamKey)))
            Next

            dr = cmd.ExecuteReader()
            ' An empty header result returns the same "No Record Found" text that the detail
            ' builders return.
            If dr.HasRows Then

                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.LoadXml("<IndentCopy></IndentCopy>")
                While dr.Read()
                    Dim IndentEle As Xml.XmlElement = xmlDoc.CreateElement("Indent")
                    ' IndentDate is written through implicit conversion of whatever type the
                    ' procedure returns, so a date column takes the text form VB gives it under
                    ' the current culture.
                    If Not dr.IsDBNull(dr.GetOrdinal("IndentDate")) Then
                        IndentEle.SetAttribute("IndentDate", dr.GetValue(dr.GetOrdinal("IndentDate")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("IndentSeries")) Then
                        IndentEle.SetAttribute("IndentSeries", dr.GetValue(dr.GetOrdinal("IndentSeries")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("IndentNumber")) Then
                        IndentEle.SetAttribute("IndentNumber", dr.GetValue(dr.GetOrdinal("IndentNumber")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("StoreName")) Then
                        IndentEle.SetAttribute("StoreName", dr.GetValue(dr.GetOrdinal("StoreName")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("WarehouseName")) Then
                        IndentEle.SetAttribute("WarehouseName", dr.GetValue(dr.GetOrdinal("WarehouseName")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("NetQuantity")) Then
                        ' For example, a NetQuantity of 12 with PrecisionQty "0.00" is written as
                        ' NetQty="12.00".
                        IndentEle.SetAttribute("NetQty", Format(dr.GetValue(dr.GetOrdinal("NetQuantity")), PrecisionQty))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("RegionCode")) Then
                        IndentEle.SetAttribute("RegionCode", dr.GetValue(dr.GetOrdinal("RegionCode")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("StoreCode")) Then
                        IndentEle.SetAttribute("StoreCode", dr.GetValue(dr.GetOrdinal("StoreCode")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("IndentType")) Then
                        IndentEle.SetAttribute("IndentType", dr.GetValue(dr.GetOrdinal("IndentType")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("Remarks")) Then
                        IndentEle.SetAttribute("Remarks", dr.GetValue(dr.GetOrdinal("Remarks")))
                    End If

                    xmlDoc.DocumentElement.AppendChild(IndentEle)
                End While

                GetIndentCopyHeaderXML = xmlDoc.OuterXml
                xmlDoc = Nothing
            Else
                GetIndentCopyHeaderXML = "No Record Found"
            End If
            dr.Close()
            dr = Nothing

        Catch ex As Exception
            Throw ex
        Finally
            ParamTable.Clear()
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            If Not dr Is Nothing Then dr.Close()
        End Try

    End Function

    ''' <summary>
    ''' Builds the same &lt;IndentCopy&gt;/&lt;Indent&gt; shape as GetIndentCopyHeaderXML but from
    ''' the print procedures, adding IndentTime, TotalAmount, UserName and ApprovedBy. This method
    ''' takes no format strings, so every value, NetQty and TotalAmount included, is written exactly
    ''' as its implicit text conversion produces it.
    ''' </summary>
    Public Shared Function GetIndentCopyHeader4Print(ByVal Con As DbConnection, ByVal ParamTable As Hashtable, ByVal isPending As Boolean) As String
        Dim cmd As DbCommand = Nothing
        Dim dr As DbDataReader = Nothing
        Try
            cmd = Factory.CreateCommand(Con)
            cmd.Connection = Con
            cmd.CommandType = CommandType.StoredProcedure
            If isPending Then
                cmd.CommandText = "ssp_IndentCopyHeaderXML"
            Else
                cmd.CommandText = "ssp_IndentCopyProcessedHeaderXML"

            End If
            For Each ParamKey As String In ParamTable.Keys
                cmd.Parameters.Add(Factory.CreateParameter(Con, ParamKey, ParamTable(ParamKey)))
            Next

            dr = cmd.ExecuteReader()
            If dr.HasRows Then

                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.LoadXml("<IndentCopy></IndentCopy>")
                While dr.Read()
                    Dim IndentEle As Xml.XmlElement = xmlDoc.CreateElement("Indent")
                    If Not dr.IsDBNull(dr.GetOrdinal("IndentDate")) Then
                        IndentEle.SetAttribute("IndentDate", dr.GetValue(dr.GetOrdinal("IndentDate")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("IndentTime")) Then
                        IndentEle.SetAttribute("IndentTime", dr.GetValue(dr.GetOrdinal("IndentTime")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("IndentSeries")) Then
                        IndentEle.SetAttribute("IndentSeries", dr.GetValue(dr.GetOrdinal("IndentSeries")))

                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("IndentNumber")) Then
                        IndentEle.SetAttribute("IndentNumber", dr.GetValue(dr.GetOrdinal("IndentNumber")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("StoreName")) Then
                        IndentEle.SetAttribute("StoreName", dr.GetValue(dr.GetOrdinal("StoreName")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("WarehouseName")) Then
                        IndentEle.SetAttribute("WarehouseName", dr.GetValue(dr.GetOrdinal("WarehouseName")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("NetQuantity")) Then
                        ' NetQuantity is renamed to NetQty here, as in GetIndentCopyHeaderXML, so
                        ' readers of either output look for the same attribute name.
                        IndentEle.SetAttribute("NetQty", dr.GetValue(dr.GetOrdinal("NetQuantity")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("TotalAmount")) Then
                        IndentEle.SetAttribute("TotalAmount", dr.GetValue(dr.GetOrdinal("TotalAmount")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("UserName")) Then
                        IndentEle.SetAttribute("UserName", dr.GetValue(dr.GetOrdinal("UserName")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("ApprovedBy")) Then
                        IndentEle.SetAttribute("ApprovedBy", dr.GetValue(dr.GetOrdinal("ApprovedBy")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("Remarks")) Then
                        IndentEle.SetAttribute("Remarks", dr.GetValue(dr.GetOrdinal("Remarks")))
                    End If

                    xmlDoc.DocumentElement.AppendChild(IndentEle)
                End While

                GetIndentCopyHeader4Print = xmlDoc.OuterXml
                xmlDoc = Nothing
            Else
                GetIndentCopyHeader4Print = "No Record Found"
            End If
            dr.Close()
            dr = Nothing

        Catch ex As Exception
            Throw ex
        Finally
            ' Clearing the Hashtable here, as in the other builders, means the caller's parameters
            ' are gone once this call returns or throws.
            ParamTable.Clear()
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            If Not dr Is Nothing Then dr.Close()
        End Try

    End Function

    ''' <summary>
    ''' Builds &lt;IndentDetails&gt; rows for printing from the detail print procedures and writes
    ''' numeric columns without formatting. The pending procedure must also return PendingQty; the
    ''' processed one need not, because that lookup is skipped when isPending is False.
    ''' </summary>
    Public Shared Function GetIndentCopyDetail4Print(ByVal Con As DbConnection, ByVal ParamTable As Hashtable, ByVal isPending As Boolean, Optional ByVal DecimalPrecision As Integer = 0) As String
        Dim cmd As DbCommand = Nothing
        Dim dr As DbDataReader = Nothing
        Try
            cmd = Factory.CreateCommand(Con)
            cmd.Connection = Con

            cmd.CommandType = CommandType.StoredProcedure
            If isPending Then
                cmd.CommandText = "ssp_IndentCopyDetailXML"
            Else
                cmd.CommandText = "ssp_IndentCopyProcessedDetailXML"

            End If
            For Each ParamKey As String In ParamTable.Keys
                cmd.Parameters.Add(Factory.CreateParameter(Con, ParamKey, ParamTable(ParamKey)))
            Next

            dr = cmd.ExecuteReader()
            If dr.HasRows Then

                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.LoadXml("<IndentDetails></IndentDetails>")
                While dr.Read()
                    Dim ProductEle As Xml.XmlElement = xmlDoc.CreateElement("IndentDetail")
                    ' Sno is taken from the procedure's result; the method does not number the
                    ' rows itself.
                    If Not dr.IsDBNull(dr.GetOrdinal("Sno")) Then
                        ProductEle.SetAttribute("Sno", dr.GetValue(dr.GetOrdinal("Sno")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("ProductCode")) Then
                        ProductEle.SetAttribute("ProductCode", dr.GetValue(dr.GetOrdinal("ProductCode")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("ProductName")) Then
                        ProductEle.SetAttribute("ProductName", dr.GetValue(dr.GetOrdinal("ProductName")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("ManufacturerName")) Then
                        ProductEle.SetAttribute("ManufacturerName", dr.GetValue(dr.GetOrdinal("ManufacturerName")))
                    End If


                    If Not dr.IsDBNull(dr.GetOrdinal("IndentQuantity")) Then
                        ProductEle.SetAttribute("IndentQuantity", dr.GetValue(dr.GetOrdinal("IndentQuantity")))
                    End If

                    ' Guarding this GetOrdinal with isPending is what lets the processed procedure
                    ' omit PendingQty. Every other column name in this loop must exist in both
                    ' result sets.
                    If isPending Then
                        If Not dr.IsDBNull(dr.GetOrdinal("PendingQty")) Then
                            ProductEle.SetAttribute("PendingQty", dr.GetValue(dr.GetOrdinal("PendingQty")))
                        End If
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("Sent")) Then
                        ProductEle.SetAttribute("Sent", dr.GetValue(dr.GetOrdinal("Sent")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("MRP")) Then
                        ProductEle.SetAttribute("MRP", dr.GetValue(dr.GetOrdinal("MRP")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("Amount")) Then
                        ProductEle.SetAttribute("Amount", dr.GetValue(dr.GetOrdinal("Amount")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("Unit")) Then
                        ProductEle.SetAttribute("Unit", dr.GetValue(dr.GetOrdinal("Unit")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("VAT")) Then
                        ProductEle.SetAttribute("VAT", dr.GetValue(dr.GetOrdinal("VAT")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("Loc")) Then
                        ProductEle.SetAttribute("Loc", dr.GetValue(dr.GetOrdinal("Loc")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("Remarks")) Then
                        ProductEle.SetAttribute("Remarks", dr.GetValue(dr.GetOrdinal("Remarks")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("MRPValue")) Then
                        ProductEle.SetAttribute("MRPValue", dr.GetValue(dr.GetOrdinal("MRPValue")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("StockInHand")) Then
                        ProductEle.SetAttribute("StockInHand", dr.GetValue(dr.GetOrdinal("StockInHand")))
                    End If
                    If Not dr.IsDBNull(dr.GetOrdinal("AlternateProductCodes")) Then
                        ProductEle.SetAttribute("AlternateProductCodes", dr.GetValue(dr.GetOrdinal("AlternateProductCodes")))
                    End If
                    ' Each row's element is appended only after all of its attributes are set, so
                    ' a missing column throws before a partial element reaches the document.
                    xmlDoc.DocumentElement.AppendChild(ProductEle)

                End While
                GetIndentCopyDetail4Print = xmlDoc.OuterXml
                xmlDoc = Nothing
            Else
                GetIndentCopyDetail4Print = "No Record Found"
            End If
            dr.Close()
            dr = Nothing

        Catch ex As Exception
            Throw ex
        Finally
            ParamTable.Clear()
            If Not cmd Is Nothing Then cmd.Dispose()
            If Not dr Is Nothing Then dr.Close()
        End Try

    End Function

    ''' <summary>
    ''' Detail builder run against the 4Garments procedures. It reads only ProductName,
    ''' BatchDescription, BatchId, IndentQuantity and GrossAmount, formatting the quantity with
    ''' PrecisionQty and the amount with Precision just as GetIndentCopyDetailXML does.
    ''' </summary>
    Public Shared Function GetIndentCopyDetailXML4Garments(ByVal Con As DbConnection, ByVal ParamTable As Hashtable, ByVal isPending As Boolean, ByVal Precision As String, ByVal PrecisionQty As String, Optional ByVal DecimalPrecision As Integer = 0) As String
        Dim cmd As DbCommand = Nothing
        Dim dr As DbDataReader = Nothing
        Try
            cmd = Factory.CreateCommand(Con)
            cmd.Connection = Con

            cmd.CommandType = CommandType.StoredProcedure
            If isPending Then
                cmd.CommandText = "ssp_IndentCopyDetail4Garments"
            Else
                cmd.CommandText = "ssp_IndentCopyProcessedDetail4Garments"

            End If
            For Each ParamKey As String In ParamTable.Keys
                cmd.Parameters.Add(Factory.CreateParameter(Con, ParamKey, ParamTable(ParamKey)))
            Next

            dr = cmd.ExecuteReader()
            ' As in the other builders, an empty result returns "No Record Found" instead of an
            ' empty root element.
            If dr.HasRows Then

                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.LoadXml("<IndentDetails></IndentDetails>")
                While dr.Read()
                    Dim ProductEle As Xml.XmlElement = xmlDoc.CreateElement("IndentDetail")

                    If Not dr.IsDBNull(dr.GetOrdinal("ProductName")) Then
                        ProductEle.SetAttribute("ProductName", dr.GetValue(dr.GetOrdinal("ProductName")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("BatchDescription")) Then
                        ProductEle.SetAttribute("BatchDescription", dr.GetValue(dr.GetOrdinal("BatchDescription")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("BatchId")) Then
                        ProductEle.SetAttribute("BatchId", dr.GetValue(dr.GetOrdinal("BatchId")))
                    End If

                    If Not dr.IsDBNull(dr.GetOrdinal("IndentQuantity")) Then
                        ProductEle.SetAttribute("IndentQuantity", Format(dr.GetValue(dr.GetOrdinal("IndentQuantity")), PrecisionQty))
                    End If


                    If Not dr.IsDBNull(dr.GetOrdinal("GrossAmount")) Then
                        ProductEle.SetAttribute("GrossAmount", Format(dr.GetValue(dr.GetOrdinal("GrossAmount")), Precision))
                    End If

                    xmlDoc.DocumentElement.AppendChild(ProductEle)

                End While
                GetIndentCopyDetailXML4Garments = xmlDoc.OuterXml
                xmlDoc = Nothing
            Else
                GetIndentCopyDetailXML4Garments = "No Record Found"
            End If
            dr.Close()
            dr = Nothing

        Catch ex As Exception
            Throw ex
        Finally
            ' Cleanup follows the same order as the other builders: the caller's Hashtable is
            ' emptied, the command is disposed, and any reader left open by an exception is
            ' closed.
            ParamTable.Clear()
            If Not cmd Is Nothing Then cmd.Dispose()
            If Not dr Is Nothing Then dr.Close()
        End Try

    End Function

End Class

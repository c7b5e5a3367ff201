' Reads indent and batch data for a store from the database and hands it back as XML text,
' DataSets or single numbers. The batch method runs two stored procedures in turn on the caller's
' connection. It builds a batch XML document from the first procedure's reader, then an attributes
' fragment from the second procedure's tables, and joins the two with a pipe. Every method creates
' its own command and disposes it in Finally. A caller-supplied transaction is attached only where
' a Trans parameter exists. Methods that call ExecuteReader need the connection already open.
Imports System.Web
Imports System.Xml
Imports Fennoren.Shopaid
Partial Public Class IndentHelper
    ''' <summary>
    ''' Returns two XML fragments joined by "|": a Batches4AltCode document with one Batch element
    ''' per row of ssp_BatchAltPCodewise4Indent, then a ProductAttributes fragment. When the first
    ''' procedure returns no rows, neither fragment is built and Nothing is returned.
    ''' HttpContext.Current and its Session must exist, so this works only inside a web request.
    ''' </summary>
    Public Shared Function GetBatchAlternateCodeWiseXML4Invoice(ByVal Con As Common.DbConnection, ByVal AltPrdCode As String, ByVal SCode As Integer, Optional ByVal StateCode As String = Nothing) As String
        Dim Cmd As Common.DbCommand
        Dim rdr As Common.DbDataReader
        Dim da As Common.DbDataAdapter
        Dim ds As DataSet
        Dim AttrXMLString As String
        Dim BatchEle As XmlElement
        Dim xmlDoc As XmlDocument
        Dim row As DataRow
        Dim xmlstring As String
        Dim PricePrecision As String
        Dim PricePrecisionFmt As String

        Dim PrecisionFmt4Amount As String
        Dim PrecisionFmt4Price As String
        Dim PrecisionFmt4Qty As String
        Try
            ' All three formats come from web settings for the store held in the session key
            ' "UserStore". The amount format is applied to MRP. The price format is applied to
            ' SalePrice, PurchasePrice and ItemCost. The quantity format is applied to Stock and
            ' PurchaseUnit.
            PrecisionFmt4Amount = Help.Helper.GetPrecision4FormatFnc(Help.Helper.GetWebSettingsOptionValue("Precision", HttpContext.Current.Session("UserStore"), Con, Nothing))
            PrecisionFmt4Price = Help.Helper.GetPrecision4FormatFnc(Help.Helper.GetWebSettingsOptionValue("Precision4Cost", HttpContext.Current.Session("UserStore"), Con, Nothing))
            PrecisionFmt4Qty = Help.Helper.GetPrecision4FormatFnc(Help.Helper.GetWebSettingsOptionValue("Precision4Quantity", HttpContext.Current.Session("UserStore"), Con, Nothing))

            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_BatchAltPCodewise4Indent"
                .Parameters.Add(Factory.CreateParameter(Con, "AltPCode", AltPrdCode))
                .Parameters.Add(Factory.CreateParameter(Con, "SCode", SCode))
            End With

            ' This setting is keyed by the SCode argument rather than the session store, and it
            ' formats only SaleUnit. It is read before ExecuteReader, so any lookup it does on Con
            ' does not compete with an open reader on the same connection.
            PricePrecision = Help.Helper.GetOptionValue4ParamKey("PricePrecision", SCode, Con, Nothing)
            PricePrecisionFmt = Help.Helper.GetPrecision4FormatFnc(PricePrecision)

            rdr = Cmd.ExecuteReader()

            ' With no rows, the attribute query below is skipped as well, so a product code with
            ' no batches never returns attribute lists.
            If rdr.HasRows Then
                xmlDoc = New XmlDocument
                xmlDoc.LoadXml("<Batches4AltCode></Batches4AltCode>")
                While rdr.Read
                    BatchEle = xmlDoc.CreateElement("Batch")

                    ' Each optional column becomes an attribute only when it is not null, so a
                    ' missing attribute, not an empty one, marks a null value. GetOrdinal throws
                    ' if the procedure stops returning a named column, so every column read here
                    ' must stay in its result set.
                    If Not rdr.IsDBNull(rdr.GetOrdinal("ProductCode")) Then
                        BatchEle.SetAttribute("ProductCode", rdr.GetValue(rdr.GetOrdinal("ProductCode")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("ProductName")) Then
                        BatchEle.SetAttribute("ProductName", rdr.GetValue(rdr.GetOrdinal("ProductName")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("BatchCode")) Then
                        BatchEle.SetAttribute("BatchCode", rdr.GetValue(rdr.GetOrdinal("BatchCode")))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("BatchDescription")) Then
                        BatchEle.SetAttribute("BatchDescription", rdr.GetValue(rdr.GetOrdinal("BatchDescription")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("SalePrice")) Then
                        ' VB Format applies the precision format string under the current culture,
                        ' so the decimal separator in the output follows the server's culture.
                        BatchEle.SetAttribute("SalePrice", Format(rdr.GetValue(rdr.GetOrdinal("SalePrice")), PrecisionFmt4Price))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("Stock")) Then
                        BatchEle.SetAttribute("Stock", Format(rdr.GetValue(rdr.GetOrdinal("Stock")), PrecisionFmt4Qty))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("SaleUnit")) Then
                        BatchEle.SetAttribute("SaleUnit", Format(rdr.GetValue(rdr.GetOrdinal("SaleUnit")), PricePrecisionFmt))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("MRP")) Then
                        BatchEle.SetAttribute("MRP", Format(rdr.GetValue(rdr.GetOrdinal("MRP")), PrecisionFmt4Amount))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("ExpiryDate")) Then
                        ' Dates are always written day first. In a .NET custom format the "/" is
                        ' replaced by the current culture's date separator.
                        BatchEle.SetAttribute("ExpiryDate", Format(rdr.GetDateTime(rdr.GetOrdinal("ExpiryDate")), "dd/MM/yyyy"))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("PurchaseUnit")) Then
                        BatchEle.SetAttribute("PurchaseUnit", Format(rdr.GetValue(rdr.GetOrdinal("PurchaseUnit")), PrecisionFmt4Qty))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("PurchaseTaxCode")) Then
                        BatchEle.SetAttribute("PurchaseTaxCode", rdr.GetValue(rdr.GetOrdinal("PurchaseTaxCode")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("SalesTaxCode")) Then
                        BatchEle.SetAttribute("SalesTaxCode", rdr.GetValue(rdr.GetOrdinal("SalesTaxCode")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("PurchaseTax")) Then
                        BatchEle.SetAttribute("PurchaseTax", rdr.GetValue(rdr.GetOrdinal("PurchaseTax")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("SaleTax")) Then
                        BatchEle.SetAttribute("SaleTax", rdr.GetValue(rdr.GetOrdinal("SaleTax")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("LastReceiveDate")) Then
                        ' LastReceiveDate uses the same day-first pattern as ExpiryDate, so
                        ' consumers can parse both attributes the same way.
                        BatchEle.SetAttribute("LastReceiveDate", Format(rdr.GetDateTime(rdr.GetOrdinal("LastReceiveDate")), "dd/MM/yyyy"))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("LocationID")) Then
                        BatchEle.SetAttribute("LocationID", rdr.GetValue(rdr.GetOrdinal("LocationID")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("PurchasePrice")) Then
                        BatchEle.SetAttribute("PurchasePrice", Format(rdr.GetValue(rdr.GetOrdinal("PurchasePrice")), PrecisionFmt4Price))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("ItemCost")) Then
                        BatchEle.SetAttribute("ItemCost", Format(rdr.GetValue(rdr.GetOrdinal("ItemCost")), PrecisionFmt4Price))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("Description")) Then
                        ' The location's Description column is published under the attribute name
                        ' LocationDesc, so consumers must read LocationDesc, not Description.
                        BatchEle.SetAttribute("LocationDesc", rdr.GetValue(rdr.GetOrdinal("Description")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("ScheduleCode")) Then
                        BatchEle.SetAttribute("ScheduleCode", rdr.GetValue(rdr.GetOrdinal("ScheduleCode")))
                    End If

                    ' BatchID is the only optional column that is still written when null, as an
                    ' empty string, so every Batch element carries it.
                    If Not rdr.IsDBNull(rdr.GetOrdinal("BatchID")) Then
                        BatchEle.SetAttribute("BatchID", rdr.GetValue(rdr.GetOrdinal("BatchID")))
                    Else
                        BatchEle.SetAttribute("BatchID", "")
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("Margin")) Then
                        ' The named Fixed format gives at least one digit before and two after the
                        ' decimal separator. For example, a margin of 7.5 becomes "7.50".
                        BatchEle.SetAttribute("Margin", Format(rdr.GetValue(rdr.GetOrdinal("Margin")), "FIXED"))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("SupplierName")) Then
                        BatchEle.SetAttribute("SupplierName", Format(rdr.GetValue(rdr.GetOrdinal("SupplierName")), ""))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("InvoiceNo")) Then
                        BatchEle.SetAttribute("InvoiceNo", rdr.GetValue(rdr.GetOrdinal("InvoiceNo")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("ProductTypeForProduction")) Then
                        BatchEle.SetAttribute("ProductTypeForProduction", rdr.GetValue(rdr.GetOrdinal("ProductTypeForProduction")))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("SupCurrency")) Then
                        BatchEle.SetAttribute("SupCurrency", rdr.GetValue(rdr.GetOrdinal("SupCurrency")))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("StoreCurrency")) Then
                        BatchEle.SetAttribute("StoreCurrency", rdr.GetValue(rdr.GetOrdinal("StoreCurrency")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("AlphaBatchID")) Then
                        BatchEle.SetAttribute("AlphaBatchID", rdr.GetValue(rdr.GetOrdinal("AlphaBatchID")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("Season")) Then
                        BatchEle.SetAttribute("Season", rdr.GetValue(rdr.GetOrdinal("Season")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("Size")) Then
                        BatchEle.SetAttribute("Size", rdr.GetValue(rdr.GetOrdinal("Size")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("Color")) Then
                        BatchEle.SetAttribute("Color", rdr.GetValue(rdr.GetOrdinal("Color")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("Gender")) Then
                        BatchEle.SetAttribute("Gender", rdr.GetValue(rdr.GetOrdinal("Gender")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("GarmentType")) Then
                        BatchEle.SetAttribute("GarmentType", rdr.GetValue(rdr.GetOrdinal("GarmentType")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("ToonLabel")) Then
                        BatchEle.SetAttribute("ToonLabel", rdr.GetValue(rdr.GetOrdinal("ToonLabel")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("AgeGroup")) Then
                        BatchEle.SetAttribute("AgeGroup", rdr.GetValue(rdr.GetOrdinal("AgeGroup")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("AgeGroupCode")) Then
                        BatchEle.SetAttribute("AgeGroupCode", rdr.GetValue(rdr.GetOrdinal("AgeGroupCode")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("ColorCode")) Then
                        BatchEle.SetAttribute("ColorCode", rdr.GetValue(rdr.GetOrdinal("ColorCode")))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("GenderCode")) Then
                        BatchEle.SetAttribute("GenderCode", rdr.GetValue(rdr.GetOrdinal("GenderCode")))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("GarmentTypeCode")) Then
                        BatchEle.SetAttribute("GarmentTypeCode", rdr.GetValue(rdr.GetOrdinal("GarmentTypeCode")))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("SeasonCode")) Then
                        BatchEle.SetAttribute("SeasonCode", rdr.GetValue(rdr.GetOrdinal("SeasonCode")))
                    End If
                    If Not rdr.IsDBNull(rdr.GetOrdinal("SizeCode")) Then
                        BatchEle.SetAttribute("SizeCode", rdr.GetValue(rdr.GetOrdinal("SizeCode")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("ToonLabelCode")) Then
                        BatchEle.SetAttribute("ToonLabelCode", rdr.GetValue(rdr.GetOrdinal("ToonLabelCode")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("Remarks")) Then
                        BatchEle.SetAttribute("Remarks", rdr.GetValue(rdr.GetOrdinal("Remarks")))
                    End If

                    If Not rdr.IsDBNull(rdr.GetOrdinal("ProductType")) Then
                        BatchEle.SetAttribute("ProductType", rdr.GetValue(rdr.GetOrdinal("ProductType")))
                    End If

                    ' StyleCode, AlternateProductCodes, Qty and BatchID are written on every Batch
                    ' element. Qty always starts as an empty string here.
                    BatchEle.SetAttribute("StyleCode", rdr.GetValue(rdr.GetOrdinal("StyleCode")))
                    BatchEle.SetAttribute("AlternateProductCodes", rdr.GetValue(rdr.GetOrdinal("AlternateProductCodes")))
                    BatchEle.SetAttribute("Qty", "")
                    xmlDoc.DocumentElement.AppendChild(BatchEle)
                End While
                ' The reader is closed before the second procedure runs, which frees the
                ' connection for it. Setting it to Nothing makes the Finally block skip a second
                ' Close.
                rdr.Close()
                rdr = Nothing
                xmlstring = xmlDoc.OuterXml

                'Get Attributes

                Cmd.Dispose()
                ' The first command is disposed and replaced. From here on the Finally block
                ' disposes this second command.
                Cmd = Factory.CreateCommand(Con)
                With Cmd
                    .Connection = Con
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "ssp_GetAttributes4AltCodewise"
                    .Parameters.Add(Factory.CreateParameter(Con, "AltPCode", AltPrdCode))
                    .Parameters.Add(Factory.CreateParameter(Con, "SCode", SCode))
                End With
                ' The DataSet is expected to hold seven result tables in a fixed order: color,
                ' size, age group, gender, garment type, season and shape. Tables are read by
                ' position, so the procedure's result order must match, and fewer than seven
                ' tables throws.
                ds = New DataSet
                da = Help.Helper.GetDataAdapter
                da.SelectCommand = Cmd
                da.Fill(ds)

                ' The fragment is built by string concatenation. SecurityElement.Escape turns &,
                ' <, >, " and ' into entities, so a value cannot break the single-quoted
                ' attributes; for example, Kids' Wear becomes Kids&apos; Wear.
                AttrXMLString = "<ProductAttributes>"
                'Color
                If ds.Tables(0).Rows.Count > 0 Then
                    For Each row In ds.Tables(0).Rows
                        ' Code and Name are read through ToString, so a null cell yields an empty
                        ' attribute value instead of a missing attribute.
                        AttrXMLString &= "<Color Code='" & System.Security.SecurityElement.Escape(row("ColorCode").ToString) & "'  Name = '" & System.Security.SecurityElement.Escape(row("ColorName").ToString) & "'/>"
                    Next
                End If

                'Size
                If ds.Tables(1).Rows.Count > 0 Then
                    For Each row In ds.Tables(1).Rows
                        AttrXMLString &= "<Size Code='" & System.Security.SecurityElement.Escape(row("SizeCode").ToString) & "'  Name = '" & System.Security.SecurityElement.Escape(row("SizeName").ToString) & "'/>"
                    Next
                End If

                'AgeGroup
                If ds.Tables(2).Rows.Count > 0 Then
                    For Each row In ds.Tables(2).Rows
                        AttrXMLString &= "<AgeGroup Code='" & System.Security.SecurityElement.Escape(row("AgeGroupCode").ToString) & "'  Name = '" & System.Security.SecurityElement.Escape(row("AgeGroupName").ToString) & "'/>"
                    Next
                End If

                'Gender
                If ds.Tables(3).Rows.Count > 0 Then
                    For Each row In ds.Tables(3).Rows
                        AttrXMLString &= "<Gender Code='" & System.Security.SecurityElement.Escape(row("GenderCode").ToString) & "'  Name = '" & System.Security.SecurityElement.Escape(row("GenderName").ToString) & "'/>"
                    Next
                End If

                'GarmentType
                If ds.Tables(4).Rows.Count > 0 Then
                    For Each row In ds.Tables(4).Rows
                        AttrXMLString &= "<GarmentType Code='" & System.Security.SecurityElement.Escape(row("GarmentTypeCode").ToString) & "'  Name = '" & System.Security.SecurityElement.Escape(row("GarmentTypeName").ToString) & "'/>"
                    Next
                End If

                'Season
                If ds.Tables(5).Rows.Count > 0 Then
                    For Each row In ds.Tables(5).Rows
                        AttrXMLString &= "<Season Code='" & System.Security.SecurityElement.Escape(row("SeasonCode").ToString) & "'  Name = '" & System.Security.SecurityElement.Escape(row("SeasonName").ToString) & "'/>"
                    Next
                End If

                'Shape
                If ds.Tables(6).Rows.Count > 0 Then
                    For Each row In ds.Tables(6).Rows
                        ' Shape is the seventh and last table. A procedure that returns only six
                        ' result sets makes Tables(6) throw here.
                        AttrXMLString &= "<Shape Code='" & System.Security.SecurityElement.Escape(row("ShapeCode").ToString) & "'  Name = '" & System.Security.SecurityElement.Escape(row("ShapeName").ToString) & "'/>"
                    Next
                End If

                AttrXMLString &= "</ProductAttributes>"
                ' The final text has the shape
                ' "<Batches4AltCode>...</Batches4AltCode>|<ProductAttributes>...</ProductAttributes>".
                ' Callers separate the two parts at the pipe and load each one as its own XML.
                xmlstring &= "|" & AttrXMLString

                xmlDoc = Nothing

            End If
            ' xmlstring is assigned only inside the HasRows branch, so an empty result returns
            ' Nothing.
            Return xmlstring

        Catch ex As Exception
            Throw ex
        Finally
            ' These checks cover an exception thrown partway through, when the reader may still be
            ' open or either command may still be undisposed.
            If Not rdr Is Nothing Then rdr.Close()
            If Not Cmd Is Nothing Then Cmd.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Get Product Code Alternate Code
    ''' </summary>
    Public Shared Function GetProductCode4AlternateCode(ByVal AltProdCode As String,
                                             ByVal Con As Common.DbConnection, Optional ByVal Trans As Common.DbTransaction = Nothing) As DataSet
        ' Returns one table with every product whose AlternateProductCodes exactly equals the
        ' given code, so several rows or none are possible. ISNULL maps null flags to 0, which
        ' lets callers test IsActive, IsBillable and AllowDirectinward without checking for
        ' DBNull.
        Dim da As Common.DbDataAdapter
        Dim cmd As Common.DbCommand
        Dim Sql As String
        Dim ds As DataSet
        Try
            cmd = Factory.CreateCommand(Con)
            With cmd
                .Connection = Con
                ' A Nothing transaction leaves the command outside any transaction. Passing the
                ' caller's transaction is needed when Con already has one open.
                .Transaction = Trans
                .CommandType = CommandType.Text
                ' WITH(NOLOCK) makes SQL Server read without shared locks, so rows written by
                ' uncommitted transactions can appear in the result.
                Sql = "SELECT ProductCode,ISNULL(IsActive,0) As IsActive,ISNULL(IsBillable,0) As IsBillable,ISNULL(AllowDirectinward,0) As AllowDirectinward FROM Products WITH(NOLOCK) WHERE AlternateProductCodes=@AltProdCode"
                .CommandText = Sql
                .Parameters.Add(Factory.CreateParameter(Con, "AltProdCode", AltProdCode))
            End With

            da = Help.Helper.GetDataAdapter
            da.SelectCommand = cmd
            ds = New DataSet
            da.Fill(ds)
        Catch ex As Exception
            Throw ex
        Finally
            If Not cmd Is Nothing Then cmd.Dispose()
            ' The filled DataSet is independent of the adapter and command, so disposing them here
            ' does not empty the returned data.
            If Not da Is Nothing Then da.Dispose()
        End Try

        Return ds

    End Function


    ''' <summary>
    ''' Returns the largest UOMQty for the product, or 0 when it has no ProductUOM rows. MAX over no
    ''' rows still returns one row holding NULL, so HasRows is true and the IsDBNull branch gives 0.
    ''' </summary>
    Public Shared Function GetMaxUOMQty(ByVal PCode As Integer, ByVal Con As Common.DbConnection, Optional ByVal Trans As Common.DbTransaction = Nothing) As Double
        Dim dr As Common.DbDataReader
        Dim Cmd As Common.DbCommand
        Dim Sql As String
        Dim MaxUOMQty As Double
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .Transaction = Trans
                ' CommandType is left at its default, Text. PCode is an Integer, so concatenation
                ' produces a numeric literal; for example, PCode 1045 gives "...WHERE
                ' ProductCode=1045".
                Sql = "SELECT MAX(UOMQty) AS MaxUOMQty FROM ProductUOM WHERE ProductCode=" & PCode
                .CommandText = Sql
                dr = .ExecuteReader()
            End With
            If dr.HasRows Then
                dr.Read()
                ' IIf evaluates both branches. GetValue on a null column returns DBNull without
                ' throwing, so that is harmless, and the chosen value is then converted to Double.
                MaxUOMQty = IIf(dr.IsDBNull(dr.GetOrdinal("MaxUOMQty")), 0, dr.GetValue(dr.GetOrdinal("MaxUOMQty")))
            End If
            Return MaxUOMQty
        Catch ex As Exception
            Throw ex
        Finally
            If Not Cmd Is Nothing Then Cmd.Dispose()
            If Not dr Is Nothing Then dr.Close()
        End Try
    End Function

    ''' <summary>
    ''' Passes every filter straight to ssp_LoadIndentProducts_New and returns what it produces.
    ''' IndentDate is sent as a string, so its expected format is set by the procedure.
    ''' </summary>
    Public Shared Function GetPendingIndentDetails(ByVal StoreCode As String, _
                                                   ByVal IndentSeries As String, _
                                                  ByVal WareHouseCode As Integer, ByVal IndentNumber As String, ByVal IndentDate As String, _
                                                  ByVal ListType As String, _
                                                  ByVal IsSpecific As String, ByVal SpecificCode As String, _
                                                  ByVal Con As Common.DbConnection, Optional ByVal Trans As Common.DbTransaction = Nothing) As DataSet
        Dim Cmd As Common.DbCommand
        Dim Da As Common.DbDataAdapter
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_LoadIndentProducts_New"
                ' A CommandTimeout of 0 means ADO.NET waits without limit, so a slow procedure
                ' blocks this call for as long as the database takes.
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
            Da = Factory.CreateAdapter(Cmd)
            ' The first result set is named LoadIndentProducts. If the procedure returns more
            ' result sets, the adapter names them LoadIndentProducts1, LoadIndentProducts2 and so
            ' on.
            Da.Fill(Ds, "LoadIndentProducts")
            Return Ds
        Catch ex As Exception
            Throw ex
        Finally
            If Not Cmd Is Nothing Then Cmd.Dispose()
            If Not Da Is Nothing Then Da.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Counts the ManualIndent entries in InterimData with SaveType 1 for this store, terminal and
    ''' user. A result of 0 means nothing is saved for them.
    ''' </summary>
    Public Shared Function SaveIndentCount(ByVal StoreCode As Integer, ByVal TerminalNo As Integer, ByVal UserName As String, ByVal Con As Common.DbConnection) As Integer
        Dim Cmd As Common.DbCommand
        Dim da As Common.DbDataAdapter
        Dim dt As DataTable
        Try
            Cmd = Factory.CreateCommand(Con)
            With Cmd
                .Connection = Con
                .CommandType = CommandType.Text
                ' StoreCode and TerminalNo are integers concatenated as numeric literals, while
                ' UserName is bound as a parameter.
                .CommandText = "SELECT  COUNT(*) FROM InterimData WHERE SaveType = 1 AND StoreCode = " & StoreCode & " AND TerminalNumber = " & TerminalNo & " AND UserName = @UserName AND ModuleName = " & "'ManualIndent'"
                .Parameters.Add(Factory.CreateParameter(Con, "UserName", UserName))
            End With
            da = Factory.CreateAdapter(Cmd)
            dt = New DataTable
            da.Fill(dt)
            ' COUNT(*) always returns exactly one row, so Rows(0) exists even when nothing
            ' matches. The Object value is converted implicitly to the Integer return type.
            Return dt.Rows(0).Item(0)
        Catch ex As Exception
            Throw ex
        Finally
            If Not Cmd Is Nothing Then Cmd.Dispose()
            If Not da Is Nothing Then da.Dispose()
        End Try
    End Function


End Class

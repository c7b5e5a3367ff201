' Builds an XML string describing one product at one store: its batches, its product details and
' its warehouse stock. It loads the store to get the MRP precision and reads the cost and quantity
' precisions for the session's store, then calls ssp_Batch4Invoice. If batches come back, each
' becomes a Batch element under a Batches root, and ssp_SelectProductSpecific appends
' ProductSpecific elements to that same root. Otherwise a Products root holds only ProductSpecific
' elements. In both paths ssp_GetWHStock then writes warehouse stock attributes onto the last
' ProductSpecific element, and all three procedures run one after another on Con and Trans.
Imports Fennoren.ShopaidInterfaces

Imports Fennoren.Shopaid.Data4Sql


Imports DevExpress.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.Common

Imports DevExpress.Web.ASPxEditors
Imports DevExpress.XtraReports.UI

Imports Fennoren.Web.Help
Imports System.Web
Imports System.Xml
Imports System.Web.UI.WebControls.WebControl

Partial Public Class IndentHelper

    ''' <summary>
    ''' Builds the XML for one product at one store and returns it as a string. StoreCode must
    ''' be text that CInt can convert, or the Store lookup throws before any query runs. This
    ''' must run inside a web request, because the cost and quantity precisions are read through
    ''' HttpContext.Current.Session. Every query runs in Trans.
    ''' </summary>
    Public Shared Function GetBatchXML4PO(ByVal Con As DbConnection, ByVal Trans As DbTransaction, ByVal P As Product, ByVal StoreCode As String) As String

        ' Holds each query's command in turn, since it is reassigned before every query. The
        ' Finally block disposes only whichever command it holds at that point.
        Dim Comm As DbCommand
        ' Outlives the loops that fill it. After a ProductSpecific loop ends, it still points at
        ' the last ProductSpecific element appended, and the warehouse stock step writes its
        ' attributes onto that element.
        Dim ProductDetailElement As XmlElement
        ' Reused for both the batch reader and the product reader. Each is closed before the next
        ' command runs, and Finally closes whatever is still assigned, including after an early
        ' return.
        Dim Dr As DbDataReader
        Dim DA As DbDataAdapter
        Dim DT As DataTable
        ' The three format strings are resolved once and reused for every row. PrecisionFmt
        ' follows the requested store, while Prec4Cost and Prec4Quantity follow the session's
        ' store.
        Dim PrecisionFmt, Prec4Cost, Prec4Quantity, ReturnStr As String
        Dim DRow As DataRow
        Dim S As Store
        Dim doc As XmlDocument

        Try
            ' The Store filter uses the converted integer, but the stored procedures below receive
            ' StoreCode as passed. For example, "07" filters on StoreCode=7 while the procedures
            ' get "07". Text that is not numeric makes CInt throw here, before any query runs.
            S = New Store("StoreCode=" & CInt(StoreCode), Con, Trans, False, Shopaid.DBRowLockType.NoLock, False, Nothing)
            ' This precision is used only for MRP, in every branch, so MRP follows the requested
            ' store's setting rather than the session store's setting.
            PrecisionFmt = Helper.GetPrecision4FormatFnc(S.Precision)
            ' Reads the cost precision option for Session("UserStore"), not for StoreCode. A user
            ' whose session store differs from the requested store gets cost values formatted with
            ' their own store's precision.
            Prec4Cost = Helper.GetPrecision4FormatFnc(Helper.GetWebSettingsOptionValue("Precision4Cost", HttpContext.Current.Session("UserStore"), Con, Trans))
            ' Quantity precision comes from the session store in the same way. It formats Stock,
            ' month quantities, min and max stock, and SaleUnit in the batch path.
            Prec4Quantity = Helper.GetPrecision4FormatFnc(Helper.GetWebSettingsOptionValue("Precision4Quantity", HttpContext.Current.Session("UserStore"), Con, Trans))
            ' The first query returns the batch rows for this product at this store. Whether it
            ' returns any rows decides which XML root and shape the result takes.
            Comm = Factory.CreateCommand(Con)
            With Comm
                .Connection = Con
                .Transaction = Trans
                .CommandType = CommandType.StoredProcedure
                .CommandText = "ssp_Batch4Invoice"
                ' The parameters are bound by name; this procedure and ssp_GetWHStock use
                ' lowercase pcode and scode, while ssp_SelectProductSpecific uses PCode and SCode.
                .Parameters.Add(Factory.CreateParameter(Con, "pcode", P.ProductCode))
                .Parameters.Add(Factory.CreateParameter(Con, "scode", StoreCode))
            End With
            Dr = Comm.ExecuteReader
            ' HasRows chooses the layout. With batches, the result is a Batches root holding Batch
            ' elements followed by ProductSpecific elements. Without batches, it is a Products
            ' root holding only ProductSpecific elements.
            If Dr.HasRows Then
                doc = New XmlDocument()
                ' Everything built in this branch, including the ProductSpecific elements added
                ' later, goes under this single Batches root.
                doc.LoadXml("<Batches></Batches>")

                ' Each row of the batch result becomes one Batch element, so a product with three
                ' batches yields three Batch elements in reader order.
                Do While Dr.Read
                    ProductDetailElement = doc.CreateElement("Batch") ' create the element and set the value

                    ' GetOrdinal throws when the named column is absent, so every column named in
                    ' this loop must exist in the procedure's result even when its value is null.
                    ' A null value just leaves that attribute off the element.
                    If Not Dr.IsDBNull(Dr.GetOrdinal("BatchCode")) Then
                        ProductDetailElement.SetAttribute("BatchCode", Dr.GetValue(Dr.GetOrdinal("BatchCode")))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("BatchDescription")) Then
                        ProductDetailElement.SetAttribute("BatchDescription", Dr.GetValue(Dr.GetOrdinal("BatchDescription")))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("PurchasePrice")) Then
                        ' Format applies the cost format string to the value. For example, if the
                        ' pattern were 0.00, a price of 12.5 would be written as 12.50. SalePrice
                        ' and ItemCost use the same pattern.
                        ProductDetailElement.SetAttribute("PurchasePrice", Format(Dr.GetValue(Dr.GetOrdinal("PurchasePrice")), Prec4Cost))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("SalePrice")) Then
                        ProductDetailElement.SetAttribute("SalePrice", Format(Dr.GetValue(Dr.GetOrdinal("SalePrice")), Prec4Cost))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("Stock")) Then
                        ' Stock and SaleUnit use the quantity format, so their decimals follow the
                        ' session store's quantity precision rather than the cost precision.
                        ProductDetailElement.SetAttribute("Stock", Format(Dr.GetValue(Dr.GetOrdinal("Stock")), Prec4Quantity))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("SaleUnit")) Then
                        ProductDetailElement.SetAttribute("SaleUnit", Format(Dr.GetValue(Dr.GetOrdinal("SaleUnit")), Prec4Quantity))
                    End If


                    If Not Dr.IsDBNull(Dr.GetOrdinal("MRP")) Then
                        ' MRP alone uses the requested store's precision, taken from S above.
                        ProductDetailElement.SetAttribute("MRP", Format(Dr.GetValue(Dr.GetOrdinal("MRP")), PrecisionFmt))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("ExpiryDate")) Then
                        ' GetDateTime requires the column to be a date type. The pattern writes a
                        ' two-digit day, a two-digit month and a four-digit year, so day 5 of
                        ' month 3 starts 05/03. The slash is replaced by the current culture's
                        ' date separator.
                        ProductDetailElement.SetAttribute("ExpiryDate", Format(Dr.GetDateTime(Dr.GetOrdinal("ExpiryDate")), "dd/MM/yyyy"))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("PurchaseUnit")) Then
                        ' Values passed without Format are converted to text by Visual Basic's
                        ' implicit conversion, using the current culture for numbers and dates.
                        ProductDetailElement.SetAttribute("PurchaseUnit", Dr.GetValue(Dr.GetOrdinal("PurchaseUnit")))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("PurchaseTaxCode")) Then
                        ProductDetailElement.SetAttribute("PurchaseTaxCode", Dr.GetValue(Dr.GetOrdinal("PurchaseTaxCode")))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("SalesTaxCode")) Then
                        ProductDetailElement.SetAttribute("SalesTaxCode", Dr.GetValue(Dr.GetOrdinal("SalesTaxCode")))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("PurchaseTax")) Then
                        ProductDetailElement.SetAttribute("PurchaseTax", Dr.GetValue(Dr.GetOrdinal("PurchaseTax")))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("SaleTax")) Then
                        ProductDetailElement.SetAttribute("SaleTax", Dr.GetValue(Dr.GetOrdinal("SaleTax")))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("LastReceiveDate")) Then
                        ' Unlike ExpiryDate, this date is not given a pattern, so its text follows
                        ' the current culture's default date and time format.
                        ProductDetailElement.SetAttribute("LastReceiveDate", Dr.GetValue(Dr.GetOrdinal("LastReceiveDate")))
                    End If

                    If Not Dr.IsDBNull(Dr.GetOrdinal("LocationID")) Then
                        ProductDetailElement.SetAttribute("LocationID", Dr.GetValue(Dr.GetOrdinal("LocationID")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("Description")) Then
                        ' The location's Description column is published under the attribute name
                        ' LocationDesc.
                        ProductDetailElement.SetAttribute("LocationDesc", Dr.GetValue(Dr.GetOrdinal("Description")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("ItemCost")) Then
                        ProductDetailElement.SetAttribute("ItemCost", Format(Dr.GetValue(Dr.GetOrdinal("ItemCost")), Prec4Cost))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("ScheduleCode")) Then
                        ProductDetailElement.SetAttribute("ScheduleCode", Dr.GetValue(Dr.GetOrdinal("ScheduleCode")))
                    End If
                    ' BatchID is the only attribute in this loop that is always written: a null
                    ' value becomes an empty string, so a reader of the XML can rely on the
                    ' attribute existing on every Batch element.
                    If Not Dr.IsDBNull(Dr.GetOrdinal("BatchID")) Then
                        ProductDetailElement.SetAttribute("BatchID", Dr.GetValue(Dr.GetOrdinal("BatchID")))
                    Else
                        ProductDetailElement.SetAttribute("BatchID", "")
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("AlphaBatchID")) Then
                        ProductDetailElement.SetAttribute("AlphaBatchID", Dr.GetValue(Dr.GetOrdinal("AlphaBatchID")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("AgeGroup")) Then
                        ProductDetailElement.SetAttribute("AgeGroup", Dr.GetValue(Dr.GetOrdinal("AgeGroup")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("Color")) Then
                        ProductDetailElement.SetAttribute("Color", Dr.GetValue(Dr.GetOrdinal("Color")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("Season")) Then
                        ProductDetailElement.SetAttribute("Season", Dr.GetValue(Dr.GetOrdinal("Season")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("Size")) Then
                        ProductDetailElement.SetAttribute("Size", Dr.GetValue(Dr.GetOrdinal("Size")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("Gender")) Then
                        ProductDetailElement.SetAttribute("Gender", Dr.GetValue(Dr.GetOrdinal("Gender")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("GarmentType")) Then
                        ProductDetailElement.SetAttribute("GarmentType", Dr.GetValue(Dr.GetOrdinal("GarmentType")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("ToonLabel")) Then
                        ProductDetailElement.SetAttribute("ToonLabel", Dr.GetValue(Dr.GetOrdinal("ToonLabel")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("PriceUOMCode")) Then
                        ProductDetailElement.SetAttribute("PriceUOMCode", Dr.GetValue(Dr.GetOrdinal("PriceUOMCode")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("PurchaseUOMCode")) Then
                        ProductDetailElement.SetAttribute("PurchaseUOMCode", Dr.GetValue(Dr.GetOrdinal("PurchaseUOMCode")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("Allowfractions")) Then
                        ProductDetailElement.SetAttribute("Allowfractions", Dr.GetValue(Dr.GetOrdinal("Allowfractions")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("HasProductOrderAttributes")) Then
                        ProductDetailElement.SetAttribute("HasProductOrderAttributes", Dr.GetValue(Dr.GetOrdinal("HasProductOrderAttributes")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("MinimumCOQuantity")) Then
                        ProductDetailElement.SetAttribute("MinimumCOQuantity", Dr.GetValue(Dr.GetOrdinal("MinimumCOQuantity")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("UnitBasedBilling")) Then
                        ProductDetailElement.SetAttribute("UnitBasedBilling", Dr.GetValue(Dr.GetOrdinal("UnitBasedBilling")))
                    End If
                    If Not Dr.IsDBNull(Dr.GetOrdinal("Weight")) Then
                        ProductDetailElement.SetAttribute("Weight", Dr.GetValue(Dr.GetOrdinal("Weight")))
                    End If
                    ' Appending at the end keeps Batch elements in the order the procedure
                    ' returned them.
                    doc.DocumentElement.AppendChild(ProductDetailElement)  ' Add the XmlElement to the document
                Loop
                ' The batch reader must be closed before the next command executes, because a
                ' connection generally cannot start another command while a reader is open on it.
                Dr.Close()

                ' The product query runs only after the batch rows are complete. Its
                ' ProductSpecific elements are appended after all the Batch elements under the
                ' same Batches root.
                Comm = Factory.CreateCommand(Con)
                With Comm
                    .Connection = Con
                    .Transaction = Trans
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "ssp_SelectProductSpecific"
                    .Parameters.Add(Factory.CreateParameter(Con, "PCode", P.ProductCode))
                    .Parameters.Add(Factory.CreateParameter(Con, "SCode", StoreCode))
                End With
                Dr = Comm.ExecuteReader
                If Dr.HasRows Then
                    Do While Dr.Read
                        ' Each product row becomes one ProductSpecific element. When several rows
                        ' come back, only the last one later receives the warehouse stock
                        ' attributes.
                        ProductDetailElement = doc.CreateElement("ProductSpecific") ' create the element and set the value
                        If Not Dr.IsDBNull(Dr.GetOrdinal("ProductCode")) Then
                            ProductDetailElement.SetAttribute("ProductCode", Dr.GetValue(Dr.GetOrdinal("ProductCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("ProductName")) Then
                            ProductDetailElement.SetAttribute("ProductName", Dr.GetValue(Dr.GetOrdinal("ProductName")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("AltProdCode")) Then
                            ProductDetailElement.SetAttribute("AltProdCode", Dr.GetValue(Dr.GetOrdinal("AltProdCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PurchasePrice")) Then
                            ProductDetailElement.SetAttribute("PurchasePrice", Format(Dr.GetValue(Dr.GetOrdinal("PurchasePrice")), Prec4Cost))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PurchaseUnit")) Then
                            ProductDetailElement.SetAttribute("PurchaseUnit", Dr.GetValue(Dr.GetOrdinal("PurchaseUnit")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PurchaseTaxCode")) Then
                            ProductDetailElement.SetAttribute("PurchaseTaxCode", Dr.GetValue(Dr.GetOrdinal("PurchaseTaxCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("SalesPrice")) Then
                            ProductDetailElement.SetAttribute("SalesPrice", Format(Dr.GetValue(Dr.GetOrdinal("SalesPrice")), Prec4Cost))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("SaleUnit")) Then
                            ' In this branch SaleUnit is formatted with the quantity precision. In
                            ' the no-batch branch below it is written unformatted.
                            ProductDetailElement.SetAttribute("SaleUnit", Format(Dr.GetValue(Dr.GetOrdinal("SaleUnit")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("SalesTaxCode")) Then
                            ProductDetailElement.SetAttribute("SalesTaxCode", Dr.GetValue(Dr.GetOrdinal("SalesTaxCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("MRP")) Then
                            ProductDetailElement.SetAttribute("MRP", Format(Dr.GetValue(Dr.GetOrdinal("MRP")), PrecisionFmt))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("StandardMargin")) Then
                            ProductDetailElement.SetAttribute("StandardMargin", Dr.GetValue(Dr.GetOrdinal("StandardMargin")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("DoNotCheckStock")) Then
                            ' CInt turns the value into an integer before it becomes text. If the
                            ' column holds a Boolean, True becomes -1 and False becomes 0, whereas
                            ' the no-batch branch writes the raw value, which would read True or
                            ' False.
                            ProductDetailElement.SetAttribute("DoNotCheckStock", CInt(Dr.GetValue(Dr.GetOrdinal("DoNotCheckStock"))))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("Remarks")) Then
                            ProductDetailElement.SetAttribute("Remarks", Dr.GetValue(Dr.GetOrdinal("Remarks")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("UnitDescription")) Then
                            ProductDetailElement.SetAttribute("UnitDescription", Dr.GetValue(Dr.GetOrdinal("UnitDescription")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("Stock")) Then
                            ProductDetailElement.SetAttribute("Stock", Format(Dr.GetValue(Dr.GetOrdinal("Stock")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("CurMonthQty")) Then
                            ProductDetailElement.SetAttribute("CurMonthQty", Format(Dr.GetValue(Dr.GetOrdinal("CurMonthQty")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PrevMonthQty")) Then
                            ProductDetailElement.SetAttribute("PrevMonthQty", Format(Dr.GetValue(Dr.GetOrdinal("PrevMonthQty")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("MinStock")) Then
                            ProductDetailElement.SetAttribute("MinStock", Format(Dr.GetValue(Dr.GetOrdinal("MinStock")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("MaxStock")) Then
                            ProductDetailElement.SetAttribute("MaxStock", Format(Dr.GetValue(Dr.GetOrdinal("MaxStock")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("BrandCode")) Then
                            ProductDetailElement.SetAttribute("BrandCode", Dr.GetValue(Dr.GetOrdinal("BrandCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("CategoryCode")) Then
                            ProductDetailElement.SetAttribute("CategoryCode", Dr.GetValue(Dr.GetOrdinal("CategoryCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("SubCategory")) Then
                            ProductDetailElement.SetAttribute("SubCategory", Dr.GetValue(Dr.GetOrdinal("SubCategory")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("IndentProductGroupCode")) Then
                            ProductDetailElement.SetAttribute("IndentProductGroupCode", Dr.GetValue(Dr.GetOrdinal("IndentProductGroupCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("ManufacturerCode")) Then
                            ProductDetailElement.SetAttribute("ManufacturerCode", Dr.GetValue(Dr.GetOrdinal("ManufacturerCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PriceUOMCode")) Then
                            ProductDetailElement.SetAttribute("PriceUOMCode", Dr.GetValue(Dr.GetOrdinal("PriceUOMCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PurchaseUOMCode")) Then
                            ProductDetailElement.SetAttribute("PurchaseUOMCode", Dr.GetValue(Dr.GetOrdinal("PurchaseUOMCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("IndentUOMCode")) Then
                            ProductDetailElement.SetAttribute("IndentUOMCode", Dr.GetValue(Dr.GetOrdinal("IndentUOMCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("Allowfractions")) Then
                            ProductDetailElement.SetAttribute("Allowfractions", Dr.GetValue(Dr.GetOrdinal("Allowfractions")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("HasProductOrderAttributes")) Then
                            ProductDetailElement.SetAttribute("HasProductOrderAttributes", Dr.GetValue(Dr.GetOrdinal("HasProductOrderAttributes")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("MinimumCOQuantity")) Then
                            ProductDetailElement.SetAttribute("MinimumCOQuantity", Dr.GetValue(Dr.GetOrdinal("MinimumCOQuantity")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("UnitBasedBilling")) Then
                            ProductDetailElement.SetAttribute("UnitBasedBilling", Dr.GetValue(Dr.GetOrdinal("UnitBasedBilling")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("Weight")) Then
                            ProductDetailElement.SetAttribute("Weight", Dr.GetValue(Dr.GetOrdinal("Weight")))
                        End If
                        doc.DocumentElement.AppendChild(ProductDetailElement)  ' Add the XmlElement to the document
                    Loop
                Else
                    ' With no product rows, the whole result is this marker string and the Batch
                    ' elements already built are discarded. The Finally block still closes the
                    ' open reader.
                    Return "-No Products-"
                End If

                ' Closed before the warehouse stock query, for the same one-open-reader reason as
                ' above.
                Dr.Close()

                ' The third query, for warehouse stock, is filled into a DataTable through a data
                ' adapter instead of being read row by row.
                Comm = Factory.CreateCommand(Con)
                With Comm
                    .Connection = Con
                    .Transaction = Trans
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "ssp_GetWHStock"
                    .Parameters.Add(Factory.CreateParameter(Con, "pcode", P.ProductCode))
                    .Parameters.Add(Factory.CreateParameter(Con, "scode", StoreCode))
                End With

                DA = Helper.GetDataAdapter
                DA.SelectCommand = Comm
                DT = New DataTable
                DA.Fill(DT)
                ' Every row writes WHStock and TempWHStock onto the same last ProductSpecific
                ' element, so with two rows the second row's values replace the first's.
                ' AppendChild on an element already in the document moves it to the end, where it
                ' already is, so the element order stays the same.
                If DT.Rows.Count > 0 Then
                    For Each DRow In DT.Rows
                        If Not IsDBNull(DRow("WHStock")) Then
                            ProductDetailElement.SetAttribute("WHStock", DRow("WHStock"))
                        End If
                        If Not IsDBNull(DRow("TempWHStock")) Then
                            ProductDetailElement.SetAttribute("TempWHStock", DRow("TempWHStock"))
                        End If
                        doc.DocumentElement.AppendChild(ProductDetailElement)  ' Add the XmlElement to the document
                    Next
                Else
                    ' With no warehouse rows, both attributes are set to 0 on the last
                    ' ProductSpecific element. That element is already in the document, so no
                    ' append is needed for the zeros to appear in the output.
                    ProductDetailElement.SetAttribute("WHStock", 0)
                    ProductDetailElement.SetAttribute("TempWHStock", 0)
                End If

                ' Serialises the whole document, root and all elements, to one string with no XML
                ' declaration, since LoadXml was given none.
                ReturnStr = doc.OuterXml
                doc = Nothing


            Else
                ' This path is reached when there are no batches. The empty batch reader is closed
                ' first so the product query can run on the same connection.
                Dr.Close()

                doc = New XmlDocument()
                ' Without batches the root is Products instead of Batches, so callers can tell the
                ' two shapes apart by the root element name.
                doc.LoadXml("<Products></Products>")
                Comm = Factory.CreateCommand(Con)
                With Comm
                    .Connection = Con
                    .Transaction = Trans
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "ssp_SelectProductSpecific"
                    .Parameters.Add(Factory.CreateParameter(Con, "PCode", P.ProductCode))
                    .Parameters.Add(Factory.CreateParameter(Con, "SCode", StoreCode))
                End With
                Dr = Comm.ExecuteReader
                ' The column handling matches the batch path except for SaleUnit and
                ' DoNotCheckStock, which are written here without formatting or conversion.
                If Dr.HasRows = True Then
                    Do While Dr.Read
                        ProductDetailElement = doc.CreateElement("ProductSpecific") ' create the element and set the value
                        If Not Dr.IsDBNull(Dr.GetOrdinal("ProductCode")) Then
                            ProductDetailElement.SetAttribute("ProductCode", Dr.GetValue(Dr.GetOrdinal("ProductCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("ProductName")) Then
                            ProductDetailElement.SetAttribute("ProductName", Dr.GetValue(Dr.GetOrdinal("ProductName")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("AltProdCode")) Then
                            ProductDetailElement.SetAttribute("AltProdCode", Dr.GetValue(Dr.GetOrdinal("AltProdCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PurchasePrice")) Then
                            ProductDetailElement.SetAttribute("PurchasePrice", Format(Dr.GetValue(Dr.GetOrdinal("PurchasePrice")), Prec4Cost))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PurchaseUnit")) Then
                            ProductDetailElement.SetAttribute("PurchaseUnit", Dr.GetValue(Dr.GetOrdinal("PurchaseUnit")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PurchaseTaxCode")) Then
                            ProductDetailElement.SetAttribute("PurchaseTaxCode", Dr.GetValue(Dr.GetOrdinal("PurchaseTaxCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("SalesPrice")) Then
                            ProductDetailElement.SetAttribute("SalesPrice", Format(Dr.GetValue(Dr.GetOrdinal("SalesPrice")), Prec4Cost))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("SaleUnit")) Then
                            ' SaleUnit is written raw here, unlike the batch path, so its number
                            ' of decimals comes from implicit conversion, not from the quantity
                            ' precision.
                            ProductDetailElement.SetAttribute("SaleUnit", Dr.GetValue(Dr.GetOrdinal("SaleUnit")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("SalesTaxCode")) Then
                            ProductDetailElement.SetAttribute("SalesTaxCode", Dr.GetValue(Dr.GetOrdinal("SalesTaxCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("MRP")) Then
                            ProductDetailElement.SetAttribute("MRP", Format(Dr.GetValue(Dr.GetOrdinal("MRP")), PrecisionFmt))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("StandardMargin")) Then
                            ProductDetailElement.SetAttribute("StandardMargin", Dr.GetValue(Dr.GetOrdinal("StandardMargin")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("DoNotCheckStock")) Then
                            ' The value is written as it comes from the reader, without the CInt
                            ' conversion used in the batch path.
                            ProductDetailElement.SetAttribute("DoNotCheckStock", Dr.GetValue(Dr.GetOrdinal("DoNotCheckStock")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("Remarks")) Then
                            ProductDetailElement.SetAttribute("Remarks", Dr.GetValue(Dr.GetOrdinal("Remarks")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("UnitDescription")) Then
                            ProductDetailElement.SetAttribute("UnitDescription", Dr.GetValue(Dr.GetOrdinal("UnitDescription")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("Stock")) Then
                            ProductDetailElement.SetAttribute("Stock", Format(Dr.GetValue(Dr.GetOrdinal("Stock")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("CurMonthQty")) Then
                            ProductDetailElement.SetAttribute("CurMonthQty", Format(Dr.GetValue(Dr.GetOrdinal("CurMonthQty")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PrevMonthQty")) Then
                            ProductDetailElement.SetAttribute("PrevMonthQty", Format(Dr.GetValue(Dr.GetOrdinal("PrevMonthQty")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("MinStock")) Then
                            ProductDetailElement.SetAttribute("MinStock", Format(Dr.GetValue(Dr.GetOrdinal("MinStock")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("MaxStock")) Then
                            ProductDetailElement.SetAttribute("MaxStock", Format(Dr.GetValue(Dr.GetOrdinal("MaxStock")), Prec4Quantity))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("BrandCode")) Then
                            ProductDetailElement.SetAttribute("BrandCode", Dr.GetValue(Dr.GetOrdinal("BrandCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("CategoryCode")) Then
                            ProductDetailElement.SetAttribute("CategoryCode", Dr.GetValue(Dr.GetOrdinal("CategoryCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("SubCategory")) Then
                            ProductDetailElement.SetAttribute("SubCategory", Dr.GetValue(Dr.GetOrdinal("SubCategory")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("IndentProductGroupCode")) Then
                            ProductDetailElement.SetAttribute("IndentProductGroupCode", Dr.GetValue(Dr.GetOrdinal("IndentProductGroupCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("ManufacturerCode")) Then
                            ProductDetailElement.SetAttribute("ManufacturerCode", Dr.GetValue(Dr.GetOrdinal("ManufacturerCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PriceUOMCode")) Then
                            ProductDetailElement.SetAttribute("PriceUOMCode", Dr.GetValue(Dr.GetOrdinal("PriceUOMCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("PurchaseUOMCode")) Then
                            ProductDetailElement.SetAttribute("PurchaseUOMCode", Dr.GetValue(Dr.GetOrdinal("PurchaseUOMCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("IndentUOMCode")) Then
                            ProductDetailElement.SetAttribute("IndentUOMCode", Dr.GetValue(Dr.GetOrdinal("IndentUOMCode")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("Allowfractions")) Then
                            ProductDetailElement.SetAttribute("Allowfractions", Dr.GetValue(Dr.GetOrdinal("Allowfractions")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("Allowfractions")) Then
                            ProductDetailElement.SetAttribute("Allowfractions", Dr.GetValue(Dr.GetOrdinal("Allowfractions")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("HasProductOrderAttributes")) Then
                            ProductDetailElement.SetAttribute("HasProductOrderAttributes", Dr.GetValue(Dr.GetOrdinal("HasProductOrderAttributes")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("MinimumCOQuantity")) Then
                            ProductDetailElement.SetAttribute("MinimumCOQuantity", Dr.GetValue(Dr.GetOrdinal("MinimumCOQuantity")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("UnitBasedBilling")) Then
                            ProductDetailElement.SetAttribute("UnitBasedBilling", Dr.GetValue(Dr.GetOrdinal("UnitBasedBilling")))
                        End If
                        If Not Dr.IsDBNull(Dr.GetOrdinal("Weight")) Then
                            ProductDetailElement.SetAttribute("Weight", Dr.GetValue(Dr.GetOrdinal("Weight")))
                        End If
                        doc.DocumentElement.AppendChild(ProductDetailElement)  ' Add the XmlElement to the document
                    Loop
                Else
                    ' Same marker as the batch path. An empty product result returns "-No
                    ' Products-" instead of an XML string with an empty Products root.
                    Return "-No Products-"

                End If
                ' Closed before the warehouse stock query starts on the same connection and
                ' transaction.
                Dr.Close()

                Comm = Factory.CreateCommand(Con)
                With Comm
                    .Connection = Con
                    .Transaction = Trans
                    .CommandType = CommandType.StoredProcedure
                    .CommandText = "ssp_GetWHStock"
                    .Parameters.Add(Factory.CreateParameter(Con, "pcode", P.ProductCode))
                    .Parameters.Add(Factory.CreateParameter(Con, "scode", StoreCode))
                End With

                DA = Helper.GetDataAdapter
                DA.SelectCommand = Comm
                DT = New DataTable
                DA.Fill(DT)
                ' As in the batch path, all warehouse rows write onto the last ProductSpecific
                ' element, and a later row overwrites the values of an earlier one.
                If DT.Rows.Count > 0 Then
                    For Each DRow In DT.Rows
                        If Not IsDBNull(DRow("WHStock")) Then
                            ProductDetailElement.SetAttribute("WHStock", DRow("WHStock"))
                        End If
                        If Not IsDBNull(DRow("TempWHStock")) Then
                            ProductDetailElement.SetAttribute("TempWHStock", DRow("TempWHStock"))
                        End If
                        doc.DocumentElement.AppendChild(ProductDetailElement)  ' Add the XmlElement to the document
                    Next
                Else
                    ' No warehouse rows leaves both stock attributes at 0 on that element.
                    ProductDetailElement.SetAttribute("WHStock", 0)
                    ProductDetailElement.SetAttribute("TempWHStock", 0)
                End If
                ' The element is already the last child of the root, so this append leaves the
                ' document unchanged.
                doc.DocumentElement.AppendChild(ProductDetailElement)  ' Add the XmlElement to the document

                ReturnStr = doc.OuterXml
                doc = Nothing

            End If

            ' ReturnStr is assigned on both paths that reach here; the only other exits are the
            ' two "-No Products-" returns.
            Return ReturnStr
        Catch ex As Exception
            ' Any failure, including the CInt conversion or a missing column, is passed on to the
            ' caller. Trans is neither committed nor rolled back here.
            Throw ex

        Finally
            ' Runs after normal returns, early returns and exceptions alike, so the reader still
            ' open at that moment is always closed.
            If Dr IsNot Nothing Then
                Dr.Close()
            End If
            ' Only the command assigned last is disposed here. Earlier commands were replaced when
            ' Comm was reassigned.
            If Comm IsNot Nothing Then
                Comm.Dispose()
            End If
        End Try

    End Function

End Class

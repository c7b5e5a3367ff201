Imports System.Web.UI
Imports System.Xml
Imports DevExpress.XtraPrinting
Imports Fennoren.Shopaid
Imports Fennoren.Shopaid.Transactions
Imports Fennoren.Web.Help
Imports DevExpress.Web
Imports DevExpress.XtraPivotGrid
Imports System.Data
Imports DevExpress.XtraReports.UI
Imports System.IO
Imports System.Text
Imports System.Web.UI.HtmlControls

Partial Public Class ShowIndentCopy4Print
    Inherits System.Web.UI.Page

#Region "Variables"

    ''' <summary>
    ''' Builds a printable copy of one indent as a report and shows it in the page's report viewer.
    ''' The indent's keys arrive as posted form fields on the first request and are kept in
    ''' ViewState, so later postbacks rebuild the same report. Header and detail XML are fetched
    ''' over one open connection. The detail rows become a "Products" table that is padded to at
    ''' least 20 rows and bound to the report's cells, while the header and store XML fill the title
    ''' and header cells. Any failure hides the viewer and toolbars and writes an HTML error
    ''' instead, and the connection is closed in the Finally block.
    ''' </summary>
    Dim Con As System.Data.Common.DbConnection
    Private RIndent As RIndentCopy
    Dim IndNumber, IndDate, IndSeries, IndSCode, Indrcode As String
    Dim Status As String


    Dim StoreInfo As StringBuilder
    Dim ParamTable As Hashtable
    Dim HeaderXML As XmlDocument
    Dim DetailXML As XmlDocument
    Dim IndentHeaderNode As XmlNode
    Dim IndHeader As String
    Dim IndDetail As String
    Dim SR As StringReader
    Dim DS As DataSet
    Dim ClientName As String
    Dim PCount As Integer
    Dim StoreDetails As String
    Dim StoreXML As XmlDocument
    Dim StoreNode As XmlNode
#End Region

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            ' The page needs the IndentDate field either from a form post or from ViewState saved
            ' earlier; without both, it shows a not-found message. Returning here still runs
            ' Finally, but Con is Nothing at that point, so nothing is closed.
            If Request.Form("IndentDate") Is Nothing AndAlso ViewState("IndentDate") Is Nothing Then
                Response.Write("<h2 style='font-family: Verdana;font-weight: normal;font-size: 14pt;color: maroon;'><I>The resource cannot be found.</I></h2>")
                rptViewer.Visible = False
                rptToolbar.Visible = False
                Reporttoolbar1.Visible = False
                Return
            End If

            ' Only the first request reads the form fields; postbacks rely on the copies kept in
            ' ViewState.
            If Not IsPostBack Then
                ViewState("IndentDate") = Request.Form("IndentDate")
                ViewState("IndentSeries") = Request.Form("IndentSeries")
                ViewState("IndentNo") = Request.Form("IndentNo")
                ViewState("SCode") = Request.Form("SCode")
                ViewState("RCode") = Request.Form("RCode")
                ViewState("Status") = Request.Form("Status")
                ViewState("Type") = Request.Form("Type")
            End If

            IndDate = ViewState("IndentDate")
            IndSeries = ViewState("IndentSeries")
            IndNumber = ViewState("IndentNo")
            IndSCode = ViewState("SCode")
            Indrcode = ViewState("RCode")

            ' The ViewState value is compared late-bound against True, so a posted "True" or
            ' "False" string is converted for the test; the raw value, not this text, is what goes
            ' to the helpers.
            If ViewState("Status") = True Then
                Status = "Pending"
            Else
                Status = "Processed"
            End If

            ParamTable = New Hashtable()
            Con = Helper.GetConnection()
            Con.Open()
            ParamTable.Add("gDate", IndDate)
            ParamTable.Add("gSeries", IndSeries)
            ParamTable.Add("gNumber", IndNumber)
            ParamTable.Add("SCode", IndSCode)
            ParamTable.Add("RCode", Indrcode)
            IndHeader = IndentHelper.GetIndentCopyHeader4Print(Con, ParamTable, ViewState("Status"))
            ParamTable.Add("gDate", IndDate)
            ParamTable.Add("gSeries", IndSeries)
            ParamTable.Add("gNumber", IndNumber)
            ParamTable.Add("SCode", IndSCode)
            ParamTable.Add("RCode", Indrcode)
            ' The detail query gets the same parameter table and status as the header query, plus
            ' a trailing 0 argument.
            IndDetail = IndentHelper.GetIndentCopyDetail4Print(Con, ParamTable, ViewState("Status"), 0)

            HeaderXML = New XmlDocument()
            HeaderXML.LoadXml(IndHeader)
            DetailXML = New XmlDocument()
            DetailXML.LoadXml(IndDetail)
            ' The leading "//" searches the whole header document for the first Indent under
            ' IndentCopy.
            IndentHeaderNode = HeaderXML.DocumentElement.SelectSingleNode("//IndentCopy/Indent")

            RIndent = New RIndentCopy()

            SR = New StringReader(IndDetail)
            DS = New DataSet("Products")
            DS.ReadXml(SR)
            ' The first table is renamed "Products" so the "Products.<column>" bindings below
            ' resolve against it.
            DS.Tables(0).TableName = "Products"
            PCount = DS.Tables(0).Rows.Count

            ' Blank rows pad the grid to 20 lines, e.g. 7 products gives 13 empty rows; with 20 or
            ' more products nothing is added.
            If PCount < 20 Then
                Dim Row As DataRow
                For i As Integer = 1 To 20 - PCount
                    Row = DS.Tables(0).NewRow
                    DS.Tables(0).Rows.Add(Row)
                Next
            End If


            StoreDetails = Helper.GetResult4StoredProcedure("ssp_GetStoreDetails4PrintOut", IndSCode)

            ' A result without the StoreDetails element is treated as an error message and
            ' rethrown with the procedure name appended, which sends control to the Catch block.
            If (StoreDetails.Contains("<StoreDetails>")) Then
                StoreXML = New XmlDocument()
                StoreXML.LoadXml(StoreDetails)
            Else
                Throw New ApplicationException(StoreDetails + "-ssp_GetStoreDetails4PrintOut")
            End If

            StoreNode = StoreXML.SelectSingleNode("//StoreDetails/Store")

            ' An empty brand name falls back to the client name read over the already open
            ' connection.
            If StoreNode.Attributes("StoreBrandName").Value <> String.Empty Then
                ClientName = StoreNode.Attributes("StoreBrandName").Value
            Else
                ClientName = IndentHelper.GetClientName(Con)
            End If

            StoreInfo = New StringBuilder()
            StoreInfo.Append(ClientName + vbCrLf)

            If ((StoreNode.Attributes("Address1").Value <> "") And (StoreNode.Attributes("Address1").Value IsNot Nothing)) Then
                StoreInfo.Append(StoreNode.Attributes("Address1").Value + "," + vbCrLf)
            End If

            If ((StoreNode.Attributes("Address2").Value <> "") And (StoreNode.Attributes("Address2").Value IsNot Nothing)) Then
                StoreInfo.Append(StoreNode.Attributes("Address2").Value + "," + vbCrLf)
            End If

            ' Address3 gets no comma or line break, so the lower-cased city name follows it
            ' directly, e.g. "Main Road" then "Town" prints as "Main RoadTown-123456".
            If ((StoreNode.Attributes("Address3").Value <> "") And (StoreNode.Attributes("Address3").Value IsNot Nothing)) Then
                StoreInfo.Append(StoreNode.Attributes("Address3").Value)
            End If

            StoreInfo.Append(LCase(StoreNode.Attributes("CityName").Value))

            If StoreNode.Attributes("Pincode").Value <> "" Then
                StoreInfo.Append("-" + StoreNode.Attributes("Pincode").Value)
            End If

            RIndent.cellType.Text = ViewState("Type").ToUpper
            RIndent.lblTitle.Text = StoreInfo.ToString()
            ' The indent number joins series, store abbreviation and number, e.g. series S1,
            ' abbreviation AB and number 42 print as ": S1/ AB/ 42".
            RIndent.cellIndentNo.Text = ": " & (IndSeries & "/ " & StoreNode.Attributes("StoreAbbrevation").Value & "/ " & IndNumber)
            RIndent.cellDate.Text = ": " & (IndentHeaderNode.Attributes("IndentDate").Value)


            RIndent.cellFromStore.Text = ": " & (IndentHeaderNode.Attributes("StoreName").Value)
            ' When the warehouse name is empty, the To-store cell keeps whatever text the report
            ' already has.
            If IndentHeaderNode.Attributes("WarehouseName").Value <> "" Then
                RIndent.cellToStore.Text = ": " & (IndentHeaderNode.Attributes("WarehouseName").Value)
            End If
            RIndent.cellRemarks.Text = ": " & (IndentHeaderNode.Attributes("Remarks").Value)

            ' DataMember makes the report repeat its detail band once per Products row, so padded
            ' rows print as empty lines.
            RIndent.DataSource = DS
            RIndent.DataMember = "Products"
            RIndent.cellSNo.DataBindings.Add("Text", DS, "Products.Sno")
            RIndent.cellCode.DataBindings.Add("Text", DS, "Products.AlternateProductCodes")
            RIndent.cellItemDesc.DataBindings.Add("Text", DS, "Products.ProductName")

            RIndent.cellUnit.DataBindings.Add("Text", DS, "Products.Unit")
            RIndent.cellVat.DataBindings.Add("Text", DS, "Products.VAT")
            RIndent.cellStock.DataBindings.Add("Text", DS, "Products.StockInHand")
            RIndent.cellRate.DataBindings.Add("Text", DS, "Products.MRP")
            RIndent.cellValue.DataBindings.Add("Text", DS, "Products.MRPValue")
            RIndent.cellStatus.DataBindings.Add("Text", DS, "Products.Remarks")
            RIndent.cellPendingQty.DataBindings.Add("Text", DS, "Products.PendingQty")

            RIndent.cellSentQty.DataBindings.Add("Text", DS, "Products.Sent")

            RIndent.cellQty.DataBindings.Add("Text", DS, "Products.IndentQuantity")

            rptViewer.Report = RIndent
            rptViewer.Visible = True
        Catch ex As Exception
            rptViewer.Visible = False
            Response.Write(Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html))
            rptToolbar.Visible = False
            Reporttoolbar1.Visible = False

        Finally
            ' Con stays Nothing if GetConnection was never reached, so the check prevents a null
            ' call when the connection is closed.
            If Con IsNot Nothing Then
                Con.Close()
            End If
        End Try
    End Sub

End Class

' Builds a printable indent report that lists products in two side-by-side columns for a date
' range and warehouse. On the first request it copies the posted filter fields into ViewState, so
' later postbacks from the report toolbar can rebuild the same report. The page runs a stored
' procedure and deals its rows alternately into a left and a right table, then joins them row by
' row. It fills the report's header cells with the status, dates, total quantity and store details
' and hands the report to the viewer. Any exception hides the viewer and toolbars and writes a
' formatted error instead.
Imports System.Data.Common
Imports System.Xml
Imports Fennoren.Web.Help

Public Class ShowRIndentList4Print
    Inherits System.Web.UI.Page

    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents lblResult As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents rptToolbar As Global.DevExpress.XtraReports.Web.ReportToolbar
    Protected WithEvents rptViewer As Global.DevExpress.XtraReports.Web.ReportViewer
    Protected WithEvents Reporttoolbar1 As Global.DevExpress.XtraReports.Web.ReportToolbar

    ''' <summary>
    ''' ASP.NET creates a new page instance for each request, so these fields, including the TotQty
    ''' running sum that starts at zero, last only for one request.
    ''' </summary>
    Dim Con As DbConnection
    Dim Cmd As DbCommand
    Dim Adp As DbDataAdapter
    Dim RIndent As RIndentList
    Dim DT1, DT2 As DataTable
    Dim DS As DataSet
    Dim I As Integer
    Dim Row As DataRow
    Dim TotQty As Double
    Dim Precision, Precision4Qty, StoreDetails As String
    Dim StoreXML As XmlDocument
    Dim StoreNode As XmlNode

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim FDate, TDate As String, Status As Integer
        Dim WCode As Object
        Try
            ' The filters arrive either in the posted form on the first request or in ViewState on
            ' a postback; with neither, the page shows a not-found message. The Finally block
            ' still runs after Exit Sub.
            If Request.Form("FromDate") Is Nothing AndAlso Me.ViewState("FromDate") Is Nothing Then
                Response.Write("<h2 style='font-family: Verdana;font-weight: normal;font-size: 14pt;color: maroon;'><I>The resource cannot be found.</I></h2>")
                Me.rptViewer.Visible = False
                Me.rptToolbar.Visible = False
                Me.Reporttoolbar1.Visible = False
                Exit Sub
            End If
            If Not IsPostBack Then
                Me.ViewState("FromDate") = Request.Form("FromDate")
                Me.ViewState("ToDate") = Request.Form("ToDate")
                Me.ViewState("WareHouse") = Request.Form("WareHouse")
                Me.ViewState("Type") = Request.Form("Type")
            End If
            FDate = CType(Me.ViewState("FromDate"), String)
            TDate = CType(Me.ViewState("ToDate"), String)
            WCode = Me.ViewState("WareHouse")
            ' A missing Type converts to 0, which later selects the "Pending" label.
            Status = CType(Me.ViewState("Type"), Integer)

            Con = Helper.GetConnection
            Con.Open()
            Precision = Helper.GetStorePrecision(Con)
            Precision4Qty = Helper.GetPrecision4Qty(Con)

            Cmd = Factory.CreateCommand(Con)
            Cmd.Connection = Con
            Cmd.CommandType = CommandType.StoredProcedure
            Cmd.CommandText = "ssp_IndentList4ExtraReport"
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "fDate", FDate))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "tDate", TDate))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "WCode", WCode))
            Cmd.Parameters.Add(Factory.CreateParameter(Con, "Status", Status))

            DS = New DataSet()
            DT1 = New DataTable
            DT2 = New DataTable
            DT1.Columns.Add("ProductName1", Type.GetType("System.String"))
            DT1.Columns.Add("PUnit1", Type.GetType("System.Int32"))
            DT1.Columns.Add("Qty1", Type.GetType("System.Double"))
            DT2.Columns.Add("ProductName2", Type.GetType("System.String"))
            DT2.Columns.Add("PUnit2", Type.GetType("System.Int32"))
            DT2.Columns.Add("Qty2", Type.GetType("System.Double"))
            Adp = Helper.GetDataAdapter()
            Adp.SelectCommand = Cmd
            Adp.Fill(DS)

            ' The procedure's columns are read by position as name, unit and quantity. Even
            ' indexes go to DT1 and odd indexes go to DT2. With 5 rows, DT1 gets rows 0, 2 and 4,
            ' and DT2 gets rows 1 and 3. Every row's quantity is added to TotQty.
            For I = 0 To DS.Tables(0).Rows.Count - 1
                TotQty += DS.Tables(0).Rows(I)(2)
                If I = 0 Then
                    Row = DT1.NewRow
                    Row(0) = DS.Tables(0).Rows(I)(0)
                    Row(1) = DS.Tables(0).Rows(I)(1)
                    Row(2) = DS.Tables(0).Rows(I)(2)
                    DT1.Rows.Add(Row)
                ElseIf I Mod 2 <> 0 Then
                    Row = DT2.NewRow
                    Row(0) = DS.Tables(0).Rows(I)(0)
                    Row(1) = DS.Tables(0).Rows(I)(1)
                    Row(2) = DS.Tables(0).Rows(I)(2)
                    DT2.Rows.Add(Row)
                ElseIf I Mod 2 = 0 Then
                    Row = DT1.NewRow
                    Row(0) = DS.Tables(0).Rows(I)(0)
                    Row(1) = DS.Tables(0).Rows(I)(1)
                    Row(2) = DS.Tables(0).Rows(I)(2)
                    DT1.Rows.Add(Row)
                End If
            Next
            ' An odd row count leaves DT2 one row short, and the merge loop below reads
            ' DT2.Rows(I) for each DT1 row. The blank padding row, whose fields are DBNull, keeps
            ' that index in range. The last printed line then has an empty right side.
            If DT1.Rows.Count > DT2.Rows.Count Then
                Row = DT2.NewRow
                DT2.Rows.Add(Row)
            End If

            ' Each Products row pairs consecutive results: row 0 holds results 0 and 1, and row 1
            ' holds results 2 and 3. The report therefore reads across, then down. No results give
            ' an empty table and a total of 0.
            DS = New DataSet
            DS.Tables.Add("Products")
            DS.Tables("Products").Columns.Add("ProductName1", Type.GetType("System.String"))
            DS.Tables("Products").Columns.Add("PUnit1", Type.GetType("System.Int32"))
            DS.Tables("Products").Columns.Add("Qty1", Type.GetType("System.Double"))
            DS.Tables("Products").Columns.Add("ProductName2", Type.GetType("System.String"))
            DS.Tables("Products").Columns.Add("PUnit2", Type.GetType("System.Int32"))
            DS.Tables("Products").Columns.Add("Qty2", Type.GetType("System.Double"))

            For I = 0 To DT1.Rows.Count - 1
                Row = DS.Tables(0).NewRow
                Row(0) = DT1.Rows(I)(0)
                Row(1) = DT1.Rows(I)(1)
                Row(2) = DT1.Rows(I)(2)
                Row(3) = DT2.Rows(I)(0)
                Row(4) = DT2.Rows(I)(1)
                Row(5) = DT2.Rows(I)(2)
                DS.Tables(0).Rows.Add(Row)
            Next
            DS.AcceptChanges()

            RIndent = New RIndentList
            ' Status 0 prints "Pending", and any other value prints "All".
            If Status = 0 Then
                RIndent.cellIndentList.Text = "Pending"
            Else
                RIndent.cellIndentList.Text = "All"
            End If
            ' The ViewState strings are parsed as dates under the current culture before being
            ' printed as day/month/year.
            RIndent.cellFromDate.Text = Format(CType(FDate, Date), "dd/MM/yyyy")
            RIndent.cellToDate.Text = Format(CType(TDate, Date), "dd/MM/yyyy")
            ' The "Fixed" format prints two decimals, so a total of 12.5 shows as 12.50.
            RIndent.cellTotBulkQty.Text = Format(TotQty, "FIXED")

            ' A successful result is an XML string. Any other text is treated as an error message
            ' and thrown together with the procedure name, so the Catch block reports it.
            StoreDetails = Helper.GetResult4StoredProcedure("ssp_GetStoreDetails4PrintOut", CStr(WCode))
            If StoreDetails.Contains("<StoreDetails>") Then
                StoreXML = New XmlDocument
                StoreXML.LoadXml(StoreDetails)
            Else
                Throw New ApplicationException(StoreDetails & "-" & "ssp_GetStoreDetails4PrintOut")
            End If
            ' Only the first Store element is used, and its StoreName and RegionName attributes
            ' must exist.
            StoreNode = StoreXML.SelectSingleNode("//StoreDetails/Store")
            RIndent.cellStore.Text = StoreNode.Attributes("StoreName").Value
            RIndent.cellRegion.Text = StoreNode.Attributes("RegionName").Value

            RIndent.DataSource = DS
            ' The binding paths must match the "Products" table and column names created above.
            RIndent.cellProductName1.DataBindings.Add("Text", DS, "Products.ProductName1")
            RIndent.cellPUnit1.DataBindings.Add("Text", DS, "Products.PUnit1")
            RIndent.cellPendingQty1.DataBindings.Add("Text", DS, "Products.Qty1")
            RIndent.cellProductName2.DataBindings.Add("Text", DS, "Products.ProductName2")
            RIndent.cellPUnit2.DataBindings.Add("Text", DS, "Products.PUnit2")
            RIndent.cellPendingQty2.DataBindings.Add("Text", DS, "Products.Qty2")

            Me.rptViewer.Report = RIndent
            Me.rptViewer.Visible = True

        Catch ex As Exception
            ' Both toolbars are hidden along with the viewer, so no empty report controls appear
            ' beside the error.
            Me.rptViewer.Visible = False
            Response.Write(Helper.FormatErrorMessage(ex, ErrorMsgFormat.HTML_Format))
            Me.rptToolbar.Visible = False
            Me.Reporttoolbar1.Visible = False
        Finally
            ' Con is still Nothing if the page exits early or fails before the connection is
            ' created, so the check avoids a second exception.
            If Not Con Is Nothing Then Con.Close()
        End Try
    End Sub

End Class

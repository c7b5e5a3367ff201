Imports DevExpress.Web.ASPxPivotGrid
Imports System.Data.Common
Imports System.IO
Imports DevExpress.XtraPivotGrid
Imports Fennoren.Shopaid.Data4Sql
Imports DevExpress.Web
Imports Fennoren.Web.Help
Imports Fennoren.Shopaid

Partial Public Class ShowIndentListPivot
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared by Page_Load and the button handlers. Each of them gets the connection, opens it if
    ''' needed and closes it in its Finally block, so it is not left open from one method to the
    ''' next.
    ''' </summary>
    Dim Con As DbConnection
    Dim Cmd As DbCommand
    Dim Adp As DbDataAdapter
    Dim DS As DataSet
    Dim RS As ReportSettings
    ''' <summary>
    ''' LayoutData holds a serialized grid layout, and Cdn holds the filter that finds the saved
    ''' layout row. UserName is filled from ViewState in Page_Load, which ASP.NET runs before the
    ''' click handlers, so the handlers can use it.
    ''' </summary>
    Dim LayoutData, UserName, Cdn As String
    Dim Precision As String
    ''' <summary>
    ''' Format string applied to the four quantity fields of the grid.
    ''' </summary>
    Dim Precision4Qty As String
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' An invalid session gets only the message, and Response.End stops the request before any
        ' query runs.
        If Not Helper.IsValidSession() Then Response.Write(Helper.Message4InvalidSession) : Response.End() : Exit Sub
        Try
            lblErrorMsg.Visible = False
            ' The first request must be a form post that carries FromDate; postbacks find it in
            ' ViewState instead. With neither, the not-found text is written and Con stays
            ' Nothing.
            If Request.Form("FromDate") Is Nothing And ViewState("FromDate") Is Nothing Then
                Response.Write("<h2 style='font-family: Verdana;font-weight: normal;font-size: 14pt;color: maroon;'><I>The resource cannot be found.</I></h2>")
                lblErrorMsg.Visible = True
                pivotGrid.Visible = False
                Rdnpl.Visible = False
            Else
                ' The criteria are copied only on the first request, so exports and the layout
                ' buttons run the same query with the same values on postback.
                If Not IsPostBack Then
                    ViewState("FromDate") = Request.Form("FromDate")
                    ViewState("ToDate") = Request.Form("ToDate")
                    ViewState("WareHouse") = Request.Form("WareHouse")
                    ViewState("UserName") = Session("LoggedUser")
                    ViewState("Type") = Request.Form("Type")
                End If
                Dim FromDate As String = ViewState("FromDate")
                Dim ToDate As String = ViewState("ToDate")
                Dim WareHouse As Object = ViewState("WareHouse")
                UserName = ViewState("UserName")
                ' CInt turns a missing Type into 0, while a non-numeric value throws and ends up
                ' in the outer Catch, which shows the error message.
                Dim Type As Integer = CInt(ViewState("Type"))

                Con = Helper.GetConnection()
                If Con.State <> ConnectionState.Open Then
                    Con.Open()
                End If
                Cmd = Helper.GetCommand
                ' Both precision lookups take Con, so it must be open by this point.
                Precision = Helper.GetStorePrecision(Con, False)
                Precision4Qty = Helper.GetPrecision4Qty(Con, False)
                Cmd.Connection = Con
                Cmd.CommandType = CommandType.StoredProcedure
                Cmd.CommandText = "ssp_IndentListPivot"
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "fDate", FromDate))
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "tDate", ToDate))
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "WCode", WareHouse))
                Cmd.Parameters.Add(Factory.CreateParameter(Con, "Status", Type))
                DS = New DataSet
                Adp = Helper.GetDataAdapter()
                Adp.SelectCommand = Cmd
                ' The query runs on every request, postbacks included, because the DataSet is not
                ' kept between requests and the grid needs a source to bind to.
                Adp.Fill(DS)
                ' Only the first returned table is checked; with zero rows the grid and Rdnpl are
                ' hidden and "NO Records Found" is shown.
                If DS.Tables(0).Rows.Count > 0 Then
                    If Not IsPostBack Then
                        ' Fields are built only on the first request. Quantities go to the data
                        ' area, product and unit columns become rows, and store names become
                        ' columns, so each store gets its own column of quantities.
                        pivotGrid.Fields.Clear()
                        pivotGrid.Fields.AddField(New PivotGridField("IndentQuantity", PivotArea.DataArea))
                        pivotGrid.Fields.AddField(New PivotGridField("SentQuantity", PivotArea.DataArea))
                        pivotGrid.Fields.AddField(New PivotGridField("PendingQty", PivotArea.DataArea))
                        pivotGrid.Fields.AddField(New PivotGridField("ProductCode", PivotArea.RowArea))
                        pivotGrid.Fields.AddField(New PivotGridField("ProductName", PivotArea.RowArea))
                        pivotGrid.Fields.AddField(New PivotGridField("PendingBulkQty", PivotArea.DataArea))
                        pivotGrid.Fields.AddField(New PivotGridField("PurchaseUnit", PivotArea.RowArea))
                        pivotGrid.Fields.AddField(New PivotGridField("UnitDescription", PivotArea.RowArea))
                        pivotGrid.Fields.AddField(New PivotGridField("StoreName", PivotArea.ColumnArea))
                        pivotGrid.Fields("IndentQuantity").CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        pivotGrid.Fields("IndentQuantity").CellFormat.FormatString = Precision4Qty
                        pivotGrid.Fields("SentQuantity").CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        pivotGrid.Fields("SentQuantity").CellFormat.FormatString = Precision4Qty
                        pivotGrid.Fields("PendingQty").CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        pivotGrid.Fields("PendingQty").CellFormat.FormatString = Precision4Qty
                        pivotGrid.Fields("PendingBulkQty").CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                        pivotGrid.Fields("PendingBulkQty").CellFormat.FormatString = Precision4Qty
                        ' The default layout is captured before the user's saved layout is
                        ' applied, so btnClear_Click can restore it later.
                        If Not IsCallback Then
                            ViewState("InitialLayout") = pivotGrid.SaveLayoutToString()
                        End If
                        Try
                            ' Single quotes in the user name are doubled, so O'Neil becomes
                            ' O''Neil inside the filter's string literal.
                            Cdn = "ReportName='indentpages.IndentPivotList' AND UserName = '" & Replace(UserName, "'", "''") & "'"
                            ' When no saved layout exists for this user, the not-found exception
                            ' is swallowed and the default fields stay in place.
                            RS = New ReportSettings(Cdn, Con)
                            LayoutData = RS.Settings
                            pivotGrid.LoadLayoutFromString(LayoutData)
                        Catch psnf As ReportSettingsNotFoundException
                        End Try
                    End If
                    ' Binding runs on every request, because the grid needs data even on postbacks
                    ' where the fields are not rebuilt.
                    pivotGrid.DataSource = DS
                    pivotGrid.DataBind()
                Else
                    pivotGrid.Visible = False
                    Rdnpl.Visible = False
                    lblErrorMsg.Visible = True
                    lblErrorMsg.InnerText = "NO Records Found"

                End If
            End If

        Catch ex As Exception
            ' Any failure replaces the grid and Rdnpl with the formatted error text.
            lblErrorMsg.Visible = True
            lblErrorMsg.InnerText = Helper.FormatErrorMessage(ex)
            pivotGrid.Visible = False
            Rdnpl.Visible = False
        Finally
            ' Con is Nothing when the not-found branch ran or when GetConnection threw.
            If Not Con Is Nothing Then
                Con.Close()
            End If
        End Try
    End Sub

    Protected Sub pivotGrid_FieldValueDisplayText(ByVal sender As Object, ByVal e As DevExpress.Web.ASPxPivotGrid.PivotFieldDisplayTextEventArgs) Handles pivotGrid.FieldValueDisplayText
        Try
            ' Wrapping is turned off each time a field value's text is produced. If e.Field is
            ' Nothing, the exception that follows is ignored.
            e.Field.CellStyle.Wrap = DevExpress.Utils.DefaultBoolean.False
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Renders the grid through the exporter into memory and sends the bytes as the whole response.
    ''' saveAs picks between an attachment (a download) and inline display.
    ''' </summary>
    Private Sub Export(ByVal saveAs As Boolean)
        Try
            Using ms As New MemoryStream()
                ASPxPivotGridExporter1.OptionsPrint.PrintHeadersOnEveryPage = False
                ASPxPivotGridExporter1.OptionsPrint.PrintFilterHeaders = DevExpress.Utils.DefaultBoolean.True
                ASPxPivotGridExporter1.OptionsPrint.PrintColumnHeaders = DevExpress.Utils.DefaultBoolean.True
                ASPxPivotGridExporter1.OptionsPrint.PrintRowHeaders = DevExpress.Utils.DefaultBoolean.True
                ASPxPivotGridExporter1.OptionsPrint.PrintDataHeaders = DevExpress.Utils.DefaultBoolean.True

                Dim exportBytes As Byte()
                Dim ContentType As String = ""
                Dim FileName As String = ""
                Dim Disposition As String

                ' The case numbers must follow the item order of ddlExportFormat: PDF, XLS, MHT,
                ' RTF, text, HTML. Any other index writes nothing, so an empty body goes out with
                ' an empty content type.
                Select Case ddlExportFormat.SelectedIndex
                    Case 0
                        ContentType = "application/pdf"
                        FileName = "PivotTable.pdf"
                        ASPxPivotGridExporter1.ExportToPdf(ms)
                    Case 1
                        ContentType = "application/vnd.ms-excel"
                        FileName = "PivotTable.xls"
                        ASPxPivotGridExporter1.ExportToXls(ms)
                    Case 2
                        ContentType = "multipart/related"
                        FileName = "PivotTable.mht"
                        ASPxPivotGridExporter1.ExportToMht(ms, "utf-8", "IndentPivotList", True)
                    Case 3
                        ContentType = "application/rtf"
                        FileName = "PivotTable.rtf"
                        ASPxPivotGridExporter1.ExportToRtf(ms)
                    Case 4
                        ContentType = "text/plain"
                        FileName = "PivotTable.txt"
                        ASPxPivotGridExporter1.ExportToText(ms)
                    Case 5
                        ContentType = "text/html"
                        FileName = "PivotTable.htm"
                        ASPxPivotGridExporter1.ExportToHtml(ms, "utf-8", "IndentPivotList", True)
                End Select
                ' ToArray copies the whole stream no matter where its position is.
                exportBytes = ms.ToArray()
                If saveAs Then
                    Disposition = "attachment"
                Else
                    Disposition = "inline"
                End If
                Response.Clear()
                Response.Buffer = False
                Response.AppendHeader("Content-Type", ContentType)
                Response.AppendHeader("Content-Transfer-Encoding", "binary")
                Response.AppendHeader("Content-Disposition", (Disposition & "; filename=") + FileName)
                Response.BinaryWrite(exportBytes)
                ' Response.End stops the page, so no page markup follows the file bytes.
                Response.End()
            End Using
        Catch ex As Exception
            ' Rethrown so the calling button handler can show the message.
            Throw ex
        End Try
    End Sub
    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            ' True sends the file as an attachment, which makes the browser offer to save it.
            Export(True)
        Catch ex As Exception
            lblErrorMsg.Visible = True
            lblErrorMsg.InnerText = Helper.FormatErrorMessage(ex, ErrorMsgFormat.PlainText)
        End Try
    End Sub
    Protected Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click
        Try
            ' False sends the file inline, so the browser may open it directly.
            Export(False)
        Catch ex As Exception
            lblErrorMsg.Visible = True
            lblErrorMsg.InnerText = Helper.FormatErrorMessage(ex, ErrorMsgFormat.PlainText)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the grid's current layout for this report and user. If the lookup throws not-found, a
    ''' new record is created with the report name and user; Update then writes it in either case.
    ''' </summary>
    Protected Sub btnSaveSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveSettings.Click
        Try
            Con = Helper.GetConnection()
            If Con.State <> ConnectionState.Open Then
                Con.Open()
            End If
            ' Captures the field arrangement as it stands after the client's changes for this
            ' postback have been applied.
            LayoutData = pivotGrid.SaveLayoutToString()
            Try
                Cdn = "ReportName='indentpages.IndentPivotList' AND UserName = '" & Replace(UserName, "'", "''") & "'"
                RS = New ReportSettings(Cdn, Con)
            Catch ex1 As ReportSettingsNotFoundException
                RS = New ReportSettings(Con)
                RS.ReportName = "indentpages.IndentPivotList"
                RS.UserName = UserName
            End Try
            RS.Settings = LayoutData
            RS.Update()
        Catch ex As Exception
            lblErrorMsg.InnerText = Helper.FormatErrorMessage(ex, ErrorMsgFormat.PlainText)
            pivotGrid.Visible = False
            lblErrorMsg.Visible = True
            Rdnpl.Visible = False
        Finally
            If Not Con Is Nothing Then
                Con.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Deletes this user's saved layout if there is one, then reloads the default layout captured
    ''' on the first request. It rebinds so the restored layout shows the DataSet that Page_Load
    ''' filled during this request.
    ''' </summary>
    Protected Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        Try
            Con = Helper.GetConnection()
            If Con.State <> ConnectionState.Open Then
                Con.Open()
            End If
            Try
                Cdn = "ReportName='indentpages.IndentPivotList' AND UserName = '" & Replace(UserName, "'", "''") & "'"
                RS = New ReportSettings(Cdn, Con)
                ' Nothing is deleted when no saved row exists; the not-found exception is
                ' swallowed and the default layout is still restored.
                RS.Delete()
            Catch ex As ReportSettingsNotFoundException

            End Try
            ' ViewState holds InitialLayout only if the first request returned rows and was not a
            ' callback.
            Dim initialLayout As String = ViewState("InitialLayout")
            pivotGrid.LoadLayoutFromString(initialLayout)
            pivotGrid.DataBind()
        Catch ex As Exception
            lblErrorMsg.InnerText = Helper.FormatErrorMessage(ex, ErrorMsgFormat.PlainText)
            pivotGrid.Visible = False
            lblErrorMsg.Visible = True
            Rdnpl.Visible = False
        Finally
            If Not Con Is Nothing Then
                Con.Close()
            End If
        End Try
    End Sub
End Class

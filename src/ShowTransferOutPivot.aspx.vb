Imports Shopaid4Sql
Imports System.Data
Imports System.Data.Common
Imports Fennoren
Imports Fennoren.Shopaid
Imports Fennoren.Shopaid.Data4Sql
Imports Fennoren.Web.Help
Imports Fennoren.Web.Help.Helper
Imports DevExpress
Imports DevExpress.Web
Imports DevExpress.XtraPivotGrid
Imports DevExpress.Web.ASPxPivotGrid


''' <summary>
''' Code-behind that runs the transfer-out stored procedure for the posted dates and stores, shows
''' the rows in a pivot grid, exports the grid in several formats, and saves, restores or clears a
''' per-user layout stored as report settings.
''' </summary>
Public Class ShowTransferOutPivot
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Con is opened anew by Page_Load and by each settings handler, and their Finally blocks close
    ''' it, so no connection stays open between requests.
    ''' </summary>
    Private Con As DbConnection
    Private Cmd As DbCommand

    Private Adp As DbDataAdapter
    Private DS As DataSet
    ''' <summary>
    ''' RS, LayoutData and Cdn are scratch state for reading or writing the saved layout; Cdn holds
    ''' the filter that matches one report name and one user.
    ''' </summary>
    Private RS As ReportSettings
    Private LayoutData As String
    ''' <summary>
    ''' UserName is refilled from ViewState in Page_Load, which runs before the button handlers, so
    ''' those handlers see the right user.
    ''' </summary>
    Private UserName As String, Cdn As String
    Private Precision As String, Precision4Qty As String
    Private AllToStores As Boolean
    ''' <summary>
    ''' A value of 0 from the export-rights lookup disables both export buttons.
    ''' </summary>
    Private CanExport As Integer


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' An invalid session ends the response at once, so nothing below runs.
        If Not Helper.IsValidSession() Then
            Response.Write(Helper.Message4InvalidSession)
            Response.End()
            Exit Sub
        End If
        Try

            ' The page works only when reached by a form post carrying FromDate, or on a postback
            ' after the first load has copied that value into ViewState; any other request gets a
            ' not-found message.
            If Not Request.Form("FromDate") Is Nothing OrElse Me.ViewState("FromDate") IsNot Nothing Then
            Else
                Response.Write("<h2 style='font-family: Verdana;font-weight: normal;font-size: 14pt;color: maroon;'><I>The resource cannot be found.</I></h2>")
                lblErrorMsg.Visible = True
                pivotGrid.Visible = False
                Rdnpl.Visible = False
                Exit Sub
            End If
            lblErrorMsg.Visible = False
            ' Posted filters are copied into ViewState only on the first load, because later
            ' postbacks come from this page's own buttons and carry no such form fields.
            If Not IsPostBack Then

                Me.ViewState("FromDate") = Request.Form("FromDate")
                Me.ViewState("ToDate") = Request.Form("ToDate")
                Me.ViewState("UserName") = Session("LoggedUser")
                Me.ViewState("Type") = Request.Form("Type")
                Me.ViewState("FromStoreCode") = Request.Form("FromStoreCode")
                Me.ViewState("ToStoreCode") = Request.Form("ToStoreCode")
                Me.ViewState("AllToStores") = Request.Form("AllToStores")
            End If

            Dim FromDate As String = CStr(Me.ViewState("FromDate"))
            Dim ToDate As String = CStr(Me.ViewState("ToDate"))
            UserName = CStr(Me.ViewState("UserName"))
            Dim [Type] As String = CStr(Me.ViewState("Type"))
            ' A missing store code converts to 0, and a non-numeric one throws into the outer
            ' Catch.
            Dim FromStoreCode As Integer = CInt(Me.ViewState("FromStoreCode"))
            Dim ToStoreCode As Object = (Me.ViewState("ToStoreCode"))
            ' A missing flag gives False; a string other than True, False or a number throws.
            AllToStores = CBool(Me.ViewState("AllToStores"))

            Dim typeParam As Object
            ' Type "All" is sent as NULL and any other type as its text, for example "X" is sent
            ' as 'X'; AllToStores likewise replaces the destination store with NULL, leaving the
            ' stored procedure to decide what NULL selects.
            If [Type] = "All" Then
                typeParam = DBNull.Value
            Else
                typeParam = [Type]
            End If
            If AllToStores Then
                ToStoreCode = DBNull.Value
            End If

            Con = GetConnection()
            If Con.State <> ConnectionState.Open Then Con.Open()
            Cmd = GetCommand()
            Precision = GetStorePrecision(Con, False, Nothing, False, Nothing, False, Nothing, 1)
            ' The store's quantity precision becomes the numeric format string for both quantity
            ' cells set up below.
            Precision4Qty = GetStorePrecision4Pivot(CInt(GetWebSettingsOptionValue("Precision4Quantity", CInt(Session("UserStore")), Con, Nothing)))
            CanExport = GetUserRights4Export(Con, UserName)
            If CanExport = 0 Then
                btnSave.Enabled = False
                btnOpen.Enabled = False
            End If

            With Cmd
                .Connection = Con
                .CommandType = CommandType.StoredProcedure
                ' A timeout of 0 lets the procedure run without a time limit.
                .CommandTimeout = 0
                .CommandText = "ssp_GetTransferOutPivot"
                .Parameters.Add(Factory.CreateParameter(Con, "FSCode", FromStoreCode))
                .Parameters.Add(Factory.CreateParameter(Con, "TSCode", ToStoreCode))
                .Parameters.Add(Factory.CreateParameter(Con, "FromDate", FromDate))
                .Parameters.Add(Factory.CreateParameter(Con, "ToDate ", ToDate))
                .Parameters.Add(Factory.CreateParameter(Con, "Type ", typeParam))
            End With

            DS = New DataSet
            Adp = GetDataAdapter()
            Adp.SelectCommand = Cmd
            ' The procedure must return at least one result set, because Tables(0) is read next
            ' and its absence would throw into the outer Catch.
            Adp.Fill(DS)
            If DS.Tables(0).Rows.Count > 0 Then

                ' Fields, areas and formats are defined only on the first load; postbacks just
                ' rebind the freshly filled DataSet to the grid as it already stands.
                If Not IsPostBack Then
                    pivotGrid.Fields.Clear()
                    pivotGrid.Fields.AddField(New PivotGridField("TfrOutQty", PivotArea.DataArea))
                    pivotGrid.Fields.AddField(New PivotGridField("ProductCode", PivotArea.RowArea))
                    pivotGrid.Fields.AddField(New PivotGridField("ProductName", PivotArea.RowArea))
                    pivotGrid.Fields.AddField(New PivotGridField("TfrOutBulkQty", PivotArea.DataArea))
                    pivotGrid.Fields.AddField(New PivotGridField("PUnit", PivotArea.RowArea))
                    pivotGrid.Fields.AddField(New PivotGridField("UnitDesc", PivotArea.RowArea))
                    pivotGrid.Fields.AddField(New PivotGridField("StoreName", PivotArea.ColumnArea))

                    pivotGrid.Fields.Item("TfrOutQty").CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    pivotGrid.Fields.Item("TfrOutQty").CellFormat.FormatString = Precision4Qty
                    pivotGrid.Fields.Item("TfrOutBulkQty").CellFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                    pivotGrid.Fields.Item("TfrOutBulkQty").CellFormat.FormatString = Precision4Qty
                    If Not IsCallback Then
                        ' this is the first visit: the default layout, before a saved one is loaded
                        Me.ViewState("InitialLayout") = pivotGrid.SaveLayoutToString
                    End If
                    ' A user with no saved row raises ReportSettingsNotFoundException, which is
                    ' swallowed so the default layout just built stays in place.
                    Try
                        ' Single quotes in the user name are doubled so the value stays inside its
                        ' quoted literal, for example a'b becomes a''b.
                        Cdn = "ReportName='indentpages.TransferOutPivot' AND UserName = '" & Replace(UserName, "'", "''") & "'"
                        RS = New ReportSettings(Cdn, Con)
                        LayoutData = RS.Settings
                        pivotGrid.LoadLayoutFromString(LayoutData)
                    Catch ex As ReportSettingsNotFoundException
                    End Try

                End If
                ' Binding happens on every request, postbacks included, because DS is refilled
                ' each time and the grid needs its data before it renders or exports.
                pivotGrid.DataSource = DS
                pivotGrid.DataBind()
            Else
                ' An empty first table hides the grid and export panel and shows a no-records
                ' message instead.
                pivotGrid.Visible = False
                Rdnpl.Visible = False
                lblErrorMsg.Visible = True
                lblErrorMsg.InnerText = "NO Records Found"
            End If

        Catch ex As Exception
            lblErrorMsg.Visible = True
            lblErrorMsg.InnerText = FormatErrorMessage(ex, ErrorMsgFormat.Html)
            pivotGrid.Visible = False
            Rdnpl.Visible = False
        Finally
            ' Closing here runs on success, on error and after an early Exit Sub, as long as a
            ' connection was obtained.
            If Not Con Is Nothing Then Con.Close()
        End Try
    End Sub

    Protected Sub pivotGrid_FieldValueDisplayText(ByVal sender As Object,
        ByVal e As PivotFieldDisplayTextEventArgs) Handles pivotGrid.FieldValueDisplayText
        Try
            ' Turns off wrapping in the cell style of the field whose value is being drawn; any
            ' exception is ignored so rendering continues.
            e.Field.CellStyle.Wrap = DevExpress.Utils.DefaultBoolean.False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Renders the grid through the exporter into a memory stream, then replaces the whole page
    ''' response with those bytes.
    ''' </summary>
    Private Sub Export(ByVal saveAs As Boolean)

        Try
            Using stream As New System.IO.MemoryStream()
                ASPxPivotGridExporter1.OptionsPrint.PrintHeadersOnEveryPage = False

                ASPxPivotGridExporter1.OptionsPrint.PrintFilterHeaders = DevExpress.Utils.DefaultBoolean.True
                ASPxPivotGridExporter1.OptionsPrint.PrintColumnHeaders = DevExpress.Utils.DefaultBoolean.True
                ASPxPivotGridExporter1.OptionsPrint.PrintRowHeaders = DevExpress.Utils.DefaultBoolean.True
                ASPxPivotGridExporter1.OptionsPrint.PrintDataHeaders = DevExpress.Utils.DefaultBoolean.True
                Dim ContentType As String = ""
                Dim FileName As String = ""
                ' The dropdown order must match these cases; an index outside 0 to 5 leaves the
                ' content type and file name empty and sends an empty body.
                Select Case ddlExportFormat.SelectedIndex
                    Case 0
                        ContentType = "application/pdf"
                        FileName = "PivotTable.pdf"
                        ASPxPivotGridExporter1.ExportToPdf(stream)
                    Case 1
                        ContentType = "application/vnd.ms-excel"
                        FileName = "PivotTable.xls"
                        ASPxPivotGridExporter1.ExportToXls(stream)
                    Case 2
                        ContentType = "multipart/related"
                        FileName = "PivotTable.mht"
                        ASPxPivotGridExporter1.ExportToMht(stream, "utf-8", "TransferOutPivot", True)
                    Case 3
                        ContentType = "application/rtf"
                        FileName = "PivotTable.rtf"
                        ASPxPivotGridExporter1.ExportToRtf(stream)
                    Case 4
                        ContentType = "text/plain"
                        FileName = "PivotTable.txt"
                        ASPxPivotGridExporter1.ExportToText(stream)
                    Case 5
                        ContentType = "text/html"
                        FileName = "PivotTable.htm"
                        ASPxPivotGridExporter1.ExportToHtml(stream, "utf-8", "TransferOutPivot", True)
                End Select
                Dim bytes() As Byte = stream.ToArray()

                Dim Disposition As String
                ' An attachment disposition makes the browser offer a download, while inline asks
                ' it to open the file in place.
                If saveAs Then
                    Disposition = "attachment"
                Else
                    Disposition = "inline"
                End If
                With Response
                    ' Clearing drops any page output already buffered so only the file bytes are
                    ' sent, and End stops the page from rendering afterwards.
                    .Clear()
                    .Buffer = False
                    .AppendHeader("Content-Type", ContentType)
                    .AppendHeader("Content-Transfer-Encoding", "binary")
                    .AppendHeader("Content-Disposition", Disposition & "; filename=" & FileName)
                    .BinaryWrite(bytes)
                    .End()
                End With
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Serialises the grid's current layout and writes it to the user's settings row, updating it
    ''' if it exists or creating it otherwise.
    ''' </summary>
    Protected Sub btnSaveSettings_Click(sender As Object, e As EventArgs) Handles btnSaveSettings.Click
        Try
            Con = GetConnection()
            If Con.State <> ConnectionState.Open Then Con.Open()

            LayoutData = Me.pivotGrid.SaveLayoutToString()
            Try
                Cdn = "ReportName='indentpages.TransferOutPivot' AND UserName = '" & Replace(UserName, "'", "''") & "'"
                RS = New ReportSettings(Cdn, Con)
            Catch ex As ReportSettingsNotFoundException
                ' No saved row yet, so a new one is created for this report and user; the same
                ' Update call below then writes it.
                RS = New ReportSettings(Con)
                RS.ReportName = "indentpages.TransferOutPivot"
                RS.UserName = UserName
            End Try
            RS.Settings = LayoutData
            RS.Update()

        Catch ex As Exception
            lblErrorMsg.InnerText = Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html)
            pivotGrid.Visible = False
            lblErrorMsg.Visible = True
            Rdnpl.Visible = False
        Finally
            If Not Con Is Nothing Then Con.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Export as a download.
    ''' </summary>
    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            Export(True)
        Catch ex As Exception
            lblErrorMsg.Visible = True
            lblErrorMsg.InnerText = Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html)
        End Try
    End Sub

    ''' <summary>
    ''' Export for viewing in the browser.
    ''' </summary>
    Protected Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click
        Try
            Export(False)
        Catch ex As Exception
            lblErrorMsg.Visible = True
            lblErrorMsg.InnerText = Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the user's saved layout, if any, and returns the grid to the default arrangement.
    ''' </summary>
    Protected Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        Try
            Con = GetConnection()
            If Con.State <> ConnectionState.Open Then Con.Open()
            Try
                Cdn = "ReportName='indentpages.TransferOutPivot' AND UserName = '" & Replace(UserName, "'", "''") & "'"
                RS = New ReportSettings(Cdn, Con)
                RS.Delete()
            Catch ex As ReportSettingsNotFoundException
            End Try
            ' InitialLayout was captured on the first load, before any saved layout was applied,
            ' so loading it restores the default field arrangement.
            Dim initialLayout As String = CStr(Me.ViewState("InitialLayout"))
            pivotGrid.LoadLayoutFromString(initialLayout)
            pivotGrid.DataBind()
        Catch ex As Exception
            lblErrorMsg.InnerText = Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html)
            pivotGrid.Visible = False
            lblErrorMsg.Visible = True
            Rdnpl.Visible = False
        Finally
            If Not Con Is Nothing Then Con.Close()
        End Try
    End Sub
End Class

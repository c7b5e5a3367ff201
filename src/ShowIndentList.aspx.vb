Imports System.Web.UI
Imports DevExpress.XtraReports.Web
Imports System.Data.Common

Imports Fennoren
Imports Fennoren.Web.Help
Imports Fennoren.Shopaid
Imports Fennoren.ShopaidExceptions
Imports Fennoren.Shopaid.Data4Sql
Imports Fennoren.ShopaidInterfaces
Imports System.Web.UI.WebControls
Imports DevExpress.Web
Imports DevExpress.Web.ASPxHiddenField
Imports DevExpress.Web.ASPxRoundPanel
Imports DevExpress.Web.ASPxGridView
Imports DevExpress.Web.ASPxPivotGrid
Imports DevExpress.Web.ASPxGridLookup
Imports DevExpress.PivotGrid.PivotGridField
Imports DevExpress.Web.ASPxEditors
Imports DevExpress.Web.ASPxPivotGrid.Export.ExportHelper
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraPrinting
Imports System.Data
Imports DevExpress.XtraPrinting.Export.Pdf
Imports DevExpress.Data
Imports System.Web.UI.WebControls.WebControl
Imports System.Math
Imports AutoSuggestBox
Imports DevExpress.XtraPrinting.BrickStyle
Imports DevExpress.Utils

''' <summary>
''' Shows a report grid of indent records filtered by date range, store, region, zone, warehouse,
''' status, type and store type, cluster and brand, and lets the user export it or save, load and
''' clear a per-user grid layout. Page_Load receives the filters from a form post on the first
''' request and keeps them in ViewState for later postbacks. It resolves store and region details,
''' queries the indent list, binds the grid and builds its title and summaries. The export and
''' settings buttons run after Page_Load in the same request and rely on the PageTitle, UserName and
''' LoggedUser values it set. Page_Load closes its connection at the end, so each handler that needs
''' the database opens and closes its own.
''' </summary>
Public Class ShowIndentList
    Inherits System.Web.UI.Page

    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents ASPxRoundPanel2 As Global.DevExpress.Web.ASPxRoundPanel
    Protected WithEvents PanelContent1 As Global.DevExpress.Web.PanelContent
    Protected WithEvents listExportFormat As Global.DevExpress.Web.ASPxComboBox
    Protected WithEvents btnSave As Global.DevExpress.Web.ASPxButton
    Protected WithEvents btnOpen As Global.DevExpress.Web.ASPxButton
    Protected WithEvents btnSaveSettings As Global.DevExpress.Web.ASPxButton
    Protected WithEvents btnClear As Global.DevExpress.Web.ASPxButton
    Protected WithEvents button1 As Global.DevExpress.Web.ASPxButton
    Protected WithEvents IndentList As Global.DevExpress.Web.ASPxGridView
    Protected WithEvents ASPxGridViewExporter1 As Global.DevExpress.Web.ASPxGridViewExporter
    Protected WithEvents hdnMsg As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    ''' <summary>
    ''' Shared by Page_Load, the settings handlers, the export brick handler and
    ''' IsCachingSetInReports; each user opens it and closes it in a Finally block.
    ''' </summary>
    Dim Con As DbConnection

    ''' <summary>
    ''' Set only when a single store is chosen; later code reads S.IsWarehouse only behind an
    ''' AllStores = False check.
    ''' </summary>
    Private S As Store
    Private fromDate As String
    Private toDate As String
    ''' <summary>
    ''' Holds either a store code or DBNull.Value, so it can go straight into a query parameter; it
    ''' is cleared to DBNull when the chosen store is a warehouse.
    ''' </summary>
    Private StoreCode As Object
    Private Type As Object
    Private DateType As Object
    Private ZoneCode As Object
    Private AllStores As Boolean
    Private AllZones As Boolean
    Private AllRegions As Boolean
    Private regionCode As Object
    Private Status As String
    ''' <summary>
    ''' Receives the store code when the single chosen store is a warehouse, otherwise DBNull.Value.
    ''' </summary>
    Private WarehouseCode As Object
    ''' <summary>
    ''' Key for the GridTitleAlignment web-settings lookups; Page_Load replaces the posted value
    ''' with the store code when one store is chosen.
    ''' </summary>
    Private LoggedUser As Object
    ''' <summary>
    ''' Precision and Precision4Qty are display format strings from Helper, applied to value columns
    ''' and quantity columns. PageTitle keeps HTML line breaks, and PageTitle1 is its plain-text
    ''' form for export.
    ''' </summary>
    Private PageTitle, PageTitle1, TitleName, Precision, Precision4Qty As String
    Private RS As ReportSettings
    Private LayoutData As String
    Private UserName As String
    Private StoreName As String
    Private RegionName As String
    Private Cdn As String
    Private ZoneName As String
    Private R As Region
    ''' <summary>
    ''' Row count of the first query, used only to decide whether anything is shown.
    ''' </summary>
    Private DSCount As Object
    Private DS As DataSet
    Private StoreType As Object
    Private StoreCluster As Object
    Private StoreBrand As Object

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Hash As New Hashtable
        Dim Param As Object
        Dim indentQtySummary As ASPxSummaryItem
        Dim sentQtySummary As ASPxSummaryItem
        Dim toBeSentSummary As ASPxSummaryItem
        Dim requestedValueSummary As ASPxSummaryItem
        Dim sentValueGroupSummary As ASPxSummaryItem
        Dim sentValueSummary As ASPxSummaryItem
        Dim requestedValueGroupSummary As ASPxSummaryItem
        Try
            hdnMsg.Value = ""
            ' The page needs the filters either in a fresh form post or in ViewState from an
            ' earlier request; opening it directly shows a not-found message and hides the grid.
            If (Request.Form("fromDate") Is Nothing) And (Me.ViewState("fromDate") Is Nothing) Then
                Response.Write("<h2 style='font-family: Verdana;font-weight: normal;font-size: 14pt;color: maroon;'><I>The resource cannot be found.</I></h2>")
                IndentList.Visible = False
                ASPxRoundPanel2.Visible = False
                Return
            End If

            Con = Helper.GetConnection
            If Not Con.State = ConnectionState.Open Then
                Con.Open()
            End If

            ' Only the first request carries the form post, so the filters are copied into
            ' ViewState; postbacks from the export and settings buttons rebuild the same query
            ' from there.
            If Not IsPostBack Then
                Me.ViewState("fromDate") = Request.Form("fromDate")
                Me.ViewState("toDate") = Request.Form("toDate")
                Me.ViewState("StoreCode") = Request.Form("StoreCode")
                Me.ViewState("AllStores") = Request.Form("AllStores")
                Me.ViewState("regionCode") = Request.Form("regionCode")
                Me.ViewState("regionName") = Request.Form("regionName")
                Me.ViewState("ZoneName") = Request.Form("ZoneName")
                Me.ViewState("AllRegion") = Request.Form("AllRegion")
                Me.ViewState("Status") = Request.Form("Status")
                Me.ViewState("Type") = Request.Form("Type")
                ' UserName comes from the session and keys the saved layout record; LoggedUser
                ' comes from the posted form.
                Me.ViewState("UserName") = Session("LoggedUser")
                Me.ViewState("LoggedUser") = Request.Form("LoggedUser")
                Me.ViewState("DateType") = Request.Form("DateType")
                Me.ViewState("AllZones") = Request.Form("AllZones")
                Me.ViewState("ZoneCode") = Request.Form("ZoneCode")
                Me.ViewState("AllTypes") = Request.Form("AllTypes")
                Me.ViewState("StoreType") = Request.Form("StoreType")
                Me.ViewState("AllClusters") = Request.Form("AllClusters")
                Me.ViewState("StoreCluster") = Request.Form("StoreCluster")
                Me.ViewState("AllBrands") = Request.Form("AllBrands")
                Me.ViewState("StoreBrand") = Request.Form("StoreBrand")
            End If

            fromDate = CStr(Me.ViewState("fromDate"))
            toDate = CStr(Me.ViewState("toDate"))
            StoreCode = Me.ViewState("StoreCode")
            AllStores = CBool(Me.ViewState("AllStores"))
            regionCode = Me.ViewState("regionCode")
            AllRegions = CBool(Me.ViewState("AllRegion"))
            Status = CStr(Me.ViewState("Status"))
            Type = Me.ViewState("Type")
            UserName = CStr(Me.ViewState("UserName"))
            LoggedUser = Me.ViewState("LoggedUser")
            AllZones = CBool(Me.ViewState("AllZones"))
            ZoneName = CStr(Me.ViewState("ZoneName"))
            DateType = Me.ViewState("DateType")
            RegionName = CStr(Me.ViewState("RegionName"))
            StoreName = CStr(Me.ViewState("StoreName"))
            ' Each "All" flag swaps the filter for DBNull.Value instead of a code. Otherwise the
            ' posted text is converted to an integer, and a blank or non-numeric value throws into
            ' the outer Catch.
            If AllZones = True Then
                ZoneCode = DBNull.Value
            Else
                ZoneCode = Convert.ToInt32(Me.ViewState("ZoneCode"))
            End If

            If Me.ViewState("AllTypes") = True Then
                StoreType = DBNull.Value
            Else
                StoreType = Convert.ToInt32(Me.ViewState("StoreType"))
            End If

            If Me.ViewState("AllClusters") = True Then
                StoreCluster = DBNull.Value
            Else
                StoreCluster = Convert.ToInt32(Me.ViewState("StoreCluster"))
            End If

            If Me.ViewState("AllBrands") = True Then
                StoreBrand = DBNull.Value
            Else
                StoreBrand = Convert.ToInt32(Me.ViewState("StoreBrand"))
            End If

            If AllRegions = True Then
                regionCode = DBNull.Value
            End If

            ' When one store is chosen, LoggedUser is overwritten with the store code, so the
            ' title lookup and the alignment settings use the store as their key.
            If AllStores = True Then
                StoreCode = DBNull.Value
            Else
                LoggedUser = StoreCode
            End If

            ' Loads the chosen store's row by code, with a row lock, through a parameterised
            ' condition.
            If AllStores = False Then
                Hash = New Hashtable
                Hash.Add("StoreCode", Factory.CreateParameter(Con, "StoreCode", StoreCode))
                S = New Store("StoreCode= @StoreCode", Con, Nothing, False, DBRowLockType.RowLock, False, Hash)
            End If

            ' A warehouse is split out only when a specific zone, region and store are all chosen.
            ' For example, choosing warehouse 12 gives SCode = DBNull and WCode = 12. In every
            ' other case WCode is DBNull and StoreCode keeps its value.
            If (AllZones = False) AndAlso (AllRegions = False) AndAlso (AllStores = False) Then
                If S.IsWarehouse = True Then
                    WarehouseCode = StoreCode
                    StoreCode = DBNull.Value
                Else
                    WarehouseCode = DBNull.Value
                End If
            Else
                WarehouseCode = DBNull.Value
            End If

            ' StoreName is taken from the store row only for a non-warehouse store; otherwise it
            ' keeps whatever ViewState supplied.
            If (AllStores = False) AndAlso (S.IsWarehouse = False) Then
                StoreName = S.StoreName
            End If

            ' The region row is read only for a specific region, to supply the name shown in the
            ' title.
            If AllRegions = False Then
                Hash = New Hashtable
                Hash.Add("RegionCode", Factory.CreateParameter(Con, "RegionCode", regionCode))
                R = New Region("RegionCode= @RegionCode", Con, Nothing, False, DBRowLockType.RowLock, False, Hash)
                RegionName = R.RegionName
            End If

            ' The precision key is a specific code only when both a store and a region are chosen.
            ' With a warehouse chosen but AllZones true, WarehouseCode is still DBNull, so Param
            ' becomes DBNull even though StoreCode holds the code. IIf evaluates both branches,
            ' which is harmless here because both are plain fields.
            Param = If((AllStores = False) AndAlso (AllRegions = False), IIf(S.IsWarehouse, WarehouseCode, StoreCode), DBNull.Value)
            Precision = Helper.GetStorePrecision(Con, AllStores, Param, AllRegions, regionCode, False, Nothing, 0)
            Precision4Qty = Helper.GetPrecision4Qty(Con, AllStores, Param, AllRegions, regionCode, False, Nothing, 0)
            ' The keys are the parameter names that IndentHelper.GetIndentList reads. Unused
            ' filters carry DBNull.Value, not Nothing.
            Hash = New System.Collections.Hashtable
            Hash.Add("fDate", fromDate)
            Hash.Add("tDate", toDate)
            Hash.Add("SCode", StoreCode)
            Hash.Add("RCode", regionCode)
            Hash.Add("WCode", WarehouseCode)
            Hash.Add("Status", Status)
            Hash.Add("Type", Type)
            Hash.Add("ZCode", ZoneCode)
            Hash.Add("SType", StoreType)
            Hash.Add("SCluster", StoreCluster)
            Hash.Add("SBrand", StoreBrand)

            ' This first result is used only for the empty check and the summary condition. With
            ' zero rows the page writes a message, hides the grid and panel, and stops before
            ' binding.
            DS = IndentHelper.GetIndentList(Con, Hash)
            DSCount = DS.Tables(0).Rows.Count
            If DSCount = 0 Then
                Response.Write("No Records Found")
                IndentList.Visible = False
                ASPxRoundPanel2.Visible = False
                Return
            End If

            Hash.Add("fDate", fromDate)
            Hash.Add("tDate", toDate)
            Hash.Add("SCode", StoreCode)
            Hash.Add("RCode", regionCode)
            Hash.Add("WCode", WarehouseCode)
            Hash.Add("Status", Status)
            Hash.Add("Type", Type)
            Hash.Add("ZCode", ZoneCode)
            Hash.Add("SType", StoreType)
            Hash.Add("SCluster", StoreCluster)
            Hash.Add("SBrand", StoreBrand)
            ' The grid is bound to a fresh result of GetIndentList, not to DS.
            IndentList.DataSource = IndentHelper.GetIndentList(Con, Hash)
            IndentList.DataBind()
            TitleName = "<br/>IndentList Report"
            ' The helper builds the heading from the region, store and user. The date range is
            ' appended by parsing the stored strings with CDate under the current culture and
            ' reformatting them as dd/MM/yyyy. A date that fails to parse throws into the outer
            ' Catch.
            PageTitle = IndentHelper.GetGridTitle(Con, TitleName, Nothing, "", regionCode, RegionName, StoreCode, StoreName, LoggedUser)
            PageTitle = PageTitle & "<br/>From " & Format(CDate(fromDate), "dd/MM/yyyy") & " To " & Format(CDate(toDate), "dd/MM/yyyy") & ""
            IndentList.SettingsText.Title = PageTitle
            IndentList.Settings.ShowTitlePanel = True
            ' The option value 0 means left, 1 means center and anything else means right. The
            ' setting is queried again for the second comparison.
            If Helper.GetWebSettingsOptionValue("GridTitleAlignment", LoggedUser, Con, Nothing) = 0 Then
                IndentList.Styles.TitlePanel.HorizontalAlign = HorizontalAlign.Left
            ElseIf Helper.GetWebSettingsOptionValue("GridTitleAlignment", LoggedUser, Con, Nothing) = 1 Then
                IndentList.Styles.TitlePanel.HorizontalAlign = HorizontalAlign.Center
            Else
                IndentList.Styles.TitlePanel.HorizontalAlign = HorizontalAlign.Right
            End If

            ' Captures the layout before summaries and any saved user layout are applied, so
            ' btnClear_Click can return to this default later.
            If (IsPostBack = False) And (IsCallback = False) Then
                Me.ViewState("InitialLayout") = IndentList.SaveClientLayout()
            End If

            ' Summaries are added only on the first request. The quantity totals use Precision4Qty
            ' and the value totals use Precision. Group summaries cover only the two value
            ' columns. Each FieldName must match a dataset column exactly, including the spelling
            ' NetStkValueRequsted.
            If Not IsPostBack Then
                If DS.Tables(0).Rows.Count > 0 Then
                    indentQtySummary = New ASPxSummaryItem
                    indentQtySummary.FieldName = "IndentQuantity"
                    indentQtySummary.ShowInColumn = "IndentQuantity"
                    indentQtySummary.DisplayFormat = Precision4Qty
                    indentQtySummary.SummaryType = SummaryItemType.Sum
                    IndentList.TotalSummary.Add(indentQtySummary)
                    sentQtySummary = New ASPxSummaryItem
                    sentQtySummary.FieldName = "SentQuantity"
                    sentQtySummary.ShowInColumn = "SentQuantity"
                    sentQtySummary.DisplayFormat = Precision4Qty
                    sentQtySummary.SummaryType = SummaryItemType.Sum
                    IndentList.TotalSummary.Add(sentQtySummary)
                    requestedValueSummary = New ASPxSummaryItem
                    requestedValueSummary.FieldName = "NetStkValueRequsted"
                    requestedValueSummary.ShowInColumn = "NetStkValueRequsted"
                    requestedValueSummary.DisplayFormat = Precision
                    requestedValueSummary.SummaryType = SummaryItemType.Sum
                    IndentList.TotalSummary.Add(requestedValueSummary)
                    sentValueSummary = New ASPxSummaryItem
                    sentValueSummary.FieldName = "NetStkValueSent"
                    sentValueSummary.ShowInColumn = "NetStkValueSent"
                    sentValueSummary.DisplayFormat = Precision
                    sentValueSummary.SummaryType = SummaryItemType.Sum
                    IndentList.TotalSummary.Add(sentValueSummary)
                    toBeSentSummary = New ASPxSummaryItem
                    toBeSentSummary.FieldName = "ToBeSent"
                    toBeSentSummary.ShowInColumn = "ToBeSent"
                    toBeSentSummary.DisplayFormat = Precision4Qty
                    toBeSentSummary.SummaryType = SummaryItemType.Sum
                    IndentList.TotalSummary.Add(toBeSentSummary)
                    requestedValueGroupSummary = New ASPxSummaryItem
                    requestedValueGroupSummary.FieldName = "NetStkValueRequsted"
                    requestedValueGroupSummary.ShowInColumn = "NetStkValueRequsted"
                    requestedValueGroupSummary.DisplayFormat = Precision
                    requestedValueGroupSummary.SummaryType = SummaryItemType.Sum
                    IndentList.GroupSummary.Add(requestedValueGroupSummary)
                    sentValueGroupSummary = New ASPxSummaryItem
                    sentValueGroupSummary.FieldName = "NetStkValueSent"
                    sentValueGroupSummary.ShowInColumn = "NetStkValueSent"
                    sentValueGroupSummary.DisplayFormat = Precision
                    sentValueGroupSummary.SummaryType = SummaryItemType.Sum
                    IndentList.GroupSummary.Add(sentValueGroupSummary)
                End If

                ' A saved layout for this report and user, if one exists, replaces the default.
                ' The user name goes into a condition string with single quotes doubled, so O'Neil
                ' becomes O''Neil.
                Try
                    Cdn = "ReportName='Indent.IndentList' AND UserName = '" & Replace(UserName, "'", "''") & "'"
                    RS = New ReportSettings(Cdn, Con)
                    LayoutData = RS.Settings
                    IndentList.LoadClientLayout(LayoutData)
                Catch ex As ReportSettingsNotFoundException
                End Try
            End If

            ' Repeats the title alignment mapping after any saved layout has been loaded.
            If Helper.GetWebSettingsOptionValue("GridTitleAlignment", LoggedUser, Con, Nothing) = 0 Then
                IndentList.Styles.TitlePanel.HorizontalAlign = HorizontalAlign.Left
            ElseIf Helper.GetWebSettingsOptionValue("GridTitleAlignment", LoggedUser, Con, Nothing) = 1 Then
                IndentList.Styles.TitlePanel.HorizontalAlign = HorizontalAlign.Center
            Else
                IndentList.Styles.TitlePanel.HorizontalAlign = HorizontalAlign.Right
            End If

        Catch ex As Exception
            ' Errors are placed in the hidden field for the client page to show, and the grid and
            ' panel are hidden.
            hdnMsg.Value = Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html)
            IndentList.Visible = False
            ASPxRoundPanel2.Visible = False
        Finally
            ' Con may still be Nothing if Helper.GetConnection itself failed, hence the check.
            If Not Con Is Nothing Then
                Con.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Turns off wrapping for every cell of each rendered grid row, so long values stay on one
    ''' line.
    ''' </summary>
    Protected Sub IndentList_HtmlRowCreated(ByVal sender As Object, ByVal e As ASPxGridViewTableRowEventArgs) Handles IndentList.HtmlRowCreated
        Try
            For Each cell As TableCell In e.Row.Cells
                cell.Wrap = False
            Next cell
        Catch ex As Exception
            Response.Write(Fennoren.Web.Help.Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html))
        End Try
    End Sub

    Protected Sub IndentList_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles IndentList.DataBound
        ' Applies the precision formats to the data cells. Each named column must exist and be a
        ' GridViewDataColumn, or TryCast yields Nothing and the property access throws.
        TryCast(DirectCast(sender, ASPxGridView).Columns("IndentQuantity"), GridViewDataColumn).PropertiesEdit.DisplayFormatString = Precision4Qty
        TryCast(DirectCast(sender, ASPxGridView).Columns("SentQuantity"), GridViewDataColumn).PropertiesEdit.DisplayFormatString = Precision4Qty
        TryCast(DirectCast(sender, ASPxGridView).Columns("MRP"), GridViewDataColumn).PropertiesEdit.DisplayFormatString = Precision
        TryCast(DirectCast(sender, ASPxGridView).Columns("NetStkValueRequsted"), GridViewDataColumn).PropertiesEdit.DisplayFormatString = Precision
        TryCast(DirectCast(sender, ASPxGridView).Columns("NetStkValueSent"), GridViewDataColumn).PropertiesEdit.DisplayFormatString = Precision
    End Sub

    ''' <summary>
    ''' Exports the grid in the format chosen in listExportFormat; saveAs True sends the file as a
    ''' download and False opens it in the browser. It needs PageTitle, so Page_Load must have run
    ''' through to the title in this request; otherwise the Replace call throws.
    ''' </summary>
    Private Sub Export(ByVal saveAs As Boolean)
        Try
            Dim fileName As String = "IndentList"
            ' Export formats do not render HTML, so <br/> becomes a line break and &nbsp; becomes
            ' a plain space in the exported title.
            PageTitle1 = PageTitle.Replace("<br/>", ControlChars.CrLf)
            IndentList.SettingsText.Title = PageTitle1.Replace("&nbsp;", " ")
            ' Index 0 is PDF, 1 is XLS and 2 is RTF; any other index writes nothing.
            Select Case listExportFormat.SelectedIndex
                Case 0
                    ASPxGridViewExporter1.WritePdfToResponse(fileName, saveAs)
                Case 1
                    ASPxGridViewExporter1.WriteXlsToResponse(fileName, saveAs)
                Case 2
                    ASPxGridViewExporter1.WriteRtfToResponse(fileName, saveAs)
            End Select
        Catch ex As Exception
            ' Rethrown so the calling button handler can write the formatted message.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Opens the export inline, without a save prompt.
    ''' </summary>
    Protected Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click
        Try
            Export(False)
        Catch ex As Exception
            Response.Write(Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html))
        End Try
    End Sub

    ''' <summary>
    ''' Sends the export as a file to save.
    ''' </summary>
    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try
            Export(True)
        Catch ex As Exception
            Response.Write(Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html))
        End Try
    End Sub

    ''' <summary>
    ''' Stores the grid's current client layout, including any grouping, sorting or column changes,
    ''' as the per-user record for this report. The handler runs after Page_Load has closed Con, so
    ''' it reopens a connection.
    ''' </summary>
    Protected Sub btnSaveSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click, btnSaveSettings.Click
        Try
            Con = Helper.GetConnection
            If Not Con.State = ConnectionState.Open Then
                Con.Open()
            End If

            LayoutData = IndentList.SaveClientLayout
            ' Updates the existing record when one is found. Otherwise a new record is created
            ' with the report name and user name as its keys before Update persists it.
            Try
                Cdn = "ReportName='Indent.IndentList' AND UserName = '" & Replace(UserName, "'", "''") & "'"
                RS = New ReportSettings(Cdn, Con)
            Catch ex As ReportSettingsNotFoundException
                RS = New ReportSettings(Con)
                RS.ReportName = "Indent.IndentList"
                RS.UserName = UserName
            End Try

            RS.Settings = LayoutData
            RS.Update()
        Catch ex As Exception
            hdnMsg.Value = Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html)
            IndentList.Visible = False
            ASPxRoundPanel2.Visible = False
        Finally
            If Not Con Is Nothing Then Con.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the user's saved layout and restores the layout captured on the first request. The
    ''' grid is bound again because Page_Load has already bound it before this handler runs.
    ''' </summary>
    Protected Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        Try
            Dim layout As String
            Con = Helper.GetConnection
            If Not Con.State = ConnectionState.Open Then
                Con.Open()
            End If

            Try
                Cdn = "ReportName='Indent.IndentList' AND UserName = '" & Replace(UserName, "'", "''") & "'"
                RS = New ReportSettings(Cdn, Con)
                RS.Delete()
            Catch ex1 As ReportSettingsNotFoundException
            End Try
            ' InitialLayout exists only if the first request reached the layout capture; otherwise
            ' the cast yields Nothing.
            layout = CStr(Me.ViewState("InitialLayout"))
            IndentList.LoadClientLayout(layout)
            IndentList.DataBind()

        Catch ex As Exception
            hdnMsg.Value = Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html)
            IndentList.Visible = False
            ASPxRoundPanel2.Visible = False
            ASPxRoundPanel2.Visible = False
        Finally
            If Not Con Is Nothing Then
                Con.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets the alignment of the exported title row to match the on-screen title setting: 0 is
    ''' near, 1 is center and anything else is far. Other row types are left unchanged. A connection
    ''' is opened and closed for each brick rendered.
    ''' </summary>
    Private Sub ASPxGridViewExporter1_RenderBrick(ByVal sender As Object, ByVal e As ASPxGridViewExportRenderingEventArgs) Handles ASPxGridViewExporter1.RenderBrick
        Try
            Con = Helper.GetConnection
            If Not Con.State = ConnectionState.Open Then Con.Open()
            If e.RowType = GridViewRowType.Title Then
                If Helper.GetWebSettingsOptionValue("GridTitleAlignment", LoggedUser, Con, Nothing) = 0 Then
                    e.BrickStyle.SetAlignment(HorzAlignment.Near, VertAlignment.Center)
                ElseIf Helper.GetWebSettingsOptionValue("GridTitleAlignment", LoggedUser, Con, Nothing) = 1 Then
                    e.BrickStyle.SetAlignment(HorzAlignment.Center, VertAlignment.Center)
                Else
                    e.BrickStyle.SetAlignment(HorzAlignment.Far, VertAlignment.Center)
                End If
            End If

        Catch ex As Exception
            ' Errors go back to the export call and then on to the button handler's message
            ' output.
            Throw ex
        Finally
            If Not Con Is Nothing Then Con.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the UseCachingInReports option keyed by StoreCode; Val turns the setting into a
    ''' number, and any nonzero value means caching is on. Con must be open when it is called.
    ''' </summary>
    Private Function IsCachingSetInReports() As Boolean
        Return (Val(Helper.GetWebSettingsOptionValue("UseCachingInReports", StoreCode, Con, Nothing)) <> 0)
    End Function
End Class

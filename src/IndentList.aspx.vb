' Prepares the first view of an indent list page. Page_Load checks the session first; an invalid
' session gets a message and the request is ended. On the first load it opens a connection and
' fills the zone, region, store and store type, cluster and brand selectors from session values.
' It then locks them according to the user's data access level and exposes report rights, the
' warehouse flag, download options and export rights to the client. The IsStoreSpecfic field must
' be set by the access level switch before the report rights are fetched.
Imports System.Web.Mail
Imports Fennoren.Shopaid
Imports Fennoren.Shopaid4Sql
Imports Fennoren.Web.Help
Public Class IndentList
    Inherits System.Web.UI.Page
    Private UserStr As String
    Private Script As String
    ''' <summary>
    ''' Opened on the first load only, and closed in that block's Finally, so it is never left open
    ''' between requests.
    ''' </summary>
    Private Con As System.Data.Common.DbConnection = Nothing
    ''' <summary>
    ''' Set only when the access level is 3; it changes what GetReportRights returns.
    ''' </summary>
    Private IsStoreSpecfic As Boolean = False

#Region " Web Form Designer Generated Code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load, Me.Load
        Dim UserStoreCode As Integer = CInt(Session("UserStore"))
        Dim Params As Hashtable
        Dim objStore As Data4Sql.Store
        Try
            If Not Helper.IsValidSession(Request, Application, True) Then
                Try
                    Response.Write(Helper.Message4InvalidSession)
                    Response.End()
                Catch exSession As Exception
                Finally
                    ' Whether or not Response.End succeeds, the response is flushed, later output
                    ' is suppressed and the request is completed, so no page markup follows the
                    ' message.
                    Response.Flush()
                    Response.SuppressContent = True
                    System.Web.HttpContext.Current.ApplicationInstance.CompleteRequest()
                    System.Threading.Thread.Sleep(1)
                End Try
                ' Returns before any database or control setup runs for the rejected request.
                Exit Sub
            End If

            ' Postbacks skip all setup and keep the control and hidden field values from the
            ' previous round trip.
            If Not IsPostBack Then
                Try
                    Con = Helper.GetConnection()
                    If Not Con.State = ConnectionState.Open Then Con.Open()

                    If Session("UserStore").ToString() = "" Then
                        Response.Write("<Font Style='color:red;font-family:MS Sans Serif;font-size:xx-small;font-weight:bold'><B>Your Session has been Expired, Please Login Again</B></Font>")
                        Response.End()
                    End If

                    ASBZone.SelectedValue = CStr(Session("UserZone"))
                    ASBZone.Text = CStr(Session("UserZoneName"))
                    ASBRegion.SelectedValue = CStr(Session("UserRegion"))
                    ASBRegion.Text = CStr(Session("UserRegionName"))
                    ASBStore.SelectedValue = CStr(Session("UserStore"))
                    ASBStore.Text = CStr(Session("UserStoreName"))
                    ASBStoreType.SelectedValue = CStr(Session("UserStoreType"))
                    ASBStoreType.Text = CStr(Session("UserStoreTypeName"))
                    ASBStoreCluster.SelectedValue = CStr(Session("UserStoreCluster"))
                    ASBStoreCluster.Text = CStr(Session("UserStoreClusterName"))
                    ASBStoreBrand.SelectedValue = CStr(Session("UserStoreBrand"))
                    ASBStoreBrand.Text = CStr(Session("UserStoreBrandName"))

                    ' Each higher level locks more filters. Level 1 fixes the zone, level 2 also
                    ' fixes the region, and level 3 also fixes the store. Level 0 and any other
                    ' value leave them editable.
                    Select Case Session("DataAccessLevel")
                        Case 0
                        Case 1
                            chkAllZones.Disabled = True
                            ASBZone.Enabled = False
                        Case 2
                            chkAllZones.Disabled = True
                            ASBZone.Enabled = False
                            chkAllRegions.Disabled = True
                            ASBRegion.Enabled = False
                        Case 3
                            IsStoreSpecfic = True
                            chkAllZones.Disabled = True
                            ASBZone.Enabled = False
                            ASBRegion.Enabled = False
                            chkAllRegions.Disabled = True
                            ASBStore.Enabled = False
                            chkAllStores.Disabled = True
                    End Select

                    ' Store type, cluster and brand always come from the session and can't be
                    ' changed on this page.
                    ASBStoreType.Enabled = False
                    ASBStoreCluster.Enabled = False
                    ASBStoreBrand.Enabled = False

                    ' A nonzero session value means the user is tied to one store type, so the
                    ' "all" box is disabled. A value of 0 checks "all" instead. For example, "0"
                    ' gives CDbl 0, which checks chkAllStoreTypes.
                    If CDbl(ASBStoreType.SelectedValue) <> 0 Then
                        chkAllStoreTypes.Disabled = True
                    Else
                        chkAllStoreTypes.Checked = True
                    End If
                    If CDbl(ASBStoreCluster.SelectedValue) <> 0 Then
                        chkAllStoreClusters.Disabled = True
                    Else
                        chkAllStoreClusters.Checked = True
                    End If
                    If CDbl(ASBStoreBrand.SelectedValue) <> 0 Then
                        chkAllStoreBrands.Disabled = True
                    Else
                        chkAllStoreBrands.Checked = True
                    End If

                    UserStr = Helper.GetReportRights(IsStoreSpecfic)
                    ' The rights string is placed inside single quotes as the global variable
                    ' g_ReportRights for the page's client script.
                    Script = "<script language='javascript'>var g_ReportRights='" & UserStr & "';</script>"
                    ClientScript.RegisterClientScriptBlock(Me.GetType(), "ClientScript", Script)

                    hdnUserName.Value = CStr(Session("LoggedUser"))
                    hdnLoggedUser.Value = CStr(Session("UserStore"))

                    Params = New Hashtable
                    Params.Add("StoreCode", Factory.CreateParameter(Con, "StoreCode", Session("UserStore")))
                    ' Loads the user's store row through a parameterized filter with no row lock,
                    ' only to read its warehouse flag.
                    objStore = New Data4Sql.Store("StoreCode= @StoreCode", Con, Nothing, False, DBRowLockType.NoLock, False, Params)
                    hdnIsWarehouse.Value = CStr(objStore.IsWarehouse)

                    hdnIsEnableJavaDownload.Value = CStr(Helper.GetOptionValue4ParamKey("ISEnableJavaDownload", CInt(Session("UserStore")), Con, Nothing))
                    hdnJavadownloadURL.Value = CStr(Helper.GetOptionValue4ParamKey("JAVADownloadURL", CInt(Session("UserStore")), Con, Nothing))
                    hdnCanExport.Value = CStr(Helper.GetUserRights4Export(Con, CStr(Session("LoggedUser"))))
                Catch ex As Exception
                    ' Errors during setup are passed to the client through a hidden field, so the
                    ' page still renders.
                    hdnMessage.Value = Helper.FormatErrorMessage(ex, ErrorMsgFormat.HTML)
                Finally
                    If Not Con Is Nothing Then Con.Close()
                End Try
            End If
        Catch exOuter As Exception
            ' Failures outside the first-load block are written straight into the response as
            ' HTML.
            Response.Write(Helper.FormatErrorMessage(exOuter, ErrorMsgFormat.HTML))
        End Try
    End Sub
End Class

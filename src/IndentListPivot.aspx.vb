' On first load only, after the session check, looks up the user's store to find its warehouse,
' then reads the warehouse's own store record to get its name. The warehouse code, warehouse name
' and logged user are put into hidden fields for the page's client side. Failures show as an HTML
' message in hdnMessage.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Fennoren.Shopaid
Imports Fennoren.Web.Help
Imports Fennoren.Shopaid.Data4Sql

Partial Class IndentListPivot
    Inherits System.Web.UI.Page
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Helper.IsValidSession(Request, Application) Then
            Response.Write(Helper.Message4InvalidSession)
            Response.End()
            Exit Sub
        End If
        If Not IsPostBack Then
            Dim Cn As System.Data.Common.DbConnection
            Try
                Dim S As Store
                Dim intWarehouseCode As Integer
                Cn = Helper.GetConnection
                Cn.Open()
                If Session("UserStore").ToString = "" Then
                    Response.Write("<Font Style='color:red;font-family:MS Sans Serif;font-size:xx-small;font-weight:bold'><B>Your Session has been Expired, Please Login Again</B></Font>")
                    Response.End()
                End If

                Try
                    ' Val turns the session value into a number, so text with no leading digits
                    ' gives 0. If this lookup throws, intWarehouseCode stays at 0 for the next
                    ' lookup.
                    S = New Store("StoreCode=" & Val(Session("UserStore")), Cn)
                    hdnWareHouseCode.Value = S.WarehouseCode
                    intWarehouseCode = S.WarehouseCode
                Catch e1 As Exception
                End Try
                Try
                    ' The warehouse is looked up as a store by its own code.
                    S = New Store("StoreCode=" & intWarehouseCode, Cn)
                    hdnWareHouseName.Value = S.StoreName
                Catch e2 As Exception
                End Try
                hdnUserName.Value = CType(Session("LoggedUser"), String)
            Catch ex As Exception
                hdnMessage.Value = Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html)
            Finally
                If Cn IsNot Nothing Then Cn.Close()
            End Try
        End If
    End Sub

End Class

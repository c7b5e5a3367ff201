' Checks the session and opens a connection, then preselects the user's store as the source store
' on first load. On every request it emits a script that defines g_UserName for client code, and
' errors go to hdnMessage as HTML.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Fennoren.Shopaid
Imports Fennoren.Shopaid.Data4Sql
Imports Fennoren.Web.Help
Imports System.Data.Common

Partial Class TransferOutPivot
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Cn As DbConnection
        Dim Script As String
        Dim UserName As String
        Try
            If Not Helper.IsValidSession(Request, Application) Then
                Response.Write(Helper.Message4InvalidSession)
                Response.End()
                Exit Sub
            End If
            Cn = Helper.GetConnection
            ' Opens the connection only if it is not already open.
            If Cn.State <> ConnectionState.Open Then Cn.Open()
            If Not IsPostBack Then
                ASBFromStore.SelectedValue = Session("UserStore")
                ASBFromStore.Text = Session("UserStoreName")
            End If
            UserName = Session("LoggedUser")
            ' Encoding escapes quotes and backslashes so the name stays inside the single-quoted
            ' literal.
            Script = "<script language='javascript'>var g_UserName='" & HttpUtility.JavaScriptStringEncode(UserName) & "';</script>"
            ClientScript.RegisterClientScriptBlock(Me.GetType, "ClientScript", Script)

        Catch ex As Exception
            hdnMessage.Value = Helper.FormatErrorMessage(ex, ErrorMsgFormat.Html)
            Exit Sub
        End Try


    End Sub

End Class

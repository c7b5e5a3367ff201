' Stand-in for the ASB AutoSuggestBox control, which is not available: a plain text box for the
' text and a small one for the selected value (a code), both posted back and kept across
' postbacks. It makes no suggestions.
Imports System.Collections.Specialized
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASB

    Public Class AutoSuggestBox
        Inherits WebControl
        Implements IPostBackDataHandler

        Public Property Text As String
            Get
                Return CStr(If(ViewState("Text"), ""))
            End Get
            Set(value As String)
                ViewState("Text") = value
            End Set
        End Property

        Public Property SelectedValue As String
            Get
                Return CStr(If(ViewState("SelectedValue"), ""))
            End Get
            Set(value As String)
                ViewState("SelectedValue") = value
            End Set
        End Property

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            Page.RegisterRequiresPostBack(Me)
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<input type=""text"" id=""" & ClientID & """ name=""" & UniqueID & """ value=""" & HttpUtility.HtmlAttributeEncode(Text) & """" & If(Enabled, "", " disabled=""disabled""") & " />")
            writer.Write("<input type=""text"" size=""6"" title=""code"" id=""" & ClientID & "_Value"" name=""" & UniqueID & "$Value"" value=""" & HttpUtility.HtmlAttributeEncode(SelectedValue) & """" & If(Enabled, "", " disabled=""disabled""") & " />")
        End Sub

        ''' <summary>A disabled box posts no text; then the kept values stay.</summary>
        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            If postCollection(UniqueID) IsNot Nothing Then Text = postCollection(UniqueID)
            If postCollection(UniqueID & "$Value") IsNot Nothing Then SelectedValue = postCollection(UniqueID & "$Value")
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub
    End Class

End Namespace

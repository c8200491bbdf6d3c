' Abandons the current session on each page load, then redirects the browser to Login.aspx.
Public Partial Class SessionExp
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Session.Abandon()
        Response.Redirect("Login.aspx")
    End Sub

End Class

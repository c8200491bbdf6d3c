' Runs the user-login check on load, then shows the master page's left menu table. Non-admin users
' are redirected to Default.aspx, and admin users see the second group of the left navigation bar.
Partial Class AdminSession
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Helper.LoginCheck(Session, Response)
        Me.Master.FindControl("tblLeftMenuOptions").Visible = True
        isAdminUser()
        Me.Title = Me.Title + " Manage Users"
    End Sub
    Private Sub isAdminUser()
        If CBool(Session("AdminStatus")) Then
            DirectCast(MyBase.Master.FindControl("NavBarLeftITMOptions"), DevExpress.Web.ASPxNavBar.ASPxNavBar).Groups(1).Visible = True
        Else
            Response.Redirect("Default.aspx")
        End If
    End Sub
End Class

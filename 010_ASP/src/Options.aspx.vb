' Requires a logged-in session, shows the master page's options menu, limits the users data source
' to the session's current user, and shows or hides an admin navigation group.
Imports System
Imports System.Web
Imports System.Web.Configuration
Imports System.Web.Profile
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Mail
Imports System.Data.SqlClient

Partial Public Class Settings
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Helper.LoginCheck(Session, Response)
        Master.FindControl("tblLeftMenuOptions").Visible = True

        dsUsers.SelectCommand = dsUsers.SelectCommand & " WHERE ID=@currentUser"
        ' Adds the currentUser parameter if it is absent, otherwise refreshes its default, so the
        ' query filters by the session value either way.
        If dsUsers.SelectParameters("currentUser") Is Nothing Then
            dsUsers.SelectParameters.Add("currentUser", CStr(Session("currentUser")))
        Else
            dsUsers.SelectParameters("currentUser").DefaultValue = CStr(Session("currentUser"))
        End If

        isAdminUser()

        Title &= "Options"
    End Sub

    Protected Sub ASPxButton1_Click(sender As Object, e As EventArgs)
        Page.Validate()
    End Sub

    Private Sub isAdminUser()

        ' A missing AdminStatus converts to False, so the group stays hidden.
        If CBool(Session("AdminStatus")) Then
            ' Groups(1) is the second group, counting from zero.
            DirectCast(Master.FindControl("NavBarLeftITMOptions"), DevExpress.Web.ASPxNavBar.ASPxNavBar).Groups(1).Visible = True
        Else
            DirectCast(Master.FindControl("NavBarLeftITMOptions"), DevExpress.Web.ASPxNavBar.ASPxNavBar).Groups(1).Visible = False
        End If
    End Sub
End Class

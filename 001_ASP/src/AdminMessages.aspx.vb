' Admin-only page for project messages that turns away non-administrators, shows the left menu,
' and ties each DetailsView update to the session's project.
Imports System.Web.Security

Partial Public Class AdminMessages
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Helper.LoginCheck(Session, Response)
        isAdminUser()

        Master.FindControl("tblLeftMenuOptions").Visible = True

        Title = Title & "Options \ Project Messages"

    End Sub
    Private Sub isAdminUser()
        ' A missing AdminStatus converts to False, so it also leads to the redirect.
        If CBool(Session("AdminStatus")) = True Then
        Else
            Response.Redirect("Default.aspx")
        End If
        ' If the User is an Administrator do nothing else
        ' else redirect to the Default page
    End Sub

    Protected Sub dvEdit_ItemUpdating(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DetailsViewUpdateEventArgs) Handles dvEdit.ItemUpdating

        ' Replaces any posted ProjectID with the session's value before the update runs.
        e.NewValues("ProjectID") = Session("ProjectID")

    End Sub
End Class

' Admin page for managing users through a DevExpress grid. Page_Load checks the login, shows the
' left menu, then either reveals the admin navigation group or redirects non-admins to
' Default.aspx. The insert and update handlers compare AppLicenses.LicensesCount() with the number
' of active rows in Users to enforce a license limit. They also hash passwords with
' SQLexec.CryptPassword before saving. CustomErrorText turns unique-index errors into readable
' messages.
Partial Class AdminUsers
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Helper.LoginCheck(Session, Response)

        Master.FindControl("tblLeftMenuOptions").Visible = True
        isAdminUser()
        Title = Title + " Manage Users"
    End Sub


    Private Sub isAdminUser()
        ' A missing session value converts to False, so users without the flag are redirected.
        If CBool(Session("AdminStatus")) Then
            Dim navBar As DevExpress.Web.ASPxNavBar.ASPxNavBar = CType(Master.FindControl("NavBarLeftITMOptions"), DevExpress.Web.ASPxNavBar.ASPxNavBar)
            navBar.Groups(1).Visible = True

        Else
            Response.Redirect("Default.aspx")
        End If
    End Sub

    Private Function GetKeyValue() As String
        Return Request.QueryString("User_ID")
    End Function

    Protected Sub grUsers_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataInitNewRowEventArgs) Handles grUsers.InitNewRow
        ' New rows start as active non-admin users.
        e.NewValues("Admin") = False
        e.NewValues("Active") = True
    End Sub

    Protected Sub grUsers_RowInserting(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataInsertingEventArgs) Handles grUsers.RowInserting
        ' The count covers users already active. With 5 licenses and 5 active users, 5 <= 5
        ' cancels the insert, while 4 active users lets it proceed.
        If AppLicenses.LicensesCount() <= Integer.Parse(SQLexec.Read("SELECT count(ID) FROM Users WHERE Active = 1")) Then
            e.Cancel = True
            Throw New Exception("Not enough user licenses! You have " & AppLicenses.LicensesCount() & " active users!")
        Else
            e.NewValues("Pass") = SQLexec.CryptPassword(CStr(e.NewValues("Pass")))
        End If
    End Sub
    Protected Sub grUsers_RowUpdating(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataUpdatingEventArgs) Handles grUsers.RowUpdating
        ' Saving an active row is refused once active users reach the license count, even if this
        ' row was already active.
        If e.NewValues("Active") <> 0 AndAlso AppLicenses.LicensesCount() <= Integer.Parse(SQLexec.Read("SELECT count(ID) FROM Users WHERE Active = 1")) Then
            e.Cancel = True
            Throw New Exception("Not enough user licenses! You have " & AppLicenses.LicensesCount() & " active users!")
        End If

        ' Saving an inactive row is refused only when active users exceed the licenses, for
        ' example 6 active against 5 licenses.
        If e.NewValues("Active") = 0 AndAlso AppLicenses.LicensesCount() < Integer.Parse(SQLexec.Read("SELECT count(ID) FROM Users WHERE Active = 1")) Then
            e.Cancel = True
            Throw New Exception("Not enough user licenses! You have " & AppLicenses.LicensesCount() & " active users!")
        End If

        ' The stored value is already hashed, so it is rehashed only when the password text
        ' changed.
        If Not e.OldValues("Pass").ToString() = e.NewValues("Pass").ToString() Then
            e.NewValues("Pass") = SQLexec.CryptPassword(CStr(e.NewValues("Pass")))
        End If
    End Sub
    Protected Sub grUsers_CustomErrorText(ByVal sender As Object, ByVal e As DevExpress.Web.ASPxGridView.ASPxGridViewCustomErrorTextEventArgs) Handles grUsers.CustomErrorText
        ' Both checks run, so if the message names both indexes, the email text wins.
        If e.Exception.Message.Contains("IX_Users_Logon") Then
            e.ErrorText = "You can not add two users with same user names!"
        End If
        If e.Exception.Message.Contains("IX_Users_Email") Then
            e.ErrorText = "You can not add two users with same mails!"
        End If
    End Sub

End Class

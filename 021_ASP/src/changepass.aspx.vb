' Lets a logged-in user change their own password. Every request, including postbacks, first
' checks the login, loads the stored password value for the session's user into Session("OldPass")
' and shows or hides an admin menu group. On update, the typed old password is run through
' SQLexec.CryptPassword and compared with that session value. Only on a match is the new password,
' run through the same function, written back.
Imports System.Web.Configuration
Imports System.Data.SqlClient

Partial Public Class ChangePass
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Call Helper.LoginCheck(Session, Response)


        Master.FindControl("tblLeftMenuOptions").Visible = True

        'get old password to check
        Dim OldCommand As String = "SELECT Pass FROM Users"
        OldCommand += " WHERE ID=@ID"

        Using dbConnection As New SqlConnection(WebConfigurationManager.ConnectionStrings("IssueTrackingConnectionString").ToString())
            dbConnection.Open()
            Dim oCmd As New SqlCommand(OldCommand, dbConnection)
            oCmd.Parameters.Add(New SqlParameter("@ID", Session("currentUser")))
            ' Page_Load runs before the button click handlers, so btnUpdate_Click compares against
            ' a value read during the same request.
            Session("OldPass") = Convert.ToString(oCmd.ExecuteScalar())
        End Using

        isAdminUser()

        Me.Title += "Change Pass"
    End Sub

    Private Sub isAdminUser()
        ' The second navigation group (index 1) is visible only while the session's AdminStatus is
        ' true.
        If CBool(Session("AdminStatus")) Then
            CType(Master.FindControl("NavBarLeftITMOptions"), Global.DevExpress.Web.ASPxNavBar.ASPxNavBar).Groups(1).Visible = True

        Else
            CType(Master.FindControl("NavBarLeftITMOptions"), Global.DevExpress.Web.ASPxNavBar.ASPxNavBar).Groups(1).Visible = False

        End If
    End Sub

    Protected Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Clears only the three text boxes; any success or error label shown earlier keeps its
        ' visibility.
        tbOldPass.Text = ""
        tbPass.Text = ""
        tbPass2.Text = ""
    End Sub

    Protected Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim connectionString As String = WebConfigurationManager.ConnectionStrings("IssueTrackingConnectionString").ToString()

        ' A new password that is empty (the required fields) or retyped differently is not saved.
        If Not Page.IsValid Then Return
        ' For example, "abc" and "abd" mark the retype box invalid and stop before any database
        ' access.
        If tbPass.Text <> tbPass2.Text Then
            tbPass2.ErrorText = "The passwords do not match!"
            tbPass2.IsValid = False
            Return
        End If

        ' Both sides use the same transform, so stored and typed values compare in the same form.
        If (SQLexec.CryptPassword(tbOldPass.Text) = Session("OldPass")) Then


            Using dbConnection As New SqlConnection(connectionString)
                dbConnection.Open()
                Dim oCmd As New SqlCommand("UPDATE Users SET Pass = @Pass WHERE ID=@ID", dbConnection)
                oCmd.Parameters.Add(New SqlParameter("@ID", Session("currentUser")))
                oCmd.Parameters.Add(New SqlParameter("@Pass", SQLexec.CryptPassword(tbPass.Text)))
                oCmd.ExecuteNonQuery()
            End Using

            lblMessage.Visible = True
        Else
            lblError.Visible = True
        End If


    End Sub
End Class

' Runs a login page. On the first request it ends any existing session and forms-authentication
' ticket, and it shows a trial-expiry warning when the licence check calls for one. The login
' button passes the user name, password and chosen project to DoLogIn. DoLogIn authenticates
' through SQLexec, runs the licence check, confirms project membership, records a row in the
' Session table and redirects. Session keys such as currentUser, AdminStatus, LicensedCheck and
' ProjectID carry state between these steps.
Imports System.Xml
Imports System.Configuration
Imports DevExpress.Web.ASPxEditors

Public Class _Default
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents dsProjects As System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents lblLogin As DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents lblLoginName As DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents tbUser As DevExpress.Web.ASPxEditors.ASPxTextBox
    Protected WithEvents lblPassword As DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents tbPass As DevExpress.Web.ASPxEditors.ASPxTextBox
    Protected WithEvents lblPassword0 As DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents cbProject As DevExpress.Web.ASPxEditors.ASPxComboBox
    Protected WithEvents chbxRemember As System.Web.UI.WebControls.CheckBox
    Protected WithEvents btnLogIn As DevExpress.Web.ASPxEditors.ASPxButton
    Protected WithEvents lblErrorMsg As DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents FrameDiv As System.Web.UI.HtmlControls.HtmlGenericControl

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    Protected Sub btnLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogIn.Click
        ' If no project is chosen, Value is Nothing and CInt yields 0, so membership is then
        ' checked against project 0.
        DoLogIn(tbUser.Text, tbPass.Text, CInt(cbProject.Value))
    End Sub
    Private Sub SignOut()
        ' This runs only on the initial request. A postback from the login button keeps the
        ' session, so DoLogIn can fill it.
        If Not IsPostBack Then
            Session.Abandon()
            System.Web.Security.FormsAuthentication.SignOut()
        End If
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SignOut()

        ' The expiry message is considered only when LicensesCount returns 999 and the session's
        ' AdminStatus compares equal to False.
        If (AppLicenses.LicensesCount() = 999) AndAlso (Session("AdminStatus") = False) Then
            If AppLicenses.IsExpired Then
                lblErrorMsg.Text = "Trial period has expired!"
                lblErrorMsg.Visible = True
            End If
        End If

        ' The text is appended to whatever title the markup already sets.
        Me.Title = Me.Title & "Log In"
    End Sub

    Private Sub DoLogIn(ByVal strUser As String, ByVal strPass As String, ByVal ProjectID As Integer)
        Dim bIsMember As String

        If SQLexec.LogIn(strUser, strPass, Session) Then
            AppLicenses.SetLicenedCheck(Session)
            ' When the licence check fails, admins are sent to the licences page and everyone else
            ' back to the login page.
            If Not Session("LicensedCheck") Then
                If Session("AdminStatus") Then
                    Response.Redirect("licenses.aspx")
                Else
                    Response.Redirect("LogIn.aspx")
                End If
            Else
                ' Read returns text, so a missing row or any value other than "True" counts as not
                ' a member.
                bIsMember = SQLexec.Read("SELECT Member FROM ProjectMembers WHERE ProjectID = " & ProjectID & " AND UserID = " & Session("currentUser"))

                If bIsMember = "True" Then
                    Session("ProjectID") = ProjectID
                    ' Response.Redirect ends the request by default, so ProjectID, the version
                    ' update and the session row must all come before it.
                    CheckLastVersion()
                    SQLexec.ExecuteNonQuery("INSERT INTO Session (ID, Timeout, UserID) VALUES ('" & Session.SessionID & "','" & Now & "', " & Session("currentUser") & " )")
                    Response.Redirect("Default.aspx")

                Else
                    ' The credentials were valid, but the ticket is cleared so the user stays
                    ' unauthenticated on this page.
                    System.Web.Security.FormsAuthentication.SignOut()

                    lblErrorMsg.Text = "You are not a member of this project!"
                    lblErrorMsg.Visible = True
                End If
            End If
        Else
            ' A failed login expires the LogInITM cookie by giving it yesterday's date.
            If Not Request.Cookies.Get("LogInITM") Is Nothing Then
                Response.Cookies("LogInITM").Expires = Now.AddDays(-1)
            End If

            lblErrorMsg.Text = "Invalid user name or password!"
            lblErrorMsg.Visible = True
        End If
    End Sub
    Private Sub CheckLastVersion()
        ' Single quotes in the version are doubled so it stays one SQL string literal.
        SQLexec.ExecuteNonQuery("UPDATE System SET Value = '" & Replace(GetLastVersion(), "'", "''") & "' WHERE Name = 'LastVer'")
    End Sub
    Private Function GetLastVersion() As String
        ' This configured version is returned unless the remote file supplies one.
        Dim strVer As String = ConfigurationManager.AppSettings("SYSVER")
        Dim textRead As XmlTextReader
        Try
            textRead = New XmlTextReader("http://updates.vendor.example/padfiles/itmpad.xml")
            textRead.ProhibitDtd = True
            While textRead.Read
                ' The first node whose name contains Program_Version is used. The next Read moves
                ' to the node after it, normally its text, and that node's Value becomes the
                ' version.
                If textRead.Name.Contains("Program_Version") Then
                    textRead.Read()
                    strVer = textRead.Value
                    Exit While
                End If
            End While
            ' If no matching element exists, or on any exception, the SYSVER value is kept.
        Catch ex As Exception
        Finally
            If textRead IsNot Nothing Then textRead.Close() 'and its connection
        End Try
        Return strVer
    End Function
End Class

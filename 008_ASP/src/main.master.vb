' Fills the master page's header labels with the current user, the current project name and a
' version status line, reading the database through SQLexec on every load. Page_Load sets the
' labels, then always calls CheckVersion. CheckVersion compares the SYSVER app setting with the
' database's version.
Imports System.Configuration
Imports System.Web.Configuration
Imports System.Web

Partial Class MasterPage
    Inherits System.Web.UI.MasterPage

    ''' <summary>
    ''' Hides the base Profile and returns Context.Profile cast to DefaultProfile.
    ''' </summary>
    Protected Shadows ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' On the login page, the user label is hidden and no project lookup runs.
        If Request.ServerVariables("SCRIPT_NAME").ToLower.Contains("/login.aspx") Then
            lblCurrentUser.Visible = False
        ElseIf Session("ProjectID") IsNot Nothing Then ' an unlicensed admin reaches Licenses.aspx before a project is chosen
            lblCurrentProject.Text = "Project: " & SQLexec.Read("SELECT Name FROM Projects WHERE ID = " & Session("ProjectID"))
        End If
        ' In VB, a missing session value equals "", so the label keeps its markup text.
        If Not Session("FullUserName") = "" Then
            lblCurrentUser.Text = "Current User: " + Session("FullUserName")
        End If
        CheckVersion()
    End Sub

    Private Sub CheckVersion()
        Dim dbVersion As String = SQLexec.GetVersion()
        Dim appVersion As String = ConfigurationManager.AppSettings("SYSVER")
        ' Exact string equality. Any mismatch shows both versions in a red warning.
        If appVersion = dbVersion Then
            lblVersion.Text = "Version " + appVersion
            ' This is a text comparison, not a numeric one. With app version "1.10" and LastVer
            ' "1.9", Compare returns below zero and the link is shown.
            If String.Compare(appVersion, SQLexec.Read("SELECT Value FROM System WHERE Name = 'LastVer'")) < 0 Then
                lblVersion.Text &= ". <a target=""_blank"" style=""color: #ffffff"" href=""http://www.ixbezo.example/Products/ITM/Downloads.aspx"">New Version Available!</a>"
                lblVersion.Text.Replace(" ", "&nbsp;")
            End If
        Else
            lblVersion.Text = "<span style=""font-weight: bold; COLOR: #ffffff; BACKGROUND-COLOR: #ff3300"">" & _
            " Incorrect database version! App ver " & appVersion & " DB ver " & dbVersion & _
            " ! <a href=""http://www.ixbezo.example/Contacts.aspx"" style=""font-weight: bold; COLOR: #ffffff; BACKGROUND-COLOR: #ff3300"" target=""_blank"">Please contact support !</a> </span>"

        End If
    End Sub

End Class

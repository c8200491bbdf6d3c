Imports Xunit

Public Class SignInTests
    ''' <summary>
    ''' Form field names on Licenses.aspx for the key text box and the save button; they are posted
    ''' as keys of the form dictionary.
    ''' </summary>
    Private Const KeyBox As String = "ctl00$ContentPlaceHolder1$dvEdit$tbxLicenseKey"
    Private Const SaveButton As String = "ctl00$ContentPlaceHolder1$dvEdit$btnSave"

    <Fact>
    Public Sub AdminLogsInToTheTaskListWithTheFrame()
        Dim browser As New Browser()
        ' LogIn with no arguments signs in as the admin and returns the HTML of the page it lands
        ' on.
        Dim html As String = browser.LogIn()
        Assert.Equal("/Default.aspx", browser.Url)
        ' The frame around the task list shows the project, the user's display name and the
        ' version.
        Assert.Contains("Project: master", html)
        Assert.Contains("Current User: Admin User", html)
        Assert.Contains("Version 1.0.0", html)
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefused()
        Dim browser As New Browser()
        ' Only the password is overridden, so the user name stays the admin's and the refusal can
        ' only come from the password.
        Dim html As String = browser.LogIn(password:="wrong")
        Assert.Equal("/Login.aspx", browser.Url)
        Assert.Contains("Invalid user name or password!", html)
    End Sub

    <Fact>
    Public Sub AUserWhoIsNoMemberOfTheProjectIsRefused()
        ' The second argument is False here and True in the member test below, and that is the
        ' only difference in how the two users are made.
        AddUser("signin-outsider", False)
        Dim browser As New Browser()
        Dim html As String = browser.LogIn("signin-outsider")
        Assert.Equal("/Login.aspx", browser.Url)
        Assert.Contains("You are not a member of this project!", html)
    End Sub

    <Fact>
    Public Sub LoadingLoginLogsOut()
        Dim browser As New Browser()
        browser.LogIn()
        ' Loading the login page ends the session, so the next protected request must be sent back
        ' to Login.aspx.
        browser.Get("Login.aspx")
        browser.Get("Default.aspx")
        Assert.Equal("/Login.aspx", browser.Url)
    End Sub

    <Fact>
    Public Sub AnIdleSessionEndsThroughSessionExpAtLogin()
        Dim browser As New Browser()
        browser.LogIn()
        ' Every session row is given a timeout long past, so the next request finds the admin's
        ' session expired.
        ReadDatabase("UPDATE Session SET Timeout = '2000-01-01 00:00:00'")
        browser.Get("Default.aspx")
        Assert.Equal("/Login.aspx", browser.Url)
        ' After that request no row with the old timeout is left, which shows the expired session
        ' was removed and not just ignored.
        Assert.Equal(0L, CLng(ReadDatabase("SELECT COUNT(*) FROM Session WHERE Timeout < '2001-01-01'")))
    End Sub

    <Fact>
    Public Sub LicensesShowsTheTrialToAnAdminWithTheLeftMenuAndSendsOthersAway()
        Dim admin As New Browser()
        admin.LogIn()
        Dim html As String = admin.Get("Licenses.aspx")
        ' With the key left as 'DEMO' the page reports 999 licenses; the next test depends on
        ' that.
        Assert.Contains("Number Licenses: 999", html)
        Assert.Contains("href=""Options.aspx"">User Profile", html)
        Assert.Contains("href=""ChangePass.aspx""", html)
        Assert.Contains("href=""AdminUsers.aspx""", html)

        AddUser("signin-member", True)
        Dim user As New Browser()
        user.LogIn("signin-member")
        Assert.Equal("/Default.aspx", user.Url)
        ' A non-admin member who asks for Licenses.aspx is sent back to the task list.
        user.Get("Licenses.aspx")
        Assert.Equal("/Default.aspx", user.Url)
    End Sub

    <Fact>
    Public Sub AnInvalidKeySendsUsersAndTheAdminAtLoginToLicensesWhereTheAdminSavesAKey()
        Dim browser As New Browser()
        browser.LogIn()
        browser.Get("Licenses.aspx")
        Try
            ' Saving a bad key drops the count to 0 licenses.
            Assert.Contains("Number Licenses: 0", browser.Post(New Dictionary(Of String, String) From {{KeyBox, "BADKEY"}, {SaveButton, "Save"}}))
            browser.Get("Default.aspx")
            ' With 0 licenses, even the task list sends a signed-in user to Licenses.aspx.
            Assert.Equal("/Licenses.aspx", browser.Url)
            Dim admin As New Browser()
            admin.LogIn()
            ' A fresh admin login now lands on the licenses page, where the admin can enter a
            ' working key.
            Assert.Equal("/licenses.aspx", admin.Url)
            Assert.Contains("Number Licenses: 999", admin.Post(New Dictionary(Of String, String) From {{KeyBox, "DEMO"}, {SaveButton, "Save"}}))
        Finally
            ' Runs even if an assertion fails, so the stored key goes back to 'DEMO' and later
            ' tests still see 999 licenses.
            ReadDatabase("UPDATE System SET Value = 'DEMO' WHERE Name = 'LicenseKey'")
        End Try
    End Sub
End Class

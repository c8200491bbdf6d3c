Imports Xunit

Public Class SiteTests
    <Fact>
    Public Sub EveryPageSendsAVisitorWithNoSessionToLogin()
        For Each page As String In {"Default", "NewTask", "TaskDescription", "TaskStatus", "TaskForward", "TaskClose", "TaskDelete", "TaskHistory", "Search", "Reports", "Options",
                                    "ChangePass", "AdminProjects", "AdminUsers", "AdminOptions", "AdminMessages", "AdminSession", "AdminDatabase"}
            Dim browser As New Browser()
            browser.Get(page & ".aspx")
            Assert.Equal("/Login.aspx", browser.Url)
        Next
    End Sub

    <Fact>
    Public Sub LoginShowsItsFormWithTheProjectsFromTheDatabase()
        Dim browser As New Browser()
        Dim html As String = browser.Get("Login.aspx")
        Assert.Contains("tbUser", html)
        Assert.Contains("type=""password""", html)
        Assert.Matches("<option[^>]*>master</option>", html)
    End Sub
End Class

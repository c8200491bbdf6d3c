Imports Xunit

Public Class SignInTests
    <Fact>
    Public Sub AdminLogsInToTheTaskListWithTheFrame()
        Dim browser As New Browser()
        Dim html As String = browser.LogIn()
        Assert.Equal("/Default.aspx", browser.Url)
        Assert.Contains("master", html)
        Assert.Contains("Admin User", html)
        Assert.Contains("Version 1.0.0", html)
    End Sub
End Class

Imports Xunit

Public Class ReportsTests
    Private Const P As String = "ctl00$ContentPlaceHolder1$"

    <Fact>
    Public Sub AFilteredReportShowsTheMatchingTasksOnly()
        Dim browser As New Browser()
        browser.LogIn()
        Dim token As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        NewTask(browser, "Crash " & token, description:="About Crash " & token, typeID:="1", priorityID:="2")
        NewTask(browser, "Slow " & token, description:="About Slow " & token, typeID:="1", priorityID:="1")
        NewTask(browser, "Idea " & token, description:="About Idea " & token, typeID:="2", priorityID:="2")
        browser.Get("Reports.aspx")
        Dim filters As New Dictionary(Of String, String) From {
            {P & "cbDetails", "System.String:short"}, {P & "cbUsers", "1"}, {P & "tbxTitle", token}, {P & "cbxType", "1"},
            {P & "cbxPriority", "2"}, {P & "cbxStatus", ""}, {P & "btnGenerate", "Generate"}}
        Dim html As String = browser.Post(filters)
        Assert.Contains("<td>Crash " & token & "</td>", html)
        Assert.DoesNotContain("Slow " & token, html)
        Assert.DoesNotContain("Idea " & token, html)
        Assert.DoesNotContain("About Crash", html)
        filters(P & "cbDetails") = "System.String:Long"
        Assert.Contains("<td>About Crash " & token & "</td>", browser.Post(filters))
    End Sub
End Class

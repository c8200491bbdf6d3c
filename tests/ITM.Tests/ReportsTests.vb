Imports System.Text
Imports Xunit

Public Class ReportsTests
    Private Const P As String = "ctl00$ContentPlaceHolder1$"

    <Fact>
    Public Sub AFilteredReportShowsTheMatchingTasksOnly()
        Dim browser As New Browser()
        browser.LogIn()
        ' Eight hex digits of a new GUID make the titles unique, so the title filter matches only
        ' the tasks made here.
        Dim token As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        NewTask(browser, "Crash " & token, description:="About Crash " & token, typeID:="1", priorityID:="2")
        NewTask(browser, "Slow " & token, description:="About Slow " & token, typeID:="1", priorityID:="1")
        NewTask(browser, "Idea " & token, description:="About Idea " & token, typeID:="2", priorityID:="2")
        browser.Get("Reports.aspx")
        ' Type 1 with priority 2 matches only the Crash task: Slow has priority 1 and Idea has
        ' type 2. The "short" detail level must leave descriptions out; "Long" must show them.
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

    <Fact>
    Public Sub SaveWritesTheReportInEachFormatTheToolbarLists()
        Dim browser As New Browser()
        browser.LogIn()
        Dim token As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        NewTask(browser, "Export " & token)
        browser.Get("Reports.aspx")
        Dim report As String = browser.Post(New Dictionary(Of String, String) From {
            {P & "cbDetails", "System.String:short"}, {P & "cbUsers", "1"}, {P & "tbxTitle", token}, {P & "btnGenerate", "Generate"}})
        ' Each format's file signature; the title is not readable in the image.
        Dim signatures As New Dictionary(Of String, Byte()) From {
            {"pdf", Encoding.ASCII.GetBytes("%PDF-")}, {"xls", {&HD0, &HCF, &H11, &HE0, &HA1, &HB1, &H1A, &HE1}}, {"rtf", Encoding.ASCII.GetBytes("{\rtf1")},
            {"mht", Encoding.ASCII.GetBytes("MIME-Version: 1.0")}, {"txt", {}}, {"png", {&H89, &H50, &H4E, &H47, &HD, &HA, &H1A, &HA}}, {"csv", {}}}
        For Each saved In signatures
            Assert.Contains($"<option value=""{saved.Key}"">", report)
            ' Html is reset to the report each time, so every save posts the report's hidden
            ' fields, not those parsed from the previous download.
            browser.Html = report
            browser.Post(New Dictionary(Of String, String) From {{P & "ReportToolbar1", "disk"}, {P & "ReportToolbar1_format", saved.Key}})
            ' Compares the body's first bytes with the signature. For txt and csv the signature is
            ' empty, so only the token check applies.
            Assert.Equal(saved.Value, browser.Body.Take(saved.Value.Length))
            ' Latin1 maps every byte to one character, so the token can be searched for in binary
            ' output too.
            If saved.Key <> "png" Then Assert.Contains(token, Encoding.Latin1.GetString(browser.Body))
        Next
    End Sub
End Class

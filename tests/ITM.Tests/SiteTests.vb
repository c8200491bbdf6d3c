Imports Xunit

Public Class SiteTests
    <Fact>
    Public Sub EveryPageSendsAVisitorWithNoSessionToLogin()
        ' Every page that needs a session, checked one after another in the same test.
        For Each page As String In {"Default", "NewTask", "TaskDescription", "TaskStatus", "TaskForward", "TaskClose", "TaskDelete", "TaskHistory", "Search", "Reports", "Options",
                                    "ChangePass", "AdminProjects", "AdminUsers", "AdminOptions", "AdminMessages", "AdminSession", "AdminDatabase"}
            ' A new Browser per page, so no cookie from an earlier page carries a session.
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
        ' The pattern allows any attributes on the option, so it matches whether or not 'master'
        ' is selected.
        Assert.Matches("<option[^>]*>master</option>", html)
    End Sub

    <Fact>
    Public Sub PagesRenderTheClientObjectsAndBrowserChecksTheirScriptsUse()
        Dim browser As New Browser()
        browser.LogIn()
        Dim html As String = browser.Get("NewTask.aspx")
        ' The shared helper that the per-control calls below rely on has to be on the page.
        Assert.Contains("function ClientObject(name, id, kind, events)", html)
        Assert.Contains("ClientObject(""tbxTitle"", ""ctl00_ContentPlaceHolder1_dvEdit_tbTitle"", ""edit"", {});", html)
        Assert.Contains("ClientObject(""cbxUsers"", ""ctl00_ContentPlaceHolder1_dvEdit_cbAssignedTo"", ""combo"", {});", html)
        ' The clear button is passed an empty kind and a click handler in place of an empty events
        ' object.
        Assert.Contains("ClientObject(""btClear"", ""ctl00_ContentPlaceHolder1_dvEdit_btnCancel"", """", {click: function(s, e) {", html)
        ' The title box must carry the HTML required attribute, so the browser checks it before
        ' posting.
        Assert.Matches("<input type=""text"" name=""[^""]*tbTitle""[^>]* required=""required""", html)
        Assert.Matches("<input type=""number"" name=""[^""]*cbMinutes""[^>]* step=""any""", html)
        Assert.Contains("ClientObject(""clientMemo"", ""ctl00_ContentPlaceHolder1_dvEdit_memoEdit"", ""edit"", {keypress: function(s, e) {", browser.Get("AdminMessages.aspx"))
        ' The cancel button on ChangePass.aspx skips the browser's form checks, so cancelling
        ' works with empty required fields.
        Assert.Matches("<input type=""submit"" name=""[^""]*btnCancel""[^>]* formnovalidate=""formnovalidate""", browser.Get("ChangePass.aspx"))
        ' A GUID in the title makes the SELECT by title below find only this task.
        Dim title As String = "Client " & Guid.NewGuid().ToString("N")
        NewTask(browser, title)
        ' TaskHistory.aspx takes no ID, so the task is opened first through TaskDescription.aspx
        ' and the history page shows that one.
        browser.Get("TaskDescription.aspx?ID=" & ReadDatabase($"SELECT ID FROM Tasks WHERE Title = '{title}'").ToString())
        html = browser.Get("TaskHistory.aspx")
        ' Each log row gets a click handler that passes its comment to OnMoreInfoClick, which is
        ' defined on the same page.
        Assert.Contains("onclick=""OnMoreInfoClick(this, '", html)
        Assert.Contains("function OnMoreInfoClick(element, comment) {", html)
        Assert.Contains("ClientObject(""popup"", ""ctl00_ContentPlaceHolder1_popup"", ""popup"", {});", html)
        Assert.Contains("ClientObject(""edAddress"", ""ctl00_ContentPlaceHolder1_popup_edAddress"", ""label"", {});", html)
    End Sub
End Class

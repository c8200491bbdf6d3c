Imports System.IO
Imports Xunit

''' <summary>Task list, new task, task description with attachments, and search, driven as a browser does.</summary>
Public Class TaskTests
    Private Const P As String = "ctl00$ContentPlaceHolder1$"
    Private Const F As String = P & "dvEdit$"

    ''' <summary>Each test starts with no tasks, so that its own are on the list's first page and their numbers are new.</summary>
    Public Sub New()
        EnsureInstalled()
        ' The attachment rows and task history are cleared along with the tasks, so no log or
        ' download row points at a deleted task.
        For Each table As String In {"Tasks", "HistoryLog", "Downloads"}
            ReadDatabase("DELETE FROM " & table)
        Next
    End Sub

    Private Shared Function Unique(ByVal prefix As String) As String
        ' Ten hex digits of a GUID after the prefix make a title or name unseen in this run.
        Return prefix & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ''' <summary>Opens a page whose form posts back to its address with the query (Browser.Post keeps only the path).</summary>
    Private Shared Function Open(ByVal browser As Browser, ByVal page As String) As String
        browser.Get(page)
        ' The query is written back into Url so the next Post goes to this address;
        ' TaskDescription.aspx needs its ID and Search.aspx its term.
        browser.Url = "/" & page
        Return browser.Html
    End Function

    Private Shared Function IdOf(ByVal title As String) As String
        ' MAX(ID) picks the newest row under this title; after an edit that is the new version's
        ' row.
        Return ReadDatabase($"SELECT MAX(ID) FROM Tasks WHERE Title = '{title}'").ToString()
    End Function

    ''' <summary>Changes a combo box of the task list, which posts the page back.</summary>
    Private Shared Function Filter(ByVal browser As Browser, ByVal combo As String, ByVal status As String, ByVal user As String) As String
        ' __EVENTTARGET names the combo that changed; both combos are posted so the other filter
        ' keeps its value.
        Return browser.Post(New Dictionary(Of String, String) From {{"__EVENTTARGET", P & combo}, {P & "cbStatus", status}, {P & "cbUsers", user}})
    End Function

    <Fact>
    Public Sub NewTaskInsertsTheTaskWithItsHistoryAndReturnsToTheList()
        Dim browser As New Browser()
        browser.LogIn()
        Dim form As String = browser.Get("NewTask.aspx")
        Assert.Contains(">Feature</option>", form)
        Assert.Contains(">High</option>", form)
        Assert.Contains(">Admin User</option>", form)
        Dim title As String = Unique("New ")
        ' NewTask returns the page it ends on, which is the task list holding the new title.
        Assert.Contains(title, NewTask(browser, title))
        Assert.Equal("/Default.aspx", browser.Url)
        Dim id As String = IdOf(title)
        ' Columns joined by commas; version 1 and dates stored as year-month-day with a time, the
        ' last one to the minute.
        Assert.Equal("2,2,1,1,1,1,2027-01-20 00:00:00,2027-02-28 00:00:00,2027-01-25 14:30:00",
                     ReadDatabase($"SELECT TypeID || ',' || PriorityID || ',' || AssignedToID || ',' || StatusID || ',' || ReasonID || ',' || VerID || ',' || StartDate || ',' || EndDate || ',' || RemainderDate FROM Tasks WHERE ID = {id}").ToString())
        ' TaskID is stored as an integer, and no other row has a number equal to or above it, so
        ' the new task got a fresh, highest number.
        Assert.Equal("integer,0", ReadDatabase($"SELECT typeof(TaskID) || ',' || (SELECT COUNT(*) FROM Tasks t WHERE t.TaskID >= Tasks.TaskID AND t.ID <> Tasks.ID) FROM Tasks WHERE ID = {id}").ToString())
        ' The one history row of a new task has the creation text.
        Assert.Equal("Task is created.", ReadDatabase($"SELECT LogText FROM HistoryLog WHERE TaskID = (SELECT TaskID FROM Tasks WHERE ID = {id})").ToString())
    End Sub

    <Fact>
    Public Sub NewTaskRefusesAnEmptyTitle()
        Dim browser As New Browser()
        browser.LogIn()
        ' Both counts come back in the same form, so comparing them as objects shows no row was
        ' added.
        Dim count As Object = ReadDatabase("SELECT COUNT(*) FROM Tasks")
        Assert.Contains("Title is required.", NewTask(browser, ""))
        Assert.Equal("/NewTask.aspx", browser.Url)
        Assert.Equal(count, ReadDatabase("SELECT COUNT(*) FROM Tasks"))
    End Sub

    <Fact>
    Public Sub TaskListFiltersByStatusAndRemembersTheFilter()
        Dim browser As New Browser()
        browser.LogIn()
        Dim open As String = Unique("Open "), closed As String = Unique("Closed ")
        NewTask(browser, open)
        NewTask(browser, closed)
        ReadDatabase($"UPDATE Tasks SET Closed = 1 WHERE Title = '{closed}'") ' as TaskClose.aspx does
        ' A plain GET shows open tasks only.
        Dim html As String = browser.Get("Default.aspx")
        Assert.Contains(open, html)
        Assert.DoesNotContain(closed, html)
        ' Status 1 shows closed tasks only; status 2 further down shows both.
        html = Filter(browser, "cbStatus", "1", "")
        Assert.Contains(closed, html)
        Assert.DoesNotContain(open, html)
        ' A fresh GET still has Closed selected and lists the closed task, so the filter lasts
        ' past the postback.
        Assert.Contains("<option value=""1"" selected=""selected"">Closed</option>", browser.Get("Default.aspx"))
        Assert.Contains(closed, browser.Html)
        html = Filter(browser, "cbStatus", "2", "")
        Assert.Contains(open, html)
        Assert.Contains(closed, html)
    End Sub

    <Fact>
    Public Sub AdminFiltersTheListByUserAndTheFilterIsRemembered()
        Dim admin As New Browser()
        admin.LogIn()
        Dim logon As String = Unique("u")
        Dim userID As String = AddUser(logon)
        Dim mine As String = Unique("Mine "), theirs As String = Unique("Theirs ")
        NewTask(admin, mine)
        ' The third argument assigns the task to the new user, so by default the admin's list
        ' leaves it out.
        Dim html As String = NewTask(admin, theirs, userID)
        Assert.Contains(mine, html)
        Assert.DoesNotContain(theirs, html)
        ' Status 0 together with the user's ID lists that user's open tasks in place of the
        ' admin's.
        html = Filter(admin, "cbUsers", "0", userID)
        Assert.Contains(theirs, html)
        Assert.DoesNotContain(mine, html)
        ' A fresh GET keeps the user filter.
        Assert.Contains(theirs, admin.Get("Default.aspx"))
    End Sub

    <Fact>
    Public Sub TaskListShowsTheActiveMessageOnceAndCloseHidesIt()
        Dim browser As New Browser()
        ' The message is HTML-encoded before the search because that is how it appears in the page
        ' source.
        Dim message As String = Net.WebUtility.HtmlEncode(ReadDatabase("SELECT Message FROM Messages WHERE ProjectID = 1").ToString())
        ' Turned on only for this test; the Finally turns it off again whatever happens.
        ReadDatabase("UPDATE Messages SET Active = 1 WHERE ProjectID = 1")
        Try
            Dim html As String = browser.LogIn()
            Assert.Contains("id=""ctl00_ContentPlaceHolder1_PopUpMessage"" width=""300"">", html)
            Assert.Contains(message, html)
            html = browser.Post(New Dictionary(Of String, String) From {{P & "PopUpMessage$btnClose", "Close"}})
            ' The same element is still rendered after closing, but hidden with display:none.
            Assert.Contains("id=""ctl00_ContentPlaceHolder1_PopUpMessage"" width=""300"" style=""display:none;"">", html)
            ' A new GET leaves the message out altogether, so it is shown only once.
            Assert.DoesNotContain(message, browser.Get("Default.aspx"))
        Finally
            ReadDatabase("UPDATE Messages SET Active = 0 WHERE ProjectID = 1")
        End Try
    End Sub

    <Fact>
    Public Sub TaskDescriptionSavesAnEditAsANewVersionWithHistory()
        Dim browser As New Browser()
        browser.LogIn()
        Dim title As String = Unique("Edit ")
        NewTask(browser, title)
        Dim id As String = IdOf(title)
        Dim html As String = Open(browser, "TaskDescription.aspx?ID=" & id)
        Assert.Contains(title, html)
        ' Each action link carries no ID, so the action pages act on the task opened here.
        For Each page As String In {"TaskStatus", "TaskForward", "TaskClose", "TaskDelete", "TaskHistory"}
            Assert.Contains($"<a href=""{page}.aspx"">", html)
        Next
        Dim form As New Dictionary(Of String, String) From {
            {F & "tbTitle", title}, {F & "cbType", "2"}, {F & "cbPriority", "2"}, {F & "tbDescription", "Described"}, {F & "btnSave", "Save"}}
        Assert.Contains(title, browser.Post(form)) ' nothing changed: no new version, the page stays
        ' Title and type now differ, so this save must make a new version.
        form(F & "tbTitle") = title & " edited"
        form(F & "cbType") = "1"
        html = browser.Post(form)
        Assert.Equal("/Default.aspx", browser.Url)
        Assert.Contains(title & " edited", html)
        ' The edited title finds the new row: version 2 with type 1.
        Assert.Equal("2,1", ReadDatabase($"SELECT VerID || ',' || TypeID FROM Tasks WHERE ID = {IdOf(title & " edited")}").ToString())
        ' Two fields changed in this save, title and type, and two log rows of version 2 are
        ' expected.
        Assert.Equal(2L, ReadDatabase($"SELECT COUNT(*) FROM HistoryLog WHERE TaskVer = 2 AND TaskID = (SELECT TaskID FROM Tasks WHERE ID = {id})"))
    End Sub

    <Fact>
    Public Sub TaskDescriptionUploadsListsAndDeletesAnAttachment()
        Dim browser As New Browser()
        browser.LogIn()
        Dim title As String = Unique("Attach ")
        NewTask(browser, title)
        Dim id As String = IdOf(title)
        Open(browser, "TaskDescription.aspx?ID=" & id)
        Dim name As String = Unique("file") & ".txt"
        Dim html As String = browser.PostFile(P & "FileUpload", name, Text.Encoding.UTF8.GetBytes("attached"), New Dictionary(Of String, String) From {{P & "btnFileUpload", "Upload"}})
        ' Attachments are saved under Downloads in a folder named by the TaskID, not the row ID.
        Dim saved As String = Path.Combine(Root, "site", "Downloads", ReadDatabase($"SELECT TaskID FROM Tasks WHERE ID = {id}").ToString(), name)
        Assert.Contains(name, html)
        Assert.Equal("attached", File.ReadAllText(saved))
        ' The query-bearing address is set again before the grid postback so it reaches the same
        ' task.
        browser.Url = "/TaskDescription.aspx?ID=" & id
        ' The grid's DELETE command on row 0, the only attachment, removes both its row and its
        ' file.
        html = browser.Post(New Dictionary(Of String, String) From {{"__EVENTTARGET", P & "grDownloads"}, {"__EVENTARGUMENT", "DELETE|0"}})
        Assert.DoesNotContain(name, html)
        Assert.False(File.Exists(saved))
        ' LIKE with a leading wildcard matches any stored FileName that ends with the uploaded
        ' name.
        Assert.Equal(0L, ReadDatabase($"SELECT COUNT(*) FROM Downloads WHERE FileName LIKE '%{name}'"))
        ' An attached page is served as the file it is, not run.
        Dim page As String = Unique("page") & ".aspx", source As String = "<%@ Page Language=""C#"" %><%= 6 * 7 %>"
        browser.PostFile(P & "FileUpload", page, Text.Encoding.UTF8.GetBytes(source), New Dictionary(Of String, String) From {{P & "btnFileUpload", "Upload"}})
        ' The folder name is read from the saved path; the served text must equal the uploaded
        ' source rather than the result of its expression.
        Assert.Equal(source, browser.Get($"Downloads/{Path.GetFileName(Path.GetDirectoryName(saved))}/{page}"))
    End Sub

    <Fact>
    Public Sub SearchFindsOpenTasksByTitleOrDescriptionIgnoringCase()
        Dim browser As New Browser()
        browser.LogIn()
        Dim word As String = Unique("w")
        NewTask(browser, "Title " & word)
        NewTask(browser, Unique("Other "), description:="About " & word)
        browser.Get("Search.aspx")
        ' The term is sent in upper case, while the task was saved in lower case, so a match shows
        ' case is ignored.
        Dim html As String = browser.Post(New Dictionary(Of String, String) From {{P & "tbTaskID", word.ToUpperInvariant()}, {P & "btnOpen", "Search"}})
        Dim links = Text.RegularExpressions.Regex.Matches(html, "<a href='(TaskDescription.aspx\?ID=\d+)'>")
        ' The two matching tasks together give four links to their description pages.
        Assert.Equal(4, links.Count)
        Dim number = Text.RegularExpressions.Regex.Match(html, "<a href='TaskDescription.aspx\?ID=(\d+)'>\s*(\d+)\s*</a>")
        ' The link text shows the task's number, checked against the TaskID of the row in the
        ' link.
        Assert.Equal(ReadDatabase("SELECT TaskID FROM Tasks WHERE ID = " & number.Groups(1).Value).ToString(), number.Groups(2).Value) ' the task's number, not its row's
        Assert.Contains("Title " & word, browser.Get(links(0).Groups(1).Value))
        ' Opened with a search term so the next Post goes back to the address with the query.
        Open(browser, "Search.aspx?Search=" & word)
        html = browser.Post(New Dictionary(Of String, String) From {{P & "tbTaskID", Unique("none")}, {P & "btnOpen", "Search"}})
        Assert.Contains("No data to display", html)
        Assert.DoesNotContain("TaskDescription.aspx?ID=", html)
        ' An admin searches the tasks of the user chosen on the task list.
        NewTask(browser, "Theirs " & word, assignee:=AddUser("searched"))
        browser.Get("Default.aspx")
        ' The admin's list is filtered to the user AddUser returns for "searched", and the search
        ' then covers that user's tasks.
        Filter(browser, "cbUsers", "0", AddUser("searched"))
        Assert.Contains("Theirs " & word, browser.Get("Search.aspx?Search=" & word))
    End Sub
End Class

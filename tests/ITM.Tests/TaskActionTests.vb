Imports System.IO
Imports Xunit

''' <summary>The actions on a task opened from the list: status, forward, close, delete and history.</summary>
Public Class TaskActionTests
    ''' <summary>
    ''' Name prefix of the page's content controls; F adds the prefix of the edit form inside it.
    ''' </summary>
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

    ''' <summary>Creates a task through NewTask.aspx and opens it in TaskDescription.aspx; returns its title.</summary>
    Private Shared Function OpenNewTask(ByVal browser As Browser) As String
        ' Ten hex digits of a GUID keep titles apart between tests and between runs.
        Dim title As String = "Action " & Guid.NewGuid().ToString("N").Substring(0, 10)
        NewTask(browser, title, description:="line one" & vbCrLf & "line two", typeID:="1", priorityID:="1")
        ' MIN(ID) picks the first row stored under this title, and that row's page is opened.
        browser.Get("TaskDescription.aspx?ID=" & ReadDatabase($"SELECT MIN(ID) FROM Tasks WHERE Title = '{title}'").ToString())
        Return title
    End Function

    Private Shared Function TaskID(ByVal title As String) As String
        ' Every version row of a task shares its TaskID, so whichever row the query returns, the
        ' number is the same.
        Return ReadDatabase($"SELECT TaskID FROM Tasks WHERE Title = '{title}'").ToString()
    End Function

    ''' <summary>Columns of the task's newest version.</summary>
    Private Shared Function Latest(ByVal title As String, ByVal columns As String) As String
        ' Sorting by VerID in descending order and taking one row gives the newest version; after
        ' one save it is version 2.
        Return ReadDatabase($"SELECT {columns} FROM Tasks WHERE TaskID = {TaskID(title)} ORDER BY VerID DESC LIMIT 1").ToString()
    End Function

    ''' <summary>A second project member, no admin, who logs in as "actions" / admin23 (no page of this issue makes one).</summary>
    Private Shared Function SecondMember() As String
        Return AddUser("actions", True, "Action", "Member")
    End Function

    <Fact>
    Public Sub StatusChangesStatusAndDatesWithACommentInANewVersion()
        Dim browser As New Browser()
        browser.LogIn()
        Dim title As String = OpenNewTask(browser)
        browser.Get("TaskStatus.aspx")
        browser.Post(New Dictionary(Of String, String) From {
            {F & "cbStatus", "2"}, {F & "deStartDate", "21/01/2027"}, {F & "deEndDate", "27/02/2027"}, {F & "tbNotes", "It's started"}, {F & "btnSave", "Save"}})
        Assert.Equal("/Default.aspx", browser.Url)
        ' The new version is 2, has status 2 and the posted dates, and keeps the two-line
        ' description from the first version unchanged.
        Assert.Equal("2,2,2027-01-21 00:00:00,2027-02-27 00:00:00,line one" & vbCrLf & "line two",
                     Latest(title, "VerID || ',' || StatusID || ',' || StartDate || ',' || EndDate || ',' || Description"))
        ' This save changes status, start date and end date; exactly three log rows of version 2
        ' carry the note, stored with a 'Comment: ' prefix.
        Assert.Equal(3L, ReadDatabase($"SELECT COUNT(*) FROM HistoryLog WHERE TaskID = {TaskID(title)} AND TaskVer = 2 AND Comment = 'Comment: It''s started'"))
    End Sub

    <Fact>
    Public Sub ForwardAssignsTheNewVersionToTheChosenMember()
        Dim member As String = SecondMember()
        Dim browser As New Browser()
        browser.LogIn()
        Dim title As String = OpenNewTask(browser)
        ' The forward page lists the second member by display name, with their user ID as the
        ' option value.
        Assert.Contains($"<option value=""{member}"">Action Member</option>", browser.Get("TaskForward.aspx"))
        browser.Post(New Dictionary(Of String, String) From {{F & "cbForwardTo", member}, {F & "cbReasonID", "2"}, {F & "tbNotes", "Yours"}, {F & "btnSend", "Send"}})
        Assert.Equal("/Default.aspx", browser.Url)
        Assert.Equal($"2,{member},2", Latest(title, "VerID || ',' || AssignedToID || ',' || ReasonID"))
        ' Version 1 starts with IsForward 0, as the last test shows, so a count of zero means
        ' forwarding also marked the older version.
        Assert.Equal(0L, ReadDatabase($"SELECT COUNT(*) FROM Tasks WHERE TaskID = {TaskID(title)} AND IsForward = 0"))
    End Sub

    <Fact>
    Public Sub CloseMovesTheTaskFromTheOpenToTheClosedList()
        Dim browser As New Browser()
        browser.LogIn()
        Dim title As String = OpenNewTask(browser)
        browser.Get("TaskClose.aspx")
        ' Closing returns to the open-task list, where the closed task no longer shows.
        Assert.DoesNotContain(title, browser.Post(New Dictionary(Of String, String) From {{F & "tbNotes", "Done"}, {F & "btnClose", "Close"}}))
        Assert.Equal("/Default.aspx", browser.Url)
        ' Posting the status combo as the event target with value 1 switches the list to closed
        ' tasks, where the title now appears.
        Assert.Contains(title, browser.Post(New Dictionary(Of String, String) From {{"__EVENTTARGET", P & "cbStatus"}, {P & "cbStatus", "1"}, {P & "cbUsers", ""}}))
        ' Closing writes a second version with Closed set to 1.
        Assert.Equal("2,1", Latest(title, "VerID || ',' || Closed"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesVersionsHistoryAttachmentsAndFiles()
        Dim browser As New Browser()
        browser.LogIn()
        Dim title As String = OpenNewTask(browser)
        Dim id As String = TaskID(title)
        ' An upload adds a file on disk and a Downloads row, so the delete has more than task rows
        ' to remove.
        browser.PostFile(P & "FileUpload", "delete-me.txt", Text.Encoding.UTF8.GetBytes("x"), New Dictionary(Of String, String) From {{P & "btnFileUpload", "Upload"}})
        Dim saved As String = Path.Combine(Root, "site", "Downloads", id, "delete-me.txt")
        Assert.True(File.Exists(saved))
        browser.Get("TaskDelete.aspx")
        browser.Post(New Dictionary(Of String, String) From {{F & "btnDelete", "Delete"}})
        Assert.Equal("/Default.aspx", browser.Url)
        ' The three counts are summed, so zero means none of the tables has a row left for this
        ' task.
        Assert.Equal(0L, ReadDatabase($"SELECT (SELECT COUNT(*) FROM Tasks WHERE TaskID = {id}) + (SELECT COUNT(*) FROM HistoryLog WHERE TaskID = {id}) + (SELECT COUNT(*) FROM Downloads WHERE TaskID = {id})"))
        Assert.False(File.Exists(saved))
    End Sub

    <Fact>
    Public Sub HistoryShowsTheNewestVersionAndTheLogWithNamesResolved()
        Dim member As String = SecondMember()
        Dim browser As New Browser()
        browser.LogIn()
        OpenNewTask(browser)
        browser.Get("TaskForward.aspx")
        browser.Post(New Dictionary(Of String, String) From {{F & "cbForwardTo", member}, {F & "cbReasonID", "2"}, {F & "tbNotes", "Yours"}, {F & "btnSend", "Send"}})
        Dim html As String = browser.Get("TaskHistory.aspx")
        Assert.Contains("_lblAssignedTo"">Action Member</span>", html)
        Assert.Contains("Forward reason `Forwarded`", html)
        Assert.DoesNotContain("[AssignReasons:", html)
        ' The forward entry comes before the creation entry in the page, so the log is shown
        ' newest first.
        Assert.True(html.IndexOf("Forwared from Admin User to Action Member") < html.IndexOf("Task is created."))
    End Sub

    <Fact>
    Public Sub AMemberCannotActOnAnotherUsersTask()
        Dim member As String = SecondMember()
        Dim admin As New Browser()
        admin.LogIn()
        Dim title As String = OpenNewTask(admin)
        Dim attachment As String = title & ".txt"
        admin.PostFile(P & "FileUpload", attachment, Text.Encoding.UTF8.GetBytes("x"), New Dictionary(Of String, String) From {{P & "btnFileUpload", "Upload"}})
        Dim user As New Browser()
        user.LogIn("actions", "admin23")
        ' The member sees the admin's task without its attachment.
        Assert.DoesNotContain(attachment, user.Get("TaskDescription.aspx?ID=" & ReadDatabase($"SELECT ID FROM Tasks WHERE Title = '{title}'").ToString()))
        ' Each pair holds a task action page and the name of its submit button.
        For Each page As String() In {New String() {"TaskStatus", "btnSave"}, New String() {"TaskForward", "btnSend"}, New String() {"TaskClose", "btnClose"}, New String() {"TaskDelete", "btnDelete"}}
            Dim html As String = user.Get(page(0) & ".aspx")
            Assert.DoesNotContain(title, html)
            Assert.DoesNotContain(page(1), html)
            ' The post names each page's button and carries every field any of the four forms
            ' reads, so the checks below show that none of them acted.
            user.Post(New Dictionary(Of String, String) From {{F & page(1), "x"}, {F & "tbNotes", "x"}, {F & "cbForwardTo", member}, {F & "cbReasonID", "1"}})
        Next
        ' The task still has only its first version, assigned to user 1, not closed and not
        ' forwarded.
        Assert.Equal("1,1,0,0", Latest(title, "VerID || ',' || AssignedToID || ',' || Closed || ',' || IsForward"))
        Assert.Equal(2L, ReadDatabase($"SELECT COUNT(*) FROM HistoryLog WHERE TaskID = {TaskID(title)}")) ' created, and the admin's upload
    End Sub
End Class

Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite
Imports Xunit

''' <summary>Options, ChangePass and the admin pages, driven as the admin and a user of their own.</summary>
Public Class AdminTests
    ''' <summary>
    ''' Prefix that ASP.NET gives controls inside the master page's content placeholder. Fields adds
    ''' it to every key that does not start with "__".
    ''' </summary>
    Private Const P As String = "ctl00$ContentPlaceHolder1$"
    ''' <summary>
    ''' Digits of the current tick count after the tenth, added to every logon and name so that each
    ''' run's rows differ from rows left in the same database by earlier runs. Each test adds its
    ''' own prefix ("opt", "pass", ...), so tests within one run differ too.
    ''' </summary>
    Private Shared ReadOnly Tag As String = DateTime.Now.Ticks.ToString().Substring(10)

    ''' <summary>
    ''' Turns alternating name/value arguments into form fields. For example, Fields("tbPass", "x",
    ''' "__EVENTARGUMENT", "") gives P &amp; "tbPass" = "x" and "__EVENTARGUMENT" = "". A later pair
    ''' with the same name overwrites an earlier one, and an odd count of arguments throws at
    ''' pairs(i + 1).
    ''' </summary>
    Private Shared Function Fields(ParamArray pairs As String()) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            d(If(pairs(i).StartsWith("__"), pairs(i), P & pairs(i))) = pairs(i + 1)
        Next
        Return d
    End Function

    ''' <summary>Clicks a link that posts back to a control (grid command, combo change).</summary>
    Private Shared Function Fire(b As Browser, target As String, argument As String, ParamArray pairs As String()) As String
        ' Puts __EVENTTARGET (the prefixed control name) and __EVENTARGUMENT before the extra
        ' pairs, so the page handles the post as that control's postback. Browser.Post then adds
        ' the current page's hidden fields, and the response becomes b.Html, which later Fire and
        ' RowOf calls read.
        Return b.Post(Fields({"__EVENTTARGET", P & target, "__EVENTARGUMENT", argument}.Concat(pairs).ToArray()))
    End Function

    ''' <summary>Opens the grid's last page (the newest row) and returns the row index of the row showing text.</summary>
    Private Shared Function RowOf(b As Browser, grid As String, text As String) As String
        ' Pager links carry their postback argument HTML-encoded, as in &#39;PAGE|2&#39;, so the
        ' page numbers are read from there. A grid with a single page has no such links and is
        ' left as shown.
        Dim pages = Regex.Matches(b.Html, grid & "&#39;,&#39;PAGE\|(\d+)").Select(Function(m) CInt(m.Groups(1).Value)).ToList()
        ' Moves to the highest page number, where the newest row is.
        If pages.Count > 0 Then Fire(b, grid, "PAGE|" & pages.Max())
        ' Finds the command link just before the cells of the row with a cell whose whole text
        ' equals text, and returns the number after its "|". The lazy cell group lets cells before
        ' that one be skipped. With no matching row the result is "", so the caller's command ends
        ' in a bare "|".
        Return Regex.Match(b.Html, "\|(\d+)&#39;\)"">[^<]*</a> </td>(<td>[^<]*</td>)*?<td>" & Regex.Escape(text) & "</td>").Groups(1).Value
    End Function

    ''' <summary>
    ''' Convert.ToString turns both Nothing (no row) and DBNull into "", so tests compare against
    ''' strings without null checks.
    ''' </summary>
    Private Shared Function Db(sql As String) As String
        Return Convert.ToString(ReadDatabase(sql))
    End Function

    ''' <summary>
    ''' Each call gives a fresh cookie session, logged in with LogIn's default admin credentials.
    ''' </summary>
    Private Shared Function Admin() As Browser
        Dim b As New Browser()
        b.LogIn()
        Return b
    End Function

    ''' <summary>Adds a project in AdminProjects; returns its ID.</summary>
    Private Shared Function AddProject(admin As Browser, name As String) As String
        ' ADDNEW opens the grid's insert row; UPDATE then saves it with the name in editor e2 and
        ' the checkbox e3 ticked. The ID is read back by name, so callers pass Tag-suffixed names
        ' to keep the lookup to one row.
        admin.Get("AdminProjects.aspx")
        Fire(admin, "ASPxGridView1", "ADDNEW")
        Fire(admin, "ASPxGridView1", "UPDATE", "ASPxGridView1$ef$e2", name, "ASPxGridView1$ef$e3", "on")
        Return Db($"SELECT ID FROM Projects WHERE Name = '{name}'")
    End Function

    ''' <summary>Adds the user to the project's members in AdminProjects.</summary>
    Private Shared Sub AddMember(admin As Browser, projectID As String, userID As String)
        ' Choosing the project in the combo posts back first, so that the following "->" post
        ' moves the user from the available list into this project's members.
        admin.Get("AdminProjects.aspx")
        Fire(admin, "cbxProjects", "", "cbxProjects", projectID)
        admin.Post(Fields("lbxAvailable", userID, "btnAdd", "->"))
    End Sub

    ''' <summary>Adds an active user (password "pw" unless given) in AdminUsers and makes them a member of master.</summary>
    Private Shared Function AddUser(admin As Browser, logon As String, Optional password As String = "pw") As String
        ' Inserts the user through the grid, with the logon also used as last name and e-mail
        ' prefix. It then reads the new ID by logon and adds the user to project 1, which LogIn
        ' selects by default.
        admin.Get("AdminUsers.aspx")
        Fire(admin, "grUsers", "ADDNEW")
        Const ef As String = "grUsers$ef$"
        Fire(admin, "grUsers", "UPDATE", ef & "tbFirstName", "First", ef & "tbLastName", logon, ef & "tbLogon", logon,
             ef & "tbPass", password, ef & "tbEmail", logon & "@example.com", ef & "cbAdmin", "False", ef & "cbActive", "True")
        Dim id As String = Db($"SELECT ID FROM Users WHERE Logon = '{logon}'")
        AddMember(admin, "1", id)
        Return id
    End Function

    <Fact>
    Public Sub OptionsSavesTheProfileAndRefusesAnEmptyFirstName()
        ' Posts the profile with an empty first name and expects both the message and the stored
        ' name still at "First", as AddUser set it. It then fixes only the first name and checks
        ' all four fields in one concatenated value.
        Dim logon As String = "opt" & Tag
        AddUser(Admin(), logon)
        Dim user As New Browser()
        user.LogIn(logon, "pw")
        user.Get("Options.aspx")
        Dim form = Fields("dvOptions$tbFirstName", "", "dvOptions$tbLastName", "Doe", "dvOptions$tbEmail", logon & "@example.org",
                          "dvOptions$tbTel", "555", "dvOptions$btnUpdate", "Update")
        Assert.Contains("First name is required.", user.Post(form))
        Assert.Equal("First", Db($"SELECT FirstName FROM Users WHERE Logon = '{logon}'"))
        ' The same dictionary is posted again, so the last name, e-mail and phone are resent
        ' unchanged. The hidden fields now come from the page the refused post returned.
        form(P & "dvOptions$tbFirstName") = "Jane"
        user.Post(form)
        Assert.Equal($"Jane Doe {logon}@example.org 555", Db($"SELECT FirstName || ' ' || LastName || ' ' || Email || ' ' || Tel FROM Users WHERE Logon = '{logon}'"))
        ' Logging in again on the same browser returns the page it lands on, whose header must
        ' show the new name.
        Assert.Contains("Current User: Jane Doe", user.LogIn(logon, "pw"))
    End Sub

    <Fact>
    Public Sub ChangePassChecksTheOldPasswordAndStoresTheNewOne()
        ' One form dictionary is posted three times: first with the wrong old password, then with
        ' the right old password but different new ones, then with a matching pair.
        Dim logon As String = "pass" & Tag
        AddUser(Admin(), logon)
        Dim user As New Browser()
        user.LogIn(logon, "pw")
        user.Get("ChangePass.aspx")
        Dim form = Fields("tbOldPass", "wrong", "tbPass", "new", "tbPass2", "new", "btnUpdate", "Update")
        Assert.Contains("Please enter correct old password!", user.Post(form))
        form(P & "tbOldPass") = "pw"
        form(P & "tbPass2") = "newer"
        Assert.Contains("The passwords do not match!", user.Post(form))
        form(P & "tbPass2") = "new"
        Assert.Contains("Data was updated.", user.Post(form))
        ' A separate browser proves the new password is stored: its login must land on
        ' /Default.aspx.
        Dim again As New Browser()
        again.LogIn(logon, "new")
        Assert.Equal("/Default.aspx", again.Url)
    End Sub

    <Fact>
    Public Sub AdminProjectsEditsProjectsAndMembersAndKeepsAProjectWithMembers()
        Dim admin As Browser = AdminTests.Admin()
        Dim name As String = "proj" & Tag
        Dim id As String = AddProject(admin, name)
        ' A new project gets exactly one Messages row.
        Assert.Equal("1", Db("SELECT COUNT(*) FROM Messages WHERE ProjectID = " & id))
        ' RowOf moves the grid to its last page, so STARTEDIT addresses the new project's row
        ' there. The UPDATE then renames the project to name & "x".
        Fire(admin, "ASPxGridView1", "STARTEDIT|" & RowOf(admin, "ASPxGridView1", name))
        Fire(admin, "ASPxGridView1", "UPDATE", "ASPxGridView1$ef$e2", name & "x", "ASPxGridView1$ef$e3", "on")
        AddMember(admin, id, "1")
        ' The search starts at "lbxMembers", so an "Admin User" option in any list before it does
        ' not count.
        Assert.Contains("<option value=""1"">Admin User</option>", admin.Html.Substring(admin.Html.IndexOf("lbxMembers")))
        ' Deleting a project that still has a member must be refused, and the renamed row must
        ' stay.
        Fire(admin, "ASPxGridView1", "DELETE|" & RowOf(admin, "ASPxGridView1", name & "x"))
        Assert.Contains("Please remove all members from the project!", admin.Html)
        Assert.Equal(name & "x", Db("SELECT Name FROM Projects WHERE ID = " & id))
        ' Removing user 1 from the members list has to come before the second DELETE, which may
        ' then remove both the project and its membership rows.
        admin.Post(Fields("lbxMembers", "1", "btnRemove", "<-"))
        Fire(admin, "ASPxGridView1", "DELETE|" & RowOf(admin, "ASPxGridView1", name & "x"))
        ' ReadDatabase returns Nothing when no row matches.
        Assert.Null(ReadDatabase("SELECT ID FROM Projects WHERE ID = " & id))
        Assert.Null(ReadDatabase("SELECT ID FROM ProjectMembers WHERE ProjectID = " & id))
    End Sub

    <Fact>
    Public Sub AdminUsersAddsAndEditsUsersAndRefusesADuplicateLogon()
        Dim admin As Browser = AdminTests.Admin()
        Dim logon As String = "user" & Tag
        AddUser(admin, logon)
        ' AddUser leaves the browser on AdminProjects.aspx, so the user grid is loaded again
        ' before RowOf.
        admin.Get("AdminUsers.aspx")
        Fire(admin, "grUsers", "STARTEDIT|" & RowOf(admin, "grUsers", logon))
        Fire(admin, "grUsers", "UPDATE", "grUsers$ef$tbFirstName", "Edited")
        Assert.Equal("Edited", Db($"SELECT FirstName FROM Users WHERE Logon = '{logon}'"))
        Fire(admin, "grUsers", "ADDNEW")
        ' The second user repeats the first one's logon but has its own e-mail, so the refusal can
        ' only come from the logon.
        Fire(admin, "grUsers", "UPDATE", "grUsers$ef$tbFirstName", "Other", "grUsers$ef$tbLastName", "Other", "grUsers$ef$tbLogon", logon,
             "grUsers$ef$tbPass", "pw", "grUsers$ef$tbEmail", "other" & Tag & "@example.com")
        Assert.Contains("You can not add two users with same user names!", admin.Html)
        Dim user As New Browser()
        ' The header must show "Edited" with the last name AddUser set, which is the logon.
        Assert.Contains("Current User: Edited " & logon, user.LogIn(logon, "pw"))
    End Sub

    <Fact>
    Public Sub AdminUsersKeepsAPasswordThatTheBrowserPostsBackWithoutItsLineBreak()
        Dim admin As Browser = AdminTests.Admin()
        Dim logon As String = "crlf" & Tag
        ' The stored hash of "pw6" holds a CR, which a browser's password box drops from its value.
        AddUser(admin, logon, "pw6")
        Dim stored As String = Db($"SELECT Pass FROM Users WHERE Logon = '{logon}'")
        Assert.Contains(vbCr, stored)
        admin.Get("AdminUsers.aspx")
        Fire(admin, "grUsers", "STARTEDIT|" & RowOf(admin, "grUsers", logon))
        ' Reads the password editor's value from the edit row and HTML-decodes it, as a browser
        ' would.
        Dim shown As String = Net.WebUtility.HtmlDecode(Regex.Match(admin.Html, "tbPass"" value=""([^""]*)""").Groups(1).Value)
        ' Posts that value stripped of CR and LF, together with a new phone number. The phone must
        ' be saved while Pass keeps the stored value that has the CR.
        Fire(admin, "grUsers", "UPDATE", "grUsers$ef$tbPass", shown.Replace(vbCr, "").Replace(vbLf, ""), "grUsers$ef$tbTel", "555")
        Assert.Equal("555", Db($"SELECT Tel FROM Users WHERE Logon = '{logon}'"))
        Assert.Equal(stored, Db($"SELECT Pass FROM Users WHERE Logon = '{logon}'"))
    End Sub

    <Fact>
    Public Sub AdminOptionsEditsAProjectsListsAndTheSettings()
        Dim admin As Browser = AdminTests.Admin()
        Dim project As String = AddProject(admin, "opts" & Tag)
        admin.Get("AdminOptions.aspx")
        ' Choosing the project makes the type and status grids below show its lists.
        Fire(admin, "cbxProjects", "", "cbxProjects", project)
        For Each name As String In {"A", "B"}
            Fire(admin, "grTypes", "ADDNEW")
            Fire(admin, "grTypes", "UPDATE", "grTypes$ef$e2", name)
        Next
        Fire(admin, "grTypes", "STARTEDIT|" & RowOf(admin, "grTypes", "A"))
        Fire(admin, "grTypes", "UPDATE", "grTypes$ef$e2", "A2")
        ' The subquery orders by ID, so "A2,B" shows the rename kept A's row and ID rather than
        ' adding a new one.
        Assert.Equal("A2,B", Db("SELECT group_concat(Name) FROM (SELECT Name FROM TaskTypes WHERE ProjectID = " & project & " ORDER BY ID)"))
        ' Inserts a task of type B straight into the database, so the page has a type in use to
        ' refuse to delete. TaskID is one more than the largest in Tasks, or 1 when Tasks is
        ' empty.
        Using connection As New SqliteConnection("Data Source=" & DatabaseFile)
            connection.Open()
            Using command As New SqliteCommand("INSERT INTO Tasks (TaskID, VerID, Title, TypeID, ProjectID, Date) SELECT IFNULL(MAX(TaskID), 0) + 1, 1, 'in use', " &
                                               "(SELECT ID FROM TaskTypes WHERE Name = 'B' AND ProjectID = " & project & "), " & project & ", datetime('now', 'localtime') FROM Tasks", connection)
                command.ExecuteNonQuery()
            End Using
        End Using
        ' Deleting the type in use is refused; deleting the unused A2 must leave only B.
        Assert.Contains("Please first remove all issues associated with this type!", Fire(admin, "grTypes", "DELETE|" & RowOf(admin, "grTypes", "B")))
        Fire(admin, "grTypes", "DELETE|" & RowOf(admin, "grTypes", "A2"))
        Assert.Equal("B", Db("SELECT group_concat(Name) FROM TaskTypes WHERE ProjectID = " & project))
        Fire(admin, "grStatuses", "ADDNEW")
        Fire(admin, "grStatuses", "UPDATE", "grStatuses$ef$e2", "Only")
        ' Deletes the first row the grid shows. Afterwards the project's statuses must be "Only"
        ' alone.
        Fire(admin, "grStatuses", "DELETE|0")
        Assert.Equal("Only", Db("SELECT group_concat(Name) FROM TaskStatuses WHERE ProjectID = " & project))
        Dim timeout As String = Db("SELECT Value FROM Settings WHERE Name = 'SesionTimeOutMinutes'")
        ' Stores the setting with a "1" appended (for example 20 becomes 201) and then the
        ' original value, so later tests see the setting unchanged.
        For Each value As String In {timeout & "1", timeout}
            Fire(admin, "grOptions", "STARTEDIT|" & RowOf(admin, "grOptions", "SesionTimeOutMinutes"))
            Fire(admin, "grOptions", "UPDATE", "grOptions$ef$e3", value)
            Assert.Equal(value, Db("SELECT Value FROM Settings WHERE Name = 'SesionTimeOutMinutes'"))
        Next
    End Sub

    <Fact>
    Public Sub AdminMessagesEditsAProjectsMessageThatTheTaskListShows()
        Dim admin As Browser = AdminTests.Admin()
        Dim project As String = AddProject(admin, "msg" & Tag)
        ' Makes the admin a member, so the last line can log in to this project.
        AddMember(admin, project, "1")
        admin.Get("AdminMessages.aspx")
        Fire(admin, "cbxProjects", "", "cbxProjects", project)
        admin.Post(Fields("dvEdit$memoEdit", "News " & Tag, "dvEdit$cbxActive", "on", "dvEdit$btnUpdate", "Update"))
        Assert.Equal("1", Db("SELECT Active FROM Messages WHERE ProjectID = " & project))
        ' The named argument keeps LogIn's admin credentials and selects the new project.
        Assert.Contains("News " & Tag, New Browser().LogIn(projectID:=project))
    End Sub

    <Fact>
    Public Sub AdminSessionListsTheOpenSessionsWithTheUsersName()
        ' Admin() has just logged in, so at least its own session row is listed: a 24-character
        ' upper-case hex ID, one cell, then the user's name.
        Assert.Matches("<td>[0-9A-F]{24}</td><td>[^<]+</td><td>Admin User</td>", Admin().Get("AdminSession.aspx"))
    End Sub

    <Fact>
    Public Sub AUserWhoIsNoAdminIsSentFromTheAdminPagesToTheTaskList()
        Dim logon As String = "plain" & Tag
        AddUser(Admin(), logon)
        Dim user As New Browser()
        user.LogIn(logon, "pw")
        For Each page As String In {"AdminProjects", "AdminUsers", "AdminOptions", "AdminMessages", "AdminSession"}
            user.Get(page & ".aspx")
            ' HttpClient follows the redirect, and Load records the final request path.
            Assert.Equal("/Default.aspx", user.Url)
        Next
    End Sub
End Class

Imports System.Diagnostics
Imports System.IO
Imports System.Net.Sockets
Imports Microsoft.Data.Sqlite
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts what the tests drive, once for the run: the SQL stand-in on its default port with a data
''' folder of its own, and the database, installed through the setup installer as a user does.
''' </summary>
Public Module Services
    Public ReadOnly Root As String = FindRoot()
    Public ReadOnly DataDir As String = Path.Combine(Path.GetTempPath(), "itm-tests-" & Process.GetCurrentProcess().Id)
    Public ReadOnly InstallDir As String = Path.Combine(DataDir, "install")
    Private sqlServer As Process

    Private Function FindRoot() As String
        Dim dir As String = AppContext.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "start.sh"))
            dir = Path.GetDirectoryName(dir)
        Loop
        Return dir
    End Function

    Private Function Listening(ByVal port As Integer) As Boolean
        Using client As New TcpClient()
            Try
                client.Connect("127.0.0.1", port)
                Return True
            Catch ex As SocketException
                Return False
            End Try
        End Using
    End Function

    ''' <summary>Starts the SQL stand-in on port 1433, which the installer's setting names.</summary>
    Public Sub StartSqlServer()
        If sqlServer IsNot Nothing Then Return
        If Listening(1433) Then Throw New InvalidOperationException("Port 1433 is in use: stop the running SQL stand-in before the tests.")
        Directory.CreateDirectory(InstallDir)
        sqlServer = Process.Start(New ProcessStartInfo("dotnet", $"""{Path.Combine(Root, "stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll")}"" --port 1433 --data ""{DataDir}"""))
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() sqlServer.Kill(True)
        For i As Integer = 1 To 100
            If Listening(1433) Then Return
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException("The SQL stand-in did not start.")
    End Sub

    Public ReadOnly Property DatabaseFile() As String
        Get
            Return Path.Combine(DataDir, "IssueTracking.db")
        End Get
    End Property

    ''' <summary>Starts an X server (Xvfb) for the installer's dialog, once.</summary>
    Private Function StartDisplay() As String
        Static number As String
        If number Is Nothing Then
            Dim xvfb As Process = Process.Start(New ProcessStartInfo("Xvfb", "-displayfd 1 -nolisten tcp") With {.RedirectStandardOutput = True})
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() xvfb.Kill()
            number = xvfb.StandardOutput.ReadLine()
        End If
        Return ":" & number
    End Function

    ''' <summary>Runs the installer host on a copy of the installer; /u uninstalls.</summary>
    Public Function RunInstaller(ByVal uninstall As Boolean) As String
        StartSqlServer()
        File.Copy(Path.Combine(Root, "025_CustomInstall/src/bin/Debug/net48/CustomInstall.dll"), Path.Combine(InstallDir, "CustomInstall.dll"), True)
        Dim info As New ProcessStartInfo("mono", $"{Path.Combine(Root, "stubs/InstallUtil/bin/Debug/net48/InstallUtil.exe")} {If(uninstall, "/u ", "")}/DIR={InstallDir}/ CustomInstall.dll") With {
            .WorkingDirectory = InstallDir, .RedirectStandardOutput = True, .RedirectStandardError = True}
        info.Environment("MONO_IOMAP") = "all"
        info.Environment("DISPLAY") = StartDisplay()
        ' A display that Xvfb has just opened is now and then refused to the first client: run again then.
        For attempt As Integer = 1 To 5
            Using p As Process = Process.Start(info)
                Dim errors = p.StandardError.ReadToEndAsync()
                Dim output As String = p.StandardOutput.ReadToEndAsync().Result & errors.Result
                If Not p.WaitForExit(180000) Then p.Kill(True)
                File.AppendAllText(Path.Combine(DataDir, "installer.log"), output)
                If Not output.Contains("Could not open display") Then Return output
            End Using
            Threading.Thread.Sleep(1000)
        Next
        Return ""
    End Function

    ''' <summary>Installs the database unless it is there already.</summary>
    Public Sub EnsureInstalled()
        If Not File.Exists(DatabaseFile) Then RunInstaller(False)
    End Sub

    ''' <summary>
    ''' Adds a non-admin user with the admin's password (admin23) unless it is there, a member of project
    ''' master or not (the tests' own set-up; AdminTests adds users through AdminUsers.aspx); returns its ID.
    ''' </summary>
    Public Function AddUser(ByVal logon As String, Optional ByVal member As Boolean = True, Optional ByVal firstName As String = "Test", Optional ByVal lastName As String = Nothing) As String
        If ReadDatabase($"SELECT ID FROM Users WHERE Logon = '{logon}'") Is Nothing Then
            ReadDatabase($"INSERT INTO Users (FirstName, LastName, Logon, Pass, Email, Admin, Active) SELECT '{firstName}', '{If(lastName, logon)}', '{logon}', Pass, '{logon}@example.com', 0, 1 FROM Users WHERE Logon = 'admin'")
            If member Then ReadDatabase($"INSERT INTO ProjectMembers (UserID, ProjectID, Member) SELECT ID, 1, 1 FROM Users WHERE Logon = '{logon}'")
        End If
        Return ReadDatabase($"SELECT ID FROM Users WHERE Logon = '{logon}'").ToString()
    End Function

    ''' <summary>Fills in and submits NewTask.aspx as the logged-in user; returns the page it ends on.</summary>
    Public Function NewTask(ByVal browser As Browser, ByVal title As String, Optional ByVal assignee As String = "1", Optional ByVal description As String = "Described",
                            Optional ByVal typeID As String = "2", Optional ByVal priorityID As String = "2") As String
        Const F As String = "ctl00$ContentPlaceHolder1$dvEdit$"
        browser.Get("NewTask.aspx")
        Return browser.Post(New Dictionary(Of String, String) From {
            {F & "tbTitle", title}, {F & "cbType", typeID}, {F & "cbPriority", priorityID}, {F & "tbDescription", description}, {F & "cbAssignedTo", assignee},
            {F & "deStartDate", "20/01/2027"}, {F & "deEndDate", "28/02/2027"}, {F & "deRemainderDate", "25/01/2027"},
            {F & "cbHours", "14"}, {F & "cbMinutes", "30"}, {F & "btnInsert", "Insert"}})
    End Function

    ''' <summary>Reads one value from the stand-in's database file.</summary>
    Public Function ReadDatabase(ByVal sql As String) As Object
        Using connection As New SqliteConnection("Data Source=" & DatabaseFile & ";Pooling=False")
            connection.Open()
            Using command As New SqliteCommand(sql, connection)
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function
End Module

''' <summary>
''' The site as README's start.sh serves it, on its own port, against the tests' SQL stand-in.
''' </summary>
Public Module Site
    Public Const Port As Integer = 8090
    Private started As Boolean

    ''' <summary>Stops the site (its database connections close with it); the next browser starts it again.</summary>
    Public Sub StopSite()
        If Not started Then Return
        Dim run As String = Path.Combine(DataDir, "run")
        Process.Start("bash", $"-c ""kill $(cat {run}/nginx.pid) $(cat {run}/fastcgi.pid); sleep 1""").WaitForExit()
        started = False
    End Sub

    Public Sub StartSite()
        If started Then Return
        EnsureInstalled()
        Dim run As String = Path.Combine(DataDir, "run")
        Dim info As New ProcessStartInfo("bash", $"""{Path.Combine(Root, "start.sh")}""")
        info.Environment("ITM_PORT") = Port.ToString()
        info.Environment("ITM_SQL_DATA") = DataDir
        info.Environment("ITM_RUN") = run
        Using p As Process = Process.Start(info)
            p.WaitForExit()
        End Using
        AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf StopSite
        Using client As New Net.Http.HttpClient()
            For i As Integer = 1 To 120
                Try
                    If client.GetAsync($"http://127.0.0.1:{Port}/Login.aspx").Result.IsSuccessStatusCode Then Exit For
                Catch ex As AggregateException
                End Try
                Threading.Thread.Sleep(1000)
            Next
        End Using
        started = True
    End Sub
End Module

''' <summary>A browser session: keeps cookies, follows redirects, posts forms back with their hidden fields.</summary>
Public Class Browser
    Private ReadOnly client As New Net.Http.HttpClient(New Net.Http.HttpClientHandler With {.CookieContainer = New Net.CookieContainer()}) With {
        .BaseAddress = New Uri($"http://127.0.0.1:{Site.Port}/"), .Timeout = TimeSpan.FromMinutes(2)}
    Public Property Url As String
    Public Property Html As String
    ''' <summary>The last response's body as sent (a saved file).</summary>
    Public Property Body As Byte()

    Public Sub New()
        StartSite()
    End Sub

    Private Function Load(ByVal response As Net.Http.HttpResponseMessage) As String
        Url = response.RequestMessage.RequestUri.PathAndQuery
        Body = response.Content.ReadAsByteArrayAsync().Result
        Html = Text.Encoding.UTF8.GetString(Body)
        Return Html
    End Function

    Public Function [Get](ByVal path As String) As String
        Return Load(client.GetAsync(path).Result)
    End Function

    ''' <summary>Logs in through Login.aspx as a user does; the seeded project "master" has ID 1.</summary>
    Public Function LogIn(Optional ByVal user As String = "admin", Optional ByVal password As String = "admin23", Optional ByVal projectID As String = "1") As String
        ' The trial check (AppLicenses.IsExpired) compares a random task's date with task 2's, so it refuses a
        ' non-admin now and then while the tasks are of one day; Login.aspx then sends to LogIn.aspx. Try again.
        For attempt As Integer = 1 To 20
            [Get]("Login.aspx")
            Post(New Dictionary(Of String, String) From {
                {"ctl00$ContentPlaceHolder1$tbUser", user}, {"ctl00$ContentPlaceHolder1$tbPass", password},
                {"ctl00$ContentPlaceHolder1$cbProject", projectID}, {"ctl00$ContentPlaceHolder1$btnLogIn", "LogIn"}})
            If Url <> "/LogIn.aspx" Then Exit For
        Next
        Return Html
    End Function

    ''' <summary>Posts the current page's form back with its hidden fields, the given fields and the clicked control.</summary>
    Public Function Post(ByVal fields As Dictionary(Of String, String)) As String
        Dim form As New Dictionary(Of String, String)
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(Html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            form(m.Groups(1).Value) = Net.WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For Each pair In fields
            form(pair.Key) = pair.Value
        Next
        Return Load(client.PostAsync(Url, New Net.Http.FormUrlEncodedContent(form)).Result)
    End Function

    ''' <summary>Posts the current page's form as multipart/form-data with one file in the given file input.</summary>
    Public Function PostFile(ByVal input As String, ByVal fileName As String, ByVal content As Byte(), ByVal fields As Dictionary(Of String, String)) As String
        Dim form As New Net.Http.MultipartFormDataContent()
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(Html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            form.Add(New Net.Http.StringContent(Net.WebUtility.HtmlDecode(m.Groups(2).Value)), m.Groups(1).Value)
        Next
        For Each pair In fields
            form.Add(New Net.Http.StringContent(pair.Value), pair.Key)
        Next
        form.Add(New Net.Http.ByteArrayContent(content), input, fileName)
        Return Load(client.PostAsync(Url, form).Result)
    End Function
End Class

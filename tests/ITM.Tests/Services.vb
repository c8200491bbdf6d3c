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

    ''' <summary>Runs the installer host on a copy of the installer under Xvfb; /u uninstalls.</summary>
    Public Function RunInstaller(ByVal uninstall As Boolean) As String
        StartSqlServer()
        File.Copy(Path.Combine(Root, "025_CustomInstall/src/bin/Debug/net48/CustomInstall.dll"), Path.Combine(InstallDir, "CustomInstall.dll"), True)
        Dim info As New ProcessStartInfo("xvfb-run", $"-a mono {Path.Combine(Root, "stubs/InstallUtil/bin/Debug/net48/InstallUtil.exe")} {If(uninstall, "/u ", "")}/DIR={InstallDir}/ CustomInstall.dll") With {
            .WorkingDirectory = InstallDir, .RedirectStandardOutput = True}
        info.Environment("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEndAsync().Result
            If Not p.WaitForExit(180000) Then p.Kill(True)
            Return output
        End Using
    End Function

    ''' <summary>Installs the database unless it is there already.</summary>
    Public Sub EnsureInstalled()
        If Not File.Exists(DatabaseFile) Then RunInstaller(False)
    End Sub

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

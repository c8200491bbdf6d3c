' Stand-in for the Windows service manager that the installer reaches through Shell: the runtime's
' InstallUtil.exe registers or removes a service program, "net start NAME" starts it. Neither exists
' here, so the registrations and starts are kept in Services.txt beside this assembly.
Imports System.IO
Imports System.Text.RegularExpressions

Public Module ServiceManager

    Private ReadOnly Property StoreFile() As String
        Get
            Return Path.Combine(Path.GetDirectoryName(GetType(ServiceManager).Assembly.Location), "Services.txt")
        End Get
    End Property

    ''' <summary>
    ''' Runs a service command line: "...InstallUtil.exe [-u] "program"" or "net start NAME".
    ''' Returns 0, as Shell does for a program it waited for; another command line raises.
    ''' </summary>
    Public Function Shell(ByVal PathName As String, Optional ByVal Style As AppWinStyle = AppWinStyle.MinimizedFocus, _
    Optional ByVal Wait As Boolean = False, Optional ByVal Timeout As Integer = -1) As Integer
        Dim services As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If File.Exists(StoreFile) Then
            For Each line As String In File.ReadAllLines(StoreFile)
                services(line.Split(CChar(vbTab))(0)) = line
            Next
        End If
        Dim reg As Match = Regex.Match(PathName, "InstallUtil\.exe\s+(-u\s+)?""([^""]+)""", RegexOptions.IgnoreCase)
        Dim start As Match = Regex.Match(PathName, "^net start (\S+)$", RegexOptions.IgnoreCase)
        If reg.Success Then
            Dim program As String = reg.Groups(2).Value
            Dim name As String = IO.Path.GetFileNameWithoutExtension(program.Replace("\", "/"))
            If reg.Groups(1).Success Then
                services.Remove(name)
            Else
                services(name) = name & vbTab & program & vbTab & "Stopped"
            End If
        ElseIf start.Success Then
            ' As net does, an unknown service is reported by its exit status, not raised.
            If Not services.ContainsKey(start.Groups(1).Value) Then Return 2
            Dim f() As String = services(start.Groups(1).Value).Split(CChar(vbTab))
            services(f(0)) = f(0) & vbTab & f(1) & vbTab & "Running"
        Else
            Throw New FileNotFoundException("The service manager cannot run: " & PathName)
        End If
        File.WriteAllLines(StoreFile, New List(Of String)(services.Values).ToArray())
        Return 0
    End Function
End Module

' Stand-ins for the Windows Script Host objects that the installer makes with CreateObject
' ("WScript.Shell" and "Scripting.FileSystemObject"); CreateObject finds them by ProgId here.
Imports System.Diagnostics
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")> _
Public Class WScriptShell
    ''' <summary>Runs a command line through the shell; with WaitOnReturn, returns its exit code.</summary>
    Public Function Run(ByVal Command As String, Optional ByVal WindowStyle As Integer = 1, Optional ByVal WaitOnReturn As Boolean = False) As Integer
        Dim p As Process = Process.Start(New ProcessStartInfo("/bin/sh", "-c '" & Command.Replace("'", "'\''") & "'") With {.UseShellExecute = False})
        If Not WaitOnReturn Then Return 0
        p.WaitForExit()
        Return p.ExitCode
    End Function
End Class

<ProgId("Scripting.FileSystemObject")> _
Public Class FileSystemObject
    ''' <summary>Joins a folder and a name with one separator.</summary>
    Public Function BuildPath(ByVal Path As String, ByVal Name As String) As String
        Return IO.Path.Combine(Path, Name)
    End Function
End Class

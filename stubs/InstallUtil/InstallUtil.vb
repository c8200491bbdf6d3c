' Stand-in for the .NET Framework's InstallUtil.exe, the host that runs an assembly's installers.
' Mono's installutil takes no /name=value parameters, hands the installers no Context and runs
' Install for /u as well (seen), so this host does that part:
'   mono InstallUtil.exe [/u] [/name=value ...] assembly.dll
Imports System.Collections
Imports System.Configuration.Install
Imports System.Linq

Module InstallUtil
    Function Main(ByVal args() As String) As Integer
        Dim uninstall As Boolean = args.Any(Function(a) a.ToLower() = "/u" OrElse a.ToLower() = "/uninstall")
        Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFrom(args.Last())
        Dim context As New InstallContext()
        For Each arg As String In args.Where(Function(a) a.Contains("="))
            Dim pair() As String = arg.TrimStart("/"c, "-"c).Split(New Char() {"="c}, 2)
            context.Parameters(pair(0)) = pair(1)
        Next
        Dim installers As New List(Of Installer)
        For Each t As Type In asm.GetTypes()
            Dim run = t.GetCustomAttributes(GetType(ComponentModel.RunInstallerAttribute), False)
            If GetType(Installer).IsAssignableFrom(t) AndAlso run.Length > 0 AndAlso CType(run(0), ComponentModel.RunInstallerAttribute).RunInstaller Then
                Dim inst As Installer = CType(Activator.CreateInstance(t), Installer)
                inst.Context = context
                installers.Add(inst)
            End If
        Next
        Dim state As New Hashtable
        Try
            For Each inst As Installer In installers
                If uninstall Then inst.Uninstall(state) Else inst.Install(state)
            Next
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
            If Not uninstall Then installers.ForEach(Sub(i) i.Rollback(state))
            Return 1
        End Try
        If uninstall Then Return 0
        Try
            installers.ForEach(Sub(i) i.Commit(state))
        Catch ex As Exception
            Console.Error.WriteLine("An exception occurred during the Commit phase: " & ex.Message)
            Return 1
        End Try
        Return 0
    End Function
End Module

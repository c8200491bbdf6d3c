Imports System.Data.SqlClient
Imports System.Runtime.InteropServices


''' <summary>
''' Setup runs this installer. Install builds the web folder, the database and the service, in that
''' order; Uninstall drops the database, then removes the service, then removes the web folder.
''' </summary>
<System.ComponentModel.RunInstaller(True)> Public Class CustomInstaller
    Inherits System.Configuration.Install.Installer

    Private Shared InstallStatusDialog As InstallStatusDialog

    Dim masterConnection As New SqlConnection
    Dim strCreateDB As String
    Dim dbConnection As New SqlConnection
    Dim objReader As IO.StreamReader

    Dim cmdCreateTbls As New SqlCommand
    Dim cmdNewDB As New SqlCommand

    Dim dbName As String
    Dim strConnName As String
    Dim strProviderName As String

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()

    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        InstallStatusDialog = New InstallStatusDialog
    End Sub
    Public Overrides Sub Install(ByVal savedState As System.Collections.IDictionary)
        MyBase.Install(savedState)

        Dim Asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()

        ' No separator is added, so DIR must end with a backslash: "C:\Apps\ITM\" gives
        ' "C:\Apps\ITM\itm".
        Dim InstDir As String = Context.Parameters("DIR") & "itm"
        InstallStatusDialog.Show()
        CreateWebFolder(InstDir, "itm", True)
        logToFile("web folder", "done")
        ShowDone(InstallStatusDialog.lblWebFolderDone)

        ' CreateDB shows its own errors and returns, so the service step runs even when the
        ' database was not created.
        CreateDB()
        logToFile("DBCreate", "done")
        ShowDone(InstallStatusDialog.lblDBdone)

        ' Create the service
        ServiceInstall(Asm, True)
        logToFile("service", "done")
        ShowDone(InstallStatusDialog.lblServiceDone)

    End Sub
    Private Shared Sub ShowDone(ByVal lblDone As Label)
        lblDone.Visible = True
        InstallStatusDialog.Refresh()
    End Sub
    Public Overrides Sub Commit(ByVal savedState As System.Collections.IDictionary)
        MyBase.Commit(savedState)

        System.Diagnostics.Process.Start("http://www.vendor.example/Products/ITM/wellcome.aspx")

    End Sub
    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        MyBase.Uninstall(savedState)

        Dim Asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ' Removal goes by name only, so this path has no effect on the delete.
        Dim InstDir As String = IO.Path.GetDirectoryName(Asm.Location)

        ExecuteSql(Asm, GetSql(Asm, "DBDrop.sql"))

        ' Uninstall the service.
        ServiceInstall(Asm, False)

        ' Delete the Virtual IIS directory
        CreateWebFolder(InstDir, "itm", False)

    End Sub
    Private Function GetSql(ByVal Asm As System.Reflection.Assembly, _
    ByVal Name As String) As String

        ' Reads a SQL script from Assembly and returns it
        ' The file is expected to be an embedded resource of the project
        ' Returns a string with the content of the file

        Try
            Dim newReader As IO.StreamReader
            ' The resource name is the assembly name, a dot, then the file name, e.g.
            ' "CustomInstall.DBTables.sql". A missing resource gives Nothing, and the reader constructor
            ' then throws.
            Dim stream As IO.Stream = Asm.GetManifestResourceStream(Asm.GetName().Name & "." & Name)
            newReader = New IO.StreamReader(stream)
            Using newReader 'closes the resource stream too
                Return newReader.ReadToEnd()
            End Using
        Catch x As Exception
            MsgBox("In GetSQL: " & x.Message)
            logToFile("Error in GetSQL", Name)
            logToFile("Error in GetSQL", x.Message)
            Throw x
        End Try
    End Function
    Private Sub ExecuteSql(ByVal Asm As Reflection.Assembly, _
    ByVal Sql As String)

        ' Opens a connection and executes Sql
        ' The sql statement for the execution
        ' Throws exception if an error occurs

        Dim cmd As New SqlCommand(Sql, masterConnection)
        masterConnection.ConnectionString = My.Settings.masterConnectionString
        ' Open is outside the Try, so a failed connection reaches the caller without a message or
        ' log entry.
        cmd.Connection.Open()
        Try
            cmd.ExecuteNonQuery()
        Catch x As Exception
            MsgBox("In ExecuteSQL: " & x.Message)
            logToFile("Error in ExecuteSQL", Sql)
            logToFile("Error in ExecuteSQL", x.Message)
            Throw x
        Finally
            ' Closing here lets the next call reuse the shared connection.
            cmd.Connection.Close()
        End Try
    End Sub
'-----------------------------------------------------------
' Registers or Uninstalls the service.
'-----------------------------------------------------------
Private Sub ServiceInstall(ByVal Asm As Reflection.Assembly, ByVal Install As Boolean)
    ' Get the Framework folder.
    Dim netFolder As String = RuntimeEnvironment.GetRuntimeDirectory
    ' Build the path to the InstallUtil.exe program.
    Dim CommonProgrameFiles As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles)

    ' The runtime folder ends with a separator. The service path is quoted because Common Files
    ' holds spaces.
    Dim ExecStr = netFolder & "InstallUtil.exe """ & CommonProgrameFiles & "\IssueTrackingManager\ITMSendMail.exe"""
    If Install Then
        ' Install the service.
        Try
            logToFile("Exec str for Register Service", ExecStr)
            ' Wait is True, so net start runs only after registration ends. Shell raises only if a
            ' program cannot start. The tool's exit status is not checked.
            Shell(ExecStr, AppWinStyle.MinimizedFocus, True)
            ' Start the service.
            Shell("net start ITMSendMail", AppWinStyle.MinimizedFocus, True)
        Catch x As Exception
            MsgBox("In Register Service: " & x.Message)
            logToFile("Error in Register Service", x.Message)
            Throw x
        End Try
    Else
        ' Uninstall the service.
        Shell(netFolder & "InstallUtil.exe -u """ & CommonProgrameFiles & "\IssueTrackingManager\ITMSendMail.exe""", AppWinStyle.MinimizedFocus, True)
    End If

End Sub
    Public Sub CreateWebFolder(ByVal DirLocation As String, ByVal AppName As String, ByVal createApp As Boolean)
        Dim APP
        Dim vDir = GetObject("IIS://localhost/W3svc/1/Root")
        If createApp = True Then
            ' If the folder is absent, GetObject raises and APP stays Nothing. This handler stays
            ' on to the end of the method, so a failed property set is skipped without notice.
            On Error Resume Next
            APP = GetObject("IIS://localhost/W3svc/1/Root/" & AppName)

            ' An existing folder is left untouched, with no new path and no new script maps.
            If APP Is Nothing Then
                APP = vDir.Create("IIsWebVirtualDir", AppName)
                APP.AccessRead = True
                APP.Path = DirLocation
                APP.AuthFlags = 5

                APP.AppFriendlyName = AppName
                APP.DirBrowseFlags = &H4000003E
                APP.EnableDirBrowsing = False
                APP.DefaultDoc = "index.htm,default.aspx"
                APP.AccessScript = True
                ' The properties are saved before AppCreate marks the folder as an application.
                APP.SetInfo() 'Saves the configuration to disk

                APP.AppCreate(True) 'Creates an application

                ' Add .ASCX extension support to default web site
                UpdateScriptMaps(AppName)
            End If
        Else
            On Error Resume Next
            ' Errors such as a missing folder are ignored, so uninstall carries on.
            vDir.Delete("IIsWebVirtualDir", AppName)
        End If
    End Sub

    Public Sub UpdateScriptMaps(ByVal folderName As String)
        ' Get the Framework folder.
        Dim netFolder As String = RuntimeEnvironment.GetRuntimeDirectory
        Dim shell = CreateObject("WScript.Shell")
        Dim FSys = CreateObject("Scripting.FileSystemObject")
        Dim aspnet_regiis = FSys.BuildPath(netFolder, "aspnet_regiis.exe")
        ' -sn sets this framework's script maps on this folder only. The call waits for the tool
        ' to finish.
        shell.Run(aspnet_regiis & " -sn W3SVC/1/Root/""" & folderName & """", 1, True)
    End Sub

    Private Sub logToFile(ByVal strLogTitle As String, ByVal strLogValue As String)
        Dim Asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim InstDir As String = IO.Path.GetDirectoryName(Asm.Location)
        ' Append creates the file on first use, next to the installer assembly.
        Using fs As New IO.FileStream(InstDir & "\ITMInstallLog.txt", IO.FileMode.Append)
            Using sr As New IO.StreamWriter(fs)
                sr.WriteLine(strLogTitle & " at " & Now.ToString & ": " & strLogValue)
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' The database is created through a connection with no catalog, because it does not exist yet.
    ''' If that step fails, the table script is never run.
    ''' </summary>
    Private Sub CreateDB()
        Try

            Dim Asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()

            ' This will create the database.
            dbConnection.ConnectionString = My.Settings.masterConnectionString
            ' This name must match the Initial Catalog below.
            strCreateDB = "CREATE DATABASE [IssueTracking];"
            ExecuteQuery(dbConnection.ConnectionString, cmdNewDB, strCreateDB)

            ' Create tables.
            dbConnection.ConnectionString = My.Settings.masterConnectionString & _
                "Initial Catalog=IssueTracking"
            ExecuteQuery(dbConnection.ConnectionString, cmdCreateTbls, GetSql(Asm, "DBTables.sql"))
        Catch x As Exception
            MsgBox(x.Message, , "ITM Install")
            Exit Sub
        Finally
            If dbConnection.State = ConnectionState.Open Then
                dbConnection.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The passed command is replaced, so its object is never used. On failure Close is skipped,
    ''' and CreateDB's Finally closes the connection instead.
    ''' </summary>
    Private Sub ExecuteQuery(ByVal strConn As String, ByVal sqlCmd As SqlCommand, ByVal strQuery As String)
        dbConnection.ConnectionString = strConn
        sqlCmd = New SqlCommand(strQuery, dbConnection)
        dbConnection.Open()
        sqlCmd.ExecuteNonQuery()
        dbConnection.Close()
    End Sub
End Class

Imports System
Imports System.IO
Imports System.IO.Path
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxGridView
Imports DevExpress.Web.ASPxEditors
Imports DevExpress.Web.Data
Imports System.Web
Imports System.Web.SessionState
Imports System.Web.Profile


Partial Public Class TaskDescription
    Inherits System.Web.UI.Page
    Implements IRequiresSessionState

    ''' <summary>
    ''' Checks the login, then loads the task named by the query-string ID only if it passes the
    ''' same filter used for its details grid. The resolved TaskID is kept in session for the
    ''' downloads list, uploads, deletions and history logging below.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Check if user login
        Helper.LoginCheck(Session, Response)

        'get current Task
        Session("ID") = Request.QueryString("ID")
        ' currentTaskID keeps the row ID from the URL so that the upload redirect and the version
        ' insert in dvEdit_ItemUpdating can refer back to it.
        Session("currentTaskID") = Request.QueryString("ID")
        Dim taskKey As Integer = 0
        ' A missing or non-numeric ID leaves taskKey at 0, so "abc" becomes WHERE ID='0' and
        ' normally finds no task.
        Integer.TryParse(CStr(Request.QueryString("ID")), taskKey)
        'The task, its attachments and uploads take one filter: a task that is not the user's is not opened
        Dim whereClause As String = "  WHERE ID='" & taskKey & "'" & getUserFilter() & " AND Tasks.ProjectID = " & Session("ProjectID")
        ' TaskID is a column of the row and is separate from the row ID in the URL. It keys the
        ' Downloads rows and the log entries.
        Session("TaskID") = SQLexec.Read("SELECT TaskID FROM Tasks" & whereClause)
        ' An empty read means no matching task for this user and project, and Response.Redirect
        ' ends the request here.
        If Session("TaskID") = "" Then Response.Redirect("Default.aspx")

        'If page loaded first time - reset the marker
        If Not IsPostBack Then

            'reset "Just Submitted" marker
            Session.Remove("JustSubmitted")

        End If

        'Add filter, on postbacks too, since a postback may bind the details view again
        dsTasks.SelectCommand += whereClause


        'Add filter to downloads
        Downloads.SelectCommand += " WHERE TaskID = " & Session("TaskID")

        ' If the filtered downloads query reads back empty, the grid is hidden.
        If SQLexec.Read(Downloads.SelectCommand) = "" Then
            grDownloads.Visible = False
        End If

        ' Appends to whatever title the markup already set.
        Title = Title & "Task Description"


    End Sub

    'check if select all roles
    Private Function getUserFilter() As String

        ' Admins get an empty filter and see every task in the project. Everyone else is limited
        ' to tasks assigned to the current user.
        If CType(Session("AdminStatus"), Boolean) = True Then
            Return ""
        Else
            Return " AND AssignedToID='" & Session("currentUser") & "' "
        End If

    End Function

    ''' <summary>
    ''' The JustSubmitted marker allows only one UpdateItem per visit. It is cleared on a fresh
    ''' load, or in dvEdit_ItemUpdating when nothing changed.
    ''' </summary>
    Protected Sub btnSave_Click(sender As Object, e As System.EventArgs)
        Page.Validate()
        If Page.IsValid Then
            If Session("JustSubmitted") <> 1 Then

                'Mark to prevent double entry
                Session("JustSubmitted") = 1
                ' Passing True validates again before the update. This raises dvEdit_ItemUpdating,
                ' which decides what is written.
                dvEdit.UpdateItem(True)

            End If
        End If
    End Sub

    Protected Sub dvEdit_ItemCommand(sender As Object, e As System.Web.UI.WebControls.DetailsViewCommandEventArgs) Handles dvEdit.ItemCommand
        Page.Validate()
    End Sub

    Protected Sub btnFileUpload_Click(sender As Object, e As EventArgs) Handles btnFileUpload.Click

        'reset validation error message
        lblErrorFileUpload.Text = ""

        ' The integer form of TaskID is used in the SQL text below.
        Dim id As Integer = CType(Session("TaskID"), Integer)

        If FileUpload.HasFile Then

            ' Each task gets its own folder, keyed by TaskID.
            Dim dirPath As String = "~/Downloads/" & Session("TaskID") & "/"

            If Not Directory.Exists(dirPath) Then
                Directory.CreateDirectory(Server.MapPath(dirPath))
            End If

            ' filename is a virtual path such as "~/Downloads/7/a.txt". Server.MapPath turns it
            ' into a disk path.
            Dim filename As String = dirPath & FileUpload.FileName

            ' When a file of the same name exists, its Downloads row already exists, so only the
            ' old file is removed and the overwrite is logged.
            If File.Exists(Server.MapPath(filename)) Then
                File.Delete(Server.MapPath(filename))
                SQLexec.dbLogToDB(Session("TaskID"), "File " & Path.GetFileName(Server.MapPath(filename)) & " is Overrided.", "", SQLexec.Read("select max(VerID) from Tasks where TaskID = " & id))
            Else
                ' A new file pushes earlier rows to Position 2 and enters at Position 1.
                ' Substring(1) drops the "~", which stores "/Downloads/7/a.txt", and single quotes
                ' are doubled for the SQL literal.
                SQLexec.ExecuteNonQuery("UPDATE [Downloads] SET Position = 2 WHERE TaskID = " & id)
                SQLexec.ExecuteNonQuery("INSERT INTO Downloads (TaskID, Position, FileName) VALUES (" & id & ", 1, '" & filename.Substring(1).Replace("'", "''") & "')")

                ' The log entry is filed under the task's current highest VerID.
                SQLexec.dbLogToDB(Session("TaskID"), "File " & Path.GetFileName(Server.MapPath(filename)) & " is Uploaded.", "", SQLexec.Read("select max(VerID) from Tasks where TaskID = " & id))

            End If

            ' The file is saved after the database work. The redirect then reloads the page with a
            ' GET, so the grid shows the new row.
            FileUpload.SaveAs(Server.MapPath(filename))

            Response.Redirect("TaskDescription.aspx?ID=" & Session("currentTaskID"))


        Else
            'message vor validation
            lblErrorFileUpload.Text = "Please choose a file !"
        End If

    End Sub

    ''' <summary>
    ''' Runs after the grid has removed the row. It deletes the file from disk if it is still there
    ''' and logs the deletion either way.
    ''' </summary>
    Protected Sub grDownloads_RowDeleted(sender As Object, e As ASPxDataDeletedEventArgs) Handles grDownloads.RowDeleted

        Dim id As Integer = CType(Session("TaskID"), Integer)

        If File.Exists(Server.MapPath(CType(e.Values("FileName"), String))) Then
            File.Delete(Server.MapPath(CType(e.Values("FileName"), String)))
        End If
        SQLexec.dbLogToDB(Session("TaskID"), "File " & Path.GetFileName(Server.MapPath(CType(e.Values("FileName"), String))) & " is Deleted.", "", SQLexec.Read("select max(VerID) from Tasks where TaskID = " & id))

    End Sub


    ''' <summary>
    ''' Compares four fields. Each change is logged under the next version number, which is
    ''' max(VerID)+1, so a maximum of 3 logs as 4.
    ''' </summary>
    Protected Sub dvEdit_ItemUpdating(sender As Object, e As System.Web.UI.WebControls.DetailsViewUpdateEventArgs) Handles dvEdit.ItemUpdating

        If e.NewValues("Description") <> e.OldValues("Description") Then
            SQLexec.dbLogToDB(Session("TaskID"), "Description is changed.", "Old Description: " & vbLf & e.OldValues("Description") & vbLf & "New Description: " & vbLf & e.NewValues("Description"), SQLexec.Read("select max(VerID) from Tasks where TaskID = " & e.NewValues("TaskID")) + 1)
        End If

        If e.NewValues("Title") <> e.OldValues("Title") Then
            SQLexec.dbLogToDB(Session("TaskID"), "Tytle is changed.", "Old Title: " & e.OldValues("Title") & vbLf & "New Title: " & e.NewValues("Title"), SQLexec.Read("select max(VerID) from Tasks where TaskID = " & e.NewValues("TaskID")) + 1)
        End If

        If e.NewValues("TypeID") <> e.OldValues("TypeID") Then
            SQLexec.dbLogToDB(Session("TaskID"), "The type is changed.", "Old Type: [TaskTypes:" & e.OldValues("TypeID") & "]" & vbLf & vbCr & "New Type: [TaskTypes:" & e.NewValues("TypeID") & "]", SQLexec.Read("select max(VerID) from Tasks where TaskID = " & e.NewValues("TaskID")) + 1)
        End If

        If e.NewValues("PriorityID") <> e.OldValues("PriorityID") Then
            SQLexec.dbLogToDB(Session("TaskID"), "The Priority is changed.", "Old Priority: [TaskPriorities:" & e.OldValues("PriorityID") & "]" & vbLf & vbCr & "New Priority: [TaskPriorities:" & e.NewValues("PriorityID") & "]", SQLexec.Read("select max(VerID) from Tasks where TaskID = " & e.NewValues("TaskID")) + 1)
        End If

        If e.NewValues("Description") <> e.OldValues("Description") Or _
            e.NewValues("Title") <> e.OldValues("Title") Or _
            e.NewValues("TypeID") <> e.OldValues("TypeID") Or _
            e.NewValues("PriorityID") <> e.OldValues("PriorityID") Then

            ' The assignee is the user picked elsewhere, if one is in session, and otherwise the
            ' current user.
            Dim assignUser As String = Session("currentUser")
            If Session("SelectedUser") IsNot Nothing Then
                assignUser = Session("SelectedUser")
            End If

            ' A changed task is stored as a new version row through dbInsert. The redirect then
            ' ends the request, so the lines below run only when nothing changed.
            SQLexec.dbInsert(Session("currentTaskID"), "TaskID", "VerID", e.NewValues("Title"), e.NewValues("TypeID"), e.NewValues("PriorityID"), "StatusID", "ReasonID", assignUser, Session("currentUser"), e.NewValues("Description"), "StartDate", "EndDate", 0, 0, "RemainderDate", "SendEmail", "IsForward")

            Response.Redirect("Default.aspx")

        End If

        'nothing changed: the next Save may update again
        Session.Remove("JustSubmitted")
        ' Cancels the data source's own update so the existing row is never overwritten.
        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Stored descriptions hold "&lt;br /&gt;" line breaks. These become line feeds for editing, so
    ''' "a&lt;br /&gt;b" shows as two lines.
    ''' </summary>
    Protected Sub tbDescription_DataBinding(sender As Object, e As System.EventArgs)
        Dim box As ASPxMemo = CType(sender, ASPxMemo)
        box.Text = box.Text.Replace("<br />", vbLf)
    End Sub


End Class

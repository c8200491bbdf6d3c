Imports DevExpress.Web.ASPxEditors
Imports DevExpress.Web
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Public Class TaskStatus
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState


    ''' <summary>
    ''' Runs the login check first. On the first request it clears the double-save flag and narrows
    ''' the data source to the bookmarked task within the current project. The user filter adds
    ''' nothing for admins.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        Helper.LoginCheck(Session, Response)

        If Not IsPostBack Then
            Session.Remove("JustSubmitted")

            'Select bookmarked task (by currentTaskID session variable)
            Dim where As String = "  WHERE Tasks.ID='" & Session("currentTaskID") & "'" & getUserFilter() & " AND Tasks.ProjectID = " & Session("ProjectID")
            dsTasks.SelectCommand = dsTasks.SelectCommand + where


        End If

        ' This runs on every request, postbacks included, so "Status" is added to whatever title
        ' the page has at that point.
        Title = Title & "Status"

    End Sub


    Protected Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        Page.Validate()
        If Page.IsValid Then
            ' A Nothing flag compares as 0, so the first Save of a visit updates the task. Later
            ' clicks only redirect until Page_Load clears the flag on a fresh visit.
            If Session("JustSubmitted") <> 1 Then
                Session("JustSubmitted") = 1
                ' The update is carried out by dvEdit_ItemUpdating, which cancels the
                ' DetailsView's own update once it has done its work.
                dvEdit.UpdateItem(True)
            End If
            Response.Redirect("Default.aspx")
        End If
    End Sub

    ''' <summary>
    ''' Returns a clause that starts with " AND" so it can follow the task condition. Non-admins are
    ''' limited to tasks assigned to the current user.
    ''' </summary>
    Private Function getUserFilter() As String
        If Session("AdminStatus") Then
            Return ""
        Else
            Return " AND AssignedToID='" & Session("currentUser") & "' "
        End If
    End Function

    Protected Sub dvEdit_ItemUpdating(sender As Object, e As DetailsViewUpdateEventArgs) Handles dvEdit.ItemUpdating
        Dim tbNotes As ASPxMemo = dvEdit.FindControl("tbNotes")
        ' The same prefixed note is attached to every log entry written below.
        tbNotes.Text = "Comment: " & SQLexec.ConvertStr(tbNotes.Text)
        Try
            Dim assignedToID As String = Session("currentUser")
            If Session("SelectedUser") IsNot Nothing Then
                assignedToID = Session("SelectedUser")
            End If

            ' The log shows status names looked up by ID within the project. The version is max
            ' VerID plus one, so a task whose highest VerID is 4 is logged as version 5.
            If e.NewValues("StatusID") <> e.OldValues("StatusID") Then
                SQLexec.dbLogToDB(Session("TaskID"), "Current Status is changet from " & ReadScalar("SELECT Name FROM TaskStatuses WHERE ID = @p0 AND ProjectID = @p1", e.OldValues("StatusID"), Session("ProjectID")) & " to " & ReadScalar("SELECT Name FROM TaskStatuses WHERE ID = @p0 AND ProjectID = @p1", e.NewValues("StatusID"), Session("ProjectID")), tbNotes.Text, ReadScalar("select max(VerID) from Tasks where TaskID = @p0", e.NewValues("TaskID")) + 1)
            End If
            ' Only the date parts are compared, so moving 10:00 to 15:00 on the same day writes no
            ' log entry.
            If CDate(e.NewValues("StartDate")).Date <> CDate(e.OldValues("StartDate")).Date Then
                SQLexec.dbLogToDB(Session("TaskID"), "StartDate is changed to " & e.NewValues("StartDate"), tbNotes.Text, ReadScalar("select max(VerID) from Tasks where TaskID = @p0", e.NewValues("TaskID")) + 1)
            End If
            If CDate(e.NewValues("EndDate")).Date <> CDate(e.OldValues("EndDate")).Date Then
                SQLexec.dbLogToDB(Session("TaskID"), "EndDate is changed to " & e.NewValues("EndDate"), tbNotes.Text, ReadScalar("select max(VerID) from Tasks where TaskID = @p0", e.NewValues("TaskID")) + 1)

            End If
            ' Here full values are compared, so a time-only change still inserts a new row even
            ' though nothing was logged for it.
            If e.NewValues("StatusID") <> e.OldValues("StatusID") Or e.NewValues("StartDate") <> e.OldValues("StartDate") Or e.NewValues("EndDate") <> e.OldValues("EndDate") Then
                ' Line breaks stored as "<br />" are turned back into line feeds, which reverses
                ' lblDescription_DataBinding.
                SQLexec.dbInsert(Session("currentTaskID"), "TaskID", "VerID", e.NewValues("Title"), "TypeID", "PriorityID", e.NewValues("StatusID"), "ReasonID", assignedToID, Session("currentUser"), Replace(e.NewValues("Description"), "<br />", vbLf), e.NewValues("StartDate"), e.NewValues("EndDate"), False, False, "RemainderDate", "SendEmail", "IsForward")
            End If


        Catch
            Session.Remove("JustSubmitted") 'not saved: the error shows, and the next Save tries again
            Throw
        End Try
        ' Cancelling keeps the data source's own update command from running after the manual
        ' insert.
        e.Cancel = True
    End Sub

    Private Function ReadScalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Using cn As New SqlConnection(dsTasks.ConnectionString)
            Using cmd As New SqlCommand(sql, cn)
                For i As Integer = 0 To values.Length - 1
                    If values(i) Is Nothing Then
                        cmd.Parameters.AddWithValue("@p" & i, DBNull.Value)
                    Else
                        cmd.Parameters.AddWithValue("@p" & i, values(i))
                    End If
                Next
                cn.Open()
                Dim result As Object = cmd.ExecuteScalar()
                If result Is DBNull.Value Then
                    Return Nothing
                End If
                Return result
            End Using
        End Using
    End Function

    Protected Sub lblDescription_DataBinding(sender As Object, e As EventArgs)
        Dim lbl As ASPxLabel = CType(sender, ASPxLabel)
        ' Line feeds in the stored description become HTML breaks for display.
        lbl.Text = lbl.Text.Replace(vbLf, "<br />")
    End Sub
End Class

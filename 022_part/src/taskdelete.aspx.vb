' Shows one task for confirmation and deletes it, with its files and related records, when Delete
' is pressed. Page_Load limits the data source to the session's task, its project and, for
' non-admins, the user's own tasks. The Delete button raises the DetailsView update, and the
' ItemUpdating handler does the real deletion and then cancels the update. A session flag stops a
' repeated click from deleting twice.
Imports System
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports DevExpress.Web.ASPxEditors

Partial Public Class TaskDelete
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call Helper.LoginCheck(Session, Response)

        If Not IsPostBack Then
            ' Clearing the flag on a fresh load lets the next Delete run again.
            Session.Remove("JustSubmitted")

            ' Show only the given project
            Dim sqlWHERE As String = "  WHERE Tasks.ID='" & Replace(Convert.ToString(Session("currentTaskID")), "'", "''") & "'" & Me.getUserFilter() & " AND Tasks.ProjectID = " & SqlNumber(Session("ProjectID"))
            ' The clause starts with WHERE, so the base SELECT must not have its own WHERE.
            dsTasks.SelectCommand += sqlWHERE

        End If

        Title += "Task Delete"

    End Sub

    Protected Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Page.Validate()
        If Page.IsValid Then
            ' 2007-03-26 Avoiding Double Entries
            If Session("JustSubmitted") <> 1 Then
                ' The flag is set before UpdateItem, so a second submit only redirects.
                Session("JustSubmitted") = 1
                dvEdit.UpdateItem(True)
            End If
            Response.Redirect("Default.aspx")
        End If
    End Sub

    Private Function getUserFilter() As String
        If Session("AdminStatus") Then
            Return ""
        Else
            Return " AND AssignedToID='" & Replace(Convert.ToString(Session("currentUser")), "'", "''") & "' "
        End If
    End Function

    ''' <summary>
    ''' "42" gives 42, while Nothing or "abc" gives NULL, so "TaskID = NULL" matches no rows.
    ''' </summary>
    Private Function SqlNumber(ByVal value As Object) As String
        Dim number As Long
        If Long.TryParse(Convert.ToString(value), number) Then
            Return number.ToString()
        End If
        Return "NULL"
    End Function

    Protected Sub dvEdit_ItemUpdating(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DetailsViewUpdateEventArgs) Handles dvEdit.ItemUpdating
        Try
            SQLexec.dbLogToDB(Session("TaskID"), "Issue is deleted!", "Issue is Deletted!", 1)

            ' If currentUser is administrator, and have selected a user
            Dim assignedID As String = Session("currentUser")
            If Session("SelectedUser") IsNot Nothing Then assignedID = Session("SelectedUser")

            ' 2016-01-07 When a task is deleted all Downloads are also deleted from the disk
            If Directory.Exists(Server.MapPath("~/Downloads/" & Session("TaskID") & "/")) Then
                For Each filePath As String In Directory.GetFiles(Server.MapPath("~/Downloads/" & Session("TaskID") & "/"))
                    File.Delete(filePath)
                Next
            End If

            ' 2016-01-07 When a task is deleted all Downloads, HistoryLog AND OBVIOUSLY TASKS are deleted
            Call SQLexec.ExecuteNonQuery("DELETE FROM Downloads WHERE TaskID = " & SqlNumber(Session("TaskID")))
            Call SQLexec.ExecuteNonQuery("DELETE FROM HistoryLog WHERE TaskID = " & SqlNumber(Session("TaskID")))
            ' A TaskID from another project deletes nothing here.
            Call SQLexec.ExecuteNonQuery("DELETE FROM Tasks WHERE TaskID = " & SqlNumber(Session("TaskID")) & " AND ProjectID = " & SqlNumber(Session("ProjectID")))
        Catch
            Session.Remove("JustSubmitted") 'not deleted: the error shows, and the next Delete tries again
            Throw
        End Try

        ' Cancelling stops the DetailsView from running its own update command.
        e.Cancel = True
    End Sub

    Protected Sub lblDescription_DataBinding(ByVal sender As Object, ByVal e As EventArgs)
        Dim Label As ASPxLabel = DirectCast(sender, ASPxLabel)
        ' Line feeds become HTML breaks so multi-line descriptions display on separate lines.
        Label.Text = Label.Text.Replace(ControlChars.Lf, "<br />")
    End Sub
End Class

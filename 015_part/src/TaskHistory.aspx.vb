' Shows a task's version list and its history log, each through a SqlDataSource whose query is
' completed at load time. Page_Load checks the login, then appends filter and sort text to both
' select commands and binds their parameters to the session keys "currentTaskID" and "TaskID",
' which must be set before the page loads.
Imports System.Web.UI.WebControls

Public Class TaskHistory
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents dsHistory As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsTasks As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents lblLogin As Global.DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents hlHelp As Global.DevExpress.Web.ASPxEditors.ASPxHyperLink
    Protected WithEvents dvEdit As Global.System.Web.UI.WebControls.DetailsView
    Protected WithEvents ASPxGridView1 As Global.DevExpress.Web.ASPxGridView.ASPxGridView
    Protected WithEvents edAddress As Global.DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents popup As Global.DevExpress.Web.ASPxPopupControl.ASPxPopupControl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Helper.LoginCheck(Session, Response)


        ' The subquery maps the current row ID to its TaskID, so all versions sharing that TaskID
        ' are listed, highest VerID first.
        Dim whereClause As String = " WHERE  TaskID=(SELECT TaskID FROM Tasks WHERE ID=@currentTaskID" & ") ORDER BY VerID DESC"
        dsTasks.SelectCommand += whereClause
        dsTasks.SelectParameters.Add(New SessionParameter("currentTaskID", "currentTaskID"))

        ' Matches each log entry to the task version it was written against and to the creator's
        ' user row, newest entry first.
        dsHistory.SelectCommand = dsHistory.SelectCommand & " WHERE Tasks.VerID = HistoryLog.TaskVer AND " & _
            "HistoryLog.TaskID =@TaskID" & " " & _
            "AND HistoryLog.TaskID = Tasks.TaskID " & _
            "AND Tasks.CreatedByID = Users.ID  ORDER BY HistoryLog.LogDate DESC"
        dsHistory.SelectParameters.Add(New SessionParameter("TaskID", "TaskID"))

        Title += "History"

    End Sub

    Protected Sub lblDescription_DataBinding(ByVal sender As Object, ByVal e As EventArgs)
        With DirectCast(sender, DevExpress.Web.ASPxEditors.ASPxLabel)

            ' Line feeds become HTML breaks so multi-line descriptions keep their lines.
            .Text = .Text.Replace(vbLf, "<br />")
        End With
    End Sub

    Public Shared Function FormatExtension(ByVal strShort As String) As String
        ' Input of 150 characters or more gets "..." appended to the SQLexec.GetName result.
        If strShort.Length < 150 Then
            Return SQLexec.GetName(strShort)
        Else
            Return SQLexec.GetName(strShort) + "..."
        End If
    End Function
End Class

' Shows the current project's tasks in a grid, filtered by assignee and open/closed status.
' Page_Load checks the login, restores saved filter choices on a first request and sets named
' parameters through SetTaskParameter. It then appends matching AND conditions to the grid's
' select command and binds the grid. Admins get the user combo to pick an assignee, while other
' users are always limited to their own ID. Page_UnLoad and the combo change handlers keep the
' choices in session so they survive later requests, and a project message pops up once per
' session.
Imports DevExpress.Web

Public Class Default_aspx
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents dsTasks As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsStatus As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsUsers As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsMessages As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents cbStatus As Global.DevExpress.Web.ASPxEditors.ASPxComboBox
    Protected WithEvents lblAdminAccess As Global.DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents cbUsers As Global.DevExpress.Web.ASPxEditors.ASPxComboBox
    Protected WithEvents lblEmptyMsg As Global.DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents grTasks As Global.DevExpress.Web.ASPxGridView.ASPxGridView
    Protected WithEvents lblMessage As Global.DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents btnClose As Global.DevExpress.Web.ASPxEditors.ASPxButton
    Protected WithEvents pnlMessage As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents PopUpMessage As Global.DevExpress.Web.ASPxPopupControl.ASPxPopupControl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call Helper.LoginCheck(Session, Response)

        If Not Page.IsPostBack AndAlso Not Page.IsCallback Then

            ' Restoring only on a first request lets posted-back combo values win afterwards.
            If Session.Item("SelectedUser") IsNot Nothing Then cbUsers.Value = Session.Item("SelectedUser")
            If Session.Item("SelectedStatus") IsNot Nothing Then cbStatus.Value = Session.Item("SelectedStatus")

        End If

        ' A missing ProjectID becomes an empty string, which SetTaskParameter keeps as text rather
        ' than null.
        SetTaskParameter("FilterProjectID", Convert.ToString(Session.Item("ProjectID")))
        Dim filter As String = " AND Tasks.ProjectID = @FilterProjectID " & getUserFilter() & GetStatusSql()
        ' The fragments start with AND, so the select command they are appended to must already
        ' end in a condition they can extend.
        dsTasks.SelectCommand = dsTasks.SelectCommand & filter

        grTasks.DataBind()
        grTasks.Visible = True
        lblEmptyMsg.Visible = False

        ' See if this user is admin - show assignment combobox if so
        isAdminUser()

        Me.Title = Me.Title & "Tasks List"

        'Check if new message
        If Session.Item("ShowMessage") Is Nothing Then
            ' The ShowMessage flag is set even when no message is found, so this query runs at
            ' most once per session.
            Dim message As Object = SQLexec.Read("SELECT Message FROM Messages WHERE Active = 1 AND ProjectID = " & Session.Item("ProjectID"))
            If message <> "" Then
                PopUpMessage.ShowOnPageLoad = True
                DirectCast(PopUpMessage.FindControl("lblMessage"), ASPxEditors.ASPxLabel).Text = message
            End If
            Session.Item("ShowMessage") = True
        End If
    End Sub


    Protected Sub Page_UnLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' Non-admins have a hidden combo, so the saved choice is cleared rather than kept from an
        ' earlier admin view.
        If cbUsers.Visible Then
            Session.Item("SelectedUser") = cbUsers.Value
        Else
            Session.Item("SelectedUser") = Nothing
        End If

        Session.Item("SelectedStatus") = cbStatus.Value
    End Sub

    Private Function GetKeyValue() As String
        Return Request.QueryString("Task_ID")
    End Function

    Private Sub isAdminUser()
        If Session.Item("AdminStatus") Then
            lblAdminAccess.Visible = True
            cbUsers.Visible = True
        End If
    End Sub

    Private Function getUserFilter() As String
        Dim strFilter As String

        ' Later sources win: the current user, then any selected combo item, then on a first
        ' request the saved SelectedUser. For example, an admin who picks user 7 on a postback
        ' gets 7.
        Dim userFilter As String = Session.Item("currentUser")
        If cbUsers.SelectedIndex >= 0 Then
            userFilter = cbUsers.Value.ToString
        End If
        If Not Page.IsPostBack AndAlso Not Page.IsCallback Then
            'Preserve user filter at initial load after searching a task
            If Session.Item("SelectedUser") IsNot Nothing Then userFilter = Session.Item("SelectedUser")
        End If

        ' The assignee value is only honoured for admins; everyone else is bound to their own
        ' currentUser.
        If Session.Item("AdminStatus") Then
            SetTaskParameter("FilterAssignedToID", userFilter)
        Else
            SetTaskParameter("FilterAssignedToID", Convert.ToString(Session.Item("currentUser")))
        End If
        strFilter = " AND AssignedToID = @FilterAssignedToID "

        getUserFilter = strFilter
    End Function

    Private Sub SetTaskParameter(ByVal name As String, ByVal value As String)
        ' Removing any parameter of the same name first keeps one parameter per name however often
        ' this is called.
        Dim existing As Global.System.Web.UI.WebControls.Parameter = dsTasks.SelectParameters(name)
        If existing IsNot Nothing Then dsTasks.SelectParameters.Remove(existing)
        Dim param As New Global.System.Web.UI.WebControls.Parameter(name, TypeCode.String, value)
        param.ConvertEmptyStringToNull = False
        dsTasks.SelectParameters.Add(param)
    End Sub

    Private Function GetStatusSql() As String
        Dim sql As String = ""
        ' A value of 2, or any value not listed, including no value, adds no status condition.
        Select Case cbStatus.Value
            Case 2 ' all
                sql = ""
            Case 1 ' Closed
                sql = " AND Closed = 1 "
            Case 0 'Open tasks
                sql = " AND Closed = 0 "
        End Select
        Return sql
    End Function

    Protected Sub cbUsers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbUsers.SelectedIndexChanged
        ' Saved at once as well as at unload, so the choice persists even if unload never runs.
        Session.Item("SelectedUser") = cbUsers.Value
    End Sub

    Protected Sub cbStatus_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbStatus.SelectedIndexChanged
        Session.Item("SelectedStatus") = cbStatus.Value
    End Sub

    Protected Sub btnClose_Click(sender As Object, e As EventArgs)
        ' Stops the popup from reopening on later renders of this page.
        PopUpMessage.ShowOnPageLoad = False
    End Sub

End Class

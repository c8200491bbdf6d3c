' Runs a text search over the current project's open tasks and shows the matches in a grid. On
' load, a Search query-string value is cleaned, then bound as the Search parameter of a SQL select
' on the data source dsTasks, along with ProjectID and UserID parameters. The UserID parameter is
' added by getUserFilter while the command text is built. The button and the text box both reload
' the page with the typed text as that query-string value.
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.OleDb

Public Class Search
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Helper.LoginCheck(Session, Response)


        If Not (Request.QueryString.Item("Search") Is Nothing) Then
            Dim searchText As String = Request.QueryString.Item("Search").ToLower
            ' Trim removes only leading and trailing quote and percent characters, so "'%bug%'"
            ' becomes "bug" while inner ones stay.
            searchText = searchText.Trim("'"c, "%"c)

            ' Clearing first leaves only the ProjectID, UserID and Search parameters added on this
            ' load.
            dsTasks.SelectParameters.Clear()
            dsTasks.SelectParameters.Add(New Parameter("ProjectID", TypeCode.String, CStr(Session("ProjectID"))))
            ' The derived table t1 keeps the highest VerID for each TaskID, so only each task's
            ' latest version is matched.
            Dim command As String = " SELECT Tasks.ID, Tasks.TaskID, TaskPriorities.Name as Priority, Users.FirstName + ' ' + Users.LastName AS FullName, TaskStatuses.Name as Status, Tasks.Date, Tasks.Title FROM Tasks, Users, TaskStatuses, TaskPriorities, (SELECT TaskID As TaskID, MAX(VerID) as VerID FROM Tasks GROUP BY TaskID) t1  WHERE Tasks.VerID = t1.VerID AND Tasks.AssignedToID = Users.ID AND Tasks.StatusID = TaskStatuses.ID AND Tasks.PriorityID = TaskPriorities.ID AND Tasks.TaskID = t1.TaskID AND Tasks.Deleted <> 1 AND Tasks.Closed <> 1 AND Tasks.ProjectID = @ProjectID " & getUserFilter() & "AND (LOWER(Tasks.Description) LIKE '%' + @Search + '%' OR LOWER(Tasks.Title) LIKE '%' + @Search + '%')" & " ORDER BY t1.TaskID"
            ' An empty search is passed as an empty string rather than null.
            dsTasks.SelectParameters.Add(New Parameter("Search", TypeCode.String, searchText) With {.ConvertEmptyStringToNull = False})
            dsTasks.SelectCommand = command
            lblSearch.Text = "Serch results for: " & searchText
            lblSearch.Visible = True
            grTasks.Visible = True
        Else
            grTasks.Visible = False
        End If

        Title = Title & "Search"
    End Sub
    Private Function GetKeyValue() As String
        Return Request.QueryString.Item("Task_ID")
    End Function
    Private Function getUserFilter() As String
        Dim UserID As String
        UserID = CStr(Session("currentUser"))

        Dim filter As String
        ' An admin filters by SelectedUser when it is set, otherwise by currentUser, as other
        ' users do.
        If CType(Session("AdminStatus"), Boolean) Then
            ' An admin searches the tasks of the user chosen on the task list.
            If Session("SelectedUser") IsNot Nothing Then UserID = CStr(Session("SelectedUser"))
            filter = "AND AssignedToID = @UserID "
            dsTasks.SelectParameters.Add(New Parameter("UserID", TypeCode.String, UserID) With {.ConvertEmptyStringToNull = False})
        Else
            filter = "AND AssignedToID = @UserID "
            dsTasks.SelectParameters.Add(New Parameter("UserID", TypeCode.String, CStr(Session("currentUser"))) With {.ConvertEmptyStringToNull = False})
        End If

        Return filter
    End Function
    Protected Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click

        ' UrlEncode keeps spaces and ampersands in the text intact in the query string.
        Response.Redirect("Search.aspx?Search=" + Server.UrlEncode(tbTaskID.Text))
    End Sub
    Protected Sub tbTaskID_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbTaskID.ValueChanged
        Response.Redirect("Search.aspx?Search=" + Server.UrlEncode(tbTaskID.Text))
    End Sub
End Class

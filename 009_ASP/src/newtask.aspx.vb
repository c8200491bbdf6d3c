' Creates a new task from a DetailsView insert form and then sends the user back to Default.aspx.
' Page_Load checks the login, and on the first load it preselects the current user as the
' assignee, while the date editors fill in their default dates. On insert, dvEdit_ItemInserting
' fills in server-side values and builds the reminder time. It then calls InsertNewTask, which
' writes the row with its own parameterized command and stores the new TaskID in Session. After
' that it cancels the DetailsView's own insert, logs the creation against that TaskID, and
' redirects, so InsertNewTask must run before the log call.
Option Explicit On
Imports DevExpress.Web.ASPxEditors

Public Class NewTask
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents dsTasks As System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsPriority As System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsType As System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsStatus As System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsUsers As System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents lblLogin As DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents hlHelp As DevExpress.Web.ASPxEditors.ASPxHyperLink
    Protected WithEvents dvEdit As System.Web.UI.WebControls.DetailsView

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, before any of the first-load setup.
        Helper.LoginCheck(Session, Response)

        If (Not IsPostBack) Then
            ' Only a fresh, non-postback load clears this session flag; postbacks leave it
            ' untouched.
            Session.Remove("JustSubmitted")

            Dim cbUser As ASPxComboBox = CType(dvEdit.FindControl("cbAssignedTo"), ASPxComboBox)
            ' Int32.Parse throws if the session value is missing or not numeric, and FindByValue
            ' matches only items whose value equals that integer.
            cbUser.SelectedItem = cbUser.Items.FindByValue(Int32.Parse(CType(Session("currentUser"), String)))
        End If

        ' Appends to the title from the markup, so the page reads as its base title followed by
        ' "New Task".
        Me.Title = Me.Title & "New Task"
    End Sub

    Protected Sub dvEdit_ItemInserting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DetailsViewInsertEventArgs) Handles dvEdit.ItemInserting
        ' Values are filled here rather than on the form, so the creator is always the logged-in
        ' user.
        e.Values("CreatedByID") = Session("currentUser")
        e.Values("Date") = Now()

        ' The next TaskID is one above the current maximum. InsertNewTask takes it in the insert
        ' itself, so that two tasks sent at once get two numbers, and keeps it in Session so the
        ' creation log below can refer to the new task.
        ' InsertNewTask replaces StatusID and ReasonID with the first status and reason rows of
        ' the project, so these 1 values never reach the table.
        e.Values("StatusID") = 1   ' Start status

        e.Values("VerID") = 1

        e.Values("ReasonID") = 1

        e.Values("Deleted") = 0
        e.Values("Closed") = 0

        ' These editors live inside dvEdit's template, so they are reached through FindControl,
        ' not as page fields.
        Dim RDate As ASPxDateEdit = CType(dvEdit.FindControl("deRemainderDate"), ASPxDateEdit)
        Dim RHours As ASPxSpinEdit = CType(dvEdit.FindControl("cbHours"), ASPxSpinEdit)
        Dim RMinutes As ASPxSpinEdit = CType(dvEdit.FindControl("cbMinutes"), ASPxSpinEdit)

        If (RDate.Value IsNot Nothing) Then
            ' The picked day's own time is dropped by .Date and replaced by the spin editors; for
            ' example hours 14 and minutes 30 give that day at 14:30.
            e.Values("RemainderDate") = CDate(RDate.Value).Date.AddHours(RHours.Value).AddMinutes(RMinutes.Value)
        Else
            ' The text "NULL" is the marker InsertNewTask turns into a database null.
            e.Values("RemainderDate") = "NULL"
        End If

        ' Each e.Values item is converted to the String parameter it lands in, so the reminder
        ' DateTime is passed on as text; Deleted and Closed go in as the literal zeros given here.
        InsertNewTask(e.Values("VerID"), e.Values("Title"), e.Values("TypeID"), e.Values("PriorityID"), e.Values("StatusID"), e.Values("ReasonID"), e.Values("AssignedToID"), e.Values("CreatedByID"), e.Values("Description"), e.Values("StartDate"), e.Values("EndDate"), 0, 0, e.Values("RemainderDate"), "1", "0", Session("ProjectID"))
        ' Cancelling stops the DetailsView from running dsTasks' insert, so the row is written
        ' once, by InsertNewTask above.
        e.Cancel = True

        ' Reads the TaskID that InsertNewTask just put in Session, so it must stay after that
        ' call.
        SQLexec.dbLogToDB(Session("TaskID"), "Task is created.", "Creation time is " & String.Format("{0:dd/MM/yyyy hh:mm}", Now()), e.Values("VerID"))
        ' Redirect ends the response here, so nothing else in the insert pipeline runs for this
        ' request.
        Response.Redirect("Default.aspx")

    End Sub

    Protected Sub dvEdit_ItemInserted(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DetailsViewInsertedEventArgs) Handles dvEdit.ItemInserted
    End Sub

    Protected Sub deRemainderDate_Load(ByVal sender As Object, ByVal e As EventArgs)
        ' Defaults are set only on the first GET; postbacks and editor callbacks keep whatever the
        ' user chose.
        If (Not IsPostBack) AndAlso (Not IsCallback) Then
            Dim dedit As ASPxDateEdit = CType(sender, ASPxDateEdit)
            dedit.Date = Now()
        End If
    End Sub

    Protected Sub deStartDate_Load(ByVal sender As Object, ByVal e As EventArgs)
        If (Not IsPostBack) AndAlso (Not IsCallback) Then
            Dim dedit As ASPxDateEdit = CType(sender, ASPxDateEdit)
            dedit.Date = Now()
        End If
    End Sub

    Protected Sub deEndDate_Load(ByVal sender As Object, ByVal e As EventArgs)
        If (Not IsPostBack) AndAlso (Not IsCallback) Then
            Dim dedit As ASPxDateEdit = CType(sender, ASPxDateEdit)
            ' AddMonths keeps the day of the month, dropping to the last day when the next month
            ' is shorter (day 31 becomes 30).
            dedit.Date = Now().AddMonths(1)
        End If
    End Sub


    ''' <summary>
    ''' Builds and runs a single INSERT for the task, mapping absent values to database nulls, and
    ''' puts the generated TaskID in Session("TaskID").
    ''' </summary>
    Protected Sub InsertNewTask(Optional ByVal strVerID As String = "VerID", _
                                Optional ByVal strTitle As String = "title", _
                                Optional ByVal strTypeID As String = "TypeID", _
                                Optional ByVal strPriorityID As String = "PriorityID", _
                                Optional ByVal strStatusID As String = "StatusID", _
                                Optional ByVal strReasonID As String = "ReasonID", _
                                Optional ByVal strAssignedToID As String = "AssignedToID", _
                                Optional ByVal strCreatedByID As String = "CreatedByID", _
                                Optional ByVal strDescription As String = "Description", _
                                Optional ByVal strStartDate As String = "StartDate", _
                                Optional ByVal strEndDate As String = "EndDate", _
                                Optional ByVal intDeleted As Integer = 0, _
                                Optional ByVal intClosed As Integer = 0, _
                                Optional ByVal strRemainderDate As String = "RemainderDate", _
                                Optional ByVal strSendEmail As String = "1", _
                                Optional ByVal IsForwarded As String = "0", _
                                Optional ByVal ProjectID As String = "1")
        ' A missing title or description is stored as an empty string, not a null.
        If (strTitle Is Nothing) Then strTitle = ""

        If (strDescription Is Nothing) Then strDescription = ""

        ' Nothing becomes DBNull through DbValue, and the "NULL" marker also becomes DBNull; any
        ' other text is passed for SQL Server to convert.
        Dim remainderDate As Object = DbValue(strRemainderDate)
        If (strRemainderDate = "NULL") Then
            remainderDate = DBNull.Value
        End If

        Dim startDate As Object = DBNull.Value
        ' Unlike the other fields, an empty start or end date becomes a null as well.
        If (Not String.IsNullOrEmpty(strStartDate)) Then
            startDate = strStartDate
        End If

        Dim endDate As Object = DBNull.Value
        If (Not String.IsNullOrEmpty(strEndDate)) Then
            endDate = strEndDate
        End If

        ' Get initial reason and status
        strReasonID = SQLexec.Read("SELECT top(1) ID FROM AssignReasons Where ProjectID = " & ProjectID)
        strStatusID = SQLexec.Read("SELECT top(1) ID FROM TaskStatuses Where ProjectID = " & ProjectID)

        Dim strInsert As String

        ' The new TaskID is computed inside the INSERT under UPDLOCK, HOLDLOCK, so concurrent
        ' inserts wait on that read; a maximum of 41 gives 42, and an empty table gives
        ' ISNULL(NULL, 0) = 0.
        strInsert = "INSERT INTO Tasks (  TaskID,VerID,Title,TypeID,PriorityID,StatusID,ReasonID,AssignedToID,CreatedByID,Date,Description,StartDate,EndDate " & _
                                       ",Deleted ,Closed ,RemainderDate ,SendEmail,IsForward,ProjectID) " & _
                                       " VALUES ((SELECT ISNULL(MAX(TaskID) + 1, 0) FROM Tasks WITH (UPDLOCK, HOLDLOCK)),@VerID,@Title,@TypeID,@PriorityID,@StatusID,"
        strInsert = strInsert & "@ReasonID,@AssignedToID,@CreatedByID,@Date,@Description,"
        strInsert = strInsert & "@StartDate,@EndDate,@Deleted,@Closed,"
        strInsert = strInsert & "@RemainderDate,@SendEmail,@IsForward,@ProjectID) "
        ' The INSERT yields no result set, so ExecuteScalar returns this SELECT's TaskID, found
        ' through the identity column ID of the row just added in this scope.
        strInsert = strInsert & "; SELECT TaskID FROM Tasks WHERE ID = SCOPE_IDENTITY()"


        Dim connectionString As String = System.Web.Configuration.WebConfigurationManager.ConnectionStrings("IssueTrackingConnectionString").ToString()
        ' The Using block closes the connection even when ExecuteScalar throws.
        Using sqlconn As New Data.SqlClient.SqlConnection(connectionString)
            Dim sqlComInsert As New Data.SqlClient.SqlCommand(strInsert, sqlconn)
            ' AddWithValue types each parameter from its .NET value, so the strings are sent as
            ' nvarchar and converted to the column types by SQL Server.
            sqlComInsert.Parameters.AddWithValue("@VerID", DbValue(strVerID))
            sqlComInsert.Parameters.AddWithValue("@Title", strTitle)
            sqlComInsert.Parameters.AddWithValue("@TypeID", DbValue(strTypeID))
            sqlComInsert.Parameters.AddWithValue("@PriorityID", DbValue(strPriorityID))
            sqlComInsert.Parameters.AddWithValue("@StatusID", DbValue(strStatusID))
            sqlComInsert.Parameters.AddWithValue("@ReasonID", DbValue(strReasonID))
            sqlComInsert.Parameters.AddWithValue("@AssignedToID", DbValue(strAssignedToID))
            sqlComInsert.Parameters.AddWithValue("@CreatedByID", DbValue(strCreatedByID))
            ' The stored Date is taken here, not from the value set in e.Values.
            sqlComInsert.Parameters.AddWithValue("@Date", Now())
            sqlComInsert.Parameters.AddWithValue("@Description", strDescription)
            sqlComInsert.Parameters.AddWithValue("@StartDate", startDate)
            sqlComInsert.Parameters.AddWithValue("@EndDate", endDate)
            sqlComInsert.Parameters.AddWithValue("@Deleted", intDeleted)
            sqlComInsert.Parameters.AddWithValue("@Closed", intClosed)
            sqlComInsert.Parameters.AddWithValue("@RemainderDate", remainderDate)
            sqlComInsert.Parameters.AddWithValue("@SendEmail", DbValue(strSendEmail))
            sqlComInsert.Parameters.AddWithValue("@IsForward", DbValue(IsForwarded))
            sqlComInsert.Parameters.AddWithValue("@ProjectID", DbValue(ProjectID))
            sqlconn.Open()
            ' Opened only just before executing; the TaskID lands in Session for the creation log
            ' that follows.
            Session("TaskID") = sqlComInsert.ExecuteScalar()
        End Using
    End Sub

    ''' <summary>
    ''' AddWithValue with Nothing leaves a parameter without a value, which SqlCommand rejects as
    ''' not supplied, so Nothing is mapped to DBNull; an empty string passes through unchanged.
    ''' </summary>
    Private Shared Function DbValue(ByVal value As String) As Object
        If (value Is Nothing) Then Return DBNull.Value
        Return value
    End Function

End Class

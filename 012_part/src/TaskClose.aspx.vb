Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Profile
Imports DevExpress.Web.ASPxEditors

Public Class TaskClose
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents dsTasks As System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsStatus As System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents lblLogin As DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents hlHelp As DevExpress.Web.ASPxEditors.ASPxHyperLink
    Protected WithEvents dvEdit As System.Web.UI.WebControls.DetailsView


    ''' <summary>
    ''' Hides the base Page.Profile so page code gets the profile already cast to DefaultProfile.
    ''' </summary>
    Protected Shadows ReadOnly Property Profile() As DefaultProfile
        Get
            Return CType(Context.Profile, DefaultProfile)
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs before anything else on every request, including postbacks.
        Helper.LoginCheck(Session, Response) 'check that user is logged in. If not redirect
        If Not IsPostBack Then
            ' Clearing the flag on a fresh visit lets btnClose_Click perform one update for this
            ' visit.
            Session.Remove("JustSubmitted")
            ' getUserFilter runs while this string is built, so for non-admins the currentUser
            ' parameter is added before the two added below.
            Dim whereClause As String = "  WHERE Tasks.ID=@currentTaskID" & (getUserFilter()) & " AND Tasks.ProjectID = @ProjectID"
            dsTasks.SelectCommand &= whereClause
            dsTasks.SelectParameters.Add("currentTaskID", CStr(Session("currentTaskID")))
            dsTasks.SelectParameters.Add("ProjectID", CStr(Session("ProjectID")))
        End If
        ' This appends on every request, postbacks included, to whatever title the markup gives.
        Me.Title &= "Task Close"

    End Sub
    Protected Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Page.Validate()
        If Page.IsValid Then
            ' A second click in the same session skips the update but still redirects, so a task
            ' is not closed twice. If validation fails, nothing runs and the page renders again.
            If Session("JustSubmitted") <> 1 Then
                Session("JustSubmitted") = 1
                dvEdit.UpdateItem(True)
            End If
            Response.Redirect("Default.aspx")
        End If
    End Sub
    ''' <summary>
    ''' Because this adds currentUser to dsTasks itself, it must be called only once while the
    ''' select is being set up.
    ''' </summary>
    Private Function getUserFilter() As String
        If Session("AdminStatus") Then
            Return ""
        Else
            dsTasks.SelectParameters.Add("currentUser", CStr(Session("currentUser")))
            Return " AND AssignedToID=@currentUser "
        End If
    End Function
    ''' <summary>
    ''' Writes the close as a log entry plus a new row, then cancels the DetailsView's own update.
    ''' </summary>
    Protected Sub dvEdit_ItemUpdating(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DetailsViewUpdateEventArgs) Handles dvEdit.ItemUpdating
        Dim txtNotes As ASPxMemo = CType(dvEdit.FindControl("tbNotes"), ASPxMemo)
        ' The prefixed text is what goes into the log message below.
        txtNotes.Text = "Comment: " & SQLexec.ConvertStr(txtNotes.Text)
        Try
            Dim pTaskID As Long = CLng(e.NewValues("TaskID"))
            ' The version is the highest VerID for the TaskID plus one: if the highest is 3, the
            ' entry gets 4.
            SQLexec.dbLogToDB(Session("TaskID"), "Task closed!", "Current Status `[TaskStatuses:" & e.NewValues("StatusID") & "]`" & vbLf & " " & vbLf & txtNotes.Text, CInt(CDbl(SQLexec.Read("select max(VerID) from Tasks where TaskID = " & pTaskID.ToString(System.Globalization.CultureInfo.InvariantCulture))) + 1))
            Dim pCurrentUser As String = Session("currentUser")
            ' A selected user takes the place of the current user here, but currentUser is still
            ' passed as a separate argument.
            If Session("SelectedUser") IsNot Nothing Then pCurrentUser = Session("SelectedUser")
            ' Turns "<br />" back into line feeds, the reverse of lblDescription_DataBinding.
            SQLexec.dbInsert(Session("currentTaskID"), "TaskID", "VerID", e.NewValues("Title"), "TypeID", "PriorityID", "StatusID", "ReasonID", pCurrentUser, Session("currentUser"), Replace(e.NewValues("Description"), "<br />", vbLf), "StartDate", "EndDate", 0, 1, "RemainderDate", "SendEmail", "IsForward")
        Catch ex As Exception
            Session.Remove("JustSubmitted") 'not closed: the error shows, and the next Close tries again
            Throw
        End Try

        ' Cancelling stops dsTasks from running its own update after the insert above.
        e.Cancel = True
    End Sub

    Protected Sub lblDescription_DataBinding(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lbl As ASPxLabel = CType(sender, ASPxLabel)
        ' Shows stored line feeds as HTML line breaks.
        lbl.Text = lbl.Text.Replace(vbLf, "<br />")
    End Sub
End Class

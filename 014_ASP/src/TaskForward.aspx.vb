Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxEditors

Public Class TaskForward
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Helper.LoginCheck(Session, Response)

        If Not IsPostBack Then
            'clear out the update-control counter so that only one submit at a time is recorded... yuk, a hack, but it works accross all browsers
            'see the other occurrence of this below near btnSend_Click
            Session.Remove("JustSubmitted")

            Dim whereClause As String

            whereClause = "" & _
             "" & _
             "  WHERE Tasks.ID='" & Replace(CStr(Session("currentTaskID")), "'", "''") & "'" & _
             getUserFilter() & _
             " AND Tasks.ProjectID = '" & Replace(CStr(Session("ProjectID")), "'", "''") & "'"
            ' The added text starts with WHERE, so the configured SelectCommand must end before
            ' any WHERE clause.
            dsTasks.SelectCommand = dsTasks.SelectCommand + whereClause
        End If

        Me.Title += "Task Forward"
    End Sub

    Protected Sub btnSend_Click(ByVal sender As Object, ByVal e As EventArgs)
        Page.Validate()

        If Page.IsValid Then

            'clear out the update-control counter so that only one submit at a time is recorded... yuk, a hack, but it works accross all browsers
            If Session("JustSubmitted") <> 1 Then
                ' Set before the update so a second click in the same session skips it but still
                ' redirects; the flag is cleared on the next fresh load.
                Session("JustSubmitted") = 1

                'note we set the cancel flag in dvEdit_ItemUpdating below since we use manual DB interactions in there... 
                dvEdit.UpdateItem(True)
            End If

            Response.Redirect("Default.aspx")
        End If

    End Sub

    'used to check if admin. if not admin, search results will include only 
    'tasks assigned to current user
    Private Function getUserFilter() As String
        Dim ret As String

        '
        'if currentUser is admin - do not limit search query, otherwise search only tasks assigned to him
        '
        If Session("AdminStatus") Then
            ret = ""
        Else
            ' Doubling single quotes keeps the value inside the quoted literal.
            ret = " AND AssignedToID='" & Replace(CStr(Session("currentUser")), "'", "''") & "' "
        End If

        Return ret
    End Function

    Protected Sub dvEdit_ItemUpdating(ByVal sender As Object, ByVal e As DetailsViewUpdateEventArgs) Handles dvEdit.ItemUpdating
        Dim tbNotes As ASPxMemo
        tbNotes = dvEdit.FindControl("tbNotes")

        Dim cmbBoxForwardTo As ASPxComboBox
        cmbBoxForwardTo = dvEdit.FindControl("cbForwardTo")

        tbNotes.Text = "Comment: " + SQLexec.ConvertStr(tbNotes.Text)
        ' The log version is one above the highest VerID for this TaskID, e.g. 3 gives 4.
        SQLexec.dbLogToDB(Session("TaskID"), "Forwared from " + SQLexec.GetFullName(Session("currentUser")) + " to " + SQLexec.GetFullName(cmbBoxForwardTo.Value.ToString), "Forward reason `" + "[AssignReasons:" & e.NewValues("ReasonID") & "]` " & vbLf & " " & vbLf & tbNotes.Text, CInt(SQLexec.Read("select max(VerID) from Tasks where TaskID = '" & Replace(CStr(e.NewValues("TaskID")), "'", "''") & "'") + 1))
        'add forward task
        SQLexec.dbInsert(Session("currentTaskID"), "TaskID", "VerID", e.NewValues("Title"), "TypeID", _
                          "PriorityID", "StatusID", e.NewValues("ReasonID"), cmbBoxForwardTo.Value, _
                                    Session("currentUser"), Replace(e.NewValues("Description"), "<br />", vbLf), "StartDate", "EndDate", _
                                               0, 0, "RemainderDate", "SendEmail", "IsForward")

        ' Flags every row sharing this TaskID, not just one version.
        SQLexec.ExecuteNonQuery("UPDATE Tasks SET IsForward = 1 WHERE TaskID = '" & Replace(CStr(Session("TaskID")), "'", "''") & "'")

        ' Cancelling stops the DetailsView from running the dsTasks update, because the log,
        ' insert and flag are written directly above.
        e.Cancel = True 'since we are doing direct DB manipulations.
    End Sub

    Protected Sub lblDescription_DataBinding(ByVal sender As Object, ByVal e As EventArgs)
        Dim l As ASPxLabel = CType(sender, ASPxLabel)
        ' Only Lf becomes a break, so a preceding Cr stays in the text.
        l.Text = l.Text.Replace(ControlChars.Lf, "<br />")
    End Sub

End Class

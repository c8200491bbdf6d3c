' Builds a filtered task report page. Page_Load adds the WHERE clause from getUserFilter to
' dsTasks's select command and fills a DataTable with it. It then binds the table to one of two
' report classes, chosen by cbDetails, or shows a message when the query finds nothing. The combo
' boxes restore earlier choices from session keys made of the control ID plus "_", and
' btnGenerate_Click saves those keys after Page_Load has used the posted values. Admin status in
' session decides whether cbUsers is shown and whether its choice counts in the filter.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web
Imports DevExpress.Web.ASPxEditors
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Imports Globalization = System.Globalization

Partial Public Class Reports
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Shadows ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected Shadows ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Helper.LoginCheck(Session, Response)

        ' getUserFilter's result starts with "AND", so it can follow these fixed conditions
        ' directly.
        Dim newFilter As String = "Deleted <> 1 AND Closed <> 1 " + getUserFilter()

        ' Add the filter to the dsTasks query
        dsTasks.SelectCommand = dsTasks.SelectCommand + " WHERE " + newFilter

        ' The adapter runs the filtered command and is also handed to the report as its
        ' DataAdapter.
        Dim da As New SqlDataAdapter(dsTasks.SelectCommand, SQLexec.GetConnectionString())

        Try 'Put data into DataTable
            Dim dt As New DataTable("Tasks")
            da.Fill(dt)
            dt.TableName = "Tasks"

            ' Index 1 picks the detailed report; any other index, including -1 for no selection,
            ' falls to the shorter report.
            If cbDetails.SelectedIndex = 1 Then 'Show more details
                Dim rep As New XtraReportSerialization2.xtraReport2
                rep.DataAdapter = da
                rep.DataSource = dt
                rep.DataMember = "Tasks"
                rep.lblDetail.Text = "Detail Level: " & cbDetails.Text

                If tbxTitle.Text <> "" Then 'Show Title if there is one
                    rep.lblTitle.Text = "Title: " & tbxTitle.Text
                Else
                    rep.lblTitle.Text = "Title: (All)"
                End If

                rep.lblType.Text = "Type: " & cbxType.Text
                rep.lblPriority.Text = "Priority: " & cbxPriority.Text
                rep.lblStatus.Text = "Status: " & cbxStatus.Text

                'Do not display report if there is no data
                If SQLexec.Read(dsTasks.SelectCommand) = "" Then
                    ' SQLexec.Read runs the same filtered command again, and an empty-string
                    ' result is taken to mean no rows.
                    tblReport.Visible = False
                    lblNoData.Text = "No tasks found!"
                    lblNoData.Visible = True
                Else
                    ' The report reaches the viewer only when the query returned data.
                    Report.Report = rep
                    lblNoData.Visible = False
                End If

            Else 'Show less details
                Dim rep As New XtraReportSerialization.xtraReport2
                rep.DataAdapter = da
                rep.DataSource = dt
                rep.DataMember = "Tasks"
                rep.lblDetail.Text = "Detail Level: " & cbDetails.Text

                If tbxTitle.Text <> "" Then 'Show Title if there is one
                    rep.lblTitle.Text = "Title: " & tbxTitle.Text
                Else
                    rep.lblTitle.Text = "Title: (All)"
                End If

                rep.lblType.Text = "Type: " & cbxType.Text
                rep.lblPriority.Text = "Priority: " & cbxPriority.Text
                rep.lblStatus.Text = "Status: " & cbxStatus.Text

                'Do not display report if there is no data
                If SQLexec.Read(dsTasks.SelectCommand) = "" Then
                    tblReport.Visible = False
                    lblNoData.Text = "No tasks found!"
                    lblNoData.Visible = True
                Else
                    Report.Report = rep
                    lblNoData.Visible = False
                End If

            End If

        Finally
            ' Disposes the adapter whether Fill or the report setup succeeded or threw.
            If da IsNot Nothing Then
                da.Dispose()
            End If
        End Try

        isAdminUser()
        Title += "Reports"
    End Sub

    Private Sub isAdminUser()
        ' CBool of a missing session value gives False, so a session without AdminStatus is
        ' treated as a non-admin.
        If CBool(Session("AdminStatus")) = True Then 'Only Admins are able to see unassigned tasks
            lblAdminAccess.Visible = True
            cbUsers.Visible = True

        End If
    End Sub

    Private Function getUserFilter() As String
        ' Defaults to the logged-in user; a selection in cbUsers replaces it with that user's
        ' numeric value.
        Dim currentUser As String = Session.Item("currentUser")

        If cbUsers.SelectedIndex >= 0 Then
            currentUser = toSqlNumber(cbUsers.Value)
        End If

        Dim textFilter As String = "AND Tasks.ProjectID = " & Session.Item("ProjectID") & " AND AssignedToID = " & currentUser
        ' Non-admins are always limited to their own tasks, whatever cbUsers holds.
        If CBool(Session("AdminStatus")) = False Then
            textFilter = "AND Tasks.ProjectID = " & Session.Item("ProjectID") & " AND AssignedToID = " & Session.Item("currentUser")
        End If

        ' "(All)" or empty text adds no condition; a type whose value is 3 adds " AND TypeID = 3".
        ' And evaluates both comparisons, which is harmless here.
        If cbxType.Text.ToLower <> "(all)" And cbxType.Text.ToLower <> "" Then
            textFilter += " AND TypeID = " & toSqlNumber(cbxType.Value)
        End If

        If cbxPriority.Text.ToLower <> "(all)" And cbxPriority.Text.ToLower <> "" Then
            textFilter += " AND PriorityID = " & toSqlNumber(cbxPriority.Value) & ""
        End If

        If cbxStatus.Text.ToLower <> "(all)" And cbxStatus.Text.ToLower <> "" Then
            textFilter += " AND StatusID = " & toSqlNumber(cbxStatus.Value)
        End If

        ' The title condition is always added; an empty textbox yields LIKE '%%'. Single quotes
        ' are doubled so the text stays inside the SQL literal.
        Return textFilter & " AND LOWER(Title) LIKE '%" & tbxTitle.Text.Replace("'", "''") & "%'"
    End Function

    Private Function toSqlNumber(ByVal value As Object) As String
        ' Parses the value as an invariant-culture Long, so " 42 " becomes "42". Empty, null or
        ' non-integer input throws a FormatException instead of reaching the SQL text.
        Dim number As Long = Long.Parse(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture).Trim(), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture)
        Return number.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Protected Sub btnGenerate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
        ' Page_Load has already built the report from the posted choices before this handler runs,
        ' so this only shows it, unless Page_Load found no tasks, and stores them for later requests.
        tblReport.Visible = Not lblNoData.Visible

        'Save history for comboboxes
        saveComboBox(cbxPriority)
        saveComboBox(cbxStatus)
        saveComboBox(cbxType)
        saveComboBox(cbDetails)
        saveComboBox(cbUsers)
    End Sub

#Region "Misc"
    Private Sub saveComboBox(ByVal cbx As ASPxComboBox)
        ' Stored under the control ID plus "_", the same key initComboBox reads back.
        Session(cbx.ID + "_") = cbx.Value
    End Sub

    Private Sub prepareComboBox(ByVal cbx As ASPxComboBox)
        ' The "(All)" entry has a Nothing value and is moved to index 0, ahead of the bound items.
        Dim item As New ListEditItem("(All)", Nothing)
        cbx.Items.Add(item)
        cbx.Items.Move(cbx.Items.Count - 1, 0)
        initComboBox(cbx, item)
    End Sub

    Private Sub initComboBox(ByVal cbx As ASPxComboBox, ByVal item As ListEditItem)
        ' A saved session value overrides the posted one; otherwise the given item is used only
        ' when nothing is selected.
        If Session(cbx.ID + "_") IsNot Nothing Then
            cbx.Value = Session(cbx.ID + "_")
        Else
            If cbx.Value Is Nothing Then
                cbx.SelectedItem = item
            End If
        End If
    End Sub

    Protected Sub Page_LoadComplete(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LoadComplete
        ' Runs after Page_Load and the click handler, so any restored value shapes the next
        ' request's report, not this one.
        initComboBox(cbDetails, cbDetails.Items(0))
    End Sub

    Protected Sub cbUsers_DataBound(ByVal sender As Object, ByVal e As EventArgs) Handles cbUsers.DataBound
        ' cbUsers gets no "(All)" entry, so the first bound user is the default.
        initComboBox(cbUsers, cbUsers.Items(0))
    End Sub

    Protected Sub cbxType_DataBound(ByVal sender As Object, ByVal e As EventArgs) Handles cbxType.DataBound
        ' Type, priority and status each gain an "(All)" entry, which getUserFilter treats as no
        ' filter.
        prepareComboBox(cbxType)
    End Sub

    Protected Sub cbxPriority_DataBound(ByVal sender As Object, ByVal e As EventArgs) Handles cbxPriority.DataBound
        prepareComboBox(cbxPriority)
    End Sub

    Protected Sub cbxStatus_DataBound(ByVal sender As Object, ByVal e As EventArgs) Handles cbxStatus.DataBound
        prepareComboBox(cbxStatus)
    End Sub


#End Region

End Class

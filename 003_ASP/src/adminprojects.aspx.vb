Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.Web.Data

Partial Class AdminProjects
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Runs the shared login check first, then reveals the master page's left menu, and then calls
    ''' isAdminUser, which redirects anyone without admin status before the title is extended.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Helper.LoginCheck(Session, Response)

        Me.Master.FindControl("tblLeftMenuOptions").Visible = True

        isAdminUser()

        Title = Title + lblTitle.Text

    End Sub

    Private Sub isAdminUser()
        ' The session value is used as a Boolean. When it is true, the second group (index 1) of
        ' the master page's navigation bar is shown; otherwise the request is sent to
        ' Default.aspx.
        If Session("AdminStatus") Then
            CType(Me.Master.FindControl("NavBarLeftITMOptions"), DevExpress.Web.ASPxNavBar.ASPxNavBar).Groups.Item(1).Visible = True
        Else
            Response.Redirect("Default.aspx")
        End If
    End Sub

    ''' <summary>
    ''' Adds each selected user in lbxAvailable to the chosen project as a ProjectMembers row with
    ''' Member set to 1, then rebinds both lists so those users move from the available list to the
    ''' members list.
    ''' </summary>
    Protected Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim dt As New DataTable("ProductMembers")
        Dim cb As SqlCommandBuilder
        Dim li As ListItem
        Dim dr As DataRow

        ' The condition 1=2 is never true, so Fill loads the ProjectMembers column schema with no
        ' rows. New rows can then be added and inserted in one batch.
        Using sda As New SqlDataAdapter("SELECT * FROM ProjectMembers WHERE 1=2", dsMembers.ConnectionString)

            sda.Fill(dt)

            ' Goes through and sees if selected
            For Each li In lbxAvailable.Items
                If li.Selected Then
                    ' creates a datarow
                    dr = dt.NewRow

                    'Populates
                    dr.Item("UserID") = li.Value
                    dr.Item("ProjectID") = cbxProjects.Value
                    dr.Item("Member") = 1

                    dt.Rows.Add(dr)
                End If
            Next

            ' The command builder derives the INSERT command from the adapter's SELECT. Without
            ' it, Update would have no command for the added rows and would fail.
            cb = New SqlCommandBuilder(sda)

            sda.Update(dt)

        End Using

        lbxAvailable.DataBind()
        lbxMembers.DataBind()

    End Sub

    ''' <summary>
    ''' Deletes every selected member from the chosen project on one open connection. On the project
    ''' named "master", users whose Admin value reads "True" are skipped, so they stay members.
    ''' </summary>
    Protected Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        Using conn As New SqlConnection(dsMembers.ConnectionString)
            conn.Open()

            ' Goes through and sees if it has to delete
            For Each li As ListItem In lbxMembers.Items
                ' If selected
                If li.Selected Then
                    'Deletes the member
                    If cbxProjects.Text = "master" Then
                        Dim isAdmin As String
                        Using cmd As New SqlCommand("SELECT Admin FROM Users WHERE ID = @UserID", conn)
                            cmd.Parameters.AddWithValue("@UserID", li.Value)
                            ' Convert.ToString turns a Boolean true into "True". A missing user or
                            ' a null Admin value gives an empty string, so that user is deleted.
                            isAdmin = Convert.ToString(cmd.ExecuteScalar())
                        End Using
                        If isAdmin <> "True" Then
                            DeleteMember(conn, li.Value, cbxProjects.Value)
                        End If
                    Else
                        'Deletes the member
                        DeleteMember(conn, li.Value, cbxProjects.Value)
                    End If

                End If
            Next
        End Using

        ' Rebind
        lbxAvailable.DataBind()
        lbxMembers.DataBind()

    End Sub

    ''' <summary>
    ''' Uses the caller's already-open connection and passes both IDs as parameters.
    ''' </summary>
    Private Sub DeleteMember(ByVal conn As SqlConnection, ByVal userId As String, ByVal projectId As Object)
        Using cmd As New SqlCommand("DELETE FROM ProjectMembers WHERE UserID = @UserID AND ProjectID = @ProjectID", conn)
            cmd.Parameters.AddWithValue("@UserID", userId)
            cmd.Parameters.AddWithValue("@ProjectID", projectId)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Picking another project rebinds both lists so they show that project's available users and
    ''' members.
    ''' </summary>
    Protected Sub cbxProjects_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxProjects.SelectedIndexChanged
        lbxAvailable.DataBind()
        lbxMembers.DataBind()
    End Sub

    ''' <summary>
    ''' After a project is inserted, reads the highest project ID and adds an inactive Messages row
    ''' with a single-space message for it. Then it rebinds the project list and both user lists.
    ''' </summary>
    Protected Sub ASPxGridView1_RowInserted(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataInsertedEventArgs) Handles ASPxGridView1.RowInserted

        Dim projectid As Object

        projectid = SQLexec.Read("SELECT Max(ID) FROM Projects")

        SQLexec.Read("INSERT INTO Messages (Active, ProjectID, Message) VALUES (0, " & projectid & ", ' ')")

        cbxProjects.DataBind()
        lbxAvailable.DataBind()
        lbxMembers.DataBind()

    End Sub

    ''' <summary>
    ''' Rebinds the project list and both user lists so they show the edited project data.
    ''' </summary>
    Protected Sub ASPxGridView1_RowUpdated(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataUpdatedEventArgs) Handles ASPxGridView1.RowUpdated
        cbxProjects.DataBind()
        lbxAvailable.DataBind()
        lbxMembers.DataBind()
    End Sub

    Protected Sub ASPxGridView1_RowDeleted(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataDeletedEventArgs) Handles ASPxGridView1.RowDeleted
        cbxProjects.DataBind()
        lbxAvailable.DataBind()
        lbxMembers.DataBind()

        ' Uses the deleted row's ID to remove that project's Messages rows.
        SQLexec.Read("DELETE FROM Messages WHERE ProjectID = " & e.Values("ID"))

    End Sub

    ''' <summary>
    ''' Cancels deletion of the project named "master". It also cancels, with a browser alert, when
    ''' the lookup for that project's ProjectMembers returns a non-empty result, so a project can
    ''' only be deleted once it has no members.
    ''' </summary>
    Protected Sub ASPxGridView1_RowDeleting(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataDeletingEventArgs) Handles ASPxGridView1.RowDeleting

        If e.Values("Name") = "master" Then
            e.Cancel = True
        ElseIf SQLexec.Read("SELECT ID FROM ProjectMembers WHERE ProjectID = " & e.Values("ID")) <> "" Then
            Response.Write("<script language=""javascript"">alert(""Please remove all members from the project!"")</script>")
            e.Cancel = True
        End If

    End Sub

    Protected Sub ASPxGridView1_RowInserting(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataInsertingEventArgs) Handles ASPxGridView1.RowInserting
        ' When no Enabled value is supplied, stores "False" so the new row still gets a value for
        ' that field.
        If e.NewValues("Enabled") Is Nothing Then
            e.NewValues("Enabled") = "False"
        End If
    End Sub

    Protected Sub ASPxGridView1_RowUpdating(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataUpdatingEventArgs) Handles ASPxGridView1.RowUpdating
        ' Applies the same Enabled default to edits, so updates and inserts behave alike.
        If e.NewValues("Enabled") Is Nothing Then
            e.NewValues("Enabled") = "False"
        End If
    End Sub

End Class

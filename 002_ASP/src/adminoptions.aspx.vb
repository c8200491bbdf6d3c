' Serves an admin-only page for editing per-project lookup lists (priorities, assignment reasons,
' statuses and types) in four DevExpress grids bound to SqlDataSource controls. Each request runs
' the login check and then the admin check in Page_Load, and non-admins are redirected before the
' title is set. The four grids share one delete guard that keeps at least one visible row.
' Per-grid insert and update handlers stamp the project chosen in cbxProjects onto the row.
' Per-grid error handlers turn SQL reference-constraint failures into messages asking the user to
' remove linked issues first.
Imports System.Web.Security
Imports System.Data.SqlClient

Public Class AdminOptions
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach to these page controls.
    ''' </summary>
    Protected WithEvents dsTaskPriority As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsStatus As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsType As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsAssignReason As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsOptions As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents dsProjects As Global.System.Web.UI.WebControls.SqlDataSource
    Protected WithEvents lblLogin As Global.DevExpress.Web.ASPxEditors.ASPxLabel
    Protected WithEvents hlHelp As Global.DevExpress.Web.ASPxEditors.ASPxHyperLink
    Protected WithEvents cbxProjects As Global.DevExpress.Web.ASPxEditors.ASPxComboBox
    Protected WithEvents grOptions As Global.DevExpress.Web.ASPxGridView.ASPxGridView
    Protected WithEvents grPriorities As Global.DevExpress.Web.ASPxGridView.ASPxGridView
    Protected WithEvents grReasons As Global.DevExpress.Web.ASPxGridView.ASPxGridView
    Protected WithEvents grStatuses As Global.DevExpress.Web.ASPxGridView.ASPxGridView
    Protected WithEvents grTypes As Global.DevExpress.Web.ASPxGridView.ASPxGridView

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' This runs before the admin check, so the login check happens before
        ' Session("AdminStatus") is read.
        Helper.LoginCheck(Session, Response)
        Master.FindControl("tblLeftMenuOptions").Visible = True
        isAdminUser()

        Title = Title + " Admin Options"
    End Sub

    Private Sub isAdminUser()
        ' CBool of a missing session entry (Nothing) yields False, so a user without the flag is
        ' redirected instead of raising an error.
        If CBool(Session("AdminStatus")) = True Then
            ' FindControl returns Nothing if the master page lacks this ID, which would throw
            ' here. Groups(1) is the second group of that nav bar.
            CType(Master.FindControl("NavBarLeftITMOptions"), DevExpress.Web.ASPxNavBar.ASPxNavBar).Groups(1).Visible = True
        Else
            ' Response.Redirect with one argument ends the response, so the Title update in
            ' Page_Load is not reached for non-admins.
            Response.Redirect("Default.aspx")
        End If
    End Sub

    ''' <summary>
    ''' All four grids share this handler. Because sender is Object, VisibleRowCount is resolved by
    ''' late binding.
    ''' </summary>
    Protected Sub ASPxGridView2_RowDeleting(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataDeletingEventArgs) Handles grPriorities.RowDeleting, grReasons.RowDeleting, grStatuses.RowDeleting, grTypes.RowDeleting
        ' Deletion goes ahead only when more than one row is visible. With 2 rows, one may be
        ' removed; with 1 row, e.Cancel stops the delete, so the last visible row cannot be
        ' deleted from the grid.
        If sender.VisibleRowCount > 1 Then
        Else
            e.Cancel = True
        End If
    End Sub

    Protected Sub grTypes_RowInserting(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataInsertingEventArgs)
        e.NewValues("ID") = (sender.VisibleRowCount + 1)
    End Sub

    Protected Sub grTypes_CustomErrorText(ByVal sender As Object, ByVal e As DevExpress.Web.ASPxGridView.ASPxGridViewCustomErrorTextEventArgs) Handles grTypes.CustomErrorText
        ' Only SQL exceptions whose lowercased message contains "reference", such as a foreign-key
        ' conflict, get the friendly text. Any other error keeps the grid's default message. The
        ' three handlers below apply the same rule with their own noun.
        If TypeOf e.Exception Is SqlClient.SqlException AndAlso e.Exception.Message.ToLower().Contains("reference") Then
            e.ErrorText = "Please first remove all issues associated with this type!"
        End If
    End Sub
    Protected Sub grStatuses_CustomErrorText(ByVal sender As Object, ByVal e As DevExpress.Web.ASPxGridView.ASPxGridViewCustomErrorTextEventArgs) Handles grStatuses.CustomErrorText
        If TypeOf e.Exception Is SqlClient.SqlException AndAlso e.Exception.Message.ToLower().Contains("reference") Then
            e.ErrorText = "Please first remove all issues associated with this status!"
        End If
    End Sub
    Protected Sub grPriorities_CustomErrorText(ByVal sender As Object, ByVal e As DevExpress.Web.ASPxGridView.ASPxGridViewCustomErrorTextEventArgs) Handles grPriorities.CustomErrorText
        If TypeOf e.Exception Is SqlClient.SqlException AndAlso e.Exception.Message.ToLower().Contains("reference") Then
            e.ErrorText = "Please first remove all issues associated with this priority!"
        End If
    End Sub
    Protected Sub grReasons_CustomErrorText(ByVal sender As Object, ByVal e As DevExpress.Web.ASPxGridView.ASPxGridViewCustomErrorTextEventArgs) Handles grReasons.CustomErrorText
        If TypeOf e.Exception Is SqlClient.SqlException AndAlso e.Exception.Message.ToLower().Contains("reference") Then
            e.ErrorText = "Please first remove all issues associated with this reason!"
        End If
    End Sub
    ''' <summary>
    ''' The new row is tied to whichever project cbxProjects holds at insert time. If nothing is
    ''' selected, Value is Nothing and that is passed to the data source.
    ''' </summary>
    Protected Sub grPriorities_RowInserting(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataInsertingEventArgs) Handles grPriorities.RowInserting
        e.NewValues("ProjectID") = cbxProjects.Value
    End Sub
    Protected Sub grReasons_RowInserting(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataInsertingEventArgs) Handles grReasons.RowInserting
        e.NewValues("ProjectID") = cbxProjects.Value
    End Sub
    Protected Sub grStatuses_RowInserting(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataInsertingEventArgs) Handles grStatuses.RowInserting
        e.NewValues("ProjectID") = cbxProjects.Value
    End Sub
    Protected Sub grTypes_RowInserting1(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataInsertingEventArgs) Handles grTypes.RowInserting
        e.NewValues("ProjectID") = cbxProjects.Value
    End Sub
    ''' <summary>
    ''' Updates also overwrite ProjectID with the current combo value, so editing a row while
    ''' another project is selected moves it to that project.
    ''' </summary>
    Protected Sub grPriorities_RowUpdating(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataUpdatingEventArgs) Handles grPriorities.RowUpdating
        e.NewValues("ProjectID") = cbxProjects.Value
    End Sub
    Protected Sub grReasons_RowUpdating(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataUpdatingEventArgs) Handles grReasons.RowUpdating
        e.NewValues("ProjectID") = cbxProjects.Value
    End Sub
    Protected Sub grStatuses_RowUpdating(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataUpdatingEventArgs) Handles grStatuses.RowUpdating
        e.NewValues("ProjectID") = cbxProjects.Value
    End Sub
    Protected Sub grTypes_RowUpdating(ByVal sender As Object, ByVal e As DevExpress.Web.Data.ASPxDataUpdatingEventArgs) Handles grTypes.RowUpdating
        e.NewValues("ProjectID") = cbxProjects.Value
    End Sub
End Class

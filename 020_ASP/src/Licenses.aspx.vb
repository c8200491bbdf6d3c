' Restricts the Licenses page to admin users and reports license status. On each load, the license
' check is refreshed and non-admin sessions are sent to Default.aspx. The options menu group is
' then shown. After dvEdit binds, the label shows LicensesCount, and when it equals 999 while
' IsExpired is True, an expiry notice is prefixed and Session("LicensedCheck") is set to False.
Imports System.Web.UI

Imports System.Web.UI.WebControls.WebControl
Imports DevExpress.Web.ASPxClasses

Partial Public Class Licenses
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub DetailsView1_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles dvEdit.DataBound
        AppLicenses.SetLicenedCheck(Session)
        lblNumberLicenses.Text = ""
        isAdminUser()
        lblNumberLicenses.Text = "Number Licenses: " & AppLicenses.LicensesCount.ToString
        If ((AppLicenses.LicensesCount = 999) AndAlso (AppLicenses.IsExpired)) Then
            isAdminUser()
            lblNumberLicenses.Text = "Trial period has expired! " & lblNumberLicenses.Text
            Session("LicensedCheck") = False
        End If

    End Sub

    ''' <summary>
    ''' Response.Redirect with its default end-response behaviour ends the request, so code after an
    ''' isAdminUser call does not run for non-admin sessions.
    ''' </summary>
    Private Sub isAdminUser()
        If Session("AdminStatus") Then

        Else
            Response.Redirect("Default.aspx")
            Exit Sub
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AppLicenses.SetLicenedCheck(Session)
        isAdminUser()
        Master.FindControl("tblLeftMenuOptions").Visible = True
        ' Groups(1) is the second navigation bar group, made visible only on this options page.
        CType(Master.FindControl("NavBarLeftITMOptions"), DevExpress.Web.ASPxNavBar.ASPxNavBar).Groups(1).Visible = True
        Title = Title & "Licenses"
    End Sub
End Class

Imports System.Web.SessionState
Public Class [Global]
	Inherits System.Web.HttpApplication

	Public Sub New()
		InitializeComponent()
	End Sub

	Protected Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
		' Fires when the application is started
	End Sub
	Protected Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
		' Fires when the session is started
	End Sub
	Protected Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
		' Fires at the beginning of each request
	End Sub
	Protected Sub Application_EndRequest(ByVal sender As Object, ByVal e As EventArgs)
		' Fires at the end of each request
	End Sub
	Protected Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
		' Fires upon attempting to authenticate the use
	End Sub
	Protected Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
		' Fires when an error occurs
	End Sub
	Protected Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
		' Fires when the session ends
	End Sub
	Protected Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
		' Fires when the application ends
	End Sub

	Private Sub InitializeComponent()
	End Sub
End Class

Imports System.Web.UI
Imports System.Web.SessionState
Imports System.Web

''' <summary>
''' Разные функции
''' </summary>
Public Class Helper

	''' <summary>
	''' Page helpers: a browser check, a search for a data file by walking up from the page's
	''' folder, and LoginCheck, the per-request gate. LoginCheck depends on the Session values
	''' currentUser and LicensedCheck being set elsewhere, and on the Settings and Session tables
	''' read through SQLexec. On each call it prunes stale Session rows and then either refreshes
	''' this session's Timeout or redirects.
	''' </summary>
	Public Sub New()

	End Sub

	Public Shared Function IsIE(ByVal page As Page) As Boolean
		' This is a substring test, so any browser type containing IE, in any case, counts.
		Return page.Request.Browser.Type.ToUpper().IndexOf("IE") >= 0
	End Function
	''' <summary>
	''' Each pass strips three trailing segments from the previous candidate and appends Data\name
	''' again, trying up to six paths. A path too short for GetPath throws and ends the search with
	''' an empty string.
	''' </summary>
	Public Shared Function GetRelativePath(ByVal name As String, ByVal page As Page) As String
		name = "Data\" & name
		Dim temp As String = page.MapPath(name)
		For i As Integer = 0 To 5
			Try
				temp = GetPath(temp) & "\" & name
				If System.IO.File.Exists(temp) Then Return temp
			Catch
				Return ""
			End Try
		Next
		Return ""
	End Function

	Public Shared Sub LoginCheck(ByVal Session As HttpSessionState, ByVal Response As HttpResponse)
		' Redirect with one argument ends the response, so the checks below run only for a
		' logged-in user.
		If Session("currentUser") = "" Then
			Response.Redirect("Login.aspx")
		End If

		If Session("LicensedCheck") = False Then
			Session("currentUser") = ""
			Response.Redirect("Licenses.aspx")
			Return
		End If

		Dim iSessionTimeoutMinutes As Integer
		Dim strLastAccessTime As String
		Dim datLastAccessTime As DateTime
		Dim datTimeout As DateTime
		If Session.SessionID <> "" Then
			iSessionTimeoutMinutes = CInt(SQLexec.Read("SELECT Value FROM Settings WHERE Name='SesionTimeOutMinutes'"))
			strLastAccessTime = SQLexec.Read("SELECT Timeout FROM Session WHERE ID='" & Session.SessionID & "'")

			' With no Session row, datLastAccessTime keeps its default minimum value, so the
			' comparison below sends the request to SessionExp.aspx.
			If strLastAccessTime <> "" Then
				datLastAccessTime = CDate(strLastAccessTime)
			End If
			datTimeout = Now - TimeSpan.FromMinutes(iSessionTimeoutMinutes)
			' удаляем все записи, относящиеся к просроченным сессиям
			SQLexec.ExecuteNonQuery("DELETE FROM Session WHERE Timeout < '" & datTimeout & "'")
			' если время последнего доступа меньше чем текущее реальное время
			' минус iSessionTimeoutMinutes
			If datLastAccessTime.Ticks < (Now.Ticks - TimeSpan.FromMinutes(iSessionTimeoutMinutes).Ticks) Then
				Response.Redirect("SessionExp.aspx?sid=" & Session.SessionID)
			Else
				SQLexec.ExecuteNonQuery("UPDATE Session SET Timeout='" & Now & "' WHERE ID='" & Session.SessionID & "'")
			End If
		End If
	End Sub

	''' <summary>
	''' Drops the last three backslash-separated segments, so C:\a\b\c\d\e becomes C:\a\b. With too
	''' few backslashes LastIndexOf returns -1 and Substring throws.
	''' </summary>
	Public Shared Function GetPath(ByVal path As String) As String
		For i As Integer = 0 To 2
			path = path.Substring(0, path.LastIndexOf("\", path.Length - 1))
		Next
		Return path
	End Function
End Class

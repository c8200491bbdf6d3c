Imports System.Web.SessionState

''' <summary>
''' Специфические проверки настроек
''' </summary>
Public Class Options
	Public Sub New()

	End Sub
	Public Shared Function Verifications(ByVal Session As HttpSessionState) As Boolean

	End Function
End Class

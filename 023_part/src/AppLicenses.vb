Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.SessionState
''' <summary>
''' Для работы с лицензиями
''' </summary>
Public Class AppLicenses
	''' <summary>
	''' Turns the stored LicenseKey setting into a license count and records in the session whether
	''' the user may go on. LicensesCount reads the key and treats the literal DEMO as 999. Any
	''' other key goes to Dec, which unscrambles it, RC2-decrypts an integer, checks it against
	''' digits pulled from the key itself, and returns 0 on any mismatch or error. SetLicenedCheck
	''' sets Session LicensedCheck from that count. For the 999 case it also asks IsExpired, but
	''' only for sessions whose AdminStatus compares equal to False.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Rotates the string left by moving the part from intMidPoint onward to the front, so "abcdef"
	''' with 2 gives "cdefab". A midpoint past the end throws, and Dec's Catch turns that into 0.
	''' </summary>
	Private Shared Function swapStr(ByVal strInput As String, ByVal intMidPoint As Integer) As String
		Return strInput.Substring(intMidPoint) + strInput.Remove(intMidPoint)
	End Function
	''' <summary>
	''' Three rounds each rotate the text and then strip its last character into strIntegParts,
	''' which builds a digit string that must match the decrypted value. The rest is split into an
	''' IV up to the first "=", a key up to "==", and the ciphertext after it, all Base64.
	''' </summary>
	Private Shared Function Dec(ByVal strInput As String) As Integer
		Try
			Dim strIntegParts As String = ""
			strInput = swapStr(strInput, 15)
			strIntegParts += strInput(strInput.Length - 1)
			strInput = strInput.Remove(strInput.Length - 1)
			strInput = swapStr(strInput, 6)
			strIntegParts += strInput(strInput.Length - 1)
			strInput = strInput.Remove(strInput.Length - 1)
			strInput = swapStr(strInput, 20)
			strIntegParts += strInput(strInput.Length - 1)
			strInput = strInput.Remove(strInput.Length - 1)
			strInput = swapStr(strInput, 25)
			Dim RC2crypt As System.Security.Cryptography.RC2 = System.Security.Cryptography.RC2.Create()
			Dim strIV As String = strInput.Remove(strInput.IndexOf("=") + 1)
			Dim strKey As String = strInput.Remove(strInput.IndexOf("==") + 2).Remove(0, strIV.Length)
			Dim strCipherText As String = strInput.Substring(strInput.IndexOf("==") + 2)
			RC2crypt.IV = Convert.FromBase64String(strIV)
			RC2crypt.Key = Convert.FromBase64String(strKey)
			Dim bCipherText As Byte() = Convert.FromBase64String(strCipherText)
			Dim bPlainText As Byte() = RC2crypt.CreateDecryptor().TransformFinalBlock(bCipherText, 0, bCipherText.Length)
			' The first four plaintext bytes give the count. Any throw here or above lands in the
			' Catch and yields 0, including bad Base64, a bad key size, bad decrypt padding or
			' non-numeric digits.
			Dim intDecPart As Integer = BitConverter.ToInt32(bPlainText, 0)
			If Integer.Parse(strIntegParts) <> intDecPart Then Return 0
			' Only 0 through 999 pass, and a decoded 999 is later treated the same as DEMO by
			' SetLicenedCheck.
			If (intDecPart >= 1000) Or (intDecPart < 0) Then
				Return 0
			End If
			Return intDecPart
		Catch ex As Exception
			Return 0
		End Try
	End Function
	Public Shared Function LicensesCount() As Integer
		Dim key As String = SQLexec.Read("SELECT Value FROM System WHERE Name = 'LicenseKey'")
		If key = "DEMO" Then
			Return 999
		End If
		Return Dec(key)
	End Function
	Public Shared Sub SetLicenedCheck(ByVal Session As HttpSessionState)
		If LicensesCount() > 0 Then
			Session("LicensedCheck") = True
		Else
			Session("LicensedCheck") = False
		End If
		' LicensesCount runs a second time here, so the key is read and decoded twice on each
		' call.
		If (LicensesCount() = 999) AndAlso Session("AdminStatus") = False AndAlso (IsExpired()) Then
			Session("LicensedCheck") = False
		End If

	End Sub

	''' <summary>
	''' Any read or parse failure, including a missing row, falls back to today, which IsExpired
	''' then sees as inside its window.
	''' </summary>
	Private Shared Function returnDate(ByVal ID As Integer) As Date
		Try
			Return Date.Parse(SQLexec.Read("SELECT Date FROM Tasks WHERE ID = " & ID))
		Catch ex As Exception
			Return Now.Date
		End Try
	End Function
	''' <summary>
	''' Returns False only when task 2's date is in the past but less than 30 days ago, and a
	''' randomly picked task ID's date falls between that date and 30 days after it. Every other
	''' path, including exceptions, reports expired.
	''' </summary>
	Public Shared Function IsExpired() As Boolean
		Try
			Dim FirstDate = returnDate(2)
			If FirstDate.Ticks < Now.Ticks Then 'проверяем не принадлежит ли дата первой записи в БД бесконечности
				If Now.Ticks - FirstDate.Ticks < TimeSpan.FromDays(30).Ticks Then 'проверяем не превышает ли разница дней месяц
					Dim Count As Integer = Integer.Parse(SQLexec.Read("SELECT COUNT(ID) FROM Tasks"))
					' Rnd is in [0,1), so with Count 10 the value runs from 1 to 10.99 and CInt
					' rounds it to 1 through 11. An ID with no row falls back to today.
					Dim randomTaskNumber As Integer = CInt(Rnd() * Count + 1) 'получаем рандомное число
					Dim RandomDate = returnDate(randomTaskNumber) 'получаем рандомную дату
					If FirstDate.Ticks <= RandomDate.Ticks Then
						If (RandomDate.Ticks - FirstDate.Ticks) <= TimeSpan.FromDays(30).Ticks Then
							Return False
						End If
					End If
				End If
			End If
		Catch ex As Exception
			Return True
		End Try
		Return True
	End Function

End Class

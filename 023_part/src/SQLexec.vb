Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Web.Configuration
Imports System.Web.SessionState
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

''' <summary>
''' Для работы с БД
''' </summary>
Public Class SQLexec

	''' <summary>
	''' Wraps the database named by the IssueTrackingConnectionString setting. Each call opens its
	''' own SqlConnection, runs one statement and disposes it, so no connection or transaction spans
	''' calls. Read returns the first column of the first row as text, or empty when there are no
	''' rows. ExecuteNonQuery and dbLogToDB return an empty string on success or a message on
	''' SqlException, and FirstColFromQuery collects one column into a list. Built on these are
	''' history logging, placeholder name substitution, password hashing, LogIn (which fills the
	''' Session values Helper.LoginCheck reads), and dbInsert, which copies a task row as a new
	''' version.
	''' </summary>
	Sub New()


	End Sub
	Public Shared Function GetVersion() As String
		Dim strSql As String = "SELECT Value FROM System WHERE Name = 'Ver'"
		Return SQLexec.Read(strSql)
	End Function

	''' <summary>
	''' Возвращает содержимое дириктории 
	''' </summary>
	Public Shared Function GetDirectoryContent(ByVal dir As String) As DataTable
		' Returns a one-column table of full file paths, and a missing directory gives an empty
		' table rather than an error.
		Dim dt As New DataTable("tblBackUp")
		dt.Columns.Add("BackUp")
		If Directory.Exists(dir) Then
			Dim fileInfo As String
			For Each fileInfo In Directory.GetFiles(dir)
				dt.Rows.Add(fileInfo)
			Next
		End If
		Return dt
	End Function

	''' <summary>
	''' Возвращает строку; values go in as the parameters @p0, @p1, ...
	''' </summary>
	Public Shared Function Read(ByVal strSQL As String, ByVal ParamArray values() As Object) As String
		Dim connectionString As String = WebConfigurationManager.ConnectionStrings("IssueTrackingConnectionString").ToString()
		Using connection As New SqlConnection(connectionString)
			Dim command As New SqlCommand(strSQL, connection)
			' Parameters are named by position, so the first extra argument binds @p0 and the
			' second @p1, which GetFullName relies on.
			For i As Integer = 0 To values.Length - 1
				command.Parameters.AddWithValue("@p" & i, values(i))
			Next
			Try
				connection.Open()
				Dim reader As SqlDataReader = command.ExecuteReader()
				If reader.HasRows Then
					reader.Read()
					' A NULL first value formats as an empty string, the same result as no rows,
					' so callers cannot tell the two apart.
					Return String.Format("{0}", reader(0))
				Else
					Return "" 'return empty string
				End If
			Finally
				connection.Close()
			End Try
		End Using
	End Function

	''' <summary>
	''' Сохраняет запись в БД
	''' </summary>
	Public Shared Function ExecuteNonQuery(ByVal strSQL As String) As String
		' Unlike the statement itself, a failure in Open is not caught and reaches the caller as
		' an exception.
		Dim connectionString As String = WebConfigurationManager.ConnectionStrings("IssueTrackingConnectionString").ToString()
		Using connection As New SqlConnection(connectionString)
			Dim command As New SqlCommand(strSQL, connection)
			connection.Open()
			Try
				command.ExecuteNonQuery()
				Return ""
			Catch ex As SqlException
				' Callers receive this string instead of an exception, so they must test for a
				' non-empty result; the message carries the full SQL text.
				Return "SQL Error: " & ex.Message & " in: """ & strSQL & """"
			End Try
		End Using
	End Function

	''' <summary>
	''' Возвращает только первую колонку из запроса
	''' </summary>
	Public Shared Function FirstColFromQuery(ByVal sqlstr As String) As ArrayList
		Dim retArr As New ArrayList
		Dim connstring As String = WebConfigurationManager.ConnectionStrings("IssueTrackingConnectionString").ToString()
		Using conn As New SqlConnection(connstring)
			' Fill opens and closes the connection itself. No rows yields an empty list, and
			' DBNull values are added to the list as they are.
			Dim oDa As New SqlDataAdapter(sqlstr, conn)
			Dim dt As New DataTable()
			oDa.Fill(dt)
			For Each dr As DataRow In dt.Rows
				retArr.Add(dr(0))
			Next
		End Using
		Return retArr
	End Function

	''' <summary>
	''' Возвращает строку подключения
	''' </summary>
	Public Shared Function GetConnectionString() As String
		Return WebConfigurationManager.ConnectionStrings("IssueTrackingConnectionString").ToString()
	End Function

	''' <summary>
	''' Проверяет строку на наличие специальных символов, функция возвращает Строку
	''' </summary>
	Public Shared Function ConvertStr(ByVal inputStr As String) As String
		'its callers pass the text on as a SQL parameter: quotes stay as typed

		If inputStr.Length = 0 Then
			' Empty input becomes the literal N/A, while Nothing input throws on .Length.
			Return "N/A"
		Else
			Return inputStr
		End If
	End Function

	''' <summary>
	''' Добавляет логирование в выполнение задач БД
	''' </summary>
	Public Shared Function dbLogToDB(ByVal strTaskID As String, _
	Optional ByVal strMessage As String = "", _
	Optional ByVal comment As String = "", _
	Optional ByVal intTaskVer As Integer = 1)
		' Every value is bound as a parameter and LogDate takes the application's current time. A
		' Nothing message or comment becomes empty first, so AddWithValue never receives a null.
		Dim strSQL As String = "INSERT INTO HistoryLog (TaskID, LogText, LogDate, Comment, TaskVer) " & _
		 "VALUES (@TaskID, @LogText, @LogDate, @Comment, @TaskVer)"
		If strMessage Is Nothing Then strMessage = ""
		If comment Is Nothing Then comment = ""
		Dim connectionString As String = WebConfigurationManager.ConnectionStrings("IssueTrackingConnectionString").ToString()
		Using connection As New SqlConnection(connectionString)
			Dim command As New SqlCommand(strSQL, connection)
			command.Parameters.AddWithValue("@TaskID", strTaskID)
			command.Parameters.AddWithValue("@LogText", strMessage)
			command.Parameters.AddWithValue("@LogDate", DateTime.Now)
			command.Parameters.AddWithValue("@Comment", comment)
			command.Parameters.AddWithValue("@TaskVer", intTaskVer)
			connection.Open()
			Try
				command.ExecuteNonQuery()
				Return ""
			Catch ex As SqlException
				Return "SQL Error: " & ex.Message & " in: """ & strSQL & """"
			End Try
		End Using
	End Function

	''' <summary>
	''' Возвращает имя пользователя
	''' </summary>
	Public Shared Function GetName(ByVal strString As String) As String
		Dim pattern As Regex = New Regex("\[\w+:\d*\]") 'one [Table:ID] placeholder; a table name of word characters only
		Dim matchCollection As MatchCollection = pattern.Matches(strString)
		Dim strID As String

		Dim intPos As Integer
		Dim match As Match
		Dim strTemp As String
		Dim strName As String
		Dim strTable As String
		For Each match In matchCollection
			strTemp = match.ToString()
			intPos = strTemp.IndexOf(":")
			' For "[Users:5]", intPos is 6, so strID is the one character between the colon and
			' the closing bracket, "5", and strTable is "Users".
			strID = strTemp.Substring(intPos + 1, strTemp.Length - intPos - 2)
			strTable = strTemp.Substring(1, intPos - 1)
			strName = Read("SELECT Name FROM " & strTable & " WHERE ID = " & strID)
			' Replace substitutes every occurrence of the token, and a missing row replaces it
			' with an empty string.
			strString = Replace(strString, strTemp, strName)
		Next match
		Return strString
	End Function
	''' <summary>
	''' Возвращает ФИО пользователя
	''' </summary>
	Public Shared Function GetFullName(ByVal strString As String) As String
		' The ID goes through Read's parameter list as @p0, and the result is empty if no such
		' user exists.
		Return Read("SELECT FirstName + ' ' + LastName  FROM Users WHERE ID = @p0", strString)
	End Function

	''' <summary>
	''' Шифрует пароль
	''' </summary>
	Public Shared Function CryptPassword(ByVal [Password] As String) As String
		Dim Encript As New MD5CryptoServiceProvider()
		' The digest bytes are turned back into text with ASCII encoding. LogIn compares the
		' stored Pass value against exactly this string, so stored values must be made the same
		' way.
		Return Encoding.ASCII.GetString(Encript.ComputeHash(Encoding.ASCII.GetBytes([Password])))
	End Function


	''' <summary>
	''' Заменяет переносы строки на HTML
	''' </summary>
	Public Shared Function HTMLNewLine(ByVal strText As String) As String
		' Only line feeds are replaced, so a carriage return before each one stays in the output.
		strText = strText.Replace(vbLf, "<br />")
		Return strText
	End Function

	''' <summary>
	''' Вход в приложение, функция возвращает TRUE если успешно, false - если не успешно
	''' </summary>
	Public Shared Function LogIn(ByVal UserName As String, ByVal Password As String, ByVal Session As HttpSessionState) As Boolean

		' Only active users are matched, and just the first returned row is checked.
		Dim cmdtext As String = "SELECT ID, Logon, Pass, Admin FROM Users " & _
		 "WHERE Logon=@Logon AND Active = 'True' "
		Dim connectionString As String = WebConfigurationManager.ConnectionStrings("IssueTrackingConnectionString").ToString()
		Using connection As New SqlConnection(connectionString)
			Dim command As New SqlCommand(cmdtext, connection)
			If UserName Is Nothing Then UserName = ""
			command.Parameters.AddWithValue("@Logon", UserName)
			connection.Open()
			Dim reader As SqlDataReader = command.ExecuteReader()
			Try
				If reader.HasRows Then
					reader.Read()
					' Column 2 is Pass. On a match the session gets the user ID, the Admin flag as
					' text, and the full name.
					If (reader.GetValue(2).ToString() = CryptPassword([Password])) Then
						Session("currentUser") = String.Format("{0}", reader(0))
						Session("AdminStatus") = String.Format("{0}", reader(3))
						Session("FullUserName") = _
						Read("SELECT FirstName + ' ' + LastName AS FullName FROM Users WHERE ID='" & Session("currentUser") & "'")
						Return True
					Else
						Return False
					End If
				Else
					Return False 'no rows, return false
				End If
			Finally
				' Closing the reader in Finally happens on every path, including each Return
				' above.
				reader.Close()
			End Try
		End Using
	End Function

	''' <summary>
	''' Inserts a new Tasks row built by a SELECT from the row with ID strCurrentTaskID. Each
	''' optional argument left at its default (the column's own name) copies that column from the
	''' source row, and any other value is bound as a parameter. VerID is always incremented by one.
	''' </summary>
	Public Shared Sub dbInsert(ByVal strCurrentTaskID As String, _
	Optional ByVal strTaskID As String = "TaskID", _
	Optional ByVal strVerID As String = "VerID", _
	Optional ByVal strTitle As String = "title", _
	Optional ByVal strTypeID As String = "TypeID", _
	Optional ByVal strPriorityID As String = "PriorityID", _
	Optional ByVal strStatusID As String = "StatusID", _
	Optional ByVal strReasonID As String = "ReasonID", _
	Optional ByVal strAssignedToID As String = "AssignedToID", _
	Optional ByVal strCreatedByID As String = "CreatedByID", _
	Optional ByVal strDescription As String = "Description", _
	Optional ByVal strStartDate As String = "StartDate", _
	Optional ByVal strEndDate As String = "EndDate", _
	Optional ByVal intDeleted As Integer = 0, _
	Optional ByVal intClosed As Integer = 0, _
	Optional ByVal strRemainderDate As String = "RemainderDate", _
	Optional ByVal strSendEmail As String = "SendEmail", _
	Optional ByVal IsForwarded As String = "IsForward")

		If strTitle Is Nothing Then strTitle = ""
		If strDescription Is Nothing Then strDescription = ""
		Dim sqlstr As String
		Dim whereClause As String = "WHERE ID=@CurrentTaskID"
		' strCurrentTaskID is compared numerically, so "0" drops the WHERE clause and the SELECT
		' reads every row of Tasks, while a non-numeric ID throws here.
		If strCurrentTaskID = 0 Then whereClause = ""
		Dim startDateValue As String = Nothing
		' A value that is not its column's own name goes in as a parameter; the name copies the column.
		Dim values As New Dictionary(Of String, String)
		' Column("3", "StatusID") stores @StatusID = 3 and returns @StatusID. Column("StatusID",
		' "StatusID") returns StatusID, so the source row's value is copied.
		Dim Column = Function(value As String, name As String) As String
						 If value = name Then Return name
						 values("@" & name) = value
						 Return "@" & name
					 End Function
		Dim endDateValue As String = Nothing
		' Dates have three cases: empty writes NULL, the default name copies the column, and
		' anything else binds @StartDate. EndDate below follows the same rule.
		If strStartDate = "" Then
			strStartDate = "NULL"
		Else
			If strStartDate = "StartDate" Then
			Else
				startDateValue = strStartDate
				strStartDate = "@StartDate"
			End If
		End If
		If strEndDate = "" Then
			strEndDate = "NULL"
		Else
			If strEndDate = "EndDate" Then
			Else
				endDateValue = strEndDate
				strEndDate = "@EndDate"
			End If
		End If
		' Date and ProjectID always come from the source row, and Deleted and Closed are written
		' into the text as integer literals.
		sqlstr = "INSERT INTO Tasks (  " & _
		 "TaskID," & _
		 "VerID," & _
		 "Title," & _
		 "TypeID," & _
		 "PriorityID," & _
		 "StatusID," & _
		 "ReasonID," & _
		 "AssignedToID," & _
		 "CreatedByID," & _
		 "Date," & _
		 "Description," & _
		 "StartDate," & _
		 "EndDate" & _
		 " ,Deleted" & _
		 " ,Closed" & _
		 " ,RemainderDate" & _
		 " ,SendEmail" & _
		 ",IsForward" & _
		 ",ProjectID" & _
		 ")  SELECT (" & Column(strTaskID, "TaskID") & ") ,(" & Column(strVerID, "VerID") & " + 1) ,(@Title) ,(" & Column(strTypeID, "TypeID") & ") ,(" & Column(strPriorityID, "PriorityID") & ") ,(" & Column(strStatusID, "StatusID") & ") ,(" & Column(strReasonID, "ReasonID") & ") ,(" & _
		 Column(strAssignedToID, "AssignedToID") & ") ,(" & Column(strCreatedByID, "CreatedByID") & ") ,(Date) as Date ,(@Description) ,(" & strStartDate & ") ,(" & strEndDate & ") ,(" & intDeleted & _
		 ") ,(" & intClosed & ")  ,(" & Column(strRemainderDate, "RemainderDate") & ") ,(" & Column(strSendEmail, "SendEmail") & ") ,(" & Column(IsForwarded, "IsForward") & ") ,(ProjectID) FROM Tasks " & whereClause
		Dim connectionString As String = WebConfigurationManager.ConnectionStrings("IssueTrackingConnectionString").ToString()
		Dim cnStandard As New SqlConnection(connectionString)
		Try
			Dim Command As New SqlCommand(sqlstr, cnStandard)
			Command.Parameters.AddWithValue("@Title", strTitle)
			Command.Parameters.AddWithValue("@Description", strDescription)
			' @CurrentTaskID is bound only when the WHERE clause refers to it.
			If whereClause <> "" Then Command.Parameters.AddWithValue("@CurrentTaskID", strCurrentTaskID)
			If startDateValue IsNot Nothing Then Command.Parameters.AddWithValue("@StartDate", startDateValue)
			If endDateValue IsNot Nothing Then Command.Parameters.AddWithValue("@EndDate", endDateValue)
			For Each pair As KeyValuePair(Of String, String) In values
				Command.Parameters.AddWithValue(pair.Key, pair.Value)
			Next
			' The connection opens only after all parameters are attached. Finally disposes it
			' even when the insert fails, and the exception still reaches the caller.
			cnStandard.Open()
			Command.ExecuteNonQuery()
		Finally
			If Not (cnStandard Is Nothing) Then
				cnStandard.Dispose()
			End If
		End Try
	End Sub


End Class

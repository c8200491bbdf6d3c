Imports System.IO
Imports Xunit

Public Class DatabaseTests
    ''' <summary>
    ''' Folder where backups are written; the site also serves it under /Downloads/BackUp.
    ''' </summary>
    Private ReadOnly BackUpDir As String = Path.Combine(Root, "site/Downloads/BackUp")

    Private Function Message(ByVal browser As Browser) As String
        browser.Get("AdminMessages.aspx")
        ' Returns the message editor's text after any leading whitespace, without HTML-decoding.
        ' Comparing it before and after the restore shows whether the row came back.
        Return Text.RegularExpressions.Regex.Match(browser.Html, "memoEdit""[^>]*>\s*([^<]*)</textarea>").Groups(1).Value
    End Function

    <Fact>
    Public Sub BackUpThenRestoreBringsAChangedRowBack()
        Dim browser As New Browser()
        browser.LogIn()
        Dim before As String = Message(browser)
        browser.Get("AdminDatabase.aspx")
        browser.Post(New Dictionary(Of String, String) From {{"ctl00$ContentPlaceHolder1$btnBackUp", "Back Up"}})
        ' The newest file by write time is the backup just made.
        Dim file As String = New DirectoryInfo(BackUpDir).GetFiles().OrderBy(Function(f) f.LastWriteTimeUtc).Last().Name
        Assert.Contains("Restore=" & file, browser.Html)
        ' The file ends where the compressed data ends, with gzip's footer: the length of the backed-up XML.
        Dim bytes As Byte() = IO.File.ReadAllBytes(Path.Combine(BackUpDir, file))
        ' The range requires the stored XML length to exceed the file's length and be at most 100
        ' times it.
        Assert.InRange(BitConverter.ToInt32(bytes, bytes.Length - 4), bytes.Length + 1, bytes.Length * 100)
        Using client As New Net.Http.HttpClient()
            Assert.Equal(IO.File.ReadAllBytes(Path.Combine(BackUpDir, file)), client.GetByteArrayAsync($"http://127.0.0.1:{Site.Port}/Downloads/BackUp/{Uri.EscapeDataString(file)}").Result)
        End Using

        browser.Get("AdminMessages.aspx")
        browser.Post(New Dictionary(Of String, String) From {{"ctl00$ContentPlaceHolder1$dvEdit$memoEdit", "Changed after the backup"}, {"ctl00$ContentPlaceHolder1$dvEdit$btnUpdate", "Update"}})
        Assert.Equal("Changed after the backup", Message(browser))

        browser.Get("AdminDatabase.aspx")
        ' Setting Url makes the next Post go to the query-string address. The empty dictionary
        ' sends only the hidden fields of the page just loaded.
        browser.Url = "/AdminDatabase.aspx?Restore=" & Uri.EscapeDataString(file)
        Assert.Contains("Restore Successfully Finished.", browser.Post(New Dictionary(Of String, String)))
        Assert.Equal(before, Message(browser))
        browser.Get("AdminDatabase.aspx")
        ' Deletes the backup so later runs don't collect files.
        browser.Url = "/AdminDatabase.aspx?Delete=" & Uri.EscapeDataString(file)
        browser.Post(New Dictionary(Of String, String))
    End Sub

    <Fact>
    Public Sub UploadedBackUpIsListedAndDeleted()
        Dim browser As New Browser()
        browser.LogIn()
        browser.Get("AdminDatabase.aspx")
        browser.PostFile("ctl00$ContentPlaceHolder1$FileUpload", "Uploaded backup.zip", {1, 2, 3}, New Dictionary(Of String, String) From {{"ctl00$ContentPlaceHolder1$btnUploadBackUp", "Upload"}})
        Assert.Contains("Restore=Uploaded backup.zip", browser.Html)
        ' A GET with Delete must leave the file in place, as the assertion below checks.
        browser.Get("AdminDatabase.aspx?Delete=" & Uri.EscapeDataString("Uploaded backup.zip")) ' a link, not the page's button
        Assert.True(File.Exists(Path.Combine(BackUpDir, "Uploaded backup.zip")))
        ' Restoring a name that does not exist must show the message and create no file of that
        ' name.
        browser.Url = "/AdminDatabase.aspx?Restore=" & Uri.EscapeDataString("Missing backup.zip")
        Assert.Contains("Back Up does not exists!", browser.Post(New Dictionary(Of String, String)))
        Assert.False(File.Exists(Path.Combine(BackUpDir, "Missing backup.zip")))

        ' Only a postback to the Delete address removes the file and drops it from the list.
        browser.Url = "/AdminDatabase.aspx?Delete=" & Uri.EscapeDataString("Uploaded backup.zip")
        Assert.DoesNotContain("Uploaded backup.zip", browser.Post(New Dictionary(Of String, String)))
        Assert.False(File.Exists(Path.Combine(BackUpDir, "Uploaded backup.zip")))
    End Sub

    <Fact>
    Public Sub NonAdminIsSentToTheTaskList()
        Dim browser As New Browser()
        ' Services.AddUser copies the admin's password hash, so LogIn's default password "admin23"
        ' works for this user.
        AddUser("plainuser")
        browser.LogIn("plainuser")
        browser.Get("AdminDatabase.aspx")
        Assert.Equal("/Default.aspx", browser.Url)
    End Sub
End Class

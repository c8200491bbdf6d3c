Imports System.IO
Imports System.IO.Compression
Imports DevExpress.Web.ASPxEditors
Imports DevExpress.Web.ASPxNavBar
Imports System.Collections
Imports System.Linq
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing

''' <summary>
''' Backs up every user table of the SQL Server database into one compressed file under
''' ~/Downloads/BackUp/, lists those files in a grid, and restores, uploads or deletes them. A
''' backup loads each table into one DataSet and writes it as XML with schema. It then overwrites
''' that file with GZip output in which the bytes at offsets 10 and 13 are swapped. Restore swaps
''' them back, decompresses, rereads the DataSet, and empties and refills each table row by row,
''' reseeding identities so IDs return unchanged. Restore and Delete arrive as query-string values
''' on a postback, and every load checks login and admin status before acting.
''' </summary>
Public Class AdminDatabase
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Helper.LoginCheck(Session, Response)  ' Checks if User is loged in.If not redirect to login page.
        ' The folder is created whenever it is absent, so backup, upload and the grid listing can
        ' assume it exists.
        If Not System.IO.Directory.Exists(Server.MapPath("~/Downloads/BackUp/")) Then
            System.IO.Directory.CreateDirectory(Server.MapPath("~/Downloads/BackUp/"))
        End If
        Session("BackUpDir") = Server.MapPath("~/Downloads/BackUp/")
        lblAcnowledge.ForeColor = Color.Black 'Once this page is reload acknowledge text color is set to black.
        ' Runs before the restore and delete branches, so a non-admin is redirected before either
        ' is reached.
        isAdminUser()
        Master.FindControl("tblLeftMenuOptions").Visible = True
        ' Restore and Delete come from the grid's buttons, which post this page's form back; a plain link does neither.
        If IsPostBack AndAlso Request.QueryString("Restore") IsNot Nothing Then
            btnRestore_Click(Request.QueryString("Restore"))
        End If
        If IsPostBack AndAlso Request.QueryString("Delete") IsNot Nothing Then
            btnDelete_Click(Request.QueryString("Delete"))
        End If
        ' The grid is rebound on every load, postbacks included, and KeyFieldName BackUp is the
        ' field that identifies each listed file.
        grBackUps.DataSource = SQLexec.GetDirectoryContent(Server.MapPath("Downloads/BackUp/"))
        grBackUps.KeyFieldName = "BackUp"
        grBackUps.DataMember = "BackUp"
        grBackUps.DataBind()
        Title = Title + "BackUp \ Restore"
    End Sub
    ''' <summary>
    ''' With host H, application path /App and Path x.zip, the result is H/App/x.zip, with no scheme
    ''' in front.
    ''' </summary>
    Protected Function DisplayPath(ByVal Path As String) As String
        Return String.Format("{0}{1}/{2}", Request.ServerVariables("HTTP_HOST"), Request.ApplicationPath, Path)
    End Function
    Private Sub isAdminUser()
        ' The session value is used directly as a Boolean, so a missing entry converts to False
        ' and redirects.
        If Session("AdminStatus") Then
            CType(Master.FindControl("NavBarLeftITMOptions"), ASPxNavBar).Groups(1).Visible = True
        Else
            Response.Redirect("Default.aspx")
        End If
    End Sub

    Protected Sub btnBackUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackUp.Click
        ' The name list excludes one table called System, so that table is never written into a
        ' backup.
        Dim AllTable As ArrayList = SQLexec.FirstColFromQuery("SELECT [name] FROM sysobjects WHERE type = 'U' AND [name] <> 'System'")
        Dim dbSet As New DataSet("IssueTracking")
        For Each TableName As String In AllTable
            ' The table name is bracketed and any ] inside it doubled, so names with spaces or
            ' brackets still form a valid query.
            Dim adapter As SqlDataAdapter = New SqlDataAdapter("SELECT * FROM [" & TableName.Replace("]", "]]") & "]", SQLexec.GetConnectionString)
            adapter.Fill(dbSet, TableName)
        Next
        ' Two backups made within the same second get the same name, and the later one overwrites
        ' the earlier because the file is opened with FileMode.Create.
        Dim FileName As String = "Database" + Now.ToString("dd.MM.yyyy(HHmmss)") + ".zip"
        ' WriteSchema stores column types, so ReadXml during restore rebuilds typed tables; at
        ' this point the .zip file still holds plain XML.
        dbSet.WriteXml(Server.MapPath("~/Downloads/BackUp/" & FileName), XmlWriteMode.WriteSchema)

        ' The XML is read into memory so the same path can then be overwritten with its compressed
        ' form.
        Dim SouceStream As New System.IO.FileStream(Server.MapPath("~/Downloads/BackUp/" & FileName), FileMode.Open)
        Dim buffer(SouceStream.Length) As Byte
        SouceStream.Read(buffer, 0, buffer.Length)
        SouceStream.Close()
        Dim stream As FileStream = File.Open(Server.MapPath("~/Downloads/BackUp/" & FileName), FileMode.Create)
        Using stream
            Dim memStream As New MemoryStream
            'Compression 
            Using cmpStream As GZipStream = New GZipStream(memStream, CompressionMode.Compress)
                cmpStream.Write(buffer, 0, buffer.Length)
            End Using
            Dim buff As Byte() = memStream.ToArray
            Dim var As Byte
            ' btnRestore_Click swaps these same two offsets back before decompressing, so both
            ' places must always change together.
            var = buff(10)
            buff(10) = buff(13)
            buff(13) = var
            stream.Write(buff, 0, buff.Length)
        End Using
        lblAcnowledge.Text = "Back Up Successfully Finished."
        grBackUps.DataSource = SQLexec.GetDirectoryContent(Server.MapPath("Downloads/BackUp/")) 'the list again, with the new file
        grBackUps.DataBind()
    End Sub

    ''' <summary>
    ''' Decompresses a whole GZip array in one read, sizing the output from the footer, and returns
    ''' Nothing if anything throws, for example when the array is shorter than four bytes.
    ''' </summary>
    Public Function DecompressByte(ByVal byteCompressed() As Byte) As Byte()
        Try
            Dim intLength As Integer
            Dim byteDeCompressed() As Byte
            Dim compressedStream As New MemoryStream(byteCompressed) 'contains zipped file
            Dim cmpStream As New GZipStream(compressedStream, CompressionMode.Decompress)
            Dim byteLengthBytes(3) As Byte
            compressedStream.Position = compressedStream.Length - 4 'the footer's last 4 bytes hold the original size
            compressedStream.Read(byteLengthBytes, 0, 4)
            ' On a little-endian machine, footer bytes 00 10 00 00 give 4096, so the output array
            ' is 4096 bytes long.
            intLength = BitConverter.ToInt32(byteLengthBytes, 0)
            ' Rewinds so the GZipStream starts reading at the first byte.
            compressedStream.Position = 0
            ReDim byteDeCompressed(0 To intLength - 1)
            cmpStream.Read(byteDeCompressed, 0, intLength)

            cmpStream.Dispose()
            compressedStream.Dispose()
            Return byteDeCompressed
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Restores the backup named by fileRestore and counts rows that failed to insert instead of
    ''' stopping at them.
    ''' </summary>
    Protected Sub btnRestore_Click(ByVal fileRestore As String)
        Dim conn As SqlConnection = New SqlConnection(SQLexec.GetConnectionString)
        Dim lostRows As Integer = 0
        Try
            Dim newTable As DataTable
            Dim adapter As SqlDataAdapter
            Dim builder As SqlCommandBuilder
            Dim newRow As DataRow
            Dim currentRow As DataRow
            Dim currentTable As DataTable
            Dim ds As New DataSet
            Dim newds As New DataSet
            ' Path.GetFileName drops any directory part of the query value, so the file is looked
            ' up directly in BackUp.
            Using stream As FileStream = File.Open(Server.MapPath("~/Downloads/BackUp/" & Path.GetFileName(fileRestore)), FileMode.Open)
                Dim buffer(stream.Length) As Byte
                stream.Read(buffer, 0, buffer.Length)
                Dim var As Byte
                ' Undoes the swap made in btnBackUp_Click, so the GZip reader sees the bytes in
                ' their written order.
                var = buffer(10)
                buffer(10) = buffer(13)
                buffer(13) = var
                Dim compMemStream As MemoryStream = New MemoryStream(buffer)
                Dim cmpStream As GZipStream = New GZipStream(compMemStream, CompressionMode.Decompress)
                ds.ReadXml(cmpStream)
                compMemStream.Close()
            End Using
            conn.Open()
            ' Tasks is emptied and reseeded before any other table is touched, and it is refilled
            ' only after all the others.
            SQLexec.ExecuteNonQuery("DELETE FROM Tasks")
            SQLexec.ExecuteNonQuery("DBCC CHECKIDENT ([Tasks], reseed, 0);")
            For Each currentTable In ds.Tables
                ' WHERE 1=2 returns no rows, so Fill gives newds an empty table with the live
                ' schema, and the adapter gets the SELECT from which SqlCommandBuilder derives its
                ' INSERT.
                adapter = New SqlDataAdapter("SELECT * FROM [" + currentTable.TableName.Replace("]", "]]") + "] WHERE 1=2", conn)
                adapter.Fill(newds, currentTable.TableName) 'Brings current data structure of table 
                ' Tasks still gets its schema loaded here, but its rows are copied after this
                ' loop.
                If currentTable.TableName = "Tasks" Then
                    Continue For
                Else
                    ' Each other table is emptied and reseeded just before its own rows go back.
                    SQLexec.ExecuteNonQuery("DELETE FROM [" + currentTable.TableName.Replace("]", "]]") + "]")
                    SQLexec.ExecuteNonQuery("DBCC CHECKIDENT ([" & currentTable.TableName.Replace("]", "]]") & "], reseed, 0);")
                    For Each currentRow In currentTable.Rows
                        ' Values are copied by column name, so a backup column missing from the
                        ' live table throws outside the per-row Try and ends the whole restore.
                        newTable = newds.Tables.Item(currentTable.TableName) 'Table to which row will be inserted.
                        newRow = newTable.NewRow()
                        For Each col As DataColumn In currentTable.Columns
                            newRow.Item(col.ColumnName) = currentRow.Item(col.ColumnName)
                        Next
                        newTable.Rows.Add(newRow)
                        newTable = Nothing
                        builder = New SqlCommandBuilder(adapter)
                        ReseedFor(currentRow, conn)
                        Try
                            ' Only the newly added row is sent, because rows that were inserted
                            ' earlier have already been accepted and are now Unchanged.
                            adapter.Update(newds, currentTable.TableName)
                        Catch ex As Exception
                            newRow.RejectChanges() 'out of the table, so that the rows after it are still inserted
                            lostRows += 1
                        End Try
                    Next
                End If
            Next
            Dim dt As DataTable
            ' The backup must contain a Tasks table; otherwise dt is Nothing and the next line
            ' throws.
            dt = ds.Tables("Tasks")
            adapter = New SqlDataAdapter("SELECT * FROM Tasks WHERE 1=2", conn)
            adapter.Fill(newds, dt.TableName) 'Brings current data structure of table 
            For Each currentRow In dt.Rows
                newTable = newds.Tables.Item(dt.TableName) 'Table to which row will be inserted.
                newRow = newTable.NewRow()
                For Each col As DataColumn In dt.Columns
                    newRow.Item(col.ColumnName) = currentRow.Item(col.ColumnName)
                Next
                newTable.Rows.Add(newRow)
                newTable = Nothing
                builder = New SqlCommandBuilder(adapter)
                ReseedFor(currentRow, conn)
                Try
                    adapter.Update(newds, dt.TableName)
                Catch ex As Exception
                    newRow.RejectChanges()
                    lostRows += 1
                End Try
            Next
            If lostRows = 0 Then
                lblAcnowledge.Text = "Restore Successfully Finished."
            Else
                lblAcnowledge.Text = "Restore Finished, but " & lostRows & " rows could not be restored!"
                lblAcnowledge.ForeColor = Color.Red
            End If
        Catch ex As FileNotFoundException
            lblAcnowledge.Text = "Back Up does not exists!"
            lblAcnowledge.ForeColor = Color.Red
        Finally
            conn.Close()
        End Try
    End Sub

    ' SqlCommandBuilder leaves the identity column out of its INSERT: reseed so the row gets its backed-up ID again.
    Private Sub ReseedFor(ByVal row As DataRow, ByVal conn As SqlConnection)
        ' A DBNull or non-Integer ID skips the reseed; a table with no ID column throws here
        ' instead.
        If Not TypeOf row("ID") Is Integer Then Return
        Dim cmd As New SqlCommand("DBCC CHECKIDENT ([" & row.Table.TableName.Replace("]", "]]") & "], reseed, @ID)", conn)
        ' For a row with ID 42 the seed becomes 41, so with increment 1 the insert that follows
        ' gets ID 42.
        cmd.Parameters.AddWithValue("@ID", CInt(row("ID")) - 1)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As SqlException ' a table whose ID is no identity (Settings)
        End Try
    End Sub

    Protected Sub btnUploadBackUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUploadBackUp.Click
        If FileUpload.HasFile Then
            Dim ServerPathDirectory As String = "~/Downloads/BackUp/"
            If Not System.IO.Directory.Exists(ServerPathDirectory) Then
                System.IO.Directory.CreateDirectory(Server.MapPath(ServerPathDirectory))
            End If
            Dim UploadName As String = System.IO.Path.GetFileName(FileUpload.FileName)
            ' The extension check ignores case, so .ZIP is accepted, and the file content itself
            ' is not examined.
            If Not String.Equals(System.IO.Path.GetExtension(UploadName), ".zip", StringComparison.OrdinalIgnoreCase) Then
                lblAcnowledge.Text = "Please choose a backup (.zip) file !"
                lblAcnowledge.ForeColor = Color.Red
                Return
            End If
            Dim PathFILEname As String = ServerPathDirectory + UploadName
            ' The old file is deleted first, so an upload with the same name replaces it.
            If System.IO.File.Exists(Server.MapPath(PathFILEname)) Then
                System.IO.File.Delete(Server.MapPath(PathFILEname))
            End If
            FileUpload.SaveAs(Server.MapPath(PathFILEname))
            lblAcnowledge.Text = "Backup Uploaded Successfully."
            grBackUps.DataSource = SQLexec.GetDirectoryContent(Server.MapPath("Downloads/BackUp/"))
            grBackUps.DataBind()
        Else
            lblAcnowledge.Text = "Please choose a file !"
        End If
    End Sub

    Protected Sub btnDelete_Click(ByVal file As String)
        ' GetFileName limits the deletion to a file directly inside BackUp.
        System.IO.File.Delete(Server.MapPath("~/Downloads/BackUp/" & System.IO.Path.GetFileName(file)))
        ' Redirecting drops the Delete query value, so refreshing the page does not repeat the
        ' deletion.
        Response.Redirect("AdminDatabase.aspx")
    End Sub

End Class

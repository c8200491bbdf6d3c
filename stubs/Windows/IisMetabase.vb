' Stand-in for the IIS metabase that GetObject("IIS://...") reaches on Windows (Mono's GetObject
' throws here). The virtual folders are kept in IisMetabase.txt beside this assembly, one line each.
Imports System.IO

Public Module IisMetabase

    Private Const RootPath As String = "IIS://localhost/W3svc/1/Root"

    Friend ReadOnly Property StoreFile() As String
        Get
            Return Path.Combine(Path.GetDirectoryName(GetType(IisMetabase).Assembly.Location), "IisMetabase.txt")
        End Get
    End Property

    ''' <summary>
    ''' The web site root, or one of its saved virtual folders; a folder that was never saved raises.
    ''' </summary>
    Public Function GetObject(ByVal PathName As String) As Object
        If String.Equals(PathName, RootPath, StringComparison.OrdinalIgnoreCase) Then Return New IIsWebRoot
        Dim name As String = PathName.Substring(RootPath.Length + 1)
        Dim line As String = IIsWebVirtualDir.FindLine(name)
        If line Is Nothing Then Throw New FileNotFoundException("No virtual folder " & name, PathName)
        Return IIsWebVirtualDir.Parse(line)
    End Function

    Public Class IIsWebRoot
        ''' <summary>
        ''' ClassName is ignored here, so any class name yields a virtual folder object, whereas the
        ''' IIS metabase creates a node of the named class.
        ''' </summary>
        Public Function Create(ByVal ClassName As String, ByVal Name As String) As Object
            Return New IIsWebVirtualDir With {.Name = Name}
        End Function

        ''' <summary>
        ''' ClassName is ignored here as well. Any saved folder with that name is removed, whatever
        ''' class is named, unlike IIS, which deletes only a child of the given class.
        ''' </summary>
        Public Sub Delete(ByVal ClassName As String, ByVal Name As String)
            If IIsWebVirtualDir.FindLine(Name) Is Nothing Then Throw New FileNotFoundException("No virtual folder " & Name)
            IIsWebVirtualDir.Save(Name, Nothing)
        End Sub
    End Class

    Public Class IIsWebVirtualDir
        Public Name As String
        Public Path As String
        Public AppFriendlyName As String
        Public DefaultDoc As String
        Public AccessRead As Boolean
        Public AccessScript As Boolean
        Public EnableDirBrowsing As Boolean
        Public AuthFlags As Integer
        Public DirBrowseFlags As Integer
        Public AppIsolated As Boolean
        Public IsApplication As Boolean

        ''' <summary>Saves the folder's properties to the store.</summary>
        Public Sub SetInfo()
            Save(Name, String.Join(vbTab, New String() {Name, Path, AppFriendlyName, DefaultDoc, CStr(AccessRead), _
                CStr(AccessScript), CStr(EnableDirBrowsing), CStr(AuthFlags), CStr(DirBrowseFlags), CStr(AppIsolated), CStr(IsApplication)}))
        End Sub

        ''' <summary>Marks the saved folder as an application.</summary>
        Public Sub AppCreate(ByVal InProcFlag As Boolean)
            AppIsolated = Not InProcFlag
            IsApplication = True
            SetInfo()
        End Sub

        Friend Shared Function Parse(ByVal line As String) As IIsWebVirtualDir
            Dim f() As String = line.Split(CChar(vbTab))
            Return New IIsWebVirtualDir With {.Name = f(0), .Path = f(1), .AppFriendlyName = f(2), .DefaultDoc = f(3), _
                .AccessRead = CBool(f(4)), .AccessScript = CBool(f(5)), .EnableDirBrowsing = CBool(f(6)), _
                .AuthFlags = CInt(f(7)), .DirBrowseFlags = CInt(f(8)), .AppIsolated = CBool(f(9)), .IsApplication = CBool(f(10))}
        End Function

        Friend Shared Function FindLine(ByVal name As String) As String
            If Not File.Exists(StoreFile) Then Return Nothing
            For Each line As String In File.ReadAllLines(StoreFile)
                If String.Equals(line.Split(CChar(vbTab))(0), name, StringComparison.OrdinalIgnoreCase) Then Return line
            Next
            Return Nothing
        End Function

        ''' <summary>Replaces the folder's line, or removes it when line is Nothing.</summary>
        Friend Shared Sub Save(ByVal name As String, ByVal line As String)
            Dim lines As New List(Of String)
            If File.Exists(StoreFile) Then lines.AddRange(File.ReadAllLines(StoreFile))
            lines.RemoveAll(Function(l) String.Equals(l.Split(CChar(vbTab))(0), name, StringComparison.OrdinalIgnoreCase))
            If line IsNot Nothing Then lines.Add(line)
            File.WriteAllLines(StoreFile, lines.ToArray())
        End Sub
    End Class
End Module

Imports System.IO
Imports Xunit

Public Class InstallerTests
    Private ReadOnly Property Log() As String
        Get
            ' Returns "" when there is no log, so the Matches assertions fail as mismatches rather
            ' than throwing on a missing file.
            Dim file As String = Path.Combine(InstallDir, "ITMInstallLog.txt")
            Return If(IO.File.Exists(file), IO.File.ReadAllText(file), "")
        End Get
    End Property

    <Fact>
    Public Sub UninstallDropsTheDatabaseAndInstallCreatesIt()
        ' The site is stopped first, closing its database connections before the uninstall drops
        ' the database. EnsureInstalled makes sure there is an install to remove.
        StopSite()
        EnsureInstalled()

        RunInstaller(True)
        Assert.False(File.Exists(DatabaseFile))
        Assert.DoesNotContain("itm" & vbTab, File.ReadAllText(Path.Combine(InstallDir, "IisMetabase.txt")))
        Assert.DoesNotContain("ITMSendMail", File.ReadAllText(Path.Combine(InstallDir, "Services.txt")))

        ' The log is deleted so the checks after the install see only this run's lines.
        File.Delete(Path.Combine(InstallDir, "ITMInstallLog.txt"))
        RunInstaller(False)
        Assert.Matches("web folder at .*: done", Log)
        Assert.Matches("DBCreate at .*: done", Log)
        Assert.Matches("service at .*: done", Log)
        Assert.Equal(1L, CLng(ReadDatabase("SELECT COUNT(*) FROM Users WHERE Logon = 'admin' AND Admin = 1 AND Active = 1")))
        Assert.Equal("DEMO", CStr(ReadDatabase("SELECT Value FROM System WHERE Name = 'LicenseKey'")))
        ' The install must add an "itm" line mapping to InstallDir/itm, tab-separated, and a
        ' running ITMSendMail service.
        Assert.Contains("itm" & vbTab & InstallDir & "/itm", File.ReadAllText(Path.Combine(InstallDir, "IisMetabase.txt")))
        Assert.Contains("ITMSendMail", File.ReadAllText(Path.Combine(InstallDir, "Services.txt")))
        Assert.Contains("Running", File.ReadAllText(Path.Combine(InstallDir, "Services.txt")))
    End Sub
End Class

Imports System.IO
Imports Xunit

''' <summary>
''' The update job against the server stand-in: UpdateInstaller with its real HTTP client, waiter
''' and file operations.
''' </summary>
Public Class EndToEndTests
    Implements IClassFixture(Of StandInServer)

    ''' <summary>
    ''' This is the path the server serves for the release that Publish creates with these same
    ''' version and file name values. Corrupt targets exactly this path.
    ''' </summary>
    Private Const DownloadPath As String = "/api/ap/updates/download/fenvodex/stable/4.1.45/FenvoDex.exe"
    ''' <summary>
    ''' The release content, compared byte for byte with what ends up in the install folder.
    ''' </summary>
    Private Shared ReadOnly NewExe As Byte() = Text.Encoding.UTF8.GetBytes("FenvoDex 4.1.45")
    Private ReadOnly Server As StandInServer

    Public Sub New(server As StandInServer)
        Me.Server = server
        ' xUnit builds a new test-class instance for each test while the fixture's server process
        ' is shared. Resetting here gives each test an empty release set and no corrupted paths.
        server.Reset()
    End Sub

    ''' <summary>
    ''' The line FenvodexOfficialUpdaterArguments builds; the parent closes a second after the start.
    ''' </summary>
    Private Shared Function HostOptions(install As TestInstall) As CommandLineOptions
        ' A short-lived "sleep 1" process supplies a real parent ID that exits about a second
        ' later, so the installer has a running parent to wait for.
        Dim parent = Process.Start(New ProcessStartInfo("sleep", "1") With {.UseShellExecute = False})
        Return CommandLineOptions.Parse({"--product", "fenvodex", "--channel", "stable", "--current", "4.1.40", "--install-root", install.Root, "--parent-pid", parent.Id.ToString(), "--installation-id", Guid.NewGuid().ToString(), "--policy", "advisory", "--expected-version", "4.1.45"})
    End Function

    <Fact>
    Public Sub Update_InstallsReleaseAndKeepsBackup()
        Server.Publish("4.1.45", "FenvoDex.exe", NewExe)
        Using install As New TestInstall()
            Dim result = New UpdateInstaller().Execute(HostOptions(install), Nothing)
            Assert.True(result.Updated)
            Assert.Equal("4.1.45", result.Version)
            Assert.Equal(NewExe, File.ReadAllBytes(install.MainExe))
            ' The backup must hold the old "old" content, and it must sit under .elvalia/backup in
            ' the install root. The lock file must be gone after success.
            Assert.Equal("old", File.ReadAllText(Path.Combine(result.BackupDirectory, "FenvoDex.exe")))
            Assert.StartsWith(Path.Combine(install.Root, ".elvalia", "backup"), result.BackupDirectory)
            Assert.False(File.Exists(Path.Combine(install.Root, "ElvaLia.lock")))
        End Using
    End Sub

    <Fact>
    Public Sub CorruptedDownload_FailsAndKeepsOldFile()
        Server.Publish("4.1.45", "FenvoDex.exe", NewExe)
        Server.Corrupt(DownloadPath)
        Using install As New TestInstall()
            Dim options = HostOptions(install)
            Dim installer As New UpdateInstaller()
            Dim failure = Assert.ThrowsAny(Of Exception)(Function() installer.Execute(options, Nothing))
            ' The corrupted bytes are expected to fail the SHA-256 check. The message names it,
            ' and the reason code marks a download or integrity failure.
            Assert.Contains("SHA-256", failure.Message)
            Assert.Equal("DOWNLOAD_OR_INTEGRITY_FAILED", installer.FailureReasonCode)
            ' The main executable keeps its old content, and the failure title states that the
            ' original version is unchanged.
            Assert.Equal("old", File.ReadAllText(install.MainExe))
            Assert.Equal("更新未完成，原版本沒有變動", UpdaterScreenModels.BuildFailure(options, installer.FailureReasonCode, UpdateLaunchDecision.ForFailure(installer.FailureReasonCode, True)).Title)
        End Using
    End Sub

    <Fact>
    Public Sub SameVersionOnServer_IsUpToDate()
        Server.Publish("4.1.40", "FenvoDex.exe", NewExe)
        Using install As New TestInstall()
            ' Compatibility options report 4.1.40 installed, the same version as the one
            ' published, so no update is expected and the file stays "old".
            Dim result = New UpdateInstaller().Execute(install.CompatibilityOptions(), Nothing)
            Assert.False(result.Updated)
            Assert.Equal("目前已是最新版本。", result.Message)
            Assert.Equal("old", File.ReadAllText(install.MainExe))
        End Using
    End Sub
End Class

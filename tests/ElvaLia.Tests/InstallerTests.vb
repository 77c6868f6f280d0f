Imports System.IO
Imports Xunit

Public Class InstallerTests
    <Fact>
    Public Sub Install_ReplacesFilesAndKeepsBackup()
        Using install As New TestInstall()
            ' Fake client with in-memory payloads, plus the real waiter and file operations.
            ' Compatibility options carry no parent ID, so the waiter only checks that the main
            ' executable is free.
            Dim installer As New UpdateInstaller(New FakeUpdateClient("4.1.45", "FenvoDex.exe", "Brokers/A.dll"), New UpdateWaiter(), New UpdateFileOperations())
            Dim result = installer.Execute(install.CompatibilityOptions(), Nothing)
            Assert.True(result.Updated)
            Assert.Equal("new FenvoDex.exe", File.ReadAllText(install.MainExe))
            Assert.Equal("old", File.ReadAllText(Path.Combine(result.BackupDirectory, "FenvoDex.exe")))
            ' A manifest name with a slash is expected to create the subfolder inside the install
            ' root.
            Assert.True(File.Exists(Path.Combine(install.Root, "Brokers", "A.dll")))
            Assert.False(File.Exists(Path.Combine(install.Root, "ElvaLia.lock")))
            ' The staging folder must still exist afterwards but hold no leftover subfolders.
            Assert.Empty(Directory.GetDirectories(Path.Combine(install.Root, ".elvalia", "staging")))
        End Using
    End Sub

    <Fact>
    Public Sub FailedFile_RollsBackInReverse()
        Using install As New TestInstall()
            ' Any move whose destination file is named B.dll throws, after the main executable and
            ' A.dll have been handled.
            Dim operations As New FailingFileOperations With {.FailName = "B.dll"}
            Dim installer As New UpdateInstaller(New FakeUpdateClient("4.1.45", "FenvoDex.exe", "Brokers/A.dll", "B.dll"), New UpdateWaiter(), operations)
            Dim options = install.CompatibilityOptions()
            Assert.ThrowsAny(Of Exception)(Function() installer.Execute(options, Nothing))
            Assert.Equal("INSTALL_FAILED_ROLLED_BACK", installer.FailureReasonCode)
            ' After the failure, the main executable is back to "old" and A.dll has been removed
            ' again, which is what the rolled-back reason code promises.
            Assert.Equal("old", File.ReadAllText(install.MainExe))
            Assert.False(File.Exists(Path.Combine(install.Root, "Brokers", "A.dll")))
            Dim model = UpdaterScreenModels.BuildFailure(options, installer.FailureReasonCode, UpdateLaunchDecision.ForFailure(installer.FailureReasonCode, True))
            Assert.Equal("更新未完成，已換回原版本", model.Title)
        End Using
    End Sub

    <Fact>
    Public Sub HashMismatch_LeavesFilesUntouched()
        Using install As New TestInstall()
            Dim client As New FakeUpdateClient("4.1.45", "FenvoDex.exe")
            ' The 16-byte replacement has the same length as the original payload in the manifest.
            ' The size still matches, so only the SHA-256 comparison can catch it.
            client.Payloads("FenvoDex.exe") = Text.Encoding.UTF8.GetBytes("corrupted!!!!!!!")
            Dim installer As New UpdateInstaller(client, New UpdateWaiter(), New UpdateFileOperations())
            Assert.ThrowsAny(Of Exception)(Function() installer.Execute(install.CompatibilityOptions(), Nothing))
            Assert.Equal("DOWNLOAD_OR_INTEGRITY_FAILED", installer.FailureReasonCode)
            Assert.Equal("old", File.ReadAllText(install.MainExe))
        End Using
    End Sub

    <Theory>
    <InlineData("DB/FenvoDex.dll")>
    <InlineData("../FenvoDex.exe")>
    <InlineData("Plugins/x.dll")>
    <InlineData("ElvaLia.exe")>
    <InlineData("notes.txt")>
    Public Sub UnsafeFileName_IsRefused(name As String)
        Using install As New TestInstall()
            Dim installer As New UpdateInstaller(New FakeUpdateClient("4.1.45", name), New UpdateWaiter(), New UpdateFileOperations())
            Assert.ThrowsAny(Of Exception)(Function() installer.Execute(install.CompatibilityOptions(), Nothing))
            Assert.Equal("MANIFEST_INVALID", installer.FailureReasonCode)
        End Using
    End Sub

    <Theory>
    <InlineData("UP_TO_DATE", "目前已是最新版本。")>
    <InlineData("NO_ACTIVE_RELEASE", "目前正式通道沒有可用的更新版本。")>
    Public Sub NoUpdate_ShowsItsScreen(reason As String, message As String)
        Using install As New TestInstall()
            ' No files and HasUpdate turned off. The result message follows the server's reason,
            ' while the no-update screen title is the same for both reasons.
            Dim client As New FakeUpdateClient("4.1.40")
            client.Response.HasUpdate = False
            client.Response.Reason = reason
            Dim options = install.CompatibilityOptions()
            Dim result = New UpdateInstaller(client, New UpdateWaiter(), New UpdateFileOperations()).Execute(options, Nothing)
            Assert.False(result.Updated)
            Assert.Equal(message, result.Message)
            Assert.Equal("目前已是最新版本", UpdaterScreenModels.BuildNoUpdate(options, result.Version, 3).Title)
        End Using
    End Sub
End Class

Imports System.IO
Imports Xunit

Public Class RuleTests
    <Fact>
    Public Sub RestartFailure_DoesNotClaimTheOriginalIsUnchanged()
        Using install As New TestInstall()
            Dim options = install.CompatibilityOptions()
            ' A restart failure happens after the update. Step 3 is expected done and step 4
            ' failed, and the description must be specific to this code rather than the
            ' unknown-failure text.
            Dim model = UpdaterScreenModels.BuildFailure(options, "FENVODEX_RESTART_FAILED", UpdateLaunchDecision.ForFailure("FENVODEX_RESTART_FAILED", True))
            Assert.DoesNotContain("原版本沒有變動", model.Title)
            Assert.Equal(StepStatus.Failed, model.Steps(4))
            Assert.Equal(StepStatus.Done, model.Steps(3))
            Assert.NotEqual(UpdateFailureMessages.Build("UNKNOWN_FAILURE"), model.Description)
        End Using
    End Sub

    <Fact>
    Public Sub ErrorLog_IsRedactedAndNeverThrows()
        Using install As New TestInstall()
            ' The code is written in upper case, and the path in the exception message is replaced
            ' by a redaction marker.
            UpdateErrorLogger.Write(install.Root, "manifest_check_failed", New IOException("無法讀取 /home/user/secret/file.exe"))
            Dim line = File.ReadAllText(Path.Combine(install.Root, ".elvalia", "update-error.log"))
            Assert.Contains("MANIFEST_CHECK_FAILED", line)
            Assert.Contains("[redacted-path]", line)
            Assert.DoesNotContain("secret", line)
            ' A missing folder and all-Nothing arguments must not throw. The test passes only if
            ' both calls return normally.
            UpdateErrorLogger.Write(Path.Combine(install.Root, "missing"), "X", Nothing)
            UpdateErrorLogger.Write(Nothing, Nothing, Nothing)
        End Using
    End Sub

    <Fact>
    Public Sub ParentGuard_CountsOnlyTheOriginalRunningParent()
        ' Process ID 0 never counts, and the test's own process does.
        Assert.False(UpdateParentProcessGuard.IsOriginalParentStillRunning(0))
        Using current = Process.GetCurrentProcess()
            Assert.True(UpdateParentProcessGuard.IsOriginalParentStillRunning(current.Id))
        End Using
        ' A process started after this one is running, yet it is expected not to count as the
        ' original parent.
        Using later = Process.Start(New ProcessStartInfo("sleep", "5") With {.UseShellExecute = False})
            Assert.False(UpdateParentProcessGuard.IsOriginalParentStillRunning(later.Id))
            later.Kill()
        End Using
    End Sub

    <Fact>
    Public Sub Waiter_WaitsUntilTheMainProgramIsFree()
        Using install As New TestInstall()
            Dim reported As New List(Of Integer)
            ' The main executable is already free, so a single progress report at 72 percent is
            ' expected.
            UpdateWaiter.WaitForExclusiveFile(install.MainExe, Sub(p) reported.Add(p.Percentage))
            Assert.Equal({72}, reported)
            ' Both helpers must tolerate a path that does not exist.
            UpdateInstaller.TryDeleteDirectory(Path.Combine(install.Root, "none"))
            UpdateInstaller.TrySetHidden(Path.Combine(install.Root, "none"))
        End Using
    End Sub
End Class

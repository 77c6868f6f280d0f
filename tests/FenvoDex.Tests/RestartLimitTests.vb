Imports System.IO
Imports Xunit

''' <summary>
''' 群益回報逾時自動重啟：30 分鐘內最多兩次（CapitalReplyRestartLimitRepository）。
''' </summary>
Public Class RestartLimitTests

    ''' <summary>
    ''' Each call creates a temp folder with a unique GUID suffix. Record files from other tests or
    ''' earlier runs therefore never reach a new repository.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fdx-restart-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    <Fact>
    Public Sub TwoRestartsAllowedThenRefusedUntilWindowPasses()
        ' The repository reads time through the lambda that captures the local now. Reassigning
        ' now moves its clock forward without any real waiting.
        Dim now As DateTime = New DateTime(2026, 3, 2, 9, 0, 0, DateTimeKind.Utc)
        Dim repository As New CapitalReplyRestartLimitRepository(NewFolder(), Function() now)

        Assert.True(repository.TryRegisterRestart().Allowed)
        now = now.AddMinutes(10)
        Assert.True(repository.TryRegisterRestart().Allowed)
        now = now.AddMinutes(10)
        ' Restarts are recorded at minute 0 and minute 10, and this attempt comes at minute 20.
        ' Both earlier records are still inside the 30-minute window, so it is refused with
        ' LimitReached and a count of 2.
        Dim third = repository.TryRegisterRestart()
        Assert.False(third.Allowed)
        Assert.True(third.LimitReached)
        Assert.Equal(2, third.RestartsInWindow)

        ' 第一次重啟已超過 30 分鐘，空出一次
        now = now.AddMinutes(11)
        ' Now at minute 31, the minute-0 record is past 30 minutes and is dropped (ExpiredRecords
        ' 1). The new record plus the minute-10 one leave two active.
        Dim fourth = repository.TryRegisterRestart()
        Assert.True(fourth.Allowed)
        Assert.Equal(1, fourth.ExpiredRecords)
        Assert.Equal(2, repository.GetActiveRestartCount())
    End Sub

    <Fact>
    Public Sub CorruptRecordRefusesRestart()
        Dim folder = NewFolder()
        ' An unparsable record file sits in place before the repository is built.
        File.WriteAllText(Path.Combine(folder, CapitalReplyRestartLimitRepository.RecordFileName), "{not json")
        Dim repository As New CapitalReplyRestartLimitRepository(folder, Function() DateTime.UtcNow)

        Dim decision = repository.TryRegisterRestart()
        ' A refusal with LimitReached false separates an unreadable record from a full window, and
        ' the active count reports -1 in that state.
        Assert.False(decision.Allowed)
        Assert.False(decision.LimitReached)
        Assert.Equal(-1, repository.GetActiveRestartCount())
        ' 清除後恢復
        Assert.True(repository.Clear().Succeeded)
        Assert.True(repository.TryRegisterRestart().Allowed)
    End Sub

    ''' <summary>
    ''' 群益重新啟動 AP 的啟動參數帶本程序 ID；啟動守門依這樣的參數，先等舊程序結束才取單一執行個體鎖。
    ''' 舊程序由 sh 在背景啟動（不是本程序的子程序，Mono 的 WaitForExit 對它不等待）。
    ''' </summary>
    <Fact>
    Public Sub CapitalRestart_StartLineNamesThisProcess_AndTheGuardWaitsForIt()
        ' The restart arguments must be exactly two tokens: the flag and the current process ID.
        Dim args = API_Capital.GetRestartStartInfo().Arguments.Split(" "c)
        Assert.Equal(New String() {"--restart-from-pid", Process.GetCurrentProcess().Id.ToString()}, args)
        ' sh starts sleep 2 in the background and prints its ID via $!. That process is not a
        ' child of the test, so the guard has to wait on it by ID.
        Using sh = Process.Start(New ProcessStartInfo("sh", "-c ""sleep 2 & echo $!""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            args(1) = sh.StandardOutput.ReadLine()
        End Using
        Dim watch = Stopwatch.StartNew()
        Assert.True(FenvodexSingleInstanceGuard.TryAcquire(Path.Combine(NewFolder(), "FenvoDex.exe"), args))
        ' Taking at least 1.5 s shows TryAcquire blocked until the roughly 2 s sleep ended.
        Assert.InRange(watch.ElapsedMilliseconds, 1500, 10000)
    End Sub
End Class

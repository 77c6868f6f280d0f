Imports System.IO
Imports Xunit

''' <summary>
''' 群益回報逾時自動重啟：30 分鐘內最多兩次（CapitalReplyRestartLimitRepository）。
''' </summary>
Public Class RestartLimitTests

    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fdx-restart-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    <Fact>
    Public Sub TwoRestartsAllowedThenRefusedUntilWindowPasses()
        Dim now As DateTime = New DateTime(2026, 3, 2, 9, 0, 0, DateTimeKind.Utc)
        Dim repository As New CapitalReplyRestartLimitRepository(NewFolder(), Function() now)

        Assert.True(repository.TryRegisterRestart().Allowed)
        now = now.AddMinutes(10)
        Assert.True(repository.TryRegisterRestart().Allowed)
        now = now.AddMinutes(10)
        Dim third = repository.TryRegisterRestart()
        Assert.False(third.Allowed)
        Assert.True(third.LimitReached)
        Assert.Equal(2, third.RestartsInWindow)

        ' 第一次重啟已超過 30 分鐘，空出一次
        now = now.AddMinutes(11)
        Dim fourth = repository.TryRegisterRestart()
        Assert.True(fourth.Allowed)
        Assert.Equal(1, fourth.ExpiredRecords)
        Assert.Equal(2, repository.GetActiveRestartCount())
    End Sub

    <Fact>
    Public Sub CorruptRecordRefusesRestart()
        Dim folder = NewFolder()
        File.WriteAllText(Path.Combine(folder, CapitalReplyRestartLimitRepository.RecordFileName), "{not json")
        Dim repository As New CapitalReplyRestartLimitRepository(folder, Function() DateTime.UtcNow)

        Dim decision = repository.TryRegisterRestart()
        Assert.False(decision.Allowed)
        Assert.False(decision.LimitReached)
        Assert.Equal(-1, repository.GetActiveRestartCount())
        ' 清除後恢復
        Assert.True(repository.Clear().Succeeded)
        Assert.True(repository.TryRegisterRestart().Allowed)
    End Sub
End Class

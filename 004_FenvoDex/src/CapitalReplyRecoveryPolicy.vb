' A state machine that decides how to recover the reply-server connection. Callers report login,
' connect results, connection events, completion and periodic status checks, and each report
' returns a CapitalReplyRecoveryDecision. A failure or a bad health check opens a round in
' Reconnecting. A connect call moves the round to WaitingComplete, and completion returns it to
' Healthy. Each round allows MaxAttemptsPerRound counted attempts before RequestRestart, and the
' caller then reports MarkRestartPending or MarkRestartBlocked. All timing uses the injected
' clock, and the shared fields are updated without locks, so calls must not overlap.
Imports System.Globalization

Public NotInheritable Class CapitalReplyRecoveryPolicy
    Public Const DisconnectedStatus As Integer = 0
    Public Const ConnectedStatus As Integer = 1
    Public Const DownloadingStatus As Integer = 2

    Public Const HealthCheckIntervalMilliseconds As Integer = 30000
    Public Const DisconnectedChecksBeforeReconnect As Integer = 2
    Public Const DownloadingLimitSeconds As Integer = 120
    Public Const MaxAttemptsPerRound As Integer = 6
    Public Const FirstAttemptDelayMilliseconds As Integer = 5000
    Public Const AttemptIntervalMilliseconds As Integer = 10000
    Public Const CompleteTimeoutMilliseconds As Integer = 30000
    Public Const SlowRetryIntervalMilliseconds As Integer = 60000
    Public Const StableMinutesBeforeRestartReset As Integer = 10
    Public Const NetworkFailureCode As Integer = 1108
    Public Const ActiveDisconnectCode As Integer = 3002
    Public Const ConnectCallExceptionCode As Integer = -1

    ''' <summary>
    ''' Connect return codes other than NetworkFailureCode that move a round into WaitingComplete;
    ''' any other code, ConnectCallExceptionCode included, fails the attempt.
    ''' </summary>
    Private Shared ReadOnly AcceptedConnectCodes As Integer() = {0, 1019, 2003}
    ''' <summary>
    ''' Supplies the current UTC time for every timer comparison, so time can be driven by the
    ''' function passed in.
    ''' </summary>
    Private ReadOnly clock As Func(Of Date)

    Private phaseValue As CapitalReplyRecoveryPhase = CapitalReplyRecoveryPhase.Idle
    Private selfDisconnectingValue As Boolean
    ''' <summary>
    ''' Connect calls counted in the current round and compared with MaxAttemptsPerRound; a
    ''' NetworkFailureCode result does not increment it.
    ''' </summary>
    Private attemptsInRound As Integer
    ''' <summary>
    ''' Consecutive health checks that saw neither ConnectedStatus nor DownloadingStatus.
    ''' </summary>
    Private disconnectedChecks As Integer
    ''' <summary>
    ''' When the current run of DownloadingStatus checks began; Nothing when no such run is active.
    ''' </summary>
    Private downloadingSinceUtc As Date?
    ''' <summary>
    ''' Start of the current connected streak, used for the ten-minute stable check.
    ''' </summary>
    Private healthySinceUtc As Date?
    ''' <summary>
    ''' Keeps the ClearRestartHistory decision to at most one per connected streak.
    ''' </summary>
    Private stableResetRequested As Boolean
    ''' <summary>
    ''' Set when WaitingComplete begins; Date.MinValue after a round reset.
    ''' </summary>
    Private waitingSinceUtc As Date
    ''' <summary>
    ''' Set by MarkRestartBlocked; while it is set, failed attempts retry every 60 seconds instead
    ''' of every 10.
    ''' </summary>
    Private restartLimitBlockedValue As Boolean
    ''' <summary>
    ''' Lets the restart-limit notice be logged only once until login, recovery or a pending restart
    ''' clears it.
    ''' </summary>
    Private restartLimitNoticeWritten As Boolean
    ''' <summary>
    ''' Lets the network-failure notice be logged once per round.
    ''' </summary>
    Private networkNoticeWritten As Boolean

    Public Sub New(utcNowProvider As Func(Of Date))
        If utcNowProvider Is Nothing Then
            Throw New ArgumentNullException(NameOf(utcNowProvider))
        End If
        clock = utcNowProvider
    End Sub

    Public ReadOnly Property Phase As CapitalReplyRecoveryPhase
        Get
            Return phaseValue
        End Get
    End Property

    Public ReadOnly Property IsSelfDisconnecting As Boolean
        Get
            Return selfDisconnectingValue
        End Get
    End Property

    Public ReadOnly Property AttemptsInCurrentRound As Integer
        Get
            Return attemptsInRound
        End Get
    End Property

    Public ReadOnly Property IsRestartLimitBlocked As Boolean
        Get
            Return restartLimitBlockedValue
        End Get
    End Property

    Public ReadOnly Property IsRecovering As Boolean
        Get
            ' The three phases of an active round; Idle, InitialConnect, Healthy and
            ' RestartPending lie outside it.
            Return phaseValue = CapitalReplyRecoveryPhase.Reconnecting OrElse
                phaseValue = CapitalReplyRecoveryPhase.WaitingComplete OrElse
                phaseValue = CapitalReplyRecoveryPhase.NetworkSlowRetry
        End Get
    End Property

    ''' <summary>
    ''' Clears round, health and restart-limit state, then waits in InitialConnect for
    ''' RecordComplete or an InitialConnectFailed recovery request.
    ''' </summary>
    Public Sub BeginLogin()
        ResetRound()
        ResetHealthTracking()
        selfDisconnectingValue = False
        restartLimitBlockedValue = False
        restartLimitNoticeWritten = False
        phaseValue = CapitalReplyRecoveryPhase.InitialConnect
    End Sub

    ''' <summary>
    ''' Stops recovery for a deliberate logout, so later disconnects and requests are ignored. A
    ''' system log line reporting the old attempt count is returned only if a round was active or
    ''' attempts had been made.
    ''' </summary>
    Public Function BeginSelfDisconnect() As CapitalReplyRecoveryDecision
        Dim hadRecoveryState = IsRecovering
        Dim previousAttempts = attemptsInRound
        selfDisconnectingValue = True
        phaseValue = CapitalReplyRecoveryPhase.Idle
        restartLimitBlockedValue = False
        ResetRound()
        ResetHealthTracking()
        If hadRecoveryState OrElse previousAttempts > 0 Then
            Return SystemLog(
                "停止群益回報主機自動重新連線，每輪重連次數 " & previousAttempts.ToString(CultureInfo.InvariantCulture) &
                " 次已歸零（原因：群益 API 登出）")
        End If
        Return CapitalReplyRecoveryDecision.NoAction
    End Function

    ''' <summary>
    ''' Makes the same state changes as BeginSelfDisconnect but returns no log decision.
    ''' </summary>
    Public Sub Shutdown()
        selfDisconnectingValue = True
        phaseValue = CapitalReplyRecoveryPhase.Idle
        restartLimitBlockedValue = False
        ResetRound()
        ResetHealthTracking()
    End Sub

    Public Function ShouldIgnoreDisconnect(disconnectCode As Integer) As Boolean
        ' Evaluates to True whenever a self disconnect is under way or the phase is Idle, whatever
        ' the code.
        Return (selfDisconnectingValue AndAlso disconnectCode = ActiveDisconnectCode) OrElse
            selfDisconnectingValue OrElse
            phaseValue = CapitalReplyRecoveryPhase.Idle
    End Function

    Public Function RequestRecovery(
        trigger As CapitalReplyRecoveryTrigger,
        code As Integer,
        detail As String) As CapitalReplyRecoveryDecision

        ' Requests are dropped after logout, when Idle, or while a restart is pending.
        If selfDisconnectingValue OrElse phaseValue = CapitalReplyRecoveryPhase.Idle OrElse
            phaseValue = CapitalReplyRecoveryPhase.RestartPending Then
            Return CapitalReplyRecoveryDecision.NoAction
        End If
        ' During the initial connect only InitialConnectFailed starts a round; any other trigger
        ' waits for RecordComplete.
        If phaseValue = CapitalReplyRecoveryPhase.InitialConnect Then
            If trigger <> CapitalReplyRecoveryTrigger.InitialConnectFailed Then
                Return CapitalReplyRecoveryDecision.NoAction
            End If
        ElseIf phaseValue = CapitalReplyRecoveryPhase.WaitingComplete AndAlso
            trigger = CapitalReplyRecoveryTrigger.DisconnectEvent Then
            Return FailCurrentAttempt(FirstAttemptDelayMilliseconds)
        ElseIf IsRecovering Then
            Return CapitalReplyRecoveryDecision.NoAction
        End If

        ' Only Healthy, or InitialConnect with InitialConnectFailed, reaches here. It opens a new
        ' round that waits FirstAttemptDelayMilliseconds, notifies, and logs as an anomaly.
        Dim previousAttempts = attemptsInRound
        ResetRound()
        ResetHealthTracking()
        phaseValue = CapitalReplyRecoveryPhase.Reconnecting
        Dim message = BuildEpisodeMessage(trigger, code, detail)
        If previousAttempts > 0 Then
            message &= "；每輪重連次數 " & previousAttempts.ToString(CultureInfo.InvariantCulture) &
                " 次已歸零（原因：新一輪斷線開始）"
        End If
        Return New CapitalReplyRecoveryDecision(
            CapitalReplyRecoveryAction.ScheduleReconnect,
            FirstAttemptDelayMilliseconds,
            "異常",
            message,
            True,
            False,
            False)
    End Function

    Public Function OnReconnectTimerElapsed(
        currentStatus As Integer,
        backfillComplete As Boolean) As CapitalReplyRecoveryDecision

        ' Outside a round a stale timer tick does nothing; inside one, connected with backfill
        ' done is treated as recovery.
        If Not IsRecovering Then
            Return CapitalReplyRecoveryDecision.NoAction
        End If
        If currentStatus = ConnectedStatus AndAlso backfillComplete Then
            Return MarkRecovered("連線已恢復（狀態 1）")
        End If

        If phaseValue = CapitalReplyRecoveryPhase.WaitingComplete Then
            Dim elapsed = (clock.Invoke() - waitingSinceUtc).TotalMilliseconds
            ' Worked example: with 29,500.2 ms elapsed the remainder is ceil(499.8) = 500, which
            ' is raised to the 1000 ms floor. With 10,000 ms elapsed the wait is 20,000 ms.
            If elapsed >= 0 AndAlso elapsed < CompleteTimeoutMilliseconds Then
                Dim remainingMilliseconds = CInt(Math.Ceiling(CompleteTimeoutMilliseconds - elapsed))
                Return New CapitalReplyRecoveryDecision(
                    CapitalReplyRecoveryAction.WaitForComplete,
                    Math.Max(1000, remainingMilliseconds),
                    String.Empty,
                    String.Empty,
                    False,
                    False,
                    False)
            End If
            ' The wait timed out, or the clock went back and elapsed is negative, so the wait is
            ' abandoned and the round returns to Reconnecting.
            phaseValue = CapitalReplyRecoveryPhase.Reconnecting
        End If

        ' The cap is checked only in Reconnecting; NetworkSlowRetry always gets ConnectNow here.
        If phaseValue = CapitalReplyRecoveryPhase.Reconnecting AndAlso attemptsInRound >= MaxAttemptsPerRound Then
            Return RestartRequest()
        End If
        Return New CapitalReplyRecoveryDecision(CapitalReplyRecoveryAction.ConnectNow, 0, String.Empty, String.Empty, False, False, False)
    End Function

    Public Function RecordConnectResult(connectCode As Integer) As CapitalReplyRecoveryDecision
        If Not IsRecovering Then
            Return CapitalReplyRecoveryDecision.NoAction
        End If

        ' The network failure code is not counted as an attempt. It switches the round to
        ' 60-second retries and logs and notifies only on the first occurrence in the round.
        If connectCode = NetworkFailureCode Then
            phaseValue = CapitalReplyRecoveryPhase.NetworkSlowRetry
            If networkNoticeWritten Then
                Return New CapitalReplyRecoveryDecision(
                    CapitalReplyRecoveryAction.ScheduleReconnect,
                    SlowRetryIntervalMilliseconds,
                    String.Empty,
                    String.Empty,
                    False,
                    False,
                    False)
            End If
            networkNoticeWritten = True
            Return New CapitalReplyRecoveryDecision(
                CapitalReplyRecoveryAction.ScheduleReconnect,
                SlowRetryIntervalMilliseconds,
                "異常",
                "群益回報主機因網路異常無法連線（代碼 1108），改為每 60 秒重新連線一次；網路異常期間不自動重新啟動 AP",
                True,
                False,
                False)
        End If

        ' Every other code uses up one attempt of the round, whether it is accepted or not.
        attemptsInRound += 1
        If AcceptedConnectCodes.Contains(connectCode) Then
            phaseValue = CapitalReplyRecoveryPhase.WaitingComplete
            waitingSinceUtc = clock.Invoke()
            Return New CapitalReplyRecoveryDecision(
                CapitalReplyRecoveryAction.WaitForComplete,
                CompleteTimeoutMilliseconds,
                String.Empty,
                String.Empty,
                False,
                False,
                False)
        End If
        Return FailCurrentAttempt(AttemptIntervalMilliseconds)
    End Function

    Public Function RecordConnectionEvent(
        connectionCode As Integer,
        detail As String) As CapitalReplyRecoveryDecision

        ' Events are ignored before the first completion as well as after logout, when Idle, or
        ' while a restart is pending.
        If selfDisconnectingValue OrElse phaseValue = CapitalReplyRecoveryPhase.Idle OrElse
            phaseValue = CapitalReplyRecoveryPhase.InitialConnect OrElse
            phaseValue = CapitalReplyRecoveryPhase.RestartPending Then
            Return CapitalReplyRecoveryDecision.NoAction
        End If

        ' Code 0 means connected: inside a round it starts the 30-second completion wait, and
        ' while Healthy it changes nothing.
        If connectionCode = 0 Then
            If Not IsRecovering Then
                Return CapitalReplyRecoveryDecision.NoAction
            End If
            phaseValue = CapitalReplyRecoveryPhase.WaitingComplete
            waitingSinceUtc = clock.Invoke()
            Return New CapitalReplyRecoveryDecision(
                CapitalReplyRecoveryAction.WaitForComplete,
                CompleteTimeoutMilliseconds,
                String.Empty,
                String.Empty,
                False,
                False,
                False)
        End If

        ' A non-zero event during a round fails the current attempt, except during slow network
        ' retry, where the next 60-second tick is already scheduled.
        If IsRecovering Then
            If phaseValue = CapitalReplyRecoveryPhase.NetworkSlowRetry Then
                Return CapitalReplyRecoveryDecision.NoAction
            End If
            Return FailCurrentAttempt(AttemptIntervalMilliseconds)
        End If

        ' A non-zero event while Healthy opens a new round through RequestRecovery.
        Return RequestRecovery(
            CapitalReplyRecoveryTrigger.ConnectionFailedEvent,
            connectionCode,
            detail)
    End Function

    Public Function RecordComplete() As CapitalReplyRecoveryDecision
        If selfDisconnectingValue OrElse phaseValue = CapitalReplyRecoveryPhase.Idle OrElse
            phaseValue = CapitalReplyRecoveryPhase.RestartPending Then
            Return CapitalReplyRecoveryDecision.NoAction
        End If

        ' Completion during a round is full recovery; completion otherwise moves InitialConnect or
        ' Healthy to Healthy without a log line.
        If IsRecovering Then
            Return MarkRecovered("已重新連線並完成回補")
        End If
        ' Leaving InitialConnect clears any leftover health counters before the first healthy
        ' streak.
        If phaseValue = CapitalReplyRecoveryPhase.InitialConnect Then
            ResetHealthTracking()
        End If
        phaseValue = CapitalReplyRecoveryPhase.Healthy
        If Not healthySinceUtc.HasValue Then
            healthySinceUtc = clock.Invoke()
        End If
        Return New CapitalReplyRecoveryDecision(CapitalReplyRecoveryAction.Recovered, 0, String.Empty, String.Empty, False, False, False)
    End Function

    Public Function EvaluateHealthCheck(status As Integer) As CapitalReplyRecoveryDecision
        ' Checks run only while Healthy; every other phase already has its own timers.
        If phaseValue <> CapitalReplyRecoveryPhase.Healthy Then
            Return CapitalReplyRecoveryDecision.NoAction
        End If

        Dim utcNow = clock.Invoke()
        If status = ConnectedStatus Then
            disconnectedChecks = 0
            downloadingSinceUtc = Nothing
            If Not healthySinceUtc.HasValue Then
                healthySinceUtc = utcNow
            End If
            ' The first connected check at or past ten minutes of an unbroken streak asks once to
            ' clear the restart history. For example, streak start 09:00 and a check at 09:10
            ' qualifies; later checks in that streak return NoAction.
            If Not stableResetRequested AndAlso
                utcNow - healthySinceUtc.Value >= TimeSpan.FromMinutes(StableMinutesBeforeRestartReset) Then
                stableResetRequested = True
                Return New CapitalReplyRecoveryDecision(
                    CapitalReplyRecoveryAction.None,
                    0,
                    String.Empty,
                    String.Empty,
                    False,
                    False,
                    True)
            End If
            Return CapitalReplyRecoveryDecision.NoAction
        End If

        ' Any non-connected status breaks the connected streak, so the ten-minute count starts
        ' over.
        healthySinceUtc = Nothing
        stableResetRequested = False
        If status = DownloadingStatus Then
            disconnectedChecks = 0
            If Not downloadingSinceUtc.HasValue Then
                downloadingSinceUtc = utcNow
                Return CapitalReplyRecoveryDecision.NoAction
            End If
            ' Strictly longer than 120 seconds: downloading seen first at t=0 is still allowed at
            ' t=120 s and triggers recovery at the first check after that.
            If utcNow - downloadingSinceUtc.Value > TimeSpan.FromSeconds(DownloadingLimitSeconds) Then
                Return RequestRecovery(CapitalReplyRecoveryTrigger.HealthCheck, status, String.Empty)
            End If
            Return CapitalReplyRecoveryDecision.NoAction
        End If

        downloadingSinceUtc = Nothing
        ' Disconnected or unknown statuses are counted; the second consecutive one opens a round,
        ' and a connected or downloading check resets the count.
        disconnectedChecks += 1
        If disconnectedChecks >= DisconnectedChecksBeforeReconnect Then
            Return RequestRecovery(CapitalReplyRecoveryTrigger.HealthCheck, status, String.Empty)
        End If
        Return CapitalReplyRecoveryDecision.NoAction
    End Function

    ''' <summary>
    ''' The caller reports that an AP restart is under way; recovery requests and events are then
    ''' ignored until login.
    ''' </summary>
    Public Sub MarkRestartPending()
        phaseValue = CapitalReplyRecoveryPhase.RestartPending
        restartLimitBlockedValue = False
        restartLimitNoticeWritten = False
    End Sub

    Public Function MarkRestartBlocked(noticeMessage As String) As CapitalReplyRecoveryDecision
        ' The notice is consumed on first use, so repeat calls return an empty message and HasLog
        ' is False.
        Dim notice = If(restartLimitNoticeWritten, String.Empty, If(noticeMessage, String.Empty))
        restartLimitNoticeWritten = True
        ' With no active session the notice is only logged.
        If selfDisconnectingValue OrElse phaseValue = CapitalReplyRecoveryPhase.Idle OrElse
            phaseValue = CapitalReplyRecoveryPhase.RestartPending Then
            Return New CapitalReplyRecoveryDecision(
                CapitalReplyRecoveryAction.None,
                0,
                "異常",
                notice,
                True,
                False,
                False)
        End If

        ' Otherwise a fresh round starts with a 60-second delay, and the blocked flag keeps later
        ' failures on 60-second retries. Six more counted attempts can request a restart again.
        restartLimitBlockedValue = True
        ResetRound()
        phaseValue = CapitalReplyRecoveryPhase.Reconnecting
        Return New CapitalReplyRecoveryDecision(
            CapitalReplyRecoveryAction.ScheduleReconnect,
            SlowRetryIntervalMilliseconds,
            "異常",
            notice,
            True,
            False,
            False)
    End Function

    ''' <summary>
    ''' Builds the log text for an order rejected while disconnected. The suffix depends on the
    ''' phase first and then on the restart-limit flag.
    ''' </summary>
    Public Function BuildOrderCancelMessage(status As Integer) As String
        Dim prefix = "群益回報主機連線中斷（狀態 " & status.ToString(CultureInfo.InvariantCulture) &
            "：" & DescribeStatus(status) & "），"
        Select Case phaseValue
            Case CapitalReplyRecoveryPhase.RestartPending
                Return prefix & "系統即將自動重新啟動 AP，系統取消該筆委託單"
            Case CapitalReplyRecoveryPhase.Idle
                Return prefix & "系統取消該筆委託單"
            Case CapitalReplyRecoveryPhase.NetworkSlowRetry
                Return prefix & "網路異常，每 60 秒重新連線一次，系統取消該筆委託單"
        End Select
        If restartLimitBlockedValue Then
            Return prefix & "自動重新啟動已達上限、仍持續重新連線，請手動登出再登入或重新開啟 AP，系統取消該筆委託單"
        End If
        Return prefix & "正在重新連線，系統取消該筆委託單"
    End Function

    Public Shared Function DescribeStatus(status As Integer) As String
        Select Case status
            Case DisconnectedStatus
                Return "斷線"
            Case ConnectedStatus
                Return "連線中"
            Case DownloadingStatus
                Return "下載中"
            Case Else
                ' Any status other than 0, 1 or 2 gets the generic error-code label.
                Return "錯誤碼"
        End Select
    End Function

    ''' <summary>
    ''' Puts the round back in Reconnecting and requests a restart once the cap is reached;
    ''' otherwise it schedules the next try, or a 60-second try while the restart limit is blocked.
    ''' </summary>
    Private Function FailCurrentAttempt(nextDelayMilliseconds As Integer) As CapitalReplyRecoveryDecision
        phaseValue = CapitalReplyRecoveryPhase.Reconnecting
        If attemptsInRound >= MaxAttemptsPerRound Then
            Return RestartRequest()
        End If
        Dim delay = If(restartLimitBlockedValue, SlowRetryIntervalMilliseconds, nextDelayMilliseconds)
        Return New CapitalReplyRecoveryDecision(CapitalReplyRecoveryAction.ScheduleReconnect, delay, String.Empty, String.Empty, False, False, False)
    End Function

    Private Shared Function RestartRequest() As CapitalReplyRecoveryDecision
        Return New CapitalReplyRecoveryDecision(CapitalReplyRecoveryAction.RequestRestart, 0, String.Empty, String.Empty, False, False, False)
    End Function

    ''' <summary>
    ''' Ends the round, restarts the connected streak from now, and clears restart-limit state. It
    ''' returns a notified system log line with ConfirmAccount set, so the caller checks account
    ''' holdings next.
    ''' </summary>
    Private Function MarkRecovered(description As String) As CapitalReplyRecoveryDecision
        Dim previousAttempts = attemptsInRound
        ResetRound()
        ResetHealthTracking()
        phaseValue = CapitalReplyRecoveryPhase.Healthy
        healthySinceUtc = clock.Invoke()
        restartLimitBlockedValue = False
        restartLimitNoticeWritten = False
        Dim message = "群益回報主機" & description & "，接著確認帳戶庫存"
        If previousAttempts > 0 Then
            message &= "；每輪重連次數 " & previousAttempts.ToString(CultureInfo.InvariantCulture) &
                " 次已歸零（原因：連上且回補完成）"
        End If
        Return New CapitalReplyRecoveryDecision(
            CapitalReplyRecoveryAction.Recovered,
            0,
            "系統",
            message,
            True,
            True,
            False)
    End Function

    Private Shared Function BuildEpisodeMessage(
        trigger As CapitalReplyRecoveryTrigger,
        code As Integer,
        detail As String) As String

        Dim codeText = code.ToString(CultureInfo.InvariantCulture)
        Dim statusText = "狀態 " & codeText & "：" & DescribeStatus(code)
        ' A blank detail is replaced by the numeric code, and other details are trimmed.
        Dim detailText = If(String.IsNullOrWhiteSpace(detail), "代碼 " & codeText, detail.Trim())
        Select Case trigger
            Case CapitalReplyRecoveryTrigger.DisconnectEvent
                Return "群益回報主機連線中斷（" & detailText & "），5 秒後自動重新連線"
            Case CapitalReplyRecoveryTrigger.ConnectionFailedEvent
                Return "群益回報主機連線中斷（連線失敗，" & detailText & "），5 秒後自動重新連線"
            Case CapitalReplyRecoveryTrigger.HealthCheck
                If code = DownloadingStatus Then
                    Return "定時檢查發現群益回報主機停在下載中超過 2 分鐘（" & statusText & "），判定連線中斷，5 秒後自動重新連線"
                End If
                Return "定時檢查連續 2 次發現群益回報主機連線中斷（" & statusText & "），5 秒後自動重新連線"
            Case CapitalReplyRecoveryTrigger.OrderBlocked
                Return "送單前發現群益回報主機連線中斷（" & statusText & "），5 秒後自動重新連線"
            ' InitialConnectFailed and any other trigger without its own case use the after-login
            ' wording.
            Case Else
                Return "登入後群益回報主機仍未完成連線（" & statusText & "），判定連線中斷，5 秒後自動重新連線"
        End Select
    End Function

    ''' <summary>
    ''' A system-category log line that does not notify and has no action.
    ''' </summary>
    Private Shared Function SystemLog(message As String) As CapitalReplyRecoveryDecision
        Return New CapitalReplyRecoveryDecision(
            CapitalReplyRecoveryAction.None,
            0,
            "系統",
            message,
            False,
            False,
            False)
    End Function

    ''' <summary>
    ''' Round state only; health tracking and the restart-limit flags are cleared separately.
    ''' </summary>
    Private Sub ResetRound()
        attemptsInRound = 0
        networkNoticeWritten = False
        waitingSinceUtc = Date.MinValue
    End Sub

    ''' <summary>
    ''' Clears the health-check counters and the connected streak, so the next Healthy period starts
    ''' fresh.
    ''' </summary>
    Private Sub ResetHealthTracking()
        disconnectedChecks = 0
        downloadingSinceUtc = Nothing
        healthySinceUtc = Nothing
        stableResetRequested = False
    End Sub
End Class

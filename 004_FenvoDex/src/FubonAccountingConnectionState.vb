''' <summary>
''' Tracks one connection's lifecycle as a locked state machine. Start moves Stopped to
''' Disconnected, TryBeginConnect claims the attempt, and CompleteConnect ends it in Ready or a
''' login-retry wait. The Release methods then return a wait to Disconnected for the next attempt.
''' The generation number changes on Start, MarkDisconnected and Stop, so a connect that finishes
''' after any of those is ignored. Callers run the timers and the login itself.
''' </summary>
Public NotInheritable Class FubonAccountingConnectionState
    ''' <summary>
    ''' The first failed connect waits 60000 ms, and each later consecutive failure waits 300000 ms.
    ''' </summary>
    Public Const InitialRetryMilliseconds As Integer = 60000
    Public Const SubsequentRetryMilliseconds As Integer = 300000
    Public Const MinimumReconnectMilliseconds As Integer = 60000

    Private Enum ConnectionPhase
        Stopped
        Disconnected
        Connecting
        WaitingLoginRetry
        WaitingRecoveryRetry
        Ready
    End Enum

    Private ReadOnly syncRoot As New Object()
    Private phase As ConnectionPhase = ConnectionPhase.Stopped
    Private generation As Long
    Private consecutiveFailures As Integer
    Private lastStatusLogKey As String = String.Empty

    Public Sub Start()
        SyncLock syncRoot
            If phase <> ConnectionPhase.Stopped Then Return
            generation += 1
            consecutiveFailures = 0
            lastStatusLogKey = String.Empty
            phase = ConnectionPhase.Disconnected
        End SyncLock
    End Sub

    ''' <summary>
    ''' Only one attempt runs at a time: a second caller, or any call outside Disconnected, gets
    ''' False and generation 0.
    ''' </summary>
    Public Function TryBeginConnect(ByRef attemptGeneration As Long) As Boolean
        SyncLock syncRoot
            attemptGeneration = 0
            If phase <> ConnectionPhase.Disconnected Then Return False
            phase = ConnectionPhase.Connecting
            attemptGeneration = generation
            Return True
        End SyncLock
    End Function

    Public Function CompleteConnect(attemptGeneration As Long,
                                    succeeded As Boolean,
                                    ByRef retryMilliseconds As Integer) As Boolean
        SyncLock syncRoot
            retryMilliseconds = -1
            ' Rejects a stale completion: the phase must still be Connecting and the generation
            ' unchanged since TryBeginConnect.
            If phase <> ConnectionPhase.Connecting OrElse attemptGeneration <> generation Then Return False
            If succeeded Then
                consecutiveFailures = 0
                phase = ConnectionPhase.Ready
                Return True
            End If
            consecutiveFailures += 1
            ' The failure count is cleared only by success, MarkDisconnected, Start or Stop. So
            ' fail, release, fail gives 60000 and then 300000.
            retryMilliseconds = If(consecutiveFailures = 1, InitialRetryMilliseconds, SubsequentRetryMilliseconds)
            phase = ConnectionPhase.WaitingLoginRetry
            Return True
        End SyncLock
    End Function

    Public Sub MarkDisconnected()
        SyncLock syncRoot
            If phase = ConnectionPhase.Stopped Then Return
            ' Bumping the generation discards any attempt already in flight. Unlike in Start and
            ' Stop, lastStatusLogKey is kept.
            generation += 1
            consecutiveFailures = 0
            phase = ConnectionPhase.Disconnected
        End SyncLock
    End Sub

    ''' <summary>
    ''' Can be entered from any phase except Stopped, including Connecting; in that case the pending
    ''' CompleteConnect returns False.
    ''' </summary>
    Public Sub WaitForRecoveryRetry()
        SyncLock syncRoot
            If phase = ConnectionPhase.Stopped Then Return
            phase = ConnectionPhase.WaitingRecoveryRetry
        End SyncLock
    End Sub

    Public Sub WaitForLoginRetry()
        SyncLock syncRoot
            If phase = ConnectionPhase.Stopped Then Return
            phase = ConnectionPhase.WaitingLoginRetry
        End SyncLock
    End Sub

    ''' <summary>
    ''' Keeps at least 60000 ms between connecting and reconnecting. For example, 15000 ms elapsed
    ''' gives 45000, and 60000 or more gives 0. A negative elapsed time counts as a full wait, and
    ''' the result always fits in Integer.
    ''' </summary>
    Public Shared Function GetReconnectDelayMilliseconds(elapsedSinceConnectedMilliseconds As Long) As Integer
        If elapsedSinceConnectedMilliseconds < 0 Then
            Return MinimumReconnectMilliseconds
        End If

        If elapsedSinceConnectedMilliseconds >= MinimumReconnectMilliseconds Then
            Return 0
        End If

        Return CInt(MinimumReconnectMilliseconds - elapsedSinceConnectedMilliseconds)
    End Function

    Public Function ReleaseLoginRetry() As Boolean
        SyncLock syncRoot
            If phase <> ConnectionPhase.WaitingLoginRetry Then Return False
            phase = ConnectionPhase.Disconnected
            Return True
        End SyncLock
    End Function

    Public Function ReleaseRecoveryRetry() As Boolean
        SyncLock syncRoot
            If phase <> ConnectionPhase.WaitingRecoveryRetry Then Return False
            phase = ConnectionPhase.Disconnected
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' Works from any phase, so a Stop during Connecting also invalidates that attempt through the
    ''' generation.
    ''' </summary>
    Public Sub [Stop]()
        SyncLock syncRoot
            generation += 1
            consecutiveFailures = 0
            lastStatusLogKey = String.Empty
            phase = ConnectionPhase.Stopped
        End SyncLock
    End Sub

    Public ReadOnly Property IsReady As Boolean
        Get
            SyncLock syncRoot
                Return phase = ConnectionPhase.Ready
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property IsStopped As Boolean
        Get
            SyncLock syncRoot
                Return phase = ConnectionPhase.Stopped
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the key differs from the last one recorded, so a repeated status is
    ''' logged once. Blank keys are never logged, and Start and Stop clear the remembered key.
    ''' </summary>
    Public Function TryMarkStatusLog(statusKey As String) As Boolean
        If String.IsNullOrWhiteSpace(statusKey) Then Return False
        SyncLock syncRoot
            If String.Equals(lastStatusLogKey, statusKey, StringComparison.Ordinal) Then Return False
            lastStatusLogKey = statusKey
            Return True
        End SyncLock
    End Function
End Class

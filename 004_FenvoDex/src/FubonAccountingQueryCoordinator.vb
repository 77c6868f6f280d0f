''' <summary>
''' Allows at most one accounting query in flight and decides what may happen to its outcome.
''' TryBeginCall hands out a non-zero call ID that later calls must present, and an ID that is zero
''' or no longer active is refused everywhere. Once MarkTimedOut flags the call, its result can no
''' longer be applied, but the call keeps the slot until CompleteCall. The long-running and stuck
''' notices each fire once per call at their thresholds.
''' </summary>
Public NotInheritable Class FubonAccountingQueryCoordinator
    Public Const LongRunningNotificationMilliseconds As Long = 60000
    Public Const StuckQueryRebuildMilliseconds As Long = 120000

    Private ReadOnly stateLock As New Object()
    Private nextCallId As Long
    ''' <summary>
    ''' Zero means no call is active.
    ''' </summary>
    Private activeCallId As Long
    Private activeCallTimedOut As Boolean
    Private inFlightSkipLogIssued As Boolean
    Private longRunningNotificationIssued As Boolean
    Private stuckRebuildIssued As Boolean

    Public ReadOnly Property HasInFlightCall As Boolean
        Get
            SyncLock stateLock
                Return activeCallId <> 0
            End SyncLock
        End Get
    End Property

    Public Function TryBeginCall(ByRef callId As Long) As Boolean
        SyncLock stateLock
            If activeCallId <> 0 Then
                callId = 0
                Return False
            End If
            nextCallId += 1
            ' Skips 0 so that an ID can never equal the idle value.
            If nextCallId = 0 Then
                nextCallId = 1
            End If
            activeCallId = nextCallId
            activeCallTimedOut = False
            inFlightSkipLogIssued = False
            longRunningNotificationIssued = False
            stuckRebuildIssued = False
            callId = activeCallId
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns True for the first skipped request while a call is running, and False after that
    ''' until the next call begins.
    ''' </summary>
    Public Function TryMarkInFlightSkipLog() As Boolean
        SyncLock stateLock
            If activeCallId = 0 OrElse inFlightSkipLogIssued Then Return False
            inFlightSkipLogIssued = True
            Return True
        End SyncLock
    End Function

    Public Function MarkTimedOut(callId As Long) As Boolean
        SyncLock stateLock
            If callId = 0 OrElse activeCallId <> callId Then Return False
            activeCallTimedOut = True
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' Requires the call to be active and not timed out, and then defers to the caller's session
    ''' check.
    ''' </summary>
    Public Function CanApplyResult(callId As Long, isCurrentSession As Boolean) As Boolean
        SyncLock stateLock
            If Not (callId <> 0 AndAlso activeCallId = callId AndAlso Not activeCallTimedOut) Then Return False
            Return isCurrentSession
        End SyncLock
    End Function

    ''' <summary>
    ''' The caller measures the elapsed time. For example, a timed-out call at 70000 ms gets this
    ''' notice once but no stuck rebuild, which needs 120000 ms.
    ''' </summary>
    Public Function TryMarkLongRunningNotification(callId As Long, elapsedMilliseconds As Long) As Boolean
        SyncLock stateLock
            If callId = 0 OrElse activeCallId <> callId OrElse Not activeCallTimedOut _
                OrElse elapsedMilliseconds < LongRunningNotificationMilliseconds OrElse longRunningNotificationIssued Then
                Return False
            End If
            longRunningNotificationIssued = True
            Return True
        End SyncLock
    End Function

    Public Function TryMarkStuckRebuild(callId As Long, elapsedMilliseconds As Long) As Boolean
        SyncLock stateLock
            If callId = 0 OrElse activeCallId <> callId OrElse Not activeCallTimedOut _
                OrElse elapsedMilliseconds < StuckQueryRebuildMilliseconds OrElse stuckRebuildIssued Then
                Return False
            End If
            stuckRebuildIssued = True
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' Frees the slot and clears every per-call flag, so the next TryBeginCall starts fresh.
    ''' </summary>
    Public Function CompleteCall(callId As Long) As Boolean
        SyncLock stateLock
            If callId = 0 OrElse activeCallId <> callId Then Return False
            activeCallId = 0
            activeCallTimedOut = False
            inFlightSkipLogIssued = False
            longRunningNotificationIssued = False
            stuckRebuildIssued = False
            Return True
        End SyncLock
    End Function
End Class

' Decides when a revision check may run in response to version notifications, keeping at most one
' check reserved and limiting notification-driven checks to two per two-minute burst window.
' QueueNotification records unseen versions newer than the current revision, tracks the highest
' one, and either reserves a check at once or marks a notification as pending. Scheduled checks
' reserve through TryReserveScheduledCheck, and CompleteCheck releases the reservation or keeps it
' for a follow-up check when a newer pending version arrived meanwhile. Pending notifications that
' could not be served are retried through GetDeferredCheckDelay and TryReserveDeferredCheck. All
' mutable state is read and written under the Gate lock.
Option Strict On
Option Explicit On


Friend NotInheritable Class FenvodexOverseasSettlementRevisionCoordinator
    Private Const MaximumNotificationChecksPerWindow As Integer = 2

    Private Shared ReadOnly BurstWindow As TimeSpan = TimeSpan.FromMinutes(2)

    Private ReadOnly Gate As New Object
    ''' <summary>
    ''' Compared case-insensitively and never cleared, so a version that was queued once is ignored
    ''' on every later notification, even after its pending state is cleared.
    ''' </summary>
    Private ReadOnly SeenVersions As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Private CheckReserved As Boolean
    Private PendingNotification As Boolean
    Private HighestPendingVersion As String = String.Empty
    Private NotificationWindowStartedUtc As DateTime = DateTime.MinValue
    Private NotificationChecksInWindow As Integer
    Private ActiveCheckIsScheduled As Boolean
    Private ActiveScheduledCheckCountedInWindow As Boolean

    ''' <summary>
    ''' Returns False for versions that are not newer than currentRevision, versions already seen,
    ''' or when a check is already reserved; in each case the version may still become the highest
    ''' pending one.
    ''' </summary>
    Friend Function QueueNotification(version As String, currentRevision As String, nowUtc As DateTime) As Boolean
        If Not FenvodexOverseasSettlementFeedClient.IsVersionNewer(version, currentRevision) Then
            Return False
        End If

        SyncLock Gate
            If SeenVersions.Contains(version) Then
                Return False
            End If
            RememberVersion(version)
            If String.IsNullOrEmpty(HighestPendingVersion) OrElse
                FenvodexOverseasSettlementFeedClient.IsVersionNewer(version, HighestPendingVersion) Then
                HighestPendingVersion = version
            End If
            ' A check is already running, so the notification only becomes pending; if that check
            ' was scheduled, it is charged once against the burst window.
            If CheckReserved Then
                CountActiveScheduledCheckForBurst(nowUtc)
                PendingNotification = True
                Return False
            End If
            If Not ReserveNotificationCheck(nowUtc) Then
                PendingNotification = True
                Return True
            End If
            CheckReserved = True
            Return True
        End SyncLock
    End Function

    Friend Function TryReserveScheduledCheck() As Boolean
        SyncLock Gate
            If CheckReserved Then
                Return False
            End If
            CheckReserved = True
            ActiveCheckIsScheduled = True
            ActiveScheduledCheckCountedInWindow = False
            Return True
        End SyncLock
    End Function

    Friend Function HasReservedCheck() As Boolean
        SyncLock Gate
            Return CheckReserved
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns True when a newer pending version arrived during the check and the window still has
    ''' budget; CheckReserved then stays True for an immediate follow-up. Example: current "1.2",
    ''' pending "1.3", one check used, so the count becomes 2 and the result is True.
    ''' </summary>
    Friend Function CompleteCheck(currentRevision As String, nowUtc As DateTime) As Boolean
        SyncLock Gate
            If PendingNotification AndAlso
                FenvodexOverseasSettlementFeedClient.IsVersionNewer(HighestPendingVersion, currentRevision) Then
                If ReserveNotificationCheck(nowUtc) Then
                    PendingNotification = False
                    ActiveCheckIsScheduled = False
                    ActiveScheduledCheckCountedInWindow = False
                    Return True
                End If
                ' Budget is exhausted, so the reservation is released but the pending flag stays
                ' set for the deferred path.
                CheckReserved = False
                ActiveCheckIsScheduled = False
                ActiveScheduledCheckCountedInWindow = False
                Return False
            End If
            ClearPendingNotification()
            CheckReserved = False
            ActiveCheckIsScheduled = False
            ActiveScheduledCheckCountedInWindow = False
            Return False
        End SyncLock
    End Function

    Friend Function GetDeferredCheckDelay(currentRevision As String, nowUtc As DateTime) As TimeSpan?
        SyncLock Gate
            If CheckReserved OrElse Not PendingNotification Then
                Return Nothing
            End If
            If Not FenvodexOverseasSettlementFeedClient.IsVersionNewer(HighestPendingVersion, currentRevision) Then
                ClearPendingNotification()
                Return Nothing
            End If
            ' No window has started yet, or the clock is earlier than the window start, so the
            ' caller may retry immediately.
            If NotificationWindowStartedUtc = DateTime.MinValue OrElse nowUtc < NotificationWindowStartedUtc Then
                Return TimeSpan.Zero
            End If
            ' Example: window started at 10:00:00 and now is 10:01:30, so the delay is 30 seconds.
            Dim remaining As TimeSpan = BurstWindow - (nowUtc - NotificationWindowStartedUtc)
            If remaining <= TimeSpan.Zero Then
                Return TimeSpan.Zero
            End If
            Return remaining
        End SyncLock
    End Function

    Friend Function TryReserveDeferredCheck(currentRevision As String, nowUtc As DateTime) As Boolean
        SyncLock Gate
            If CheckReserved OrElse Not PendingNotification Then
                Return False
            End If
            If Not FenvodexOverseasSettlementFeedClient.IsVersionNewer(HighestPendingVersion, currentRevision) Then
                ClearPendingNotification()
                Return False
            End If
            ' While a window is active this refuses even if budget remains, so deferred checks
            ' only start once the window has run its full two minutes; the reservation below then
            ' opens a fresh window.
            If NotificationWindowStartedUtc <> DateTime.MinValue AndAlso
                nowUtc >= NotificationWindowStartedUtc AndAlso
                nowUtc - NotificationWindowStartedUtc < BurstWindow Then
                Return False
            End If
            If Not ReserveNotificationCheck(nowUtc) Then
                Return False
            End If
            CheckReserved = True
            PendingNotification = False
            ActiveCheckIsScheduled = False
            ActiveScheduledCheckCountedInWindow = False
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' With a maximum of 2, the third call inside one window returns False and leaves the count
    ''' unchanged.
    ''' </summary>
    Private Function ReserveNotificationCheck(nowUtc As DateTime) As Boolean
        ResetNotificationWindowIfNeeded(nowUtc)
        If NotificationChecksInWindow >= MaximumNotificationChecksPerWindow Then
            Return False
        End If

        NotificationChecksInWindow += 1
        Return True
    End Function

    Private Sub CountActiveScheduledCheckForBurst(nowUtc As DateTime)
        If Not ActiveCheckIsScheduled OrElse ActiveScheduledCheckCountedInWindow Then
            Return
        End If

        ResetNotificationWindowIfNeeded(nowUtc)
        ' The count is capped at the maximum, and the flag below still marks the scheduled check
        ' as charged.
        If NotificationChecksInWindow < MaximumNotificationChecksPerWindow Then
            NotificationChecksInWindow += 1
        End If
        ActiveScheduledCheckCountedInWindow = True
    End Sub

    Private Sub ResetNotificationWindowIfNeeded(nowUtc As DateTime)
        ' The window is kept only while it has started, less than two minutes have passed, and the
        ' clock has not gone back; otherwise a new window begins at nowUtc with a zero count.
        If (NotificationWindowStartedUtc <> DateTime.MinValue AndAlso nowUtc - NotificationWindowStartedUtc < BurstWindow) _
           AndAlso nowUtc >= NotificationWindowStartedUtc Then
            Return
        End If

        NotificationWindowStartedUtc = nowUtc
        NotificationChecksInWindow = 0
        ActiveScheduledCheckCountedInWindow = False
    End Sub

    Private Sub RememberVersion(version As String)
        SeenVersions.Add(version)
    End Sub

    Private Sub ClearPendingNotification()
        PendingNotification = False
        HighestPendingVersion = String.Empty
    End Sub
End Class

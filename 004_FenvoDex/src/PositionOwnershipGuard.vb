' This code gates position use per market after a broker switch, for the broker names
' IsGuardedBroker accepts. BeginSwitch starts a new generation, marks the domestic (TF) and
' overseas (OF) markets unready for a guarded broker, and schedules a retry. AssignOwner binds the
' account for that generation, and Confirm marks markets ready only when both the broker and the
' account match. TryBeginRetry and CompleteRetry form a paired ticket cycle of at most
' MaxRetryAttempts attempts, spaced RetryInterval apart. Tickets from an older generation are
' ignored, and all state is read and written under stateLock.
Imports System.Globalization

''' <summary>
''' Ties a retry attempt to the switch generation that issued it, so CompleteRetry can discard
''' results that arrive after a later BeginSwitch.
''' </summary>
Public NotInheritable Class PositionOwnerRetryTicket
    Public ReadOnly Property Generation As Long
    Public ReadOnly Property Attempt As Integer

    Friend Sub New(switchGeneration As Long, attemptNumber As Integer)
        _Generation = switchGeneration
        _Attempt = attemptNumber
    End Sub
End Class

Public NotInheritable Class PositionOwnershipGuard
    Public Const DomesticMarket As String = "TF"
    Public Const OverseasMarket As String = "OF"

    Public Shared ReadOnly RetryInterval As TimeSpan = TimeSpan.FromSeconds(30)
    Public Const MaxRetryAttempts As Integer = 5

    Private ReadOnly stateLock As New Object()
    Private pendingBrokerName As String = String.Empty
    Private ownerAccountKey As String = String.Empty
    ''' <summary>
    ''' The readiness flags and retryHalted all start True, so before any BeginSwitch every market
    ''' is usable and no retry runs.
    ''' </summary>
    Private domesticReady As Boolean = True
    Private overseasReady As Boolean = True
    Private switchSerial As Long
    Private retryCount As Integer
    Private retryRunning As Boolean
    Private retryHalted As Boolean = True
    Private retryDueAt As Date
    ''' <summary>
    ''' Holds the notice keys already reported in the current generation; BeginSwitch clears it.
    ''' </summary>
    Private ReadOnly noticeKeys As New HashSet(Of String)(StringComparer.Ordinal)

    Public Shared Function IsGuardedBroker(brokerName As String) As Boolean
        Dim broker = If(brokerName, String.Empty).Trim()
        Return String.Equals(broker, "群益", StringComparison.Ordinal) OrElse
               String.Equals(broker, "富邦", StringComparison.Ordinal) OrElse
               String.Equals(broker, "元大", StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Anything other than OF after trimming, compared case-insensitively, maps to TF. That
    ''' includes Nothing and empty text.
    ''' </summary>
    Public Shared Function NormalizeMarket(market As Object) As String
        Dim text = If(market Is Nothing, String.Empty, Convert.ToString(market, CultureInfo.InvariantCulture)).Trim()
        Return If(String.Equals(text, OverseasMarket, StringComparison.OrdinalIgnoreCase), OverseasMarket, DomesticMarket)
    End Function

    ''' <summary>
    ''' Every call resets ownership, notices and retry counters, then returns the new generation,
    ''' which the caller must pass to AssignOwner. Example: a guarded broker switched at time T has
    ''' its first retry due at T+30s.
    ''' </summary>
    Public Function BeginSwitch(brokerName As String, now As Date) As Long
        SyncLock stateLock
            switchSerial += 1
            noticeKeys.Clear()
            retryCount = 0
            retryRunning = False
            ownerAccountKey = String.Empty
            If IsGuardedBroker(brokerName) Then
                pendingBrokerName = brokerName.Trim()
                domesticReady = False
                overseasReady = False
                retryHalted = False
                retryDueAt = now.Add(RetryInterval)
            Else
                pendingBrokerName = String.Empty
                domesticReady = True
                overseasReady = True
                retryHalted = True
            End If
            Return switchSerial
        End SyncLock
    End Function

    ''' <summary>
    ''' Fails for a stale generation, after a switch to an unguarded broker (pendingBrokerName
    ''' empty), or for a blank account. A later call with the same generation overwrites the owner.
    ''' </summary>
    Public Function AssignOwner(generation As Long, accountKey As String) As Boolean
        Dim normalizedAccount = NormalizeAccount(accountKey)
        SyncLock stateLock
            If generation <> switchSerial OrElse pendingBrokerName.Length = 0 OrElse normalizedAccount.Length = 0 Then
                Return False
            End If
            ownerAccountKey = normalizedAccount
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns True only if this call flipped a market to ready. Once both markets are ready the
    ''' pending broker is cleared, so every readiness query reports True until the next BeginSwitch.
    ''' </summary>
    Public Function Confirm(brokerName As String, accountKey As String, domestic As Boolean, overseas As Boolean) As Boolean
        Dim normalizedAccount = NormalizeAccount(accountKey)
        Dim broker = If(brokerName, String.Empty).Trim()
        SyncLock stateLock
            If pendingBrokerName.Length = 0 Then Return False
            If Not String.Equals(broker, pendingBrokerName, StringComparison.Ordinal) Then Return False
            If ownerAccountKey.Length = 0 OrElse Not String.Equals(normalizedAccount, ownerAccountKey, StringComparison.Ordinal) Then Return False
            Dim changed = False
            If domestic AndAlso Not domesticReady Then
                domesticReady = True
                changed = True
            End If
            If overseas AndAlso Not overseasReady Then
                overseasReady = True
                changed = True
            End If
            If domesticReady AndAlso overseasReady Then
                pendingBrokerName = String.Empty
                retryHalted = True
            End If
            Return changed
        End SyncLock
    End Function

    ''' <summary>
    ''' An unguarded broker name counts as usable without taking the lock.
    ''' </summary>
    Public Function IsMarketUsable(brokerName As String, market As Object) As Boolean
        If Not IsGuardedBroker(brokerName) Then Return True
        SyncLock stateLock
            Return IsMarketReadyCore(market)
        End SyncLock
    End Function

    Public ReadOnly Property HasPendingConfirmation As Boolean
        Get
            SyncLock stateLock
                Return pendingBrokerName.Length > 0
            End SyncLock
        End Get
    End Property

    Public Function AreMarketsConfirmed(markets As IEnumerable(Of Object)) As Boolean
        SyncLock stateLock
            Return AreMarketsReadyCore(markets)
        End SyncLock
    End Function

    Public ReadOnly Property IsDomesticConfirmed As Boolean
        Get
            SyncLock stateLock
                Return pendingBrokerName.Length = 0 OrElse domesticReady
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property IsOverseasConfirmed As Boolean
        Get
            SyncLock stateLock
                Return pendingBrokerName.Length = 0 OrElse overseasReady
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property IsRetryActive As Boolean
        Get
            SyncLock stateLock
                Return pendingBrokerName.Length > 0 AndAlso Not retryHalted
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property RetryAttemptsUsed As Integer
        Get
            SyncLock stateLock
                Return retryCount
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when no retry is due. Reaching readiness or the attempt cap halts retries
    ''' for this generation. A returned ticket leaves retryRunning set, so no second ticket is
    ''' issued until CompleteRetry handles it.
    ''' </summary>
    Public Function TryBeginRetry(now As Date, markets As IEnumerable(Of Object)) As PositionOwnerRetryTicket
        SyncLock stateLock
            If pendingBrokerName.Length = 0 OrElse retryHalted OrElse retryRunning Then Return Nothing
            If AreMarketsReadyCore(markets) Then
                retryHalted = True
                Return Nothing
            End If
            If retryCount >= MaxRetryAttempts Then
                retryHalted = True
                Return Nothing
            End If
            If now < retryDueAt Then Return Nothing

            retryCount += 1
            retryRunning = True
            Return New PositionOwnerRetryTicket(switchSerial, retryCount)
        End SyncLock
    End Function

    ''' <summary>
    ''' Example with MaxRetryAttempts 5: a ticket with Attempt 5 that still finds a market unready
    ''' yields Exhausted, while Attempt 3 yields WillRetry and moves the due time to now+30s. A
    ''' ticket from an old generation leaves retryRunning untouched.
    ''' </summary>
    Public Function CompleteRetry(ticket As PositionOwnerRetryTicket, now As Date, markets As IEnumerable(Of Object)) As PositionOwnerRetryOutcome
        If ticket Is Nothing Then Return PositionOwnerRetryOutcome.Ignored

        SyncLock stateLock
            If ticket.Generation <> switchSerial Then Return PositionOwnerRetryOutcome.Ignored

            retryRunning = False

            If pendingBrokerName.Length = 0 OrElse AreMarketsReadyCore(markets) Then
                retryHalted = True
                Return PositionOwnerRetryOutcome.Confirmed
            End If

            If ticket.Attempt >= MaxRetryAttempts Then
                retryHalted = True
                Return PositionOwnerRetryOutcome.Exhausted
            End If

            retryDueAt = now.Add(RetryInterval)
            Return PositionOwnerRetryOutcome.WillRetry
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns True only the first time a key is seen in the current generation; Nothing is treated
    ''' as the empty key.
    ''' </summary>
    Public Function TryMarkNotice(noticeKey As String) As Boolean
        SyncLock stateLock
            Return noticeKeys.Add(If(noticeKey, String.Empty))
        End SyncLock
    End Function

    Private Shared Function NormalizeAccount(accountKey As String) As String
        Return If(accountKey, String.Empty).Trim()
    End Function

    Private Function IsMarketReadyCore(market As Object) As Boolean
        If pendingBrokerName.Length = 0 Then Return True
        Return If(NormalizeMarket(market) = OverseasMarket, overseasReady, domesticReady)
    End Function

    ''' <summary>
    ''' A Nothing or empty sequence counts as ready.
    ''' </summary>
    Private Function AreMarketsReadyCore(markets As IEnumerable(Of Object)) As Boolean
        If pendingBrokerName.Length = 0 OrElse markets Is Nothing Then Return True

        For Each market In markets
            If Not IsMarketReadyCore(market) Then Return False
        Next
        Return True
    End Function
End Class

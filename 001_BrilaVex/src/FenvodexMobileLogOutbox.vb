' Buffers mobile log entries in memory, mirrors the confirmed queue to a JSON file, and sends
' entries in batches over a connection that acknowledges each batch by id. Entries enqueued while
' the binding state is unknown wait in a separate pre-confirmation list. A bound report from
' UpdateBinding moves them into the pending queue, and an unbound report discards everything and
' deletes the file. RunConnectionAsync snapshots up to fifty pending items and sends them, then
' waits for HandleAcknowledgement to complete the task registered under the matching batch id. It
' then removes the committed event ids or backs off. List and binding state change only under
' _syncRoot, while file writes are debounced through a one-shot timer and serialized by
' _persistenceGate.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks
Imports Newtonsoft.Json.Linq

''' <summary>
''' Dispose flushes the pending queue to disk before stopping, so disposing keeps queued entries
''' where simply dropping the instance relies on the last debounced write.
''' </summary>
Public NotInheritable Class FenvodexMobileLogOutbox
    Implements IDisposable

    ''' <summary>
    ''' These codes are the messages handed to the logger through Report; other reports are
    ''' free-text lines.
    ''' </summary>
    Public Const EvictedDiagnosticCode As String = "MOBILE_LOG_OUTBOX_EVICTED"
    Public Const RecoveredDiagnosticCode As String = "MOBILE_LOG_OUTBOX_RECOVERED"
    Public Const UnsupportedSchemaDiagnosticCode As String = "MOBILE_LOG_OUTBOX_SCHEMA_UNSUPPORTED"
    Public Const PersistenceFailedDiagnosticCode As String = "MOBILE_LOG_OUTBOX_PERSIST_FAILED"

    ''' <summary>
    ''' Written into every saved file. On load, a higher stored number disables persistence for this
    ''' instance, and a lower or non-integer one sends the file to corrupt-file recovery.
    ''' </summary>
    Private Const SchemaVersion As Integer = 2
    Private Const OutboxFileName As String = "mobile-log-outbox.v2.json"
    ''' <summary>
    ''' Maximum items per sent batch, and also the floor that a configured queue capacity is raised
    ''' to.
    ''' </summary>
    Private Const BatchSize As Integer = 50
    ''' <summary>
    ''' Ceiling for the configured pending capacity, while the pre-confirmation list always uses its
    ''' own fixed cap regardless of the maximumItems argument.
    ''' </summary>
    Private Const MaximumItemsLimit As Integer = 500
    Private Const MaximumPreConfirmationItems As Integer = 500
    Private Const MaximumCorruptBackups As Integer = 5
    ''' <summary>
    ''' Pruning drops items whose createdAt is earlier than now minus this many days, and also items
    ''' whose createdAt is missing or unparseable.
    ''' </summary>
    Private Const RetentionDays As Integer = 3
    ''' <summary>
    ''' After a bound confirmation, Enqueue keeps accepting entries for this many hours even after
    ''' the shorter send window has closed.
    ''' </summary>
    Private Const BoundCollectionGraceHours As Integer = 24
    ''' <summary>
    ''' Default persist debounce, and also the polling and gathering delay of the send loop.
    ''' </summary>
    Private Const DebounceMilliseconds As Integer = 250
    Private Const AckTimeoutSeconds As Integer = 30
    ''' <summary>
    ''' Backoff grows from the initial value by doubling and is capped at the maximum, for both
    ''' failures and retry answers.
    ''' </summary>
    Private Const InitialRetrySeconds As Integer = 30
    Private Const MaximumRetrySeconds As Integer = 300

    Private ReadOnly _deviceId As String
    Private ReadOnly _storageDirectory As String
    Private ReadOnly _outboxPath As String
    Private ReadOnly _legacyDirectories As String()
    Private ReadOnly _maximumItems As Integer
    Private ReadOnly _sendBatchAsync As FenvodexMobileLogBatchSender
    Private ReadOnly _isConnected As Func(Of Boolean)
    Private ReadOnly _logger As FenvodexMobileLogOutboxLogger
    Private ReadOnly _utcNowProvider As Func(Of Date)
    Private ReadOnly _persistDelayMilliseconds As Integer
    ''' <summary>
    ''' _syncRoot guards the lists, binding fields, ack registration and timer flags, and
    ''' _persistenceGate serializes file writes and deletions. PersistPendingNow, the only place
    ''' holding both, takes the gate first, and DeletePersistentFileSafely releases _syncRoot before
    ''' taking the gate.
    ''' </summary>
    Private ReadOnly _syncRoot As New Object()
    Private ReadOnly _persistenceGate As New Object()
    ''' <summary>
    ''' _pending is what gets sent and persisted. _preConfirmation holds entries taken while binding
    ''' is Unknown, is never written to disk, and is merged into _pending on the first bound report.
    ''' </summary>
    Private ReadOnly _pending As New List(Of FenvodexMobileLogOutboxItem)
    Private ReadOnly _preConfirmation As New List(Of FenvodexMobileLogOutboxItem)

    ''' <summary>
    ''' Bound permits sending only while now is before _sendBindingValidUntilUtc, and accepting
    ''' entries for the grace period after _lastBoundConfirmedUtc.
    ''' </summary>
    Private _bindingKnowledge As BindingKnowledge = BindingKnowledge.Unknown
    Private _lastBoundConfirmedUtc As Date = Date.MinValue
    Private _sendBindingValidUntilUtc As Date = Date.MinValue
    ''' <summary>
    ''' Together these identify the single in-flight batch, and only an acknowledgement carrying the
    ''' same id completes _pendingAck.
    ''' </summary>
    Private _pendingAckBatchId As String
    Private _pendingAck As TaskCompletionSource(Of JObject)
    ''' <summary>
    ''' Set when the saved file has a newer schema, and from then on suppresses every write and the
    ''' unbound-file deletion.
    ''' </summary>
    Private _persistenceDisabledByNewerSchema As Boolean
    ''' <summary>
    ''' _persistDirty marks unsaved changes, and _persistScheduled stops re-arming the timer while a
    ''' tick is pending, so a burst of changes becomes one write.
    ''' </summary>
    Private _persistDirty As Boolean
    Private _persistScheduled As Boolean
    Private _persistTimer As System.Threading.Timer
    Private _disposed As Boolean

    ''' <summary>
    ''' Uses the real UTC clock and the default debounce delay.
    ''' </summary>
    Public Sub New(deviceId As String, storageDirectory As String, maximumItems As Integer, sendBatchAsync As FenvodexMobileLogBatchSender, isConnected As Func(Of Boolean), logger As FenvodexMobileLogOutboxLogger)
        Me.New(deviceId, storageDirectory, maximumItems, sendBatchAsync, isConnected, logger, Function() Date.UtcNow, DebounceMilliseconds)
    End Sub

    Friend Sub New(deviceId As String,
                   storageDirectory As String,
                   maximumItems As Integer,
                   sendBatchAsync As FenvodexMobileLogBatchSender,
                   isConnected As Func(Of Boolean),
                   logger As FenvodexMobileLogOutboxLogger,
                   utcNowProvider As Func(Of Date),
                   persistDelayMilliseconds As Integer)
        ' The logger may be Nothing because Report checks it, but the delegates that drive sending
        ' and timing are required.
        If String.IsNullOrWhiteSpace(deviceId) Then
            Throw New ArgumentException("deviceId is required", NameOf(deviceId))
        End If
        If sendBatchAsync Is Nothing Then Throw New ArgumentNullException(NameOf(sendBatchAsync))
        If isConnected Is Nothing Then Throw New ArgumentNullException(NameOf(isConnected))
        If utcNowProvider Is Nothing Then Throw New ArgumentNullException(NameOf(utcNowProvider))

        ' The trimmed id goes into every batch payload and, after sanitizing, names the default
        ' storage folder.
        _deviceId = deviceId.Trim()
        _storageDirectory = ResolveStorageDirectory(storageDirectory, _deviceId)
        _outboxPath = Path.Combine(_storageDirectory, OutboxFileName)
        ' Clamps capacity into 50..500: 10 becomes 50, 1000 becomes 500, and 200 stays 200.
        _maximumItems = Math.Min(MaximumItemsLimit, Math.Max(BatchSize, maximumItems))
        _sendBatchAsync = sendBatchAsync
        _isConnected = isConnected
        _logger = logger
        _utcNowProvider = utcNowProvider
        ' Keeps the timer due time at one millisecond or more.
        _persistDelayMilliseconds = Math.Max(1, persistDelayMilliseconds)
        _legacyDirectories = BuildLegacyDirectories(_storageDirectory, _deviceId)
        ' Legacy cleanup runs before loading, and loading may already schedule a write when it
        ' dropped or evicted items.
        DeleteLegacyFiles()
        LoadPersistentItems()
    End Sub

    Public ReadOnly Property PendingCount As Integer
        Get
            ' Includes pre-confirmation items, but the send loop still waits because binding is
            ' Unknown while that list is non-empty.
            SyncLock _syncRoot
                Return _pending.Count + _preConfirmation.Count
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property IsBindingConfirmed As Boolean
        Get
            SyncLock _syncRoot
                Return IsBindingConfirmedLocked(UtcNow())
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' A bound report refreshes the send window and the grace-period start, prunes, and then moves
    ''' the unexpired pre-confirmation items into _pending with eviction. An unbound report empties
    ''' both lists and clears unsaved state. File deletion, the eviction report and completion of an
    ''' in-flight ack all happen after the lock is released, so logger calls and ack continuations
    ''' run outside _syncRoot. A validity of 0 or less becomes one second.
    ''' </summary>
    Public Sub UpdateBinding(isBound As Boolean, Optional validitySeconds As Integer = 75)
        Dim ackToDiscard As TaskCompletionSource(Of JObject) = Nothing
        Dim hadPersistentData = False
        Dim wasEvicted = False
        SyncLock _syncRoot
            Dim nowUtc = UtcNow()
            ' A disposed instance ignores bound reports but still honours unbound ones, so
            ' disposal cannot reopen sending while clearing still deletes data.
            If isBound AndAlso _disposed Then Return
            If isBound Then
                _bindingKnowledge = BindingKnowledge.Bound
                _lastBoundConfirmedUtc = nowUtc
                _sendBindingValidUntilUtc = nowUtc.AddSeconds(Math.Max(1, validitySeconds))
                PruneExpiredLocked(nowUtc)
                For Each item In _preConfirmation
                    ' Pre-confirmation items need their own expiry check because
                    ' PruneExpiredLocked only scans _pending.
                    If IsExpired(item, nowUtc.AddDays(-RetentionDays)) Then Continue For
                    wasEvicted = AddWithBoundedEvictionLocked(_pending, item, _maximumItems) OrElse wasEvicted
                Next
                ' A write is scheduled only when items actually moved, so a refresh with nothing
                ' buffered leaves the file untouched.
                If _preConfirmation.Count > 0 Then
                    _preConfirmation.Clear()
                    SchedulePersistLocked()
                End If
            Else
                _bindingKnowledge = BindingKnowledge.Unbound
                _lastBoundConfirmedUtc = Date.MinValue
                _sendBindingValidUntilUtc = Date.MinValue
                _pending.Clear()
                _preConfirmation.Clear()
                ' Clearing the dirty flag, together with the Unbound check in PersistPendingNow,
                ' keeps a pending timer tick from rewriting the file that is about to be deleted.
                _persistDirty = False
                ackToDiscard = _pendingAck
                ' When a newer-schema file was found, nothing is deleted and that file stays
                ' intact.
                hadPersistentData = Not _persistenceDisabledByNewerSchema
            End If
        End SyncLock
        If hadPersistentData Then DeletePersistentFileSafely()
        If wasEvicted Then Report(EvictedDiagnosticCode)
        ' The waiting send loop sees status discarded and continues without backoff.
        If ackToDiscard IsNot Nothing Then ackToDiscard.TrySetResult(New JObject(New JProperty("status", "discarded")))
    End Sub

    ''' <summary>
    ''' Closes only the send window, while binding stays Bound. Enqueue therefore still accepts
    ''' entries within the grace period until UpdateBinding(True) reopens sending.
    ''' </summary>
    Public Sub SuspendUntilBindingConfirmed()
        SyncLock _syncRoot
            _sendBindingValidUntilUtc = Date.MinValue
        End SyncLock
    End Sub

    ''' <summary>
    ''' Behaves exactly like an unbound report, so it also deletes the saved file.
    ''' </summary>
    Public Sub Clear()
        UpdateBinding(False)
    End Sub

    ''' <summary>
    ''' Writes _pending even when nothing is dirty, unless binding is Unbound, persistence is
    ''' disabled, or binding is Unknown with an empty queue.
    ''' </summary>
    Public Sub PreserveForShutdown()
        PersistPendingNow(force:=True)
    End Sub

    ''' <summary>
    ''' Returns False without validating when disposed, and also when binding is Unbound or the
    ''' bound grace period has lapsed. Blank account or content throws. While binding is Unknown the
    ''' entry goes to the capped pre-confirmation list with no disk write, and with a fresh bound
    ''' confirmation it goes to _pending and a write is scheduled.
    ''' </summary>
    Public Function Enqueue(accountId As String,
                            category As String,
                            content As String,
                            logDate As String,
                            logTime As String,
                            createdAt As String) As Boolean
        Dim wasEvicted = False
        SyncLock _syncRoot
            If _disposed Then Return False
            If String.IsNullOrWhiteSpace(accountId) Then
                Throw New ArgumentException("accountId is required", NameOf(accountId))
            End If
            If String.IsNullOrWhiteSpace(content) Then
                Throw New ArgumentException("content is required", NameOf(content))
            End If

            Dim nowUtc = UtcNow()
            Dim item = CreateItem(accountId, category, content, logDate, logTime, createdAt)
            If _bindingKnowledge = BindingKnowledge.Unknown Then
                wasEvicted = AddWithBoundedEvictionLocked(_preConfirmation, item, MaximumPreConfirmationItems)
            ElseIf _bindingKnowledge = BindingKnowledge.Bound AndAlso
                   _lastBoundConfirmedUtc <> Date.MinValue AndAlso
                   nowUtc - _lastBoundConfirmedUtc <= TimeSpan.FromHours(BoundCollectionGraceHours) Then
                PruneExpiredLocked(nowUtc)
                wasEvicted = AddWithBoundedEvictionLocked(_pending, item, _maximumItems)
                SchedulePersistLocked()
            Else
                Return False
            End If
        End SyncLock
        ' The eviction diagnostic is reported after the lock is released, and True means the entry
        ' was queued even if an older one was evicted.
        If wasEvicted Then Report(EvictedDiagnosticCode)
        Return True
    End Function

    ''' <summary>
    ''' Matches on batchId alone, so an ack for an older or unknown batch, or one with an empty id,
    ''' is ignored. The matched task is completed outside the lock.
    ''' </summary>
    Public Sub HandleAcknowledgement(message As JObject)
        If message Is Nothing Then Return
        Dim batchId = If(message.Value(Of String)("batchId"), "")
        Dim ackTask As TaskCompletionSource(Of JObject) = Nothing
        SyncLock _syncRoot
            If batchId <> "" AndAlso batchId = _pendingAckBatchId Then ackTask = _pendingAck
        End SyncLock
        If ackTask IsNot Nothing Then ackTask.TrySetResult(message)
    End Sub

    ''' <summary>
    ''' Handles one batch at a time while connected and not cancelled, and returns when the
    ''' connection check fails. Cancellation surfaces as OperationCanceledException from the delays
    ''' and is rethrown.
    ''' </summary>
    Public Async Function RunConnectionAsync(token As CancellationToken) As Task
        ' Backoff sequence on repeated failures: 30, 60, 120, 240, then 300 thereafter.
        Dim retrySeconds = 30
        Do While Not token.IsCancellationRequested AndAlso _isConnected()
            If PendingCount = 0 OrElse Not IsBindingConfirmed Then
                Await Task.Delay(DebounceMilliseconds, token)
                Continue Do
            End If
            ' This second delay lets a burst of enqueues gather before the snapshot is taken.
            Await Task.Delay(DebounceMilliseconds, token)
            If Not _isConnected() Then Exit Do

            ' The snapshot is a copy, and items leave _pending only through a committed ack, so an
            ' unacknowledged batch is sent again.
            Dim batch = TakeBatchSnapshot()
            If batch.Count = 0 Then Continue Do

            ' The id is registered before sending, so an ack that arrives immediately after the
            ' send still finds it.
            Dim batchId = "logbatch_" & Guid.NewGuid().ToString("N")
            Dim ackTask = New TaskCompletionSource(Of JObject)()
            SyncLock _syncRoot
                _pendingAckBatchId = batchId
                _pendingAck = ackTask
            End SyncLock

            Dim delaySeconds = 0
            Try
                ' Binding can lapse between the snapshot and the send, and Continue Do here still
                ' runs Finally, which clears the registration.
                If Not IsBindingConfirmed Then Continue Do
                Await _sendBatchAsync(BuildBatchPayload(batchId, batch), token)
                Dim timeoutTask = Task.Delay(TimeSpan.FromSeconds(AckTimeoutSeconds), token)
                Dim finishedTask = Await Task.WhenAny(ackTask.Task, timeoutTask)
                ' The timeout is raised as an exception so it goes through the same failure
                ' backoff as a send error.
                If finishedTask IsNot ackTask.Task Then
                    Throw New TimeoutException("mobile log batch ACK timeout")
                End If
                Dim ack = Await ackTask.Task
                Dim status = If(ack.Value(Of String)("status"), "").Trim().ToLowerInvariant()
                If status = "committed" Then
                    Dim removed = ApplyCommittedAcknowledgement(ack)
                    Report("Mobile log batch committed: removed=" & removed.ToString(CultureInfo.InvariantCulture))
                    retrySeconds = InitialRetrySeconds
                ElseIf status <> "discarded" Then
                    ' The server's retryAfterSeconds is clamped to 30..300, falling back to the
                    ' current backoff: 10 becomes 30, 600 becomes 300, and a missing value with
                    ' backoff 60 gives 60. The next backoff then becomes 120.
                    Dim nextDelaySeconds = Math.Max(InitialRetrySeconds, Math.Min(MaximumRetrySeconds, ack.Value(Of Integer?)("retryAfterSeconds").GetValueOrDefault(retrySeconds)))
                    Report("Mobile log batch retry requested: retrySeconds=" & nextDelaySeconds.ToString(CultureInfo.InvariantCulture))
                    Await Task.Delay(TimeSpan.FromSeconds(nextDelaySeconds), token)
                    retrySeconds = Math.Min(MaximumRetrySeconds, nextDelaySeconds * 2)
                End If
            Catch ex As OperationCanceledException
                ' Rethrown so cancellation ends the loop instead of being treated as a send
                ' failure.
                Throw
            Catch ex As Exception
                Report("Mobile log batch send failed: " & ex.GetType().Name)
                ' The loop exits immediately without backoff once the connection is gone.
                If Not _isConnected() Then Exit Do
                ' The wait happens after Finally, so the ack registration is already cleared while
                ' the loop sleeps.
                delaySeconds = retrySeconds
                retrySeconds = Math.Min(MaximumRetrySeconds, retrySeconds * 2)
            Finally
                SyncLock _syncRoot
                    ' Only this batch's own registration is cleared, never one set by a later
                    ' iteration.
                    If _pendingAckBatchId = batchId Then
                        _pendingAckBatchId = Nothing
                        _pendingAck = Nothing
                    End If
                End SyncLock
            End Try

            If delaySeconds > 0 Then
                Await Task.Delay(TimeSpan.FromSeconds(delaySeconds), token)
            End If
        Loop
    End Function

    ''' <summary>
    ''' Returns an empty list when binding isn't confirmed, which the loop treats as nothing to
    ''' send. Otherwise it returns clones of the first 50 items in insertion order, and expired
    ''' items are pruned and persisted first.
    ''' </summary>
    Private Function TakeBatchSnapshot() As List(Of FenvodexMobileLogOutboxItem)
        SyncLock _syncRoot
            Dim nowUtc = UtcNow()
            If Not IsBindingConfirmedLocked(nowUtc) Then Return New List(Of FenvodexMobileLogOutboxItem)
            If PruneExpiredLocked(nowUtc) Then SchedulePersistLocked()
            Return _pending.Take(BatchSize).Select(Function(item) CloneItem(item)).ToList()
        End SyncLock
    End Function

    ''' <summary>
    ''' batchId is repeated at the top level and inside data, and occurredAt is local time with its
    ''' offset in round-trip format.
    ''' </summary>
    Private Function BuildBatchPayload(batchId As String, batch As IEnumerable(Of FenvodexMobileLogOutboxItem)) As JObject
        Dim items = New JArray()
        For Each item In batch
            items.Add(SerializeItem(item))
        Next
        Return New JObject(
            New JProperty("type", "mobile.logs.batch"),
            New JProperty("batchId", batchId),
            New JProperty("deviceId", _deviceId),
            New JProperty("occurredAt", DateTimeOffset.Now.ToString("o")),
            New JProperty("data", New JObject(
                New JProperty("batchId", batchId),
                New JProperty("items", items))))
    End Function

    ''' <summary>
    ''' Removes accepted, duplicate and non-retryable rejected event ids, where a rejection without
    ''' a retryable flag counts as non-retryable. For example, accepted [a], duplicate [b] and
    ''' rejected [{c}, {d, retryable true}] removes a, b and c but keeps d for the next batch. Ids
    ''' not present in _pending are ignored, and the count returned is the number actually removed.
    ''' </summary>
    Private Function ApplyCommittedAcknowledgement(ack As JObject) As Integer
        Dim removable = New HashSet(Of String)(StringComparer.Ordinal)
        AddStringArray(removable, TryCast(ack("acceptedEventIds"), JArray))
        AddStringArray(removable, TryCast(ack("duplicateEventIds"), JArray))
        Dim rejected = TryCast(ack("rejected"), JArray)
        If rejected IsNot Nothing Then
            For Each item In rejected
                Dim obj = TryCast(item, JObject)
                If obj Is Nothing OrElse obj.Value(Of Boolean?)("retryable").GetValueOrDefault(False) Then Continue For
                Dim eventId = If(obj.Value(Of String)("eventId"), "")
                If eventId <> "" Then removable.Add(eventId)
            Next
        End If

        SyncLock _syncRoot
            Dim before = _pending.Count
            _pending.RemoveAll(Function(item) removable.Contains(item.EventId))
            If before <> _pending.Count Then SchedulePersistLocked()
            Return before - _pending.Count
        End SyncLock
    End Function

    Friend Function ApplyCommittedAcknowledgementForTest(ack As JObject) As Integer
        Return ApplyCommittedAcknowledgement(ack)
    End Function

    ''' <summary>
    ''' Makes room by removing the oldest item whose category fails IsAbnormal, and removes the
    ''' oldest item only when every item passes it. With a cap of 3, adding z to [abnormal, x, y]
    ''' removes x, giving [abnormal, y, z]. The loop also trims lists already above the cap.
    ''' </summary>
    Private Shared Function AddWithBoundedEvictionLocked(target As List(Of FenvodexMobileLogOutboxItem), item As FenvodexMobileLogOutboxItem, maximumCount As Integer) As Boolean
        Dim evicted = False
        Do While target.Count >= maximumCount
            Dim index = target.FindIndex(Function(existing) Not IsAbnormal(existing))
            If index < 0 Then index = 0
            target.RemoveAt(index)
            evicted = True
        Loop
        target.Add(item)
        Return evicted
    End Function

    Private Shared Function IsAbnormal(item As FenvodexMobileLogOutboxItem) As Boolean
        ' Compares the trimmed category to a fixed literal ordinally, and a Nothing item never
        ' counts.
        Return item IsNot Nothing AndAlso String.Equals(If(item.Category, "").Trim(), "異常", StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Returns True when anything was removed, so callers know to schedule a write.
    ''' </summary>
    Private Function PruneExpiredLocked(nowUtc As Date) As Boolean
        Dim cutoffUtc = nowUtc.AddDays(-RetentionDays)
        Dim removed = _pending.RemoveAll(Function(item) IsExpired(item, cutoffUtc))
        Return removed > 0
    End Function

    ''' <summary>
    ''' Expired items include those with a missing or unparseable createdAt. Text without an offset
    ''' is read as UTC. A timestamp exactly at the cutoff is kept, and anything strictly earlier is
    ''' removed.
    ''' </summary>
    Private Shared Function IsExpired(item As FenvodexMobileLogOutboxItem, cutoffUtc As Date) As Boolean
        If item Is Nothing OrElse String.IsNullOrWhiteSpace(item.CreatedAt) Then Return True
        Dim createdAt As DateTimeOffset
        If Not DateTimeOffset.TryParse(item.CreatedAt, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal Or DateTimeStyles.AdjustToUniversal, createdAt) Then
            Return True
        End If
        Return createdAt.UtcDateTime < cutoffUtc
    End Function

    Private Sub LoadPersistentItems()
        If Not File.Exists(_outboxPath) Then Return
        Dim originalBytes As Byte()
        ' A read failure is reported and leaves the file in place with an empty queue.
        Try
            originalBytes = File.ReadAllBytes(_outboxPath)
        Catch ex As Exception
            Report(PersistenceFailedDiagnosticCode)
            Return
        End Try

        Dim root As JObject
        Try
            ' Decoding is strict, so invalid UTF-8 throws and goes to recovery, just like invalid
            ' JSON or a non-object root.
            Dim rawText = New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False, throwOnInvalidBytes:=True).
                GetString(RemoveUtf8Bom(originalBytes))
            root = TryCast(JToken.Parse(rawText), JObject)
            If root Is Nothing Then Throw New InvalidDataException("Mobile Log Outbox root is not an object.")
        Catch ex As Exception
            RecoverCorruptFile(originalBytes)
            Return
        End Try

        Dim schemaToken = root("schemaVersion")
        ' The token-type check rejects values such as the string "2" or the float 2.0.
        If schemaToken Is Nothing OrElse Not (schemaToken.Type = JTokenType.Integer) Then
            RecoverCorruptFile(originalBytes)
            Return
        End If

        Dim storedSchemaVersion = schemaToken.Value(Of Integer)()
        ' A newer file is left untouched, and this instance then keeps its queue in memory only.
        If storedSchemaVersion > SchemaVersion Then
            _persistenceDisabledByNewerSchema = True
            Report(UnsupportedSchemaDiagnosticCode)
            Return
        End If
        ' Older schema numbers go through corrupt-file recovery, so their items are not loaded.
        If storedSchemaVersion <> SchemaVersion Then
            RecoverCorruptFile(originalBytes)
            Return
        End If

        Dim source = TryCast(root("items"), JArray)
        If source Is Nothing Then
            RecoverCorruptFile(originalBytes)
            Return
        End If

        Dim changed = False
        ' The lock is taken because the helpers expect it and scheduling may start the timer.
        ' Invalid entries and evictions mark the file for rewrite, and a clean load schedules
        ' nothing.
        SyncLock _syncRoot
            For Each token In source
                Dim item = DeserializeItem(TryCast(token, JObject))
                If item Is Nothing Then
                    changed = True
                    Continue For
                End If
                changed = AddWithBoundedEvictionLocked(_pending, item, _maximumItems) OrElse changed
            Next
            changed = PruneExpiredLocked(UtcNow()) OrElse changed
            If changed Then SchedulePersistLocked()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Moves the unreadable file to a backup named with a millisecond UTC timestamp plus a GUID,
    ''' writes an empty snapshot, and trims old backups. Any failure is reported as a persistence
    ''' failure.
    ''' </summary>
    Private Sub RecoverCorruptFile(originalBytes As Byte())
        Try
            Directory.CreateDirectory(_storageDirectory)
            Dim backupPath = Path.Combine(_storageDirectory,
                                          "mobile-log-outbox.v2.corrupt-" & UtcNow().ToString("yyyyMMdd'T'HHmmssfff'Z'", CultureInfo.InvariantCulture) &
                                          "-" & Guid.NewGuid().ToString("N") & ".json")
            If File.Exists(_outboxPath) Then
                File.Move(_outboxPath, backupPath)
            Else
                ' If the file vanished after being read, the bytes already read become the backup.
                File.WriteAllBytes(backupPath, originalBytes)
            End If
            ' Writes directly, bypassing the binding checks in PersistPendingNow.
            WriteSnapshot(New List(Of FenvodexMobileLogOutboxItem)())
            PruneCorruptBackups()
            Report(RecoveredDiagnosticCode)
        Catch ex As Exception
            Report(PersistenceFailedDiagnosticCode)
        End Try
    End Sub

    ''' <summary>
    ''' An ordinal sort of the names puts the oldest timestamp first, so with seven backups the
    ''' first two are deleted and five remain.
    ''' </summary>
    Private Sub PruneCorruptBackups()
        Try
            Dim backups = Directory.GetFiles(_storageDirectory, "mobile-log-outbox.v2.corrupt-*.json").
                OrderBy(Function(path) path, StringComparer.Ordinal).
                ToList()
            Do While backups.Count > MaximumCorruptBackups
                Dim obsolete = backups(0)
                backups.RemoveAt(0)
                File.Delete(obsolete)
            Loop
        Catch ex As Exception
            Report(PersistenceFailedDiagnosticCode)
        End Try
    End Sub

    ''' <summary>
    ''' Must be called while holding _syncRoot. The timer is created lazily as one-shot and re-armed
    ''' through Change. With a 250 ms delay, changes at 0, 100 and 200 ms produce a single write at
    ''' about 250 ms, because later calls only set the dirty flag.
    ''' </summary>
    Private Sub SchedulePersistLocked()
        If _persistenceDisabledByNewerSchema OrElse _disposed Then Return
        _persistDirty = True
        If _persistScheduled Then Return
        _persistScheduled = True
        If _persistTimer Is Nothing Then
            _persistTimer = New System.Threading.Timer(AddressOf PersistTimerTick, Nothing, _persistDelayMilliseconds, Timeout.Infinite)
        Else
            _persistTimer.Change(_persistDelayMilliseconds, Timeout.Infinite)
        End If
    End Sub

    ''' <summary>
    ''' The scheduled flag is cleared before writing, so changes made during the write arm a new
    ''' tick instead of being lost.
    ''' </summary>
    Private Sub PersistTimerTick(state As Object)
        SyncLock _syncRoot
            _persistScheduled = False
        End SyncLock
        Try
            PersistPendingNow(force:=False)
        Catch ex As Exception
            Report(PersistenceFailedDiagnosticCode)
        End Try
    End Sub

    ''' <summary>
    ''' The gate is held across both the snapshot and the write, so writers cannot interleave and an
    ''' older snapshot cannot overwrite a newer one. Dirty is cleared before writing and restored on
    ''' failure without re-arming the timer, so a failed write is retried on the next change or
    ''' forced flush.
    ''' </summary>
    Private Sub PersistPendingNow(force As Boolean)
        SyncLock _persistenceGate
            Dim snapshot As List(Of FenvodexMobileLogOutboxItem) = Nothing
            SyncLock _syncRoot
                If _persistenceDisabledByNewerSchema Then Return
                If _bindingKnowledge = BindingKnowledge.Unbound Then Return
                If Not force AndAlso Not _persistDirty Then Return
                ' With binding Unknown, an empty queue writes nothing and any existing file is
                ' left as it is.
                If _bindingKnowledge = BindingKnowledge.Unknown AndAlso _pending.Count = 0 Then Return
                _persistDirty = False
                snapshot = _pending.Select(Function(item) CloneItem(item)).ToList()
            End SyncLock

            Try
                WriteSnapshot(snapshot)
            Catch ex As Exception
                SyncLock _syncRoot
                    _persistDirty = True
                End SyncLock
                Report(PersistenceFailedDiagnosticCode)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Writes compact JSON without a BOM to a uniquely named temp file, using write-through and a
    ''' flush to disk, then swaps it over the real file. A crash therefore leaves either the old
    ''' file or the new one whole. Exceptions reach the caller, and only the temp-file cleanup
    ''' swallows errors.
    ''' </summary>
    Private Sub WriteSnapshot(snapshot As IEnumerable(Of FenvodexMobileLogOutboxItem))
        Directory.CreateDirectory(_storageDirectory)
        Dim items = New JArray()
        For Each item In snapshot
            items.Add(SerializeItem(item))
        Next
        Dim root = New JObject(
            New JProperty("schemaVersion", SchemaVersion),
            New JProperty("updatedAt", New DateTimeOffset(UtcNow(), TimeSpan.Zero).ToString("o")),
            New JProperty("items", items))
        Dim bytes = New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False).
            GetBytes(root.ToString(Newtonsoft.Json.Formatting.None))
        Dim tempPath = _outboxPath & ".tmp." & Guid.NewGuid().ToString("N")
        Try
            Using stream As New FileStream(tempPath,
                                           FileMode.CreateNew,
                                           FileAccess.Write,
                                           FileShare.None,
                                           bufferSize:=4096,
                                           options:=FileOptions.WriteThrough)
                stream.Write(bytes, 0, bytes.Length)
                stream.Flush(True)
            End Using
            If File.Exists(_outboxPath) Then
                ' Replacing without a backup file swaps the new content in over the existing
                ' outbox.
                File.Replace(tempPath, _outboxPath, Nothing, ignoreMetadataErrors:=True)
            Else
                File.Move(tempPath, _outboxPath)
            End If
        Finally
            Try
                ' After a successful swap the temp file no longer exists, so this cleanup only
                ' acts on failure paths.
                If File.Exists(tempPath) Then File.Delete(tempPath)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Stops the timer first, then deletes under the gate so that any write in progress finishes
    ''' before the delete. A tick that already started later finds Unbound and returns. Leftover
    ''' temp files are removed too, and failures are reported rather than thrown.
    ''' </summary>
    Private Sub DeletePersistentFileSafely()
        Try
            SyncLock _syncRoot
                If _persistTimer IsNot Nothing Then _persistTimer.Change(Timeout.Infinite, Timeout.Infinite)
                _persistScheduled = False
            End SyncLock
            SyncLock _persistenceGate
                If File.Exists(_outboxPath) Then File.Delete(_outboxPath)
                If Directory.Exists(_storageDirectory) Then
                    For Each tempPath In Directory.GetFiles(_storageDirectory, OutboxFileName & ".tmp.*")
                        File.Delete(tempPath)
                    Next
                End If
            End SyncLock
        Catch ex As Exception
            Report(PersistenceFailedDiagnosticCode)
        End Try
    End Sub

    ''' <summary>
    ''' Each call creates fresh event and log ids, so identical text enqueued twice becomes two
    ''' items. A blank category gets a fixed default. A null createdAt becomes empty, which makes
    ''' the item expire at the next prune.
    ''' </summary>
    Private Shared Function CreateItem(accountId As String,
                                       category As String,
                                       content As String,
                                       logDate As String,
                                       logTime As String,
                                       createdAt As String) As FenvodexMobileLogOutboxItem
        Return New FenvodexMobileLogOutboxItem With {
            .EventId = "evt_log_" & Guid.NewGuid().ToString("N"),
            .LogId = "log_" & Guid.NewGuid().ToString("N"),
            .AccountId = accountId.Trim(),
            .Date = If(logDate, "").Trim(),
            .Time = If(logTime, "").Trim(),
            .Category = If(String.IsNullOrWhiteSpace(category), "系統", category.Trim()),
            .Content = content.Trim(),
            .CreatedAt = If(createdAt, "").Trim()
        }
    End Function

    Private Shared Function SerializeItem(item As FenvodexMobileLogOutboxItem) As JObject
        Return New JObject(
            New JProperty("eventId", item.EventId),
            New JProperty("logId", item.LogId),
            New JProperty("accountId", item.AccountId),
            New JProperty("date", item.Date),
            New JProperty("time", item.Time),
            New JProperty("category", item.Category),
            New JProperty("content", item.Content),
            New JProperty("createdAt", item.CreatedAt))
    End Function

    ''' <summary>
    ''' Returns Nothing when any of the four required fields is blank, and the loader drops such
    ''' entries. A missing category gets the same default as CreateItem, but an explicit empty
    ''' category stays empty.
    ''' </summary>
    Private Shared Function DeserializeItem(source As JObject) As FenvodexMobileLogOutboxItem
        If source Is Nothing Then Return Nothing
        Dim eventId = If(source.Value(Of String)("eventId"), "").Trim()
        Dim logId = If(source.Value(Of String)("logId"), "").Trim()
        Dim accountId = If(source.Value(Of String)("accountId"), "").Trim()
        Dim content = If(source.Value(Of String)("content"), "").Trim()
        If eventId = "" OrElse logId = "" OrElse accountId = "" OrElse content = "" Then Return Nothing
        Return New FenvodexMobileLogOutboxItem With {
            .EventId = eventId,
            .LogId = logId,
            .AccountId = accountId,
            .Date = If(source.Value(Of String)("date"), "").Trim(),
            .Time = If(source.Value(Of String)("time"), "").Trim(),
            .Category = If(source.Value(Of String)("category"), "系統").Trim(),
            .Content = content,
            .CreatedAt = If(source.Value(Of String)("createdAt"), "").Trim()
        }
    End Function

    ''' <summary>
    ''' Non-string tokens and empty strings are skipped.
    ''' </summary>
    Private Shared Sub AddStringArray(target As HashSet(Of String), source As JArray)
        If source Is Nothing Then Return
        For Each item In source
            Dim value = If(item.Type = JTokenType.String, item.Value(Of String)(), "")
            If value <> "" Then target.Add(value)
        Next
    End Sub

    ''' <summary>
    ''' Deletes only three fixed file names in each candidate directory. A failure is reported per
    ''' file and the remaining files are still tried.
    ''' </summary>
    Private Sub DeleteLegacyFiles()
        For Each directoryPath In _legacyDirectories
            For Each fileName In New String() {"mobile-log-outbox.json",
                                               "mobile-log-outbox.json.bak",
                                               "mobile-log-outbox.json.tmp"}
                Try
                    Dim filePath = Path.Combine(directoryPath, fileName)
                    If File.Exists(filePath) Then File.Delete(filePath)
                Catch ex As Exception
                    Report("MOBILE_LOG_LEGACY_CLEANUP_FAILED")
                End Try
            Next
        Next
    End Sub

    ''' <summary>
    ''' An explicit directory is normalized to a full path. Otherwise a per-device folder under
    ''' local application data is used.
    ''' </summary>
    Private Shared Function ResolveStorageDirectory(storageDirectory As String, deviceId As String) As String
        If Not String.IsNullOrWhiteSpace(storageDirectory) Then Return Path.GetFullPath(storageDirectory)
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                            "FenvoDex",
                            "MobileSync",
                            SanitizePathSegment(deviceId))
    End Function

    ''' <summary>
    ''' Lists the active directory plus the common and local defaults. The case-insensitive Distinct
    ''' drops the local default when it is also the active directory.
    ''' </summary>
    Private Shared Function BuildLegacyDirectories(storageDirectory As String, deviceId As String) As String()
        Return New String() {
            storageDirectory,
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                         "FenvoDex",
                         "MobileSync",
                         SanitizePathSegment(deviceId)),
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                         "FenvoDex",
                         "MobileSync",
                         SanitizePathSegment(deviceId))
        }.Distinct(StringComparer.OrdinalIgnoreCase).ToArray()
    End Function

    Private Function UtcNow() As Date
        Dim value = _utcNowProvider()
        ' Local or Unspecified values are converted as local time, so every comparison in the
        ' class uses UTC.
        Return If(value.Kind = DateTimeKind.Utc, value, value.ToUniversalTime())
    End Function

    ''' <summary>
    ''' Must be called while holding _syncRoot. Bound at 12:00:00 with 75 seconds of validity, this
    ''' is true through 12:01:14.999 and false from 12:01:15, and it is always false after disposal.
    ''' </summary>
    Private Function IsBindingConfirmedLocked(nowUtc As Date) As Boolean
        Return Not _disposed AndAlso
               _bindingKnowledge = BindingKnowledge.Bound AndAlso
               nowUtc < _sendBindingValidUntilUtc
    End Function

    ''' <summary>
    ''' Strips a leading UTF-8 byte order mark if present, and otherwise returns the same array.
    ''' </summary>
    Private Shared Function RemoveUtf8Bom(content As Byte()) As Byte()
        If content IsNot Nothing AndAlso
           content.Length >= 3 AndAlso
           content(0) = &HEF AndAlso
           content(1) = &HBB AndAlso
           content(2) = &HBF Then Return content.Skip(3).ToArray()
        Return content
    End Function

    ''' <summary>
    ''' Logger exceptions are swallowed so that a failing diagnostic never interrupts queueing,
    ''' sending or persistence.
    ''' </summary>
    Private Sub Report(message As String)
        Try
            If _logger IsNot Nothing Then _logger(message)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Copies all eight fields, so items handed out of the lock are separate objects from those in
    ''' the lists.
    ''' </summary>
    Private Shared Function CloneItem(item As FenvodexMobileLogOutboxItem) As FenvodexMobileLogOutboxItem
        Return New FenvodexMobileLogOutboxItem With {
            .EventId = item.EventId,
            .LogId = item.LogId,
            .AccountId = item.AccountId,
            .Date = item.Date,
            .Time = item.Time,
            .Category = item.Category,
            .Content = item.Content,
            .CreatedAt = item.CreatedAt
        }
    End Function

    ''' <summary>
    ''' Keeps only letters, digits, hyphens and underscores, so "ab/c.d" becomes "abcd". An id with
    ''' none of these maps to "default", which makes such devices share a folder.
    ''' </summary>
    Private Shared Function SanitizePathSegment(value As String) As String
        Dim builder = New StringBuilder()
        For Each character In If(value, "")
            If Char.IsLetterOrDigit(character) OrElse character = "-"c OrElse character = "_"c Then
                builder.Append(character)
            End If
        Next
        Return If(builder.Length = 0, "default", builder.ToString())
    End Function

    Friend ReadOnly Property PersistentFilePathForTest As String
        Get
            Return _outboxPath
        End Get
    End Property

    Friend ReadOnly Property PreConfirmationCountForTest As Integer
        Get
            SyncLock _syncRoot
                Return _preConfirmation.Count
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Returns clones so callers cannot alter the queue.
    ''' </summary>
    Friend Function PendingItemsForTest() As List(Of FenvodexMobileLogOutboxItem)
        SyncLock _syncRoot
            Return _pending.Select(Function(item) CloneItem(item)).ToList()
        End SyncLock
    End Function

    Friend Sub FlushPendingWritesForTest()
        PersistPendingNow(force:=True)
    End Sub

    ''' <summary>
    ''' Closes the send window and stops the timer under the lock, then forces a final write of
    ''' _pending outside it. After that it completes any in-flight ack with status stopped and
    ''' disposes the timer. A second call returns immediately.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim ackToStop As TaskCompletionSource(Of JObject) = Nothing
        SyncLock _syncRoot
            If _disposed Then Return
            _disposed = True
            _sendBindingValidUntilUtc = Date.MinValue
            ackToStop = _pendingAck
            If _persistTimer IsNot Nothing Then _persistTimer.Change(Timeout.Infinite, Timeout.Infinite)
            _persistScheduled = False
        End SyncLock
        ' PersistPendingNow does not check _disposed, so this final write still happens unless
        ' binding is Unbound, persistence is disabled, or binding is Unknown with an empty queue.
        PersistPendingNow(force:=True)
        If ackToStop IsNot Nothing Then ackToStop.TrySetResult(New JObject(New JProperty("status", "stopped")))
        SyncLock _syncRoot
            If _persistTimer IsNot Nothing Then
                _persistTimer.Dispose()
                _persistTimer = Nothing
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Unknown is the starting state, Bound comes from UpdateBinding(True), and Unbound comes from
    ''' UpdateBinding(False) or Clear.
    ''' </summary>
    Private Enum BindingKnowledge
        Unknown = 0
        Bound = 1
        Unbound = 2
    End Enum
End Class

' Watches registered text files and keeps, for each one, only the newest line that the caller's
' validator accepts, published as a replaced immutable snapshot. RegisterFile creates a per-file
' state, runs one refresh on the caller's thread and starts a single long-running worker. The
' worker polls every state: it compares file length and write time, re-reads a bounded tail window
' only when needed, and raises StrategyDataUpdated outside the refresh lock. Each state has two
' locks, one for refresh and one for notification, so deactivation waits for in-flight work.
' RemoveFile and Shutdown deactivate states and stop the worker once none remain active.
Option Strict On
Option Explicit On

Imports System.Collections.Concurrent
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks

''' <summary>
''' FenvoDexFast V55 strategy latest-line reader.
'''
''' Responsibility:
''' * Track exactly one shared latest strategy line for each strategy TXT file.
''' * Update this one shared line only; do not maintain historical valid lines.
''' * Expose an immutable snapshot so GUI code does not hold state locks while rendering.
'''
''' This module is deliberately file-monitor only. It does not know DCA, it does not
''' generate trading intents, and it does not own strategy finite-state transitions.
''' </summary>
Public Module FastStrategyMemoryReaderV55

    ''' <summary>
    ''' Keyed by the full path from NormalizePath and compared case-insensitively, so "C:\a.txt" and
    ''' "c:\A.TXT" share one state.
    ''' </summary>
    Private ReadOnly StateMap As New ConcurrentDictionary(Of String, StrategyFileState)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly LifecycleLock As New Object()
    ''' <summary>
    ''' throwOnInvalidBytes makes malformed UTF-8 raise DecoderFallbackException, which
    ''' FindLatestValidLine treats as an invalid line.
    ''' </summary>
    Private ReadOnly StrategyEncoding As Encoding = New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False, throwOnInvalidBytes:=True)

    Private _cancelSource As CancellationTokenSource
    Private _workerTask As Task
    ''' <summary>
    ''' Starts at 1, so StartWorker refuses to run until RegisterFile clears it; Shutdown sets it
    ''' back to 1.
    ''' </summary>
    Private _shutdownRequested As Integer = 1
    ''' <summary>
    ''' Per-thread marker set on the worker thread and on Parallel.ForEach threads, so
    ''' StopWorkerAndWait can tell it is being called from inside a refresh or event handler.
    ''' </summary>
    <ThreadStatic>
    Private _insideWorker As Boolean

    ''' <summary>
    ''' WorkerLoop treats values under 20 as 20 ms.
    ''' </summary>
    Public Property PollIntervalMilliseconds As Integer = 500
    ''' <summary>
    ''' ReadLatestValidLineFromFile never reads less than 1024 bytes, whatever this is set to.
    ''' </summary>
    Public Property MaxTailBytes As Integer = 16384
    ''' <summary>
    ''' At 1 or below, RefreshAll refreshes files one after another on the worker thread.
    ''' </summary>
    Public Property MaxParallelism As Integer = 4
    ''' <summary>
    ''' Age limit for the source write time; 0 or less turns off the age check in ComputeIsStale.
    ''' </summary>
    Public Property MaxStaleSeconds As Integer = 30

    ''' <summary>
    ''' Raised only by PublishDataIfActive, while NotificationLock is held, so handlers for one file
    ''' never overlap with each other or with its deactivation.
    ''' </summary>
    Public Event StrategyDataUpdated(filePath As String, latestData As String, dataVersion As Long)

    ''' <summary>
    ''' FindLatestValidLine result; the default value 0 means no accepted line was found in the tail
    ''' window.
    ''' </summary>
    Private Enum TailReadStatus
        NoValidRecord = 0
        ValidRecord = 1
        ValidRecordWithInvalidNewerCandidate = 2
    End Enum

    ''' <summary>
    ''' Raises the event only if the notification still matches the published snapshot. A
    ''' notification built during a refresh is dropped if a later refresh or a deactivation has
    ''' since replaced the snapshot with another version, other data or a non-Current health.
    ''' </summary>
    Private Sub PublishDataIfActive(state As StrategyFileState, notification As UpdateNotification)
        If state Is Nothing OrElse notification Is Nothing Then Exit Sub

        ' Holding NotificationLock makes DeactivateState wait for an event that is already
        ' running, and it blocks new events after ActiveFlag is cleared.
        SyncLock state.NotificationLock
            If Volatile.Read(state.ActiveFlag) <> 1 Then Exit Sub

            ' A snapshot published as stale also suppresses the event. For example, a valid line
            ' from a file last written 45 s ago, with MaxStaleSeconds 30, is stored but not
            ' announced.
            Dim currentSnapshot = Volatile.Read(state.PublishedSnapshot)
            If currentSnapshot Is Nothing OrElse
               currentSnapshot.Health <> StrategyDataHealth.Current OrElse
               currentSnapshot.IsStale OrElse
               currentSnapshot.Version <> notification.Version OrElse
               Not String.Equals(currentSnapshot.Data, notification.Data, StringComparison.Ordinal) Then
                Exit Sub
            End If

            ' Exceptions from handlers are swallowed so one subscriber cannot stop the refresh of
            ' this file or the worker loop.
            Try
                RaiseEvent StrategyDataUpdated(notification.FilePath, notification.Data, notification.Version)
            Catch
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Register a strategy data file for low-latency latest-line tracking.
    ''' </summary>
    Public Function RegisterFile(filePath As String, validator As Func(Of String, Boolean)) As Boolean
        ' Returns False for a missing validator, a blank or unresolvable path, or a state that was
        ' deactivated before this returns. If the path is already registered, the existing state
        ' and its original validator are kept.
        If validator Is Nothing Then Return False

        Dim fullPath = NormalizePath(filePath)
        If fullPath = String.Empty Then Return False

        ' Clears the shutdown flag first so StartWorker below is allowed to run after an earlier
        ' Shutdown.
        Interlocked.Exchange(_shutdownRequested, 0)

        Dim state = GetOrCreateActiveState(fullPath, validator)
        If state Is Nothing Then Return False

        ' Only the first registration of a state does the immediate synchronous read, so the
        ' caller gets real data back. Later calls for the same path rely on the worker.
        If Interlocked.CompareExchange(state.InitialRefreshStarted, 1, 0) = 0 Then
            RefreshState(state)
        End If

        StartWorker()
        Return Volatile.Read(state.ActiveFlag) = 1
    End Function

    ''' <summary>
    ''' Return the current immutable snapshot by normalized path.
    ''' The GUI must use RegisterFile first. A missing state returns Nothing deliberately.
    ''' </summary>
    Public Function GetSnapshot(filePath As String) As StrategyDataSnapshot
        ' Returns Nothing for paths that were never registered or were removed. It never reads the
        ' file itself.
        Dim state = GetActiveState(filePath)
        Return If(state Is Nothing, Nothing, Volatile.Read(state.PublishedSnapshot))
    End Function

    ''' <summary>
    ''' Return the current immutable snapshot and register this file first when necessary.
    ''' </summary>
    Public Function GetSnapshotOrRegister(filePath As String, validator As Func(Of String, Boolean)) As StrategyDataSnapshot
        If validator Is Nothing Then Return Nothing

        Dim fullPath = NormalizePath(filePath)
        If fullPath = String.Empty Then Return Nothing

        ' When the path is not registered, this registers it, which does one synchronous read on
        ' the caller's thread, and then looks the state up again.
        Dim state = GetActiveState(fullPath)
        If state Is Nothing Then
            If Not RegisterFile(fullPath, validator) Then Return Nothing
            state = GetActiveState(fullPath)
        End If

        Return If(state Is Nothing, Nothing, Volatile.Read(state.PublishedSnapshot))
    End Function

    ' Compatibility alias for older call sites.
    Public Function GetSnapshot(filePath As String, validator As Func(Of String, Boolean)) As StrategyDataSnapshot
        Return GetSnapshotOrRegister(filePath, validator)
    End Function

    ''' <summary>
    ''' Removes the state from the map before deactivating it, so GetOrCreateActiveState cannot hand
    ''' it out again. The worker is stopped only when no active file remains, and its stop result is
    ''' not returned.
    ''' </summary>
    Public Function RemoveFile(filePath As String) As Boolean
        Dim fullPath = NormalizePath(filePath)
        If fullPath = String.Empty Then Return False

        Dim removedState As StrategyFileState = Nothing
        If Not StateMap.TryRemove(fullPath, removedState) Then Return False
        DeactivateState(removedState)

        If Not HasActiveStates() Then
            StopWorkerAndWait(3000)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sets the flag before deactivating states so a worker that ends meanwhile does not restart
    ''' itself. Clear runs even if the worker did not stop within the timeout.
    ''' </summary>
    Public Function Shutdown(Optional timeoutMilliseconds As Integer = 3000) As Boolean
        Interlocked.Exchange(_shutdownRequested, 1)

        Dim all = StateMap.Values.ToArray()
        For Each state In all
            DeactivateState(state)
        Next

        Dim stopped = StopWorkerAndWait(timeoutMilliseconds)
        StateMap.Clear()
        Return stopped
    End Function

    ''' <summary>
    ''' Starts at most one worker: it does nothing during shutdown or while a previous task is still
    ''' running. A completed task's token source is disposed before it is replaced.
    ''' </summary>
    Private Sub StartWorker()
        SyncLock LifecycleLock
            If Volatile.Read(_shutdownRequested) = 1 Then Exit Sub
            If _workerTask IsNot Nothing AndAlso Not _workerTask.IsCompleted Then Exit Sub

            DisposeCompletedWorkerNoLock()

            Dim source = New CancellationTokenSource()
            _cancelSource = source
            ' Passing the token means a source cancelled before the task is scheduled never runs
            ' WorkerLoop, and LongRunning gives the poll loop its own thread.
            _workerTask = Task.Factory.StartNew(
                Sub() WorkerLoop(source),
                source.Token,
                TaskCreationOptions.LongRunning,
                TaskScheduler.Default)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns True when the worker finished within the timeout or no worker existed. It returns
    ''' False on timeout or when called from a worker thread; a negative timeout waits without
    ''' limit.
    ''' </summary>
    Private Function StopWorkerAndWait(timeoutMilliseconds As Integer) As Boolean
        Dim workerTask As Task = Nothing

        SyncLock LifecycleLock
            If _cancelSource IsNot Nothing Then
                Try
                    _cancelSource.Cancel()
                Catch ex As ObjectDisposedException
                End Try
            End If
            workerTask = _workerTask
        End SyncLock

        If workerTask Is Nothing Then
            SyncLock LifecycleLock
                DisposeCompletedWorkerNoLock()
            End SyncLock
            Return True
        End If

        ' Shutdown() can be invoked from a strategy event/callback that is itself
        ' running on the worker thread. Never try to wait for the current worker
        ' to finish from inside that worker; that creates a self-join deadlock.
        If _insideWorker Then
            Return False
        End If

        Dim completed As Boolean
        Try
            If timeoutMilliseconds < 0 Then
                workerTask.Wait()
                completed = True
            Else
                completed = workerTask.Wait(Math.Max(0, timeoutMilliseconds))
            End If
        Catch ex As AggregateException
            ' A faulted or cancelled task still counts as stopped if it has completed.
            completed = workerTask.IsCompleted
        Catch ex As ObjectDisposedException
            completed = True
        End Try

        If completed Then
            SyncLock LifecycleLock
                ' Cleans up only if no newer worker has replaced the one waited on, so a task
                ' started meanwhile is not disposed.
                If ReferenceEquals(_workerTask, workerTask) OrElse _workerTask Is Nothing Then
                    DisposeCompletedWorkerNoLock()
                End If
            End SyncLock
        End If

        Return completed
    End Function

    ''' <summary>
    ''' Caller must hold LifecycleLock. A worker that is still running is left alone, because
    ''' disposing its token source would break its wait handle.
    ''' </summary>
    Private Sub DisposeCompletedWorkerNoLock()
        If _workerTask IsNot Nothing AndAlso Not _workerTask.IsCompleted Then Exit Sub

        If _cancelSource IsNot Nothing Then
            Try
                _cancelSource.Dispose()
            Catch ex As ObjectDisposedException
            End Try
        End If
        _cancelSource = Nothing
        _workerTask = Nothing
    End Sub

    ''' <summary>
    ''' Each pass refreshes every state and then sleeps for the rest of the interval. For example,
    ''' with an interval of 500 and a pass of 120 ms it waits 380 ms; a 700 ms pass waits only 1 ms.
    ''' </summary>
    Private Sub WorkerLoop(source As CancellationTokenSource)
        Dim token = source.Token
        Dim previousWorker = _insideWorker
        _insideWorker = True

        Try
            While Not token.IsCancellationRequested
                Dim sw = Stopwatch.StartNew()
                Try
                    RefreshAll(token)
                Catch ex As OperationCanceledException
                    ' A cancellation that is not from this worker's token is ignored like any
                    ' other error, and polling goes on.
                    If token.IsCancellationRequested Then Exit While
                Catch
                End Try

                sw.Stop()
                Dim interval = Math.Max(20, PollIntervalMilliseconds)
                Dim elapsed = Math.Min(sw.ElapsedMilliseconds, CLng(Int32.MaxValue))
                Dim waitMs = CInt(Math.Max(1L, interval - elapsed))
                ' WaitOne returns True as soon as the token is cancelled, so a stop does not wait
                ' out the interval.
                If token.WaitHandle.WaitOne(waitMs) Then Exit While
            End While
        Finally
            _insideWorker = previousWorker

            Dim needStart = False
            SyncLock LifecycleLock
                ' Clears the fields only if they still belong to this worker, so a newer worker's
                ' source is not disposed.
                If ReferenceEquals(_cancelSource, source) Then
                    _cancelSource = Nothing
                    _workerTask = Nothing
                    Try
                        source.Dispose()
                    Catch ex As ObjectDisposedException
                    End Try
                End If
                ' Files registered while this worker was stopping would otherwise be left without
                ' polling, so a new worker is started if any active state remains.
                needStart = Volatile.Read(_shutdownRequested) = 0 AndAlso HasActiveStates()
            End SyncLock

            If needStart Then StartWorker()
        End Try
    End Sub

    ''' <summary>
    ''' Works on a copy of the map's values, so registrations or removals during a pass affect only
    ''' the next pass.
    ''' </summary>
    Private Sub RefreshAll(token As CancellationToken)
        token.ThrowIfCancellationRequested()
        Dim states = StateMap.Values.ToArray()
        If states.Length = 0 Then Exit Sub

        If states.Length = 1 OrElse MaxParallelism <= 1 Then
            For Each state In states
                token.ThrowIfCancellationRequested()
                RefreshState(state)
            Next
            Exit Sub
        End If

        Dim options As New ParallelOptions With {
            .MaxDegreeOfParallelism = Math.Max(1, MaxParallelism),
            .CancellationToken = token
        }

        ' Parallel.ForEach may run the body on thread-pool threads other than the worker thread,
        ' and each of those needs the per-thread marker set too. Cancellation through the options
        ' surfaces as OperationCanceledException in WorkerLoop.
        Parallel.ForEach(states, options, Sub(state)
                                              Dim previous = _insideWorker
                                              _insideWorker = True
                                              Try
                                                  RefreshState(state)
                                              Finally
                                                  _insideWorker = previous
                                              End Try
                                          End Sub)
    End Sub

    ''' <summary>
    ''' Runs from RegisterFile on the caller's thread and from the worker, so the zero-timeout
    ''' TryEnter skips a file whose refresh is already running rather than blocking. Exceptions
    ''' become a failure health while the previous data is kept, and the event is raised only after
    ''' the refresh lock is released.
    ''' </summary>
    Private Sub RefreshState(state As StrategyFileState)
        If state Is Nothing OrElse Volatile.Read(state.ActiveFlag) <> 1 Then Exit Sub

        Dim lockTaken As Boolean = False
        Dim refreshResult As RefreshResult = Nothing
        Try
            Monitor.TryEnter(state.RefreshLock, 0, lockTaken)
            If Not lockTaken Then Exit Sub
            ' Checked again under the lock because DeactivateState may have run between the first
            ' check and taking the lock.
            If Volatile.Read(state.ActiveFlag) <> 1 Then Exit Sub

            refreshResult = RefreshStateCoreLocked(state)
        Catch ex As UnauthorizedAccessException
            refreshResult = CreateFailureLocked(state, StrategyDataHealth.AccessDenied)
        Catch ex As IOException
            refreshResult = CreateFailureLocked(state, StrategyDataHealth.LockedOrUnavailable)
        Catch ex As DecoderFallbackException
            refreshResult = CreateFailureLocked(state, StrategyDataHealth.InvalidData)
        Catch
            refreshResult = CreateFailureLocked(state, StrategyDataHealth.Error)
        Finally
            If lockTaken Then Monitor.Exit(state.RefreshLock)
        End Try

        If refreshResult IsNot Nothing AndAlso refreshResult.Notification IsNot Nothing Then
            PublishDataIfActive(state, refreshResult.Notification)
        End If
    End Sub

    Private Function RefreshStateCoreLocked(state As StrategyFileState) As RefreshResult
        ' Read before the file is examined, so a deactivation or failure that raises the request
        ' version during this read forces the next refresh to read the file in full.
        Dim requestedVersion = Interlocked.Read(state.RefreshRequestVersion)

        Dim stamp As FileStamp = Nothing
        If Not TryGetFileStamp(state.FilePath, stamp) Then
            Return CreateFailureLocked(state, StrategyDataHealth.Missing)
        End If

        Dim current = Volatile.Read(state.PublishedSnapshot)
        Dim hasNewVersion = requestedVersion <> Interlocked.Read(state.ProcessedRefreshVersion)

        ' Fast path: same length and write time, and no pending request, so the file is not
        ' opened. ObservedLength is -1 until a read has been stored, so a new state always reads
        ' at least once.
        If current IsNot Nothing _
           AndAlso current.ObservedLength >= 0 _
           AndAlso Not hasNewVersion _
           AndAlso current.ObservedLength = stamp.Length _
           AndAlso current.ObservedWriteTimeUtc = stamp.LastWriteTimeUtc Then
            Return MarkSuccessfulCheckLocked(state, current, requestedVersion)
        End If

        Dim tail = ReadLatestValidLineFromFile(state.FilePath, state.Validator)

        Dim stampAfterRead As FileStamp = Nothing
        If Not TryGetFileStamp(state.FilePath, stampAfterRead) Then
            Return CreateFailureLocked(state, StrategyDataHealth.LockedOrUnavailable)
        End If

        ' The reader must observe one stable file version before changing the
        ' published value. Source events are notifications, not authority.
        Dim stampStable = SameStamp(stamp, stampAfterRead) AndAlso tail IsNot Nothing AndAlso tail.StreamLength = stamp.Length
        If Not stampStable Then
            Return CreateFailureLocked(state, StrategyDataHealth.LockedOrUnavailable)
        End If

        If tail Is Nothing OrElse tail.Status = TailReadStatus.NoValidRecord OrElse String.IsNullOrWhiteSpace(tail.LatestLine) Then
            ' No accepted line in the window keeps the previous data but marks it InvalidData.
            Return CommitStableInvalidLocked(state, stampAfterRead, requestedVersion, String.Empty)
        End If

        If tail.Status = TailReadStatus.ValidRecordWithInvalidNewerCandidate Then
            ' An accepted line exists but an unaccepted complete line follows it, so the accepted
            ' line is stored and the health is still InvalidData.
            Return CommitStableInvalidLocked(state, stampAfterRead, requestedVersion, tail.LatestLine)
        End If

        Return CommitStableValidLocked(state, tail.LatestLine, stampAfterRead, requestedVersion)
    End Function

    ''' <summary>
    ''' Refreshes the check time and recomputes staleness without raising an event. After an
    ''' InvalidData commit the stored stamp matches, so InvalidData and its failure count stay as
    ''' they are until the file changes.
    ''' </summary>
    Private Function MarkSuccessfulCheckLocked(state As StrategyFileState, current As StrategyDataSnapshot, requestedVersion As Long) As RefreshResult
        If current Is Nothing Then Return Nothing

        Dim failureCount = current.FailureCount
        If current.Health = StrategyDataHealth.Current Then failureCount = 0

        PublishSnapshotLocked(state, current.Data, current.Version, current.LastDataUpdateTimeUtc, current.LastValidSourceUpdateTimeUtc,
                              DateTime.UtcNow, current.Health, failureCount, current.ObservedLength, current.ObservedWriteTimeUtc)
        state.ProcessedRefreshVersion = requestedVersion
        Return Nothing
    End Function

    ''' <summary>
    ''' The version rises only when the text changes, while an event is also built when the file
    ''' recovers from a non-Current or stale state. For example, "A" at version 3 becoming "B" gives
    ''' version 4 and an event; "A" again after InvalidData keeps version 3 and still announces it.
    ''' </summary>
    Private Function CommitStableValidLocked(state As StrategyFileState, latestLine As String, stamp As FileStamp, requestedVersion As Long) As RefreshResult
        Dim current = Volatile.Read(state.PublishedSnapshot)
        If current Is Nothing Then Return Nothing

        Dim nowUtc = DateTime.UtcNow
        Dim version = current.Version
        Dim lastDataUpdate = current.LastDataUpdateTimeUtc
        Dim notification As UpdateNotification = Nothing

        Dim dataChanged = Not String.Equals(current.Data, latestLine, StringComparison.Ordinal)
        Dim healthChanged = current.Health <> StrategyDataHealth.Current OrElse current.IsStale

        If dataChanged Then
            version += 1
            lastDataUpdate = nowUtc
        End If

        If dataChanged OrElse healthChanged Then
            notification = New UpdateNotification With {
                .FilePath = state.FilePath,
                .Data = latestLine,
                .Version = version
            }
        End If

        Dim sourceUpdate = stamp.LastWriteTimeUtc
        ' A write time of DateTime.MinValue would make ComputeIsStale report the data as stale at
        ' once, so the current time is used instead.
        If sourceUpdate = DateTime.MinValue Then sourceUpdate = nowUtc

        state.ProcessedRefreshVersion = requestedVersion
        PublishSnapshotLocked(state, latestLine, version, lastDataUpdate, sourceUpdate,
                       nowUtc, StrategyDataHealth.Current, 0, stamp.Length, stamp.LastWriteTimeUtc)

        Return New RefreshResult With {
            .Notification = notification
        }
    End Function

    ''' <summary>
    ''' Records the new stamp so the fast path applies until the file changes again, and keeps
    ''' LastValidSourceUpdateTimeUtc. For example, with "A" at version 2 and a tail of valid "B"
    ''' followed by garbage, it stores "B" at version 3 as InvalidData and raises no event.
    ''' </summary>
    Private Function CommitStableInvalidLocked(state As StrategyFileState, stamp As FileStamp, requestedVersion As Long,
       fallbackData As String) As RefreshResult
        Dim current = Volatile.Read(state.PublishedSnapshot)
        If current Is Nothing Then Return Nothing

        Dim nowUtc = DateTime.UtcNow
        Dim data = current.Data
        Dim version = current.Version
        Dim lastDataUpdate = current.LastDataUpdateTimeUtc

        If Not String.IsNullOrWhiteSpace(fallbackData) AndAlso Not String.Equals(data, fallbackData, StringComparison.Ordinal) Then
            data = fallbackData
            version += 1
            lastDataUpdate = nowUtc
        End If

        state.ProcessedRefreshVersion = requestedVersion
        PublishSnapshotLocked(state, data, version, lastDataUpdate, current.LastValidSourceUpdateTimeUtc,
                       nowUtc, StrategyDataHealth.InvalidData, current.FailureCount + 1, stamp.Length, stamp.LastWriteTimeUtc)

        Return New RefreshResult()
    End Function

    ''' <summary>
    ''' Keeps the previously observed stamp and data and only changes the health and failure count.
    ''' </summary>
    Private Function CreateFailureLocked(state As StrategyFileState, health As StrategyDataHealth) As RefreshResult
        Dim current = Volatile.Read(state.PublishedSnapshot)
        If current Is Nothing Then Return Nothing

        ' Do not let unstable or unavailable content become a successful check.
        ' The next healthy refresh must re-read the stamp and data from scratch.
        state.RefreshRequestVersion = Interlocked.Increment(state.RefreshRequestVersion)
        PublishSnapshotLocked(state, current.Data, current.Version, current.LastDataUpdateTimeUtc, current.LastValidSourceUpdateTimeUtc,
                              DateTime.UtcNow, health, current.FailureCount + 1, current.ObservedLength, current.ObservedWriteTimeUtc)
        Return New RefreshResult()
    End Function

    ''' <summary>
    ''' Builds a new snapshot rather than changing the old one, and Volatile.Write lets lock-free
    ''' readers in GetSnapshot see it only once it is fully built. Null data becomes empty and
    ''' negative counts become 0.
    ''' </summary>
    Private Sub PublishSnapshotLocked(state As StrategyFileState, data As String, version As Long, lastDataUpdateUtc As DateTime,
                                      lastSourceUpdateUtc As DateTime, lastCheckUtc As DateTime, health As StrategyDataHealth,
                                      failureCount As Integer, observedLength As Long,
                                      observedWriteTimeUtc As DateTime)
        Dim snapshot = New StrategyDataSnapshot(
            If(data, String.Empty),
            version,
            lastDataUpdateUtc,
            lastSourceUpdateUtc,
            lastCheckUtc,
            health,
            ComputeIsStale(health, lastSourceUpdateUtc),
            Math.Max(0, failureCount),
            observedLength,
            observedWriteTimeUtc)

        Volatile.Write(state.PublishedSnapshot, snapshot)
    End Sub

    ''' <summary>
    ''' First blocks events and invalidates pending requests under NotificationLock. It then waits
    ''' on RefreshLock for any refresh in progress, so the Stopped snapshot is the last one written.
    ''' </summary>
    Private Sub DeactivateState(state As StrategyFileState)
        If state Is Nothing Then Exit Sub

        SyncLock state.NotificationLock
            Interlocked.Exchange(state.ActiveFlag, 0)
            Interlocked.Increment(state.RefreshRequestVersion)
        End SyncLock

        SyncLock state.RefreshLock
            Dim current = Volatile.Read(state.PublishedSnapshot)
            If current Is Nothing Then Exit Sub

            PublishSnapshotLocked(state, current.Data, current.Version, current.LastDataUpdateTimeUtc, current.LastValidSourceUpdateTimeUtc,
                       DateTime.UtcNow, StrategyDataHealth.Stopped, current.FailureCount,
                       current.ObservedLength, current.ObservedWriteTimeUtc)
        End SyncLock
    End Sub

    ''' <summary>
    ''' A file of length 0 reports no record, with StreamLength 0. A short read also reports no
    ''' record, so the caller treats the window as holding no valid line.
    ''' </summary>
    Private Function ReadLatestValidLineFromFile(filePath As String, validator As Func(Of String, Boolean)) As TailReadResult
        ' This method only scans a bounded tail window and re-reads the recent tail
        ' on every refresh because strategy files have one compact latest line.
        Dim result As New TailReadResult()

        Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read,
                                       FileShare.Read Or FileShare.Write Or FileShare.Delete,
                                       bufferSize:=4096, options:=FileOptions.RandomAccess)

            Dim length = stream.Length
            result.StreamLength = length
            If length <= 0 Then Return result

            ' For example, a 50,000-byte file with MaxTailBytes 16384 reads bytes 33,616 to
            ' 49,999, and the first line in that window is treated as cut off.
            Dim tailLimit = Math.Max(1024, MaxTailBytes)
            Dim readBytes As Integer = CInt(Math.Min(length, CLng(tailLimit)))
            Dim readStart As Long = length - readBytes
            stream.Seek(readStart, SeekOrigin.Begin)

            Dim buffer = New Byte(readBytes - 1) {}
            Dim read = ReadFully(stream, buffer)
            If read <> buffer.Length Then Return result

            Dim tail = FindLatestValidLine(buffer, read, readStart = 0, validator)
            tail.StreamLength = length
            Return tail
        End Using
    End Function

    ''' <summary>
    ''' Splitting on CR and LF bytes never cuts a UTF-8 character, because those byte values never
    ''' occur inside a multi-byte sequence. For example, with "A\nB\nxx\n" and a validator that
    ''' accepts A and B, it returns "B" with ValidRecordWithInvalidNewerCandidate.
    ''' </summary>
    Private Function FindLatestValidLine(buffer As Byte(), validLength As Integer, startsAtFileBeginning As Boolean,
                                         validator As Func(Of String, Boolean)) As TailReadResult
        ' Scan from the tail window backward and keep the newest valid single line.
        ' Any newer invalid complete line makes the visible state InvalidData, while the
        ' previous valid line remains available as the last successful data snapshot.
        Dim result As New TailReadResult With {
            .Status = TailReadStatus.NoValidRecord
        }

        If buffer Is Nothing OrElse validLength <= 0 Then Return result

        Dim index = validLength - 1
        ' Skips trailing CR and LF bytes, so a final newline or a CRLF pair does not count as an
        ' empty line.
        While index >= 0 AndAlso IsNewLineByte(buffer(index))
            index -= 1
        End While

        Dim invalidNewerCandidate As Boolean = False

        While index >= 0
            Dim scan = index
            While scan >= 0 AndAlso Not IsNewLineByte(buffer(scan))
                scan -= 1
            End While

            Dim lineStart = scan + 1
            Dim lineLength = index - lineStart + 1
            Dim startsAtWindowChop = lineStart = 0 AndAlso Not startsAtFileBeginning

            ' A line that reaches the window start may begin before the window, so it is never
            ' validated. Because it is always the oldest line scanned, it can only end the search
            ' without a result.
            If lineLength > 0 AndAlso startsAtWindowChop Then
                invalidNewerCandidate = True
            ElseIf lineLength > 0 Then
                Dim candidate As String = Nothing
                Try
                    candidate = StrategyEncoding.GetString(buffer, lineStart, lineLength).Trim()
                Catch ex As DecoderFallbackException
                    candidate = Nothing
                End Try

                If candidate Is Nothing Then
                    invalidNewerCandidate = True
                Else
                    candidate = RemoveLeadingBom(candidate)

                    ' Lines that are blank after trimming are skipped without marking a newer
                    ' invalid candidate.
                    If candidate.Length > 0 AndAlso IsCandidateValid(candidate, validator) Then
                        result.LatestLine = candidate
                        result.Status = If(invalidNewerCandidate, TailReadStatus.ValidRecordWithInvalidNewerCandidate, TailReadStatus.ValidRecord)
                        Return result
                    ElseIf candidate.Length > 0 Then
                        invalidNewerCandidate = True
                    End If
                End If
            End If

            index = scan - 1
            While index >= 0 AndAlso IsNewLineByte(buffer(index))
                index -= 1
            End While
        End While

        Return result
    End Function

    ''' <summary>
    ''' A validator that throws counts as rejecting the line, so a faulty validator cannot stop a
    ''' refresh.
    ''' </summary>
    Private Function IsCandidateValid(candidate As String, validator As Func(Of String, Boolean)) As Boolean
        Try
            Return validator.Invoke(candidate)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' UTF8Encoding.GetString keeps a byte-order mark at the start of the file as U+FEFF, so it is
    ''' removed here and the rest trimmed again.
    ''' </summary>
    Private Function RemoveLeadingBom(value As String) As String
        If Not String.IsNullOrEmpty(value) AndAlso value(0) = ChrW(&HFEFF) Then
            Return value.Substring(1).Trim()
        End If
        Return value
    End Function

    Private Function IsNewLineByte(value As Byte) As Boolean
        Return value = &H0A AndAlso True OrElse value = &H0D AndAlso True
    End Function

    ''' <summary>
    ''' FileStream.Read may return fewer bytes than asked for, so reads repeat until the buffer is
    ''' full or the stream ends. The count returned can be short if the file shrank.
    ''' </summary>
    Private Function ReadFully(stream As FileStream, buffer As Byte()) As Integer
        Dim total As Integer = 0
        While total < buffer.Length
            Dim read = stream.Read(buffer, total, buffer.Length - total)
            If read <= 0 Then Exit While
            total += read
        End While
        Return total
    End Function

    ''' <summary>
    ''' A state found but already deactivated is removed only if that same instance is still in the
    ''' map, because the key-and-value Remove checks both. The loop then retries, so a newer state
    ''' added by another thread is never removed.
    ''' </summary>
    Private Function GetOrCreateActiveState(fullPath As String, validator As Func(Of String, Boolean)) As StrategyFileState
        While True
            Dim state = StateMap.GetOrAdd(fullPath, Function(key) New StrategyFileState(key, validator))
            If Volatile.Read(state.ActiveFlag) = 1 Then Return state
            DirectCast(StateMap, ICollection(Of KeyValuePair(Of String, StrategyFileState))).Remove(New KeyValuePair(Of String, StrategyFileState)(fullPath, state))
        End While
    End Function

    Private Function GetActiveState(filePath As String) As StrategyFileState
        Dim fullPath = NormalizePath(filePath)
        If fullPath = String.Empty Then Return Nothing

        Dim state As StrategyFileState = Nothing
        If StateMap.TryGetValue(fullPath, state) AndAlso Volatile.Read(state.ActiveFlag) = 1 Then
            Return state
        End If

        Return Nothing
    End Function

    Private Function HasActiveStates() As Boolean
        For Each state In StateMap.Values
            If Volatile.Read(state.ActiveFlag) = 1 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Any health other than Current is always stale. For example, with MaxStaleSeconds 30 a write
    ''' 45 s ago is stale, while a write time in the future is not.
    ''' </summary>
    Private Function ComputeIsStale(health As StrategyDataHealth, sourceUpdateUtc As DateTime) As Boolean
        If health <> StrategyDataHealth.Current Then Return True
        If MaxStaleSeconds <= 0 Then Return False
        If sourceUpdateUtc = DateTime.MinValue Then Return True

        Dim age = DateTime.UtcNow.Subtract(sourceUpdateUtc)
        If age < TimeSpan.Zero Then Return False
        Return age.TotalSeconds > MaxStaleSeconds
    End Function

    Private Structure FileStamp
        Public Length As Long
        Public LastWriteTimeUtc As DateTime
    End Structure

    Private Function SameStamp(first As FileStamp, second As FileStamp) As Boolean
        Return first.Length = second.Length AndAlso
               first.LastWriteTimeUtc = second.LastWriteTimeUtc
    End Function

    ''' <summary>
    ''' Shared by the refresh, notification and lifecycle code. Plain fields are read and written
    ''' through Volatile and Interlocked, and PublishedSnapshot is always replaced, never changed in
    ''' place.
    ''' </summary>
    Private NotInheritable Class StrategyFileState
        Public ReadOnly FilePath As String
        Public ReadOnly Validator As Func(Of String, Boolean)
        Public ReadOnly RefreshLock As New Object()
        Public ReadOnly NotificationLock As New Object()

        Public ActiveFlag As Integer = 1
        Public InitialRefreshStarted As Integer = 0
        ''' <summary>
        ''' Starts one above ProcessedRefreshVersion, so the first refresh always counts as a new
        ''' request.
        ''' </summary>
        Public RefreshRequestVersion As Long = 1
        Public ProcessedRefreshVersion As Long
        Public PublishedSnapshot As StrategyDataSnapshot

        Public Sub New(filePath As String, validator As Func(Of String, Boolean))
            Me.FilePath = filePath
            Me.Validator = validator
            ' The initial snapshot is Uninitialized and stale with ObservedLength -1, which keeps
            ' the first refresh off the fast path.
            Me.PublishedSnapshot = New StrategyDataSnapshot(String.Empty, 0, DateTime.MinValue, DateTime.MinValue, DateTime.MinValue,
                       StrategyDataHealth.Uninitialized, True, 0, -1L, DateTime.MinValue)
        End Sub
    End Class

    Private NotInheritable Class TailReadResult
        Public Status As TailReadStatus
        Public LatestLine As String = String.Empty
        Public StreamLength As Long
    End Class

    Private NotInheritable Class UpdateNotification
        Public FilePath As String = String.Empty
        Public Data As String = String.Empty
        Public Version As Long
    End Class

    Private NotInheritable Class RefreshResult
        Public Notification As UpdateNotification
    End Class

    ''' <summary>
    ''' The resolved full path is the map key; a path that GetFullPath rejects becomes empty, and
    ''' callers treat it as not registrable.
    ''' </summary>
    Private Function NormalizePath(filePath As String) As String
        If String.IsNullOrWhiteSpace(filePath) Then Return String.Empty

        Try
            Return Path.GetFullPath(filePath)
        Catch
            Return String.Empty
        End Try
    End Function

    Private Function TryGetFileStamp(filePath As String, ByRef stamp As FileStamp) As Boolean
        stamp = Nothing

        ' FileInfo.Refresh reads the file's attributes again now instead of using values cached
        ' earlier; a missing file reports Missing.
        Dim info As New FileInfo(filePath)
        info.Refresh()
        If Not info.Exists Then Return False

        stamp.Length = info.Length
        stamp.LastWriteTimeUtc = info.LastWriteTimeUtc
        Return True
    End Function

End Module

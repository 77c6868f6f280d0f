' Polls a bridge HTTP API for the signal sources this session may receive and keeps one channel
' object per source key, starting each channel's own connection task and retiring channels whose
' source no longer appears. RunAsync drives the loop: DiscoverAsync fetches the list,
' GetSourceDiscoveries reshapes it, and RetireAbsentChannels and PrepareChannel reconcile the
' channel dictionary. Between passes the loop waits for a connection to end, a debounced change
' notice or a scheduled start-time refresh. Channels call back through the Friend members to apply
' batches, write logs and signal source changes. Status messages are gated by start and stop flags
' and by a generation counter that each suspension advances.
Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public NotInheritable Class FenvodexBridgeReceiver
    ''' <summary>
    ''' Caps the discoveries taken from one reply; distinct entries after the fifth are ignored.
    ''' </summary>
    Public Const MaximumSources As Integer = 5
    Public Const AccessChangedNotice As String = "接收資格已變更，已停止接收此來源訊號。"
    ''' <summary>
    ''' Used as the client's MaxResponseContentBufferSize, so a larger buffered body fails the
    ''' request instead of being read.
    ''' </summary>
    Private Const MaximumHttpResponseBytes As Long = 256 * 1024
    Private ReadOnly _http As HttpClient
    Private ReadOnly _api As Uri
    Private ReadOnly _sessionToken As String
    Private ReadOnly _apply As Func(Of FenvodexBridgeSourceChannel, FenvodexBridgeBatch, CancellationToken, Task)
    Private ReadOnly _log As Action(Of FenvodexBridgeSourceChannel, String)
    Private ReadOnly _sourceNameChanged As Func(Of FenvodexBridgeSourceChannel, String, CancellationToken, Task)
    ''' <summary>
    ''' Keyed by ToSourceKey output, case-insensitively, and guarded by _channelGate; other code
    ''' reads it only through copies.
    ''' </summary>
    Private ReadOnly _channels As New Dictionary(Of String, FenvodexBridgeSourceChannel)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _channelGate As New Object
    ''' <summary>
    ''' Copied into newly created channels and used to show the receiver-wide interruption message
    ''' only once.
    ''' </summary>
    Private _connectionInterrupted As Boolean
    ''' <summary>
    ''' Cancelled by Stop; its token goes to HTTP requests and waits so they end when the receiver
    ''' stops.
    ''' </summary>
    Private ReadOnly _stop As New CancellationTokenSource
    ''' <summary>
    ''' This and _stopped are 0/1 flags flipped with Interlocked.Exchange, so RunAsync and Stop each
    ''' take effect once.
    ''' </summary>
    Private _started As Integer
    Private _stopped As Integer
    Private ReadOnly _allowLoopback As Boolean
    ''' <summary>
    ''' Set to 1 when RunAsync starts and back to 0 by any suspension; an Integer so Volatile reads
    ''' and writes apply.
    ''' </summary>
    Private _canReportStatus As Integer
    ''' <summary>
    ''' Advanced on each suspension; a caller holding an older value then fails IsCurrent.
    ''' </summary>
    Private _notificationGeneration As Long
    ''' <summary>
    ''' Latched true once the multi-source endpoint is missing or rejects the station; discovery
    ''' then uses the single-source endpoint and RunAsync returns after one pass.
    ''' </summary>
    Private _singleSourceOnly As Boolean
    Private Const SourcesChangedDelayMilliseconds As Long = 2000
    ''' <summary>
    ''' Monotonic clock; every due time held in fields is milliseconds on this stopwatch, not wall
    ''' time.
    ''' </summary>
    Private ReadOnly _clock As Stopwatch = Stopwatch.StartNew()
    Private ReadOnly _sourcesChangedGate As New Object
    ''' <summary>
    ''' Only the step from zero matters: it stamps _sourcesChangedAt, so the 2000 ms debounce counts
    ''' from the first change of a burst.
    ''' </summary>
    Private _sourcesChangedCount As Integer
    Private _sourcesChangedAt As Long
    ''' <summary>
    ''' Completed by NotifySourcesChanged and replaced only after it has fired, so a waiter never
    ''' holds a signal that can no longer complete; continuations run off the notifying thread.
    ''' </summary>
    Private _sourcesChangedSignal As New TaskCompletionSource(Of Boolean)(TaskCreationOptions.RunContinuationsAsynchronously)
    Private Const StartRefreshOffsetMilliseconds As Long = 5000
    Private Const NotStartedRetryMilliseconds As Long = 60000
    Private Const MaximumNotStartedRetries As Integer = 5
    ''' <summary>
    ''' Stopwatch time at which not-started sources should be rediscovered; 0 means nothing is
    ''' scheduled.
    ''' </summary>
    Private _startRefreshAt As Long
    ''' <summary>
    ''' Keyed by the "N"-form id joined with the raw start-time text, so a changed start time
    ''' restarts the count.
    ''' </summary>
    Private _notStartedRetries As New Dictionary(Of String, Integer)(StringComparer.Ordinal)

    Public Sub New(apiBaseUrl As String, sessionToken As String, apply As Func(Of FenvodexBridgeSourceChannel, FenvodexBridgeBatch, CancellationToken, Task), log As Action(Of FenvodexBridgeSourceChannel, String), Optional allowLoopback As Boolean = False, Optional sourceNameChanged As Func(Of FenvodexBridgeSourceChannel, String, CancellationToken, Task) = Nothing)
        ' Trailing slashes are trimmed and exactly one appended, so relative paths such as
        ' "api/v1/..." resolve beneath the base path instead of replacing its last segment.
        _api = New Uri(apiBaseUrl.TrimEnd("/"c) + "/")
        ' Must be set before CheckEndpoint, which reads it.
        _allowLoopback = allowLoopback
        CheckEndpoint(_api, webSocket:=False)
        If String.IsNullOrWhiteSpace(sessionToken) Then Throw New ArgumentException("尚未取得橋接器收訊資格。")
        _sessionToken = sessionToken
        _apply = apply
        _log = log
        _sourceNameChanged = sourceNameChanged
        ' With redirects off, a 3xx reply comes back as is and then fails EnsureSuccessStatusCode;
        ' each request times out after 10 seconds.
        _http = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.Timeout = TimeSpan.FromSeconds(10), .MaxResponseContentBufferSize = MaximumHttpResponseBytes}
    End Sub

    Public ReadOnly Property CanReportStatus As Boolean
        Get
            ' Stop and any suspension both switch reporting off, and neither state is undone
            ' later.
            Return Volatile.Read(_stopped) = 0 AndAlso Volatile.Read(_canReportStatus) = 1
        End Get
    End Property

    Public ReadOnly Property NotificationGeneration As Long
        Get
            ' Interlocked.Read keeps the 64-bit read atomic on 32-bit processes.
            Return Threading.Interlocked.Read(_notificationGeneration)
        End Get
    End Property

    Public ReadOnly Property ActiveSourceCount As Integer
        Get
            SyncLock _channelGate
                Return _channels.Count
            End SyncLock
        End Get
    End Property

    Public Function GetActiveSourceKeys() As HashSet(Of String)
        SyncLock _channelGate
            ' Returns a copy so the caller can enumerate it without holding the lock.
            Return New HashSet(Of String)(_channels.Keys, StringComparer.OrdinalIgnoreCase)
        End SyncLock
    End Function

    ''' <summary>
    ''' A notice generation counts only while the receiver runs and no suspension has advanced it.
    ''' </summary>
    Public Function IsCurrent(generation As Long) As Boolean
        Return Volatile.Read(_stopped) = 0 AndAlso generation = Threading.Interlocked.Read(_notificationGeneration)
    End Function

    Private Sub SuspendStatusNotifications()
        Volatile.Write(_canReportStatus, 0)
        Threading.Interlocked.Increment(_notificationGeneration)
    End Sub

    Public Sub [Stop]()
        ' The exchange makes repeated calls return at once.
        If Threading.Interlocked.Exchange(_stopped, 1) <> 0 Then Return
        SuspendStatusNotifications()
        ' Channels are stopped from a copy, outside the lock, before the shared token is
        ' cancelled.
        For Each channel In SnapshotChannels()
            channel.Stop()
        Next
        Try
            ' A disposed token source is tolerated here.
            _stop.Cancel()
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ''' <summary>
    ''' In single-source mode the reply itself is the only discovery. Otherwise each "sources" entry
    ''' is reshaped into that same single-source form, with the reply-level webSocketUrl shared by
    ''' all, so later steps read one format. A missing or empty list, a non-object entry or an
    ''' unparsable id throws, which RunAsync treats as a failed discovery. Duplicates keep the
    ''' first: ids A, A, B give two discoveries.
    ''' </summary>
    Private Function GetSourceDiscoveries(reply As JObject) As List(Of JObject)
        Dim discoveries As New List(Of JObject)
        If _singleSourceOnly Then
            discoveries.Add(reply)
            Return discoveries
        End If
        Dim sources = TryCast(reply("sources"), JArray)
        If sources Is Nothing OrElse sources.Count = 0 Then Throw New InvalidDataException("來源清單格式錯誤。")
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each source In sources
            ' Counts accepted entries only, so skipped duplicates do not use up the cap.
            If discoveries.Count = MaximumSources Then Exit For
            Dim wire = TryCast(source, JObject)
            If wire Is Nothing Then Throw New InvalidDataException("來源清單格式錯誤。")
            If Not seen.Add(ToSourceKey(CStr(wire("id")))) Then Continue For
            discoveries.Add(New JObject From {
                New JProperty("status", "assigned"),
                New JProperty("source", New JObject From {
                    New JProperty("id", wire("id")),
                    New JProperty("name", wire("name")),
                    New JProperty("accessEndsAt", wire("accessEndsAt"))
                }),
                New JProperty("connectionTicket", wire("connectionTicket")),
                New JProperty("webSocketUrl", reply("webSocketUrl"))
            })
        Next
        Return discoveries
    End Function

    ''' <summary>
    ''' Any Guid text form maps to 32 lowercase hex digits without hyphens, so braced and hyphenated
    ''' spellings of one id share a key; non-Guid text throws.
    ''' </summary>
    Public Shared Function ToSourceKey(sourceId As String) As String
        Dim id As Guid
        If Not Guid.TryParse(sourceId, id) Then Throw New InvalidDataException("來源資料格式錯誤。")
        Return id.ToString("N")
    End Function

    ''' <summary>
    ''' Channels whose key is absent from this discovery are retired. Per-source messages are
    ''' written only in multi-source mode and when more than one channel existed beforehand.
    ''' </summary>
    Private Sub RetireAbsentChannels(reply As JObject, discoveries As List(Of JObject))
        Dim present As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each discovery In discoveries
            present.Add(ToSourceKey(CStr(discovery("source")("id"))))
        Next
        Dim existing = SnapshotChannels()
        Dim reportRetirement = Not _singleSourceOnly AndAlso existing.Count > 1
        ' Nothing when the reply lacks the array; DescribeAbsentSource then falls back to the
        ' ended-access wording.
        Dim unavailable = TryCast(reply("unavailableSources"), JArray)
        For Each channel In existing
            If present.Contains(channel.SourceKey) Then Continue For
            ' 已完成的舊連線必須先處理退場事件，才能提交中斷旗標。
            If channel.ConnectionTask IsNot Nothing AndAlso channel.ConnectionTask.IsCompleted Then FinishConnection(channel)
            ' Once set here, the receiver-wide flag is passed into channels created later.
            If channel.ConnectionInterrupted Then _connectionInterrupted = True
            If reportRetirement Then Report(DescribeAbsentSource(channel, unavailable))
            RetireChannel(channel)
        Next
    End Sub

    ''' <summary>
    ''' Three outcomes: no list gives ended access, a list without this source gives changed access,
    ''' and a matching entry is described from its own fields.
    ''' </summary>
    Private Shared Function DescribeAbsentSource(channel As FenvodexBridgeSourceChannel, unavailable As JArray) As String
        If unavailable Is Nothing Then Return channel.DescribeEndedAccess()
        Dim current = FindUnavailableSource(unavailable, channel.SourceKey)
        Return If(current Is Nothing, channel.DescribeAccessChanged(), channel.DescribeUnavailableSource(current))
    End Function

    ''' <summary>
    ''' Compares parsed Guids in "N" form so differently formatted ids still match; non-object
    ''' entries, non-string ids and unparsable ids are skipped.
    ''' </summary>
    Private Shared Function FindUnavailableSource(unavailable As JArray, sourceKey As String) As JObject
        For Each item In unavailable
            Dim entry = TryCast(item, JObject)
            Dim id = If(entry Is Nothing, Nothing, ReadWireString(entry("id")))
            Dim current As Guid
            If id IsNot Nothing AndAlso Guid.TryParse(id, current) AndAlso String.Equals(current.ToString("N"), sourceKey, StringComparison.OrdinalIgnoreCase) Then Return entry
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Only JSON string tokens count; a number or null yields Nothing rather than converted text.
    ''' </summary>
    Friend Shared Function ReadWireString(token As JToken) As String
        If token Is Nothing OrElse token.Type <> JTokenType.String Then Return Nothing
        Return CStr(token)
    End Function

    ''' <summary>
    ''' Finds or creates the channel under the lock, reporting creation through the ByRef flag.
    ''' Returns Nothing while the channel's previous connection still runs, so RunAsync leaves that
    ''' channel alone this pass.
    ''' </summary>
    Private Function PrepareChannel(discovery As JObject, ByRef created As Boolean) As FenvodexBridgeSourceChannel
        Dim sourceId = CStr(discovery("source")("id"))
        Dim sourceKey = ToSourceKey(sourceId)
        Dim channel As FenvodexBridgeSourceChannel = Nothing
        SyncLock _channelGate
            ' Checked inside the lock that Stop's copy also takes, so a channel is either added
            ' before that copy and stopped with it, or not added at all.
            If Volatile.Read(_stopped) <> 0 Then Throw New OperationCanceledException(_stop.Token)
            If Not _channels.TryGetValue(sourceKey, channel) Then
                channel = New FenvodexBridgeSourceChannel(Me, sourceKey, _connectionInterrupted)
                _channels.Add(sourceKey, channel)
                created = True
            End If
        End SyncLock
        If channel.ConnectionTask IsNot Nothing Then
            If Not channel.ConnectionTask.IsCompleted Then Return Nothing
            ' 剛完成的舊 WebSocket 必須先結束自己的意願，否則晚到的停線訊息會伴隨準備下一個連線而被丟棄。
            FinishConnection(channel)
        End If
        channel.PrepareConnection(sourceId, CStr(discovery("source")("name")))
        channel.PendingDiscovery = discovery
        Return channel
    End Function

    ''' <summary>
    ''' Called by channels. Ignored after Stop; the signal is completed outside the lock, and
    ''' TrySetResult tolerates repeat completions.
    ''' </summary>
    Friend Sub NotifySourcesChanged()
        Dim signal As TaskCompletionSource(Of Boolean)
        SyncLock _sourcesChangedGate
            If Volatile.Read(_stopped) <> 0 Then Return
            If _sourcesChangedCount = 0 Then _sourcesChangedAt = _clock.ElapsedMilliseconds
            _sourcesChangedCount += 1
            signal = _sourcesChangedSignal
        End SyncLock
        signal.TrySetResult(True)
    End Sub

    ''' <summary>
    ''' Runs at the start of each discovery, which covers any pending change or start refresh;
    ''' ScheduleStartRefresh then sets the next refresh.
    ''' </summary>
    Private Sub ConsumeSourcesChanged()
        SyncLock _sourcesChangedGate
            _sourcesChangedCount = 0
            If _sourcesChangedSignal.Task.IsCompleted Then _sourcesChangedSignal = New TaskCompletionSource(Of Boolean)(TaskCreationOptions.RunContinuationsAsynchronously)
            _startRefreshAt = 0
        End SyncLock
    End Sub

    ''' <summary>
    ''' Only "not_started" entries with a parsable id and start time count. A future start schedules
    ''' a refresh 5 s after it and keeps the retry count; a start already passed for a tracked key
    ''' retries every 60 s, at most five times. Example: a start 30 s ahead gives 35000 ms; if the
    ''' source is still not started then, the count goes 0 to 1 with 60000 ms, and after reaching 5
    ''' the key stays tracked but schedules nothing.
    ''' </summary>
    Private Sub ScheduleStartRefresh(reply As JObject)
        Dim unavailable = TryCast(reply("unavailableSources"), JArray)
        Dim clock = DateTimeOffset.UtcNow
        Dim earliest As Long = Long.MaxValue
        Dim retryCounts As New Dictionary(Of String, Integer)(StringComparer.Ordinal)
        If unavailable IsNot Nothing Then
            For Each item In unavailable
                Dim source = TryCast(item, JObject)
                If source Is Nothing OrElse ReadWireString(source("status")) <> "not_started" Then Continue For
                Dim id = ReadWireString(source("id"))
                Dim startsText = ReadWireString(source("accessStartsAt"))
                Dim sourceId As Guid
                Dim startsAt As DateTimeOffset
                If id Is Nothing OrElse startsText Is Nothing OrElse Not Guid.TryParse(id, sourceId) OrElse Not DateTimeOffset.TryParse(startsText, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, startsAt) Then Continue For
                Dim retryKey = sourceId.ToString("N") & "|" & startsText
                Dim retries = 0
                If startsAt > clock Then
                    _notStartedRetries.TryGetValue(retryKey, retries)
                    retryCounts(retryKey) = retries
                    earliest = Math.Min(earliest, CLng(Math.Ceiling((startsAt - clock).TotalMilliseconds)) + StartRefreshOffsetMilliseconds)
                ElseIf _notStartedRetries.TryGetValue(retryKey, retries) Then
                    If retries < MaximumNotStartedRetries Then retryCounts(retryKey) = retries + 1 : earliest = Math.Min(earliest, NotStartedRetryMilliseconds) Else retryCounts(retryKey) = retries
                End If
            Next
        End If
        ' 本輪仍 not_started 的來源保留進度；不在啟動時間之前，且未超限的來源每分鐘重試，並繼續追蹤後續啟動時間。
        _notStartedRetries = retryCounts
        SyncLock _sourcesChangedGate
            ' Converted to stopwatch time; the earliest pending refresh wins, and 0 means none.
            _startRefreshAt = If(earliest = Long.MaxValue, 0, _clock.ElapsedMilliseconds + earliest)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns True when any completed connection ended normally; every completed connection is
    ''' finished either way.
    ''' </summary>
    Private Function CollectEndedSources() As Boolean
        Dim endedAccess As Boolean
        For Each channel In SnapshotChannels()
            If channel.ConnectionTask Is Nothing OrElse Not channel.ConnectionTask.IsCompleted Then Continue For
            ' The call sits left of OrElse so it still runs for later channels after one has
            ' returned True.
            endedAccess = FinishConnection(channel) OrElse endedAccess
        Next
        Return endedAccess
    End Function

    ' 連線正常結束時才回傳 True，讓外層重新發現可用來源。
    Private Function FinishConnection(channel As FenvodexBridgeSourceChannel) As Boolean
        ' ConnectionTask is cleared first so one completed task is never finished twice.
        Dim completed = channel.ConnectionTask
        channel.ConnectionTask = Nothing
        Dim endedAccess As Boolean
        Try
            completed.GetAwaiter().GetResult()
            endedAccess = True
        Catch ex As OperationCanceledException When _stop.IsCancellationRequested
            Throw
        Catch ex As UnauthorizedAccessException
            ' This suspends only that channel's notices; the receiver keeps running.
            channel.SuspendStatusNotifications()
        Catch ex As Exception
            channel.ReportInterrupted()
        End Try
        ' Runs for every outcome except the rethrow.
        channel.EndGeneration()
        Return endedAccess
    End Function

    ''' <summary>
    ''' After a failed discovery, completed connections are collected, then each channel without a
    ''' running connection reports an interruption.
    ''' </summary>
    Private Sub ReportDiscoveryInterrupted()
        CollectEndedSources()
        Dim channels = SnapshotChannels()
        Dim notifiable = False
        For Each channel In channels
            If channel.ConnectionTask IsNot Nothing Then Continue For
            channel.ReportInterrupted()
            notifiable = True
        Next
        ' When any channel exists, the interruption is left to the channels, so the receiver-wide
        ' message is skipped.
        If notifiable OrElse channels.Count > 0 Then Return
        ' The receiver-wide message is written only while the flag is still false, so repeated
        ' failures do not repeat it.
        If Not _connectionInterrupted Then
            Report("下單機與訊號雲端連線中斷，或資料尚未確認，正在重新連線。")
        End If
        _connectionInterrupted = True
    End Sub

    Private Sub RetireAllChannels()
        For Each channel In SnapshotChannels()
            RetireChannel(channel)
        Next
    End Sub

    ''' <summary>
    ''' Removes the entry only when it is this same instance, so a newer channel under the key is
    ''' kept. The stop source is released at once if no connection exists, otherwise after the task
    ''' finishes, with any fault written to debug output.
    ''' </summary>
    Private Sub RetireChannel(channel As FenvodexBridgeSourceChannel)
        SyncLock _channelGate
            Dim current As FenvodexBridgeSourceChannel = Nothing
            If _channels.TryGetValue(channel.SourceKey, current) AndAlso Object.ReferenceEquals(current, channel) Then _channels.Remove(channel.SourceKey)
        End SyncLock
        channel.Stop()
        Dim task = channel.ConnectionTask
        channel.ConnectionTask = Nothing
        If task Is Nothing Then
            channel.ReleaseStopSource()
        Else
            ' CancellationToken.None lets the continuation run even after Stop;
            ' ExecuteSynchronously runs it on the completing thread.
            task.ContinueWith(
                Sub(completed)
                    If completed.IsFaulted Then Debug.WriteLine("橋接器來源連線結束：" & completed.Exception.GetBaseException.Message)
                    channel.ReleaseStopSource()
                End Sub, CancellationToken.None, TaskContinuationOptions.ExecuteSynchronously, TaskScheduler.Default)
        End If
    End Sub

    ''' <summary>
    ''' A copy lets callers iterate and call into channels without holding the lock while others add
    ''' or remove.
    ''' </summary>
    Private Function SnapshotChannels() As List(Of FenvodexBridgeSourceChannel)
        SyncLock _channelGate
            Return New List(Of FenvodexBridgeSourceChannel)(_channels.Values)
        End SyncLock
    End Function

    Friend Function ApplyBatchAsync(channel As FenvodexBridgeSourceChannel, batch As FenvodexBridgeBatch, token As CancellationToken) As Task
        Return _apply(channel, batch, token)
    End Function

    Friend Function NotifySourceNameChangedAsync(channel As FenvodexBridgeSourceChannel, sourceName As String, token As CancellationToken) As Task
        ' The callback is optional; without it this is a completed no-op.
        If _sourceNameChanged Is Nothing Then Return Task.CompletedTask
        Return _sourceNameChanged(channel, sourceName, token)
    End Function

    Friend Sub WriteSourceLog(channel As FenvodexBridgeSourceChannel, message As String)
        _log(channel, message)
    End Sub

    ''' <summary>
    ''' DateParseHandling.None keeps date-like text as string tokens, which ReadWireString requires
    ''' and which keeps accessStartsAt text exact for retry keys.
    ''' </summary>
    Public Shared Function ParseWireJson(jsonText As String) As JObject
        Using textReader As New StringReader(jsonText)
            Using reader As New JsonTextReader(textReader) With {.DateParseHandling = DateParseHandling.None}
                Return JObject.Load(reader)
            End Using
        End Using
    End Function

    Public Shared Function ParseWireJson(jsonStream As Stream) As JObject
        ' The stream must be seekable because it is rewound to position 0 before reading.
        If jsonStream Is Nothing OrElse Not jsonStream.CanSeek Then Throw New ArgumentException("JSON 串流必須可重設。", NameOf(jsonStream))
        jsonStream.Position = 0
        ' Invalid UTF-8 throws, a byte-order mark can still switch the encoding, and leaveOpen
        ' leaves the stream to the caller.
        Using textReader As New StreamReader(jsonStream, New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False, throwOnInvalidBytes:=True), detectEncodingFromByteOrderMarks:=True, bufferSize:=4096, leaveOpen:=True)
            Using reader As New JsonTextReader(textReader) With {.DateParseHandling = DateParseHandling.None}
                Return JObject.Load(reader)
            End Using
        End Using
    End Function

    Private Sub Report(message As String)
        ' Blank messages and any message sent while reporting is off are dropped; others go to the
        ' log with no channel.
        If Not CanReportStatus OrElse String.IsNullOrWhiteSpace(message) Then Return
        _log(Nothing, message)
    End Sub

    ' 傳輸層自行驗證安全等級，避免日後新增連線點時遺漏此檢查；
    ' 本機測試端點只有在呼叫端明確允許時才可使用明文迴路連線。
    Friend Sub CheckEndpoint(endpoint As Uri, webSocket As Boolean)
        If endpoint.UserInfo.Length > 0 OrElse
           (endpoint.Scheme <> If(webSocket, "wss", "https") AndAlso
            (Not (_allowLoopback AndAlso endpoint.IsLoopback) OrElse
             endpoint.Scheme <> If(webSocket, "ws", "http"))) Then
            Throw New InvalidOperationException("訊號服務必須使用安全連線。")
        End If
    End Sub

    ''' <summary>
    ''' Each pass discovers, retires, prepares, launches and then collects ended connections. An
    ''' UnauthorizedAccessException from the pass retires every channel and ends the run.
    ''' Cancellation returns quietly only when Stop caused it; any other failure reports an
    ''' interruption and takes the backoff.
    ''' </summary>
    Public Async Function RunAsync() As Task
        ' One run per receiver; notices are on from here until a suspension or Stop.
        If Threading.Interlocked.Exchange(_started, 1) <> 0 Then Throw New InvalidOperationException("接收器已啟動。")
        Volatile.Write(_canReportStatus, 1)
        While Volatile.Read(_stopped) = 0
            Dim passed = False
            Try
                Dim discovery = Await DiscoverAsync().ConfigureAwait(False)
                ' DiscoverAsync gives Nothing for a refused session token.
                If discovery Is Nothing Then Throw New UnauthorizedAccessException()
                Dim discoveries = GetSourceDiscoveries(discovery)
                RetireAbsentChannels(discovery, discoveries)
                ScheduleStartRefresh(discovery)
                For Each item In discoveries
                    Dim created = False
                    Dim channel = PrepareChannel(item, created)
                    ' Only new channels start a generation here; an existing channel's generation
                    ' is ended in FinishConnection.
                    If created Then channel.StartGeneration()
                    ' Nothing means the previous connection is still running.
                    If channel Is Nothing Then Continue For
                    ' The task is stored, not awaited; FinishConnection or RetireChannel observes
                    ' it later.
                    channel.ConnectionTask = channel.RunAsync()
                Next
                CollectEndedSources()
                passed = True
            Catch ex As OperationCanceledException
                If _stop.IsCancellationRequested AndAlso Volatile.Read(_stopped) <> 0 Then Return
                Throw
            Catch ex As UnauthorizedAccessException
                SuspendStatusNotifications()
                RetireAllChannels()
                Return
            Catch ex As Exception
                ReportDiscoveryInterrupted()
            End Try
            ' In single-source mode the run ends after one pass, leaving the one connection
            ' running on its own.
            If _singleSourceOnly OrElse Volatile.Read(_stopped) <> 0 Then Return
            ' A full pass waits for a connection to end or a change or refresh to fall due, and a
            ' connection that ended normally is rediscovered at once. Otherwise the five-second
            ' backoff applies, cut short when a change or refresh falls due.
            If passed AndAlso Await WaitForSourceEndAsync().ConfigureAwait(False) Then Continue While
            ' The result is ignored; either way the loop rediscovers.
            Await DelayUnlessSourcesChangedAsync(Task.Delay(5000)).ConfigureAwait(False)
        End While
    End Function

    ''' <summary>
    ''' Pending changes are consumed before the request, so notices arriving during it count toward
    ''' the next round. A 404, or a 401 with "invalid_station", switches permanently to
    ''' single-source mode and falls through to the second request in the same call. Any other 401
    ''' suspends notices and returns Nothing; other failures throw.
    ''' </summary>
    Private Async Function DiscoverAsync() As Task(Of JObject)
        ConsumeSourcesChanged()
        If Not _singleSourceOnly Then
            Using req As New HttpRequestMessage(HttpMethod.[Get], New Uri(_api, "api/v1/bridge/my-signal-sources"))
                req.Headers.Authorization = New AuthenticationHeaderValue("Bearer", _sessionToken)
                Using response = Await _http.SendAsync(req, _stop.Token).ConfigureAwait(False)
                    ' The body is read only for 401, the one status whose error code matters.
                    Dim errorCode = If(response.StatusCode = Net.HttpStatusCode.Unauthorized, Await ReadErrorCodeAsync(response).ConfigureAwait(False), String.Empty)
                    If response.StatusCode = Net.HttpStatusCode.NotFound OrElse (response.StatusCode = Net.HttpStatusCode.Unauthorized AndAlso String.Equals(errorCode, "invalid_station", StringComparison.Ordinal)) Then
                        _singleSourceOnly = True
                    ElseIf response.StatusCode = Net.HttpStatusCode.Unauthorized Then
                        SuspendStatusNotifications()
                        Return Nothing
                    Else
                        response.EnsureSuccessStatusCode()
                        Return ParseWireJson(Await response.Content.ReadAsStringAsync().ConfigureAwait(False))
                    End If
                End Using
            End Using
        End If
        Using req As New HttpRequestMessage(HttpMethod.[Get], New Uri(_api, "api/v1/bridge/my-signal-source"))
            req.Headers.Authorization = New AuthenticationHeaderValue("Bearer", _sessionToken)
            Using response = Await _http.SendAsync(req, _stop.Token).ConfigureAwait(False)
                ' A 401 here is handled like one from the list endpoint; other failures throw from
                ' EnsureSuccessStatusCode.
                If response.StatusCode = Net.HttpStatusCode.Unauthorized Then
                    SuspendStatusNotifications()
                    Return Nothing
                Else
                    response.EnsureSuccessStatusCode()
                    Return ParseWireJson(Await response.Content.ReadAsStringAsync().ConfigureAwait(False))
                End If
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the string "error" field, or empty when it is missing, not a string, or the body is
    ''' not JSON.
    ''' </summary>
    Private Shared Async Function ReadErrorCodeAsync(response As HttpResponseMessage) As Task(Of String)
        Dim content = Await response.Content.ReadAsStringAsync().ConfigureAwait(False)
        Dim reply As JObject
        Try
            reply = ParseWireJson(content)
            Return If(reply("error") IsNot Nothing AndAlso reply("error").Type = JTokenType.String, CStr(reply("error")), String.Empty)
        Catch ex As JsonException
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Waits for any running connection to end, Stop, or a change or refresh to fall due. The
    ''' infinite delay finishes only on cancellation, so Stop wakes it; cancelling the linked source
    ''' ends the leftover waits. True makes RunAsync rediscover at once; False sends it to the
    ''' backoff, which returns at once if a change is already due.
    ''' </summary>
    Private Async Function WaitForSourceEndAsync() As Task(Of Boolean)
        Dim active As New List(Of Task)
        For Each channel In SnapshotChannels()
            If channel.ConnectionTask IsNot Nothing Then active.Add(channel.ConnectionTask)
        Next
        Using linked = CancellationTokenSource.CreateLinkedTokenSource(_stop.Token)
            active.Add(Task.Delay(-1, linked.Token))
            Dim sourceEvent = WaitSourcesChangedDueAsync(linked.Token)
            active.Add(sourceEvent)
            Await Task.WhenAny(active).ConfigureAwait(False)
            linked.Cancel()
        End Using
        _stop.Token.ThrowIfCancellationRequested()
        Return CollectEndedSources()
    End Function

    ''' <summary>
    ''' Exits normally at the earlier of two due times: 2000 ms after the first change of a burst,
    ''' once the signal has fired, or the scheduled start refresh. Example: a change at 10000 ms
    ''' gives 12000, and a refresh at 11500 makes it exit at 11500. With nothing due it waits on the
    ''' signal or token alone.
    ''' </summary>
    Private Async Function WaitSourcesChangedDueAsync(token As CancellationToken) As Task
        While True
            Dim dueAt As Long = Long.MaxValue
            Dim signal As Task
            SyncLock _sourcesChangedGate
                signal = _sourcesChangedSignal.Task
                ' The signal stays completed until the next discovery, so after the due time
                ' passes every later call exits at once.
                If signal.IsCompleted Then dueAt = _sourcesChangedAt + SourcesChangedDelayMilliseconds
                If _startRefreshAt > 0 Then dueAt = Math.Min(dueAt, _startRefreshAt)
            End SyncLock
            Dim remaining = If(dueAt = Long.MaxValue, dueAt, dueAt - _clock.ElapsedMilliseconds)
            If remaining <= 0 Then Exit While
            ' Waits are capped at one day so the value fits an Int32; the loop then recomputes.
            Dim waits As New List(Of Task) From {Task.Delay(If(remaining = Long.MaxValue, -1, CInt(Math.Min(remaining, 86400000))), token)}
            If Not signal.IsCompleted Then waits.Add(signal)
            Await Task.WhenAny(waits).ConfigureAwait(False)
            ' Cancellation exits by throwing, which the callers tell apart from a normal exit.
            token.ThrowIfCancellationRequested()
        End While
    End Function

    ''' <summary>
    ''' Returns True only when the due-time wait finished normally before the backoff ended; the
    ''' linked cancel ends whichever wait is left.
    ''' </summary>
    Private Async Function DelayUnlessSourcesChangedAsync(backoff As Task) As Task(Of Boolean)
        Dim sourceEvent As Task
        Using linked = CancellationTokenSource.CreateLinkedTokenSource(_stop.Token)
            sourceEvent = WaitSourcesChangedDueAsync(linked.Token)
            Await Task.WhenAny(backoff, sourceEvent).ConfigureAwait(False)
            linked.Cancel()
        End Using
        _stop.Token.ThrowIfCancellationRequested()
        Return sourceEvent.Status = TaskStatus.RanToCompletion
    End Function

End Class

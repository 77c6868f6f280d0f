' Keeps one WebSocket subscription to a single signal source and feeds its position batches to the
' owning receiver. ConnectAsync authenticates with the discovery ticket, then runs three tasks on
' one linked token: ReadAsync joins frames into JSON and queues them, ConsumeAsync checks order
' and versions and passes batches to the receiver's ApplyBatchAsync, and HeartbeatAsync pings and
' watches for silence. When any of the three ends, the generation counter moves so work tied to
' the old connection stops counting as current, and the rest are torn down. Readiness, expiry,
' last-frame time and stop state are shared across threads through Interlocked and Volatile, and a
' snapshot must precede any position, access or status message.
Imports System.Collections.Concurrent
Imports System.Globalization
Imports System.IO
Imports System.Net.WebSockets
Imports System.Threading
Imports Newtonsoft.Json.Linq

Public NotInheritable Class FenvodexBridgeSourceChannel
    ''' <summary>
    ''' Cap on one reassembled message: 512 * 1024 = 524,288 bytes, checked after each fragment so
    ''' an oversized message ends the connection.
    ''' </summary>
    Private Const MaximumWireMessageBytes As Integer = 512 * 1024
    ''' <summary>
    ''' Bounded capacity between reader and consumer; when full, ReadAsync's TryAdd fails and the
    ''' reader throws instead of waiting.
    ''' </summary>
    Private Const MaximumQueuedMessages As Integer = 32
    ''' <summary>
    ''' Limits entries in one snapshot and the distinct strategy names that position messages may
    ''' add during one connection.
    ''' </summary>
    Private Const MaximumStrategiesPerGeneration As Integer = 500

    Private ReadOnly _owner As FenvodexBridgeReceiver
    Private _publisherState As String = String.Empty
    ''' <summary>
    ''' Station whose publisher state is tracked; a different station id resets _publisherState and,
    ''' in PrepareConnection, suspends notifications.
    ''' </summary>
    Private _publisherStationId As String = String.Empty
    ''' <summary>
    ''' Set by ReportInterrupted and cleared after a snapshot syncs; it picks the wording of the
    ''' sync notice and keeps repeat interruptions silent.
    ''' </summary>
    Private _connectionInterrupted As Boolean
    Private ReadOnly _stop As New CancellationTokenSource()
    ''' <summary>
    ''' Moved by every connect, stop, StartGeneration, EndGeneration and connection end;
    ''' ConsumeAsync captures it and IsCurrent compares against it.
    ''' </summary>
    Private _generation As Long
    Private _ready As Integer
    ''' <summary>
    ''' UTC ticks of the access end from the latest snapshot or access message; it stays 0 until one
    ''' arrives, so IsCurrent is false before that.
    ''' </summary>
    Private _expires As Long
    ''' <summary>
    ''' UTC ticks of the last parsed message; seeded right after authentication.
    ''' </summary>
    Private _lastFrame As Long
    Private _stopped As Integer
    ''' <summary>
    ''' Ensures ReleaseStopSource disposes _stop at most once.
    ''' </summary>
    Private _stopReleased As Integer
    Private _sourceName As String = String.Empty
    Private _canReportStatus As Integer
    ''' <summary>
    ''' Incremented on each suspension, so anyone holding an earlier value can tell a suspension
    ''' happened since.
    ''' </summary>
    Private _notificationGeneration As Long
    Friend ConnectionTask As Task
    ''' <summary>
    ''' Read by RunAsync, so it must be set first; ConnectAsync takes the source id, socket URL and
    ''' ticket from it.
    ''' </summary>
    Friend PendingDiscovery As JObject

    Friend Sub New(owner As FenvodexBridgeReceiver, sourceKey As String, connectionInterrupted As Boolean)
        _owner = owner
        Me.SourceKey = sourceKey
        _connectionInterrupted = connectionInterrupted
    End Sub

    Public ReadOnly Property Receiver As FenvodexBridgeReceiver
        Get
            Return _owner
        End Get
    End Property

    Public ReadOnly Property SourceKey As String

    Public ReadOnly Property SourceName As String
        Get
            Return _sourceName
        End Get
    End Property

    Public ReadOnly Property IsReady As Boolean
        Get
            ' Needs both the snapshot flag and a current generation, so expiry or 30 seconds of
            ' silence makes this false while _ready is still 1.
            Return Volatile.Read(_ready) = 1 AndAlso IsCurrent(Interlocked.Read(_generation))
        End Get
    End Property

    Public ReadOnly Property CanReportStatus As Boolean
        Get
            Return Volatile.Read(_stopped) = 0 AndAlso Volatile.Read(_canReportStatus) = 1
        End Get
    End Property

    Public ReadOnly Property NotificationGeneration As Long
        Get
            Return Interlocked.Read(_notificationGeneration)
        End Get
    End Property

    Friend ReadOnly Property ConnectionInterrupted As Boolean
        Get
            Return _connectionInterrupted
        End Get
    End Property

    Friend Sub SuspendStatusNotifications()
        Volatile.Write(_canReportStatus, 0)
        Interlocked.Increment(_notificationGeneration)
    End Sub

    Public Function IsCurrent(generation As Long) As Boolean
        ' Four conditions: not stopped, same generation, access not ended, and a frame within 30
        ' seconds; for example, a frame 31 seconds old makes a matching generation fail.
        Return Volatile.Read(_stopped) = 0 AndAlso generation = Interlocked.Read(_generation) AndAlso DateTime.UtcNow.Ticks < Interlocked.Read(_expires) AndAlso DateTime.UtcNow.Ticks - Interlocked.Read(_lastFrame) < TimeSpan.FromSeconds(30).Ticks
    End Function

    Public Sub [Stop]()
        ' Only the first caller gets past the exchange, so repeat calls do nothing.
        If Interlocked.Exchange(_stopped, 1) <> 0 Then Return
        SuspendStatusNotifications()
        Volatile.Write(_ready, 0)
        Interlocked.Increment(_generation)
        Try
            ' Cancelling _stop cancels the linked source in ConnectAsync and so all three
            ' connection tasks; a source already disposed by ReleaseStopSource is ignored.
            _stop.Cancel()
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Friend Sub ReleaseStopSource()
        If Interlocked.Exchange(_stopReleased, 1) = 0 Then
            _stop.Dispose()
        End If
    End Sub

    Friend Sub PrepareConnection(sourceId As String, sourceName As String)
        ' A station id other than the one last seen invalidates earlier notifications before
        ' reporting is enabled again.
        If _publisherStationId <> sourceId Then SuspendStatusNotifications()
        _sourceName = sourceName
        Volatile.Write(_canReportStatus, 1)
    End Sub

    Friend Function DescribeEndedAccess() As String
        Dim expires = Interlocked.Read(_expires)
        ' Describes expiry only when an end time is known and already passed; 0 or a future time
        ' falls back to the access-changed text.
        If expires > 0 AndAlso DateTime.UtcNow.Ticks >= expires Then Return DescribeExpired(FormatExpiry(expires))
        Return DescribeAccessChanged()
    End Function

    Friend Function DescribeUnavailableSource(entry As JObject) As String
        Dim status = FenvodexBridgeReceiver.ReadWireString(entry("status"))
        If status = "expired" Then
            Dim expires = FenvodexBridgeReceiver.ReadWireString(entry("accessEndsAt"))
            Dim parsed As DateTimeOffset
            ' An accessEndsAt that does not parse is dropped, and the cached expiry is used
            ' instead when one is known.
            If expires IsNot Nothing AndAlso Not DateTimeOffset.TryParse(expires, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then expires = Nothing
            Dim cachedExpires = Interlocked.Read(_expires)
            If expires Is Nothing AndAlso cachedExpires > 0 Then expires = FormatExpiry(cachedExpires)
            If expires Is Nothing Then Return DescribeAccessChanged()
            Return DescribeExpired(expires)
        End If
        Select Case status
            Case "disabled", "not_started"
                Return FenvodexBridgeLoginClient.DescribeUnavailable(New JObject(New JProperty("status", status),
                    New JProperty("source", New JObject(New JProperty("name", _sourceName)))))
            Case Else
                Return DescribeAccessChanged()
        End Select
    End Function

    Friend Function DescribeAccessChanged() As String
        Return "【" & _sourceName & "】接收資格已變更，已停止接收此來源訊號。"
    End Function

    Private Function DescribeExpired(accessEndsAt As String) As String
        Return FenvodexBridgeLoginClient.DescribeUnavailable(New JObject(
            New JProperty("status", "expired"),
            New JProperty("source", New JObject(
                New JProperty("name", _sourceName),
                New JProperty("accessEndsAt", accessEndsAt)))))
    End Function

    Private Shared Function FormatExpiry(expires As Long) As String
        ' The "o" format gives a round-trip ISO 8601 string with a trailing Z.
        Return New DateTime(expires, DateTimeKind.Utc).ToString("o", CultureInfo.InvariantCulture)
    End Function

    Friend Sub ReportInterrupted()
        ' Reports only on the first interruption; the flag stays set until a snapshot syncs.
        If Not _connectionInterrupted Then Report("下單機與訊號雲端連線中斷，或資料尚未確認，正在重新連線。")
        _connectionInterrupted = True
    End Sub

    ''' <summary>
    ''' A new channel starts past generation 0, so a batch or notice that never got a generation
    ''' does not count as current.
    ''' </summary>
    Friend Sub StartGeneration()
        Volatile.Write(_ready, 0)
        Interlocked.Increment(_generation)
    End Sub

    ''' <summary>
    ''' One connection with the discovery PrepareChannel handed over; the receiver finishes it.
    ''' </summary>
    Friend Function RunAsync() As Task
        Return ConnectAsync(PendingDiscovery)
    End Function

    Friend Sub EndGeneration()
        ' Clears readiness and moves the generation, so an in-flight consumer fails its next
        ' IsCurrent check.
        Volatile.Write(_ready, 0)
        Interlocked.Increment(_generation)
    End Sub

    Private Sub ReportPublisherState(stationId As String, state As String)
        ' A new station starts from an empty state, so its first online state is recorded without
        ' any message.
        If _publisherStationId <> stationId Then
            _publisherStationId = stationId
            _publisherState = String.Empty
        End If
        ' Other states are ignored, and so are repeats; offline always reports, and online reports
        ' only when the previous state was offline.
        If state <> "online" AndAlso state <> "offline" Then Return
        If state = _publisherState Then Return
        If state = "offline" Then
            Report("橋接器已離線，暫時無法取得此來源的新訊號；其他下單機功能繼續運作。")
        ElseIf _publisherState = "offline" Then
            Report("橋接器已恢復連線，繼續接收此來源的新訊號。")
        End If
        _publisherState = state
    End Sub

    Private Sub Report(message As String)
        If Not CanReportStatus OrElse String.IsNullOrWhiteSpace(message) Then Return
        _owner.WriteSourceLog(Me, If(_sourceName.Length = 0, String.Empty, "【" & _sourceName & "】") & message)
    End Sub

    Friend Async Function ConnectAsync(discovery As JObject) As Task
        Dim sourceId = CStr(discovery("source")("id"))
        ' The incremented value belongs to this connection alone and is handed to ConsumeAsync.
        Dim generation = Interlocked.Increment(_generation)
        Dim endpoint As Uri = New Uri(CStr(discovery("webSocketUrl")))
        _owner.CheckEndpoint(endpoint, True)
        Volatile.Write(_ready, 0)
        ' Linked to _stop so Stop ends the connection, while cancelling the linked source ends
        ' only this connection.
        Using linked = CancellationTokenSource.CreateLinkedTokenSource(_stop.Token)
            Using socket = New ClientWebSocket()
                Using queue = New BlockingCollection(Of JObject)(MaximumQueuedMessages)
                    Await socket.ConnectAsync(endpoint, linked.Token).ConfigureAwait(False)
                    Await SendAsync(socket, New JObject(New JProperty("type", "authenticate"), New JProperty("ticket", CStr(discovery("connectionTicket"))), New JProperty("sourceStatus", True), New JProperty("multiSource", True)), linked.Token).ConfigureAwait(False)
                    ' Seeds the silence clock so the 30-second checks count from authentication,
                    ' not from an earlier connection.
                    Interlocked.Exchange(_lastFrame, DateTime.UtcNow.Ticks)
                    Dim receiveTask = ReadAsync(socket, queue, linked.Token)
                    ' Runs on the thread pool because GetConsumingEnumerable blocks while waiting.
                    Dim applyTask = Task.Run(Function() ConsumeAsync(queue, sourceId, generation, linked.Token))
                    Dim heartbeat = HeartbeatAsync(socket, linked.Token)
                    ' The first task to finish, by close, error, timeout or cancel, ends the whole
                    ' connection.
                    Await Task.WhenAny(receiveTask, applyTask, heartbeat).ConfigureAwait(False)
                    Volatile.Write(_ready, 0)
                    ' Moving the generation before cancelling makes a batch still being applied
                    ' fail its IsCurrent check.
                    Interlocked.Increment(_generation)
                    linked.Cancel()
                    ' Abort releases any pending receive or send on the socket.
                    socket.Abort()
                    ' Awaiting all three propagates their exceptions to whoever awaits
                    ' ConnectAsync; the Using blocks then dispose queue, socket and linked source.
                    Await Task.WhenAll(receiveTask, applyTask, heartbeat).ConfigureAwait(False)
                End Using
            End Using
        End Using
    End Function

    Private Async Function ReadAsync(socket As ClientWebSocket, queue As BlockingCollection(Of JObject), token As CancellationToken) As Task
        ' 16 KiB receive buffer; longer messages arrive in several frames and are joined in the
        ' MemoryStream.
        Dim buffer(16383) As Byte
        Do Until token.IsCancellationRequested
            Using stream = New MemoryStream()
                Dim result As WebSocketReceiveResult
                Do
                    result = Await socket.ReceiveAsync(New ArraySegment(Of Byte)(buffer), token).ConfigureAwait(False)
                    If result.MessageType = WebSocketMessageType.Close Then
                        ' These close reasons suspend notifications and throw
                        ' UnauthorizedAccessException, a different exception type from other
                        ' closes.
                        Select Case result.CloseStatusDescription
                            Case "access_ended", "access_changed", "access_check_required", "access_check_failed"
                                SuspendStatusNotifications()
                                Throw New UnauthorizedAccessException()
                        End Select
                        Throw New IOException("接收連線已結束。")
                    End If
                    If result.MessageType <> WebSocketMessageType.Text Then Throw New InvalidDataException("接收格式錯誤。")
                    stream.Write(buffer, 0, result.Count)
                    If stream.Length > MaximumWireMessageBytes Then Throw New InvalidDataException("完整部位超出容量。")
                Loop While Not result.EndOfMessage

                Dim message = FenvodexBridgeReceiver.ParseWireJson(stream)
                ' Any parsed message, pong included, refreshes the silence clock that
                ' HeartbeatAsync and IsCurrent read.
                Interlocked.Exchange(_lastFrame, DateTime.UtcNow.Ticks)
                Dim type = CStr(message("type"))
                ' Source-list changes go to the owner at once from the reader and pongs are
                ' dropped; everything else is queued.
                If type = "sources_changed" Then
                    _owner.NotifySourcesChanged()
                ElseIf type <> "pong" AndAlso Not queue.TryAdd(message) Then
                    Throw New IOException("接收速度超出可處理範圍。")
                End If
            End Using
        Loop
    End Function

    Private Async Function ConsumeAsync(queue As BlockingCollection(Of JObject), stationId As String, generation As Long, token As CancellationToken) As Task
        ' Last applied version per strategy name for this connection, compared case-insensitively.
        Dim exactVersions As New Dictionary(Of String, Long)(StringComparer.OrdinalIgnoreCase)
        Dim syncedNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim initialComplete = False
        Dim sourceName = String.Empty
        ' Nothing calls CompleteAdding on this queue, so the loop ends only by cancellation or an
        ' exception.
        For Each message As JObject In queue.GetConsumingEnumerable(token)
            If CStr(message("stationId")) <> stationId Then Throw New InvalidDataException("來源不一致。")
            Select Case CStr(message("type"))
                ' Both types update the expiry; access then continues the loop, while snapshot
                ' leaves the Select and is handled as a batch.
                Case "snapshot", "access"
                    ' A missing or malformed accessEndsAt throws and ends the connection.
                    Dim expires = System.DateTimeOffset.Parse(CStr(message("accessEndsAt")), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
                    Interlocked.Exchange(_expires, expires.UtcDateTime.Ticks)
                    If CStr(message("type")) = "access" Then
                        If Not initialComplete Then Throw New InvalidDataException("尚未收到完整部位。")
                        If message("sourceName") IsNot Nothing Then
                            Dim currentSourceName = CStr(message("sourceName"))
                            ' The owner is notified only on an ordinal change, and only while the
                            ' connection is current.
                            If Not String.Equals(sourceName, currentSourceName, StringComparison.Ordinal) Then
                                sourceName = currentSourceName
                                _sourceName = sourceName
                                token.ThrowIfCancellationRequested()
                                If Not IsCurrent(generation) Then Throw New IOException("連線世代或使用期限已失效。")
                                Await _owner.NotifySourceNameChangedAsync(Me, sourceName, token).ConfigureAwait(False)
                            End If
                        End If
                        Continue For
                    End If
                Case "source_status"
                    If Not initialComplete Then Throw New InvalidDataException("尚未收到完整部位。")
                    token.ThrowIfCancellationRequested()
                    If Not IsCurrent(generation) Then Throw New IOException("連線世代已失效。")
                    ReportPublisherState(stationId, CStr(message("publisherStatus")))
                    Continue For
                Case "snapshot", "position"
                Case Else
                    Throw New InvalidDataException("無法辨識接收資料。")
            End Select

            ' Exactly one snapshot must come first; a second snapshot or a position before it is
            ' rejected.
            If (CStr(message("type")) = "snapshot" AndAlso initialComplete) OrElse (CStr(message("type")) = "position" AndAlso Not initialComplete) Then Throw New InvalidDataException("部位同步順序錯誤。")
            If CStr(message("type")) = "snapshot" Then sourceName = CStr(message("sourceName"))
            Dim batch As FenvodexBridgeBatch = New FenvodexBridgeBatch() With {.Generation = generation, .IsSnapshot = CStr(message("type")) = "snapshot", .SourceName = sourceName}
            ' A snapshot carries an array; a position message carries one entry, wrapped as a
            ' one-element array.
            Dim positions = If(batch.IsSnapshot, TryCast(message("positions"), JArray), New JArray(message("position")))
            If positions Is Nothing OrElse positions.Count > MaximumStrategiesPerGeneration Then Throw New InvalidDataException("完整部位格式錯誤。")
            Dim currentStrategies As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each jsonPosition As JObject In positions
                Dim sourcePosition As FenvodexBridgePosition = New FenvodexBridgePosition(stationId, jsonPosition)
                If Not currentStrategies.Add(sourcePosition.StrategyName) Then Throw New InvalidDataException("策略名稱重複。")
                ' Once 500 distinct names have synced, a position for a new name is refused, while
                ' known names still update.
                If Not batch.IsSnapshot AndAlso Not syncedNames.Contains(sourcePosition.StrategyName) AndAlso syncedNames.Count >= MaximumStrategiesPerGeneration Then
                    Throw New InvalidDataException("策略數量超出容量。")
                End If
                ' Keeps only entries newer than the last applied version: after version 7,
                ' versions 6 and 7 are dropped and 8 passes; on the first snapshot the dictionary
                ' is empty, so all pass.
                If Not exactVersions.ContainsKey(sourcePosition.StrategyName) OrElse sourcePosition.Version > exactVersions(sourcePosition.StrategyName) Then batch.Positions.Add(sourcePosition)
            Next
            token.ThrowIfCancellationRequested()
            If Not IsCurrent(generation) Then Throw New IOException("連線世代或使用期限已失效。")
            ' Snapshots are applied even with zero entries; a position batch whose entries were
            ' all filtered out is skipped.
            If batch.IsSnapshot OrElse batch.Positions.Count > 0 Then Await _owner.ApplyBatchAsync(Me, batch, token).ConfigureAwait(False)
            token.ThrowIfCancellationRequested()
            ' Versions are recorded only if the connection is still current after the apply.
            If Not IsCurrent(generation) Then Throw New IOException("套用期間連線已失效。")
            For Each sourcePosition As FenvodexBridgePosition In batch.Positions
                syncedNames.Add(sourcePosition.StrategyName)
                exactVersions(sourcePosition.StrategyName) = sourcePosition.Version
            Next
            If batch.IsSnapshot Then
                initialComplete = True
                Volatile.Write(_ready, 1)
                Dim count = batch.Positions.Count.ToString(CultureInfo.InvariantCulture)
                ' The count is the number of snapshot entries applied.
                Report(If(_connectionInterrupted, "下單機與訊號雲端連線已恢復，完整部位已同步（" & count & " 筆）。", "完整部位已同步（" & count & " 筆），開始接收訊號。"))
                _connectionInterrupted = False
                ' The snapshot's publisherStatus sets the initial state for later transitions.
                ReportPublisherState(stationId, CStr(message("publisherStatus")))
            End If
        Next
    End Function

    Private Async Function HeartbeatAsync(socket As ClientWebSocket, token As CancellationToken) As Task
        Do Until token.IsCancellationRequested
            ' Pings every 10 seconds; with no frame for over 30 seconds the heartbeat throws,
            ' ending the connection.
            Await Task.Delay(10000, token).ConfigureAwait(False)
            If DateTime.UtcNow.Ticks - Interlocked.Read(_lastFrame) > TimeSpan.FromSeconds(30).Ticks Then Throw New IOException("訊號服務回覆逾時。")
            Await SendAsync(socket, New JObject(New JProperty("type", "ping")), token).ConfigureAwait(False)
        Loop
    End Function

    Private Shared Async Function SendAsync(socket As ClientWebSocket, message As JObject, token As CancellationToken) As Task
        ' Compact JSON in UTF-8, sent as one final text frame.
        Dim data = System.Text.Encoding.UTF8.GetBytes(message.ToString(Newtonsoft.Json.Formatting.None))
        Await socket.SendAsync(New ArraySegment(Of Byte)(data), WebSocketMessageType.Text, True, token).ConfigureAwait(False)
    End Function
End Class

' Keeps a sync host WebSocket connection alive: StartAsync links the caller's token and runs a
' reconnect loop that connects, sends a hello and a binding-list request, then runs receive,
' heartbeat and mobile-log outbox loops together. After every attempt the loop clears readiness,
' suspends the outbox, raises Disconnected, disposes the socket and waits before retrying.
' StopAsync cancels the shared token source so the loop exits. Per-connection flags are reset
' under _stateLock at each connect, and the publishing methods build JSON messages and hand them
' to SendAsync.
Imports System.Net.WebSockets
Imports System.Threading
Imports Newtonsoft.Json.Linq

Partial Public Class FenvodexSyncClient
    Implements IDisposable

    Public Async Function StartAsync(Optional cancellationToken As CancellationToken = Nothing) As Task
        ' The linked source lets either the caller's token or StopAsync end the loop; each call
        ' replaces _cts.
        _cts = CancellationTokenSource.CreateLinkedTokenSource(cancellationToken)
        ' StartAsync completes only when the reconnect loop exits.
        Await RunReconnectLoopAsync(_cts.Token)
    End Function

    Public Async Function StopAsync() As Task
        Try
            If _cts IsNot Nothing Then _cts.Cancel()
        Finally
            ' Sits in Finally so the outbox is preserved even if Cancel throws.
            _mobileLogOutbox.PreserveForShutdown()
        End Try
        ' Copied to a local because the loop's Finally may set _socket to Nothing at the same
        ' time.
        Dim socket = _socket
        If socket IsNot Nothing AndAlso socket.State = WebSocketState.Open Then
            Try
                ' Uses CancellationToken.None so the close is not cut short by the cancellation
                ' just requested.
                Await socket.CloseAsync(WebSocketCloseStatus.NormalClosure, "AP stopped", CancellationToken.None)
            Catch ex As ObjectDisposedException
                ' The cancelled loop may dispose the socket first; it is closed either way.
            End Try
        End If
    End Function

    Public Async Function SetActiveOrderAccountAsync(accountId As String, accountName As String, Optional brokerName As String = Nothing, Optional token As CancellationToken = Nothing) As Task
        UpdateActiveOrderAccount(accountId, accountName, brokerName)
        ' The account is updated first, so the status message carries the new account name.
        Await PublishStatusAsync(ApScreenState, accountName, "online", token)
    End Function

    Public Async Function PublishOrderAccountListAsync(accounts As IEnumerable(Of Object), Optional brokerName As String = Nothing, Optional token As CancellationToken = Nothing) As Task
        ' activeAccountId is read twice, once at the top level and once inside data.
        Await SendAsync(New JObject(
            New JProperty("type", "broker.accounts.snapshot"),
            New JProperty("eventId", NewEventId("broker_accounts")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("activeAccountId", GetActiveAccountIdOrEmpty()),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", New JObject(
                New JProperty("brokerName", brokerName),
                New JProperty("activeAccountId", GetActiveAccountIdOrEmpty()),
                New JProperty("items", ToJArray(accounts))))),
            token)
    End Function

    Private Async Function RunReconnectLoopAsync(token As CancellationToken) As Task
        Dim attempt = 0

        While Not token.IsCancellationRequested
            Try
                Await ConnectOnceAsync(token)
                ' The first loop to end stops the other two, and the attempt ends once all three have
                ' finished; the Catch below sees the resulting failure, including the first loop's
                ' own cancellation for a replaced connection.
                Using connectionCts = CancellationTokenSource.CreateLinkedTokenSource(token)
                    Dim loops = New Task() {ReceiveLoopAsync(connectionCts.Token), HeartbeatLoopAsync(connectionCts.Token), _mobileLogOutbox.RunConnectionAsync(connectionCts.Token)}
                    Dim firstEnded = Await Task.WhenAny(loops)
                    connectionCts.Cancel()
                    Try
                        ' Cancellation from connectionCts is expected here and swallowed; on a
                        ' stop it propagates instead.
                        Await Task.WhenAll(loops)
                    Catch ex As OperationCanceledException When Not token.IsCancellationRequested
                    End Try
                    ' Rethrows the first loop's failure. If it completed normally, the attempt
                    ' ends without error and the loop reconnects.
                    Await firstEnded
                End Using
            Catch ex As OperationCanceledException
                ' Any OperationCanceledException reaching here ends the loop, whether or not the
                ' outer token was cancelled.
                Exit While
            Catch ex As Exception
                RaiseEvent Log("Sync host connection error: " & ex.Message)
            Finally
                ' Runs after every attempt, failed or not, so readiness and the outbox never
                ' outlive the connection.
                _mobileLogOutbox.SuspendUntilBindingConfirmed()
                SetServerReady(False)
                RaiseEvent Disconnected(If(token.IsCancellationRequested, "stopped", "disconnected"))
                If _socket IsNot Nothing Then
                    _socket.Dispose()
                    _socket = Nothing
                End If
            End Try

            If token.IsCancellationRequested Then Exit While

            Dim delays = _options.ReconnectDelaysMs
            Dim resetAttempt = ShouldResetReconnectAttempt()
            ' The delay comes from the configured list for the current attempt count, or restarts
            ' when ShouldResetReconnectAttempt says so.
            Dim delay = SelectNextReconnectDelay(delays, attempt, resetAttempt)
            RaiseEvent Log("Reconnect in " & delay & "ms")
            ' A stop during this wait throws out of the function, because this Await is outside
            ' the Try.
            Await Task.Delay(delay, token)
        End While
    End Function

    Private Async Function ConnectOnceAsync(token As CancellationToken) As Task
        _mobileLogOutbox.SuspendUntilBindingConfirmed()
        SetServerReady(False)
        ' The flags are cleared before the new socket exists, so no state from the previous
        ' connection leaks into this one.
        SyncLock _stateLock
            _activeAccountIdentityPublishedForConnection = False
            _serverHelloReceivedForConnection = False
            _ownerProofRejectedForConnection = False
            _ownerProofInvalidationRaisedForConnection = False
        End SyncLock
        ' Each attempt needs a fresh ClientWebSocket, because a closed or aborted one cannot
        ' reconnect.
        _socket = New ClientWebSocket()
        Await _socket.ConnectAsync(New Uri(_options.WebSocketUrl), token)
        RaiseEvent Connected()
        RaiseEvent Log("Connected to " & _options.WebSocketUrl)
        ' The hello goes out before the binding-list request.
        Await SendHelloAsync(token)
        Await RequestBindingListAsync(token)
    End Function

    Private Async Function SendHelloAsync(token As CancellationToken) As Task
        ' A blank DeviceUuid falls back to DeviceId, and a blank owner proof token is sent as JSON
        ' null.
        Dim request As New JObject(
            New JProperty("type", "ap.hello"),
            New JProperty("device", New JObject(
                New JProperty("deviceId", _options.DeviceId),
                New JProperty("deviceUuid", If(String.IsNullOrWhiteSpace(_options.DeviceUuid), _options.DeviceId, _options.DeviceUuid)),
                New JProperty("deviceName", _options.DeviceName),
                New JProperty("apVersion", _options.ApVersion),
                New JProperty("machineId", _options.MachineId),
                New JProperty("ownerProofToken", If(String.IsNullOrWhiteSpace(_options.OwnerProofToken), Nothing, _options.OwnerProofToken))
            )))
        Await SendAsync(request, token)
    End Function
End Class

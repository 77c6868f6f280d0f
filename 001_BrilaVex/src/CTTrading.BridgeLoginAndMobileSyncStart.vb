' Runs bridge login and bridge batch work on the form's UI thread, and starts and stops the mobile
' web sync client. The two bridge methods post a delegate with BeginInvoke and await a
' TaskCompletionSource that the delegate or the cancellation token completes. Each delegate checks
' the caller's owner or receiver against the current _bridgeLoginStop or _bridgeReceiver field, so
' work from a replaced login or receiver is rejected as canceled. StartMobileWebSync builds a
' FenvodexSyncClient, attaches its handlers, then runs StartAsync on the thread pool.
' StopMobileWebSyncAsync cancels that token, then stops and disposes the client.
Imports System.CodeDom.Compiler
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Threading
Imports MaterialSkin
Imports MaterialSkin.Controls
Imports Newtonsoft.Json.Linq
Imports WebSocket4Net
Imports System.Collections.Concurrent
Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' The outer task completes once the receiver has been built on the UI thread. Its result is
    ''' the receiver's RunAsync task, so a caller can await startup and the receiver's run
    ''' separately.
    ''' </summary>
    Private Async Function ApplyBridgeLoginAsync(owner As CancellationTokenSource, sessionToken As String, token As CancellationToken) As Task(Of Task)
        ' Asynchronous continuations keep the awaiting code from running inline inside the UI
        ' delegate when the result is set.
        Dim completion As New TaskCompletionSource(Of Task)(TaskCreationOptions.RunContinuationsAsynchronously)
        ' If the token fires before the posted delegate runs, the awaiter is released as canceled.
        ' Leaving the Using block removes the registration.
        Using registration = token.Register(Sub() completion.TrySetCanceled())
            ' BeginInvoke needs a live window handle, so a closed or unready form is treated as
            ' cancellation.
            If IsDisposed OrElse Not IsHandleCreated Then Throw New OperationCanceledException(token)
            BeginInvoke(CType((Sub()
                Try
                    token.ThrowIfCancellationRequested()
                    ' A newer login replaces _bridgeLoginStop, and a mismatch means this login is
                    ' stale and must not replace the receiver.
                    If Not Object.ReferenceEquals(owner, _bridgeLoginStop) Then
                        Throw New OperationCanceledException(token)
                    End If
                    _bridgeHasMembership = True
                    ' The old receiver is stopped and the sources are reset before the new
                    ' receiver is created.
                    StopCurrentBridgeReceiver()
                    ResetBridgeSources()
                    ' The variable is declared first so the callback lambdas can capture it and
                    ' pass the receiver being built.
                    Dim receiver As FenvodexBridgeReceiver = Nothing
                    receiver = New FenvodexBridgeReceiver(
                        "https://relay-one.example",
                        sessionToken,
                        Function(channel, batch, cancellation) ApplyBridgeBatchAsync(receiver, channel, batch, cancellation),
                        Sub(channel, message) WriteBridgeReceiverLog(owner, receiver, channel, message),
                        False,
                        Function(channel, sourceName, cancellation) ApplyBridgeSourceNameAsync(owner, receiver, channel, sourceName, cancellation))
                    _bridgeReceiver = receiver
                    _bridgeReceiverTask = receiver.RunAsync()
                    ' TrySet is used because cancellation may already have completed the task.
                    completion.TrySetResult(_bridgeReceiverTask)
                Catch ex As Exception
                    completion.TrySetException(ex)
                End Try
            End Sub), Action))
            Return Await completion.Task.ConfigureAwait(False)
        End Using
    End Function

    Private Async Function ApplyBridgeBatchAsync(receiver As FenvodexBridgeReceiver, channel As FenvodexBridgeSourceChannel,
                                           batch As FenvodexBridgeBatch, token As CancellationToken) As Task
        Dim completion As New TaskCompletionSource(Of Boolean)(TaskCreationOptions.RunContinuationsAsynchronously)
        Using registration = token.Register(Sub() completion.TrySetCanceled())
            If IsDisposed OrElse Not IsHandleCreated Then Throw New OperationCanceledException(token)
            BeginInvoke(CType((Sub()
                Try
                    token.ThrowIfCancellationRequested()
                    ' The batch is dropped if its receiver has been replaced or its generation is
                    ' no longer current on the channel.
                    If Not Object.ReferenceEquals(receiver, _bridgeReceiver) OrElse Not channel.IsCurrent(batch.Generation) Then
                        Throw New OperationCanceledException(token)
                    End If
                    ApplyBridgeBatchOnUi(receiver, channel, batch, token)
                    completion.TrySetResult(True)
                Catch ex As Exception
                    completion.TrySetException(ex)
                End Try
            End Sub), Action))
            Await completion.Task.ConfigureAwait(False)
        End Using
    End Function

    Public Sub StartMobileWebSync()
        ' Without an account ID, the user is told to log in and sync is not started.
        Dim accountId = GetCurrentFenvodexAccountId()
        If String.IsNullOrWhiteSpace(accountId) Then
            MessageBox.Show("尚未取得交易帳號 ID，請先登入 AP。")
            tMobilstatus = "尚未取得交易帳號 ID，請先登入 AP"
            Return
        End If

        Dim deviceId = FenvodexDeviceIdentity.GetOrCreateApDeviceUuidForInstance(Nothing)
        Dim deviceName = FenvodexDeviceIdentity.BuildDeviceName(Nothing)
        Dim ownerProof = FenvodexOwnerProofStore.LoadForCurrentInstance(deviceId, Nothing)

        Setup_DeviceName.Text = "下單機：" & deviceName
        tMobilstatus = ""

        _syncCts = New CancellationTokenSource()
        _lastPublishedLogDate = Date.Today
        ' The cursor takes the current row count, or 0 without a table. Rows already in the log
        ' count as published.
        _lastPublishedLogRowIndex = FenvodexMobileLogCursorPolicy.CapturePublishedThroughIndex(If(dt_Log Is Nothing, 0, dt_Log.Rows.Count))
        _sync = New FenvodexSyncClient(New FenvodexSyncOptions With {
            .WebSocketUrl = "wss://relay-two.example/ap/v1",
            .DeviceId = deviceId,
            .DeviceUuid = deviceId,
            .DeviceName = deviceName,
            .MachineId = FenvodexDeviceIdentity.GetMachineId(),
            .ApVersion = NotificationPaint_Ver.Text.Trim,
            .AccountId = accountId,
            .OwnerProofToken = ownerProof,
            .OwnerRegistrationSecurity = New FenvodexOwnerRegistrationProof(Nothing),
            .MobileLogOutboxMaxItems = 500
        })
        ' The reported state is "login" while GetSetExitStr is true or the form is hidden, and
        ' "trading" otherwise.
        _sync.UpdateApScreenState(If(GetSetExitStr() OrElse Not Visible, "login", "trading"))
        SetupMobileCommandHandler()
        AddHandler _sync.Log, AddressOf OnMobileWebSyncLog
        AddHandler _sync.OwnerProofInvalidated, AddressOf OnFenvodexMobileOwnerProofInvalidated
        AddHandler _sync.Connected, AddressOf OnMobileWebSyncConnected
        AddHandler _sync.Disconnected, AddressOf OnMobileWebSyncDisconnected
        AddHandler _sync.BindingCodeCreated, AddressOf OnMobileWebBindingCodeCreated
        ' Two handlers are attached to BindingCompleted, and both run on each completion.
        AddHandler _sync.BindingCompleted, AddressOf OnMobileWebBindingCompleted
        AddHandler _sync.BindingCompleted, AddressOf OnMobileBindingCompleted
        AddHandler _sync.BindingListReceived, AddressOf OnMobileBindingListReceived
        AttachMobileBindingManagerSyncHandlers()

        ' StartAsync runs on the thread pool, and _syncTask keeps its task.
        _syncTask = Task.Run(Function() _sync.StartAsync(_syncCts.Token))
    End Sub

    Public Async Function RequestMobileWebBindingCodeAsync() As Task
        ' Before sync has started there is no client, and the request does nothing.
        If _sync Is Nothing Then Return
        Await _sync.RequestBindingCodeAsync(Nothing)
    End Function

    Public Async Function StopMobileWebSyncAsync() As Task
        ' Cancellation is signaled before StopAsync is awaited, so the running StartAsync sees it.
        If _syncCts IsNot Nothing Then _syncCts.Cancel()
        If _sync IsNot Nothing Then
            Await _sync.StopAsync()
            _sync.Dispose()
            _sync = Nothing
        End If
    End Function

End Class

' Reads WebSocket frames from the shared socket, joins them into whole UTF-8 JSON messages and
' routes each one by its "type" field to state updates, replies or events. The receive loop and
' the heartbeat loop both run only while the socket is open and the token is not cancelled. Each
' message is handled before the next read starts, so handlers run in arrival order. A parse error,
' a handler exception or the "connection replaced" cancellation leaves the receive loop by
' exception.
Imports System.IO
Imports System.Net.WebSockets
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json.Linq

Partial Public Class FenvodexSyncClient
    Implements IDisposable

#Region "Receive Loop"
    Private Async Function ReceiveLoopAsync(token As CancellationToken) As Task
        ' Fixed 8 KB read buffer; a longer message arrives over several reads, each appended to
        ' the memory stream until EndOfMessage.
        Dim buffer(8191) As Byte

        Do While _socket IsNot Nothing AndAlso _socket.State = WebSocketState.Open AndAlso Not token.IsCancellationRequested
            Using ms As New MemoryStream()
                Dim result As WebSocketReceiveResult

                Do
                    result = Await _socket.ReceiveAsync(New ArraySegment(Of Byte)(buffer), token)

                    If result.MessageType = WebSocketMessageType.Close Then
                        ' A close frame ends the whole loop at once and drops any partly assembled
                        ' message; no close reply is sent here.
                        Return
                    End If

                    ms.Write(buffer, 0, result.Count)
                Loop Until result.EndOfMessage

                Dim message As String = Encoding.UTF8.GetString(ms.ToArray())
                ' Parse throws if the text is not valid JSON or not an object, which ends the
                ' loop.
                Dim json As JObject = JObject.Parse(message)

                ' Awaited inline, so a slow handler holds up reading of the next frame.
                Await HandleMessageAsync(json, token)
            End Using
        Loop
    End Function

    Private Async Function HeartbeatLoopAsync(token As CancellationToken) As Task
        Do While _socket IsNot Nothing AndAlso _socket.State = WebSocketState.Open AndAlso Not token.IsCancellationRequested
            ' Interval is at least 10 seconds: HeartbeatSeconds 3 gives 10, 30 gives 30.
            ' Cancelling the token makes the delay throw instead of sending.
            Await Task.Delay(TimeSpan.FromSeconds(Math.Max(10, _options.HeartbeatSeconds)), token)
            Await SendAsync(New JObject(
                New JProperty("type", "ap.heartbeat"),
                New JProperty("deviceId", _options.DeviceId),
                New JProperty("occurredAt", NowIso())), token)
            ' Each heartbeat also asks for a fresh binding list.
            Await RequestBindingListAsync(token)
        Loop
    End Function
#End Region

#Region "Message Handlers"
    Private Async Function HandleMessageAsync(message As JObject, token As CancellationToken) As Task
        ' A missing "type" yields Nothing, which no case matches, so it is logged as unhandled.
        Dim typ As String = message.Value(Of String)("type")

        Select Case typ
            Case "server.hello"
                ' The connection id is stored before readiness is set and ServerReady is raised,
                ' so listeners can already read it.
                _connectionId = message.Value(Of String)("connectionId")
                MarkServerHelloReceivedForConnection()
                ApplyOwnerClaimStatus(TryCast(message("ownerClaim"), JObject))
                SetServerReady(True)
                RaiseEvent ServerReady()
                RaiseEvent Log("Server hello: " & _connectionId)

            Case "server.ping"
                ' The pong echoes the connectionId carried by the ping, not the stored
                ' _connectionId.
                Await SendAsync(New JObject(
                    New JProperty("type", "ap.pong"),
                    New JProperty("deviceId", _options.DeviceId),
                    New JProperty("connectionId", message.Value(Of String)("connectionId")),
                    New JProperty("occurredAt", NowIso())), token)

            Case "server.connection.replaced"
                RaiseEvent Log("Connection replaced by another AP session for this device.")
                ' Throwing here unwinds the receive loop so this session stops.
                Throw New OperationCanceledException("connection replaced")

            Case "binding.code.created"
                Dim binding = TryCast(message("binding"), JObject)
                If binding IsNot Nothing Then RaiseEvent BindingCodeCreated(Me, New FenvodexBindingCodeEventArgs(binding))

            Case "binding.completed"
                Await RequestBindingListAsync(token)
                RaiseEvent BindingCompleted(message)

            Case "binding.list"
                ApplyMobileLogBindingList(message)
                Dim parsedBindingMembers = TryCreateBindingMembersResult(message)
                If parsedBindingMembers IsNot Nothing Then
                    RaiseEvent BindingMembersReceived(Me, New FenvodexBindingMembersEventArgs(parsedBindingMembers))
                End If
                Try
                    ' A failed identity publish is only logged, so BindingListReceived is still
                    ' raised.
                    Await PublishActiveAccountIdentityAfterBindingAsync(token)
                Catch ex As Exception
                    RaiseEvent Log("Mobile account identity sync pending: " & ex.Message)
                End Try
                RaiseEvent BindingListReceived(message)

            Case "binding.removed", "binding.remove.failed"
                ' Only a confirmed removal suspends the log outbox; a failed removal still
                ' refreshes the list.
                If typ = "binding.removed" Then _mobileLogOutbox.SuspendUntilBindingConfirmed()
                Await RequestBindingListAsync(token)
                RaiseEvent BindingRemoved(message)

            Case "ap.owner.verification.challenge"
                RaiseEvent OwnerAccountVerificationChallenge(message)

            Case "ap.owner.verification.completed"
                Dim ownerProofToken = message.Value(Of String)("ownerProofToken")
                ' A blank token leaves any earlier proof token in place.
                If Not String.IsNullOrWhiteSpace(ownerProofToken) Then
                    _options.OwnerProofToken = ownerProofToken
                End If
                RaiseEvent OwnerAccountVerificationCompleted(message)

            Case "ap.owner.verification.failed"
                RaiseEvent OwnerAccountVerificationFailed(message)

            Case "ap.owner.registration.accepted"
                HandleOwnerRegistrationAccepted(message)

            Case "ap.owner.registration.failed"
                HandleOwnerRegistrationFailed(message)

            Case "ap.owner.email.sync.result"
                HandleOwnerEmailSyncResult(message)

            Case "command.dispatch"
                Await HandleCommandDispatchAsync(message, token)

            Case "mobile.logs.batch.ack"
                _mobileLogOutbox.HandleAcknowledgement(message)

            Case "server.error"
                Dim code = message.Value(Of String)("code")
                ' Ordinal comparison, so only this exact code marks the owner proof as rejected.
                If String.Equals(code, "AP_OWNER_PROOF_REQUIRED", StringComparison.Ordinal) Then
                    MarkOwnerProofRejectedForConnection()
                    RaiseEvent Log("Sync host rejected the owner proof; reconnect backoff will continue.")
                Else
                    RaiseEvent Log("Server error: " & message.ToString(Newtonsoft.Json.Formatting.None))
                End If

            Case Else
                RaiseEvent Log("Unhandled server message: " & typ)
        End Select
    End Function
#End Region

End Class

' Stand-in for the mobile sync relay (wss://relay-two.example/ap/v1 and wss://sync-beta.example/ap/v1,
' JSON messages keyed by "type"); not the real service. It answers ap.hello (server.hello with
' the owner claim) and heartbeats (server.ping), issues binding codes that a test completes
' through POST /_stub/sync/bind, lists and removes bindings, checks the owner registration's
' RS256 signature and issues the owner proof, and from then on refuses a hello without that
' proof (server.error AP_OWNER_PROOF_REQUIRED). It keeps what the client sends and passes on a
' command that a test posts to /_stub/sync/dispatch. Device state persists in data/sync-devices.json.
Imports System.Collections.Concurrent
Imports System.Net.WebSockets
Imports System.Security.Cryptography

Public Module SyncRelay

    Private Class Connection
        Public Id As String = "conn_" & Guid.NewGuid().ToString("N")
        Public Socket As WebSocket
        Public SendGate As New SemaphoreSlim(1, 1)
        Public DeviceId As String
        Public Host As String
    End Class

    Private ReadOnly Connections As New ConcurrentDictionary(Of String, Connection)()
    Private ReadOnly Gate As New Object()
    Private Devices As JsonObject
    Private ReadOnly UsedNonces As New HashSet(Of String)(StringComparer.Ordinal)
    Private ReadOnly Commands As New Dictionary(Of String, JsonObject)(StringComparer.Ordinal)
    Private Const CanonicalProduct As String = "FENVODEX-AP-OWNER-REGISTRATION"
    Private Const CodeAlphabet As String = "23456789ABCDEFGHJKLMNPQRSTUVWXYZ"

    Private ReadOnly Property StatePath As String
        Get
            Return Path.Combine(Program.DataDir, "sync-devices.json")
        End Get
    End Property

    ''' <summary>The stored state of a device (created on first use). Call under Gate.</summary>
    Private Sub EnsureLoaded()
        If Devices Is Nothing Then
            Devices = If(TryCast(Http.ParseJson(If(File.Exists(StatePath), File.ReadAllText(StatePath), "")), JsonObject), New JsonObject())
        End If
    End Sub

    Private Function Device(deviceId As String) As JsonObject
        EnsureLoaded()
        Dim d = TryCast(Devices(deviceId), JsonObject)
        If d Is Nothing Then
            d = New JsonObject From {{"deviceId", deviceId}, {"bindings", New JsonArray()}, {"codes", New JsonArray()}}
            Devices(deviceId) = d
        End If
        Return d
    End Function

    Private Sub Save()
        File.WriteAllText(StatePath, Devices.ToJsonString(New JsonSerializerOptions With {.WriteIndented = True, .Encoder = Http.JsonWriteOptions.Encoder}))
    End Sub

    Private Function S(obj As JsonNode, name As String) As String
        Return If(obj?(name)?.ToString(), "")
    End Function

    Public Async Function Handle(ctx As HttpContext) As Task
        If ctx.Request.Path.Value <> "/ap/v1" OrElse Not ctx.WebSockets.IsWebSocketRequest Then
            Await Http.WriteJson(ctx, 404, New JsonObject From {{"ok", False}, {"error", "not_found"}})
            Return
        End If
        Dim conn As New Connection With {.Host = ctx.Request.Host.Host.ToLowerInvariant()}
        conn.Socket = Await ctx.WebSockets.AcceptWebSocketAsync()
        Connections(conn.Id) = conn
        Try
            Do
                Dim message = Await Http.ReceiveWsMessage(conn.Socket)
                If message Is Nothing Then Exit Do
                Dim msg = TryCast(Http.ParseJson(Encoding.UTF8.GetString(message.Item2)), JsonObject)
                If msg Is Nothing Then
                    Await Send(conn, New JsonObject From {{"type", "server.error"}, {"code", "INVALID_JSON"}})
                    Continue Do
                End If
                Dim keepGoing = Await HandleMessage(conn, msg)
                If Not keepGoing Then Exit Do
            Loop
        Catch ex As WebSocketException
        Finally
            Connections.TryRemove(conn.Id, Nothing)
        End Try
        If conn.Socket.State = WebSocketState.Open Then
            Try
                Await conn.Socket.CloseAsync(WebSocketCloseStatus.PolicyViolation, "closed by server", CancellationToken.None)
            Catch
            End Try
        End If
    End Function

    Private Function Send(conn As Connection, msg As JsonObject) As Task
        Return Http.SendWsText(conn.Socket, conn.SendGate, msg.ToJsonString(Http.JsonWriteOptions))
    End Function

    ''' <summary>Handles one message; False ends the connection.</summary>
    Private Async Function HandleMessage(conn As Connection, msg As JsonObject) As Task(Of Boolean)
        Dim typ = S(msg, "type")
        Dim keptMsg = CType(msg.DeepClone(), JsonObject)
        If keptMsg("signature") IsNot Nothing Then keptMsg("signature") = "(signed)"
        Kept.Add("sync", New JsonObject From {{"connection", conn.Id}, {"deviceId", conn.DeviceId}, {"type", typ}, {"message", keptMsg}})

        If typ = "ap.hello" Then Return Await Hello(conn, msg)
        If conn.DeviceId Is Nothing Then
            Await Send(conn, New JsonObject From {{"type", "server.error"}, {"code", "HELLO_REQUIRED"}})
            Return True
        End If

        Dim replies As New List(Of JsonObject)()
        SyncLock Gate
            Dim d = Device(conn.DeviceId)
            Select Case typ
                Case "ap.heartbeat"
                    d("lastSeenAt") = Http.NowIso()
                    replies.Add(New JsonObject From {{"type", "server.ping"}, {"connectionId", conn.Id}, {"occurredAt", Http.NowIso()}})

                Case "ap.pong"
                    d("lastSeenAt") = Http.NowIso()

                Case "binding.code.requested"
                    Dim code = Http.RandomText(8, CodeAlphabet)
                    Dim expiresAt = DateTimeOffset.UtcNow.AddMinutes(10)
                    d("codes").AsArray().Add(New JsonObject From {{"code", code}, {"expiresAt", expiresAt.ToString("o")}})
                    replies.Add(New JsonObject From {
                        {"type", "binding.code.created"}, {"requestId", S(msg, "requestId")}, {"deviceId", conn.DeviceId},
                        {"binding", New JsonObject From {{"code", code}, {"qrUrl", "https://binding.example/?bindCode=" & code}, {"expiresAt", expiresAt.ToString("o")}}}
                    })

                Case "binding.list.requested"
                    replies.Add(New JsonObject From {
                        {"type", "binding.list"}, {"requestId", S(msg, "requestId")}, {"deviceId", conn.DeviceId},
                        {"canRemove", True}, {"bindings", New JsonArray(d("bindings").AsArray().Where(Function(b) S(b, "status") = "active").Select(Function(b) b.DeepClone()).ToArray())}
                    })

                Case "binding.remove.requested"
                    Dim bindingId = S(msg, "bindingId")
                    Dim bindings = d("bindings").AsArray()
                    Dim found = bindings.FirstOrDefault(Function(b) S(b, "bindingId") = bindingId AndAlso S(b, "status") = "active")
                    If found Is Nothing Then
                        replies.Add(New JsonObject From {{"type", "binding.remove.failed"}, {"requestId", S(msg, "requestId")}, {"deviceId", conn.DeviceId}, {"bindingId", bindingId}, {"code", "BINDING_NOT_FOUND"}})
                    Else
                        found("status") = "removed"
                        found("removedAt") = Http.NowIso()
                        replies.Add(New JsonObject From {{"type", "binding.removed"}, {"requestId", S(msg, "requestId")}, {"deviceId", conn.DeviceId}, {"bindingId", bindingId}})
                    End If

                Case "ap.owner.registration.completed"
                    replies.Add(Register(d, conn, msg))

                Case "ap.owner.verification.requested"
                    Dim email = S(msg, "email").Trim().ToLowerInvariant()
                    If S(d, "ownerEmail") <> "" AndAlso S(d, "ownerEmail") <> email Then
                        replies.Add(New JsonObject From {{"type", "ap.owner.verification.failed"}, {"requestId", S(msg, "requestId")}, {"code", "EMAIL_MISMATCH"}, {"message", "此信箱不是這台下單機的擁有者。"}})
                    Else
                        Dim challengeId = "chl_" & Guid.NewGuid().ToString("N")
                        Dim code = Http.RandomText(6, "0123456789")
                        d("challenge") = New JsonObject From {{"challengeId", challengeId}, {"email", email}, {"code", code}, {"expiresAt", DateTimeOffset.UtcNow.AddMinutes(10).ToString("o")}, {"attempts", 0}}
                        Kept.Add("mail", New JsonObject From {{"via", "sync-relay"}, {"from", "sync@relay-two.example"}, {"to", New JsonArray(CType(email, JsonNode))}, {"subject", "下單機擁有者驗證碼"}, {"text", "驗證碼：" & code}, {"code", code}})
                        replies.Add(New JsonObject From {{"type", "ap.owner.verification.challenge"}, {"requestId", S(msg, "requestId")}, {"challengeId", challengeId}, {"email", email}, {"expiresAt", S(d("challenge"), "expiresAt")}})
                    End If

                Case "ap.owner.verification.submitted"
                    Dim challenge = TryCast(d("challenge"), JsonObject)
                    If challenge Is Nothing OrElse S(challenge, "challengeId") <> S(msg, "challengeId") OrElse DateTimeOffset.Parse(S(challenge, "expiresAt")) < DateTimeOffset.UtcNow Then
                        replies.Add(New JsonObject From {{"type", "ap.owner.verification.failed"}, {"requestId", S(msg, "requestId")}, {"code", "CHALLENGE_EXPIRED"}})
                    ElseIf S(challenge, "code") <> S(msg, "code").Trim() Then
                        challenge("attempts") = challenge("attempts").GetValue(Of Integer)() + 1
                        If challenge("attempts").GetValue(Of Integer)() >= 5 Then d.Remove("challenge")
                        replies.Add(New JsonObject From {{"type", "ap.owner.verification.failed"}, {"requestId", S(msg, "requestId")}, {"code", "INVALID_CODE"}})
                    Else
                        d.Remove("challenge")
                        d("ownerEmail") = S(challenge, "email")
                        If S(d, "ownerProofToken") = "" Then d("ownerProofToken") = NewProofToken()
                        replies.Add(New JsonObject From {{"type", "ap.owner.verification.completed"}, {"requestId", S(msg, "requestId")}, {"deviceId", conn.DeviceId}, {"ownerProofToken", S(d, "ownerProofToken")}})
                    End If

                Case "ap.owner.email.sync"
                    Dim email = S(msg, "email").Trim().ToLowerInvariant()
                    Dim status As String
                    If S(d, "ownerProofToken") = "" Then
                        status = "not_verified"
                    ElseIf S(d, "ownerEmail") = "" Then
                        d("ownerEmail") = email
                        status = "stored"
                    ElseIf S(d, "ownerEmail") = email Then
                        status = "already_stored"
                    Else
                        status = "mismatch"
                    End If
                    replies.Add(New JsonObject From {{"type", "ap.owner.email.sync.result"}, {"requestId", S(msg, "requestId")}, {"status", status}})

                Case "mobile.logs.batch"
                    Dim batchId = S(msg, "batchId")
                    Dim hasBinding = d("bindings").AsArray().Any(Function(b) S(b, "status") = "active")
                    Dim accepted As New JsonArray()
                    Dim duplicates As New JsonArray()
                    If hasBinding Then
                        If d("logEventIds") Is Nothing Then d("logEventIds") = New JsonArray()
                        Dim seen = d("logEventIds").AsArray()
                        Dim items = TryCast(msg("data")?("items"), JsonArray)
                        If items IsNot Nothing Then
                            For Each item In items
                                Dim eventId = S(item, "eventId")
                                If eventId = "" Then Continue For
                                If seen.Any(Function(x) x.ToString() = eventId) Then
                                    duplicates.Add(eventId)
                                Else
                                    seen.Add(eventId)
                                    accepted.Add(eventId)
                                    Kept.Add("mobile-logs", New JsonObject From {{"deviceId", conn.DeviceId}, {"item", item.DeepClone()}})
                                End If
                            Next
                        End If
                    End If
                    replies.Add(New JsonObject From {
                        {"type", "mobile.logs.batch.ack"}, {"batchId", batchId}, {"deviceId", conn.DeviceId},
                        {"status", If(hasBinding, "committed", "binding_required")},
                        {"acceptedEventIds", accepted}, {"duplicateEventIds", duplicates}, {"rejected", New JsonArray()}
                    })

                Case "command.ack", "command.result"
                    Dim commandId = S(msg, "commandId")
                    Dim command As JsonObject = Nothing
                    If Commands.TryGetValue(commandId, command) Then
                        command(If(typ = "command.ack", "ack", "result")) = msg.DeepClone()
                        command("state") = If(typ = "command.ack", "acknowledged", "completed")
                    End If

                Case Else
                    ' Snapshots and status updates: the newest of each type is kept on the device.
                    If typ.EndsWith(".snapshot") OrElse typ.EndsWith(".updated") OrElse typ.StartsWith("mobile.logs.") Then
                        If d("latest") Is Nothing Then d("latest") = New JsonObject()
                        d("latest")(typ) = keptMsg.DeepClone()
                    End If
            End Select
            Save()
        End SyncLock
        For Each r In replies
            Await Send(conn, r)
        Next
        Return True
    End Function

    Private Function NewProofToken() As String
        Return "apop_" & Http.RandomText(43, "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789-_")
    End Function

    Private Async Function Hello(conn As Connection, msg As JsonObject) As Task(Of Boolean)
        Dim deviceInfo = TryCast(msg("device"), JsonObject)
        Dim deviceId = S(deviceInfo, "deviceId").Trim()
        If deviceId = "" Then
            Await Send(conn, New JsonObject From {{"type", "server.error"}, {"code", "INVALID_HELLO"}, {"message", "device.deviceId is required"}})
            Return False
        End If
        Dim proof = S(deviceInfo, "ownerProofToken")
        Dim ownerClaim As JsonObject
        Dim refused As Boolean
        SyncLock Gate
            Dim d = Device(deviceId)
            d("deviceName") = S(deviceInfo, "deviceName")
            d("apVersion") = S(deviceInfo, "apVersion")
            d("deviceUuid") = S(deviceInfo, "deviceUuid")
            d("lastSeenAt") = Http.NowIso()
            Dim ownerToken = S(d, "ownerProofToken")
            ' A device with an owner must show the owner proof on every hello.
            refused = ownerToken <> "" AndAlso Not CryptographicOperations.FixedTimeEquals(Encoding.UTF8.GetBytes(proof), Encoding.UTF8.GetBytes(ownerToken))
            ownerClaim = If(ownerToken = "",
                New JsonObject From {{"status", "unverified"}},
                New JsonObject From {{"status", "verified"}, {"emailStored", S(d, "ownerEmail") <> ""}})
            Save()
        End SyncLock
        If refused Then
            Kept.Add("sync", New JsonObject From {{"connection", conn.Id}, {"deviceId", deviceId}, {"type", "refused"}, {"code", "AP_OWNER_PROOF_REQUIRED"}})
            Await Send(conn, New JsonObject From {{"type", "server.error"}, {"code", "AP_OWNER_PROOF_REQUIRED"}, {"message", "此下單機已歸戶，連線需附上擁有者憑證。"}})
            Return False
        End If
        ' One live connection per device: the older one is told it was replaced.
        For Each other In Connections.Values.Where(Function(c) c.DeviceId = deviceId AndAlso c.Id <> conn.Id).ToList()
            Try
                Await Send(other, New JsonObject From {{"type", "server.connection.replaced"}, {"connectionId", other.Id}})
                Await other.Socket.CloseAsync(WebSocketCloseStatus.NormalClosure, "replaced", CancellationToken.None)
            Catch
            End Try
        Next
        conn.DeviceId = deviceId
        Await Send(conn, New JsonObject From {{"type", "server.hello"}, {"connectionId", conn.Id}, {"deviceId", deviceId}, {"ownerClaim", ownerClaim}, {"serverTime", Http.NowIso()}})
        Return True
    End Function

    ''' <summary>ap.owner.registration.completed: checks the RS256 signature over the canonical text with the sent key.</summary>
    Private Function Register(d As JsonObject, conn As Connection, msg As JsonObject) As JsonObject
        Dim requestId = S(msg, "requestId")
        Dim failWith = Function(code As String) New JsonObject From {{"type", "ap.owner.registration.failed"}, {"requestId", requestId}, {"code", code}}
        Dim jwk = TryCast(msg("publicKeyJwk"), JsonObject)
        Dim timestamp = S(msg, "timestamp")
        Dim nonce = S(msg, "nonce")
        If jwk Is Nothing OrElse S(jwk, "kty") <> "RSA" OrElse S(msg, "deviceId") <> conn.DeviceId Then Return failWith("INVALID_REQUEST")
        Dim ts As DateTimeOffset
        If Not DateTimeOffset.TryParse(timestamp, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AssumeUniversal, ts) OrElse Math.Abs((DateTimeOffset.UtcNow - ts).TotalMinutes) > 10 Then Return failWith("TIMESTAMP_OUT_OF_RANGE")
        If Not UsedNonces.Add(nonce) Then Return failWith("NONCE_REUSED")
        Dim canonical = String.Join(ChrW(10), {CanonicalProduct, "v1", "complete-existing-registration", timestamp, nonce,
                                               S(msg, "deviceId"), S(msg, "deviceUuid"), S(msg, "email"), S(msg, "deviceName"), S(msg, "apVersion"), S(msg, "idempotencyKey")})
        Dim valid As Boolean
        Try
            Using rsa = System.Security.Cryptography.RSA.Create()
                rsa.ImportParameters(New RSAParameters With {.Modulus = FromBase64Url(S(jwk, "n")), .Exponent = FromBase64Url(S(jwk, "e"))})
                valid = rsa.VerifyData(Encoding.UTF8.GetBytes(canonical), Convert.FromBase64String(S(msg, "signature")), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
            End Using
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is CryptographicException
            valid = False
        End Try
        If Not valid Then Return failWith("INVALID_SIGNATURE")
        Dim keyId = S(jwk, "n")
        If S(d, "ownerKey") <> "" AndAlso S(d, "ownerKey") <> keyId Then Return failWith("OWNER_KEY_MISMATCH")
        d("ownerKey") = keyId
        d("ownerEmail") = S(msg, "email")
        If S(d, "ownerProofToken") = "" Then d("ownerProofToken") = NewProofToken()
        Return New JsonObject From {
            {"type", "ap.owner.registration.accepted"}, {"requestId", requestId}, {"deviceId", conn.DeviceId},
            {"ownerProofToken", S(d, "ownerProofToken")},
            {"ownerClaim", New JsonObject From {{"status", "verified"}, {"emailStored", True}}}
        }
    End Function

    Private Function FromBase64Url(text As String) As Byte()
        Dim t = text.Replace("-"c, "+"c).Replace("_"c, "/"c)
        Select Case t.Length Mod 4
            Case 2 : t &= "=="
            Case 3 : t &= "="
        End Select
        Return Convert.FromBase64String(t)
    End Function

#Region "admin (tests)"
    ''' <summary>A phone enters a binding code: the binding becomes active and the device is told.</summary>
    Public Async Function AdminBind(code As String, label As String, provider As String) As Task(Of JsonObject)
        Dim deviceId As String = Nothing
        Dim binding As JsonObject = Nothing
        SyncLock Gate
            EnsureLoaded()
            For Each pair In Devices.ToList()
                Dim d = TryCast(pair.Value, JsonObject)
                Dim codes = TryCast(d?("codes"), JsonArray)
                If codes Is Nothing Then Continue For
                Dim match = codes.FirstOrDefault(Function(c) String.Equals(S(c, "code"), code, StringComparison.OrdinalIgnoreCase))
                If match Is Nothing Then Continue For
                If DateTimeOffset.Parse(S(match, "expiresAt")) < DateTimeOffset.UtcNow Then Return New JsonObject From {{"ok", False}, {"error", "CODE_EXPIRED"}}
                codes.Remove(match)
                deviceId = pair.Key
                binding = New JsonObject From {
                    {"bindingId", "bnd_" & Guid.NewGuid().ToString("N").Substring(0, 16)},
                    {"memberId", "mem_" & Guid.NewGuid().ToString("N").Substring(0, 16)},
                    {"label", If(String.IsNullOrWhiteSpace(label), "手機帳號", label)},
                    {"providers", New JsonArray(CType(If(String.IsNullOrWhiteSpace(provider), "google", provider), JsonNode))},
                    {"linkedAt", Http.NowIso()}, {"lastActiveAt", Http.NowIso()}, {"status", "active"}
                }
                d("bindings").AsArray().Add(binding)
                Save()
                Exit For
            Next
        End SyncLock
        If binding Is Nothing Then Return New JsonObject From {{"ok", False}, {"error", "CODE_NOT_FOUND"}}
        Dim sent = 0
        For Each c In Connections.Values.Where(Function(x) x.DeviceId = deviceId)
            Await Send(c, New JsonObject From {{"type", "binding.completed"}, {"deviceId", deviceId}, {"binding", binding.DeepClone()}})
            sent += 1
        Next
        Return New JsonObject From {{"ok", True}, {"deviceId", deviceId}, {"binding", binding.DeepClone()}, {"sentTo", sent}}
    End Function

    ''' <summary>A phone's command for a device: sent as command.dispatch; its ack and result are kept on the command.</summary>
    Public Async Function AdminDispatch(deviceId As String, commandType As String, accountId As String, payload As JsonObject) As Task(Of JsonObject)
        If String.IsNullOrWhiteSpace(commandType) Then Return New JsonObject From {{"ok", False}, {"error", "commandType required"}}
        Dim targets = Connections.Values.Where(Function(x) x.DeviceId IsNot Nothing AndAlso (String.IsNullOrEmpty(deviceId) OrElse x.DeviceId = deviceId)).ToList()
        If targets.Count = 0 Then Return New JsonObject From {{"ok", False}, {"error", "DEVICE_NOT_CONNECTED"}}
        Dim commandId = "cmd_" & Guid.NewGuid().ToString("N")
        Dim message As New JsonObject From {
            {"type", "command.dispatch"}, {"commandId", commandId}, {"commandType", commandType},
            {"deviceId", targets(0).DeviceId}, {"accountId", accountId},
            {"payload", If(payload Is Nothing, New JsonObject(), payload.DeepClone())}, {"issuedAt", Http.NowIso()}
        }
        SyncLock Gate
            Commands(commandId) = New JsonObject From {{"commandId", commandId}, {"state", "dispatched"}, {"dispatch", message.DeepClone()}}
        End SyncLock
        Await Send(targets(0), message)
        Return New JsonObject From {{"ok", True}, {"commandId", commandId}, {"deviceId", targets(0).DeviceId}}
    End Function

    Public Function AdminCommand(commandId As String) As JsonObject
        SyncLock Gate
            Dim command As JsonObject = Nothing
            If Commands.TryGetValue(If(commandId, ""), command) Then Return CType(command.DeepClone(), JsonObject)
        End SyncLock
        Return New JsonObject From {{"ok", False}, {"error", "COMMAND_NOT_FOUND"}}
    End Function

    Public Function AdminDevices() As JsonObject
        SyncLock Gate
            EnsureLoaded()
            Dim copy = CType(Devices.DeepClone(), JsonObject)
            copy("_connected") = New JsonArray(Connections.Values.Where(Function(c) c.DeviceId IsNot Nothing).Select(Function(c) CType(c.DeviceId, JsonNode)).ToArray())
            Return copy
        End SyncLock
    End Function
#End Region

End Module

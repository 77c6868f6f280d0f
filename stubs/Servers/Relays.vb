' Stand-ins (not the real services) for the signal bridge's membership hosts (relay.example log-in,
' relay-one.example sources) and for the TradingView relay (webhooks hooks-a/hooks-b.example and
' relay1/relay2.example, web sockets ws://relay-a.example and ws://relay-b.example).
' The bridge membership is an entitlement check: its stand-in refuses every request.
' The TradingView relay passes each alert posted to a webhook on to the clients connected on the
' same side (a: hooks-a, relay1, relay-a; b: hooks-b, relay2, relay-b). An alert in the client's
' own template (Qty, Price, CtMsg "mail|strategy|product|time|…") is translated to the fields the
' client reads (entry_qty, entry_price, mail, strategy_name, symb_name, msg_str).
Imports System.Collections.Concurrent
Imports System.Net.WebSockets

Public Module Relays

#Region "signal bridge membership (refuses)"
    Public Async Function HandleBridge(ctx As HttpContext) As Task
        Dim host = ctx.Request.Host.Host.ToLowerInvariant()
        Dim text = Await Http.ReadText(ctx)
        Dim body = TryCast(Http.ParseJson(text), JsonObject)
        If body IsNot Nothing Then
            ' Secrets are not kept.
            For Each key In body.Select(Function(p) p.Key).ToList()
                If key.IndexOf("password", StringComparison.OrdinalIgnoreCase) >= 0 OrElse key.IndexOf("secret", StringComparison.OrdinalIgnoreCase) >= 0 Then body(key) = "***"
            Next
        End If
        Kept.Add("bridge", New JsonObject From {
            {"host", host}, {"method", ctx.Request.Method}, {"path", ctx.Request.Path.Value},
            {"hasBearer", ctx.Request.Headers.Authorization.ToString().StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase)},
            {"body", If(body Is Nothing, Nothing, body.DeepClone())}
        })
        If host = "relay-one.example" Then
            ' No session was ever issued, so no bearer token is valid.
            Await Http.WriteJson(ctx, 401, New JsonObject From {{"ok", False}, {"error", "invalid_session"}})
        Else
            Await Http.WriteJson(ctx, 200, New JsonObject From {
                {"ok", False}, {"status", "unassigned"}, {"error", "membership_required"},
                {"message", "此帳號沒有訊號橋接器的會員資格。"}
            })
        End If
    End Function
#End Region

#Region "TradingView relay"
    Private Class TvClient
        Public Id As String = Guid.NewGuid().ToString("N")
        Public Side As String
        Public Socket As WebSocket
        Public SendGate As New SemaphoreSlim(1, 1)
        Public Mail As String = ""
    End Class

    Private ReadOnly Clients As New ConcurrentDictionary(Of String, TvClient)()
    Private ReadOnly OrderGate As New Object()
    Private ReadOnly ReceivedOrders As New Dictionary(Of String, Long)(StringComparer.OrdinalIgnoreCase)

    Private Function SideOf(host As String) As String
        Select Case host
            Case "hooks-b.example", "relay2.example", "relay-b.example"
                Return "b"
            Case Else
                Return "a"
        End Select
    End Function

    Public Async Function HandleTradingView(ctx As HttpContext) As Task
        Dim host = ctx.Request.Host.Host.ToLowerInvariant()
        Dim side = SideOf(host)
        If (host = "relay-a.example" OrElse host = "relay-b.example") AndAlso ctx.WebSockets.IsWebSocketRequest Then
            Await ServeClient(ctx, side)
            Return
        End If
        If HttpMethods.IsPost(ctx.Request.Method) AndAlso ctx.Request.Path.Value = "/webhook" AndAlso host <> "relay-a.example" AndAlso host <> "relay-b.example" Then
            Await Webhook(ctx, side)
            Return
        End If
        Await Http.WriteJson(ctx, 404, New JsonObject From {{"ok", False}, {"error", "not_found"}})
    End Function

    Private Async Function ServeClient(ctx As HttpContext, side As String) As Task
        Dim client As New TvClient With {.Side = side}
        client.Socket = Await ctx.WebSockets.AcceptWebSocketAsync()
        Clients(client.Id) = client
        Kept.Add("tradingview", New JsonObject From {{"event", "connected"}, {"side", side}, {"client", client.Id}})
        Try
            Do
                Dim message = Await Http.ReceiveWsMessage(client.Socket)
                If message Is Nothing Then Exit Do
                If message.Item1 <> WebSocketMessageType.Text Then
                    Kept.Add("tradingview", New JsonObject From {{"event", "binary"}, {"client", client.Id}, {"size", message.Item2.Length}})
                    Continue Do
                End If
                Dim text = Encoding.UTF8.GetString(message.Item2)
                ' The client names its member mail right after it connects; alerts for that mail go to it.
                If text.Contains("@"c) AndAlso Not text.Contains("|"c) AndAlso Not text.Contains(" "c) Then
                    client.Mail = text.Trim()
                    Kept.Add("tradingview", New JsonObject From {{"event", "registered"}, {"client", client.Id}, {"mail", client.Mail}})
                ElseIf text <> "keepalive" AndAlso text <> "heartbeat" Then
                    Kept.Add("tradingview", New JsonObject From {{"event", "from-client"}, {"client", client.Id}, {"text", text}})
                End If
            Loop
        Catch ex As WebSocketException
        Finally
            Clients.TryRemove(client.Id, Nothing)
            Kept.Add("tradingview", New JsonObject From {{"event", "closed"}, {"client", client.Id}})
        End Try
    End Function

    ''' <summary>
    ''' A TradingView alert (a JSON object or array; other text is passed on as it is). Each alert
    ''' gets received_order (rising per strategy and symbol) and received_at, and goes to the
    ''' clients on the same side whose mail matches, or to all of them when the alert names none.
    ''' </summary>
    Private Async Function Webhook(ctx As HttpContext, side As String) As Task
        Dim text = Await Http.ReadText(ctx)
        If String.IsNullOrWhiteSpace(text) Then
            Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "empty_alert"}})
            Return
        End If
        Dim node = Http.ParseJson(text)
        Dim alerts As New List(Of JsonObject)()
        If TypeOf node Is JsonObject Then
            alerts.Add(node.AsObject())
        ElseIf TypeOf node Is JsonArray Then
            For Each item In node.AsArray()
                If TypeOf item Is JsonObject Then alerts.Add(item.AsObject().DeepClone().AsObject())
            Next
        End If

        Dim delivered = 0
        If alerts.Count = 0 Then
            For Each c In Clients.Values.Where(Function(x) x.Side = side)
                Await Http.SendWsText(c.Socket, c.SendGate, text)
                delivered += 1
            Next
            Kept.Add("tradingview", New JsonObject From {{"event", "alert"}, {"side", side}, {"host", ctx.Request.Host.Host}, {"text", text}, {"delivered", delivered}})
            Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"delivered", delivered}})
            Return
        End If

        For Each alert In alerts
            ToClientFields(alert)
            Dim key = side & "|" & If(alert("strategy_name")?.ToString(), "") & "|" & If(alert("symb_name")?.ToString(), "")
            Dim order As Long
            SyncLock OrderGate
                order = ReceivedOrders.GetValueOrDefault(key) + 1
                ReceivedOrders(key) = order
            End SyncLock
            If alert("received_order") Is Nothing Then alert("received_order") = order.ToString(Globalization.CultureInfo.InvariantCulture)
            If alert("received_at") Is Nothing Then alert("received_at") = Http.NowIso()
            Dim mail = If(alert("mail")?.ToString(), "").Trim()
            Dim frame = New JsonArray(CType(alert.DeepClone(), JsonNode)).ToJsonString(Http.JsonWriteOptions)
            Dim sentTo = 0
            For Each c In Clients.Values.Where(Function(x) x.Side = side AndAlso (mail = "" OrElse String.Equals(x.Mail, mail, StringComparison.OrdinalIgnoreCase)))
                Await Http.SendWsText(c.Socket, c.SendGate, frame)
                sentTo += 1
            Next
            delivered += sentTo
            Kept.Add("tradingview", New JsonObject From {{"event", "alert"}, {"side", side}, {"host", ctx.Request.Host.Host}, {"alert", alert.DeepClone()}, {"delivered", sentTo}})
        Next
        Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"alerts", alerts.Count}, {"delivered", delivered}})
    End Function

    ''' <summary>
    ''' The client's alert template carries Qty, Price and CtMsg; CtMsg's "|" fields give the mail,
    ''' the strategy and the product, and the whole CtMsg is the client's msg_str. Fields already
    ''' present are kept.
    ''' </summary>
    Private Sub ToClientFields(alert As JsonObject)
        Dim ctMsg = alert("CtMsg")?.ToString()
        If ctMsg Is Nothing Then Return
        Dim parts = ctMsg.Split("|"c)
        Dim mapped As New Dictionary(Of String, String) From {
            {"entry_qty", alert("Qty")?.ToString()}, {"entry_price", alert("Price")?.ToString()},
            {"mail", parts(0).Trim()}, {"strategy_name", If(parts.Length > 1, parts(1).Trim(), "")},
            {"symb_name", If(parts.Length > 2, parts(2).Trim(), "")}, {"msg_str", ctMsg}
        }
        For Each pair In mapped
            If alert(pair.Key) Is Nothing AndAlso pair.Value IsNot Nothing Then alert(pair.Key) = pair.Value
        Next
    End Sub

    Public ReadOnly Property TradingViewClients As JsonArray
        Get
            Dim result As New JsonArray()
            For Each c In Clients.Values
                result.Add(New JsonObject From {{"client", c.Id}, {"side", c.Side}, {"mail", c.Mail}})
            Next
            Return result
        End Get
    End Property
#End Region

End Module

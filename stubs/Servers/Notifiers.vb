' Stand-ins (not the real services) for LINE Notify (notify-api.line.me /api/notify), the push
' service (push-api.example:8443 /fcm/send) and the telemetry service
' (www.trading-service.example and www.telemetry.example, POST /api/ap/telemetry/report with
' X-AP-Telemetry-Token). Each checks what the real one would refuse and keeps what it accepts.
Imports System.Globalization

Public Module Notifiers

    ''' <summary>LINE Notify: Bearer token and a message form field; keeps each notice.</summary>
    Public Async Function HandleLine(ctx As HttpContext) As Task
        If Not HttpMethods.IsPost(ctx.Request.Method) OrElse ctx.Request.Path.Value <> "/api/notify" Then
            Await Http.WriteJson(ctx, 404, New JsonObject From {{"status", 404}, {"message", "Not Found"}})
            Return
        End If
        Dim auth = ctx.Request.Headers.Authorization.ToString()
        ' Any non-empty Bearer token is accepted and kept. The real LINE Notify answers 401 to a
        ' token it never issued or has revoked.
        Dim token = If(auth.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase), auth.Substring(7).Trim(), "")
        If token = "" Then
            Await Http.WriteJson(ctx, 401, New JsonObject From {{"status", 401}, {"message", "Invalid access token"}})
            Return
        End If
        Dim p = Await Http.ReadParameters(ctx)
        Dim message = p.GetValueOrDefault("message")
        If String.IsNullOrWhiteSpace(message) Then
            Await Http.WriteJson(ctx, 400, New JsonObject From {{"status", 400}, {"message", "message: must not be empty"}})
            Return
        End If
        If message.Length > 1000 Then
            Await Http.WriteJson(ctx, 400, New JsonObject From {{"status", 400}, {"message", "message: too long"}})
            Return
        End If
        ' Only message is kept, and the image, sticker and notificationDisabled fields are
        ' ignored. No X-RateLimit headers or 429 answers come back, as they can from the real
        ' service.
        Kept.Add("line", New JsonObject From {{"token", token}, {"message", message}})
        Await Http.WriteJson(ctx, 200, New JsonObject From {{"status", 200}, {"message", "ok"}})
    End Function

    ''' <summary>Push: a JSON body with a body text; keeps each push.</summary>
    Public Async Function HandlePush(ctx As HttpContext) As Task
        If Not HttpMethods.IsPost(ctx.Request.Method) OrElse ctx.Request.Path.Value <> "/fcm/send" Then
            Await Http.WriteJson(ctx, 404, New JsonObject From {{"success", 0}, {"failure", 1}, {"error", "NotFound"}})
            Return
        End If
        Dim body = TryCast(Http.ParseJson(Await Http.ReadText(ctx)), JsonObject)
        If body Is Nothing OrElse body("body") Is Nothing OrElse String.IsNullOrWhiteSpace(body("body").ToString()) Then
            Await Http.WriteJson(ctx, 400, New JsonObject From {{"success", 0}, {"failure", 1}, {"error", "InvalidParameters"}})
            Return
        End If
        Dim keptItem = Kept.Add("push", New JsonObject From {{"port", ctx.Connection.LocalPort}, {"push", body.DeepClone()}})
        Await Http.WriteJson(ctx, 200, New JsonObject From {{"success", 1}, {"failure", 0}, {"message_id", "push-" & keptItem("seq").ToString()}})
    End Function

    ''' <summary>
    ''' Telemetry: token from data/stub.ini [telemetry] tokens; event types broker_active and
    ''' order_fill (an order_fill event_id seen before answers duplicate with the first id).
    ''' </summary>
    Public Async Function HandleTelemetry(ctx As HttpContext) As Task
        If Not HttpMethods.IsPost(ctx.Request.Method) OrElse ctx.Request.Path.Value <> "/api/ap/telemetry/report" Then
            Await Http.WriteJson(ctx, 404, New JsonObject From {{"ok", False}, {"error", "not_found"}})
            Return
        End If
        Dim token = ctx.Request.Headers("X-AP-Telemetry-Token").ToString()
        If token = "" OrElse Not StubConfig.GetList("telemetry", "tokens").Contains(token) Then
            Await Http.WriteJson(ctx, 401, New JsonObject From {{"ok", False}, {"error", "invalid_token"}})
            Return
        End If
        Dim body = TryCast(Http.ParseJson(Await Http.ReadText(ctx)), JsonObject)
        If body Is Nothing Then
            Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "invalid_json"}})
            Return
        End If
        Dim eventType = If(body("event_type")?.ToString(), "")
        Dim occurredAt = If(body("occurred_at")?.ToString(), "")
        Dim occurred As DateTime
        If eventType <> "broker_active" AndAlso eventType <> "order_fill" Then
            Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "invalid_event_type"}})
            Return
        End If
        If Not DateTime.TryParseExact(occurredAt, "yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, occurred) Then
            Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "invalid_occurred_at"}})
            Return
        End If
        Dim eventId = If(body("event_id")?.ToString(), "")
        If eventType = "order_fill" AndAlso eventId = "" Then
            Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "missing_event_id"}})
            Return
        End If

        Dim duplicateOf As JsonObject = Nothing
        If eventId <> "" Then
            For Each item In Kept.List("telemetry")
                If item("event")?("event_id")?.ToString() = eventId Then
                    duplicateOf = item.AsObject()
                    Exit For
                End If
            Next
        End If
        Dim id As String
        If duplicateOf IsNot Nothing Then
            id = duplicateOf("id").ToString()
        Else
            id = "tel-" & Guid.NewGuid().ToString("N").Substring(0, 12)
            Kept.Add("telemetry", New JsonObject From {{"id", id}, {"host", ctx.Request.Host.Host}, {"event", body.DeepClone()}})
        End If
        Await Http.WriteJson(ctx, 200, New JsonObject From {
            {"ok", True},
            {"duplicate", duplicateOf IsNot Nothing},
            {"id", id},
            {"event_type", eventType},
            {"occurred_date", occurred.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)},
            {"trade_market", body("trade_market")?.DeepClone()},
            {"trade_symbol", body("trade_symbol")?.DeepClone()}
        })
    End Function

End Module

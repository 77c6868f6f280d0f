' Stand-in for the verification host (wss://host.verify-service.example/legacy/ws and
' wss://verify-host.example/legacy/ws) and for the report-log upload host it hands tickets for
' (logs.futuresdesk.example, host.example); not the real service. It is a sign-in and licence
' service: it answers the update-policy query from data/stub.ini to a client older than its
' latestVersion and the up-to-date frame (its own version) to any other, REFUSES every log-in and
' re-verification with 帳號驗證失敗! and never sends a success frame; registration is refused;
' e-mail codes are real (kept as mail, checked on confirm); problem reports get a ticket on the
' log stand-in, which keeps the uploaded text.
Imports System.Collections.Concurrent
Imports System.Net.WebSockets
Imports System.Text.RegularExpressions

Public Module VerifyHost

    Private Const LoginRefusal As String = "帳號驗證失敗!"
    Private ReadOnly EmailPattern As New Regex("^[^\s@|]+@[^\s@|]+\.[^\s@|]+$")
    Private ReadOnly DisplayAlphabet As String = "23456789ABCDEFGHJKLMNPQRSTUVWXYZ"
    Private ReadOnly TokenAlphabet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789-_"

    Private Class Connection
        Public Id As String = Guid.NewGuid().ToString("N")
        Public Socket As WebSocket
        Public SendGate As New SemaphoreSlim(1, 1)
        Public Host As String
        Public InstallationId As String
    End Class

    Private Class EmailCode
        Public Email As String
        Public Code As String
        Public IssuedAt As DateTime
        Public ExpiresAt As DateTime
        Public Attempts As Integer
        Public SentToday As Integer
        Public Day As Date
    End Class

    Private Class Report
        Public ReportId As String
        Public DisplayCode As String
        Public RequestId As String
        Public Message As String
        Public Status As String = "received"
        Public Response As String = ""
        Public Revision As Integer
        Public UpdatedAt As String
        Public ConnectionId As String
        Public LogText As String
        Public ReadRevision As Integer
    End Class

    Private Class UploadTicket
        Public Token As String
        Public ReportId As String
        Public FileName As String
        Public SizeBytes As Long
        Public Sha256 As String
        Public ExpiresAt As DateTime
        Public Completed As Boolean
    End Class

    Private ReadOnly Connections As New ConcurrentDictionary(Of String, Connection)()
    Private ReadOnly Gate As New Object()
    Private ReadOnly EmailCodes As New Dictionary(Of String, EmailCode)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Reports As New Dictionary(Of String, Report)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Tickets As New Dictionary(Of String, UploadTicket)(StringComparer.Ordinal)

    Public Async Function Handle(ctx As HttpContext) As Task
        If Not String.Equals(ctx.Request.Path.Value, "/legacy/ws", StringComparison.Ordinal) OrElse Not ctx.WebSockets.IsWebSocketRequest Then
            Await Http.WriteJson(ctx, 404, New JsonObject From {{"ok", False}, {"error", "NOT_FOUND"}})
            Return
        End If
        Dim conn As New Connection With {
            .Host = ctx.Request.Host.Host.ToLowerInvariant(),
            .InstallationId = ctx.Request.Query("installationId").ToString()
        }
        conn.Socket = Await ctx.WebSockets.AcceptWebSocketAsync()
        Connections(conn.Id) = conn
        Kept.Add("verify", New JsonObject From {{"event", "connected"}, {"connection", conn.Id}, {"host", conn.Host}, {"installationId", conn.InstallationId}})
        Try
            Do
                Dim message = Await Http.ReceiveWsMessage(conn.Socket)
                If message Is Nothing Then Exit Do
                If message.Item1 <> WebSocketMessageType.Text Then Continue Do
                Dim frame = Encoding.UTF8.GetString(message.Item2)
                Dim reply = HandleFrame(conn, frame)
                If reply IsNot Nothing Then Await Http.SendWsText(conn.Socket, conn.SendGate, reply)
            Loop
        Catch ex As WebSocketException
        Finally
            Connections.TryRemove(conn.Id, Nothing)
            Kept.Add("verify", New JsonObject From {{"event", "closed"}, {"connection", conn.Id}})
        End Try
    End Function

    ''' <summary>The answer to one frame from the client, or Nothing when it gets none.</summary>
    Private Function HandleFrame(conn As Connection, frame As String) As String
        Dim sep = frame.IndexOf("|"c)
        Dim command = If(sep < 0, frame, frame.Substring(0, sep))
        Dim rest = If(sep < 0, "", frame.Substring(sep + 1))
        Dim fields = frame.Split("|"c)
        Dim keptFrame As New JsonObject From {{"connection", conn.Id}, {"host", conn.Host}, {"command", command}}

        Select Case command
            Case "當前版本_下單機LitePro"
                keptFrame("version") = If(fields.Length > 1, fields(1), "")
                Kept.Add("verify", keptFrame)
                ' The host compares versions: a policy goes to a client older than latestVersion, the
                ' up-to-date frame (the client's own version and the notes) to any other.
                Dim reported = UpdateService.ParseVersion(keptFrame("version").ToString())
                Dim latest = UpdateService.ParseVersion(StubConfig.Get_("verify", "latestVersion", "4.1.45"))
                If reported Is Nothing OrElse latest Is Nothing Then Return Nothing
                If reported >= latest Then Return "交易平台版本LitePro|" & keptFrame("version").ToString() & "|" & StubConfig.Get_("verify", "notes", "").Replace("\n", vbCrLf)
                Return "CTPro更新政策|" & BuildPolicy().ToJsonString(Http.JsonWriteOptions)

            Case "下單機登入LitePro", "下單機重新驗證LitePro"
                ' Licence check of a stand-in: every log-in is refused, whatever it carries.
                keptFrame("account") = If(fields.Length > 1, fields(1), "")
                keptFrame("uuid") = If(fields.Length > 2, fields(2), "")
                keptFrame("version") = If(fields.Length > 3, fields(3), "")
                keptFrame("installationId") = If(fields.Length > 4, fields(4), "")
                keptFrame("answer") = LoginRefusal
                Kept.Add("verify", keptFrame)
                Return LoginRefusal

            Case "用戶註冊"
                Dim refusal = StubConfig.Get_("verify", "registrationRefusal", "驗證主機不受理新註冊。")
                Dim registration = TryCast(Http.ParseJson(rest), JsonObject)
                keptFrame("registration") = If(registration Is Nothing, CType(rest, JsonNode), registration.DeepClone())
                keptFrame("answer") = "註冊失敗"
                Kept.Add("verify", keptFrame)
                Return "註冊結果|註冊失敗|" & refusal

            Case "信箱驗證碼申請"
                Return HandleEmailRequest(conn, rest, keptFrame)

            Case "信箱驗證碼確認"
                Return HandleEmailConfirm(rest, keptFrame)

            Case "HostReport", "HostReportLogUpload", "HostReportStatus", "HostReportReplyRead", "HostReportReplyAck"
                Dim payload = TryCast(Http.ParseJson(rest), JsonObject)
                keptFrame("payload") = If(payload Is Nothing, CType(rest, JsonNode), payload.DeepClone())
                Kept.Add("verify", keptFrame)
                Dim answer As JsonObject
                If payload Is Nothing Then
                    answer = Fail("INVALID_REQUEST")
                Else
                    answer = HandleReportCommand(conn, command, payload)
                End If
                If answer Is Nothing Then Return Nothing
                Return command & "|" & answer.ToJsonString(Http.JsonWriteOptions)

            Case Else
                ' KeepaLive and anything else: kept, no answer.
                keptFrame("frame") = frame
                Kept.Add("verify", keptFrame)
                Return Nothing
        End Select
    End Function

    Public Function BuildPolicy() As JsonObject
        Dim minimum = StubConfig.Get_("verify", "minimumVersion", "")
        Return New JsonObject From {
            {"productId", StubConfig.Get_("verify", "productId", "fenvodex")},
            {"latestVersion", StubConfig.Get_("verify", "latestVersion", "4.1.45")},
            {"minimumVersion", If(minimum = "", Nothing, CType(minimum, JsonNode))},
            {"enforcement", StubConfig.Get_("verify", "enforcement", "advisory")},
            {"notes", StubConfig.Get_("verify", "notes", "").Replace("\n", vbCrLf)},
            {"updateSource", StubConfig.Get_("verify", "updateSource", "zalrerel")}
        }
    End Function

#Region "e-mail codes"
    Private Function HandleEmailRequest(conn As Connection, rest As String, keptFrame As JsonObject) As String
        Dim payload = TryCast(Http.ParseJson(rest), JsonObject)
        Dim requestId = If(payload?("requestId")?.ToString(), "")
        Dim email = If(payload?("email")?.ToString(), "").Trim()
        keptFrame("requestId") = requestId
        keptFrame("email") = email
        Dim result As New JsonObject From {{"requestId", requestId}}
        If payload Is Nothing OrElse requestId = "" Then
            result("code") = "INVALID_REQUEST"
        ElseIf Not EmailPattern.IsMatch(email) Then
            result("code") = "INVALID_EMAIL"
        Else
            SyncLock Gate
                Dim entry As EmailCode = Nothing
                EmailCodes.TryGetValue(email, entry)
                Dim now = DateTime.UtcNow
                Dim dailyLimit = 5
                If entry IsNot Nothing AndAlso entry.Day = now.Date AndAlso entry.SentToday >= dailyLimit Then
                    result("code") = "RATE_LIMITED"
                    result("limitScope") = "email_daily"
                    result("retryAfterSeconds") = CInt((now.Date.AddDays(1) - now).TotalSeconds)
                ElseIf entry IsNot Nothing AndAlso (now - entry.IssuedAt).TotalSeconds < 60 Then
                    result("code") = "COOLDOWN"
                    result("retryAfterSeconds") = Math.Max(1, 60 - CInt((now - entry.IssuedAt).TotalSeconds))
                Else
                    Dim sentToday = If(entry IsNot Nothing AndAlso entry.Day = now.Date, entry.SentToday, 0) + 1
                    entry = New EmailCode With {
                        .Email = email,
                        .Code = Http.RandomText(6, "0123456789"),
                        .IssuedAt = now,
                        .ExpiresAt = now.AddMinutes(10),
                        .SentToday = sentToday,
                        .Day = now.Date
                    }
                    EmailCodes(email) = entry
                    ' The code goes out as a mail, kept where the SMTP stand-in keeps its mail.
                    Kept.Add("mail", New JsonObject From {
                        {"from", "verify@host.verify-service.example"},
                        {"to", New JsonArray(CType(email, JsonNode))},
                        {"subject", "信箱驗證碼"},
                        {"text", "您的驗證碼為：" & entry.Code & vbCrLf & "驗證碼 10 分鐘內有效。"},
                        {"code", entry.Code},
                        {"via", "verify-host"}
                    })
                    result("code") = "SENT"
                    result("expiresInSeconds") = 600
                    result("retryAfterSeconds") = 60
                    result("remainingToday") = dailyLimit - sentToday
                End If
            End SyncLock
        End If
        keptFrame("answer") = result("code").ToString()
        Kept.Add("verify", keptFrame)
        Return "信箱驗證碼申請結果|" & result.ToJsonString(Http.JsonWriteOptions)
    End Function

    Private Function HandleEmailConfirm(rest As String, keptFrame As JsonObject) As String
        Dim payload = TryCast(Http.ParseJson(rest), JsonObject)
        Dim requestId = If(payload?("requestId")?.ToString(), "")
        Dim email = If(payload?("email")?.ToString(), "").Trim()
        Dim code = If(payload?("code")?.ToString(), "").Trim()
        keptFrame("requestId") = requestId
        keptFrame("email") = email
        Dim result As New JsonObject From {{"requestId", requestId}}
        SyncLock Gate
            Dim entry As EmailCode = Nothing
            If payload Is Nothing OrElse requestId = "" OrElse code = "" OrElse Not EmailCodes.TryGetValue(email, entry) OrElse entry.Code Is Nothing Then
                result("code") = "INVALID_REQUEST"
            ElseIf DateTime.UtcNow > entry.ExpiresAt Then
                entry.Code = Nothing
                result("code") = "EXPIRED"
            ElseIf entry.Attempts >= 5 Then
                entry.Code = Nothing
                result("code") = "TOO_MANY_ATTEMPTS"
            ElseIf Not String.Equals(code, entry.Code, StringComparison.Ordinal) Then
                entry.Attempts += 1
                result("code") = If(entry.Attempts >= 5, "TOO_MANY_ATTEMPTS", "INVALID")
                If entry.Attempts >= 5 Then entry.Code = Nothing
            Else
                entry.Code = Nothing
                result("code") = "VERIFIED"
            End If
        End SyncLock
        keptFrame("answer") = result("code").ToString()
        Kept.Add("verify", keptFrame)
        Return "信箱驗證碼確認結果|" & result.ToJsonString(Http.JsonWriteOptions)
    End Function
#End Region

#Region "problem reports and log upload"
    Private Function Fail(code As String) As JsonObject
        Return New JsonObject From {{"ok", False}, {"error", code}}
    End Function

    Private Function Str(payload As JsonObject, ParamArray names As String()) As String
        For Each name In names
            Dim node = payload(name)
            If node IsNot Nothing Then Return node.ToString()
        Next
        Return ""
    End Function

    Private Function Lng(payload As JsonObject, ParamArray names As String()) As Long
        Dim value As Long
        For Each name In names
            If Long.TryParse(Str(payload, name), value) Then Return value
        Next
        Return -1
    End Function

    Private Function HandleReportCommand(conn As Connection, command As String, payload As JsonObject) As JsonObject
        SyncLock Gate
            Select Case command
                Case "HostReport"
                    Dim message = Str(payload, "message", "content", "summary").Trim()
                    Dim requestId = Str(payload, "requestId", "idempotencyKey").Trim()
                    If message = "" Then Return Fail("MESSAGE_REQUIRED")
                    If message.Length > 4000 Then Return Fail("MESSAGE_TOO_LONG")
                    ' The same requestId gets the same report back (a retried send).
                    Dim existing = If(requestId = "", Nothing, Reports.Values.FirstOrDefault(Function(r) r.RequestId = requestId))
                    Dim report = existing
                    If report Is Nothing Then
                        report = New Report With {
                            .ReportId = Guid.NewGuid().ToString("D"),
                            .DisplayCode = "CTR-" & DateTime.UtcNow.AddHours(8).ToString("yyMMdd", Globalization.CultureInfo.InvariantCulture) & "-" & Http.RandomText(6, DisplayAlphabet),
                            .RequestId = requestId,
                            .Message = message,
                            .UpdatedAt = Http.NowIso(),
                            .ConnectionId = conn.Id
                        }
                        Reports(report.ReportId) = report
                        Kept.Add("reports", New JsonObject From {{"reportId", report.ReportId}, {"displayCode", report.DisplayCode}, {"requestId", requestId}, {"message", message}, {"payload", payload.DeepClone()}})
                    End If
                    report.ConnectionId = conn.Id
                    Return New JsonObject From {
                        {"ok", True}, {"reportId", report.ReportId}, {"displayCode", report.DisplayCode},
                        {"requestId", report.RequestId}, {"status", report.Status}, {"duplicate", existing IsNot Nothing}
                    }

                Case "HostReportLogUpload"
                    Dim report As Report = Nothing
                    If Not Reports.TryGetValue(Str(payload, "reportId"), report) Then Return Fail("REPORT_NOT_FOUND")
                    Dim sizeBytes = Lng(payload, "sizeBytes", "size")
                    Dim sha = Str(payload, "sha256").Trim().ToLowerInvariant()
                    Dim fileName = Str(payload, "fileName", "name").Trim()
                    If sizeBytes < 1 OrElse sizeBytes > 5L * 1024 * 1024 Then Return Fail("INVALID_LOG_SIZE")
                    If Not Regex.IsMatch(sha, "^[0-9a-f]{64}$") Then Return Fail("INVALID_LOG_SHA256")
                    Dim ticket As New UploadTicket With {
                        .Token = Http.RandomText(43, TokenAlphabet),
                        .ReportId = report.ReportId,
                        .FileName = fileName,
                        .SizeBytes = sizeBytes,
                        .Sha256 = sha,
                        .ExpiresAt = DateTime.UtcNow.AddMinutes(15)
                    }
                    Tickets(ticket.Token) = ticket
                    ' BrilaVex's build checks the upload host logs.futuresdesk.example, FenvoDex's host.example.
                    Dim uploadHost = If(conn.Host = "verify-host.example", "host.example", "logs.futuresdesk.example")
                    Return New JsonObject From {
                        {"ok", True}, {"reportId", report.ReportId},
                        {"uploadUrl", "https://" & uploadHost & "/v1/report-log-uploads/" & ticket.Token},
                        {"method", "PUT"}, {"sizeBytes", sizeBytes}, {"sha256", sha}, {"fileName", fileName},
                        {"expiresAt", New DateTimeOffset(ticket.ExpiresAt).ToString("o")}
                    }

                Case "HostReportStatus"
                    Dim report As Report = Nothing
                    If Not Reports.TryGetValue(Str(payload, "reportId"), report) Then Return Fail("REPORT_NOT_FOUND")
                    Return New JsonObject From {
                        {"ok", True}, {"reportId", report.ReportId}, {"displayCode", report.DisplayCode},
                        {"status", report.Status}, {"message", report.Message}, {"response", report.Response},
                        {"revision", report.Revision}, {"updatedAt", report.UpdatedAt},
                        {"logReceived", report.LogText IsNot Nothing}
                    }

                Case "HostReportReplyRead"
                    Dim report As Report = Nothing
                    If Not Reports.TryGetValue(Str(payload, "reportId"), report) Then Return Fail("REPORT_NOT_FOUND")
                    Dim revision = CInt(Lng(payload, "revision"))
                    If revision < 1 OrElse revision > report.Revision Then Return Fail("INVALID_REVISION")
                    report.ReadRevision = Math.Max(report.ReadRevision, revision)
                    Return New JsonObject From {
                        {"ok", True},
                        {"reply", New JsonObject From {{"reportId", report.ReportId}, {"revision", revision}, {"readAt", Http.NowIso()}}}
                    }

                Case Else ' HostReportReplyAck: kept, no answer
                    Return Nothing
            End Select
        End SyncLock
    End Function

    ''' <summary>PUT /v1/report-log-uploads/&lt;43 chars&gt;: checks the ticket, size and SHA-256, keeps the text.</summary>
    Public Async Function HandleLogUpload(ctx As HttpContext) As Task
        Dim m = Regex.Match(If(ctx.Request.Path.Value, ""), "^/v1/report-log-uploads/([A-Za-z0-9_-]{43})$")
        If Not m.Success OrElse Not HttpMethods.IsPut(ctx.Request.Method) Then
            Await Http.WriteJson(ctx, 404, Fail("NOT_FOUND"))
            Return
        End If
        Dim bytes = Await Http.ReadBytes(ctx)
        Dim ticket As UploadTicket = Nothing
        Dim report As Report = Nothing
        SyncLock Gate
            Tickets.TryGetValue(m.Groups(1).Value, ticket)
            If ticket IsNot Nothing Then Reports.TryGetValue(ticket.ReportId, report)
        End SyncLock
        If ticket Is Nothing OrElse report Is Nothing OrElse DateTime.UtcNow > ticket.ExpiresAt Then
            Await Http.WriteJson(ctx, 404, Fail("UPLOAD_TICKET_EXPIRED"))
            Return
        End If
        If ticket.Completed Then
            Await Http.WriteJson(ctx, 409, Fail("UPLOAD_ALREADY_COMPLETED"))
            Return
        End If
        If bytes.Length <> ticket.SizeBytes Then
            Await Http.WriteJson(ctx, 400, Fail("UPLOAD_SIZE_MISMATCH"))
            Return
        End If
        If Http.Sha256Hex(bytes) <> ticket.Sha256 Then
            Await Http.WriteJson(ctx, 400, Fail("UPLOAD_SHA256_MISMATCH"))
            Return
        End If
        Dim text As String = Nothing
        Try
            text = New UTF8Encoding(False, True).GetString(bytes)
        Catch ex As DecoderFallbackException
            text = Nothing
        End Try
        If text Is Nothing Then
            Await Http.WriteJson(ctx, 400, Fail("UPLOAD_NOT_UTF8"))
            Return
        End If
        SyncLock Gate
            ticket.Completed = True
            report.LogText = text
            report.UpdatedAt = Http.NowIso()
        End SyncLock
        Kept.Add("report-logs", New JsonObject From {
            {"host", ctx.Request.Host.Host}, {"reportId", report.ReportId}, {"displayCode", report.DisplayCode},
            {"fileName", ticket.FileName}, {"sizeBytes", bytes.Length}, {"sha256", ticket.Sha256}, {"text", text}
        })
        Await Http.WriteJson(ctx, 200, New JsonObject From {
            {"ok", True},
            {"log", New JsonObject From {{"reportId", report.ReportId}, {"sizeBytes", bytes.Length}, {"sha256", ticket.Sha256}, {"receivedAt", Http.NowIso()}}}
        })
    End Function
#End Region

#Region "admin (tests)"
    ''' <summary>Support answers a report: the reply is stored and the HostReportReply notice pushed.</summary>
    Public Async Function AdminReply(reportId As String, status As String, message As String, response As String) As Task(Of JsonObject)
        Dim report As Report = Nothing
        Dim notice As String
        SyncLock Gate
            If Not Reports.TryGetValue(If(reportId, ""), report) Then Return Fail("REPORT_NOT_FOUND")
            report.Revision += 1
            report.Response = response
            report.Status = If(String.IsNullOrWhiteSpace(status), "replied", status)
            If Not String.IsNullOrWhiteSpace(message) Then report.Message = message
            report.UpdatedAt = Http.NowIso()
            notice = "HostReportReply|" & New JsonObject From {{"reportId", report.ReportId}, {"displayCode", report.DisplayCode}, {"revision", report.Revision}}.ToJsonString()
        End SyncLock
        Dim sent = Await Broadcast(notice)
        Return New JsonObject From {{"ok", True}, {"reportId", report.ReportId}, {"displayCode", report.DisplayCode}, {"revision", report.Revision}, {"sentTo", sent}}
    End Function

    Public Function AdminReports() As JsonArray
        Dim result As New JsonArray()
        SyncLock Gate
            For Each r In Reports.Values
                result.Add(New JsonObject From {{"reportId", r.ReportId}, {"displayCode", r.DisplayCode}, {"message", r.Message}, {"status", r.Status}, {"revision", r.Revision}, {"readRevision", r.ReadRevision}, {"logText", r.LogText}})
            Next
        End SyncLock
        Return result
    End Function

    ''' <summary>Pushes a frame to every connected client. Only notice frames are pushed this way (announcement, report reply, settlement revision).</summary>
    Public Async Function Broadcast(frame As String) As Task(Of Integer)
        Dim count = 0
        For Each conn In Connections.Values
            Try
                Await Http.SendWsText(conn.Socket, conn.SendGate, frame)
                count += 1
            Catch
            End Try
        Next
        Kept.Add("verify", New JsonObject From {{"event", "pushed"}, {"frame", frame}, {"clients", count}})
        Return count
    End Function

    Public ReadOnly Property ConnectionCount As Integer
        Get
            Return Connections.Count
        End Get
    End Property
#End Region

End Module

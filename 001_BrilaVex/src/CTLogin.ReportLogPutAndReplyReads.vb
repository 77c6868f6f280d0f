' Uploads a report log with an HTTP PUT and turns the server's JSON answer into a result, and
' handles host notifications of support replies to reports. Reply handling and read-receipt
' flushing both wait on HostReportLogProcessGate and release it in Finally. For a reply event, the
' code checks the local inbox, waits for the host session and websocket, asks the host for the
' report status, checks it against the notification, stores it, acknowledges it and shows a
' notice. Pending read receipts are sent one by one and marked acknowledged only after the host
' confirms each.
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.IO
Imports System.Threading.Tasks
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Runtime.CompilerServices
Imports Guna.UI2.WinForms

Partial Public Class CTLogin
    Inherits Form

    ''' <summary>
    ''' Sends the payload as a UTF-8 text PUT and classifies the answer; the Accepted, Retryable and
    ''' TicketExpired flags separate success, transient failures and an expired upload ticket.
    ''' </summary>
    Private Shared Async Function PutReportLogAsync(
            uploadUri As Uri,
            reportId As String,
            payload As FenvodexReportLogPayload) As Task(Of FenvodexReportLogPutResult)
        ' With redirects disabled, a 3xx answer is not followed and is classified like any other
        ' non-success status.
        Using uploadHandler As New HttpClientHandler With {
            .AllowAutoRedirect = False,
            .UseCookies = False,
            .UseDefaultCredentials = False
        }
            ' A request that exceeds the 90-second timeout throws out of this function instead of
            ' producing a result.
            Using uploadClient As New HttpClient(uploadHandler) With {
                .Timeout = TimeSpan.FromSeconds(90)
            }
                Using request As New HttpRequestMessage(HttpMethod.Put, uploadUri)
                    request.Headers.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))
                    request.Content = New ByteArrayContent(payload.Bytes)
                    request.Content.Headers.ContentType = New MediaTypeHeaderValue("text/plain") With {
                        .CharSet = "utf-8"
                    }
                    Using response = Await uploadClient.SendAsync(request)
                        ' The body is parsed before the status is checked, so any status whose
                        ' body is not a JSON object, even 200, gives INVALID_UPLOAD_RESPONSE,
                        ' retryable only for 500 and above.
                        Dim responseText = Await response.Content.ReadAsStringAsync()
                        Dim root As JObject = Nothing
                        Try
                            root = JObject.Parse(responseText)
                        Catch ex As JsonException
                            Return New FenvodexReportLogPutResult With {
                                .HttpStatusCode = CInt(response.StatusCode),
                                .ErrorCode = "INVALID_UPLOAD_RESPONSE",
                                .Retryable = CInt(response.StatusCode) >= 500
                            }
                        End Try
                        ' 200 and 202 both count as success, but only if the echoed log.reportId
                        ' matches reportId ignoring case; a missing token converts to an empty
                        ' string and ends as a non-retryable mismatch.
                        If response.StatusCode = HttpStatusCode.Accepted OrElse response.StatusCode = HttpStatusCode.OK Then
                            Dim uploadedReportId = Convert.ToString(
                                root.SelectToken("log.reportId"),
                                Globalization.CultureInfo.InvariantCulture)
                            If Not String.Equals(uploadedReportId, reportId, StringComparison.OrdinalIgnoreCase) Then
                                Return New FenvodexReportLogPutResult With {
                                    .HttpStatusCode = CInt(response.StatusCode),
                                    .ErrorCode = "UPLOAD_REPORT_ID_MISMATCH",
                                    .Retryable = False
                                }
                            End If
                            Return New FenvodexReportLogPutResult With {
                                .Accepted = True,
                                .HttpStatusCode = CInt(response.StatusCode)
                            }
                        End If
                        ' For other statuses the JSON "error" value becomes the code, falling back
                        ' to UPLOAD_HTTP_ plus the status, e.g. a 503 with no error gives
                        ' UPLOAD_HTTP_503 and is retryable. TicketExpired needs both 404 and the
                        ' exact code UPLOAD_TICKET_EXPIRED; 408, 429 and any 5xx are retryable.
                        Dim errorCode = Convert.ToString(root("error"), Globalization.CultureInfo.InvariantCulture)
                        Return New FenvodexReportLogPutResult With {
                            .HttpStatusCode = CInt(response.StatusCode),
                            .ErrorCode = If(
                                String.IsNullOrWhiteSpace(errorCode),
                                "UPLOAD_HTTP_" & CInt(response.StatusCode).ToString(Globalization.CultureInfo.InvariantCulture),
                                errorCode),
                            .TicketExpired = response.StatusCode = HttpStatusCode.NotFound AndAlso errorCode = "UPLOAD_TICKET_EXPIRED",
                            .Retryable = response.StatusCode = HttpStatusCode.RequestTimeout OrElse
                                         response.StatusCode = CType(429, HttpStatusCode) OrElse
                                         CInt(response.StatusCode) >= 500
                        }
                    End Using
                End Using
            End Using
        End Using
    End Function


    ''' <summary>
    ''' Handles a reply notification for reportId at the notified revision; every exception is
    ''' caught and logged, so the returned task does not fault.
    ''' </summary>
    Private Async Function ProcessHostReportReplyEventAsync(reportId As String,
                                                            displayCode As String,
                                                            revision As Integer) As Task
        Dim reply As FenvodexReportReplyItem = Nothing
        Await HostReportLogProcessGate.WaitAsync()
        Try
            EnsureHostReportReplyInbox()
            Dim existing = HostReportReplyInbox.GetItem(reportId)
            ' When the inbox already holds this or a newer revision, the host is not queried: the
            ' reply is acknowledged and shown again, so repeated or stale notifications are
            ' harmless.
            If existing IsNot Nothing AndAlso existing.Revision >= revision Then
                SendHostReportReplyAck(reportId, revision)
                ShowMainTradingReportReplyNotice(existing)
                Return
            End If
            ' Up to three attempts. The entry for an attempt is waited only when the session or
            ' websocket is not ready, and a failed attempt waits the next entry. E.g. attempt 0
            ' fails, waits 5000 ms; attempt 1 fails, waits ReportLogReplyTimeoutMilliseconds;
            ' attempt 2 fails, logs and stops. An attempt still not ready after its wait is
            ' skipped without logging.
            Dim ReportLogReplyRetryDelaysMs As Integer() = {100, 5000, ReportLogReplyTimeoutMilliseconds}
            For retryIndex = 0 To ReportLogReplyRetryDelaysMs.Length - 1
                If Not HostReportReplySessionReady OrElse Not GetWebSocketStatus() Then
                    Await Task.Delay(ReportLogReplyRetryDelaysMs(retryIndex))
                End If
                If HostReportReplySessionReady AndAlso GetWebSocketStatus() Then
                    Dim retryDelayMs = 0
                    Try
                        Dim payload = Await SendHostReportLogCommandAsync(
                            "HostReportStatus",
                            New JObject From {{"reportId", reportId}})
                        EnsureHostCommandSucceeded(payload)
                        Dim replyText = Convert.ToString(payload("response"), Globalization.CultureInfo.InvariantCulture)
                        ' A missing revision is read as 0, which fails the check below for any
                        ' positive notified revision.
                        Dim payloadRevision = If(payload.Value(Of Integer?)("revision"), 0)
                        Dim payloadDisplayCode = Convert.ToString(payload("displayCode"), Globalization.CultureInfo.InvariantCulture)
                        Dim updatedAt = Convert.ToString(payload("updatedAt"), Globalization.CultureInfo.InvariantCulture)
                        Dim messageText = Convert.ToString(payload("message"), Globalization.CultureInfo.InvariantCulture)
                        Dim statusText = Convert.ToString(payload("status"), Globalization.CultureInfo.InvariantCulture)
                        ' The display code must match exactly, the revision must not be older than
                        ' notified and the reply must not be blank; this exception goes to the
                        ' handler below and is retried like a network failure.
                        If Not String.Equals(payloadDisplayCode, displayCode, StringComparison.Ordinal) OrElse
                           payloadRevision < revision OrElse
                           String.IsNullOrWhiteSpace(replyText) Then
                            Throw New InvalidDataException("Host 客服回覆內容與通知信封不一致。")
                        End If
                        ' The host's revision is stored, which may be newer than the notified one,
                        ' while the acknowledgement below uses the notified revision.
                        reply = HostReportReplyInbox.UpsertReply(
                            reportId,
                            payloadDisplayCode,
                            messageText,
                            statusText,
                            replyText,
                            payloadRevision,
                            updatedAt)
                        ' The acknowledgement is sent only after the reply is stored.
                        SendHostReportReplyAck(reportId, revision)
                        CTTrading.Log_Add("系統", "客服回覆已接收，案件編號：" & reply.DisplayCode, False, False)
                        ShowMainTradingReportReplyNotice(reply)
                        Exit For
                    Catch ex As Exception
                        If retryIndex = ReportLogReplyRetryDelaysMs.Length - 1 Then
                            CTTrading.Log_Add("異常", "客服回覆暫時無法取得；Host 將於下次登入後重送。", False, False)
                            Exit For
                        End If
                        retryDelayMs = ReportLogReplyRetryDelaysMs(retryIndex + 1)
                    End Try
                    If retryDelayMs > 0 Then
                        Await Task.Delay(retryDelayMs)
                    End If
                End If
            Next
        Catch ex As Exception
            ' Reached by failures outside the retry loop's own handler, such as preparing the
            ' inbox or the duplicate path.
            CTTrading.Log_Add("異常", "客服回覆無法保存；Host 將於下次登入後重送。", False, False)
        Finally
            HostReportLogProcessGate.Release()
        End Try
    End Function

    ''' <summary>
    ''' Does nothing unless the session and websocket are ready. The first failure stops the loop:
    ''' receipts already confirmed stay acknowledged and the rest remain pending for a later call.
    ''' </summary>
    Private Async Function FlushPendingHostReportReplyReadsAsync() As Task
        Await HostReportLogProcessGate.WaitAsync()
        Try
            If Not HostReportReplySessionReady OrElse Not GetWebSocketStatus() Then
                Return
            End If
            EnsureHostReportReplyInbox()
            For Each reply In HostReportReplyInbox.GetPendingReadReceipts()
                ' The same revision is sent and later marked acknowledged.
                Dim revision = reply.LastReadRevision
                Dim payload = Await SendHostReportLogCommandAsync(
                    "HostReportReplyRead",
                    New JObject From {
                        {"reportId", reply.ReportId},
                        {"revision", revision}
                    })
                ' This check throws on a failed reply, so the receipt is marked acknowledged only
                ' after the host confirms it.
                EnsureHostReportReplyReadSucceeded(payload, reply.ReportId, revision)
                HostReportReplyInbox.MarkReadReceiptAcknowledged(reply.ReportId, revision)
            Next
        Catch ex As Exception
            CTTrading.Log_Add("系統", "客服回覆已讀狀態將於下次 Host 登入後補送。", False, False)
        Finally
            HostReportLogProcessGate.Release()
        End Try
    End Function

End Class

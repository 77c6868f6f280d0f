' Uploads report logs and handles customer-service reply notifications for the login form.
' PutReportLogAsync sends a payload by HTTP PUT and turns the server's reply into a result with
' flags for success, retry and ticket expiry. ProcessHostReportReplyEventAsync fetches a reply
' from the host, with delayed retries, then stores it, acknowledges it and shows it.
' FlushPendingHostReportReplyReadsAsync sends stored read receipts back to the host. Both instance
' methods wait on HostReportLogProcessGate first and release it in Finally, so each runs alone
' under that gate; they log failures rather than throw them.
Imports System.CodeDom.Compiler
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports FenvoDex.CTTrading
Imports FenvoDex.Global_Variables
Imports Guna.UI2.WinForms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Partial Public Class CTLogin
    Inherits Form

    ''' <summary>
    ''' Every reply must have a JSON body, even a success. A body that will not parse gives
    ''' INVALID_UPLOAD_RESPONSE, which is retryable only for 5xx statuses. For example, a 502 HTML
    ''' page gives Retryable True, while a 400 plain-text body gives False.
    ''' </summary>
    Private Shared Async Function PutReportLogAsync(uploadUri As Uri, reportId As String, payload As FenvodexReportLogPayload) As Task(Of FenvodexReportLogPutResult)
        ' Redirects are not followed, so a 3xx status comes back as itself. It then falls to the
        ' error path below, where it is not retryable.
        Using handler As HttpClientHandler = New HttpClientHandler() With {
            .AllowAutoRedirect = False,
            .UseCookies = False,
            .UseDefaultCredentials = False
        }
            ' A new client is built for each call. When the 90-second timeout passes, HttpClient
            ' throws, and nothing here catches it, so the exception reaches the caller instead of
            ' a result.
            Using client As HttpClient = New HttpClient(handler) With {
                .Timeout = TimeSpan.FromSeconds(90)
            }
                Using request As HttpRequestMessage = New HttpRequestMessage(HttpMethod.Put, uploadUri)
                    request.Headers.Accept.Add(New MediaTypeWithQualityHeaderValue("application/json"))
                    request.Content = New ByteArrayContent(payload.Bytes)
                    request.Content.Headers.ContentType = New MediaTypeHeaderValue("text/plain") With {
                        .CharSet = "utf-8"
                    }

                    Using response As HttpResponseMessage = Await client.SendAsync(request)
                        Dim responseText As String = Await response.Content.ReadAsStringAsync()
                        Dim responseJson As JObject = Nothing

                        Try
                            responseJson = JObject.Parse(responseText)
                        Catch parseEx As JsonException
                            Return New FenvodexReportLogPutResult() With {
                                .HttpStatusCode = CInt(response.StatusCode),
                                .ErrorCode = "INVALID_UPLOAD_RESPONSE",
                                .Retryable = CInt(response.StatusCode) >= 500
                            }
                        End Try

                        ' Only 200 and 202 count as success; every other status goes to the error
                        ' result below.
                        If response.StatusCode = HttpStatusCode.Accepted OrElse response.StatusCode = HttpStatusCode.OK Then
                            Dim responseReportId As String = Convert.ToString(responseJson.SelectToken("log.reportId"), CultureInfo.InvariantCulture)

                            ' The report id is compared without regard to case. A missing
                            ' log.reportId token or a different id fails the upload and is never
                            ' retried.
                            If Not String.Equals(responseReportId, reportId, StringComparison.OrdinalIgnoreCase) Then
                                Return New FenvodexReportLogPutResult() With {
                                    .HttpStatusCode = CInt(response.StatusCode),
                                    .ErrorCode = "UPLOAD_REPORT_ID_MISMATCH",
                                    .Retryable = False
                                }
                            End If

                            Return New FenvodexReportLogPutResult() With {
                                .Accepted = True,
                                .HttpStatusCode = CInt(response.StatusCode)
                            }
                        End If

                        ' The JObject indexer yields Nothing for an absent key, so the fallback
                        ' code comes from the status. For example, a 403 with no error field gives
                        ' UPLOAD_HTTP_403.
                        Dim errorCode As String = Convert.ToString(responseJson("error"), CultureInfo.InvariantCulture)

                        ' Retry is allowed for 408, 429 and any status of 500 or above, so 429
                        ' gives True and 400 gives False. TicketExpired needs both a 404 and that
                        ' exact error code.
                        Return New FenvodexReportLogPutResult() With {
                            .HttpStatusCode = CInt(response.StatusCode),
                            .ErrorCode = If(String.IsNullOrWhiteSpace(errorCode), "UPLOAD_HTTP_" & CInt(response.StatusCode).ToString(CultureInfo.InvariantCulture), errorCode),
                            .TicketExpired = response.StatusCode = HttpStatusCode.NotFound AndAlso errorCode = "UPLOAD_TICKET_EXPIRED",
                            .Retryable = response.StatusCode = HttpStatusCode.RequestTimeout OrElse response.StatusCode = CType(429, HttpStatusCode) OrElse CInt(response.StatusCode) >= 500
                        }
                    End Using
                End Using
            End Using
        End Using
    End Function

    Private Async Function ProcessHostReportReplyEventAsync(reportId As String, displayCode As String, revision As Integer) As Task
        Await HostReportLogProcessGate.WaitAsync()
        Try
            EnsureHostReportReplyInbox()
            Dim storedReply As FenvodexReportReplyItem = HostReportReplyInbox.GetItem(reportId)

            ' If the stored revision is the same as or newer than the notified one, the host is
            ' not queried. The method acks and shows the stored copy again, so a repeated
            ' notification has no further effect.
            If storedReply IsNot Nothing AndAlso storedReply.Revision >= revision Then
                SendHostReportReplyAck(reportId, revision)
                ShowMainTradingReportReplyNotice(storedReply)
                Return
            End If

            ' The first attempt waits 100 ms only if the session is down. After a failed query,
            ' the wait uses the next entry. Trace: attempt 0 fails, then 5000 ms; if the session
            ' is then down at attempt 1, there is another 5000 ms.
            Dim delayMs As Integer() = {100, 5000, 15000}

            For attempt As Integer = 0 To delayMs.Length - 1
                If Not (HostReportReplySessionReady AndAlso GetWebSocketStatus()) Then
                    Await Task.Delay(delayMs(attempt))

                    ' If the session is still not ready, the attempt is skipped. Skipping the last
                    ' attempt ends the loop with no ack and no log entry.
                    If Not HostReportReplySessionReady OrElse Not GetWebSocketStatus() Then
                        Continue For
                    End If
                End If

                Dim waitMs As Integer = 0

                Try
                    Dim statusResponse As JObject = Await SendHostReportLogCommandAsync("HostReportStatus", New JObject From {
                        {"reportId", reportId}
                    })
                    Dim response As String
                    Dim responseRevision As Integer
                    Dim responseDisplayCode As String
                    Dim updatedAt As String
                    Dim message As String
                    Dim status As String
                    Dim storedReplyItem As FenvodexReportReplyItem

                    ' Any exception raised here or by the reads below goes to the retry Catch,
                    ' just like a failed send.
                    EnsureHostCommandSucceeded(statusResponse)
                    response = Convert.ToString(statusResponse("response"), CultureInfo.InvariantCulture)
                    ' A missing revision becomes 0, which fails the check below whenever the
                    ' notified revision is positive.
                    responseRevision = statusResponse.Value(Of Integer?)("revision").GetValueOrDefault()
                    responseDisplayCode = Convert.ToString(statusResponse("displayCode"), CultureInfo.InvariantCulture)
                    updatedAt = Convert.ToString(statusResponse("updatedAt"), CultureInfo.InvariantCulture)
                    message = Convert.ToString(statusResponse("message"), CultureInfo.InvariantCulture)
                    status = Convert.ToString(statusResponse("status"), CultureInfo.InvariantCulture)

                    ' Unlike the upload id, the display code must match exactly, case included.
                    ' The revision may be newer than notified but not older, and the reply text
                    ' must not be blank. A mismatch throws, so it is retried like a network
                    ' failure.
                    If Not String.Equals(responseDisplayCode, displayCode, StringComparison.Ordinal) OrElse
                        responseRevision < revision OrElse
                        String.IsNullOrWhiteSpace(response) Then
                        Throw New InvalidDataException("Host 客服回覆內容與通知信封不一致。")
                    End If

                    ' The host's revision is stored, which may be higher than the notified
                    ' revision that is acked on the next line.
                    storedReplyItem = HostReportReplyInbox.UpsertReply(reportId, responseDisplayCode, message, status, response, responseRevision, updatedAt)
                    ' The ack comes only after the upsert returns, so a reply is never
                    ' acknowledged unless it has been stored.
                    SendHostReportReplyAck(reportId, revision)
                    CTTrading.Log_Add("系統", "客服回覆已接收，案件編號：" & storedReplyItem.DisplayCode, False, False)
                    ShowMainTradingReportReplyNotice(storedReplyItem)
                    Return
                Catch replyEx As Exception
                    ' When the last attempt fails, the method logs and returns without sending an
                    ' ack.
                    If attempt = delayMs.Length - 1 Then
                        CTTrading.Log_Add("異常", "客服回覆暫時無法取得；Host 將於下次登入後重送。", False, False)
                        Return
                    End If
                    waitMs = delayMs(attempt + 1)
                End Try

                If waitMs > 0 Then
                    Await Task.Delay(waitMs)
                End If
            Next
        Catch ex As Exception
            ' This outer Catch covers the inbox setup and the early ack-and-show path, which sit
            ' outside the retry loop.
            CTTrading.Log_Add("異常", "客服回覆無法保存；Host 將於下次登入後重送。", False, False)
        Finally
            ' The release sits in Finally so the gate is freed on every return inside the loop.
            HostReportLogProcessGate.Release()
        End Try
    End Function

    Private Async Function FlushPendingHostReportReplyReadsAsync() As Task
        Await HostReportLogProcessGate.WaitAsync()
        Try
            ' If the session or websocket is not ready, nothing is sent and every receipt stays
            ' pending for a later flush.
            If HostReportReplySessionReady AndAlso GetWebSocketStatus() Then
                EnsureHostReportReplyInbox()
                For Each pendingRead As FenvodexReportReplyItem In HostReportReplyInbox.GetPendingReadReceipts()
                    ' The revision sent is held in a local, so the same value is checked and then
                    ' marked acknowledged.
                    Dim lastReadRevision As Integer = pendingRead.LastReadRevision
                    Dim readResponse As JObject

                    readResponse = Await SendHostReportLogCommandAsync("HostReportReplyRead", New JObject From {
                        {"reportId", pendingRead.ReportId},
                        {"revision", lastReadRevision}
                    })

                    EnsureHostReportReplyReadSucceeded(readResponse, pendingRead.ReportId, lastReadRevision)
                    ' A receipt is marked only after its response checks out. The first failure
                    ' jumps to the Catch and leaves the later items pending, while the earlier
                    ' items stay marked.
                    HostReportReplyInbox.MarkReadReceiptAcknowledged(pendingRead.ReportId, lastReadRevision)
                Next
            End If
        Catch ex As Exception
            CTTrading.Log_Add("系統", "客服回覆已讀狀態將於下次 Host 登入後補送。", False, False)
        Finally
            HostReportLogProcessGate.Release()
        End Try
    End Function
End Class

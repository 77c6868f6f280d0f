' Sends problem reports, with an optional log for a given date, from a local outbox to the Host
' over the websocket. A report is always enqueued first and is sent only when the Host session is
' ready and the socket is connected. Otherwise it stays pending for
' ResumePendingHostReportLogUpload to retry after reconnection and login. Commands go through one
' reply slot guarded by HostReportLogReplyGate, so at most one command awaits a Host reply at a
' time.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

#Region "問題回報與日誌上傳"

    Private Async Function QueueHostProblemReportInBackgroundAsync(message As String, logDate As String, includeLog As Boolean) As Task
        ' A blank or whitespace-only message becomes a default request naming the log date; any
        ' other message is trimmed.
        Dim reportMessage As String = If(String.IsNullOrWhiteSpace(message),
            "使用者要求協助分析 " & logDate & " 日誌。",
            message.Trim())

        ' Exceptions are logged and swallowed, so the calling report flow continues; the upload
        ' result is not used here.
        Try
            Dim uploadResult As FenvodexReportLogUploadResult = Await QueueHostProblemReportAsync(reportMessage, logDate, includeLog)
        Catch ex As Exception
            CTTrading.Log_Add("異常", "Host 額外上傳發生例外，原本問題回報流程不受影響。", False, True)

        End Try

    End Function

    ''' <summary>
    ''' 建立問題回報與指定日誌的獨立上傳工作，不阻塞 UI 執行緒。
    ''' </summary>
    Public Async Function QueueHostProblemReportAsync(message As String, logDate As String, includeLog As Boolean) As Task(Of FenvodexReportLogUploadResult)
        Dim pendingReport As FenvodexReportLogPendingItem = Nothing

        Try
            EnsureHostReportLogOutbox()
            ' Enqueuing happens before the connection check, so an offline report still gets an ID
            ' and a pending entry.
            pendingReport = HostReportLogOutbox.Enqueue(message, logDate, includeLog)
            If Not HostReportLogSessionReady OrElse Not GetWebSocketStatus() Then
                Return PublishHostReportLogState(FenvodexReportLogUploadState.Pending, pendingReport.ReportId,
                                               "問題回報已排入待上傳；Host 連線恢復並完成登入後會自動重試。",
                                               True)

            End If

            Return Await ProcessNextHostReportLogAsync()
        Catch ex As Exception
            ' The report ID is empty because enqueuing itself may have failed.
            Return PublishHostReportLogState(FenvodexReportLogUploadState.Failed, String.Empty,
                                           "問題回報無法排入佇列：" & SafeFailureMessage(ex),
                                           True)

        End Try

    End Function

    ''' <summary>
    ''' Host 連線恢復且登入確認完成後，背景處理本機待上傳問題回報。
    ''' </summary>
    Private Async Sub ResumePendingHostReportLogUpload()
        Try
            EnsureHostReportLogOutbox()
            ' With nothing pending this returns quietly and publishes no state.
            If HostReportLogOutbox.PeekPending() Is Nothing Then
                Return

            End If

            Await ProcessNextHostReportLogAsync()
        Catch ex As Exception
            ' Errors here are published as Pending, not Failed.
            PublishHostReportLogState(FenvodexReportLogUploadState.Pending, String.Empty,
                                     "問題回報仍保留在本機，稍後可重試。",
                                     True)

        End Try

    End Sub

    ''' <summary>
    ''' 發送指令並綁定單一待回覆工作。
    ''' </summary>
    Private Async Function SendHostReportLogCommandAsync(command As String,
                                                        payload As JObject) As Task(Of JObject)
        ' The check runs before any reply slot is registered, so no cleanup is needed when it
        ' throws.
        If Not HostReportLogSessionReady OrElse Not GetWebSocketStatus() Then
            Throw New FenvodexReportLogRetryableException("HOST_SESSION_NOT_READY")

        End If
        ' Continuations run asynchronously, so the code that completes the reply does not run the
        ' rest of this method inline.
        Dim pendingReply As New TaskCompletionSource(Of JObject)(
            TaskCreationOptions.RunContinuationsAsynchronously
        )
        SyncLock HostReportLogReplyGate
            ' A second concurrent command throws instead of overwriting the first caller's awaited
            ' reply.
            If HostReportLogPendingReply IsNot Nothing Then
                Throw New InvalidOperationException("已有 Host 問題回報命令正在等待回覆。")

            End If
            HostReportLogExpectedCommand = command
            HostReportLogPendingReply = pendingReply
        End SyncLock
        Dim delayTask As Task = Nothing
        Dim completedTask As Task = Nothing
        Dim replyTimeoutException As Exception = Nothing

        Try
            ' The wire format is the command, a pipe and compact JSON, for example "CMD|{"a":1}".
            websocket.Send(command & "|" & payload.ToString(Formatting.None))
            delayTask = Task.Delay(15000)
            completedTask = Await Task.WhenAny(pendingReply.Task, delayTask)
            ' On a 15-second timeout the session is suspended and the socket closed; a close error
            ' is kept, not rethrown.
            If completedTask IsNot pendingReply.Task Then
                SuspendHostReportLogSession()
                Try
                    websocket.Close()
                Catch ex As Exception
                    replyTimeoutException = ex
                End Try
                Throw New FenvodexReportLogRetryableException("HOST_REPLY_TIMEOUT")

            End If
            Return Await pendingReply.Task
        Finally
            SyncLock HostReportLogReplyGate
                ' Only this call's own slot is cleared, leaving any newer registration untouched.
                If ReferenceEquals(HostReportLogPendingReply, pendingReply) Then
                    HostReportLogPendingReply = Nothing
                    HostReportLogExpectedCommand = String.Empty
                End If
            End SyncLock
        End Try

    End Function

#End Region

End Class

' Queues problem reports in a local outbox and sends them to the Host over the shared websocket. A
' report is always enqueued first; it is processed at once only when the Host session is ready and
' the socket connected, otherwise it stays pending until the resume routine drains it. Sending
' uses one lock-guarded reply slot, so only one command can await its Host reply at a time. The
' queueing entry points turn errors into states through PublishHostReportLogState instead of
' throwing.
Imports System.IO.Compression
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Runtime.Serialization.Json
Imports System.Security.Cryptography
Imports System.Threading.Tasks
Imports LiveCharts
Imports LiveCharts.Wpf
Imports MasterFutTradeCS
Imports MLAPI_Fut_GWQrySSO
Imports MLAPI_Fut_SpdySSO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports QRCoder
Imports WebSocket4Net
Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs without the caller awaiting a result: a blank message becomes default text naming the
    ''' log date, and any exception is only logged, so the original report flow carries on.
    ''' </summary>
    Private Async Function QueueHostProblemReportInBackgroundAsync(message As String, logDate As String, includeLog As Boolean) As Task
        Dim cleanMessage As String
        Dim result As FenvodexReportLogUploadResult
        Try
            cleanMessage = If(String.IsNullOrWhiteSpace(message), "使用者要求協助分析 " & logDate & " 日誌。", message.Trim())
            result = Await QueueHostProblemReportAsync(cleanMessage, logDate, includeLog)
        Catch ex As Exception
            CTTrading.Log_Add("異常", "Host 額外上傳發生例外，原本問題回報流程不受影響。", False, True)
        End Try
    End Function

    Public Async Function QueueHostProblemReportAsync(message As String, logDate As String, includeLog As Boolean) As Task(Of FenvodexReportLogUploadResult)
        Dim item As FenvodexReportLogPendingItem
        Try
            EnsureHostReportLogOutbox()
            item = HostReportLogOutbox.Enqueue(message, logDate, includeLog)

            ' Enqueueing comes before this check, so an offline report is kept in the outbox and
            ' returned as Pending instead of being lost.
            If Not HostReportLogSessionReady OrElse Not GetWebSocketStatus() Then
                Return PublishHostReportLogState(FenvodexReportLogUploadState.Pending, item.ReportId, "問題回報已排入待上傳；Host 連線恢復並完成登入後會自動重試。", True)
            End If

            Return Await ProcessNextHostReportLogAsync()
        Catch ex As Exception
            ' The report id is empty because enqueueing may have failed before an item existed.
            Return PublishHostReportLogState(FenvodexReportLogUploadState.Failed, String.Empty, "問題回報無法排入佇列：" & SafeFailureMessage(ex), True)
        End Try
    End Function

    Private Async Sub ResumePendingHostReportLogUpload()
        Try
            EnsureHostReportLogOutbox()
            ' Nothing pending means there is nothing to resume, so no send is attempted.
            If HostReportLogOutbox.PeekPending() Is Nothing Then Return
            Await ProcessNextHostReportLogAsync()
        Catch ex As Exception
            PublishHostReportLogState(FenvodexReportLogUploadState.Pending, String.Empty, "問題回報仍保留在本機，稍後可重試。", True)
        End Try
    End Sub

    Private Async Function SendHostReportLogCommandAsync(command As String, payload As JObject) As Task(Of JObject)
        If Not HostReportLogSessionReady OrElse Not GetWebSocketStatus() Then
            Throw New FenvodexReportLogRetryableException("HOST_SESSION_NOT_READY")
        End If

        ' Continuations run asynchronously, so whoever sets the reply does not run the rest of
        ' this method inline.
        Dim completion As New TaskCompletionSource(Of JObject)(TaskCreationOptions.RunContinuationsAsynchronously)
        SyncLock HostReportLogReplyGate
            ' A second concurrent command throws here rather than overwriting the slot and
            ' stranding the first waiter.
            If HostReportLogPendingReply IsNot Nothing Then
                Throw New InvalidOperationException("已有 Host 問題回報命令正在等待回覆。")
            End If
            HostReportLogExpectedCommand = command
            HostReportLogPendingReply = completion
        End SyncLock

        Try
            ' Wire format is the command, a pipe, then compact JSON, e.g. a command X with payload
            ' {"a":1} is sent as X|{"a":1}.
            websocket.Send(command & "|" & payload.ToString(Formatting.None))
            Dim timeoutTask = Task.Delay(ReportLogReplyTimeoutMilliseconds)
            Dim winner = Await Task.WhenAny(completion.Task, timeoutTask)
            ' On timeout the session is suspended and the socket closed, ignoring close errors, so
            ' the report is retried after reconnecting and logging in again.
            If winner IsNot completion.Task Then
                SuspendHostReportLogSession()
                Try
                    websocket.Close()
                Catch ex As Exception

                End Try
                Throw New FenvodexReportLogRetryableException("HOST_REPLY_TIMEOUT")
            End If
            Return Await completion.Task
        Finally
            SyncLock HostReportLogReplyGate
                ' The slot is cleared only if it still holds this call's completion.
                If ReferenceEquals(HostReportLogPendingReply, completion) Then
                    HostReportLogPendingReply = Nothing
                    HostReportLogExpectedCommand = String.Empty
                End If
            End SyncLock
        End Try
    End Function

End Class

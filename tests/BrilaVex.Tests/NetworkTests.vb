Imports System.Diagnostics
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports System.Threading.Tasks
Imports BrilaVex
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>網路類別：手機綁定、問題回報、遙測、更新器參數與更新嘗試、橋接器資格通知。</summary>
Public Class NetworkTests

    ''' <summary>
    ''' Each call returns a new, unique temp directory without a trailing separator.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexNetTests-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

#Region "手機綁定（同步主機替身）"
    <Fact>
    Public Sub Binding_CodeRequested_CodeArrivesFromSyncHost()
        StandInServer.EnsureRunning()
        Dim deviceId = "test-" & Guid.NewGuid().ToString("N")
        ' Completed from the BindingCodeCreated handler. TrySetResult ignores any later events
        ' instead of throwing.
        Dim codeArrived As New TaskCompletionSource(Of FenvodexBindingCodeEventArgs)()
        ' The token cancels the client run after 30 seconds at most, even if an assertion fails
        ' before StopAsync.
        Using cts As New CancellationTokenSource(TimeSpan.FromSeconds(30)),
              client As New FenvodexSyncClient(New FenvodexSyncOptions With {
                  .WebSocketUrl = "wss://relay-two.example/ap/v1",
                  .DeviceId = deviceId,
                  .DeviceUuid = deviceId,
                  .AccountId = "F000001",
                  .MobileLogOutboxDirectory = NewFolder()})
            AddHandler client.BindingCodeCreated, Sub(sender, e) codeArrived.TrySetResult(e)
            ' The run task is not awaited. It ends through StopAsync, or through the token if
            ' StopAsync is never reached.
            Dim run = client.StartAsync(cts.Token)
            Dim deadline = DateTime.UtcNow.AddSeconds(20)
            ' Polls every 100 ms, for up to 20 seconds, until the server has answered the client's
            ' hello.
            Do Until client.IsServerReady OrElse DateTime.UtcNow > deadline
                Thread.Sleep(100)
            Loop
            Assert.True(client.IsServerReady, "sync host did not answer hello")

            client.RequestBindingCodeAsync(cts.Token).Wait()

            ' The code must arrive within 10 seconds of the request. The QR URL must contain the
            ' same code.
            Assert.True(codeArrived.Task.Wait(TimeSpan.FromSeconds(10)))
            Assert.Matches("^[2-9A-HJ-NP-Z]{8}$", codeArrived.Task.Result.Code)
            Assert.Contains(codeArrived.Task.Result.Code, codeArrived.Task.Result.QrUrl)
            client.StopAsync().Wait(TimeSpan.FromSeconds(5))
        End Using
    End Sub

    <Fact>
    Public Sub Binding_ReplacedConnection_StopsAndLeavesTheNewOneConnected()
        StandInServer.EnsureRunning()
        Dim deviceId = "test-" & Guid.NewGuid().ToString("N")
        ' Both clients use the same device id, so the second takes over the first's connection.
        ' Each gets its own outbox folder.
        Dim newOptions = Function() New FenvodexSyncOptions With {
                  .WebSocketUrl = "wss://relay-two.example/ap/v1",
                  .DeviceId = deviceId,
                  .DeviceUuid = deviceId,
                  .AccountId = "F000001",
                  .MobileLogOutboxDirectory = NewFolder()}
        Using cts As New CancellationTokenSource(TimeSpan.FromSeconds(60)),
              older As New FenvodexSyncClient(newOptions()),
              newer As New FenvodexSyncClient(newOptions())
            Dim olderRun = older.StartAsync(cts.Token)
            Dim deadline = DateTime.UtcNow.AddSeconds(20)
            Do Until older.IsServerReady OrElse DateTime.UtcNow > deadline
                Thread.Sleep(100)
            Loop
            Assert.True(older.IsServerReady, "sync host did not answer hello")

            ' The newer client connects with the same device id while the older one is still
            ' ready.
            Dim newerRun = newer.StartAsync(cts.Token)
            ' The replaced connection ends its run instead of taking the device back.
            Assert.True(olderRun.Wait(TimeSpan.FromSeconds(15)), "replaced connection kept running")
            ' After 3 seconds the newer client must still be ready and its run unfinished. Had the
            ' older client reconnected and taken the device back, one of these would fail.
            Thread.Sleep(3000)
            Assert.True(newer.IsServerReady, "newer connection lost the device")
            Assert.False(newerRun.IsCompleted)
            newer.StopAsync().Wait(TimeSpan.FromSeconds(5))
        End Using
    End Sub

    <Fact>
    Public Sub MobileLogOutbox_BindingConfirmedAfterShutdown_KeepsSavedLogs()
        Dim folder = NewFolder()
        Dim deviceId = "test-" & Guid.NewGuid().ToString("N")
        ' The sender completes at once without sending anything, so queued logs stay saved on
        ' disk.
        Dim send As New FenvodexMobileLogBatchSender(Function(payload, token) Task.CompletedTask)
        Dim outbox As New FenvodexMobileLogOutbox(deviceId, folder, 50, send, Function() False, Nothing)
        ' Binding is set before Enqueue, and Enqueue must report True.
        outbox.UpdateBinding(True)
        Assert.True(outbox.Enqueue("F000001", "委託", "台指期 買進 1 口", "2025/01/02", "09:00:01", DateTime.UtcNow.ToString("O")))
        outbox.Dispose()
        ' A pairing confirmation that was already on its way arrives after shutdown.
        outbox.UpdateBinding(True)

        ' A new outbox on the same folder and device id must still find the saved entry. The late
        ' binding update after Dispose must not have removed it.
        Using reopened As New FenvodexMobileLogOutbox(deviceId, folder, 50, send, Function() False, Nothing)
            Assert.Equal(1, reopened.PendingCount)
        End Using
    End Sub

    <Fact>
    Public Sub MobileLogCursor_StartsAfterExistingRows()
        ' A count of n gives n-1 as the last index already published, so with 5 existing rows the
        ' cursor stops at 4 and only later rows are sent. A count of zero or below gives -1.
        Assert.Equal(4, FenvodexMobileLogCursorPolicy.CapturePublishedThroughIndex(5))
        Assert.Equal(-1, FenvodexMobileLogCursorPolicy.CapturePublishedThroughIndex(0))
        Assert.Equal(-1, FenvodexMobileLogCursorPolicy.CapturePublishedThroughIndex(-3))
    End Sub
#End Region

#Region "問題回報與 Log 上傳"
    <Fact>
    Public Sub ReportLogUpload_OnlyTheLogHostsUploadPathIsAccepted()
        ' A 43-character token. The bad cases below include one that is a single character short.
        Dim token = New String("a"c, 43)
        Dim accepted = FenvodexReportLogProtocol.ValidateUploadUri("https://logs.futuresdesk.example/v1/report-log-uploads/" & token, "logs.futuresdesk.example")
        Assert.Equal(443, accepted.Port)

        ' Each case breaks one rule: plain http, another host, an explicit non-default port, a
        ' token one character short, a query string, user info with another path, and text that is
        ' not a URI. Every one must throw InvalidDataException.
        For Each bad In {"http://logs.futuresdesk.example/v1/report-log-uploads/" & token,
                         "https://evil.example/v1/report-log-uploads/" & token,
                         "https://logs.futuresdesk.example:8443/v1/report-log-uploads/" & token,
                         "https://logs.futuresdesk.example/v1/report-log-uploads/" & token.Substring(1),
                         "https://logs.futuresdesk.example/v1/report-log-uploads/" & token & "?x=1",
                         "https://user@logs.futuresdesk.example/v1/other/" & token,
                         "not a url"}
            Assert.Throws(Of InvalidDataException)(Function() FenvodexReportLogProtocol.ValidateUploadUri(bad, "logs.futuresdesk.example"))
        Next
    End Sub

    <Fact>
    Public Sub ReportLogOutbox_FailedItemWaitsUntilResubmitted()
        Dim outbox As New FenvodexReportLogOutbox(NewFolder(), Guid.NewGuid())
        Dim item = outbox.Enqueue("下單後沒有回報", "20250102", True)
        ' The failed state and error code are stored through Update before the queue is checked.
        item.State = FenvodexReportLogUploadState.Failed
        item.LastErrorCode = "UPLOAD_HTTP"
        outbox.Update(item)

        ' 失敗的項目不再自動重送，直到使用者重新送出同一回報。
        Assert.Null(outbox.PeekPending())
        ' Enqueuing the same message and date returns the existing item with the same Id. It
        ' returns to Pending and the count stays at 1.
        Dim again = outbox.Enqueue("下單後沒有回報", "20250102", True)
        Assert.Equal(item.Id, again.Id)
        Assert.Equal(FenvodexReportLogUploadState.Pending, outbox.PeekPending().State)
        Assert.Equal(1, outbox.Count())
    End Sub

    <Fact>
    Public Sub ReportLogOutbox_DamagedFileIsSetAsideAndQueueStartsEmpty()
        Dim folder = NewFolder()
        ' An XML file that is never closed stands in the pending-file location. The constructor
        ' must move it aside into ReportLogRecovery and start empty.
        File.WriteAllText(Path.Combine(folder, "ReportLogUploadPending.xml"), "<not-closed")
        Dim outbox As New FenvodexReportLogOutbox(folder, Guid.NewGuid())

        Assert.Equal(0, outbox.Count())
        Assert.Single(Directory.GetFiles(Path.Combine(folder, "ReportLogRecovery")))
        ' The hyphenated date form is refused with ArgumentException, while the eight-digit form
        ' was accepted in the previous test.
        Assert.Throws(Of ArgumentException)(Function() outbox.Enqueue("x", "2025-01-02", False))
    End Sub

    <Fact>
    Public Sub ReportReplyInbox_ReplyIsKeptUnreadUntilRead()
        Dim inbox As New FenvodexReportReplyInbox(NewFolder(), Guid.NewGuid())
        Dim reportId = Guid.NewGuid().ToString("D")
        ' Register the pending report first, then add a revision-1 reply. That makes one unread
        ' item.
        inbox.RegisterPending(reportId, "CTP-250102-ABCDEF", "下單後沒有回報")
        inbox.UpsertReply(reportId, "CTP-250102-ABCDEF", Nothing, "answered", "已修正，請更新。", 1, DateTimeOffset.UtcNow.ToString("O"))

        Assert.Equal(1, inbox.UnreadCount())
        inbox.MarkRead(reportId)
        Assert.Equal(0, inbox.UnreadCount())
        Assert.Equal("已修正，請更新。", inbox.GetItem(reportId).Response)
        ' Registering again with the code BAD-CODE and an empty message must throw
        ' ArgumentException.
        Assert.Throws(Of ArgumentException)(Sub() inbox.RegisterPending(reportId, "BAD-CODE", ""))
    End Sub

    <Fact>
    Public Sub ReportReplyInbox_ReplyWithNoHyphenId_UpdatesTheSameReport()
        Dim inbox As New FenvodexReportReplyInbox(NewFolder(), Guid.NewGuid())
        Dim reportId = Guid.NewGuid()
        inbox.RegisterPending(reportId.ToString("D"), "CTP-250102-ABCDEF", "下單後沒有回報")
        inbox.UpsertReply(reportId.ToString("D"), "CTP-250102-ABCDEF", Nothing, "answered", "處理中。", 1, DateTimeOffset.UtcNow.ToString("O"))
        ' The same Guid is given once in hyphenated form and once without hyphens. Both must
        ' update a single item, which ends with revision 2 and the later response.
        inbox.UpsertReply(reportId.ToString("N"), "CTP-250102-ABCDEF", Nothing, "answered", "已修正，請更新。", 2, DateTimeOffset.UtcNow.ToString("O"))

        Dim item = Assert.Single(inbox.GetItems())
        Assert.Equal(2, item.Revision)
        Assert.Equal("已修正，請更新。", item.Response)
    End Sub
#End Region

#Region "遙測"
    <Fact>
    Public Sub Telemetry_WithoutToken_NothingIsSent()
        ' The token and base URL are shared statics, so both are restored in Finally and other
        ' tests see the original values.
        Dim savedToken = CtApTelemetryClient.TelemetryToken
        Dim savedUrl = CtApTelemetryClient.BaseUrl
        Try
            ' A token of a single space counts as missing. The result reports missing_token with
            ' status 0 instead of making a request.
            CtApTelemetryClient.TelemetryToken = " "
            ' 若真的送出，這個位址會得到連線錯誤而不是 missing_token。
            CtApTelemetryClient.BaseUrl = "https://127.0.0.1:1"
            Dim result = CtApTelemetryClient.ReportBrokerActiveAsync("user@example.com", "台新", "ap-1").Result
            Assert.False(result.Success)
            Assert.Equal("missing_token", result.Message)
            Assert.Equal(0, result.HttpStatusCode)
        Finally
            CtApTelemetryClient.TelemetryToken = savedToken
            CtApTelemetryClient.BaseUrl = savedUrl
        End Try
    End Sub
#End Region

#Region "線上更新"
    <Fact>
    Public Sub UpdaterArguments_BuiltForBrilaVex()
        Dim root = NewFolder()
        Dim installationId = Guid.NewGuid()
        ' Expected results: the leading v is dropped from the current version, the policy is
        ' lowercased and the trailing separator is trimmed from the root. The product and channel
        ' are fixed, and every value is quoted.
        Dim line = FenvodexOfficialUpdaterArguments.Build("BrilaVex.exe", "v4.1.40", root & Path.DirectorySeparatorChar, 1234, installationId, "Required", "4.1.45", "4.1.42")

        Assert.Equal("--product ""brilavex"" --channel ""stable"" --current ""4.1.40"" --install-root """ & root & """ --parent-pid ""1234"" --installation-id """ & installationId.ToString("D") & """ --policy ""required"" --expected-version ""4.1.45"" --minimum-version ""4.1.42""", line)
    End Sub

    <Fact>
    Public Sub UpdaterArguments_BadInputIsRefused()
        Dim root = NewFolder()
        Dim id = Guid.NewGuid()
        ' Each call below changes one argument: another executable, a required policy with an
        ' empty minimum version, an unknown policy, a two-part version, a pid of 0, an empty
        ' installation id and a missing install root.
        Assert.Throws(Of ArgumentException)(Function() FenvodexOfficialUpdaterArguments.Build("Other.exe", "4.1.40", root, 1, id, "advisory", "4.1.45", ""))
        Assert.Throws(Of ArgumentException)(Function() FenvodexOfficialUpdaterArguments.Build("BrilaVex.exe", "4.1.40", root, 1, id, "required", "4.1.45", ""))
        Assert.Throws(Of ArgumentException)(Function() FenvodexOfficialUpdaterArguments.Build("BrilaVex.exe", "4.1.40", root, 1, id, "manual", "4.1.45", ""))
        Assert.Throws(Of ArgumentException)(Function() FenvodexOfficialUpdaterArguments.Build("BrilaVex.exe", "4.1", root, 1, id, "advisory", "4.1.45", ""))
        Assert.Throws(Of ArgumentException)(Function() FenvodexOfficialUpdaterArguments.Build("BrilaVex.exe", "4.1.40", root, 0, id, "advisory", "4.1.45", ""))
        Assert.Throws(Of ArgumentException)(Function() FenvodexOfficialUpdaterArguments.Build("BrilaVex.exe", "4.1.40", root, 1, Guid.Empty, "advisory", "4.1.45", ""))
        Assert.Throws(Of DirectoryNotFoundException)(Function() FenvodexOfficialUpdaterArguments.Build("BrilaVex.exe", "4.1.40", Path.Combine(root, "missing"), 1, id, "advisory", "4.1.45", ""))
    End Sub

    <Fact>
    Public Sub AttemptDecision_OneAutomaticAttemptPerVersionCombination()
        Dim repository As New ElvaLiaAttemptRepository(NewFolder(), Guid.NewGuid())
        ' A fresh repository offers one automatic attempt. Once it begins, the same version
        ' combination reports the previous attempt as incomplete, and a second non-forced begin
        ' fails with failure text.
        Assert.Equal(FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable, repository.EvaluateRequiredUpdate("4.1.40", "4.1.45", "4.1.42").State)

        Dim failure As String = Nothing
        Assert.True(repository.TryBeginRequiredAttempt("4.1.40", "4.1.45", "4.1.42", False, failure))
        Assert.Equal(FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete, repository.EvaluateRequiredUpdate("4.1.40", "4.1.45", "4.1.42").State)
        Assert.False(repository.TryBeginRequiredAttempt("v4.1.40", "4.1.45", "4.1.42", False, failure))
        Assert.NotEmpty(failure)

        ' 記錄的更新程式仍在執行（此處以本測試程序代表）。
        Using running = Process.GetCurrentProcess()
            Assert.True(repository.MarkUpdaterStarted("4.1.40", "4.1.45", "4.1.42", running, "ElvaLia.exe"))
        End Using
        Assert.Equal(FenvodexRequiredUpdateAttemptState.UpdaterStillRunning, repository.EvaluateRequiredUpdate("4.1.40", "4.1.45", "4.1.42").State)
        ' While the recorded updater runs, even the forced begin (True) is refused.
        Assert.False(repository.TryBeginRequiredAttempt("4.1.40", "4.1.45", "4.1.42", True, failure))

        ' 另一組版本可再自動嘗試一次；到達目標版本後紀錄清除。
        Assert.Equal(FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable, repository.EvaluateRequiredUpdate("4.1.40", "4.1.46", "4.1.42").State)
        ' A different expected version is a new combination with its own automatic attempt.
        ' Reaching 4.1.45 clears the record.
        Assert.True(repository.ClearCompletedAttempt("4.1.45"))
    End Sub

    <Fact>
    Public Sub AttemptDecision_UnreadableOrUnparsableStaysClosed()
        Dim folder = NewFolder()
        Dim repository As New ElvaLiaAttemptRepository(folder, Guid.NewGuid())
        ' An unreadable attempt file is treated as an incomplete attempt. Only the forced begin is
        ' allowed, and an unparsable current version also stays incomplete.
        File.WriteAllText(Path.Combine(folder, "UpdateAttempt.json"), "{ broken")

        Assert.Equal(FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete, repository.EvaluateRequiredUpdate("4.1.40", "4.1.45", "").State)
        Dim failure As String = Nothing
        Assert.False(repository.TryBeginRequiredAttempt("4.1.40", "4.1.45", "", False, failure))
        Assert.True(repository.TryBeginRequiredAttempt("4.1.40", "4.1.45", "", True, failure))
        Assert.Equal(FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete, repository.EvaluateRequiredUpdate("not-a-version", "4.1.45", "").State)
        ' 已達目標版本時，即使紀錄損毀也清除。
        File.WriteAllText(Path.Combine(folder, "UpdateAttempt.json"), "{ broken")
        ' When the current version equals the expected one, the broken record is deleted and an
        ' automatic attempt is offered again.
        Assert.Equal(FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable, repository.EvaluateRequiredUpdate("4.1.45", "4.1.45", "").State)
        Assert.False(File.Exists(Path.Combine(folder, "UpdateAttempt.json")))
    End Sub
#End Region

#Region "訊號橋接器"
    <Fact>
    Public Sub Bridge_MembershipRefusedByStandIn_NoReceiverStarts()
        StandInServer.EnsureRunning()
        Dim logs As New List(Of String)
        Dim statuses As New List(Of String)
        Dim receiverStarted = False
        Using cts As New CancellationTokenSource()
            ' The receiver factory only sets a flag. The session must be refused before any
            ' receiver is created.
            Dim run = FenvodexBridgeLoginClient.RunAsync("https://relay.example", "user@example.com", "0912345678",
                Function(sessionToken, token)
                    receiverStarted = True
                    Return Task.FromResult(Task.CompletedTask)
                End Function,
                Sub(message)
                    ' The log callback may run off the test thread, so additions and the final
                    ' check both lock the list.
                    SyncLock logs
                        logs.Add(message)
                    End SyncLock
                End Sub,
                cts.Token, False,
                Function(status, token)
                    statuses.Add(status)
                    Return Task.CompletedTask
                End Function)
            Thread.Sleep(3000)
            ' Cancelling after 3 seconds makes Wait throw an AggregateException wrapping the
            ' cancellation.
            cts.Cancel()
            Assert.Throws(Of AggregateException)(Sub() run.Wait(TimeSpan.FromSeconds(10)))
        End Using
        Assert.False(receiverStarted)
        Assert.Empty(statuses)
        ' 替身回覆 unassigned：沒有資格時不顯示來源通知，也不回報暫時錯誤。
        SyncLock logs
            Assert.All(logs, Sub(message) Assert.Equal(String.Empty, message))
        End SyncLock
    End Sub

    <Fact>
    Public Sub Bridge_ExpiredMembership_NoticeShowsTaipeiEndTime()
        Dim logs As New List(Of String)
        Dim statuses As New List(Of String)
        Dim delays = 0
        Using cts As New CancellationTokenSource()
            ' The injected request returns an expired status for a named source. The injected
            ' delay cancels on its second call, which ends the retry loop.
            Dim run = FenvodexBridgeLoginClient.RunForTestAsync("https://relay.example", "user@example.com", "0912345678",
                Function(sessionToken, token) Task.FromResult(Task.CompletedTask),
                Sub(message) logs.Add(message),
                cts.Token,
                Function(status, token)
                    statuses.Add(status)
                    Return Task.CompletedTask
                End Function,
                Nothing,
                Function(request, token) Task.FromResult(JObject.Parse("{""status"":""expired"",""source"":{""name"":""A顧問"",""accessEndsAt"":""2025-01-01T16:00:00Z""}}")),
                Function(delay, token)
                    delays += 1
                    If delays >= 2 Then cts.Cancel()
                    token.ThrowIfCancellationRequested()
                    Return Task.CompletedTask
                End Function)
            Assert.ThrowsAny(Of Exception)(Sub() run.Wait(TimeSpan.FromSeconds(10)))
        End Using
        Assert.Equal({"expired"}, statuses.ToArray())
        ' The end time 16:00 UTC is shown as 00:00 of the next day, eight hours ahead in Taipei
        ' time.
        Assert.Equal("【A顧問】接收期限已於 2025/01/02 00:00 結束，已停止接收此來源訊號。", logs(0))
    End Sub

    <Fact>
    Public Sub Bridge_UnknownStatusOrMissingTicket_RetriedWithDiagnostic()
        Dim logs As New List(Of String)
        ' The first reply has an unknown status and gives LOGIN_FAILED. The second says assigned
        ' but has no session ticket and gives SESSION_INVALID_RESPONSE.
        Dim replies As New Queue(Of String)({"{""status"":""mystery""}", "{""status"":""assigned""}"})
        Dim sessions = 0
        Using cts As New CancellationTokenSource()
            Dim run = FenvodexBridgeLoginClient.RunForTestAsync("https://relay.example", "user@example.com", "0912345678",
                Function(sessionToken, token)
                    sessions += 1
                    Return Task.FromResult(Task.CompletedTask)
                End Function,
                Sub(message) logs.Add(message),
                cts.Token, Nothing, Nothing,
                Function(request, token) Task.FromResult(JObject.Parse(replies.Dequeue())),
                Function(delay, token)
                    ' Cancelling once the queue is empty stops the loop before Dequeue could run
                    ' on an empty queue.
                    If replies.Count = 0 Then cts.Cancel()
                    token.ThrowIfCancellationRequested()
                    Return Task.CompletedTask
                End Function)
            Assert.ThrowsAny(Of Exception)(Sub() run.Wait(TimeSpan.FromSeconds(10)))
        End Using
        ' No session is ever started, and each failed reply logs one retry diagnostic in order.
        Assert.Equal(0, sessions)
        Assert.Equal({"橋接器登入暫時無法完成（診斷：LOGIN_FAILED），正在自動重試。",
                      "橋接器登入暫時無法完成（診斷：SESSION_INVALID_RESPONSE），正在自動重試。"}, logs.ToArray())
    End Sub

    <Fact>
    Public Sub Bridge_ReceiverRefusesPlainEndpointAndMissingSession()
        ' A plain http endpoint throws InvalidOperationException, and a whitespace session token
        ' throws ArgumentException.
        Assert.Throws(Of InvalidOperationException)(Function() New FenvodexBridgeReceiver("http://relay-one.example", "token", Nothing, Nothing))
        Assert.Throws(Of ArgumentException)(Function() New FenvodexBridgeReceiver("https://relay-one.example", " ", Nothing, Nothing))
        Dim receiver As New FenvodexBridgeReceiver("https://relay-one.example", "token", Nothing, Nothing)
        ' The receiver's own notification generation counts as current until Stop is called, and
        ' not after.
        Assert.True(receiver.IsCurrent(receiver.NotificationGeneration))
        receiver.Stop()
        Assert.False(receiver.IsCurrent(receiver.NotificationGeneration))
    End Sub
#End Region

End Class

Imports System.Diagnostics
Imports System.IO
Imports System.Net.Http
Imports System.Threading
Imports BrilaVex
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>
''' 主視窗（登入後）的網路工作，從按鈕或計時器執行到伺服器替身：手機綁定碼與 QR、TradingView 快訊、
''' 問題回報與客服回覆、遙測與推播、線上更新（ElvaLia.exe 與更新嘗試紀錄）、手機補單/清倉指令與摘要。
''' </summary>
<Collection("CTTrading")>
Public Class NetworkJobsTests

    ''' <summary>
    ''' Base address for every route the tests call on the local server: kept, sync/bind,
    ''' sync/dispatch, sync/command, verify/reports, verify/reply and the release path. The trailing
    ''' slash lets each route be appended directly.
    ''' </summary>
    Private Const StubUrl As String = "http://127.0.0.1/_stub/"

    ''' <summary>
    ''' Returns the messages the local server has kept for one service name, as a JSON array. Each
    ''' call creates its own HttpClient and blocks on .Result. JArray.Parse throws if the reply is
    ''' not an array.
    ''' </summary>
    Private Shared Function GetKept(service As String) As JArray
        Using http As New HttpClient()
            Return JArray.Parse(http.GetStringAsync(StubUrl & "kept?service=" & service).Result)
        End Using
    End Function

    ''' <summary>
    ''' Posts the body with a JSON content type and parses the reply as an object. The route may
    ''' carry its own query string. The verify/reply call passes plain text here and still gets the
    ''' JSON content type.
    ''' </summary>
    Private Shared Function PostStub(route As String, body As String) As JObject
        Using http As New HttpClient()
            Return JObject.Parse(http.PostAsync(StubUrl & route, New StringContent(body, Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result)
        End Using
    End Function

    ''' <summary>在 UI 執行緒反覆檢查，之間讓訊息迴圈與背景工作執行。</summary>
    Private Shared Function WaitOnUi(check As Func(Of CTTrading, Boolean), seconds As Integer) As Boolean
        ' The loop tests its condition at the end, so the check always runs at least once, even
        ' when seconds is 0. With 200 ms pauses, a 30-second wait makes at most about 150
        ' attempts, fewer when each check is slow.
        Dim deadline = DateTime.UtcNow.AddSeconds(seconds)
        Do
            If CTTradingUi.Run(check) Then Return True
            Thread.Sleep(200)
        Loop Until DateTime.UtcNow > deadline
        Return False
    End Function

    ''' <summary>
    ''' Polls the kept list every 300 ms and returns the last entry that matches, so the newest of
    ''' several matches wins. Entries that are not objects are skipped by OfType. On timeout it
    ''' returns Nothing, which callers turn into an Assert.NotNull failure.
    ''' </summary>
    Private Shared Function WaitKept(service As String, match As Func(Of JObject, Boolean), seconds As Integer) As JObject
        Dim deadline = DateTime.UtcNow.AddSeconds(seconds)
        Do
            Dim found = GetKept(service).OfType(Of JObject)().LastOrDefault(match)
            If found IsNot Nothing Then Return found
            Thread.Sleep(300)
        Loop Until DateTime.UtcNow > deadline
        Return Nothing
    End Function

#Region "手機綁定與手機同步"
    ''' <summary>
    ''' Flow under test: the button makes a code; the action center shows it with a QR; the sync
    ''' service keeps a binding.code message; the phone binds with that code; after that, a new log
    ''' line reaches the mobile-logs service.
    ''' </summary>
    <Fact>
    Public Sub MobileBinding_CreateCodeButton_ShowsCodeAndQrInActionCenter()
        ' The click goes through CTTradingUi.Run like every other form access. The Return True
        ' only supplies the function result that Run expects.
        CTTradingUi.Run(Function(f)
                            CTTradingUi.Click(f.btnCreateBindingCode)
                            Return True
                        End Function)
        ' All three conditions must hold in the same check. The length of 8 matches the code
        ' pattern asserted below.
        Dim shown = WaitOnUi(Function(f) CTTradingUi.Forms.CTActionCenter.Visible AndAlso
                                         CTTradingUi.Forms.CTActionCenter.TabControlExt_ActionCenter.SelectedTab.Name = "手機QRcode" AndAlso
                                         CTTradingUi.Forms.CTActionCenter.lblCode.Text.Length = 8, 30)
        Assert.True(shown, "綁定碼沒有顯示在手機QRcode 分頁")
        ' The label is read and the exit button pressed in one Run call, so the code is captured
        ' before the action center is closed.
        Dim code = CTTradingUi.Run(Function(f)
                                       Dim c = CTTradingUi.Forms.CTActionCenter.lblCode.Text
                                       CTTradingUi.Click(CTTradingUi.Forms.CTActionCenter.Btn_QRcode_Exit)
                                       Return c
                                   End Function)
        Assert.Matches("^[2-9A-HJ-NP-Z]{8}$", code)
        ' The kept sync traffic must contain a binding.code message within 5 seconds of the code
        ' being shown.
        Assert.NotNull(WaitKept("sync", Function(k) k.ToString().Contains("binding.code"), 5))
        ' 手機以此碼綁定後，新的日誌由手機日誌計時器送到同步主機
        Assert.True(PostStub("sync/bind?code=" & code, "{}").Value(Of Boolean)("ok"))
        ' Reads the private _sync field through CTTradingUi.Field. The wait succeeds only when the
        ' binding is confirmed and TmrMobileLogSync is disabled in the same check.
        Assert.True(WaitOnUi(Function(f) DirectCast(CTTradingUi.Field(f, "_sync"), FenvodexSyncClient).HasConfirmedMobileBinding AndAlso Not f.TmrMobileLogSync.Enabled, 20), "手機沒有綁定")
        ' The Guid makes the line unique, so the exact-match lookup in mobile-logs cannot hit a
        ' line kept by an earlier run.
        Dim line = "綁定後委託 " & Guid.NewGuid().ToString("N")
        CTTradingUi.Run(Function(f)
                            f.Log_Add("委託", line)
                            Return True
                        End Function)
        Assert.NotNull(WaitKept("mobile-logs", Function(k) k("item").Value(Of String)("content") = line, 10))
    End Sub

    ''' <summary>
    ''' Sends a fill and a clear command for a product code that cannot be found. Each command must
    ''' still come back with its completion text. The main window must log the lookup failure for
    ''' both, and an account snapshot must reach the sync service.
    ''' </summary>
    <Fact>
    Public Sub MobileSync_PhoneFillAndClear_RunAsOrdersAndAreAcknowledged()
        ' 手機同步已連線（綁定碼流程同樣由此開始）
        Assert.True(CTTradingUi.ConnectMobileSync(), "手機同步沒有連線")
        ' The device id is obtained inside Run, using the same call the application makes with
        ' Nothing as the instance. The dispatched commands then address this running window.
        Dim deviceId = CTTradingUi.Run(Function(f) FenvodexDeviceIdentity.GetOrCreateApDeviceUuidForInstance(Nothing))
        Dim accountId = CTTradingUi.Run(Function(f) f.Cmb_Broker_Acc.Text)

        ' Both command types get the same body. Only the expected completion text differs between
        ' them.
        For Each commandType In {"fill_order", "clear_position"}
            Dim dispatched = PostStub("sync/dispatch?deviceId=" & Uri.EscapeDataString(deviceId) & "&commandType=" & commandType & "&accountId=" & accountId,
                                      "{""productCode"":""NOSUCH"",""signalQty"":1,""stockQty"":0,""fillQty"":1,""cancelPendingOrdersBeforeFill"":false}")
            Assert.True(dispatched.Value(Of Boolean)("ok"), dispatched.ToString())
            ' The server assigns the command id. The loop below polls sync/command with it until
            ' the reply has a result field.
            Dim commandId = dispatched.Value(Of String)("commandId")
            Dim result As JObject = Nothing
            Dim deadline = DateTime.UtcNow.AddSeconds(15)
            Do
                Using http As New HttpClient()
                    result = JObject.Parse(http.GetStringAsync(StubUrl & "sync/command?commandId=" & commandId).Result)
                End Using
                If result("result") IsNot Nothing Then Exit Do
                Thread.Sleep(300)
            Loop Until DateTime.UtcNow > deadline
            ' If the 15-second loop runs out, result still holds the last reply without a result
            ' field, so this Contains fails.
            Assert.Contains(If(commandType = "fill_order", "補單完成。", "清倉完成。"), result.ToString())
        Next
        ' 找不到商品時主視窗記下日誌（補單/清倉走 OnApOrderRequested）
        Assert.True(CTTradingUi.Run(Function(f) CType(CTTradingUi.Field(f, "dt_Log"), DataTable).Select("訊息 LIKE '%找不到商品 : NOSUCH%'").Length >= 2))
        ' 摘要：帳號資料發佈後同步主機收到快照
        Assert.NotNull(WaitKept("sync", Function(k) k.ToString().Contains(".snapshot"), 15))
    End Sub

    ''' <summary>
    ''' After a new account logs in, a two-lot fill must cause a fresh positions snapshot and
    ''' account summary. Only messages with a seq above the baseline taken before the order count.
    ''' </summary>
    <Fact>
    Public Sub MobileSync_FillOfTwo_PublishesPositionsAndAccountSummaryAgain()
        Assert.True(CTTradingUi.ConnectMobileSync(), "手機同步沒有連線")
        ' 台新替身登入新帳號（登入後的帳號摘要與部位已先發佈）
        Dim id = "YF" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant()
        CTTradingUi.OpenTaishin(id)
        ' Waits until the account combo box holds exactly two items, the broker connect status is
        ' true and API_YuanFu's GWQryConn is true.
        Assert.True(CTTradingUi.WaitFor(Function(f) f.Cmb_Broker_Acc.Items.Count = 2 AndAlso f.GetBrokerConnectStatus() AndAlso CTTradingUi.Forms.API_YuanFu.GWQryConn, 20))
        ' The baseline seq is read after this 2-second pause. Anything published during the pause
        ' therefore counts as earlier traffic.
        Thread.Sleep(2000)
        ' Max over an empty sequence of Long throws. This step therefore needs the sync service to
        ' have kept at least one message already.
        Dim before = GetKept("sync").Max(Function(k) k.Value(Of Long)("seq"))
        ' 訊號下單：買 2 口限價，替身券商成交
        Dim symb = "TXF" & ChrW(AscW("A"c) + Date.Today.Month - 1) & (Date.Today.Year Mod 10).ToString()
        ' The symbol is TXF, then a month letter (A for the first month through L for the
        ' twelfth), then the last digit of the year. For example, month 3 of a year ending in 5
        ' gives TXFC5. The row comes from dt_Group_Signal.NewRow and is never added to that table.
        CTTradingUi.Run(Function(f)
                            Dim g = CType(CTTradingUi.Field(f, "dt_Group_Signal"), DataTable).NewRow()
                            g("市場") = "TF" : g("交易所") = "TAIFEX" : g("商品") = "TXF" : g("合約月份") = Date.Today.ToString("yyyyMM") : g("代碼") = symb
                            g("委託方式") = "L" : g("讓點Switch") = False : g("市價平倉Switch") = False
                            f.Add_Acc_List(g, False)
                            ' Rows.Find needs dt_Acc_List to have a primary key on the code
                            ' column. Add_Acc_List must already have created the row, or Find
                            ' returns Nothing.
                            CType(CTTradingUi.Field(f, "dt_Acc_List"), DataTable).Rows.Find(symb)("庫存") = 0 ' 新帳號無部位
                            ' Sends a quantity of 2 at a limit price of 17000. The quantity is
                            ' converted with CShort to match the parameter type.
                            f.SetSendBorkerOrder(g, CShort(2), 17000.0, False)
                            Return True
                        End Function)
        ' 成交後同步主機再收到部位快照（2 口）與帳號摘要
        Assert.NotNull(WaitKept("sync", Function(k) k.Value(Of Long)("seq") > before AndAlso k.Value(Of String)("type") = "positions.snapshot" AndAlso
                                         k("message")("data")("items").Any(Function(i) i.Value(Of String)("productCode") = symb AndAlso i.Value(Of Integer)("stockQty") = 2), 15))
        ' This wait is only 5 seconds because it starts after the positions snapshot has already
        ' been found. It also requires a seq above the baseline.
        Assert.NotNull(WaitKept("sync", Function(k) k.Value(Of Long)("seq") > before AndAlso k.Value(Of String)("type") = "account.summary.updated", 5))
    End Sub

    ' 手機切換策略模式，指令只帶策略群組快照中的 id：該群組切換為模擬；不屬於任何群組的 id 回報失敗
    <Fact>
    Public Sub MobileSync_StrategyModeByGroupId_SwitchesThatGroup()
        Assert.True(CTTradingUi.ConnectMobileSync(), "手機同步沒有連線")
        ' Random.Next excludes its upper bound, so the suffix runs from 1000 to 9998.
        Dim name = "模式群組" & New Random().Next(1000, 9999)
        ' Adds the group, schedules a new strategy-groups snapshot and returns the device UUID and
        ' account text. Both are used to address the dispatched commands.
        Dim ids = CTTradingUi.Run(Function(f)
                                      CTTradingUi.AddGroup(f, name)
                                      f.SchedulePublishStrategyGroupsSnapshot()
                                      Return {FenvodexDeviceIdentity.GetOrCreateApDeviceUuidForInstance(Nothing), f.Cmb_Broker_Acc.Text}
                                  End Function)
        ' Only a snapshot that already lists the new group by name is accepted. Its items supply
        ' the group id the command must carry.
        Dim snapshot = WaitKept("sync", Function(k) k.Value(Of String)("type") = "strategy.groups.snapshot" AndAlso k("message")("data")("items").Any(Function(i) i.Value(Of String)("name") = name), 15)
        Assert.NotNull(snapshot)
        Dim item = snapshot("message")("data")("items").Where(Function(i) i.Value(Of String)("name") = name).First()
        ' Dispatches a strategy_mode command with simulated set to true and polls for up to 15
        ' seconds. It returns result.data.message, or an empty string on timeout. The group id is
        ' pasted into the JSON text unescaped.
        Dim modeResult = Function(groupId As String)
                             Dim dispatched = PostStub("sync/dispatch?deviceId=" & Uri.EscapeDataString(ids(0)) & "&commandType=strategy_mode&accountId=" & ids(1), "{""strategyGroupId"":""" & groupId & """,""simulated"":true}")
                             Dim deadline = DateTime.UtcNow.AddSeconds(15)
                             Do
                                 Using http As New HttpClient()
                                     Dim command = JObject.Parse(http.GetStringAsync(StubUrl & "sync/command?commandId=" & dispatched.Value(Of String)("commandId")).Result)
                                     ' Returning from inside the Using still disposes the
                                     ' HttpClient before the lambda exits.
                                     If command("result") IsNot Nothing Then Return command("result")("data").Value(Of String)("message")
                                 End Using
                                 Thread.Sleep(300)
                             Loop Until DateTime.UtcNow > deadline
                             Return ""
                         End Function
        Assert.Equal("AP 已切換策略為模擬。", modeResult(item.Value(Of String)("id")))
        ' Rows.Find by the group name needs dt_Group_Signal to be keyed on that column. The
        ' 模擬Check value must now be true.
        Assert.True(CTTradingUi.Run(Function(f) CBool(CType(CTTradingUi.Field(f, "dt_Group_Signal"), DataTable).Rows.Find(name)("模擬Check"))), "群組沒有切換為模擬")
        ' strategy_0 belongs to no group in the snapshot, so the reply must begin with the
        ' not-found failure text.
        Assert.StartsWith("策略模式切換失敗：找不到策略群組", modeResult("strategy_0"))
    End Sub
#End Region

#Region "TradingView 快訊"
    <Fact>
    Public Sub TradingView_AlertPostedToWebhook_UpdatesSignal()
        ' The trailing separator matters because the signal file path is later built by plain
        ' concatenation of folder and file name.
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexTv-" & Guid.NewGuid().ToString("N"))).FullName & Path.DirectorySeparatorChar
        Dim name = "TV" & New Random().Next(1000, 9999)
        CTTradingUi.Run(Function(f)
                            BrilaVex.My.MySettings.Default.AddStrategy_Path = folder
                            ' The comma-separated record is split into a nine-element array, which
                            ' creates the signal named name(TXF). The strategy path is set just
                            ' before it, so the file is written into the temp folder.
                            f.SetAddSignal(False, ("TXF," & name & "(TXF),2024/01/02 09:00:00,17000,0,0,0,3,0").Split(","c))
                            Return True
                        End Function)
        ' The relay must be connected before the hook is posted. The kept registered event shows
        ' the relay registered the client.
        Assert.True(WaitOnUi(Function(f) f.GetWebSocketStatus(), 20), "TradingView 中繼沒有連線")
        Assert.NotNull(WaitKept("tradingview", Function(k) k.Value(Of String)("event") = "registered", 10))

        ' The webhook body names the same strategy and sets an entry quantity of 2. That is the
        ' position the row must show afterwards.
        Dim posted = PostHook("{""mail"":""test@example.com"",""strategy_name"":""" & name & """,""symb_name"":""TXF"",""entry_qty"":""2"",""entry_price"":""17100"",""msg_str"":""""}")
        ' delivered counts the clients the hook reached. At least one means the running window
        ' received it.
        Assert.True(posted.Value(Of Integer)("delivered") >= 1, posted.ToString())

        ' dt_SignalSetup is looked up by its key name(TXF). The current position must read 2, the
        ' quantity from the posted alert.
        Assert.True(WaitOnUi(Function(f)
                                 Dim row = CType(CTTradingUi.Field(f, "dt_SignalSetup"), DataTable).Rows.Find(name & "(TXF)")
                                 Return row IsNot Nothing AndAlso row("當前部位").ToString() = "2"
                             End Function, 15), "快訊沒有更新訊號")
        ' The signal file name(TXF).txt in the temp folder must begin with the symbol and the
        ' signal name.
        Assert.StartsWith("TXF," & name & "(TXF),", File.ReadAllText(folder & name & "(TXF).txt"))
    End Sub

    ' 中繼的二進位訊框（BinaryFormatter 的 DataTable，與 SetReturn_Notify 送出的相同）照常讀入；其他型別的物件不被建立
    <Fact>
    Public Sub TradingView_BinaryFrame_ReadsDataTable_BuildsNoOtherType()
        ' A table named SubSignal with one row, serialized below into the same kind of frame the
        ' relay sends.
        Dim table As New DataTable("SubSignal")
        table.Columns.Add("訂閱方案") : table.Columns.Add("到期日", GetType(Date))
        table.Rows.Add("訊框方案", Date.Today)
        ' Both frames are fed in one Run call. First the table frame is read back from row 0 of
        ' dt_SubSignal. Then the probe frame is fed and any exception it raises is captured.
        Dim result = CTTradingUi.Run(Function(f)
                                         f.Websocket_DataReceived(Nothing, New WebSocket4Net.DataReceivedEventArgs(Frame(table)))
                                         Dim read = CType(CTTradingUi.Field(f, "dt_SubSignal"), DataTable).Rows(0)("訂閱方案").ToString()
                                         ' Record.Exception returns Nothing when the call does not
                                         ' throw, so the second value is True only if the probe
                                         ' frame was refused.
                                         Dim err = Record.Exception(Sub() f.Websocket_DataReceived(Nothing, New WebSocket4Net.DataReceivedEventArgs(Frame(New FrameProbe()))))
                                         Return {read, (err IsNot Nothing).ToString(), FrameProbe.Built.ToString()}
                                     End Function)
        ' Expected: the table's plan text was read, the probe frame threw, and the probe's
        ' OnDeserialized callback never ran. Built is never reset, so it must stay False for the
        ' whole test run.
        Assert.Equal({"訊框方案", "True", "False"}, result)
    End Sub

    ''' <summary>
    ''' Serializes any object graph with BinaryFormatter and returns the bytes, which the test wraps
    ''' in DataReceivedEventArgs. The graph must be marked serializable.
    ''' </summary>
    Private Shared Function Frame(graph As Object) As Byte()
        Using stream As New MemoryStream()
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            formatter.Serialize(stream, graph)
            Return stream.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Marked serializable so Frame can write it. Its OnDeserialized method runs only if a
    ''' formatter actually builds an instance from the bytes.
    ''' </summary>
    <Serializable>
    Private Class FrameProbe
        ''' <summary>
        ''' Shared, so the flag can be read after the frame call, when no reference to any built
        ''' instance is available.
        ''' </summary>
        Friend Shared Built As Boolean
        <Runtime.Serialization.OnDeserialized>
        Private Sub Done(context As Runtime.Serialization.StreamingContext)
            Built = True
        End Sub
    End Class

    ''' <summary>
    ''' Posts the JSON to the webhook host and parses its JSON reply, which carries the delivered
    ''' count.
    ''' </summary>
    Private Shared Function PostHook(json As String) As JObject
        Using http As New HttpClient()
            Return JObject.Parse(http.PostAsync("https://hooks-a.example/webhook", New StringContent(json, Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result)
        End Using
    End Function
#End Region

#Region "問題回報與客服回覆"
    ''' <summary>
    ''' A problem report with an attached log must reach the server together with its log text. A
    ''' reply posted for that report must then appear in a CTReportReplyCenter window.
    ''' </summary>
    <Fact>
    Public Sub ProblemReport_WithLog_ReachesLogHost_AndReplyShowsInReplyCenter()
        ' Eight hex characters from a Guid make the note unique. WaitReport finds this run's
        ' report by that note.
        Dim note = "回報測試 " & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' 主機連線在線，登入成功時 CTLogin 送出的 ACK（AcknowledgeHostLoginSuccess）讓回報通道就緒
        Assert.True(WaitOnUi(Function(f) CTTradingUi.Forms.CTLogin.GetWebSocketStatus(), 20), "驗證主機沒有連線")
        CTTradingUi.Run(Function(f)
                            Dim login = CTTradingUi.Forms.CTLogin
                            ' HostLoginAcknowledged is reset through reflection before
                            ' AcknowledgeHostLoginSuccess is invoked. The acknowledgement then
                            ' starts from the not-acknowledged state, whatever earlier tests did.
                            GetType(CTLogin).GetField("HostLoginAcknowledged", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(login, False)
                            GetType(CTLogin).GetMethod("AcknowledgeHostLoginSuccess", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(login, Nothing)
                            f.Log_Add("系統", "問題回報測試日誌", True, True)
                            ' 日誌上傳 → 上傳 → 問題回報 → 確定
                            CTTradingUi.Click(f.Btn_LogUpload)
                            Dim center = CTTradingUi.Forms.CTActionCenter
                            CTTradingUi.Click(center.Btn_Log_Upload_OK)
                            center.TB_ProblemMsg.Text = note
                            CTTradingUi.Click(center.Btn_Log_ProblemUpload_OK)
                            Return True
                        End Function)

        ' Up to 30 seconds for a report carrying the note and a non-empty log text.
        Dim report = WaitReport(note, 30)
        Assert.NotNull(report)
        Assert.Contains("問題回報測試日誌", report.Value(Of String)("logText"))
        ' The report-logs service must have kept an entry mentioning the report id returned by the
        ' server.
        Assert.NotNull(WaitKept("report-logs", Function(k) k.ToString().Contains(report.Value(Of String)("reportId")), 5))

        ' The reply body is plain text and is keyed by report id in the query string.
        Dim reply = PostStub("verify/reply?reportId=" & report.Value(Of String)("reportId"), "已收到，請更新到最新版本。")
        Assert.True(reply.Value(Of Boolean)("ok"), reply.ToString())
        ' Each poll opens the reply center for the report again, then searches the text of every
        ' control in the first open CTReportReplyCenter.
        Dim shown = WaitOnUi(Function(f)
                                 CTTradingUi.Forms.CTLogin.OpenHostReportReplyCenter(report.Value(Of String)("reportId"))
                                 Dim centre = Windows.Forms.Application.OpenForms.OfType(Of CTReportReplyCenter)().FirstOrDefault()
                                 Return centre IsNot Nothing AndAlso AllText(centre).Contains("已收到，請更新到最新版本。")
                             End Function, 20)
        ' Every reply center is closed before the assertion, so a failure does not leave windows
        ' open. ToList copies OpenForms first because closing a form changes that collection while
        ' it is being walked.
        CTTradingUi.Run(Function(f)
                            For Each centre In Windows.Forms.Application.OpenForms.OfType(Of CTReportReplyCenter)().ToList()
                                centre.Close()
                            Next
                            Return True
                        End Function)
        Assert.True(shown, "客服回覆沒有顯示在 CTReportReplyCenter")
    End Sub

    ''' <summary>
    ''' Returns the first report whose message contains the note and whose logText is non-empty. A
    ''' report stored without its log keeps the loop waiting until the deadline.
    ''' </summary>
    Private Shared Function WaitReport(note As String, seconds As Integer) As JObject
        Dim deadline = DateTime.UtcNow.AddSeconds(seconds)
        Do
            Using http As New HttpClient()
                Dim found = JArray.Parse(http.GetStringAsync(StubUrl & "verify/reports").Result).OfType(Of JObject)().
                    FirstOrDefault(Function(r) r.Value(Of String)("message").Contains(note) AndAlso Not String.IsNullOrEmpty(r.Value(Of String)("logText")))
                If found IsNot Nothing Then Return found
            End Using
            Thread.Sleep(300)
        Loop Until DateTime.UtcNow > deadline
        Return Nothing
    End Function

    ''' <summary>
    ''' Depth-first text of a control and all its children, each child prefixed with a bar. A form A
    ''' with child B (containing D) and child C gives A|B|D|C.
    ''' </summary>
    Private Shared Function AllText(c As Windows.Forms.Control) As String
        Return c.Text & String.Concat(c.Controls.Cast(Of Windows.Forms.Control)().Select(Function(x) "|" & AllText(x)))
    End Function
#End Region

#Region "遙測與推播"
    <Fact>
    Public Sub TelemetryAndPush_KeptByTheirStandIns()
        ' The random broker name and unique push body let each wait match only this run's
        ' messages.
        Dim broker = "測試券商" & New Random().Next(1000, 9999)
        Dim body = "推播測試 " & Guid.NewGuid().ToString("N").Substring(0, 8)
        CTTradingUi.Run(Function(f)
                            ' APTelemetryini 在 Load 時執行一次（HttpClient 送出後不能再 Initialize）：這裡同樣由設定取得權杖
                            BrilaVex.My.MySettings.Default.ApTelemetryToken = "stand-in-telemetry-token"
                            CtApTelemetryClient.TelemetryToken = BrilaVex.My.MySettings.Default.ApTelemetryToken
                            ' One call produces telemetry and the other a push message. Each is
                            ' then awaited on its own kept service for up to 15 seconds.
                            f.BrokerActiveBackground(broker)
                            f.SetPostFirebaseAsync(body)
                            Return True
                        End Function)
        Assert.NotNull(WaitKept("telemetry", Function(k) k.ToString().Contains(broker), 15))
        Assert.NotNull(WaitKept("push", Function(k) k.ToString().Contains(body), 15))
    End Sub
#End Region

#Region "線上更新"
    ''' <summary>
    ''' 線上更新（TryStartOfficialUpdaterCore）的各步驟：更新嘗試紀錄、參數、內嵌的 ElvaLia.exe，啟動後紀錄其程序。
    ''' 成功時主視窗會 Application.Exit，所以這裡不經由按鈕，而是依序呼叫同一段程式碼所用的類別。
    ''' </summary>
    <Fact>
    Public Sub OnlineUpdate_StartsElvaLiaWithCheckedArguments_AndRecordsAttempt()
        ' The local server must be running before a release can be posted to it and before the
        ' updater contacts it.
        StandInServer.EnsureRunning()
        Dim root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexUpdate-" & Guid.NewGuid().ToString("N"))).FullName
        ' The install root gets a BrilaVex.exe file before the arguments are built. Build refuses
        ' a missing root directory.
        File.WriteAllText(Path.Combine(root, "BrilaVex.exe"), "old")
        Dim repository As New ElvaLiaAttemptRepository(root, Guid.NewGuid())
        Dim failure As String = Nothing
        ' The attempt record must open before the updater starts. The failure text is shown in the
        ' assertion message if it does not.
        Assert.True(repository.TryBeginRequiredAttempt("4.1.40", "4.1.45", "4.1.42", False, failure), failure)
        ' The parent pid is this test process, so the updater waits on the test run rather than on
        ' a main window.
        Dim arguments = FenvodexOfficialUpdaterArguments.Build("BrilaVex.exe", "4.1.40", root, Process.GetCurrentProcess().Id, Guid.NewGuid(), "required", "4.1.45", "4.1.42")
        ' Returns the path of the updater placed under the install root. The next assert checks
        ' that the file exists.
        Dim updaterPath = ElvaLiarProvisioner.EnsureCurrentUpdater(root)
        Assert.True(File.Exists(updaterPath))
        ' 更新伺服器替身上架 4.1.45：ElvaLia 檢查、下載後取得 ElvaLia.lock，等待主程式（本程序）結束
        Const release As String = "releases/brilavex/stable/4.1.45/BrilaVex.exe"
        ' The release body posted here is what the updater downloads. The same path is deleted in
        ' the Finally block.
        Assert.True(PostStub(release, "BrilaVex 4.1.45").Value(Of Boolean)("ok"))

        Using updater = Process.Start(New ProcessStartInfo(updaterPath, arguments) With {.WorkingDirectory = root, .UseShellExecute = True})
            Try
                ' Recording the started process is what turns the attempt's state into
                ' UpdaterStillRunning later in this test.
                Assert.True(repository.MarkUpdaterStarted("4.1.40", "4.1.45", "4.1.42", updater, updaterPath))
                ' 參數被 ElvaLia 接受：它沒有以參數錯誤結束，並在安裝目錄建立 ElvaLia.lock
                Dim deadline = DateTime.UtcNow.AddSeconds(20)
                ' Stops waiting when the lock file appears, the updater exits or 20 seconds pass,
                ' whichever comes first.
                Do Until File.Exists(Path.Combine(root, "ElvaLia.lock")) OrElse updater.HasExited OrElse DateTime.UtcNow > deadline
                    Thread.Sleep(200)
                Loop
                Assert.True(File.Exists(Path.Combine(root, "ElvaLia.lock")), "ElvaLia.exe 沒有接受參數或沒有下載到更新")
                ' The updater is still alive here, so the recorded attempt reports it as still
                ' running.
                Assert.Equal(FenvodexRequiredUpdateAttemptState.UpdaterStillRunning, repository.EvaluateRequiredUpdate("4.1.40", "4.1.45", "4.1.42").State)
            Finally
                ' The updater waits for its parent, which is the test process, so it is killed
                ' here. The release is then removed so later runs start without it.
                If Not updater.HasExited Then updater.Kill()
                Using http As New HttpClient()
                    http.DeleteAsync(StubUrl & release).Wait()
                End Using
            End Try
        End Using
    End Sub
#End Region

End Class

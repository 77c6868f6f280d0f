Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports FenvoDex
Imports Xunit
Imports FenvoDex.Tests.FenvoDexUi
Imports FenvoDex.ZALREREXFoundation.Commodities
Imports FenvoDex.ZALREREXFoundation.Order

''' <summary>
''' 其他八家券商視窗：CTTrading、CTLogin 與券商視窗都在共用的 UI 執行緒上（FenvoDexUi）；
''' 登入主機替身一律拒絕，所以由 CTLogin.ReOpenBrokerAPI（登入後開啟券商視窗的流程）開始。
''' </summary>
<Collection("FenvoDexUi")>
Public Class BrokerTests

    ''' <summary>切換券商並登入：CTLogin 的券商與帳密，再走 ReOpenBrokerAPI 開啟該券商視窗並登入。</summary>
    Private Shared Function OpenBroker(broker As String, id As String) As Form
        ' The broker is chosen by Btn_Login's text. The result is the open form titled with the
        ' broker name plus "API", and First throws if ReOpenBrokerAPI opened none.
        Return Run(Function()
                       Forms.CTLogin.TB_Login_ID.Text = id
                       Forms.CTLogin.TB_Login_PW.Text = "pw-" & id
                       ' Every broker gets the certificate fields, so one helper serves all of
                       ' them.
                       Forms.CTLogin.TB_PingZhengPath.Text = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", "Z100000001.pfx")   ' 國票登入附憑證
                       Forms.CTLogin.TB_PingZhengPW.Text = "cert-1234"
                       Forms.CTLogin.Btn_Login.Text = broker
                       Forms.CTLogin.ReOpenBrokerAPI()
                       Return Application.OpenForms.Cast(Of Form).First(Function(f) f.Text = broker & "API")
                   End Function)
    End Function

    ''' <summary>路由的下單入口：SetSendOrder(列, 口數) 市價；給了限價時 SetSendOrder(列, 口數, 價格, False)。</summary>
    Private Shared Sub SendOrder(window As Form, symbol As String, qty As Short, Optional limit As Double = 0)
        ' The window's type differs per broker, so SetSendOrder is called late-bound through
        ' CallByName. The table only supplies the columns the order row carries, and a negative
        ' quantity is a sell. Run needs a function, so the lambda returns True.
        Run(Function()
                Dim dt As New DataTable()
                For Each c In {"代碼", "委託方式", "市價平倉Switch", "讓點Switch", "讓點"}
                    dt.Columns.Add(c)
                Next
                ' A limit of 0 means a market order, so a zero limit price cannot be requested
                ' through this helper.
                If limit = 0 Then
                    CallByName(window, "SetSendOrder", CallType.Method, dt.Rows.Add(symbol), qty)
                Else
                    CallByName(window, "SetSendOrder", CallType.Method, dt.Rows.Add(symbol, "L", False, False, 0), qty, limit, False)
                End If
                Return True
            End Function)
    End Sub


    ''' <summary>群益、元大、國票：登入列出帳號，下單成交，經各自的回覆解析更新庫存，登出。</summary>
    <Theory>
    <InlineData("群益", "C100000001", "TXFF6")>
    <InlineData("元大", "Y100000001", "MXFF6")>
    <InlineData("國票", "Z100000001", "TMFF6")>
    Public Sub BrokerWindow_LogsIn_OrdersFills_AndReadsPositions(broker As String, id As String, symbol As String)
        Dim window = OpenBroker(broker, id)
        Assert.True(WaitLog(broker & "[登入] 登入成功", 5))
        ' Exactly one account must be listed, and the connect button must show as connected.
        Assert.True(Run(Function() Forms.CTTrading.Cmb_Broker_Acc.Items.Count = 1 AndAlso Forms.CTTrading.Btn_Broker_Connect.Checked))
        SendOrder(window, symbol, 2)
        SendOrder(window, symbol, -1)
        ' 成交後 3 秒靜止再查庫存：淨口數 2 - 1 = 1
        Assert.True(WaitLog("商品代碼:" & symbol & " 淨口數:1", 15))
        Run(Function()
                Forms.CTLogin.SetCloseAPI()
                Return True
            End Function)
        ' Closing the API must clear the connect state on the trading form.
        Assert.False(Run(Function() Forms.CTTrading.Btn_Broker_Connect.Checked))
    End Sub

    ''' <summary>華南、永豐、康和、凱基、統一：登入與登出；錯誤密碼登入失敗。</summary>
    <Fact>
    Public Sub OtherBrokers_LogInAndOut()
        ' Each broker is opened with the same ID in turn and must log both login and logout before
        ' the next one starts.
        For Each broker In {"華南", "永豐", "康和", "凱基", "統一"}
            OpenBroker(broker, "B100000001")
            Assert.True(WaitLog(broker & "[登入] 登入成功", 5), broker)
            Run(Function()
                    Forms.CTLogin.SetCloseAPI()
                    Return True
                End Function)
            Assert.True(WaitLog(broker & "API登出", 5), broker)
        Next
        ' Btn_Login still holds the last broker from the loop, so the wrong-password failure is
        ' expected under that broker's name.
        Run(Function()
                Forms.CTLogin.TB_Login_ID.Text = "B100000001"
                Forms.CTLogin.TB_Login_PW.Text = "wrong"
                Forms.CTLogin.ReOpenBrokerAPI()
                Return True
            End Function)
        Assert.True(WaitLog("統一[登入] 登入失敗，帳號或密碼錯誤", 5))
    End Sub

    ''' <summary>策略訊號 0→1（Update_GroupSignalNew 送單、再更新帳戶訊號）成交後記【部位正確】，經 BrokerApiSession 的七家券商皆然。</summary>
    <Fact>
    Public Sub SignalFill_LogsPositionCorrect()
        ' n runs from 1 to 7. AscW("A") + n picks the month letter, so n = 1 gives MXFB7 and n = 7
        ' gives MXFH7. Each broker thus has its own symbol and account ID, and log waits cannot
        ' match an earlier pass.
        Dim n = 0
        For Each broker In {"元大", "華南", "永豐", "康和", "凱基", "統一", "群益"}
            n += 1
            Dim symb = "MXF" & ChrW(AscW("A"c) + n) & "7"
            OpenBroker(broker, "S10000000" & n)
            Assert.True(WaitLog(broker & "[登入] 登入成功", 5), broker)
            Run(Function()
                    Dim f = Forms.CTTrading
                    Dim group = "Sig" & n
                    f.SetSelectField_Release()
                    ' Adds one signal row for the group's strategy; the comma list is split into
                    ' the fields SetAddSignal takes.
                    f.SetAddSignal(False, ("MXF," & group & "策略(MXF),2024/01/02 09:00:00,17000,1,0,0,3,0").Split(","c))
                    f.SetDateTableAction("選取", group & "策略(MXF)")
                    f.Btn_CreatGroup.Checked = True
                    f.TB_CreateSingleGroupName.Text = group
                    f.Add_GroupData()
                    ' Rows.Find looks the row up by group name, so the group table must be keyed
                    ' on it.
                    Dim g = CType(Field(f, "dt_Group_Signal"), DataTable).Rows.Find(group)
                    g("市場") = "TF" : g("交易所") = "TAIFEX" : g("商品") = "MXF" : g("合約月份") = "202702" : g("代碼") = symb
                    ' The previous signal is set to 0, so the update to 1 is a change that sends
                    ' an order. The expected log line then shows signal 1 and a position of 1.
                    g("委託方式") = "M" : g("訊號") = 0 : g("模擬Check") = False
                    f.Add_Acc_List(g, False)
                    f.Btn_Start2.Checked = True
                    f.Update_GroupSignalNew(group)
                    Return True
                End Function)
            ' The last 20 log lines are added to the failure message to show how far the flow got.
            Assert.True(WaitLog("【交易商品 : " & symb & "】【委託成交】", 15), broker & LastLog(20))
            Assert.True(WaitLog("【交易商品 : " & symb & "、訊號 : 1、庫存 : 1", 5), broker & LastLog(20))
            Run(Function()
                    Forms.CTTrading.Btn_Start2.Checked = False
                    Forms.CTLogin.SetCloseAPI()
                    Return True
                End Function)
        Next
    End Sub

    ''' <summary>
    ''' 程式重新啟動：華南持有 3 口後關閉 API，另一個 AppDomain（測試輸出與程式資料夾內檔案的副本）從 FenvoDex.exe 的進入點再啟動，
    ''' 同一帳號登入後券商回報的庫存仍是 3 口，權益以均價計（限價 17100 成交，權益 1,000,000）。
    ''' </summary>
    <Fact>
    Public Sub Restart_BrokerStillHoldsThePositions()
        Dim window = OpenBroker("華南", "R100000001")
        Assert.True(WaitLog("華南[登入] 登入成功", 5))
        ' A limit buy of 3 at 17100. The restarted run must read back 3 lots, with equity at
        ' 1,000,000 because the average price equals the fill.
        SendOrder(window, "TXFC7", 3, 17100)
        Assert.True(WaitLog("商品代碼:TXFC7 淨口數:3", 15), LastLog(10))
        Run(Function()
                Forms.CTLogin.SetCloseAPI()
                Return True
            End Function)
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fdx-restart-" & Guid.NewGuid().ToString("N"))).FullName
        ' Copies only the top-level files of the test output; subfolders are not copied. The
        ' restarted program reads and writes its own copies.
        For Each f In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            File.Copy(f, Path.Combine(folder, Path.GetFileName(f)))
        Next
        Dim domain = AppDomain.CreateDomain("FenvoDexRestart-" & Path.GetFileName(folder), Nothing, New AppDomainSetup With {.ApplicationBase = folder})
        Try
            ' BrokerRestart is a MarshalByRefObject, so the instance lives in the new domain and
            ' the call runs there through a proxy. Only the string result comes back.
            Dim again = CType(domain.CreateInstanceFromAndUnwrap(GetType(BrokerRestart).Assembly.Location, GetType(BrokerRestart).FullName), BrokerRestart)
            Dim read = again.StartAndReadPositions(Path.Combine(folder, "FenvoDex.exe"), "華南", "R100000001")
            Assert.Contains("商品代碼:TXFC7 淨口數:3", read)
            Assert.Contains("權益總數:1000000", read)
        Finally
            ' Unloaded in Finally, so a failed assertion does not leave the second program's
            ' domain loaded.
            AppDomain.Unload(domain)
        End Try
    End Sub

    ''' <summary>群益的小台代碼（MTX + 月份）每點 50 元：限價買 3 口 17500、17550、17550，權益 1,000,000 + (17550 - 17533.33) × 3 × 50。</summary>
    <Fact>
    Public Sub Capital_MiniTaiexEquity_CountsFiftyPerPoint()
        ' Worked example: the average of 17500, 17550 and 17550 is 17533.33. (17550 - 17533.33) ×
        ' 3 × 50 = 2500, so the equity becomes 1002500.
        Dim window = OpenBroker("群益", "C300000001")
        Assert.True(WaitLog("群益[登入] 登入成功", 5))
        For Each price In {17500.0R, 17550.0R, 17550.0R}
            SendOrder(window, "MTX12", 1, price)
        Next
        ' Polls the label until it matches. On timeout the message shows the label's current text
        ' and the last 10 log lines.
        Assert.True(WaitFor(Function() Forms.CTTrading.Lab_Acc_Money_NTD.Text = "1002500", 15), Run(Function() Forms.CTTrading.Lab_Acc_Money_NTD.Text) & LastLog(10))
        Run(Function()
                Forms.CTLogin.SetCloseAPI()
                Return True
            End Function)
    End Sub

    ''' <summary>
    ''' 國票商品檔：XML 的整數跳動點 TKPNT="10" 照 10 點檢查；SetCommodity 的參數建構保存收盤與結算時間；
    ''' 分母 32 的報價，負價保留整數部分與正負號，並能由 ParseFromFractionString 讀回。
    ''' </summary>
    <Fact>
    Public Sub ZALREREXContract_WholeTickPoint_Times_AndNegativeFractionPrices()
        Dim doc As New Xml.XmlDocument()
        ' TKPNT 10 makes 20 a valid price step and 15 not.
        doc.LoadXml("<C STOCK=""ES"" TCODE=""CME"" MTYPE=""1"" TKPNT=""10""/>")
        Dim es As New ContractInfo(doc.DocumentElement)
        Assert.False(es.IsFitTickPoint(15))
        Assert.True(es.IsFitTickPoint(20))
        ' "134500" and "050000" become 13:45 and 05:00, and the denominator 32 drives the fraction
        ' formatting below.
        Dim zb As New ContractInfo("CBT", "F", "ZB", "美國長債", "IR", 31.25, 1 / 32, 1000, 32, "134500", "050000", "USD")
        Assert.Equal(New TimeSpan(13, 45, 0), zb.ETime)
        Assert.Equal(New TimeSpan(5, 0, 0), zb.CTime)
        ' -101.5 keeps its sign and integer part, and 0.5 × 32 gives 16/32. -2 has no fraction,
        ' and -0.5 has no integer part, which gives "-16/32".
        Assert.Equal("-101 16/32", zb.ToPriceString(-101.5))
        Assert.Equal("-2", zb.ToPriceString(-2))
        Assert.Equal("-16/32", zb.ToPriceString(-0.5))
        Assert.Equal(-101.5D, ContractInfo.ParseFromFractionString(zb.ToPriceString(-101.5)))
    End Sub

    ''' <summary>
    ''' 國票委託回報（OrderBase.FromDSV）：舊資料的 HexaUserDefine "123" 位數為奇數，照原文讀回；
    ''' 商品檔裡沒有的商品，帳號取自回報本身。
    ''' </summary>
    <Fact>
    Public Sub ZALREREXOrderDsv_OddHexaAndUnknownCommodity_KeepTextAndAccount()
        ' The fields are joined with OrderBase.Delimiter. HexaMessage is encoded with
        ' StringToHexa, so it must decode back to the same text, while the three-digit
        ' HexaUserDefine cannot be split into byte pairs.
        Dim dsv = String.Join(OrderBase.Delimiter, "Type=OrderBase", "Acno=1234567", "BrokerEx=9A00", "Exchange=CME", "Symbol=NQZ9",
                              "ProductID=CME.NQZ9", "OrderNo=A0001", "Side=Buy", "Qty=1", "HexaMessage=" & OrderBase.StringToHexa("委託成功"), "HexaUserDefine=123")
        Dim ord = OrderBase.FromDSV(dsv, New OrderManager("國票"))
        Assert.Equal("委託成功", ord.Message)
        Assert.Equal("123", ord.UserDefine)
        Assert.Equal("1234567", ord.Acno)
        ' With no commodity entry to supply an account, UIAccount falls back to the report's own
        ' Acno.
        Assert.Equal("1234567", ord.UIAccount)
    End Sub

    ''' <summary>同一委託的頭兩筆成交由兩條執行緒同時交給 OrderManager.HandleDealReport：兩筆都記在委託上（一方失敗時另一方不再等它）。</summary>
    <Fact>
    Public Sub ZALREREXDeals_TwoThreadsAddFirstDeals_BothKept()
        ' 3000 working orders of 2 lots each. Two tasks then deliver one fill per order, each with
        ' a distinct TransID, so neither fill is a duplicate of the other.
        Dim d = OrderBase.Delimiter
        Dim mgr As New OrderManager("國票")
        Const n As Integer = 3000
        For i = 1 To n
            mgr.HandleReport(OrderBase.FromDSV(String.Join(d, "Acno=1234567", "BrokerEx=9A00", "Exchange=TAIFEX", "Symbol=TMFF6", "OrderNo=R" & i,
                                                           "OrderID=R" & i, "Side=Buy", "Qty=2", "Leaves=2", "Status=Working", "UniqueKey=R" & i), mgr))
        Next
        ' The barrier releases both tasks together for each order, so the two fills of the same
        ' order reach HandleDealReport at nearly the same moment.
        Dim gate As New Barrier(2)
        Dim fill = Sub(leg As Integer)
                       For i = 1 To n
                           Dim deal = DealReport.FromDSV(String.Join(d, "Acno=1234567", "BrokerEx=9A00", "Exchange=TAIFEX", "Symbol=TMFF6", "OrderNo=R" & i,
                                                                     "TransID=R" & i & "-" & leg, "Side=Buy", "MatchQty=1", "MatchPrice=17000"))
                           ' The 2-second timeout lets one task stop if the other has stopped,
                           ' instead of waiting forever; the count below then reports the missing
                           ' fills.
                           If Not gate.SignalAndWait(2000) Then Exit For
                           mgr.HandleDealReport(deal)
                       Next
                   End Sub
        Task.WaitAll(Task.Run(Sub() fill(1)), Task.Run(Sub() fill(2)))
        ' Orders are looked up as OrderNo@BrokerEx. Any order without exactly two transactions
        ' counts as lost.
        Dim lost = Enumerable.Range(1, n).Count(Function(i) mgr.GetOrderByOrderNo("R" & i & "@9A00").Transactions.Length <> 2)
        Assert.Equal(0, lost)
    End Sub

    <Fact>
    Public Sub CapitalReply_M999AndBareEnd_FailTheQuery()
        Dim tracker As New CapitalOpenInterestRefreshTracker()
        Dim t0 = DateTime.UtcNow
        ' Begin opens a round for one account and returns its snapshot. Complete closes the round
        ' before the next Begin.
        Dim snap = tracker.Begin(t0, "1234567")
        Assert.Equal(CapitalOpenInterestLineKind.Failed, tracker.AcceptDomestic("M999,帳號未登入", t0).Kind)
        Assert.Equal(CapitalOpenInterestSnapshotState.Failed, snap.Evaluate(t0))
        Assert.Contains("M999", snap.FailureReason)
        tracker.Complete(t0)

        snap = tracker.Begin(t0, "1234567")
        ' An end marker with no rows and no NoData line before it still fails the round.
        tracker.AcceptDomestic("##", t0)
        Assert.Equal(CapitalOpenInterestSnapshotState.Failed, snap.Evaluate(t0))
    End Sub

    <Fact>
    Public Sub CapitalReply_RowsNoDataAndOverseasStatus_Succeed()
        Dim tracker As New CapitalOpenInterestRefreshTracker()
        Dim t0 = DateTime.UtcNow
        Dim snap = tracker.Begin(t0, "1234567")
        ' A domestic row with seven fields is accepted and yields one row with its symbol. The
        ' six-field row below is classified as Failed.
        tracker.AcceptDomestic("TF,1234567,TXFF6,S,2,0,20100.5", t0)
        tracker.AcceptDomestic("##", t0)
        ' "@@,0" followed by the end marker counts as an overseas update with no positions.
        tracker.AcceptOverseas("@@,0", t0)
        tracker.AcceptOverseas("##", t0)
        Assert.Equal(CapitalOpenInterestSnapshotState.Succeeded, snap.Evaluate(t0))
        Assert.Equal("TXFF6", snap.DomesticRows.Single().SymbolText)
        Assert.True(snap.OverseasUpdated)
        ' 欄位不足的資料列與 "M003" 查無資料
        Assert.Equal(CapitalOpenInterestLineKind.Failed, CapitalOpenInterestLine.ClassifyDomestic("TF,1,TXFF6,B,2,0").Kind)
        Assert.Equal(CapitalOpenInterestLineKind.NoData, CapitalOpenInterestLine.ClassifyDomestic("M003,查無資料").Kind)
        ' 國內只到結束訊號以前，海外等待 3 秒後標示未更新
        snap = New CapitalOpenInterestSnapshot(t0, "1234567")
        snap.Accept(CapitalOpenInterestLine.ClassifyDomestic("M003"), t0)
        snap.Accept(CapitalOpenInterestLine.ClassifyDomestic("##"), t0)
        Assert.Equal(CapitalOpenInterestSnapshotState.Collecting, snap.Evaluate(t0.AddSeconds(2)))
        Assert.Equal(CapitalOpenInterestSnapshotState.Succeeded, snap.Evaluate(t0.AddSeconds(3)))
        Assert.False(snap.OverseasUpdated)
    End Sub

    ''' <summary>
    ''' Builds a pipe-joined reply: three header parts, then `fields` record fields with the symbol
    ''' at index 0, buy lots at 12, sell lots at 13 and the price at 14 and 15. With 15 fields the
    ''' last index is 14, so the record is one field short.
    ''' </summary>
    Private Shared Function YuantaDomestic(symbol As String, buy As Integer, sell As Integer, price As Double, fields As Integer) As String
        Dim parts As New List(Of String) From {"ResultCode=0", "Account=1234567", "Count(1)"}
        For i = 0 To fields - 1
            parts.Add(If(i = 0, "Symbol=" & symbol, If(i = 12, "BuyLots=" & buy, If(i = 13, "SellLots=" & sell, If(i = 14 OrElse i = 15, "Price=" & price, "F" & i & "=")))))
        Next
        Return String.Join("|", parts)
    End Function

    <Fact>
    Public Sub YuantaReply_RecordWithMissingField_Fails()
        Dim ok = YuantaOpenInterestReply.ClassifyDomestic(YuantaDomestic("TXFF6", 3, 1, 20000, 34))
        Assert.Equal(YuantaOpenInterestReplyKind.Data, ok.Kind)
        ' The net quantity is buy minus sell: 3 - 1 = 2.
        Assert.Equal(CShort(2), ok.Rows.Single().NetQuantity)
        Dim missing = YuantaOpenInterestReply.ClassifyDomestic(YuantaDomestic("TXFF6", 3, 1, 20000, 15))
        Assert.Equal(YuantaOpenInterestReplyKind.Failed, missing.Kind)
        Assert.Equal("第 1 筆欄位不足", missing.Reason)
        ' 國內失敗整次不採用；海外 13 欄一筆、買賣別只收 B/S
        Dim tracker As New YuantaOpenInterestRefreshTracker()
        Dim snap = tracker.Begin(DateTime.Now, "1234567")
        ' A failed domestic reply fails the whole round, even though the record holds the symbol
        ' and lots.
        tracker.AcceptDomestic(YuantaDomestic("TXFF6", 3, 1, 20000, 15), DateTime.Now)
        Assert.Equal(YuantaOpenInterestSnapshotState.Failed, snap.Evaluate(DateTime.Now))
        Dim ovs = "ResultCode=0|Account=1|Msg=|Market=OF|Count=1|F5=|F6=|Symbol=CME.NQ|F1=|F2=|F3=|BS=X|Qty=1|F6=|Price=1|F8=|F9=|F10=|F11=|F12="
        ' The record's buy/sell field is X, so the overseas classification rejects it and names
        ' the record in its reason.
        Assert.Equal("第 1 筆買賣別不是 B 或 S", YuantaOpenInterestReply.ClassifyOverseas(ovs).Reason)
    End Sub

    <Fact>
    Public Sub CapitalRecovery_TwoDisconnectedChecks_ReconnectThenRestartAfterSixFailures()
        ' The clock lambda captures `now`, so the policy always sees the test's fixed time.
        Dim now = New DateTime(2026, 1, 5, 1, 0, 0, DateTimeKind.Utc)
        Dim policy As New CapitalReplyRecoveryPolicy(Function() now)
        policy.BeginLogin()
        Assert.Equal(CapitalReplyRecoveryAction.Recovered, policy.RecordComplete().Action)
        ' A single disconnected check does nothing. The second one in a row schedules a reconnect
        ' after 5000 ms.
        Assert.Equal(CapitalReplyRecoveryAction.None, policy.EvaluateHealthCheck(CapitalReplyRecoveryPolicy.DisconnectedStatus).Action)
        Dim d = policy.EvaluateHealthCheck(CapitalReplyRecoveryPolicy.DisconnectedStatus)
        Assert.Equal(CapitalReplyRecoveryAction.ScheduleReconnect, d.Action)
        Assert.Equal(5000, d.DelayMilliseconds)
        ' 網路異常 1108：改 60 秒慢速重連，不計次數
        Assert.Equal(CapitalReplyRecoveryAction.ConnectNow, policy.OnReconnectTimerElapsed(0, False).Action)
        ' The network failure code switches to a 60-second retry and leaves the attempt count at
        ' 0.
        Assert.Equal(60000, policy.RecordConnectResult(CapitalReplyRecoveryPolicy.NetworkFailureCode).DelayMilliseconds)
        Assert.Equal(0, policy.AttemptsInCurrentRound)
        ' 其他錯誤每次計 1，第 6 次失敗後要求重新啟動
        For i = 1 To 6
            Assert.Equal(CapitalReplyRecoveryAction.ConnectNow, policy.OnReconnectTimerElapsed(0, False).Action)
            policy.RecordConnectResult(9999)
        Next
        Assert.Equal(CapitalReplyRecoveryAction.RequestRestart, policy.OnReconnectTimerElapsed(0, False).Action)
        ' 重新啟動被限制時回到每 60 秒重連
        Dim blocked = policy.MarkRestartBlocked("已達重新啟動上限")
        Assert.Equal(CapitalReplyRecoveryAction.ScheduleReconnect, blocked.Action)
        Assert.True(policy.IsRestartLimitBlocked)
    End Sub

    <Fact>
    Public Sub CapitalRestartLimit_TwoPerThirtyMinutes()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "CapitalRestart-" & Guid.NewGuid().ToString("N"))).FullName
        Dim now = New DateTime(2026, 1, 5, 1, 0, 0, DateTimeKind.Utc)
        ' The clock lambda captures `now`, so reassigning it below moves the repository's time.
        ' The temp folder keeps its records apart from other runs.
        Dim repo As New CapitalReplyRestartLimitRepository(dir, Function() now, 3000)
        Assert.True(repo.TryRegisterRestart().Allowed)
        now = now.AddMinutes(10)
        Assert.True(repo.TryRegisterRestart().Allowed)
        now = now.AddMinutes(10)
        ' Restarts at minutes 0 and 10 fill the window. At minute 20 a third is refused with
        ' LimitReached.
        Dim third = repo.TryRegisterRestart()
        Assert.False(third.Allowed)
        Assert.True(third.LimitReached)
        ' 第一次滿 30 分鐘後讓出一個名額
        now = now.AddMinutes(11)
        Assert.True(repo.TryRegisterRestart().Allowed)
    End Sub
End Class

''' <summary>在另一個 AppDomain 從 FenvoDex.exe 的進入點啟動程式；登入畫面出現後以同一券商帳號開啟券商視窗，讀到庫存後按關閉鈕。</summary>
Public Class BrokerRestart
    Inherits MarshalByRefObject

    ''' <summary>回傳程式日誌中券商讀回的庫存列（「商品代碼:」）與登入後的權益總數。</summary>
    Public Function StartAndReadPositions(exe As String, broker As String, id As String) As String
        Dim result As String = ""
        ' The thread is set to STA for WinForms. The timer is created on it before
        ' ExecuteAssembly, so its ticks run on the program's own message loop once the program
        ' starts.
        Dim t As New Thread(Sub()
                                Dim ticks = 0, before = 0
                                Dim ui As New System.Windows.Forms.Timer With {.Interval = 500}
                                AddHandler ui.Tick, Sub()
                                                        Dim login = Application.OpenForms.OfType(Of CTLogin)().FirstOrDefault()
                                                        ' Ticks only count once the login form is visible,
                                                        ' so the 20-tick limit starts from there.
                                                        If login Is Nothing OrElse Not login.Visible Then Return
                                                        ticks += 1
                                                        Dim log = CType(Field(FenvoDex.My.MyProject.Forms.CTTrading, "dt_Log"), DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("訊息").ToString())
                                                        If ticks = 1 Then
                                                            ' First tick: marks where the log stands, fills in
                                                            ' the login form and opens the broker window, then
                                                            ' returns to wait for positions.
                                                            before = log.Count()     ' 日誌從檔案讀回的前一次執行的列不算
                                                            MessageBoxCloser.Start()
                                                            login.TB_Login_ID.Text = id
                                                            login.TB_Login_PW.Text = "pw-" & id
                                                            login.Btn_Login.Text = broker
                                                            login.ReOpenBrokerAPI()
                                                            Return
                                                        End If
                                                        result = String.Join(" / ", log.Skip(before).Where(Function(m) m.StartsWith("商品代碼:")))
                                                        ' Waits until some position line appears or 20
                                                        ' counted ticks (about 10 seconds at 500 ms) pass.
                                                        ' After that it reports what it has, even if it is
                                                        ' empty.
                                                        If result = "" AndAlso ticks < 20 Then Return
                                                        result &= " / 權益總數:" & FenvoDex.My.MyProject.Forms.CTTrading.Lab_Acc_Money_NTD.Text
                                                        ui.Stop()
                                                        login.SetCloseAPI()
                                                        ' Closing the login form ends the program, so
                                                        ' ExecuteAssembly returns and the thread finishes.
                                                        Click(login.Btn_Close)
                                                    End Sub
                                ui.Start()
                                AppDomain.CurrentDomain.ExecuteAssembly(exe)
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ' `result` is written on the other thread. If the program is still running after 60
        ' seconds, the partial result is returned with a prefix so the assertion message shows it.
        If Not t.Join(TimeSpan.FromSeconds(60)) Then Return "still running: " & result
        Return result
    End Function
End Class

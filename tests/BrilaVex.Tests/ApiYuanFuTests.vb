Imports System.Threading
Imports BrilaVex
Imports Xunit

''' <summary>
''' 台新券商視窗 API_YuanFu：登入後 CTLogin.SetOpenAPI 開啟，與模擬券商（TaishinSdk 替身）往來。
''' 每個測試以新的帳號登入（替身中第一次使用的密碼即為該帳號密碼），庫存與權益各自獨立。
''' </summary>
<Collection("CTTrading")>
Public Class ApiYuanFuTests

    ''' <summary>
    ''' Builds a 10-character ID, "YF" plus the first eight hex digits of a new GUID in upper case,
    ''' so each test logs in to an account no earlier test has used.
    ''' </summary>
    Private Shared Function NewLoginID() As String
        Return "YF" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant()
    End Function

    ' 替身的帳號清單（帳號-ID-憑證狀態）寫進日誌後，其後的 GW 查詢連線事件也已處理
    Private Shared Function WaitLoggedIn(id As String) As Boolean
        ' Two waits in sequence: first for a dt_Log row whose 訊息 holds both "期貨帳號" and this ID,
        ' then for the broker status and GWQryConn to be true. AndAlso skips the second wait when
        ' the first fails, and either failing gives False.
        Return CTTradingUi.WaitFor(Function(f) Table(f, "dt_Log").Select().Any(Function(r) r("訊息").ToString().Contains("期貨帳號") AndAlso r("訊息").ToString().Contains(id))) AndAlso
               CTTradingUi.WaitFor(Function(f) f.GetBrokerConnectStatus() AndAlso CTTradingUi.Forms.API_YuanFu.GWQryConn)
    End Function

    ' 券商 SDK 的連線事件（交易連線、GW 查詢連線），交給 API_YuanFu 接上的處理常式
    Private Shared Sub BrokerConnEvent(api As API_YuanFu, handler As String, isConn As Boolean)
        ' Looks up the non-public instance handler by name and calls it with a Nothing sender and
        ' isConn as the second argument, so the handler must take exactly those two; an unknown
        ' name leaves GetMethod returning Nothing and the call throws.
        GetType(API_YuanFu).GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(api, {Nothing, isConn})
    End Sub

    ' 主視窗在前景時斷線會啟動自動重連計時器；測試結束時停下
    Private Shared Sub StopReconnectTimer()
        CTTradingUi.Run(Function(f)
                            CTTradingUi.Forms.API_YuanFu.Timer_Disconnection.Stop()
                            Return True
                        End Function)
    End Sub

    Private Shared Function Table(f As CTTrading, name As String) As DataTable
        ' Reads a non-public field of the main form by name; the CType throws if that field is not
        ' a DataTable.
        Return CType(CTTradingUi.Field(f, name), DataTable)
    End Function

    ' 本年度當月合約，例 MXFF5
    Private Shared Function Symbol(product As String) As String
        ' The month letter is "A" plus the month minus one, followed by the last digit of the
        ' year: in December 2026, 65 + 11 gives "L" and 2026 Mod 10 gives 6, so Symbol("TXF") is
        ' "TXFL6".
        Return product & ChrW(AscW("A"c) + Date.Today.Month - 1) & (Date.Today.Year Mod 10).ToString()
    End Function

    ' 群組訊號列（限價）並建立其帳戶卡片
    Private Shared Function NewGroupRow(f As CTTrading, symb As String) As DataRow
        ' The row comes from NewRow and is never added to dt_Group_Signal; only Add_Acc_List
        ' receives it, and the caller keeps it for sending orders.
        Dim g = Table(f, "dt_Group_Signal").NewRow()
        ' 商品 takes the first three characters of the symbol, which fits the three-letter products
        ' used here; 合約月份 is this month as yyyyMM, agreeing with Symbol.
        g("市場") = "TF" : g("交易所") = "TAIFEX" : g("商品") = Left(symb, 3) : g("合約月份") = Date.Today.ToString("yyyyMM") : g("代碼") = symb
        g("委託方式") = "L" : g("讓點Switch") = False : g("市價平倉Switch") = False
        f.Add_Acc_List(g, False)
        Return g
    End Function

    <Fact>
    Public Sub Login_ConnectsAndListsAccount()
        Dim id = NewLoginID()
        CTTradingUi.OpenTaishin(id, "pw1")
        Assert.True(WaitLoggedIn(id))
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim api = CTTradingUi.Forms.API_YuanFu
                                         ' The account list must hold exactly two entries, and the
                                         ' selected one must be non-empty and equal to the code
                                         ' the API reports.
                                         Return {api.TxConn, f.Cmb_Broker_Acc.Items.Count = 2, f.Cmb_Broker_Acc.Text <> "" AndAlso f.Cmb_Broker_Acc.Text = api.GetAccountCode()}
                                     End Function)
        Assert.All(result, Sub(x) Assert.True(x))
    End Sub

    <Fact>
    Public Sub Order_FromRouter_Fills_AndCloseOutButton_Flattens()
        Dim id = NewLoginID()
        CTTradingUi.OpenTaishin(id, "pw1")
        Assert.True(WaitLoggedIn(id))
        Dim symb = Symbol("MXF")
        Dim acc = CTTradingUi.Run(Function(f)
                                      Dim g = NewGroupRow(f, symb)
                                      ' 訊號下單：買 2 口限價 17000
                                      f.SetSendBorkerOrder(g, CShort(2), 17000.0, False)
                                      ' Rows.Find searches dt_Acc_List's primary key with the
                                      ' symbol and returns Nothing if no card was created; the row
                                      ' is kept and read again in later waits.
                                      Return Table(f, "dt_Acc_List").Rows.Find(symb)
                                  End Function)
        Assert.True(CTTradingUi.WaitFor(Function(f) Table(f, "dt_OrderNo").Select($"代碼='{symb}' AND 狀態='成交'").Length = 1 AndAlso CInt(acc("庫存")) = 2))
        Dim filled = CTTradingUi.Run(Function(f)
                                         Dim o = Table(f, "dt_OrderNo").Select($"代碼='{symb}' AND 狀態='成交'")(0)
                                         Return {o("委託方式").ToString(), CDec(o("成交價格")).ToString(), CInt(o("成交數量")).ToString(), CDec(acc("均價")).ToString()}
                                     End Function)
        ' CDec(...).ToString() prints whole values without decimals, so a fill at 17000.0 compares
        ' as "17000"; 委託方式 "L" comes back as 限價.
        Assert.Equal({"限價", "17000", "2", "17000"}, filled)

        ' 庫存查詢（GetAccountOrder）：帳戶卡片以券商回報的庫存為準
        CTTradingUi.Run(Function(f)
                            ' Zeroing 庫存 first means the wait below can only pass once
                            ' GetAccountOrder's reply has rewritten the card from the broker's
                            ' position.
                            acc("庫存") = 0
                            CTTradingUi.Forms.API_YuanFu.GetAccountOrder()
                            Return True
                        End Function)
        Assert.True(CTTradingUi.WaitFor(Function(f) CInt(acc("庫存")) = 2 AndAlso CDec(acc("均價")) = 17000))

        ' 帳戶卡片「清倉」：以範圍市價平掉全部庫存
        CTTradingUi.Run(Function(f)
                            f.SetSendBorkerOrder("清倉", acc)
                            Return True
                        End Function)
        ' The close-out must appear as a filled row with 委託方式 範圍市價 and bring 庫存 from 2 to 0.
        Assert.True(CTTradingUi.WaitFor(Function(f) Table(f, "dt_OrderNo").Select($"代碼='{symb}' AND 狀態='成交' AND 委託方式='範圍市價'").Length = 1 AndAlso CInt(acc("庫存")) = 0))

        ' 刪單路由 → API_YuanFu.SetCancelOrder：已全部成交的委託，券商回覆無可刪口數
        Dim cancelLog = CTTradingUi.Run(Function(f)
                                            f.SetSendBorkerOrder_CloseOrder(Table(f, "dt_OrderNo").Select($"代碼='{symb}'")(0), CShort(0))
                                            ' The log is read in the same Run call right after the
                                            ' cancel, so the refusal has to be logged before
                                            ' SetSendBorkerOrder_CloseOrder returns.
                                            Return Table(f, "dt_Log").Select().Any(Function(r) r("訊息").ToString().Contains("刪單送單失敗!(委託已全部成交"))
                                        End Function)
        Assert.True(cancelLog)
    End Sub

    ' 第一次啟動留下一筆失敗、一筆成交的委託；程式重新啟動（讀回委託檔）後的新委託，成交回報更新自己那一列
    <Fact>
    Public Sub SecondStart_FillGoesToItsOwnRow()
        Dim id = NewLoginID()
        Dim symb = Symbol("TXF")
        ' 本測試的委託列：此前其他測試留下的同商品列不算
        Dim earlier = CTTradingUi.Run(Function(f) Table(f, "dt_OrderNo").Select($"代碼='{symb}'").Select(Function(r) r("委託書號").ToString()).ToList())
        ' Each call re-runs Select on the current table, so rows read back from the order file
        ' after the restart are counted too.
        Dim orders = Function(f As CTTrading) Table(f, "dt_OrderNo").Select($"代碼='{symb}'").Where(Function(r) Not earlier.Contains(r("委託書號").ToString()))
        For Each start In {1, 2}
            CTTradingUi.OpenTaishin(id, "pw1")
            Assert.True(WaitLoggedIn(id))
            CTTradingUi.Run(Function(f)
                                Dim g = NewGroupRow(f, symb)
                                g("未成刪單Switch") = False : g("未成轉市價Switch") = False : g("秒數") = 5
                                ' 無部位的平倉單被拒；限價買 1 口 17000 成交
                                If start = 1 Then f.SetSendBorkerOrder(g, CShort(-1), 17000.0, True)
                                f.SetSendBorkerOrder(g, CShort(1), 17000.0, False)
                                Return True
                            End Function)
            ' The count of filled one-lot rows must equal the pass number: 1 after the first
            ' start, and 2 after the second, counting the row read back plus the new fill.
            Assert.True(CTTradingUi.WaitFor(Function(f) orders(f).Count(Function(r) r("狀態").ToString() = "成交" AndAlso CInt(r("成交數量")) = 1) = start))
            ' 重新啟動：關閉主視窗與登入視窗，下一次操作從程式啟動再登入
            If start = 1 Then CTTradingUi.OnUi(Sub() CTLoginTests.EndProgram())
        Next
        Dim kept = CTTradingUi.Run(Function(f) orders(f).Select(Function(r) r("狀態").ToString() & ":" & r("委託書號").ToString()).ToList())
        Assert.Equal(3, kept.Count)
        Assert.Equal(1, kept.Where(Function(k) k.StartsWith("失敗:")).Count)
        ' Three distinct order numbers show the second fill went to a new row rather than
        ' overwriting the first start's row.
        Assert.Equal(3, kept.Select(Function(k) k.Split(":"c)(1)).Distinct().Count())
    End Sub

    <Fact>
    Public Sub AccountMoney_ShowsBalance()
        Dim id = NewLoginID()
        CTTradingUi.OpenTaishin(id, "pw1")
        Assert.True(WaitLoggedIn(id))
        CTTradingUi.Run(Function(f)
                            ' Setting the label to "0" first means the wait passes only after
                            ' GetAccountMoney's reply writes the balance, which must read exactly
                            ' "1000000" with no separators.
                            f.Lab_Acc_Money_NTD.Text = "0"
                            CTTradingUi.Forms.API_YuanFu.GetAccountMoney()
                            Return True
                        End Function)
        ' 模擬帳戶入金 1,000,000，無部位
        Assert.True(CTTradingUi.WaitFor(Function(f) f.Lab_Acc_Money_NTD.Text = "1000000"))
    End Sub

    <Fact>
    Public Sub Logout_Disconnects_OrdersNoLongerReachBroker()
        Dim id = NewLoginID()
        CTTradingUi.OpenTaishin(id, "pw1")
        Assert.True(WaitLoggedIn(id))
        Dim symb = Symbol("TMF")
        Dim orders = CTTradingUi.Run(Function(f)
                                         CTTradingUi.Forms.CTLogin.SetCloseAPI()
                                         f.SetSendBorkerOrder(NewGroupRow(f, symb), CShort(1), 17000.0, False)
                                         Return {f.GetBrokerConnectStatus(), Table(f, "dt_Log").Select().Any(Function(r) r("訊息").ToString().Contains("API登出"))}
                                     End Function, 500)
        Assert.False(orders(0))
        Assert.True(orders(1))
        ' No order row for the symbol may be recorded, showing the order after logout never
        ' reached the broker.
        Assert.Equal(0, CTTradingUi.Run(Function(f) Table(f, "dt_OrderNo").Select($"代碼='{symb}'").Length))
    End Sub

    ' 網路中斷：交易連線與 GW 查詢連線先後回報未連線，券商連線維持斷線，不當作登入成功
    <Fact>
    Public Sub GWQueryDisconnect_IsNotTakenAsLogin()
        Dim id = NewLoginID()
        CTTradingUi.OpenTaishin(id, "pw1")
        Assert.True(WaitLoggedIn(id))
        Try
            Dim after = CTTradingUi.Run(Function(f)
                                            Dim api = CTTradingUi.Forms.API_YuanFu
                                            BrokerConnEvent(api, "MasterFutTradeAPI_OnConnEvent", False)
                                            BrokerConnEvent(api, "MasterFutTradeAPI_OnGWQryConnEvent", False)
                                            ' Both handlers have run before these are read; the
                                            ' broker status, the profit timer and GWQryConn must
                                            ' all end up False.
                                            Return {f.GetBrokerConnectStatus(), api.Timer_ReturnProfit.Enabled, api.GWQryConn}
                                        End Function)
            Assert.Equal({False, False, False}, after)
        Finally
            StopReconnectTimer()
        End Try
    End Sub

    ' 登入畫面進度進行中（驗證成功後登入券商）交易連線中斷：登入畫面立即顯示失敗並結束進度；
    ' 其後以錯誤密碼再登入，登入畫面留下的仍是密碼錯誤的原因
    <Fact>
    Public Sub TradeDrop_WhileLoginFormShown_ShowsFailure()
        Dim id = NewLoginID()
        ' The whole sequence runs in one UI-thread delegate because PumpUntil has to pump that
        ' thread's messages while the login form loads.
        CTTradingUi.OnUi(Sub()
            Try
                Dim login = CTLoginTests.StartProgram()
                ' Reads CTLogin's non-public dt_Msg progress table by reflection; every call
                ' re-reads its rows, so PumpUntil sees new steps as they are added.
                Dim loadMsgs = Function() CType(GetType(CTLogin).GetField("dt_Msg", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(login), DataTable).Select().Select(Function(r) r("訊息").ToString()).ToList()
                ' With SkipAPI unchecked, LoginSuccess goes on to log in to the broker, which
                ' produces the numbered progress steps waited for below.
                login.CheckBox_SkipAPI.Checked = False
                login.Btn_Login.Text = "台新"
                login.TB_Login_ID.Text = id : login.TB_Login_PW.Text = "pw1"
                BrilaVex.My.MySettings.Default.Apply_Mail = "member@mail.example.com"
                Dim hostVerdict = "驗證成功|王小明|0912345678|member@mail.example.com|LitePro|正式版|2099/12/31".Split("|"c)
                login.LoginSuccess(hostVerdict)
                CTLoginTests.PumpUntil(Function() loadMsgs().Contains("5.GW查詢連線 : 已連線"), 10)
                Assert.True(login.Timer_LoadAPI.Enabled)
                BrokerConnEvent(CTTradingUi.Forms.API_YuanFu, "MasterFutTradeAPI_OnConnEvent", False)
                ' The drop ends the progress at once: the label shows the trade-connection state
                ' and the load timer is stopped.
                Assert.Equal("交易連線 : 未連線", login.Lab_CreateError.Text)
                Assert.False(login.Timer_LoadAPI.Enabled)

                login.TB_Login_PW.Text = "wrong"
                login.LoginSuccess(hostVerdict)
                CTLoginTests.PumpUntil(Function() loadMsgs().Contains("4.交易連線 : 未連線"), 10)
                ' After a wrong password the label must show the password error, not the earlier
                ' connection-drop text.
                Assert.Equal("帳號或密碼輸入錯誤，請確認後重新輸入！", login.Lab_CreateError.Text)
            Finally
                CTTradingUi.Forms.API_YuanFu.Timer_Disconnection.Stop()
                CTLoginTests.EndProgram()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub EmptyPassword_EndsInLoginFailure()
        Try
            CTTradingUi.Run(Function(f)
                                ' Clearing the label first keeps the wait from passing on a
                                ' message left by an earlier test.
                                CTTradingUi.Forms.CTLogin.Lab_CreateError.Text = ""
                                Return True
                            End Function)
            CTTradingUi.OpenTaishin(NewLoginID(), "")
            Assert.True(CTTradingUi.WaitFor(Function(f) CTTradingUi.Forms.CTLogin.Lab_CreateError.Text = "帳號或密碼輸入錯誤，請確認後重新輸入！"))
            Assert.False(CTTradingUi.Run(Function(f) f.GetBrokerConnectStatus() OrElse CTTradingUi.Forms.API_YuanFu.TxConn))
        Finally
            StopReconnectTimer()
        End Try
    End Sub
End Class

Imports System.Threading
Imports BrilaVex
Imports Xunit

''' <summary>
''' 下單路由（CTTrading.SetSendBorkerOrder 與其 _Change、_ChangeNew、_ROD）建置委託單：
''' 本程式的交易平台、ROD 檢查、委託逾時檢查與【訊號】日誌。券商為 API_YuanFu 與模擬券商（TaishinSdk 替身），每個測試以新的帳號登入。
''' </summary>
<Collection("CTTrading")>
Public Class OrderBookkeepingTests

    ' CTLogin 存的帳號密碼，經 SetOpenAPI 開啟 API_YuanFu 並登入；回傳到連線完成、且 5 秒內不會查詢庫存為止：
    ' 台新查詢每 15 秒一次（登入時的庫存查詢常排在上一次之後），落在委託成交與其成交回報（替身晚 200 毫秒送出）之間的查詢
    ' 已含這筆成交，成交回報再加一次，庫存成為兩倍直到下一次查詢
    Private Shared Function Login() As Boolean
        ' Each login uses a new id: "OB" plus the first eight characters of a GUID, upper-cased.
        ' The wait below can then match the log line from this login and not one left by an
        ' earlier test.
        Dim id = "OB" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant()
        CTTradingUi.OpenTaishin(id)
        ' NextAllowedTime is a non-public instance field of API_YuanFu, so it is read through
        ' reflection. The wait below compares it with the clock to keep the next inventory query
        ' out of the test's order window.
        Dim nextQuery = GetType(API_YuanFu).GetField("NextAllowedTime", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        ' All four conditions must hold together before the limit of 30 passes: a log message
        ' containing this id, a connected broker, GWQryConn set, and the next query more than 5
        ' seconds away. Otherwise the result is False and the test's Assert.True fails.
        Return CTTradingUi.WaitFor(Function(f) Table(f, "dt_Log").Select().Any(Function(r) r("訊息").ToString().Contains(id)) AndAlso f.GetBrokerConnectStatus() AndAlso CTTradingUi.Forms.API_YuanFu.GWQryConn AndAlso
                                       CDate(nextQuery.GetValue(CTTradingUi.Forms.API_YuanFu)) > Date.Now.AddSeconds(5), 30)
    End Function

    Private Shared Function Table(f As CTTrading, name As String) As DataTable
        Return CType(CTTradingUi.Field(f, name), DataTable)
    End Function

    Private Shared Function Orders(f As CTTrading, symb As String, Optional filter As String = "") As DataRow()
        ' The extra filter is joined with " AND " only when it is not empty. For example,
        ' Orders(f, "MXFA5", "狀態='刪單'") selects with "代碼='MXFA5' AND 狀態='刪單'".
        Return Table(f, "dt_OrderNo").Select($"代碼='{symb}'" & If(filter = "", "", " AND " & filter))
    End Function

    ' 當月起第 months 個月的合約，例 MXFF5；各測試用不同的合約，委託單互不相混
    Private Shared Function Symbol(product As String, months As Integer) As String
        Dim d = Date.Today.AddMonths(months)
        ' The month letter runs from A for month 1 to L for month 12, followed by the last digit
        ' of the year. For example, a target month of 11 gives AscW("A") + 10, which is "K".
        Return product & ChrW(AscW("A"c) + d.Month - 1) & (d.Year Mod 10).ToString()
    End Function

    ' 群組訊號列（限價，ROD 依 rodType：0 不檢查、2 未成刪單、3 未成轉市價，1 秒）並建立其帳戶卡片
    Private Shared Function NewGroupRow(f As CTTrading, symb As String, Optional rodType As Integer = 0) As DataRow
        ' NewRow gives a row that is not yet in any table. Add_Acc_List creates the account entry
        ' from it, and later tests find that entry in dt_Acc_List by the symbol.
        Dim g = Table(f, "dt_Group_Signal").NewRow()
        ' The group name is "G" plus the symbol, which is what the signal-log check looks for. The
        ' product is the symbol's first three characters. The contract month is always the current
        ' month, whatever offset built the symbol.
        g("群組") = "G" & symb : g("市場") = "TF" : g("交易所") = "TAIFEX" : g("商品") = Left(symb, 3) : g("合約月份") = Date.Today.ToString("yyyyMM") : g("代碼") = symb
        g("委託方式") = "L" : g("讓點Switch") = False : g("市價平倉Switch") = False : g("倍數") = 1 : g("訊號") = 0 : g("報價") = "17000" : g("模擬Check") = False
        ' At most one of the two ROD switches is true, and rodType 0 leaves both off. 秒數 = 1 gives
        ' the ROD check a short wait.
        g("未成刪單Switch") = (rodType = 2) : g("未成轉市價Switch") = (rodType = 3) : g("秒數") = 1
        f.Add_Acc_List(g, False)
        Return g
    End Function

    <Fact>
    Public Sub StrategyOrder_GetsRowOfThisPlatform_AndSignalLogLine()
        Assert.True(Login())
        Dim symb = Symbol("TXF", 1)
        CTTradingUi.Run(Function(f)
                            Dim g = NewGroupRow(f, symb)
                            f.LogQtyChange(g, 1)      ' 部位變化的訊息（SetQtyChange 之前寫入）
                            f.SetSendBorkerOrder(g, CShort(1), 17000.0, False)
                            Return True
                        End Function)
        ' Exactly one filled row for this symbol, marked with trading platform CT, must appear.
        Assert.True(CTTradingUi.WaitFor(Function(f) Orders(f, symb, "狀態='成交' AND 交易平台='CT'").Length = 1))
        Assert.True(CTTradingUi.Run(Function(f) Table(f, "dt_Log").Select("類別='【訊號】'").Any(Function(r) r("訊息").ToString().Contains($"【交易商品 : {symb}】") AndAlso r("訊息").ToString().Contains("【策略群組 : G" & symb))))
    End Sub

    <Fact>
    Public Sub RestingRodOrder_IsCancelledByRodCheck()
        Assert.True(Login())
        Dim symb = Symbol("MXF", 1)
        CTTradingUi.Run(Function(f)
                            f.SetSendBorkerOrder(NewGroupRow(f, symb, 2), CShort(1), 1.0, False)   ' 買價遠低於市價：預掛
                            Return True
                        End Function)
        ' The resting order must first be seen marked as ROD-confirmed. Only then does the ROD
        ' check with rodType 2 delete it.
        Assert.True(CTTradingUi.WaitFor(Function(f) Orders(f, symb, "狀態='預掛' AND ROD確認=True").Length = 1))
        Assert.True(CTTradingUi.WaitFor(Function(f) Orders(f, symb, "狀態='刪單'").Length = 1))
    End Sub

    <Fact>
    Public Sub RestingOrder_RodToMarket_ResendsRemainderThroughRodRouter()
        Assert.True(Login())
        Dim symb = Symbol("MXF", 2)
        CTTradingUi.Run(Function(f)
                            f.SetSendBorkerOrder(NewGroupRow(f, symb, 3), CShort(1), 1.0, False)
                            Return True
                        End Function)
        ' With rodType 3 the deleted remainder is resent as a range-market order and filled. Both
        ' the deleted row and the filled CT row must exist within the limit of 20.
        Assert.True(CTTradingUi.WaitFor(Function(f) Orders(f, symb, "狀態='刪單'").Length = 1 AndAlso Orders(f, symb, "狀態='成交' AND 委託方式='範圍市價' AND 交易平台='CT'").Length = 1, 20))
    End Sub

    <Fact>
    Public Sub RefusedOrder_KeepsRow_UntilCreateCheckTimesOut()
        Assert.True(Login())
        Dim symb = Symbol("MXF", 3)
        Dim built = CTTradingUi.Run(Function(f)
                                        f.SetSendBorkerOrder(NewGroupRow(f, symb), CShort(1), 0.0, False)   ' 限價 0：券商拒絕
                                        ' The count is taken inside the same UI call that sent the
                                        ' order. This way the row is seen in its 建置 state before
                                        ' the create-check timeout can remove it.
                                        Return Orders(f, symb, "狀態='建置' AND 交易平台='CT'").Length
                                    End Function)
        Assert.Equal(1, built)
        ' After the timeout the row is gone, and one log message starts with the symbol and 【委託時間
        ' and ends with 委託失敗.
        Assert.True(CTTradingUi.WaitFor(Function(f) Orders(f, symb).Length = 0 AndAlso Table(f, "dt_Log").Select().Any(Function(r) r("訊息").ToString().StartsWith(symb & "【委託時間") AndAlso r("訊息").ToString().EndsWith("委託失敗")), 20))
    End Sub

    <Fact>
    Public Sub FillAndCloseOut_GetRows_AndFillOnFreshSession()
        Assert.True(Login())
        Dim symb = Symbol("TXF", 0)
        Dim acc = CTTradingUi.Run(Function(f)
                                      NewGroupRow(f, symb)
                                      Dim a = Table(f, "dt_Acc_List").Rows.Find(symb)
                                      ' Setting the signal to 2 while inventory is 0 makes "補單"
                                      ' send a make-up order that brings inventory up to the
                                      ' signal.
                                      a("訊號") = 2
                                      f.SetSendBorkerOrder("補單", a)
                                      ' The live account row is returned, so the later reads of
                                      ' acc("庫存") see inventory updates as fills arrive.
                                      Return a
                                  End Function)
        Assert.True(CTTradingUi.WaitFor(Function(f) Orders(f, symb, "狀態='成交' AND 同步補單=True AND 交易平台='CT'").Length = 1 AndAlso CInt(acc("庫存")) = 2))
        CTTradingUi.Run(Function(f)
                            ' "清倉" closes out the position. It is expected to leave one filled row
                            ' flagged 資控清倉 and inventory 0.
                            f.SetSendBorkerOrder("清倉", acc)
                            Return True
                        End Function)
        Assert.True(CTTradingUi.WaitFor(Function(f) Orders(f, symb, "狀態='成交' AND 資控清倉=True").Length = 1 AndAlso CInt(acc("庫存")) = 0))
    End Sub

    ' 委託回報檢查的計時器由較早的委託啟動：觸發時剛送出、成交回報還在路上的市價單不算沒收到回報，不執行帳戶庫存確認
    <Fact>
    Public Sub SendCheck_FreshMarketOrder_IsNotTakenAsMissingReport()
        Assert.True(Login())
        Dim symb = Symbol("MXF", 5)
        Dim checks = CTTradingUi.Run(Function(f)
                                         Dim before = Table(f, "dt_Log").Select("訊息 LIKE '%尚未收到成交回報%'").Length
                                         NewGroupRow(f, symb)
                                         Table(f, "dt_Acc_List").Rows.Find(symb)("訊號") = 1
                                         f.DoubleCheck_AccOrderQty() : f.SetTotalStatus()   ' 部位異常（訊號 1、庫存 0），檢查時會確認帳戶庫存
                                         f.SetSendBorkerOrder("補單", Table(f, "dt_Acc_List").Rows.Find(symb))
                                         For i = 1 To 5 : Windows.Forms.Application.DoEvents() : Next   ' 委託成功回報（成交回報晚 200 毫秒）
                                         ' OnTick is the protected handler of the WinForms Timer.
                                         ' Calling it by reflection fires the send check at once,
                                         ' inside the same UI call, while the fill report (200 ms
                                         ' later) is still outstanding.
                                         GetType(Windows.Forms.Timer).GetMethod("OnTick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.Timer_CheckSendOrder, {EventArgs.Empty})
                                         Return before
                                     End Function)
        Assert.True(CTTradingUi.WaitFor(Function(f) Orders(f, symb, "狀態='成交'").Length = 1))
        ' The number of "尚未收到成交回報" log lines must be the same as before the forced tick.
        Assert.Equal(checks, CTTradingUi.Run(Function(f) Table(f, "dt_Log").Select("訊息 LIKE '%尚未收到成交回報%'").Length))
    End Sub

    <Fact>
    Public Sub SettlementOrders_GetRows()
        Assert.True(Login())
        Dim symb = Symbol("TMF", 1)
        CTTradingUi.Run(Function(f)
                            ' The True form of _Change with quantity 1 opens one lot, which is
                            ' expected as a filled row flagged 市價轉倉.
                            f.SetSendBorkerOrder_Change(True, NewGroupRow(f, symb), CShort(1))
                            Return True
                        End Function)
        Assert.True(CTTradingUi.WaitFor(Function(f) Orders(f, symb, "狀態='成交' AND 市價轉倉=True").Length = 1 AndAlso CInt(Table(f, "dt_Acc_List").Rows.Find(symb)("庫存")) = 1))
        CTTradingUi.Run(Function(f)
                            Dim s = Table(f, "dt_ChangeSettlement").NewRow()
                            ' The old and new codes are the same symbol, so the settlement order
                            ' works on the contract opened above.
                            s("市場") = "TF" : s("交易所") = "TAIFEX" : s("商品") = "TMF" : s("舊倉代碼") = symb : s("舊倉月份") = Date.Today.ToString("yyyyMM")
                            s("新倉代碼") = symb : s("新倉月份") = Date.Today.ToString("yyyyMM")
                            ' Quantity -1 closes that lot. The wait then expects two 市價轉倉 fills
                            ' and inventory back to 0.
                            f.SetSendBorkerOrder_ChangeNew(False, s, CShort(-1))
                            Return True
                        End Function)
        Assert.True(CTTradingUi.WaitFor(Function(f) Orders(f, symb, "狀態='成交' AND 市價轉倉=True").Length = 2 AndAlso CInt(Table(f, "dt_Acc_List").Rows.Find(symb)("庫存")) = 0))
    End Sub
End Class

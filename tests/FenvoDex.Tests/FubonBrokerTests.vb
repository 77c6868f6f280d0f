Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports FenvoDex
Imports Xunit
Imports FenvoDex.Tests.FenvoDexUi

''' <summary>
''' 富邦（憑證）：CTLogin 切換券商到富邦，驗證主機替身一律拒絕登入，所以直接呼叫 CTLogin 在驗證成功後
''' 執行的 LoginSuccess；之後 API_FubonNeo 以登入頁的帳密與 C:\CAFubon\{ID}\{ID}.pfx 登入富邦替身。
''' </summary>
<Collection("FenvoDexUi")>
Public Class FubonBrokerTests
    ''' <summary>
    ''' Serves as both the login ID and the certificate file name, both in TestData and under the
    ''' CAFubon folder.
    ''' </summary>
    Private Const UserId As String = "F123456789"

    ''' <summary>
    ''' 已切換到富邦的登入畫面：憑證就位後，做驗證成功後 CTLogin 做的事（登入面板隱藏時 LoginSuccess 開啟券商視窗並登入）。
    ''' </summary>
    Friend Shared Sub LogInFubon()
        ' 憑證：程式找 C:\CAFubon\{ID}\{ID}.pfx，這裡是 /CAFubon/{ID}/{ID}.pfx
        Dim certDir = Directory.CreateDirectory(Path.Combine(Path.GetPathRoot(Path.GetTempPath()), "CAFubon", UserId)).FullName
        ' Overwrite is True, so a folder left by an earlier run does not make the copy fail.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", UserId & ".pfx"), Path.Combine(certDir, UserId & ".pfx"), True)
        ' Login continues from the point after host verification. The password differs from the
        ' "pw-" & id pattern used by the other brokers.
        LogInBehindHost(UserId, "pw-1234")
    End Sub

    <Fact>
    Public Sub SwitchToFubonLogInListOrderAndEquity()
        Run(Function()
                Dim login = Forms.CTLogin
                Click(login.Btn_FubonNeo)
                Return True
            End Function)
        Assert.Equal("富邦", Run(Function() Forms.CTLogin.Btn_Login.Text))

        LogInFubon()

        ' The failure message reads the private loginUserId and isLoginRunning fields of
        ' API_FubonNeo through reflection, so a stuck login shows which stage it stopped at.
        Assert.True(WaitFor(Function() Forms.CTTrading.Cmb_Broker_Acc.Items.Count > 0 AndAlso Forms.CTTrading.GetBrokerConnectStatus(), 30), "富邦帳號沒有列出：" & Run(Function() $"err={Forms.CTLogin.Lab_CreateError.Text} id={Field(Forms.API_FubonNeo, "loginUserId")} run={Field(Forms.API_FubonNeo, "isLoginRunning")}") & " " & LastLog())
        Dim account = Run(Function() Forms.CTTrading.Cmb_Broker_Acc.Text)
        ' The account chosen in the main window must be the one the Fubon window reports.
        Assert.Equal(account, Run(Function() Forms.API_FubonNeo.GetAccountCode()))

        ' 限價買一口（替身沒有市價前先用限價），成交回報經 OnFutoptFilled 回到主畫面，再查庫存與權益
        Run(Function()
                Dim order As New DataTable()
                For Each c In {"代碼", "委託方式", "市價平倉Switch", "讓點Switch", "讓點", "當沖減半Switch"}
                    order.Columns.Add(c)
                Next
                ' Unlike OrderRow, 讓點Switch is True here. The order goes straight to API_FubonNeo
                ' rather than through the main window's router.
                Dim row = order.Rows.Add("TXFF6", "L", False, True, 0, False)
                Forms.API_FubonNeo.SetSendOrder(row, 1S, 20000.0R, False)
                Return True
            End Function)
        Assert.True(WaitLog("【交易商品 : TXFF6】【委託成交】", 10), "沒有成交回報：" & LastLog(30))
        ' Run returns the Task from the UI thread, and Wait blocks only the test thread.
        ' Continuations that need the UI thread can still run.
        Assert.True(Run(Function() Forms.API_FubonNeo.GetFreshAccountOrderAsync()).Wait(20000), "庫存查詢沒有完成：" & LastLog(30))
        Assert.True(WaitLog("商品代碼:TXFF6 可交易口數:1", 5), "庫存沒有顯示：" & LastLog(30))
        Dim money = Run(Function() Forms.API_FubonNeo.GetAccountMoneyAsync())
        ' The money task must both finish within 10 seconds and return True.
        Assert.True(money.Wait(10000) AndAlso money.Result, "權益查詢沒有完成：" & LastLog(30))
        Assert.Equal("1000000", Run(Function() Forms.CTTrading.Lab_Acc_Money_NTD.Text))
    End Sub

    ''' <summary>
    ''' 預設設定的策略委託（新群組：委託方式 P、不讓點，送出範圍市價）經下單路由到富邦：商品尚無成交也成交。
    ''' </summary>
    <Fact>
    Public Sub DefaultStrategyOrder_Fills()
        ' Tests in this collection share one UI thread. The login is repeated only when the
        ' current broker is not Fubon or is not connected.
        If Not Run(Function() Forms.CTLogin.Btn_Login.Text = "富邦" AndAlso Forms.CTTrading.GetBrokerConnectStatus()) Then
            Run(Function()
                    Click(Forms.CTLogin.Btn_FubonNeo)
                    Return True
                End Function)
            LogInFubon()
            Assert.True(WaitFor(Function() Forms.CTTrading.Cmb_Broker_Acc.Items.Count > 0 AndAlso Forms.CTTrading.GetBrokerConnectStatus(), 30), LastLog())
        End If
        ' The month maps to a letter starting at A for January, and the year to its last digit.
        ' For example, March in a year ending in 6 gives TMFC6.
        Dim symb = "TMF" & ChrW(AscW("A"c) + Date.Today.Month - 1) & (Date.Today.Year Mod 10).ToString()
        Run(Function()
                ' NewRow creates a row with every column of the private group table but does not
                ' add it to the table. The row only carries the values the router reads.
                Dim g = CType(Field(Forms.CTTrading, "dt_Group_Signal"), DataTable).NewRow()
                g("市場") = "TF" : g("交易所") = "TAIFEX" : g("商品") = "TMF" : g("合約月份") = Date.Today.ToString("yyyyMM") : g("代碼") = symb
                g("委託方式") = "P" : g("讓點Switch") = False : g("市價平倉Switch") = False : g("當沖減半Switch") = False
                g("未成刪單Switch") = False : g("未成轉市價Switch") = False : g("秒數") = 5
                ' A price of 0 is passed, matching the case named in this test where the product
                ' has no trade yet.
                Forms.CTTrading.SetSendBorkerOrder(g, 1S, 0R, False)
                Return True
            End Function)
        Assert.True(WaitLog($"【交易商品 : {symb}】【委託成交】", 10), "沒有成交回報：" & LastLog(30))
    End Sub
End Class


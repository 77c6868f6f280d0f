Imports System.Threading
Imports BrilaVex
Imports Xunit

''' <summary>
''' 登入後（LoginSuccess_EXE）排定的每日 08:00 券商重新登入：CTTrading.Timer_Next0800 → CTLogin.Timer_CloseBrokerAPI → Timer_ReOpenBrokerAPI。
''' </summary>
<Collection("CTTrading")>
Public Class BrokerScheduleTests

    ''' <summary>
    ''' Counts dt_Log rows whose 訊息 contains the text as a substring, so "執行登入 " plus the ID matches
    ''' with other text around it.
    ''' </summary>
    Private Shared Function LogCount(f As CTTrading, text As String) As Integer
        Return CType(CTTradingUi.Field(f, "dt_Log"), DataTable).Select().Count(Function(r) r("訊息").ToString().Contains(text))
    End Function

    <Fact>
    Public Sub LoginSuccess_0800Tick_ClosesAndReopensTaishinLogin()
        Dim id = "YF" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant()
        ' 使用者輸入台新帳密並登入券商，連線後 CTLogin 走驗證成功後的流程
        CTTradingUi.OpenTaishin(id)
        Assert.True(CTTradingUi.WaitFor(Function(f) f.GetBrokerConnectStatus() AndAlso LogCount(f, "執行登入 " & id) = 1, 10))
        ' Baseline of logout lines already in the shared log, so only the logout caused by the
        ' tick is counted.
        Dim logouts = CTTradingUi.Run(Function(f) LogCount(f, "API登出"))
        Dim timer = CTTradingUi.Run(Function(f)
                                        CTTradingUi.Forms.CTLogin.LoginSuccess_EXE()
                                        Return CType(CTTradingUi.Field(f, "Timer_Next0800"), Windows.Forms.Timer)
                                    End Function)
        Dim untilEight = CTTrading.GetMillisecondsUntilNext(DateTime.Now, 8, 0)
        Assert.True(timer.Enabled)
        ' The interval must lie between one minute below and one second above the milliseconds
        ' until the next 08:00 computed here.
        Assert.InRange(timer.Interval, untilEight - 60000, untilEight + 1000)

        ' 時間到 08:00：登出台新，5 秒後重新登入，並排定明天 08:00
        CTTradingUi.Run(Function(f)
                            ' An interval of 1 makes the 08:00 tick fire almost at once.
                            timer.Interval = 1
                            Return True
                        End Function)
        Assert.True(CTTradingUi.WaitFor(Function(f) LogCount(f, "08:00 重新登入券商 API") > 0 AndAlso LogCount(f, "API登出") = logouts + 1, 15))
        Assert.True(CTTradingUi.WaitFor(Function(f) LogCount(f, "執行登入 " & id) = 2 AndAlso f.GetBrokerConnectStatus(), 15))
        ' After the tick the timer is armed again for over a minute ahead.
        Assert.True(timer.Enabled AndAlso timer.Interval > 60000)
    End Sub
End Class

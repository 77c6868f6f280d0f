Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 延後一拍再進入交易畫面：登入視窗先結束目前的事件，再由 LoginSuccess_EXE 切到 CTTrading。
    ''' </summary>
    Private Sub Timer_OpenEXE_Tick(sender As Object, e As EventArgs) Handles Timer_OpenEXE.Tick
        ' The timer is stopped first so the tick runs only once; otherwise LoginSuccess_EXE would
        ' repeat on every interval.
        Timer_OpenEXE.Stop()
        LoginSuccess_EXE()
    End Sub

    ''' <summary>
    ''' 交易主畫面的版本通知「查看內容」：收起通知卡，顯示完整的版本資訊（可在其中立即更新）。
    ''' </summary>
    Private Sub MainTradingAdvisoryNotice_View_Click(sender As Object, e As EventArgs)
        ' The card is closed before the version info opens, so it doesn't stay over the trading
        ' screen.
        CloseMainTradingAdvisoryNotice()
        Btn_VersionInfo_Click(sender, e)
    End Sub

End Class

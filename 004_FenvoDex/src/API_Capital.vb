''' <summary>
''' 群益期貨下單接口：登入、下單與回報經由 BrokerApiSession；未平倉查詢逐行回覆，
''' 由 CapitalOpenInterestRefreshTracker 收齊國內與海外後才更新庫存。回報主機斷線時依
''' CapitalReplyRecoveryPolicy 重新連線，重連不成要求重新啟動 AP 時受 CapitalReplyRestartLimitStore（30 分鐘 2 次）限制。
''' </summary>
Public Class API_Capital
    Inherits BrokerApiForm

    ''' <summary>
    ''' The same object as Session.Client, held with its concrete type so its events can be handled
    ''' here.
    ''' </summary>
    Private WithEvents Sdk As BrokerSdks.CapitalClient
    Private ReadOnly OITracker As New CapitalOpenInterestRefreshTracker
    ''' <summary>
    ''' Session clock time when the current open-interest request was sent. It is later handed to
    ''' ApplyPositions for the activity check.
    ''' </summary>
    Private OIQueryStarted As Long
    ''' <summary>
    ''' Polls every 500 ms, so Evaluate runs again with the current time even when no further reply
    ''' lines arrive.
    ''' </summary>
    Private WithEvents Timer_OpenInterest As New Timer With {.Interval = 500}
    Private ReadOnly RecoveryPolicy As New CapitalReplyRecoveryPolicy(Function() Date.UtcNow)
    Private WithEvents Timer_Recovery As New Timer

    Public Sub New()
        MyBase.New("群益", New BrokerSdks.CapitalClient)
        Sdk = CType(Session.Client, BrokerSdks.CapitalClient)
        Session.RefreshPositions = AddressOf GetAccountOrder
    End Sub

    Public Overrides Sub APILogin()
        ' The policy is told a login is starting before it runs. Success is recorded as complete.
        ' Failure requests recovery with the InitialConnectFailed trigger and status -1.
        RecoveryPolicy.BeginLogin()
        If Session.APILogin() Then
            SetRecoveryDecision(RecoveryPolicy.RecordComplete())
        Else
            SetRecoveryDecision(RecoveryPolicy.RequestRecovery(CapitalReplyRecoveryTrigger.InitialConnectFailed, -1, "登入失敗"))
        End If
    End Sub

    Public Overrides Sub APILogout(sMsg As String)
        ' The recovery timer stops first, and the policy learns this is a self-disconnect before
        ' logout, so the disconnect that logout causes meets the policy already in that state.
        Timer_Recovery.Stop()
        SetRecoveryDecision(RecoveryPolicy.BeginSelfDisconnect())
        Session.APILogout(sMsg)
    End Sub

#Region "未平倉查詢"
    ''' <summary>
    ''' 一次只查一筆；前次查詢的國內尾端回覆未到時延後重查。
    ''' </summary>
    Public Sub GetAccountOrder()
        ' When an earlier query is still unfinished, this retries later through the session timer
        ' instead of starting an overlapping query.
        If Not OITracker.CanBegin(Date.UtcNow) Then
            Session.SchedulePositionRefresh()
            Return
        End If
        OITracker.Begin(Date.UtcNow, Session.GetAccountCode())
        OIQueryStarted = Session.NowMilliseconds
        Dim nCode As Integer = Sdk.QueryOpenInterest(Session.GetAccountCode())
        ' A non-zero return marks the domestic request as rejected at once, so the immediate
        ' result check can end the query as failed.
        If nCode <> 0 Then OITracker.Active.MarkDomesticRequestRejected(nCode)
        Timer_OpenInterest.Start()
        SetOpenInterestResult()
    End Sub

    Private Sub Sdk_OpenInterestLine(overseas As Boolean, line As String) Handles Sdk.OpenInterestLine
        ' Lines arrive on the SDK thread and are moved to the UI thread, so the tracker is only
        ' touched there.
        Session.RunOnUI(Sub()
                            If overseas Then
                                OITracker.AcceptOverseas(line, Date.UtcNow)
                            Else
                                OITracker.AcceptDomestic(line, Date.UtcNow)
                            End If
                            SetOpenInterestResult()
                        End Sub)
    End Sub

    Private Sub Timer_OpenInterest_Tick(sender As Object, e As EventArgs) Handles Timer_OpenInterest.Tick
        SetOpenInterestResult()
    End Sub

    ''' <summary>
    ''' 查詢結束（成功或失敗）時才更新；失敗保留原庫存並記錄原因（例如 M999 查詢錯誤）。
    ''' </summary>
    Private Sub SetOpenInterestResult()
        Dim snap As CapitalOpenInterestSnapshot = OITracker.Active
        ' With no active query there is nothing to finish, and the poll timer is stopped.
        If snap Is Nothing Then
            Timer_OpenInterest.Stop()
            Return
        End If
        If snap.Evaluate(Date.UtcNow) = CapitalOpenInterestSnapshotState.Collecting Then Return
        Timer_OpenInterest.Stop()
        ' The tracker is completed before the result is applied, so the next query can begin even
        ' if applying fails.
        OITracker.Complete(Date.UtcNow)
        ' On failure, the existing positions are left untouched.
        If Not snap.Succeeded Then
            CTTrading.Log_Add("異常", Session.BrokerName & "查詢未平倉失敗：" & snap.FailureReason, False, False)
            Return
        End If
        If snap.OverseasReason <> "" Then CTTrading.Log_Add("API", Session.BrokerName & snap.OverseasReason, False, False)
        ' Val reads the leading number, so empty text gives 0. Only "S" gives a negative sign. For
        ' example, quantity "2" with side "S" becomes -2.
        Dim rows = snap.DomesticRows.Concat(snap.OverseasRows).Select(Function(r) Tuple.Create(r.SymbolText.Trim(),
                        CInt(Val(r.QuantityText)) * If(r.BuySellText.Trim() = "S", -1, 1), Val(r.AveragePriceText))).ToList()
        ' Domestic rows are always treated as covered, while overseas rows count only when the
        ' snapshot reports an overseas update.
        Session.ApplyPositions(rows, OIQueryStarted, True, snap.OverseasUpdated)
    End Sub
#End Region

#Region "回報主機重新連線"
    Private Sub Sdk_Disconnected(reason As String) Handles Sdk.Disconnected
        Session.RunOnUI(Sub()
                            ' Disconnects that the policy marks as its own are ignored. Any other
                            ' drop marks the link down and asks the policy for a recovery step.
                            If RecoveryPolicy.ShouldIgnoreDisconnect(CapitalReplyRecoveryPolicy.ActiveDisconnectCode) Then Return
                            Session.SetLoginStatus(False, "[回報] 連線中斷，" & reason)
                            SetRecoveryDecision(RecoveryPolicy.RequestRecovery(CapitalReplyRecoveryTrigger.DisconnectEvent, CapitalReplyRecoveryPolicy.DisconnectedStatus, reason))
                        End Sub)
    End Sub

    Private Sub Timer_Recovery_Tick(sender As Object, e As EventArgs) Handles Timer_Recovery.Tick
        Timer_Recovery.Stop()
        ' The connection state at tick time decides the status code the policy receives.
        Dim nStatus As Integer = If(Sdk.IsConnected, CapitalReplyRecoveryPolicy.ConnectedStatus, CapitalReplyRecoveryPolicy.DisconnectedStatus)
        SetRecoveryDecision(RecoveryPolicy.OnReconnectTimerElapsed(nStatus, Sdk.IsConnected))
    End Sub

    ''' <summary>
    ''' 執行政策的決定：記錄、排定重連、立即重連、等待回補或要求重新啟動 AP（每 30 分鐘最多 2 次，超過改為慢速重連）。
    ''' </summary>
    Private Sub SetRecoveryDecision(decision As CapitalReplyRecoveryDecision)
        If decision.HasLog Then CTTrading.Log_Add(decision.LogCategory, decision.LogMessage, decision.Notify, False)
        If decision.ClearRestartHistory Then CapitalReplyRestartLimitStore.Clear()
        Select Case decision.Action
            Case CapitalReplyRecoveryAction.ScheduleReconnect, CapitalReplyRecoveryAction.WaitForComplete
                ' Timer.Interval throws for values below 1, so a zero or negative delay is raised
                ' to 1 ms.
                Timer_Recovery.Interval = Math.Max(1, decision.DelayMilliseconds)
                Timer_Recovery.Start()
            Case CapitalReplyRecoveryAction.ConnectNow
                ' This calls Session.APILogin directly rather than the override, so BeginLogin is
                ' not run again. Success maps to 0, and a failure maps to the policy's
                ' connect-exception code.
                Dim nCode As Integer = If(Session.APILogin(), 0, CapitalReplyRecoveryPolicy.ConnectCallExceptionCode)
                SetRecoveryDecision(RecoveryPolicy.RecordConnectResult(nCode))
                If nCode = 0 Then SetRecoveryDecision(RecoveryPolicy.RecordComplete())
            Case CapitalReplyRecoveryAction.RequestRestart
                ' The store counts restarts within the time window, and may refuse with a reason.
                Dim restart As CapitalReplyRestartDecision = CapitalReplyRestartLimitStore.TryRegisterRestart()
                If restart.Allowed Then
                    RecoveryPolicy.MarkRestartPending()
                    CTTrading.Log_Add("異常", "群益回報主機無法恢復，重新啟動 AP", True, False)
                    ' 新程序帶本程序 ID 啟動，由單一執行個體鎖等本程序結束後再取鎖
                    Process.Start(GetRestartStartInfo())
                    Application.Exit()
                Else
                    ' When a restart is refused, the policy falls back to slow reconnects. The
                    ' store's reason is appended in full-width brackets only when it is not empty.
                    SetRecoveryDecision(RecoveryPolicy.MarkRestartBlocked("群益回報主機無法恢復，且 30 分鐘內已自動重新啟動 2 次，改為每 60 秒重新連線" &
                                                                         If(restart.FailureReason = "", "", "（" & restart.FailureReason & "）")))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' 重新啟動 AP 的啟動資訊：同一執行檔，參數 --restart-from-pid 與本程序 ID。
    ''' </summary>
    Friend Shared Function GetRestartStartInfo() As ProcessStartInfo
        ' For example, process 1234 produces the arguments "--restart-from-pid 1234".
        Return New ProcessStartInfo(Application.ExecutablePath, "--restart-from-pid " & Process.GetCurrentProcess().Id)
    End Function
#End Region
End Class

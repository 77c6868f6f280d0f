''' <summary>
''' 元大期貨下單接口：登入、下單與回報經由 BrokerApiSession；未平倉查詢的國內與海外回覆
''' 各一段（"|" 分隔的 key=value），由 YuantaOpenInterestRefreshTracker 收齊後才更新庫存。
''' </summary>
Public Class API_Yuanta
    Inherits BrokerApiForm

    Private WithEvents Sdk As BrokerSdks.YuantaClient
    Private ReadOnly OITracker As New YuantaOpenInterestRefreshTracker
    Private OIQueryStarted As Long
    Private WithEvents Timer_OpenInterest As New Timer With {.Interval = 500}

    Public Sub New()
        MyBase.New("元大", New BrokerSdks.YuantaClient)
        Sdk = CType(Session.Client, BrokerSdks.YuantaClient)
        ' Every position refresh the session asks for goes through the paired domestic and
        ' overseas open-interest query below.
        Session.RefreshPositions = AddressOf GetAccountOrder
    End Sub

#Region "未平倉查詢"
    Public Sub GetAccountOrder()
        ' When the tracker refuses to start a new query now, the refresh is rescheduled through
        ' the session rather than dropped.
        If Not OITracker.CanBegin(Date.Now) Then
            Session.SchedulePositionRefresh()
            Return
        End If
        OITracker.Begin(Date.Now, Session.GetAccountCode())
        ' The start time is taken before the request is sent and is later handed to ApplyPositions
        ' with the collected rows.
        OIQueryStarted = Session.NowMilliseconds
        Dim nCode As Integer = Sdk.QueryOpenInterest(Session.GetAccountCode())
        ' A rejected domestic request is marked on the snapshot so that evaluating it can end the
        ' query without waiting for a reply that will not come.
        If Not YuantaOpenInterestSnapshot.IsRequestAccepted(nCode) Then OITracker.Active.MarkDomesticRequestRejected(nCode)
        ' The 500 ms timer re-evaluates the snapshot even when no reply arrives; the direct call
        ' right after covers a snapshot that is already finished, such as a rejected one.
        Timer_OpenInterest.Start()
        SetOpenInterestResult()
    End Sub

    Private Sub Sdk_DomesticOpenInterest(text As String) Handles Sdk.DomesticOpenInterest
        ' SDK replies go through Session.RunOnUI, so the tracker is updated on the same thread the
        ' timer ticks on.
        Session.RunOnUI(Sub()
                            OITracker.AcceptDomestic(text, Date.Now)
                            SetOpenInterestResult()
                        End Sub)
    End Sub

    Private Sub Sdk_OverseasOpenInterest(text As String) Handles Sdk.OverseasOpenInterest
        Session.RunOnUI(Sub()
                            OITracker.AcceptOverseas(text, Date.Now)
                            SetOpenInterestResult()
                        End Sub)
    End Sub

    Private Sub Timer_OpenInterest_Tick(sender As Object, e As EventArgs) Handles Timer_OpenInterest.Tick
        SetOpenInterestResult()
    End Sub

    ''' <summary>
    ''' 國內回覆失敗（例如欄位不足）時整次不採用並記錄原因；海外失敗只略過海外。
    ''' </summary>
    Private Sub SetOpenInterestResult()
        Dim snap As YuantaOpenInterestSnapshot = OITracker.Active
        If snap Is Nothing Then
            Timer_OpenInterest.Stop()
            Return
        End If
        ' While still collecting, the method returns and leaves the timer running for the next
        ' tick.
        If snap.Evaluate(Date.Now) = YuantaOpenInterestSnapshotState.Collecting Then Return
        Timer_OpenInterest.Stop()
        ' Complete runs for failed snapshots too, before the success check.
        OITracker.Complete(Date.Now)
        If Not snap.Succeeded Then
            CTTrading.Log_Add("異常", Session.BrokerName & "查詢未平倉失敗：" & snap.FailureReason, False, False)
            Return
        End If
        If snap.OverseasReason <> "" Then CTTrading.Log_Add("API", Session.BrokerName & snap.OverseasReason, False, False)
        ' Domestic NetQuantity is used as it stands, while overseas rows get their sign from
        ' BuySellText: Quantity 2 with "S" gives -2, and anything other than "S" stays +2. Symbols
        ' are trimmed on both sides.
        Dim rows = snap.DomesticRows.Select(Function(r) Tuple.Create(r.SymbolCode.Trim(), CInt(r.NetQuantity), r.AveragePrice)).
                   Concat(snap.OverseasRows.Select(Function(r) Tuple.Create(r.SymbolCode.Trim(), CInt(r.Quantity) * If(r.BuySellText = "S", -1, 1), r.TradePrice))).ToList()
        Session.ApplyPositions(rows, OIQueryStarted, True, snap.OverseasUpdated)
    End Sub
#End Region
End Class

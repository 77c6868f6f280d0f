Imports System.Globalization
Imports FenvoDex.ZALREREXFoundation.Commodities
Imports FenvoDex.ZALREREXFoundation.Order
Imports FenvoDex.ZALREREXOrderAPItoFenvoDex

''' <summary>
''' 國票期貨下單接口：登入與下單經由 BrokerApiSession；委託與成交回報（DSV）交給 ZALREREXFoundation 的
''' OrderManager 配對後再轉給 CTTrading。商品檔由 CommodityCallback 建立 ContractInfo，
''' 庫存與權益由對帳單查詢的 AccountingReplyCallback 逐筆送回。
''' </summary>
Public Class API_ZALREREX
    Inherits BrokerApiForm

    Private WithEvents Sdk As BrokerSdks.ZALREREXClient
    Private WithEvents OrdMgr As New OrderManager("國票")
    ''' <summary>
    ''' The two delegates are kept in fields, so the same instances registered with the SDK in the
    ''' constructor stay referenced for the form's lifetime.
    ''' </summary>
    Private ReadOnly OnCommodity As CommodityCallback = AddressOf SetCommodity
    Private ReadOnly OnAccountingReply As AccountingReplyCallback = AddressOf SetAccountingReply
    ''' <summary>
    ''' Rows from each 0000 reply are gathered here until a 0001 reply for the same serial applies
    ''' them.
    ''' </summary>
    Private ReadOnly OpenInterestRows As New List(Of Tuple(Of String, Integer, Double))
    ''' <summary>
    ''' Serial of the open-interest query in flight; replies with any other serial are ignored.
    ''' </summary>
    Private OIRequestSerial As String = ""
    Private OIQueryStarted As Long

    Public Sub New()
        MyBase.New("國票", New BrokerSdks.ZALREREXClient, False)
        Sdk = CType(Session.Client, BrokerSdks.ZALREREXClient)
        Session.RefreshPositions = AddressOf GetAccountOrder
        Session.RefreshMoney = AddressOf GetAccountMoney
        Sdk.RegisterCallbacks(OnCommodity, OnAccountingReply)
    End Sub

    Public Overrides Sub APILogin()
        ' The commodity file is requested only after the session login reports success.
        If Session.APILogin() Then Sdk.RequestCommodities()
    End Sub

    ''' <summary>
    ''' 視窗已開啟時重新登入後，等待 delayMilliseconds 再確認委託連線並重新讀取庫存與權益。
    ''' </summary>
    Public Async Sub DelayThenReGetQueryOrderClientStatus(delayMilliseconds As Integer)
        Await Task.Delay(delayMilliseconds)
        ' The form may have been closed during the delay, so nothing is touched after disposal.
        If Me.IsDisposed Then Return
        If Sdk.IsConnected Then
            Session.SetLoginStatus(True, "[登入] 委託連線正常")
            Session.SetLoginSuccess()
        Else
            Session.SetLoginStatus(False, "[登入] 委託連線未建立")
        End If
    End Sub

#Region "委託與成交回報"
    Private Sub Sdk_OrderDsv(dsv As String) Handles Sdk.OrderDsv
        Dim ord As OrderBase = OrderBase.FromDSV(dsv, OrdMgr)
        ' 無商品檔的回報不會對應帳號物件，帳號取自回報本身
        If ord.Acno = "" Then ord.Acno = GetDsvValue(dsv, "Acno")
        OrdMgr.HandleReport(ord)
    End Sub

    Private Sub Sdk_DealDsv(dsv As String) Handles Sdk.DealDsv
        OrdMgr.HandleDealReport(DealReport.FromDSV(dsv))
    End Sub

    Private Sub OrdMgr_OrderUpdateEvent(sender As Object, ord As OrderBase, isRecover As Boolean) Handles OrdMgr.OrderUpdateEvent
        ' Only Rejected is reported as 失敗; every other status, pending ones included, is reported
        ' as 成功.
        Dim sStatus As String = If(ord.Status = OrderStatus.Rejected, "失敗", "成功")
        Session.RunOnUI(Sub() Session.SetOrderReport(ord.Acno, ord.OrderNo, ord.Symbol, If(ord.Side = BSType.Buy, "B", "S"),
                                                     If(ord.OrderType = OrderType.Market, "MKT", "LMT"), ord.Price, ord.Qty, sStatus, ord.Message))
    End Sub

    Private Sub OrdMgr_OrderMatchedEvent(sender As Object, deal As DealReport, isRecover As Boolean) Handles OrdMgr.OrderMatchedEvent
        ' The account comes from the matched parent order when it exists and has an account, and
        ' otherwise from the deal report itself.
        Dim sAccount As String = If(deal.ParentOrder Is Nothing OrElse deal.ParentOrder.Acno = "", deal.Acno, deal.ParentOrder.Acno)
        Session.RunOnUI(Sub() Session.SetFillReport(sAccount, deal.OrderNo, deal.Symbol, If(deal.Side = BSType.Buy, "B", "S"), deal.MatchPrice, deal.MatchQty))
    End Sub

    ''' <summary>
    ''' Returns the value of the first part that begins with key followed by "=": part "Acno=F001"
    ''' with key "Acno" gives "F001". A part such as "AcnoX=1" does not match, and "" is returned
    ''' when no part matches.
    ''' </summary>
    Private Shared Function GetDsvValue(dsv As String, key As String) As String
        For Each part In dsv.Split(OrderBase.Delimiter)
            If part.StartsWith(key & "=") Then Return part.Substring(key.Length + 1)
        Next
        Return ""
    End Function
#End Region

#Region "商品檔與對帳單"
    Private Sub SetCommodity(ByVal exchange As String, ByVal commodityType As String, ByVal category As String, ByVal commodityID As String, ByVal commodityName As String,
                             ByVal tickAmount As Double, ByVal tickPoint As Double, ByVal denominator As Integer, ByVal priceMultipler As Double, ByVal eTime As String, ByVal cTime As String,
                             ByVal underlying As String, ByVal currency As String)
        ' The ContractInfo argument order differs from the callback's: category moves after
        ' commodityName and denominator after priceMultipler, and underlying is not passed on.
        CommodityManager.DefaultManager.AddContractInfo(New ContractInfo(exchange, commodityType, commodityID, commodityName, category, tickAmount, tickPoint, priceMultipler, denominator, eTime, cTime, currency))
    End Sub

    Public Sub GetAccountOrder()
        ' A fresh serial for each query means late replies from an earlier query fail the serial
        ' check and cannot mix into this one.
        OIRequestSerial = Guid.NewGuid.ToString("N")
        OIQueryStarted = Session.NowMilliseconds
        OpenInterestRows.Clear()
        Sdk.QueryAccounting("OpenInterest", OIRequestSerial, Session.GetAccountCode())
    End Sub

    Public Sub GetAccountMoney()
        ' Equity replies are not checked by serial, so any Equity reply for the current account is
        ' applied.
        Sdk.QueryAccounting("Equity", Guid.NewGuid.ToString("N"), Session.GetAccountCode())
    End Sub

    ''' <summary>
    ''' OpenInterest：resultCode 0000 一筆部位（買賣別,口數,均價），0001 結束；Equity：權益數,未平倉損益,已實現損益；
    ''' 其他代碼為查詢失敗。
    ''' </summary>
    Private Sub SetAccountingReply(ByVal accountingCategory As String, ByVal requestSerial As String,
                                   ByVal ivacno As String, ByVal symbol As String, ByVal resultCode As String, ByVal data As String)
        Session.RunOnUI(
            Sub()
                ' Replies for an account other than the session's current one are dropped.
                If ivacno <> Session.GetAccountCode() Then Return
                ' Any code other than 0000 or 0001 is logged as a failure before the serial is
                ' checked, so a failure from a stale query is logged too.
                If resultCode <> "0000" AndAlso resultCode <> "0001" Then
                    CTTrading.Log_Add("異常", Session.BrokerName & $"對帳單查詢失敗（{accountingCategory}，{resultCode}）：{data}", False, False)
                    Return
                End If
                Dim fields As String() = data.Split(","c)
                Select Case accountingCategory
                    Case "OpenInterest"
                        If requestSerial <> OIRequestSerial Then Return
                        If resultCode = "0001" Then
                            ' A copy of the rows is applied, so clearing the list for a later
                            ' query does not change what was passed.
                            Session.ApplyPositions(OpenInterestRows.ToList(), OIQueryStarted, True, True)
                        ElseIf fields.Length >= 3 Then
                            ' Data "S,3,17850.5" becomes quantity -3 at price 17850.5. Val reads a
                            ' leading number and gives 0 for text, and replies with fewer than
                            ' three fields are skipped without a log entry.
                            OpenInterestRows.Add(Tuple.Create(symbol, CInt(Val(fields(1))) * If(fields(0) = "S", -1, 1), Val(fields(2))))
                        End If
                    Case "Equity"
                        ' The fields are equity, open profit and loss, and realized profit and
                        ' loss, in that order; fewer than three fields leaves the money unchanged.
                        If fields.Length >= 3 Then Session.SetAccountMoney(Val(fields(0)), Val(fields(1)), Val(fields(2)))
                End Select
            End Sub)
    End Sub
#End Region
End Class

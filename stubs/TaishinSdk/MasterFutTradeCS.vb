' Stand-in for the 台新 futures SDK, namespace MasterFutTradeCS (the trading API object and its data): a stand-in,
' not the broker's library. A small simulated broker in memory: log-in with the given ID/password (two accounts
' per ID), orders kept and filled (limit at their price, market at the last price it keeps per symbol, starting from
' the product's reference price in ReferencePrices.txt beside this assembly), positions and money from fills.
' A limit order that is not marketable against the last price rests until a trade reaches its price or it is cancelled.
' Open positions (quantity and average price) are kept per account in TaishinSdk.positions in the program's folder, so
' they are there again at the program's next start.
' Events are posted to the SynchronizationContext of the thread that called Connect (the UI thread), in order.
Imports System.Globalization
Imports System.Threading
Imports MLApi_Fut_GWQrySSO
Imports MLApi_Fut_SpdySSO
Imports SpeedyAPI

Namespace MasterFutTradeCS
    Public Enum TServerKind
        skSocket
        skWebSocket
    End Enum

    ' 期貨即時回報: OrderStatus "2" 新單成功, "3" 新單成功預掛(未成交), "11" 新單失敗, "6" 刪單, "71" 部分成交, "72" 成交
    Public Class TReportData
        Public Property AccNo7 As String = ""
        Public Property OrderID As String = ""
        Public Property OrderStatus As String = ""
        Public Property Market As MarketEnum
        Public Property Symbol As String = ""      ' 商品 (例 TXF)
        Public Property Month As String = ""       ' 交割月 yyyyMM
        Public Property StrikeP As Double
        Public Property CallPut As EventTypeEnum
        Public Property BSType As SideEnum
        Public Property PositionEffect As PositionEffectEnum
        Public Property PriType As OrderTypeEnum
        Public Property TimeInForce As TimeInForceEnum
        Public Property OrderPrice As Double
        Public Property OrderQty As Integer        ' 新單回報: 委託口數; 成交、刪單回報: 累計成交口數
        Public Property OriginalQty As Integer
        Public Property CumQty As Integer
        Public Property DelQty As Integer
        Public Property DealPrice As String = ""
        Public Property OrderTime As String = ""
        Public Property DealTime As String = ""
        Public Property SegMkt As String = ""
        Public Property UserDefine As String = ""
        Public Property Message As String = ""
    End Class

    ' 庫存彙總一筆
    Public Class TBalRec2
        Public Property AccNo7 As String = ""
        Public Property 原碼商品 As String = ""      ' 例 TXFF4
        Public Property 商品代碼 As String = ""      ' 例 FITX
        Public Property 交割月 As String = ""        ' yyyyMM
        Public Property BSType As String = ""        ' B / S
        Public Property 庫存口數 As String = "0"
        Public Property 庫存均價 As String = "0"
    End Class

    Public Class TBalLSS2
        Inherits List(Of TBalRec2)
    End Class

    Public Class MasterFutTradeAPI
        Public Event OnAnnouncementEvent(data As String)
        Public Event OnSystemEvent(aMsg As String)
        Public Event OnTxConnEvent(sender As Object, aIsConn As Boolean)
        Public Event OnGWQryConnEvent(sender As Object, aIsConn As Boolean)
        Public Event OnAccListEvent(sender As Object, aAccList As TAccLSS)
        Public Event OnRecoverEvent(sender As Object, aIsFinished As Boolean, aErrMsg As String)
        Public Event OnResultReportEvent(aReportData As TReportData)
        Public Event OnGWQryResSuccEvent(sender As Object, aAccNo7 As String, aQryKind As TQryKind, aResList As Object)
        Public Event OnGWQryResFailEvent(sender As Object, aAccNo7 As String, aQryKind As TQryKind, aErrMsg As String)

        Private fContext As SynchronizationContext
        Private fQueue As Task = Task.FromResult(0)
        Private fUsers As List(Of SimBroker.User)
        Private ReadOnly fLock As New Object

        ''' <summary>
        ''' Log-in is checked only against SimBroker in this process, with no network connection.
        ''' aServerKind and aDemoMode select nothing and appear only in the announcement text. Each
        ''' event, the account list included, is posted right away, in the order raised here.
        ''' </summary>
        Public Sub Connect(aID As String, aPassword As String, aServerKind As TServerKind, aDemoMode As Boolean)
            fContext = SynchronizationContext.Current
            Dim users As List(Of SimBroker.User) = Nothing
            Dim err As String = SimBroker.LogIn(aID, aPassword, users)
            If err <> "" Then
                SyncLock fLock
                    fUsers = Nothing
                End SyncLock
                Raise(Sub() RaiseEvent OnSystemEvent("[Login] Auth Failed: error Msg=" & err))
                Raise(Sub() RaiseEvent OnTxConnEvent(Me, False))
                Exit Sub
            End If
            SyncLock fLock
                fUsers = users
            End SyncLock
            Dim lss As New TAccLSS
            For Each u In users
                lss.Add(u.Acc)
            Next
            Raise(Sub() RaiseEvent OnAnnouncementEvent($"{If(aDemoMode, "模擬", "正式")}環境({aServerKind}) {Date.Now:yyyy/MM/dd}：委託於本機模擬撮合"))
            Raise(Sub() RaiseEvent OnSystemEvent($"[Login] {users(0).ID} 登入成功"))
            Raise(Sub() RaiseEvent OnTxConnEvent(Me, True))
            Raise(Sub() RaiseEvent OnAccListEvent(Me, lss))
            Raise(Sub() RaiseEvent OnGWQryConnEvent(Me, True))
        End Sub

        ' 主動斷線: 不再受理委託與查詢 (不發事件，由呼叫端自行處理狀態)
        Public Sub Disconnect()
            SyncLock fLock
                fUsers = Nothing
            End SyncLock
        End Sub

        ''' <summary>
        ''' The order is matched at once inside SimBroker.Execute rather than sent to the broker.
        ''' The returned reports, including fills of resting orders owned by other API objects, are
        ''' handed out before this returns True. No margin check is made, and the trading session
        ''' only sets SegMkt.
        ''' </summary>
        Public Function SendNewOrder(aOrder As NewOrderMessage, aAcc As TAccData, ByRef aErrMsg As String, ByRef aOrderNo As String) As Boolean
            aOrderNo = ""
            Dim user = CheckAcc(aAcc, aErrMsg)
            If user Is Nothing Then Return False
            If aOrder Is Nothing OrElse aOrder.OrderQty <= 0 Then
                aErrMsg = "委託口數錯誤"
                Return False
            End If
            Dim product As String = "", month As String = ""
            If Not SimBroker.SplitSymbol(aOrder.Symbol, product, month) Then
                aErrMsg = $"商品代碼錯誤({aOrder.Symbol})"
                Return False
            End If
            If aOrder.OrderType = OrderTypeEnum.otLimit AndAlso aOrder.Price <= 0 Then
                aErrMsg = "限價單價格錯誤"
                Return False
            End If
            For Each rep In SimBroker.Execute(user, aOrder, product, month, aOrderNo, Me)
                rep.Key.Deliver(rep.Value)
            Next
            Return True
        End Function

        ' 回報送到委託所屬的 API 物件 (預掛單可能由其他委託的成交觸發)
        Friend Sub Deliver(r As TReportData)
            ' Partial and full fills reach handlers after a fixed 200 ms delay. The delayed action
            ' then goes through Raise from a background continuation, while every other status is
            ' passed to Raise at once.
            If r.OrderStatus = "71" OrElse r.OrderStatus = "72" Then
                Task.Delay(200).ContinueWith(Sub(t) Raise(Sub() RaiseEvent OnResultReportEvent(r)))
            Else
                Raise(Sub() RaiseEvent OnResultReportEvent(r))
            End If
        End Sub

        ' 只有預掛中的委託可刪 (刪去未成交口數)
        Public Function SendDelOrder(aCancel As CancelOrderMessage, aAcc As TAccData, aUserDefine As String, ByRef aRetMsg As String) As Boolean
            Dim user = CheckAcc(aAcc, aRetMsg)
            If user Is Nothing Then Return False
            Dim rep As TReportData = SimBroker.Cancel(user, aCancel.OrderID, aRetMsg)
            If rep Is Nothing Then Return False
            Deliver(rep)
            Return True
        End Function

        ''' <summary>
        ''' This never changes an order. After the account check it returns False with the text from
        ''' WhyNotWorking, whatever price or quantity the replace message asks for, and aUserDefine
        ''' is ignored.
        ''' </summary>
        Public Function SendChgOrder(aReplace As ReplaceOrderMessage, aAcc As TAccData, aUserDefine As String, ByRef aErrMsg As String) As Boolean
            If CheckAcc(aAcc, aErrMsg) Is Nothing Then Return False
            aErrMsg = SimBroker.WhyNotWorking(aReplace.OrderID)
            Return False
        End Function

        ''' <summary>
        ''' The answer comes from SimBroker's memory at once. The current and after-session kinds
        ''' give the same result for balances, and the same for margin.
        ''' </summary>
        Public Function SendGWQry(aQryKind As TQryKind, aAccNo7 As String, ByRef aErrMsg As String) As Boolean
            Dim users = GetUsers()
            If users Is Nothing Then
                aErrMsg = "GW查詢未連線"
                Return False
            End If
            Dim user = users.FirstOrDefault(Function(u) u.Acc.AccNo7 = aAccNo7)
            If user Is Nothing Then
                Raise(Sub() RaiseEvent OnGWQryResFailEvent(Me, aAccNo7, aQryKind, "查無此帳號"))
                Return True
            End If
            Select Case aQryKind
                Case TQryKind.ckBal, TQryKind.ckBalAft
                    Dim bal As TBalLSS2 = SimBroker.GetBalance(user)
                    Raise(Sub() RaiseEvent OnGWQryResSuccEvent(Me, aAccNo7, aQryKind, bal))
                Case TQryKind.ckMarginTmp, TQryKind.ckMarginAft
                    Dim margin As TMarginRec = SimBroker.GetMargin(user)
                    Raise(Sub() RaiseEvent OnGWQryResSuccEvent(Me, aAccNo7, aQryKind, margin))
                Case Else
                    aErrMsg = "查詢種類錯誤"
                    Return False
            End Select
            Return True
        End Function

        ''' <summary>
        ''' aIncMon is ignored and the results are fixed: an empty combination list for ckOptCombo
        ''' and the text 拆組 0 組 for cdOptCombo. The simulation holds no option positions.
        ''' </summary>
        Public Function SendGWQry_ComBest(aQryKind As TQryKind, aAccNo As String, aIncMon As String, ByRef aErrMsg As String) As Boolean
            Dim users = GetUsers()
            If users Is Nothing Then
                aErrMsg = "GW查詢未連線"
                Return False
            End If
            If Not users.Any(Function(u) u.Acc.AccNo = aAccNo) Then
                Raise(Sub() RaiseEvent OnGWQryResFailEvent(Me, aAccNo, aQryKind, "查無此帳號"))
                Return True
            End If
            Select Case aQryKind
                Case TQryKind.ckOptCombo
                    Dim combo As New TOptComboLSS     ' 只有期貨部位，無可組合的選擇權
                    Raise(Sub() RaiseEvent OnGWQryResSuccEvent(Me, aAccNo, aQryKind, combo))
                Case TQryKind.cdOptCombo
                    Raise(Sub() RaiseEvent OnGWQryResSuccEvent(Me, aAccNo, aQryKind, "拆組 0 組"))
                Case Else
                    aErrMsg = "查詢種類錯誤"
                    Return False
            End Select
            Return True
        End Function

        ' 回補: 重送當日全部回報
        Public Sub DoRecover()
            Dim users = GetUsers()
            If users Is Nothing Then
                Raise(Sub() RaiseEvent OnRecoverEvent(Me, False, "未連線"))
                Exit Sub
            End If
            For Each user In users
                For Each rep In SimBroker.GetReports(user)
                    Dim r As TReportData = rep
                    Raise(Sub() RaiseEvent OnResultReportEvent(r))
                Next
            Next
            Raise(Sub() RaiseEvent OnRecoverEvent(Me, True, ""))
        End Sub

        Private Function GetUsers() As List(Of SimBroker.User)
            SyncLock fLock
                Return fUsers
            End SyncLock
        End Function

        Private Function CheckAcc(aAcc As TAccData, ByRef aErrMsg As String) As SimBroker.User
            Dim users = GetUsers()
            If users Is Nothing Then
                aErrMsg = "交易未連線"
                Return Nothing
            End If
            Dim user = If(aAcc Is Nothing, Nothing, users.FirstOrDefault(Function(u) u.Acc.AccNo7 = aAcc.AccNo7))
            If user Is Nothing Then
                aErrMsg = "查無此帳號"
                Return Nothing
            End If
            Return user
        End Function

        ' Events run in order: posted to the caller's UI context, or on one background chain when there is none.
        Private Sub Raise(a As Action)
            Dim safe As Action = Sub()
                                     Try
                                         a()
                                     Catch ex As Exception
                                         Trace.WriteLine("TaishinSdk stand-in: event handler failed: " & ex.ToString())
                                     End Try
                                 End Sub
            Dim ctx = fContext
            If ctx IsNot Nothing Then
                ctx.Post(Sub(s) safe(), Nothing)
            Else
                SyncLock fLock
                    fQueue = fQueue.ContinueWith(Sub(t) safe())
                End SyncLock
            End If
        End Sub
    End Class

    ' The simulated broker shared by every API object in the process.
    Friend NotInheritable Class SimBroker
        Friend Class User
            Public ID As String
            Public Password As String
            Public Acc As TAccData
            Public Deposit As Double = StartDeposit
            Public Realized As Double
            Public DayStartEquity As Double = StartDeposit
            Public Day As Date = Date.Today
            Public ReadOnly Positions As New Dictionary(Of String, Position)   ' 商品|yyyyMM
            Public ReadOnly Reports As New List(Of TReportData)
        End Class
        Friend Class Position
            Public Product As String
            Public Month As String
            Public Qty As Integer          ' 買為正、賣為負
            Public AvgPrice As Double
        End Class

        ''' <summary>
        ''' The opening deposit and the 10% margin rate are constants of the simulation, the same
        ''' for every account and never read from the broker.
        ''' </summary>
        Private Const StartDeposit As Double = 1000000      ' 模擬帳戶開戶入金
        Private Const MarginRate As Double = 0.1            ' 原始保證金: 部位價值的 10%
        Private Shared ReadOnly Gate As New Object
        Private Shared ReadOnly Users As New Dictionary(Of String, List(Of User))(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly LastPrice As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly RefPrice As Dictionary(Of String, Double) = ReferencePrices.Load()
        Private Shared ReadOnly OrderIDs As New HashSet(Of String)
        Private Shared ReadOnly Working As New List(Of WorkingOrder)
        Private Shared OrderSeq As Integer
        Private Shared ReadOnly KeptFile As String = KeptPositions.FileOf("TaishinSdk")   ' 未平倉部位: 商品、月份、口數、均價

        ' 預掛中的限價單
        Private Class WorkingOrder
            Public Owner As MasterFutTradeAPI
            Public User As User
            Public Order As NewOrderMessage
            Public Report As TReportData      ' 新單回報，成交與刪單回報由此帶出
            Public Key As String
            Public Sign As Integer
            Public CumQty As Integer
        End Class

        ' 每個 ID 兩個帳號；第一次登入的密碼即為此 ID 的密碼，之後須相同
        Friend Shared Function LogIn(id As String, pw As String, ByRef accounts As List(Of User)) As String
            If String.IsNullOrWhiteSpace(id) OrElse String.IsNullOrEmpty(pw) Then Return "帳號或密碼輸入錯誤，請確認後重新輸入！"
            id = id.Trim()
            SyncLock Gate
                If Not Users.TryGetValue(id, accounts) Then
                    Dim first As String = MakeAccNo7(id)
                    accounts = New List(Of User)
                    For Each accNo7 In {first, ((CLng(first) + 1) Mod 10000000).ToString("0000000")}
                        accounts.Add(New User With {.ID = id, .Password = pw,
                            .Acc = New TAccData With {.AccNo7 = accNo7, .AccNo = "F021000" & accNo7, .CName = id,
                                                      .DisplayText = $"{accNo7}-{id}-Server憑證檢核成功!"}})
                        LoadKept(accounts.Last())
                    Next
                    Users(id) = accounts
                ElseIf accounts(0).Password <> pw Then
                    accounts = Nothing
                    Return "帳號或密碼輸入錯誤，請確認後重新輸入！"
                End If
            End SyncLock
            Return ""
        End Function

        ' 帳號取 ID 內的數字，不足 7 碼以 ID 的雜湊補齊
        Private Shared Function MakeAccNo7(id As String) As String
            Dim digits As String = New String(id.Where(Function(c) Char.IsDigit(c)).ToArray())
            Dim h As Long = 17
            For Each c In id.ToUpperInvariant()
                h = (h * 31 + AscW(c)) Mod 1000000007L
            Next
            Return Right((h Mod 10000000).ToString("0000000") & digits, 7)
        End Function

        ' TXFF4 → TXF, 202406 (月份字母 A-L、年尾數)
        Friend Shared Function SplitSymbol(symbol As String, ByRef product As String, ByRef month As String) As Boolean
            If symbol Is Nothing Then Return False
            symbol = symbol.Trim().ToUpperInvariant()
            If symbol.Length < 3 Then Return False
            Dim m As Integer = AscW(symbol(symbol.Length - 2)) - AscW("A"c) + 1
            Dim d As Integer
            If m < 1 OrElse m > 12 OrElse Not Integer.TryParse(symbol.Substring(symbol.Length - 1), d) Then Return False
            Dim y As Integer = (Date.Today.Year \ 10) * 10 + d
            If y < Date.Today.Year - 1 Then y += 10
            product = symbol.Substring(0, symbol.Length - 2)
            month = y.ToString("0000") & m.ToString("00")
            Return True
        End Function

        Private Shared Function Multiplier(product As String) As Double
            Select Case product
                Case "TXF" : Return 200
                Case "MXF" : Return 50
                Case "TMF" : Return 10
                Case Else : Return 1
            End Select
        End Function

        ' 期交所商品代號 (庫存查詢用)
        Private Shared Function ExchangeCode(product As String) As String
            Select Case product
                Case "TXF" : Return "FITX"
                Case "MXF" : Return "FIMT"
                Case "TMF" : Return "FITM"
                Case Else : Return product
            End Select
        End Function

        Private Shared Function Sym(product As String, month As String) As String
            Return product & ChrW(AscW("A"c) + CInt(month.Substring(4, 2)) - 1) & month.Substring(3, 1)
        End Function

        ' 收單並撮合: 回傳各回報與其所屬 API 物件 (新單、成交或失敗回報，及因此到價的預掛單成交回報)
        Friend Shared Function Execute(user As User, o As NewOrderMessage, product As String, month As String, ByRef orderNo As String, owner As MasterFutTradeAPI) As List(Of KeyValuePair(Of MasterFutTradeAPI, TReportData))
            Dim list As New List(Of KeyValuePair(Of MasterFutTradeAPI, TReportData))
            SyncLock Gate
                ' 委託書號當日不重複，程式重新啟動後亦然：取當日時刻 (0.1 秒) 與上一號之較大者
                OrderSeq = Math.Max(OrderSeq + 1, CInt(Date.Now.TimeOfDay.Ticks \ 1000000))
                orderNo = "Y" & OrderSeq.ToString("000000")
                OrderIDs.Add(orderNo)
                Dim key As String = product & "|" & month
                Dim sign As Integer = If(o.Side = SideEnum.sBuy, 1, -1)
                Dim pos As Position = Nothing
                user.Positions.TryGetValue(key, pos)
                Dim held As Integer = If(pos Is Nothing, 0, pos.Qty)
                Dim orderTime As String = Date.Now.ToString("HHmmssfff")
                Dim rep As New TReportData With {.AccNo7 = user.Acc.AccNo7, .OrderID = orderNo, .Market = o.Market, .Symbol = product,
                    .Month = month, .CallPut = EventTypeEnum.evtNone, .BSType = o.Side, .PositionEffect = o.PositionEffect,
                    .PriType = o.OrderType, .TimeInForce = o.TimeInForce, .OrderPrice = o.Price, .OrderQty = o.OrderQty,
                    .OriginalQty = o.OrderQty, .OrderTime = orderTime, .SegMkt = If(o.TradingSessionID = TradingSessionIDEnum.tsNight, "N", "D"),
                    .UserDefine = o.AccountFlag}

                ' 撮合價: 限價為委託價; 市價為此商品最後成交價，無則以商品參考價，再無則以庫存均價
                Dim price As Double = o.Price
                Dim last As Double
                If Not LastPrice.TryGetValue(key, last) AndAlso Not RefPrice.TryGetValue(product, last) Then last = If(pos Is Nothing, 0, pos.AvgPrice)
                Dim reason As String = ""
                If o.OrderType <> OrderTypeEnum.otLimit Then
                    price = last
                    If price <= 0 Then reason = "無市價可撮合，請改用限價單"
                End If
                If o.PositionEffect = PositionEffectEnum.peClose AndAlso (held * sign >= 0 OrElse o.OrderQty > Math.Abs(held)) Then
                    reason = "平倉口數超過可平倉部位"
                End If
                If reason <> "" Then
                    rep.OrderStatus = "11" : rep.DealPrice = "0" : rep.Message = reason
                    list.Add(New KeyValuePair(Of MasterFutTradeAPI, TReportData)(owner, rep)) : user.Reports.Add(rep)
                    Return list
                End If

                ' 限價買價低於市價、賣價高於市價: 預掛
                Dim rests As Boolean = o.OrderType = OrderTypeEnum.otLimit AndAlso last > 0 AndAlso (o.Price - last) * sign < 0
                rep.OrderStatus = If(rests, "3", "2") : rep.DealPrice = o.Price.ToString(CultureInfo.InvariantCulture) : rep.Message = If(rests, "委託預掛", "委託成功")
                list.Add(New KeyValuePair(Of MasterFutTradeAPI, TReportData)(owner, rep)) : user.Reports.Add(rep)
                If rests Then
                    Working.Add(New WorkingOrder With {.Owner = owner, .User = user, .Order = o, .Report = rep, .Key = key, .Sign = sign})
                    Return list
                End If

                Fill(user, key, product, month, sign, o.OrderQty, price)
                LastPrice(key) = price
                list.Add(New KeyValuePair(Of MasterFutTradeAPI, TReportData)(owner, FillReport(rep, "72", o.OrderQty, price)))
                user.Reports.Add(list.Last().Value)

                ' 成交價到價的預掛單 (買價不低於、賣價不高於成交價)，依本筆成交口數撮合
                Dim left As Integer = o.OrderQty
                For Each w In Working.Where(Function(x) x.Key = key AndAlso (x.Order.Price - price) * x.Sign >= 0).ToList()
                    If left <= 0 Then Exit For
                    Dim wq As Integer = Math.Min(left, w.Order.OrderQty - w.CumQty)
                    left -= wq
                    w.CumQty += wq
                    Fill(w.User, key, product, month, w.Sign, wq, w.Order.Price)
                    If w.CumQty = w.Order.OrderQty Then Working.Remove(w)
                    Dim wRep As TReportData = FillReport(w.Report, If(w.CumQty = w.Order.OrderQty, "72", "71"), w.CumQty, w.Order.Price)
                    list.Add(New KeyValuePair(Of MasterFutTradeAPI, TReportData)(w.Owner, wRep)) : w.User.Reports.Add(wRep)
                Next
            End SyncLock
            Return list
        End Function

        ' 成交回報: 由新單回報帶出，OrderQty 與 CumQty 為累計成交口數
        Private Shared Function FillReport(rep As TReportData, status As String, cumQty As Integer, price As Double) As TReportData
            Return New TReportData With {.AccNo7 = rep.AccNo7, .OrderID = rep.OrderID, .OrderStatus = status, .Market = rep.Market,
                    .Symbol = rep.Symbol, .Month = rep.Month, .CallPut = EventTypeEnum.evtNone, .BSType = rep.BSType, .PositionEffect = rep.PositionEffect,
                    .PriType = rep.PriType, .TimeInForce = rep.TimeInForce, .OrderPrice = rep.OrderPrice, .OrderQty = cumQty,
                    .OriginalQty = rep.OriginalQty, .CumQty = cumQty, .DealPrice = price.ToString(CultureInfo.InvariantCulture),
                    .OrderTime = rep.OrderTime, .DealTime = Date.Now.ToString("HHmmssfff"), .SegMkt = rep.SegMkt, .UserDefine = rep.UserDefine,
                    .Message = If(status = "72", "成交", "部分成交")}
        End Function

        ' 刪單: 預掛中的委託刪去未成交口數；其他委託回傳 Nothing 與原因
        Friend Shared Function Cancel(user As User, orderID As String, ByRef msg As String) As TReportData
            SyncLock Gate
                Dim w As WorkingOrder = Working.FirstOrDefault(Function(x) x.User Is user AndAlso x.Report.OrderID = If(orderID, "").Trim())
                If w Is Nothing Then
                    msg = WhyNotWorking(orderID)
                    Return Nothing
                End If
                Working.Remove(w)
                Dim rep As TReportData = FillReport(w.Report, "6", w.CumQty, If(w.CumQty > 0, w.Order.Price, 0))
                rep.DelQty = w.Order.OrderQty - w.CumQty
                rep.Message = "刪單成功"
                user.Reports.Add(rep)
                msg = rep.Message
                Return rep
            End SyncLock
        End Function

        ' 成交: 先沖銷反向部位，剩餘口數新倉
        Private Shared Sub Fill(user As User, key As String, product As String, month As String, sign As Integer, q As Integer, price As Double)
            Dim pos As Position = Nothing
            If Not user.Positions.TryGetValue(key, pos) Then
                pos = New Position With {.Product = product, .Month = month}
                user.Positions(key) = pos
            End If
            If pos.Qty * sign < 0 Then
                Dim closeQ As Integer = Math.Min(Math.Abs(pos.Qty), q)
                user.Realized += (price - pos.AvgPrice) * closeQ * Math.Sign(pos.Qty) * Multiplier(product)
                pos.Qty += sign * closeQ
                q -= closeQ
                If pos.Qty = 0 Then pos.AvgPrice = 0
            End If
            If q > 0 Then
                pos.AvgPrice = (pos.AvgPrice * Math.Abs(pos.Qty) + price * q) / (Math.Abs(pos.Qty) + q)
                pos.Qty += sign * q
            End If
            If pos.Qty = 0 Then user.Positions.Remove(key)
            SaveKept(user)
        End Sub

        Private Shared Sub LoadKept(user As User)
            For Each k In KeptPositions.Load(KeptFile, user.Acc.AccNo7)
                user.Positions(k.Names(0) & "|" & k.Names(1)) = New Position With {.Product = k.Names(0), .Month = k.Names(1), .Qty = k.Qty, .AvgPrice = k.AvgPrice}
            Next
        End Sub

        Private Shared Sub SaveKept(user As User)
            KeptPositions.Save(KeptFile, user.Acc.AccNo7, user.Positions.Values.Select(Function(p) New KeptPosition With {.Names = {p.Product, p.Month}, .Qty = p.Qty, .AvgPrice = p.AvgPrice}))
        End Sub

        Friend Shared Function WhyNotWorking(orderID As String) As String
            SyncLock Gate
                Return If(OrderIDs.Contains(If(orderID, "").Trim()), "委託已全部成交，無可刪改口數", "查無此委託書號")
            End SyncLock
        End Function

        Friend Shared Function GetReports(user As User) As List(Of TReportData)
            SyncLock Gate
                Return New List(Of TReportData)(user.Reports)
            End SyncLock
        End Function

        Friend Shared Function GetBalance(user As User) As TBalLSS2
            Dim lss As New TBalLSS2
            SyncLock Gate
                For Each p In user.Positions.Values
                    lss.Add(New TBalRec2 With {.AccNo7 = user.Acc.AccNo7, .原碼商品 = Sym(p.Product, p.Month), .商品代碼 = ExchangeCode(p.Product),
                        .交割月 = p.Month, .BSType = If(p.Qty > 0, "B", "S"), .庫存口數 = Math.Abs(p.Qty).ToString(),
                        .庫存均價 = p.AvgPrice.ToString(CultureInfo.InvariantCulture)})
                Next
            End SyncLock
            Return lss
        End Function

        ' 權益 = 入金 + 已實現損益 + 未沖銷浮動損益; 可動用 = 權益 - 部位保證金
        Friend Shared Function GetMargin(user As User) As TMarginRec
            SyncLock Gate
                Dim floating As Double = 0, margin As Double = 0
                For Each kv In user.Positions
                    Dim p = kv.Value
                    Dim mark As Double
                    If Not LastPrice.TryGetValue(kv.Key, mark) Then mark = p.AvgPrice   ' 啟動後尚未成交的留倉部位以均價計
                    floating += (mark - p.AvgPrice) * p.Qty * Multiplier(p.Product)
                    margin += Math.Abs(p.Qty) * mark * Multiplier(p.Product) * MarginRate
                Next
                Dim equity As Double = user.Deposit + user.Realized + floating
                If user.Day <> Date.Today Then
                    user.Day = Date.Today
                    user.DayStartEquity = equity
                End If
                Return New TMarginRec With {.可動用保證金 = Fmt(equity - margin), .權益總值 = Fmt(equity),
                    .未沖銷期貨浮動損益 = Fmt(floating), .昨權益總值 = Fmt(user.DayStartEquity)}
            End SyncLock
        End Function

        Private Shared Function Fmt(v As Double) As String
            Return Math.Round(v).ToString("0", CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace

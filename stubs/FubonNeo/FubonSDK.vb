' Stand-in for the 富邦 futures/options SDK (FubonNeo.Sdk): the SDK object, its order and accounting calls. A stand-in,
' not the broker's library. A small simulated broker in memory: log-in with ID, password and a PKCS#12 certificate file,
' orders kept and filled (limit at their price, market at the last price it keeps per symbol, starting from the product's
' reference price in ReferencePrices.txt beside this assembly), positions and margin equity from the fills. Callbacks
' (OnFutoptOrder, OnFutoptOrderChanged, OnFutoptFilled, OnEvent) run in order on a pool thread. Open positions (quantity
' and average price) are kept per account in FubonNeo.positions in the program's folder, so they are there again at the
' program's next start.
Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading.Tasks

Namespace FubonNeo.Sdk
    Public Class FubonSDK
        Public Property OnFutoptOrder As Action(Of String, FutOptOrderResult)
        Public Property OnFutoptOrderChanged As Action(Of String, FutOptOrderResult)
        Public Property OnFutoptFilled As Action(Of String, FutOptFilledData)
        ' code: 300 斷線, 301 未收到 pong, 302 登出並斷線
        Public Property OnEvent As Action(Of String, String)
        Public ReadOnly Property FutOpt As FutOptClient
        Public ReadOnly Property FutOptAccounting As FutOptAccountingClient

        Private ReadOnly fLock As New Object
        Private fQueue As Task = Task.FromResult(0)
        Private fUser As SimBroker.User

        Public Sub New()
            FutOpt = New FutOptClient(Me)
            FutOptAccounting = New FutOptAccountingClient(Me)
        End Sub

        Public Function Login(personalId As String, password As String, certPath As String, certPassword As String) As LoginResponse
            Dim user As SimBroker.User = Nothing
            Dim err As String = SimBroker.LogIn(personalId, password, certPath, certPassword, user)
            If err <> "" Then Return New LoginResponse(False, New List(Of Account), err)
            SyncLock fLock
                fUser = user
            End SyncLock
            Return New LoginResponse(True, New List(Of Account) From {user.Acc}, "")
        End Function

        ' 登出: 有連線時結束連線並回呼 OnEvent 302
        Public Function Logout() As Boolean
            SyncLock fLock
                If fUser Is Nothing Then Return False
                fUser = Nothing
            End SyncLock
            Post(Sub() OnEvent?.Invoke("302", "登出 , 並斷線"))
            Return True
        End Function

        Friend Function GetUser(acc As Account, ByRef err As String) As SimBroker.User
            Dim user As SimBroker.User
            SyncLock fLock
                user = fUser
            End SyncLock
            If user Is Nothing Then
                err = "尚未登入"
                Return Nothing
            End If
            If acc Is Nothing OrElse acc.account <> user.Acc.account Then
                err = "帳號錯誤"
                Return Nothing
            End If
            Return user
        End Function

        ' Callbacks run one after another, in the order they were posted.
        Friend Sub Post(a As Action, Optional delayMs As Integer = 0)
            SyncLock fLock
                fQueue = fQueue.ContinueWith(Sub(t)
                                                 Try
                                                     If delayMs > 0 Then Threading.Thread.Sleep(delayMs)
                                                     a()
                                                 Catch ex As Exception
                                                     Trace.WriteLine("FubonNeo stand-in: callback failed: " & ex.ToString())
                                                 End Try
                                             End Sub)
            End SyncLock
        End Sub
    End Class

    Public Class FutOptClient
        Private ReadOnly fSdk As FubonSDK
        Friend Sub New(sdk As FubonSDK)
            fSdk = sdk
        End Sub

        Public Function PlaceOrder(account As Account, order As FutOptOrder) As FutOptOrderResponse
            Dim err As String = ""
            Dim user = fSdk.GetUser(account, err)
            If user Is Nothing Then Return New FutOptOrderResponse(False, Nothing, err)
            If order Is Nothing OrElse order.lot <= 0 Then Return New FutOptOrderResponse(False, Nothing, "委託口數錯誤")
            If Not String.IsNullOrEmpty(order.symbolLeg2) OrElse order.buySellLeg2.HasValue Then Return New FutOptOrderResponse(False, Nothing, "不支援複式單")
            Dim product As String = "", expiry As String = ""
            If Not SimBroker.SplitSymbol(order.symbol, product, expiry) Then Return New FutOptOrderResponse(False, Nothing, $"商品代碼錯誤({order.symbol})")
            Dim price As Double = 0
            If Not String.IsNullOrWhiteSpace(order.price) AndAlso Not Double.TryParse(order.price, NumberStyles.Any, CultureInfo.InvariantCulture, price) Then
                Return New FutOptOrderResponse(False, Nothing, "委託價格錯誤")
            End If
            If order.priceType = FutOptPriceType.Limit AndAlso price <= 0 Then Return New FutOptOrderResponse(False, Nothing, "限價單須有委託價格")

            Dim filled As FutOptFilledData = Nothing
            ' In this stub every order that passes the checks fills at once for its whole lot, and
            ' timeInForce and marketType are ignored. On a real exchange a limit order priced away
            ' from the market keeps working until it is matched, expires or is cancelled.
            Dim result As FutOptOrderResult = SimBroker.Execute(user, order, product, expiry, price, filled)
            Dim notice As FutOptOrderResult = result.Copy()
            fSdk.Post(Sub() fSdk.OnFutoptOrder?.Invoke("0", notice))
            If filled IsNot Nothing Then fSdk.Post(Sub() fSdk.OnFutoptFilled?.Invoke("0", filled), 200)
            Return New FutOptOrderResponse(result.status <> 90, notice, result.errorMessage)
        End Function

        Public Function GetOrderResults(account As Account) As VecFutOptOrderResponse
            Dim err As String = ""
            Dim user = fSdk.GetUser(account, err)
            If user Is Nothing Then Return New VecFutOptOrderResponse(False, New List(Of FutOptOrderResult), err)
            Return New VecFutOptOrderResponse(True, SimBroker.GetOrders(user), "")
        End Function

        Public Function CancelOrder(account As Account, orderResult As FutOptOrderResult) As FutOptOrderResponse
            Dim err As String = ""
            Dim user = fSdk.GetUser(account, err)
            If user Is Nothing Then Return New FutOptOrderResponse(False, Nothing, err)
            If orderResult Is Nothing Then Return New FutOptOrderResponse(False, Nothing, "查無此委託")
            ' Orders placed through this stub are stored only as filled (50) or failed (90), so
            ' cancelling any of them here returns the error. The real SDK can cancel an order that
            ' is still working.
            Dim changed As FutOptOrderResult = SimBroker.Cancel(user, orderResult.orderNo, err)
            If changed Is Nothing Then Return New FutOptOrderResponse(False, Nothing, err)
            fSdk.Post(Sub() fSdk.OnFutoptOrderChanged?.Invoke("0", changed))
            Return New FutOptOrderResponse(True, changed, "")
        End Function

        ' 商品 + 到期月 (yyyyMM) → 程式使用的代碼，例 TXF + 202606 → TXFF6
        Public Function ConvertSymbol(symbol As String, expiryDate As String) As String
            If symbol Is Nothing Then Return ""
            Dim m As Integer
            If expiryDate Is Nothing OrElse expiryDate.Length < 6 OrElse Not Integer.TryParse(expiryDate.Substring(4, 2), m) OrElse m < 1 OrElse m > 12 Then Return symbol
            Return symbol & ChrW(AscW("A"c) + m - 1) & expiryDate.Substring(3, 1)
        End Function
    End Class

    Public Class FutOptAccountingClient
        Private ReadOnly fSdk As FubonSDK
        Friend Sub New(sdk As FubonSDK)
            fSdk = sdk
        End Sub

        ' 無部位時 isSuccess = False、message = 查無任何資料
        Public Function QuerySinglePosition(account As Account) As VecPositionResponse
            Dim err As String = ""
            Dim user = fSdk.GetUser(account, err)
            If user Is Nothing Then Return New VecPositionResponse(False, New List(Of Position), err)
            Dim list = SimBroker.GetPositions(user)
            If list.Count = 0 Then Return New VecPositionResponse(False, list, "查無任何資料")
            Return New VecPositionResponse(True, list, "")
        End Function

        Public Function QueryMarginEquity(account As Account) As VecMarginEquityResponse
            Dim err As String = ""
            Dim user = fSdk.GetUser(account, err)
            If user Is Nothing Then Return New VecMarginEquityResponse(False, New List(Of MarginEquity), err)
            Return New VecMarginEquityResponse(True, New List(Of MarginEquity) From {SimBroker.GetEquity(user)}, "")
        End Function
    End Class

    ' The simulated broker shared by every SDK object in the process.
    Friend NotInheritable Class SimBroker
        Friend Class User
            Public ID As String
            Public Password As String
            Public Acc As Account
            Public Realized As Double
            Public DayStartEquity As Double = StartDeposit
            Public Day As Date = Date.Today
            Public ReadOnly Holdings As New Dictionary(Of String, Holding)     ' 商品|yyyyMM
            Public ReadOnly Orders As New List(Of FutOptOrderResult)
        End Class
        Friend Class Holding
            Public Product As String
            Public Expiry As String
            Public Qty As Integer       ' 買為正、賣為負
            Public AvgPrice As Double
        End Class

        Private Const StartDeposit As Double = 1000000      ' 模擬帳戶開戶入金
        Private Const MarginRate As Double = 0.1            ' 原始保證金: 部位價值的 10%
        Private Shared ReadOnly Gate As New Object
        Private Shared ReadOnly Users As New Dictionary(Of String, User)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly LastPrice As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly RefPrice As Dictionary(Of String, Double) = ReferencePrices.Load()
        Private Shared Seq As Integer
        Private Shared ReadOnly KeptFile As String = KeptPositions.FileOf("FubonNeo")   ' 未平倉部位: 商品、到期月、口數、均價

        ' 第一次登入的密碼即為此帳號的密碼，之後須相同; 憑證須為可用所給密碼開啟的 PKCS#12 檔
        Friend Shared Function LogIn(id As String, pw As String, certPath As String, certPw As String, ByRef user As User) As String
            If String.IsNullOrWhiteSpace(id) OrElse String.IsNullOrEmpty(pw) Then Return "身分證字號或密碼錯誤"
            Dim path As String = ResolvePath(certPath)
            If path Is Nothing Then Return "憑證檔案不存在：" & certPath
            Try
                ' The certificate is opened here only to test the path and password, and is then
                ' dropped. Nothing reaches a server, whereas the real SDK logs in against the
                ' broker's service.
                Using cert As New X509Certificate2(path, certPw)
                End Using
            Catch ex As Exception
                Return "憑證無法開啟(密碼或格式錯誤)"
            End Try
            id = id.Trim()
            SyncLock Gate
                If Not Users.TryGetValue(id, user) Then
                    user = New User With {.ID = id, .Password = pw,
                        .Acc = New Account With {.name = id, .branchNo = "F021", .account = MakeAccount(id), .accountType = "futopt"}}
                    LoadKept(user)
                    Users(id) = user
                ElseIf user.Password <> pw Then
                    user = Nothing
                    Return "身分證字號或密碼錯誤"
                End If
            End SyncLock
            Return ""
        End Function

        ' A Windows path (C:\dir\file) is also looked up from the root with / on other systems.
        Private Shared Function ResolvePath(p As String) As String
            If String.IsNullOrWhiteSpace(p) Then Return Nothing
            If File.Exists(p) Then Return p
            If IO.Path.DirectorySeparatorChar <> "\"c Then
                Dim q As String = p.Replace("\"c, "/"c)
                If q.Length >= 2 AndAlso q(1) = ":"c Then q = q.Substring(2)
                If File.Exists(q) Then Return q
            End If
            Return Nothing
        End Function

        ' 帳號取 ID 內的數字，不足 7 碼以 ID 的雜湊補齊
        Private Shared Function MakeAccount(id As String) As String
            Dim digits As String = New String(id.Where(Function(c) Char.IsDigit(c)).ToArray())
            Dim h As Long = 17
            For Each c In id.ToUpperInvariant()
                h = (h * 31 + AscW(c)) Mod 1000000007L
            Next
            Return Right((h Mod 10000000).ToString("0000000") & digits, 7)
        End Function

        ' TXFF6 → TXF, 202606 (月份字母 A-L、年尾數)
        Friend Shared Function SplitSymbol(symbol As String, ByRef product As String, ByRef expiry As String) As Boolean
            If symbol Is Nothing Then Return False
            symbol = symbol.Trim().ToUpperInvariant()
            If symbol.Length < 3 Then Return False
            Dim m As Integer = AscW(symbol(symbol.Length - 2)) - AscW("A"c) + 1
            Dim d As Integer
            If m < 1 OrElse m > 12 OrElse Not Integer.TryParse(symbol.Substring(symbol.Length - 1), d) Then Return False
            Dim y As Integer = (Date.Today.Year \ 10) * 10 + d
            If y < Date.Today.Year - 1 Then y += 10
            product = symbol.Substring(0, symbol.Length - 2)
            expiry = y.ToString("0000") & m.ToString("00")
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

        ' 收單並撮合: 回傳委託結果 (status 50 成交 / 90 失敗)，成交時另給成交回報
        Friend Shared Function Execute(user As User, o As FutOptOrder, product As String, expiry As String, orderPrice As Double, ByRef filled As FutOptFilledData) As FutOptOrderResult
            filled = Nothing
            SyncLock Gate
                ' 委託書號當日不重複，程式重新啟動後亦然：取當日時刻 (0.1 秒) 與上一號之較大者
                Seq = Math.Max(Seq + 1, CInt(Date.Now.TimeOfDay.Ticks \ 1000000))
                Dim orderNo As String = "F" & Seq.ToString("000000")
                Dim key As String = product & "|" & expiry
                Dim sign As Integer = If(o.buySell = BsAction.Buy, 1, -1)
                Dim h As Holding = Nothing
                user.Holdings.TryGetValue(key, h)
                Dim held As Integer = If(h Is Nothing, 0, h.Qty)
                Dim price As Double = orderPrice
                Dim reason As String = ""
                If o.priceType <> FutOptPriceType.Limit Then
                    If Not LastPrice.TryGetValue(key, price) AndAlso Not RefPrice.TryGetValue(product, price) Then price = If(h Is Nothing, 0, h.AvgPrice)
                    If price <= 0 Then reason = "無市價可撮合，請改用限價單"
                End If
                If o.orderType = FutOptOrderType.Close AndAlso (held * sign >= 0 OrElse o.lot > Math.Abs(held)) Then reason = "平倉口數超過可平倉部位"

                Dim r As New FutOptOrderResult(0, Date.Today.ToString("yyyy/MM/dd"), Seq.ToString("000000"), user.Acc.branchNo, user.Acc.account, orderNo,
                    1, "TAIFEX", o.marketType, product, 1, "NTD", expiry, Nothing, Nothing, o.buySell, Nothing, Nothing, Nothing, Nothing, Nothing,
                    o.priceType, If(orderPrice > 0, orderPrice, CType(Nothing, Double?)), Nothing, o.lot, o.lot, o.timeInForce, o.orderType,
                    If(reason = "", 0, 90), False, reason, 0, 0, o.lot, If(orderPrice > 0, orderPrice, CType(Nothing, Double?)), o.userDef,
                    Date.Now.ToString("HH:mm:ss.fff"), "", New List(Of FutOptOrderDetail))
                user.Orders.Add(r)
                If reason <> "" Then Return r

                ' 成交: 先沖銷反向部位，剩餘口數新倉
                If h Is Nothing Then
                    h = New Holding With {.Product = product, .Expiry = expiry}
                    user.Holdings(key) = h
                End If
                Dim q As Integer = o.lot
                If h.Qty * sign < 0 Then
                    Dim closeQ As Integer = Math.Min(Math.Abs(h.Qty), q)
                    user.Realized += (price - h.AvgPrice) * closeQ * Math.Sign(h.Qty) * Multiplier(product)
                    h.Qty += sign * closeQ
                    q -= closeQ
                    If h.Qty = 0 Then h.AvgPrice = 0
                End If
                If q > 0 Then
                    h.AvgPrice = (h.AvgPrice * Math.Abs(h.Qty) + price * q) / (Math.Abs(h.Qty) + q)
                    h.Qty += sign * q
                End If
                If h.Qty = 0 Then user.Holdings.Remove(key)
                SaveKept(user)
                LastPrice(key) = price

                Dim stored As FutOptOrderResult = r.Copy()
                stored.status = 50 : stored.filledLot = o.lot : stored.filledPrice = price : stored.filledMoney = price * o.lot * Multiplier(product)
                user.Orders(user.Orders.Count - 1) = stored
                filled = New FutOptFilledData With {.date = r.date, .branchNo = r.branchNo, .account = r.account, .seqNo = r.seqNo, .orderNo = orderNo,
                    .symbol = product, .expiryDate = expiry, .buySell = o.buySell, .filledNo = "M" & Seq.ToString("000000"), .filledPrice = price,
                    .filledLot = o.lot, .filledAvgPrice = price, .filledTime = Date.Now.ToString("HH:mm:ss.fff"), .userDef = o.userDef}
                Return r
            End SyncLock
        End Function

        Private Shared Sub LoadKept(user As User)
            For Each k In KeptPositions.Load(KeptFile, user.Acc.account)
                user.Holdings(k.Names(0) & "|" & k.Names(1)) = New Holding With {.Product = k.Names(0), .Expiry = k.Names(1), .Qty = k.Qty, .AvgPrice = k.AvgPrice}
            Next
        End Sub

        Private Shared Sub SaveKept(user As User)
            KeptPositions.Save(KeptFile, user.Acc.account, user.Holdings.Values.Select(Function(h) New KeptPosition With {.Names = {h.Product, h.Expiry}, .Qty = h.Qty, .AvgPrice = h.AvgPrice}))
        End Sub

        Friend Shared Function GetOrders(user As User) As List(Of FutOptOrderResult)
            SyncLock Gate
                Return user.Orders.Select(Function(x) x.Copy()).ToList()
            End SyncLock
        End Function

        ' 只有委託中 (0) 或預約單 (10) 可刪
        Friend Shared Function Cancel(user As User, orderNo As String, ByRef err As String) As FutOptOrderResult
            SyncLock Gate
                Dim i As Integer = user.Orders.FindIndex(Function(x) x.orderNo = orderNo)
                If i < 0 Then
                    err = "查無此委託"
                    Return Nothing
                End If
                Dim o = user.Orders(i)
                If o.status <> 0 AndAlso o.status <> 10 Then
                    err = "委託已成交或已刪除，無法刪單"
                    Return Nothing
                End If
                Dim c = o.Copy()
                c.functionType = 10 : c.status = 30 : c.afterLot = c.filledLot : c.lastTime = Date.Now.ToString("HH:mm:ss.fff")
                user.Orders(i) = c
                Return c.Copy()
            End SyncLock
        End Function

        Friend Shared Function GetPositions(user As User) As List(Of Position)
            SyncLock Gate
                Return user.Holdings.Values.Select(Function(h) New Position With {.date = Date.Today.ToString("yyyy/MM/dd"), .branchNo = user.Acc.branchNo,
                    .account = user.Acc.account, .symbol = h.Product, .expiryDate = h.Expiry, .buySell = If(h.Qty > 0, BsAction.Buy, BsAction.Sell),
                    .price = h.AvgPrice, .lot = Math.Abs(h.Qty), .tradableLot = Math.Abs(h.Qty), .positionKind = "期貨", .currency = "NTD"}).ToList()
            End SyncLock
        End Function

        ' 權益 = 入金 + 已實現損益 + 未沖銷浮動損益; 可動用 = 權益 - 部位保證金
        Friend Shared Function GetEquity(user As User) As MarginEquity
            SyncLock Gate
                Dim floating As Double = 0, margin As Double = 0
                For Each kv In user.Holdings
                    Dim h = kv.Value
                    Dim mark As Double
                    If Not LastPrice.TryGetValue(kv.Key, mark) Then mark = h.AvgPrice   ' 啟動後尚未成交的留倉部位以均價計
                    floating += (mark - h.AvgPrice) * h.Qty * Multiplier(h.Product)
                    margin += Math.Abs(h.Qty) * mark * Multiplier(h.Product) * MarginRate
                Next
                Dim equity As Double = StartDeposit + user.Realized + floating
                If user.Day <> Date.Today Then
                    user.Day = Date.Today
                    user.DayStartEquity = equity
                End If
                Return New MarginEquity With {.date = Date.Today.ToString("yyyy/MM/dd"), .branchNo = user.Acc.branchNo, .account = user.Acc.account,
                    .currency = "NTD", .yesterdayBalance = Math.Round(user.DayStartEquity), .todayBalance = Math.Round(equity),
                    .initialMargin = Math.Round(margin), .availableMargin = Math.Round(equity - margin), .futRealizedPnl = Math.Round(user.Realized),
                    .futUnrealizedPnl = Math.Round(floating)}
            End SyncLock
        End Function
    End Class
End Namespace

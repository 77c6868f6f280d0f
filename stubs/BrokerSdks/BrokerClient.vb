' Stand-in for the broker SDKs of FenvoDex's other eight brokers: the connection object that each broker window holds.
' A stand-in, not a broker's library. A small simulated broker in memory, one per firm: log-in with ID and password
' (the first log-in of an ID sets its password), orders kept and filled (limit at their price, market at the last price
' it keeps per symbol), positions and money from the fills. Open positions (quantity and average price) are kept per
' account in BrokerSdks.positions in the program's folder, so they are there again at the program's next start.
' Reports (OrderReport, FillReport) run in order on a pool thread, the fill 200 ms after its order report: a broker's
' reports come over the network after the caller's send step has ended.
Imports System.Globalization
Imports System.Threading.Tasks

Namespace BrokerSdks
    Public Class BrokerPosition
        Public Property Account As String
        Public Property Symbol As String
        Public Property Qty As Integer          ' 買為正、賣為負
        Public Property AvgPrice As Double
        Public ReadOnly Property IsOverseas As Boolean
            Get
                Return Symbol.Contains(".")     ' 海外商品代碼帶交易所, 例 CME.NQ
            End Get
        End Property
    End Class

    Public Class BrokerMoney
        Public Property Equity As Double
        Public Property Unrealized As Double
        Public Property Realized As Double
    End Class

    Public Delegate Sub OrderReportHandler(account As String, orderNo As String, symbol As String, side As String, priceType As String, price As Double, qty As Integer, status As String, message As String)
    Public Delegate Sub FillReportHandler(account As String, orderNo As String, symbol As String, side As String, fillPrice As Double, fillQty As Integer)

    Public Class BrokerClient
        Public Event OrderReport As OrderReportHandler
        Public Event FillReport As FillReportHandler
        Public Event Disconnected(reason As String)

        Public ReadOnly Property Firm As String
        Private fUser As SimBroker.User
        Private ReadOnly fLock As New Object
        Private fQueue As Task = Task.FromResult(0)

        Public Sub New(firm As String)
            Me.Firm = firm
        End Sub

        ' 回傳空字串為成功, 否則為錯誤訊息
        Public Function Login(id As String, password As String) As String
            Dim user As SimBroker.User = Nothing
            Dim err As String = SimBroker.LogIn(Firm, id, password, user)
            SyncLock fLock
                fUser = user
            End SyncLock
            Return err
        End Function

        Public Sub Logout()
            Dim had As Boolean
            SyncLock fLock
                had = fUser IsNot Nothing
                fUser = Nothing
            End SyncLock
            If had Then Post(Sub() RaiseEvent Disconnected("登出"))
        End Sub

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return fUser IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property Accounts As List(Of String)
            Get
                Dim u = fUser
                Return If(u Is Nothing, New List(Of String), New List(Of String) From {u.Account})
            End Get
        End Property

        ' price 0 或 priceType "MKT" 為市價; 回傳委託書號, 失敗時回傳空字串並以 OrderReport 報「失敗」
        Public Function PlaceOrder(account As String, symbol As String, side As String, qty As Integer, price As Double, priceType As String) As String
            Dim u = GetUser(account)
            If u Is Nothing Then Throw New InvalidOperationException("尚未登入或帳號錯誤：" & account)
            Dim market As Boolean = price = 0 OrElse priceType = "MKT"
            Dim fill As SimBroker.Fill = Nothing
            Dim orderNo As String = SimBroker.Execute(u, symbol, side, qty, price, market, fill)
            Dim pType As String = If(market, "MKT", "LMT")
            If orderNo = "" Then
                Post(Sub() RaiseEvent OrderReport(account, "", symbol, side, pType, price, qty, "失敗", "委託內容錯誤"))
                Return ""
            End If
            Post(Sub() RaiseEvent OrderReport(account, orderNo, symbol, side, pType, price, qty, "成功", "委託成功"))
            If fill IsNot Nothing Then Post(Sub() RaiseEvent FillReport(account, orderNo, symbol, side, fill.Price, fill.Qty), 200)
            Return orderNo
        End Function

        ' 模擬撮合立即成交, 故已無可刪的委託
        Public Function CancelOrder(account As String, orderNo As String) As Boolean
            Return GetUser(account) IsNot Nothing AndAlso SimBroker.IsWorking(orderNo)
        End Function

        Public Function GetPositions(account As String) As List(Of BrokerPosition)
            Dim u = GetUser(account)
            If u Is Nothing Then Throw New InvalidOperationException("尚未登入或帳號錯誤：" & account)
            Return SimBroker.GetPositions(u)
        End Function

        Public Function GetMoney(account As String) As BrokerMoney
            Dim u = GetUser(account)
            If u Is Nothing Then Throw New InvalidOperationException("尚未登入或帳號錯誤：" & account)
            Return SimBroker.GetMoney(u)
        End Function

        Friend Function GetUser(account As String) As SimBroker.User
            Dim u = fUser
            If u Is Nothing OrElse u.Account <> account Then Return Nothing
            Return u
        End Function

        ' 回報依序在背景執行緒送出; delayMs 為送出前的網路延遲
        Protected Sub Post(a As Action, Optional delayMs As Integer = 0)
            SyncLock fLock
                fQueue = fQueue.ContinueWith(Sub(t)
                                                 If delayMs > 0 Then Threading.Thread.Sleep(delayMs)
                                                 a()
                                             End Sub)
            End SyncLock
        End Sub
    End Class

    ' The simulated brokers shared by every client object in the process.
    Friend NotInheritable Class SimBroker
        Friend Class User
            Public Key As String
            Public Password As String
            Public Account As String
            Public Realized As Double
            Public ReadOnly Holdings As New Dictionary(Of String, BrokerPosition)(StringComparer.OrdinalIgnoreCase)
        End Class
        Friend Class Fill
            Public Price As Double
            Public Qty As Integer
        End Class

        Private Const StartDeposit As Double = 1000000      ' 模擬帳戶開戶入金
        Private Shared ReadOnly Gate As New Object
        Private Shared ReadOnly Users As New Dictionary(Of String, User)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly LastPrice As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
        Private Shared Seq As Integer
        Private Shared ReadOnly KeptFile As String = KeptPositions.FileOf("BrokerSdks")   ' 未平倉部位: 商品、口數、均價

        Friend Shared Function LogIn(firm As String, id As String, pw As String, ByRef user As User) As String
            user = Nothing
            If String.IsNullOrWhiteSpace(id) OrElse String.IsNullOrEmpty(pw) Then Return "帳號或密碼錯誤"
            id = id.Trim().ToUpperInvariant()
            SyncLock Gate
                Dim key As String = firm & "|" & id
                Dim u As User = Nothing
                If Not Users.TryGetValue(key, u) Then
                    u = New User With {.Key = key, .Password = pw, .Account = MakeAccount(key)}
                    For Each h In LoadKept(u.Account)
                        u.Holdings(h.Symbol) = h
                        If Not LastPrice.ContainsKey(h.Symbol) Then LastPrice(h.Symbol) = h.AvgPrice   ' 啟動後尚未成交的留倉部位以均價計
                    Next
                    Users(key) = u
                ElseIf u.Password <> pw Then
                    Return "帳號或密碼錯誤"
                End If
                user = u
            End SyncLock
            Return ""
        End Function

        ' 7 碼帳號, 由券商與 ID 雜湊而得
        Private Shared Function MakeAccount(key As String) As String
            Dim h As Long = 17
            For Each c In key
                h = (h * 31 + AscW(c)) Mod 1000000007L
            Next
            Return (h Mod 10000000).ToString("0000000")
        End Function

        ' 各券商的商品代碼: 多數為 TXF/MXF/TMF + 月份碼 + 年 (TXFC5), 群益為 TX/MTX/TM + 月份 (MTX12、TM2503)
        Friend Shared Function Multiplier(symbol As String) As Double
            Dim s As String = symbol.ToUpperInvariant()
            If s.StartsWith("TX") Then Return 200
            If s.StartsWith("MX") OrElse s.StartsWith("MTX") Then Return 50
            If s.StartsWith("TM") Then Return 10
            Return 1
        End Function

        Private Shared Function GetLast(symbol As String) As Double
            Dim p As Double
            If LastPrice.TryGetValue(symbol, p) Then Return p
            Return If(Multiplier(symbol) > 1, 20000, 100)   ' 尚無成交時的參考價
        End Function

        ' 收單並撮合, 回傳委託書號 (錯誤時為空字串)
        Friend Shared Function Execute(u As User, symbol As String, side As String, qty As Integer, price As Double, market As Boolean, ByRef fill As Fill) As String
            fill = Nothing
            If String.IsNullOrWhiteSpace(symbol) OrElse qty <= 0 OrElse (side <> "B" AndAlso side <> "S") OrElse price < 0 Then Return ""
            symbol = symbol.Trim()
            SyncLock Gate
                ' 委託書號當日不重複，程式重新啟動後亦然：取當日時刻 (0.1 秒) 與上一號之較大者
                Seq = Math.Max(Seq + 1, CInt(Date.Now.TimeOfDay.Ticks \ 1000000))
                Dim orderNo As String = "S" & Seq.ToString("000000", CultureInfo.InvariantCulture)
                Dim px As Double = If(market, GetLast(symbol), price)
                LastPrice(symbol) = px
                Dim signed As Integer = If(side = "B", qty, -qty)
                Dim h As BrokerPosition = Nothing
                If Not u.Holdings.TryGetValue(symbol, h) Then
                    h = New BrokerPosition With {.Account = u.Account, .Symbol = symbol}
                    u.Holdings(symbol) = h
                End If
                If h.Qty = 0 OrElse Math.Sign(h.Qty) = Math.Sign(signed) Then
                    h.AvgPrice = (h.AvgPrice * Math.Abs(h.Qty) + px * qty) / (Math.Abs(h.Qty) + qty)
                    h.Qty += signed
                Else
                    Dim closed As Integer = Math.Min(Math.Abs(h.Qty), qty)
                    u.Realized += (px - h.AvgPrice) * closed * Math.Sign(h.Qty) * Multiplier(symbol)
                    h.Qty += signed
                    If h.Qty = 0 Then
                        h.AvgPrice = 0
                    ElseIf Math.Sign(h.Qty) = Math.Sign(signed) Then
                        h.AvgPrice = px          ' 反向後剩餘部位以成交價為均價
                    End If
                End If
                If h.Qty = 0 Then u.Holdings.Remove(symbol)
                SaveKept(u)
                fill = New Fill With {.Price = px, .Qty = qty}
                Return orderNo
            End SyncLock
        End Function

        Private Shared Function LoadKept(account As String) As List(Of BrokerPosition)
            Return KeptPositions.Load(KeptFile, account).Select(Function(k) New BrokerPosition With {.Account = account, .Symbol = k.Names(0), .Qty = k.Qty, .AvgPrice = k.AvgPrice}).ToList()
        End Function

        Private Shared Sub SaveKept(u As User)
            KeptPositions.Save(KeptFile, u.Account, u.Holdings.Values.Select(Function(h) New KeptPosition With {.Names = {h.Symbol}, .Qty = h.Qty, .AvgPrice = h.AvgPrice}))
        End Sub

        Friend Shared Function IsWorking(orderNo As String) As Boolean
            Return False
        End Function

        Friend Shared Function GetPositions(u As User) As List(Of BrokerPosition)
            SyncLock Gate
                Return u.Holdings.Values.Select(Function(h) New BrokerPosition With {.Account = h.Account, .Symbol = h.Symbol, .Qty = h.Qty, .AvgPrice = h.AvgPrice}).ToList()
            End SyncLock
        End Function

        Friend Shared Function GetMoney(u As User) As BrokerMoney
            SyncLock Gate
                Dim unreal As Double = u.Holdings.Values.Sum(Function(h) (GetLast(h.Symbol) - h.AvgPrice) * h.Qty * Multiplier(h.Symbol))
                Return New BrokerMoney With {.Equity = StartDeposit + u.Realized + unreal, .Unrealized = unreal, .Realized = u.Realized}
            End SyncLock
        End Function
    End Class
End Namespace

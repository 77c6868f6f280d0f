' Stand-in for the broker SDKs of FenvoDex's other eight brokers: the position-query replies of 群益 and 元大 and the
' callback interface and certificate log-in of 國票 (the .pfx must open with the given password). A stand-in, not a
' broker's library. Replies are computed from the simulated broker's fills (BrokerClient.vb) and written in the text
' formats that FenvoDex's reply parsers read; they arrive on a pool thread.
Imports System.Globalization
Imports System.Text

Namespace BrokerSdks
    ' 群益: 未平倉查詢逐行回覆, 逗號分隔, "##" 為資料結束, "M003" 查無資料, "M999" 查詢錯誤, 海外以 "@@,狀態" 開頭
    Public Class CapitalClient
        Inherits BrokerClient
        Public Event OpenInterestLine(overseas As Boolean, line As String)

        Public Sub New()
            MyBase.New("群益")
        End Sub

        ' 回傳 0 為已送出; 未登入時仍送出, 以 M999 回覆
        Public Function QueryOpenInterest(account As String) As Integer
            Dim u = GetUser(account)
            If u Is Nothing Then
                Post(Sub() RaiseEvent OpenInterestLine(False, "M999,帳號未登入或不存在"))
                Post(Sub() RaiseEvent OpenInterestLine(True, "M999,帳號未登入或不存在"))
                Return 0
            End If
            Dim rows = SimBroker.GetPositions(u)
            Dim inv = CultureInfo.InvariantCulture
            Dim dom = rows.Where(Function(p) Not p.IsOverseas).ToList()
            Dim ovs = rows.Where(Function(p) p.IsOverseas).ToList()
            If dom.Count = 0 Then Post(Sub() RaiseEvent OpenInterestLine(False, "M003,查無未平倉資料"))
            For Each p In dom
                Dim line As String = String.Join(",", "TF", account, p.Symbol, If(p.Qty > 0, "B", "S"), Math.Abs(p.Qty).ToString(inv), "0", p.AvgPrice.ToString(inv))
                Post(Sub() RaiseEvent OpenInterestLine(False, line))
            Next
            Post(Sub() RaiseEvent OpenInterestLine(False, "##"))
            Post(Sub() RaiseEvent OpenInterestLine(True, "@@,0"))
            For Each p In ovs
                Dim parts = p.Symbol.Split("."c)
                Dim line As String = String.Join(",", "OF", account, parts(0), p.Symbol, "", If(p.Qty > 0, "B", "S"), Math.Abs(p.Qty).ToString(inv), "0", p.AvgPrice.ToString(inv))
                Post(Sub() RaiseEvent OpenInterestLine(True, line))
            Next
            Post(Sub() RaiseEvent OpenInterestLine(True, "##"))
            Return 0
        End Function
    End Class

    ' 元大: 未平倉查詢一次回覆一段, 以 "|" 分隔的 key=value; 國內每筆 34 欄, 海外每筆 13 欄
    Public Class YuantaClient
        Inherits BrokerClient
        Public Event DomesticOpenInterest(text As String)
        Public Event OverseasOpenInterest(text As String)

        Public Sub New()
            MyBase.New("元大")
        End Sub

        ' 回傳 1 為受理
        Public Function QueryOpenInterest(account As String) As Integer
            Dim u = GetUser(account)
            If u Is Nothing Then
                Post(Sub() RaiseEvent DomesticOpenInterest("ResultCode=9|Account=" & account & "|Msg=帳號未登入"))
                Post(Sub() RaiseEvent OverseasOpenInterest("ResultCode=9|Account=" & account & "|Msg=帳號未登入"))
                Return 1
            End If
            Dim inv = CultureInfo.InvariantCulture
            Dim rows = SimBroker.GetPositions(u)
            Dim dom = rows.Where(Function(p) Not p.IsOverseas).ToList()
            Dim ovs = rows.Where(Function(p) p.IsOverseas).ToList()
            Dim sb As New StringBuilder("ResultCode=0|Account=" & account & "|Count(" & dom.Count & ")")
            For Each p In dom
                For i = 0 To 33
                    Dim v As String
                    Select Case i
                        Case 0 : v = "Symbol=" & p.Symbol
                        Case 12 : v = "BuyLots=" & Math.Max(p.Qty, 0).ToString(inv)
                        Case 13 : v = "SellLots=" & Math.Max(-p.Qty, 0).ToString(inv)
                        Case 14 : v = "BuyPrice=" & If(p.Qty > 0, p.AvgPrice, 0).ToString(inv)
                        Case 15 : v = "SellPrice=" & If(p.Qty < 0, p.AvgPrice, 0).ToString(inv)
                        Case Else : v = "F" & i & "="
                    End Select
                    sb.Append("|").Append(v)
                Next
            Next
            Dim domText As String = sb.ToString()
            sb = New StringBuilder("ResultCode=0|Account=" & account & "|Msg=|Market=OF|Count=" & ovs.Count & "|F5=|F6=")
            For Each p In ovs
                For i = 0 To 12
                    Dim v As String
                    Select Case i
                        Case 0 : v = "Symbol=" & p.Symbol
                        Case 4 : v = "BS=" & If(p.Qty > 0, "B", "S")
                        Case 5 : v = "Qty=" & Math.Abs(p.Qty).ToString(inv)
                        Case 7 : v = "Price=" & p.AvgPrice.ToString(inv)
                        Case Else : v = "F" & i & "="
                    End Select
                    sb.Append("|").Append(v)
                Next
            Next
            Dim ovsText As String = sb.ToString()
            Post(Sub() RaiseEvent DomesticOpenInterest(domText))
            Post(Sub() RaiseEvent OverseasOpenInterest(ovsText))
            Return 1
        End Function
    End Class

    ' 國票: 商品資料與對帳單查詢經由登記的回呼送回; 委託與成交回報為 ChrW(31) 分隔的 key=value (DSV)
    Public Class ZALREREXClient
        Inherits BrokerClient
        Public Const BrokerEx As String = "9A00"
        Public Event OrderDsv(dsv As String)
        Public Event DealDsv(dsv As String)
        Private fCommodityCallback As [Delegate]
        Private fAccountingCallback As [Delegate]

        Public Sub New()
            MyBase.New("國票")
            AddHandler OrderReport, AddressOf ToOrderDsv
            AddHandler FillReport, AddressOf ToDealDsv
        End Sub

        ' 國票登入須附憑證: 以所給密碼開啟 .pfx, 開不了時拒絕登入
        Public Overloads Function Login(id As String, password As String, certPath As String, certPassword As String) As String
            If String.IsNullOrWhiteSpace(certPath) OrElse Not IO.File.Exists(certPath) Then Return "憑證檔案不存在：" & certPath
            Try
                Using cert As New Security.Cryptography.X509Certificates.X509Certificate2(certPath, certPassword)
                End Using
            Catch ex As Exception
                Return "憑證無法開啟(密碼或格式錯誤)"
            End Try
            Return Login(id, password)
        End Function

        ' commodityCallback: (exchange, commodityType, category, commodityID, commodityName, tickAmount, tickPoint,
        ' denominator, priceMultipler, eTime, cTime, underlying, currency)
        ' accountingCallback: (accountingCategory, requestSerial, ivacno, symbol, resultCode, data)
        Public Sub RegisterCallbacks(commodityCallback As [Delegate], accountingCallback As [Delegate])
            fCommodityCallback = commodityCallback
            fAccountingCallback = accountingCallback
        End Sub

        ' 送出國內期貨商品檔 (以登記的回呼逐筆送回)
        Public Sub RequestCommodities()
            Dim cb = fCommodityCallback
            If cb Is Nothing Then Return
            For Each c In {({"TXF", "臺股期貨", 200.0}), ({"MXF", "小型臺指", 50.0}), ({"TMF", "微型臺指", 10.0})}
                Dim id As String = c(0), name As String = c(1), mult As Double = c(2)
                Post(Sub() cb.DynamicInvoke("TAIFEX", "F", "IDX", id, name, 1.0, mult, 1, mult, "13:45", "08:45", "TXO", "NTD"))
            Next
        End Sub

        ' 對帳單查詢: "OpenInterest" 每筆部位一次 (data = 買賣別,口數,均價), 之後以 resultCode "0001" 結束;
        ' "Equity" 一次 (data = 權益數,未平倉損益,已實現損益); 未登入時 resultCode "9999"
        Public Function QueryAccounting(category As String, requestSerial As String, account As String) As Boolean
            Dim cb = fAccountingCallback
            If cb Is Nothing Then Return False
            Dim u = GetUser(account)
            Dim inv = CultureInfo.InvariantCulture
            If u Is Nothing Then
                Post(Sub() cb.DynamicInvoke(category, requestSerial, account, "", "9999", "帳號未登入"))
                Return True
            End If
            Select Case category
                Case "OpenInterest"
                    For Each p In SimBroker.GetPositions(u)
                        Dim data As String = String.Join(",", If(p.Qty > 0, "B", "S"), Math.Abs(p.Qty).ToString(inv), p.AvgPrice.ToString(inv))
                        Dim symbol As String = p.Symbol
                        Post(Sub() cb.DynamicInvoke(category, requestSerial, account, symbol, "0000", data))
                    Next
                    Post(Sub() cb.DynamicInvoke(category, requestSerial, account, "", "0001", ""))
                Case "Equity"
                    Dim m = SimBroker.GetMoney(u)
                    Dim data As String = String.Join(",", m.Equity.ToString(inv), m.Unrealized.ToString(inv), m.Realized.ToString(inv))
                    Post(Sub() cb.DynamicInvoke(category, requestSerial, account, "", "0000", data))
                Case Else
                    Post(Sub() cb.DynamicInvoke(category, requestSerial, account, "", "9998", "不支援的對帳單類別"))
            End Select
            Return True
        End Function

        Private Sub ToOrderDsv(account As String, orderNo As String, symbol As String, side As String, priceType As String, price As Double, qty As Integer, status As String, message As String)
            Dim d As Char = ChrW(31)
            RaiseEvent OrderDsv(String.Join(d, "Type=OrderBase", "Acno=" & account, "BrokerEx=" & BrokerEx, "Exchange=TAIFEX", "Symbol=" & symbol,
                "OrderNo=" & orderNo, "OrderID=" & If(orderNo = "", Guid.NewGuid.ToString("N"), orderNo), "Side=" & If(side = "B", "Buy", "Sell"), "Qty=" & qty, "Leaves=" & If(status = "成功", qty, 0),
                "CumQty=0", "Status=" & If(status = "成功", "Working", "Rejected"), "OrderType=" & If(priceType = "MKT", "Market", "Limit"),
                "OrderPrice=" & price.ToString("F8"), "TIF=" & If(priceType = "MKT", "IOC", "ROD"), "Message=" & message, "UniqueKey=" & Guid.NewGuid.ToString("N").ToUpper))
        End Sub

        Private Sub ToDealDsv(account As String, orderNo As String, symbol As String, side As String, fillPrice As Double, fillQty As Integer)
            Dim d As Char = ChrW(31)
            RaiseEvent DealDsv(String.Join(d, "Type=DealReport", "Acno=" & account, "BrokerEx=" & BrokerEx, "Exchange=TAIFEX", "Symbol=" & symbol,
                "OrderNo=" & orderNo, "TransID=" & orderNo & "-1", "Side=" & If(side = "B", "Buy", "Sell"), "MatchQty=" & fillQty,
                "MatchPrice=" & fillPrice.ToString("F8"), "MatchTime=" & Date.Now.ToString("yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture)))
        End Sub
    End Class
End Namespace

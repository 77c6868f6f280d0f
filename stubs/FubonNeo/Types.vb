' Stand-in for the 富邦 futures/options SDK (FubonNeo.Sdk): its data types and enums. A stand-in, not the broker's library.
' Only the members that FenvoDex's API_FubonNeo calls. ToString() of each data type is one plain line:
'   TypeName { field = value, field = value, ... }
' values never hold ", " or " = "; Nothing is written as an empty value, Booleans as true/false, numbers in invariant culture.
Imports System.Globalization
Imports System.Text

Namespace FubonNeo.Sdk
    Public Enum BsAction
        Buy
        Sell
    End Enum
    Public Enum CallPut
        [Call]
        Put
    End Enum
    Public Enum FutOptMarketType
        Future
        [Option]
        FutureNight
        OptionNight
    End Enum
    Public Enum FutOptPriceType
        Limit
        Market
        RangeMarket
    End Enum
    Public Enum TimeInForce
        ROD
        FOK
        IOC
    End Enum
    ' 2 = 自動 (新/平由交易所判斷), 3 = 當沖
    Public Enum FutOptOrderType
        [New] = 0
        Close = 1
        Auto = 2
        DayTrade = 3
    End Enum

    Friend Module TextLine
        Friend Function Line(name As String, ParamArray pairs As Object()) As String
            Dim sb As New StringBuilder(name & " { ")
            For i As Integer = 0 To pairs.Length - 1 Step 2
                If i > 0 Then sb.Append(", ")
                sb.Append(pairs(i)).Append(" = ").Append(Value(pairs(i + 1)))
            Next
            Return sb.Append(" }").ToString()
        End Function
        Private Function Value(v As Object) As String
            If v Is Nothing Then Return ""
            If TypeOf v Is Boolean Then Return If(CBool(v), "true", "false")
            Dim f = TryCast(v, IFormattable)
            Dim s As String = If(f IsNot Nothing AndAlso Not TypeOf v Is [Enum], f.ToString(Nothing, CultureInfo.InvariantCulture), v.ToString())
            Return s.Replace(", ", "，").Replace(" = ", "＝")
        End Function
    End Module

    Public Class Account
        Public Property name As String
        Public Property branchNo As String
        Public Property account As String
        Public Property accountType As String
        Public Sub Deconstruct(ByRef name As String, ByRef branchNo As String, ByRef account As String, ByRef accountType As String)
            name = Me.name : branchNo = Me.branchNo : account = Me.account : accountType = Me.accountType
        End Sub
        Public Overrides Function ToString() As String
            Return Line("Account", "name", name, "branchNo", branchNo, "account", account, "accountType", accountType)
        End Function
    End Class

    ' 委託單 (單式; 第二腳 buySellLeg2/symbolLeg2 為複式單用，本模擬不受理)
    Public Class FutOptOrder
        Public Property buySell As BsAction
        Public Property symbol As String
        Public Property buySellLeg2 As BsAction?
        Public Property symbolLeg2 As String
        Public Property price As String
        Public Property lot As Integer
        Public Property marketType As FutOptMarketType
        Public Property priceType As FutOptPriceType
        Public Property timeInForce As TimeInForce
        Public Property orderType As FutOptOrderType
        Public Property userDef As String
        Public Sub New(buySell As BsAction, symbol As String, buySellLeg2 As BsAction?, symbolLeg2 As String, price As String, lot As Integer,
                       marketType As FutOptMarketType, priceType As FutOptPriceType, timeInForce As TimeInForce, orderType As FutOptOrderType, userDef As String)
            Me.buySell = buySell : Me.symbol = symbol : Me.buySellLeg2 = buySellLeg2 : Me.symbolLeg2 = symbolLeg2 : Me.price = price : Me.lot = lot
            Me.marketType = marketType : Me.priceType = priceType : Me.timeInForce = timeInForce : Me.orderType = orderType : Me.userDef = userDef
        End Sub
        Public Overrides Function ToString() As String
            Return Line("FutOptOrder", "buySell", buySell, "symbol", symbol, "buySellLeg2", buySellLeg2, "symbolLeg2", symbolLeg2, "price", price, "lot", lot,
                        "marketType", marketType, "priceType", priceType, "timeInForce", timeInForce, "orderType", orderType, "userDef", userDef)
        End Function
    End Class

    ' 委託改動紀錄一筆
    Public Class FutOptOrderDetail
        Public Property functionType As Integer?
        Public Property modifiedTime As String
        Public Property beforeLot As Integer?
        Public Property afterLot As Integer?
        Public Property beforePrice As Double?
        Public Property afterPrice As Double?
        Public Property errorMessage As String
        Public Overrides Function ToString() As String
            Return Line("FutOptOrderDetail", "functionType", functionType, "modifiedTime", modifiedTime, "beforeLot", beforeLot, "afterLot", afterLot,
                        "beforePrice", beforePrice, "afterPrice", afterPrice, "errorMessage", errorMessage)
        End Function
    End Class

    ' 委託結果. status: 0 委託中, 10 預約單, 30 刪單, 50 完全成交, 90 失敗. functionType: 0 新單, 10 刪單
    Public Class FutOptOrderResult
        Public Property functionType As Integer?
        Public Property [date] As String
        Public Property seqNo As String
        Public Property branchNo As String
        Public Property account As String
        Public Property orderNo As String
        Public Property assetType As Integer?
        Public Property market As String
        Public Property marketType As FutOptMarketType?
        Public Property symbol As String
        Public Property unit As Integer?
        Public Property currency As String
        Public Property expiryDate As String
        Public Property strikePrice As Double?
        Public Property callPut As CallPut?
        Public Property buySell As BsAction?
        Public Property symbolLeg2 As String
        Public Property expiryDateLeg2 As String
        Public Property strikePriceLeg2 As Double?
        Public Property callPutLeg2 As CallPut?
        Public Property buySellLeg2 As BsAction?
        Public Property priceType As FutOptPriceType?
        Public Property price As Double?
        Public Property filledPrice As Double?
        Public Property lot As Integer?
        Public Property afterLot As Integer?
        Public Property timeInForce As TimeInForce?
        Public Property orderType As FutOptOrderType?
        Public Property status As Integer?
        Public Property isPreOrder As Boolean
        Public Property errorMessage As String
        Public Property filledLot As Integer?
        Public Property filledMoney As Double?
        Public Property beforeLot As Integer?
        Public Property beforePrice As Double?
        Public Property userDef As String
        Public Property lastTime As String
        Public Property memo As String
        Public Property details As List(Of FutOptOrderDetail)

        Public Sub New(functionType As Integer?, [date] As String, seqNo As String, branchNo As String, account As String, orderNo As String,
                       assetType As Integer?, market As String, marketType As FutOptMarketType?, symbol As String, unit As Integer?, currency As String,
                       expiryDate As String, strikePrice As Double?, callPut As CallPut?, buySell As BsAction?, symbolLeg2 As String,
                       expiryDateLeg2 As String, strikePriceLeg2 As Double?, callPutLeg2 As CallPut?, buySellLeg2 As BsAction?,
                       priceType As FutOptPriceType?, price As Double?, filledPrice As Double?, lot As Integer?, afterLot As Integer?,
                       timeInForce As TimeInForce?, orderType As FutOptOrderType?, status As Integer?, isPreOrder As Boolean, errorMessage As String,
                       filledLot As Integer?, filledMoney As Double?, beforeLot As Integer?, beforePrice As Double?, userDef As String,
                       lastTime As String, memo As String, details As List(Of FutOptOrderDetail))
            Me.functionType = functionType : Me.date = [date] : Me.seqNo = seqNo : Me.branchNo = branchNo : Me.account = account : Me.orderNo = orderNo
            Me.assetType = assetType : Me.market = market : Me.marketType = marketType : Me.symbol = symbol : Me.unit = unit : Me.currency = currency
            Me.expiryDate = expiryDate : Me.strikePrice = strikePrice : Me.callPut = callPut : Me.buySell = buySell : Me.symbolLeg2 = symbolLeg2
            Me.expiryDateLeg2 = expiryDateLeg2 : Me.strikePriceLeg2 = strikePriceLeg2 : Me.callPutLeg2 = callPutLeg2 : Me.buySellLeg2 = buySellLeg2
            Me.priceType = priceType : Me.price = price : Me.filledPrice = filledPrice : Me.lot = lot : Me.afterLot = afterLot
            Me.timeInForce = timeInForce : Me.orderType = orderType : Me.status = status : Me.isPreOrder = isPreOrder : Me.errorMessage = errorMessage
            Me.filledLot = filledLot : Me.filledMoney = filledMoney : Me.beforeLot = beforeLot : Me.beforePrice = beforePrice : Me.userDef = userDef
            Me.lastTime = lastTime : Me.memo = memo : Me.details = details
        End Sub

        Public Overrides Function ToString() As String
            Return Line("FutOptOrderResult", "functionType", functionType, "date", [date], "seqNo", seqNo, "branchNo", branchNo, "account", account,
                        "orderNo", orderNo, "assetType", assetType, "market", market, "marketType", marketType, "symbol", symbol, "unit", unit,
                        "currency", currency, "expiryDate", expiryDate, "strikePrice", strikePrice, "callPut", callPut, "buySell", buySell,
                        "symbolLeg2", symbolLeg2, "expiryDateLeg2", expiryDateLeg2, "strikePriceLeg2", strikePriceLeg2, "callPutLeg2", callPutLeg2,
                        "buySellLeg2", buySellLeg2, "priceType", priceType, "price", price, "filledPrice", filledPrice, "lot", lot, "afterLot", afterLot,
                        "timeInForce", timeInForce, "orderType", orderType, "status", status, "isPreOrder", isPreOrder, "errorMessage", errorMessage,
                        "filledLot", filledLot, "filledMoney", filledMoney, "beforeLot", beforeLot, "beforePrice", beforePrice, "userDef", userDef,
                        "lastTime", lastTime, "memo", memo)
        End Function

        Friend Function Copy() As FutOptOrderResult
            Return DirectCast(MemberwiseClone(), FutOptOrderResult)
        End Function
    End Class

    ' 成交回報
    Public Class FutOptFilledData
        Public Property [date] As String
        Public Property branchNo As String
        Public Property account As String
        Public Property seqNo As String
        Public Property orderNo As String
        Public Property symbol As String
        Public Property expiryDate As String
        Public Property buySell As BsAction
        Public Property filledNo As String
        Public Property filledPrice As Double
        Public Property filledLot As Integer
        Public Property filledAvgPrice As Double
        Public Property filledTime As String
        Public Property userDef As String
        Public Overrides Function ToString() As String
            Return Line("FutOptFilledData", "date", [date], "branchNo", branchNo, "account", account, "seqNo", seqNo, "orderNo", orderNo,
                        "symbol", symbol, "expiryDate", expiryDate, "buySell", buySell, "filledNo", filledNo, "filledPrice", filledPrice,
                        "filledLot", filledLot, "filledAvgPrice", filledAvgPrice, "filledTime", filledTime, "userDef", userDef)
        End Function
    End Class

    ' 未平倉部位
    Public Class Position
        Public Property [date] As String
        Public Property branchNo As String
        Public Property account As String
        Public Property symbol As String
        Public Property expiryDate As String
        Public Property buySell As BsAction
        Public Property price As Double           ' 均價
        Public Property lot As Integer
        Public Property tradableLot As Integer
        Public Property positionKind As String
        Public Property currency As String
        Public Overrides Function ToString() As String
            Return Line("Position", "date", [date], "branchNo", branchNo, "account", account, "symbol", symbol, "expiryDate", expiryDate,
                        "buySell", buySell, "price", price, "lot", lot, "tradableLot", tradableLot, "positionKind", positionKind, "currency", currency)
        End Function
    End Class

    ' 權益數 (一幣別一筆)
    Public Class MarginEquity
        Public Property [date] As String
        Public Property branchNo As String
        Public Property account As String
        Public Property currency As String
        Public Property yesterdayBalance As Double
        Public Property todayBalance As Double
        Public Property initialMargin As Double
        Public Property availableMargin As Double
        Public Property futRealizedPnl As Double
        Public Property futUnrealizedPnl As Double
        Public Overrides Function ToString() As String
            Return Line("MarginEquity", "date", [date], "branchNo", branchNo, "account", account, "currency", currency,
                        "yesterdayBalance", yesterdayBalance, "todayBalance", todayBalance, "initialMargin", initialMargin,
                        "availableMargin", availableMargin, "futRealizedPnl", futRealizedPnl, "futUnrealizedPnl", futUnrealizedPnl)
        End Function
    End Class

    ' 回應: isSuccess / message / data, Deconstruct(isSuccess, data, message)
    Public Class Response(Of T)
        Public Property isSuccess As Boolean
        Public Property message As String
        Public Property data As T
        Public Sub New(isSuccess As Boolean, data As T, message As String)
            Me.isSuccess = isSuccess : Me.data = data : Me.message = message
        End Sub
        Public Sub Deconstruct(ByRef isSuccess As Boolean?, ByRef data As T, ByRef message As String)
            isSuccess = Me.isSuccess : data = Me.data : message = Me.message
        End Sub
        Public Overrides Function ToString() As String
            ' data 原樣寫出 (清單寫成 [a, b])
            Dim list = TryCast(data, IEnumerable(Of Object))
            Dim d As String = If(list IsNot Nothing, "[" & String.Join(", ", list) & "]", If(data Is Nothing, "", data.ToString()))
            Dim head As String = Line(Me.GetType().Name, "isSuccess", isSuccess, "message", message)
            Return head.Substring(0, head.Length - 2) & ", data = " & d & " }"
        End Function
    End Class

    Public Class LoginResponse : Inherits Response(Of List(Of Account))
        Public Sub New(isSuccess As Boolean, data As List(Of Account), message As String)
            MyBase.New(isSuccess, data, message)
        End Sub
    End Class
    Public Class FutOptOrderResponse : Inherits Response(Of FutOptOrderResult)
        Public Sub New(isSuccess As Boolean, data As FutOptOrderResult, message As String)
            MyBase.New(isSuccess, data, message)
        End Sub
    End Class
    Public Class VecFutOptOrderResponse : Inherits Response(Of List(Of FutOptOrderResult))
        Public Sub New(isSuccess As Boolean, data As List(Of FutOptOrderResult), message As String)
            MyBase.New(isSuccess, data, message)
        End Sub
    End Class
    Public Class VecPositionResponse : Inherits Response(Of List(Of Position))
        Public Sub New(isSuccess As Boolean, data As List(Of Position), message As String)
            MyBase.New(isSuccess, data, message)
        End Sub
    End Class
    Public Class VecMarginEquityResponse : Inherits Response(Of List(Of MarginEquity))
        Public Sub New(isSuccess As Boolean, data As List(Of MarginEquity), message As String)
            MyBase.New(isSuccess, data, message)
        End Sub
    End Class
End Namespace

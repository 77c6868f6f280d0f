' Represents a listed, OTC or emerging security, built either from a comma-separated record or
' from explicit values. Its exchange is always TWSE, and its product ID is the short ID with a
' "TWSE." prefix. The record constructor maps numeric and letter codes to market, security type
' and day-trade notation. CreateOddLotCommodity derives a companion odd-lot Stock through
' DeepClone and caches it in OddLot, and QuoteID strips the odd-lot marker back off.
Imports FenvoDex.ZALREREXFoundation.Quotes

Namespace ZALREREXFoundation.Commodities

    Public Class Stock
        Inherits Commodity

        Public Const TWSE As String = "TWSE"
        Public Const OTC As String = "OTC"
        Public Const APGWTWSE As String = "APGWTWSE"
        Public Const SpeedyTWSE As String = "SpeedyTWSE"

        Protected _market As StockMarket = StockMarket.Undefine
        Protected _stockType As StockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.Undefine
        ''' <summary>
        ''' Defaults to 1000, and LotSize also reports 1000 whenever this holds zero or less, e.g.
        ''' after a failed parse.
        ''' </summary>
        Protected _lotSize As Integer = 1000
        Protected _category As String = String.Empty
        Protected _dayTrade As DayTradeNotation = DayTradeNotation.None

        Public ReadOnly Property Market As StockMarket
            Get
                Return _market
            End Get
        End Property

        Public ReadOnly Property StockType As StockType
            Get
                Return _stockType
            End Get
        End Property

        Public Overrides ReadOnly Property LotSize As Integer
            Get
                Return If(_lotSize <= 0, 1000, _lotSize)
            End Get
        End Property

        Public ReadOnly Property Category As String
            Get
                Return _category
            End Get
        End Property

        Public ReadOnly Property DayTrade As DayTradeNotation
            Get
                Return _dayTrade
            End Get
        End Property

        Public Overrides ReadOnly Property Type As CommodityType
            Get
                Return CommodityType.Stock
            End Get
        End Property

        ''' <summary>
        ''' Caches the odd-lot companion; an odd-lot instance points to itself here.
        ''' </summary>
        Public Property OddLot As Stock = Nothing

        Public Overrides ReadOnly Property QuoteID As String
            Get
                ' Odd-lot short IDs carry a trailing "$" added by CreateOddLotCommodity, so
                ' "1234$" quotes as "1234".
                Return If(IsOddLot, _shortID.Substring(0, _shortID.Length - 1), _shortID)
            End Get
        End Property

        Public Sub New(str As String)
            _exchange = TWSE
            Me.SpreadType = FenvoDex.ZALREREXFoundation.Commodities.SpreadType.iSingle
            ' Blank input, or fewer than eight comma-separated fields, leaves only the exchange
            ' and spread type set.
            If String.IsNullOrWhiteSpace(str) Then Return
            Dim fields As String() = str.Split(New Char() {","c})
            If fields.Length < 8 Then Return
            _shortID = fields(2)
            _productID = TWSEProductIDFromShortID(_shortID)
            _name = fields(3)
            _shortName = fields(4)
            ' A non-numeric lot size makes TryParse store 0, which LotSize then reports as 1000.
            Integer.TryParse(fields(5), _lotSize)
            _category = fields(6)
            ' "X" means Both, "Y" means BuyFirst, and anything else means None.
            _dayTrade = If(fields(7) = "X", DayTradeNotation.Both, If(fields(7) = "Y", DayTradeNotation.BuyFirst, DayTradeNotation.None))

            ' Unlisted market codes leave the market Undefine.
            Select Case fields(0)
                Case "5", "0"
                    _market = StockMarket.Listed
                Case "6", "1"
                    _market = StockMarket.OTC
                Case "4"
                    _market = StockMarket.Emerging
            End Select

            Select Case fields(1)
                Case "0"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.SuspendTrading
                Case "1"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.Type1
                Case "2"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.Type2
                Case "3"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.FullCashDelivery
                Case "4"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.Fund
                Case "5"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.ConvertibleCorporateBonds
                Case "6"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.Warrants
                Case "7"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.TDR
                Case "8"
                    ' Code "8" is split by ID length: 4 characters gives ForeignShares and 5 gives
                    ' ForeignBonds. Any other length leaves the type Undefine.
                    If _shortID.Length = 4 Then
                        _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.ForeignShares
                    ElseIf _shortID.Length = 5 Then
                        _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.ForeignBonds
                    End If
                Case "9"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.BeneficiaryCertification
                Case "A"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.ForeignWarrants
                Case "Z"
                    _stockType = FenvoDex.ZALREREXFoundation.Commodities.StockType.OTC
            End Select
        End Sub

        Public Sub New(stockMarket As StockMarket, stockType As StockType, shortID As String, chineseName As String, lotSize As Integer, category As String, dayTradeNotation As DayTradeNotation)
            _exchange = TWSE
            Me.SpreadType = FenvoDex.ZALREREXFoundation.Commodities.SpreadType.iSingle
            _market = stockMarket
            _stockType = stockType
            _shortID = shortID
            _productID = TWSEProductIDFromShortID(shortID)
            _name = chineseName
            _shortName = chineseName
            _lotSize = lotSize
            _category = category
            _dayTrade = dayTradeNotation
        End Sub

        ''' <summary>
        ''' Returns the cached companion when one exists, so repeated calls yield the same instance.
        ''' Calling it on an odd-lot Stock returns that Stock itself.
        ''' </summary>
        Public Function CreateOddLotCommodity() As Stock
            If OddLot IsNot Nothing Then
                Return OddLot
            Else
                OddLot = DeepClone()
                If OddLot IsNot Nothing Then
                    OddLot._shortID = _shortID & "$"
                    OddLot._productID = TWSEProductIDFromShortID(OddLot._shortID)
                    OddLot._name = _name & "零股"
                    OddLot._shortName = _shortName & "零股"
                    ' The odd-lot copy gets a "$" ID suffix, a 零股 name suffix and no day trading,
                    ' and keeps the other cloned values.
                    OddLot._dayTrade = DayTradeNotation.None
                    OddLot.IsOddLot = True
                    OddLot.OddLot = OddLot
                End If
                Return OddLot
            End If
        End Function

        Public Function DeepClone() As Stock
            Dim clone As Stock = TryCast(MemberwiseClone(), Stock)
            If clone IsNot Nothing Then
                ' MemberwiseClone would leave the clone sharing the original's depth arrays. Fresh
                ' 10-element arrays keep the two instances' bid/ask updates apart, while other
                ' reference fields stay shared.
                clone._bid = New Double(9) {}
                clone._bidVolume = New Integer(9) {}
                clone._ask = New Double(9) {}
                clone._askVolume = New Integer(9) {}
            End If
            Return clone
        End Function

        Public Shared Function TWSEProductIDFromShortID(shortID As String) As String
            ' A null or empty ID becomes "??" and others are trimmed; an existing "TWSE." prefix
            ' is not doubled.
            shortID = If(String.IsNullOrEmpty(shortID), "??", shortID.Trim)
            Return If(shortID.StartsWith("TWSE."), shortID, "TWSE." & shortID)
        End Function

        Public Overrides Function ToString() As String
            Return _shortID & "  " & _name
        End Function

    End Class

End Namespace

' Holds one instrument's identity and live quote, and converts that quote to and from delimited
' key=value text. The quote covers reference and limit prices, open/high/low, last trade, best
' bid/ask and a ten-slot order book. Values arrive either through the property setters, where
' setting Last also maintains open, high and low, or in bulk through UpdateFromDictionary and
' UpdateOrderBookFromDictionary, which write the fields directly. ToDSV produces the same keys
' those methods read. Whether the instrument is a spread leg decides how "no value" is held: NaN
' for spreads, zero otherwise. Changing SpreadType wipes the quote through ResetQuote, so it must
' be set before data is loaded.
Namespace ZALREREXFoundation.Commodities
Public Class Commodity
    ''' <summary>
    ''' ASCII unit separator (code 31), placed between the key=value fields that ToDSV writes; it is
    ''' a control character rather than a digit, letter or punctuation mark used in the formatted
    ''' values.
    ''' </summary>
    Public Const Delimiter As Char = Chr(31)

    ' ** 宣告共用的屬性
    Protected _exchange As String = String.Empty '市場別
    Protected _shortID As String = String.Empty '報價機代號
    Protected _productID As String = String.Empty '商品代號(X20, BTC)
    Protected _name As String = String.Empty '商品名稱
    Protected _shortName As String = String.Empty '報價機簡稱
    ''' <summary>
    ''' Defaults to iSingle, which IsSpread treats as a plain instrument, so a new instance holds
    ''' empty prices as 0 rather than NaN.
    ''' </summary>
    Protected _spreadType As SpreadType = SpreadType.iSingle '價差類型

    ''' <summary>
    ''' Becomes True the first time QuoteDenominator is assigned, directly or through DecimalPlace,
    ''' and nothing in this class sets it back to False.
    ''' </summary>
    Protected _isDenominatorSet As Boolean = False
    ''' <summary>
    ''' Scale factor kept in step with DecimalPlace as 10 to the power of the places; it starts at 1
    ''' to match zero decimals.
    ''' </summary>
    Protected _quoteDenominator As Integer = 1
    Protected _decimalPlace As Integer = 0
    ''' <summary>
    ''' Fixed-point format string used for every price in ToDSV; DecimalPlace rewrites it, e.g. 2
    ''' gives F2 so 12.5 is written as 12.50.
    ''' </summary>
    Protected _doubleFormat As String = "F0"

    Protected _ref As Double = 0 '參考價
    Protected _ceiling As Double = 0 '漲停
    Protected _floor As Double = 0 '跌停
    ''' <summary>
    ''' Free text that is stored and written back by ToDSV without any parsing.
    ''' </summary>
    Protected _quoteTime As String = "00.00:00" '更新時間
    Protected _open As Double = 0 '當日開盤價
    Protected _high As Double = 0 '當日最高價
    Protected _low As Double = 0 '當日最低價
    Protected _last As Double = 0 '最近成交價
    Protected _size As Integer = 0 '最近成交量
    Protected _volume As Integer = 0 '累積成交量
    Protected _buyPrice As Double = 0 '買價
    Protected _buyVolume As Integer = 0 '買價量
    Protected _sellPrice As Double = 0 '賣價
    Protected _sellVolume As Integer = 0 '賣價量
    ''' <summary>
    ''' Declared with upper bound 9, so each book array has ten slots; ResetQuote clears all ten,
    ''' while ToDSV and UpdateOrderBookFromDictionary only use indexes 0 to 4 (levels 1 to 5).
    ''' </summary>
    Protected _bid(9) As Double
    Protected _bidVolume(9) As Integer
    Protected _ask(9) As Double
    Protected _askVolume(9) As Integer
    ''' <summary>
    ''' Both serial counters are stored exactly as assigned; nothing in this class increments them.
    ''' </summary>
    Protected _updateSerial As Integer = 0
    Protected _orderBookUpdateSerial As Integer = 0
    ''' <summary>
    ''' When True, the Last setter stores the trade price without deriving open, high or low.
    ''' </summary>
    Protected _isSimulate As Boolean = False 'Simulate
    Protected _isSpread As Boolean = False
    ' ** 宣告共用的屬性
    Public Property QuoteState As String = String.Empty
    Public Property State1 As Integer = 0
    Public Property State2 As Integer = 0

    Public Property Time1 As String = String.Empty

    Public Property Time2 As String = String.Empty


    ' ** 宣告共用的屬性 End

    Public ReadOnly Property Exchange As String
        Get
            Return _exchange
        End Get
    End Property
    Public ReadOnly Property ShortID As String
        Get
            Return _shortID
        End Get
    End Property
    Public ReadOnly Property ProductID As String
        Get
            Return _productID
        End Get
    End Property
    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property
    Public ReadOnly Property ShortName As String
        Get
            Return _shortName
        End Get
    End Property

    ''' <summary>
    ''' In this class the value is Undefine, which ToDSV writes both as the Type value and as the
    ''' key of the ID field; an override returning Stock, Futures or Option selects the other labels
    ''' in ToDSV.
    ''' </summary>
    Public Overridable ReadOnly Property Type As CommodityType
        Get
            Return CommodityType.Undefine
        End Get
    End Property
    Public ReadOnly Property IsOverseas As Boolean
        Get
            ' Any value other than the two listed exchange codes counts as overseas, including the
            ' default empty exchange string.
            Return _exchange <> "TAIFEX" AndAlso _exchange <> "TWSE"
        End Get
    End Property
    Public ReadOnly Property IsSpread As Boolean
        Get
            ' Only the two leg values count as a spread; iSingle and any other SpreadType value
            ' give a plain instrument.
            Return _spreadType = SpreadType.Leg1 OrElse _spreadType = SpreadType.Leg2
        End Get
    End Property
    Public Property SpreadType As SpreadType
        Get
            Return _spreadType
        End Get
        Set(value As SpreadType)
            ' The reset runs only on a real change, and only after the new value is stored, so
            ' ResetQuote picks NaN or 0 for the new kind; e.g. switching iSingle to Leg1 turns
            ' every price into NaN and every volume into 0.
            If _spreadType <> value Then
                _spreadType = value
                ResetQuote()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Overridable; in this class the quote key is simply the short ID.
    ''' </summary>
    Public Overridable ReadOnly Property QuoteID As String
        Get
            Return _shortID
        End Get
    End Property
    ''' <summary>
    ''' Overridable; in this class every instrument trades in units of 1.
    ''' </summary>
    Public Overridable ReadOnly Property LotSize As Integer
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property IsDenominatorSet As Boolean
        Get
            Return _isDenominatorSet
        End Get
    End Property
    Public Property DecimalPlace As Integer
        Get
            Return _decimalPlace
        End Get
        Set(value As Integer)
            ' The places, the format string and the denominator are kept together, e.g. 3 gives F3
            ' and 1000; going through the QuoteDenominator setter also marks the denominator as
            ' set.
            _decimalPlace = value
            _doubleFormat = "F" & value
            ' CInt rounds the Double power, so 10 ^ 2 gives exactly 100; a negative value gives 0,
            ' and 10 or more exceeds the Integer range, so CInt throws an OverflowException.
            QuoteDenominator = CInt(10 ^ value)
        End Set
    End Property
    Public Property QuoteDenominator As Integer
        Get
            Return _quoteDenominator
        End Get
        Set(value As Integer)
            ' Assigning here directly leaves DecimalPlace and the format string as they were, so
            ' the two can differ when only this setter is used.
            _quoteDenominator = value
            _isDenominatorSet = True
        End Set
    End Property

    Public Property Ref As Double
        Get
            Return _ref
        End Get
        Set(value As Double)
            _ref = value
        End Set
    End Property
    Public Property Ceiling As Double
        Get
            Return _ceiling
        End Get
        Set(value As Double)
            _ceiling = value
        End Set
    End Property
    Public Property Floor As Double
        Get
            Return _floor
        End Get
        Set(value As Double)
            _floor = value
        End Set
    End Property
    Public Property QuoteTime As String
        Get
            Return _quoteTime
        End Get
        Set(value As String)
            _quoteTime = value
        End Set
    End Property
    Public Property Open As Double
        Get
            Return _open
        End Get
        Set(value As Double)
            _open = value
        End Set
    End Property
    Public Property High As Double
        Get
            Return _high
        End Get
        Set(value As Double)
            _high = value
        End Set
    End Property
    Public Property Low As Double
        Get
            Return _low
        End Get
        Set(value As Double)
            _low = value
        End Set
    End Property
    Public Property Last As Double
        Get
            Return _last
        End Get
        Set(value As Double)
            ' The raw trade is always stored first; the rest of the setter only maintains the
            ' session open, high and low.
            _last = value
            ' Simulated trades leave open, high and low untouched.
            If _isSimulate Then Return
            ' An open of 0 or NaN (the values ResetQuote uses) means no trade yet, so the first
            ' trade seeds all three: with open 0 and last 100, open, high and low all become 100.
            If _open = 0 OrElse Double.IsNaN(_open) Then
                _open = _last
                _high = _last
                _low = _last
            Else
                ' After seeding, high only rises and low only falls: lasts of 105 and then 98 give
                ' high 105 and low 98. A low of 0 is never lowered, and because comparisons with
                ' NaN are False, a NaN high or low is not replaced here.
                If _high < _last Then _high = _last
                If _low <> 0 AndAlso _low > _last Then _low = _last
            End If
        End Set
    End Property
    Public Property Size As Integer
        Get
            Return _size
        End Get
        Set(value As Integer)
            _size = value
        End Set
    End Property
    Public Property Volume As Integer
        Get
            Return _volume
        End Get
        Set(value As Integer)
            _volume = value
        End Set
    End Property
    Public Property BuyPrice As Double
        Get
            Return _buyPrice
        End Get
        Set(value As Double)
            _buyPrice = value
        End Set
    End Property
    Public Property BuyVolume As Integer
        Get
            Return _buyVolume
        End Get
        Set(value As Integer)
            _buyVolume = value
        End Set
    End Property
    Public Property SellPrice As Double
        Get
            Return _sellPrice
        End Get
        Set(value As Double)
            _sellPrice = value
        End Set
    End Property
    Public Property SellVolume As Integer
        Get
            Return _sellVolume
        End Get
        Set(value As Integer)
            _sellVolume = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live array itself, so a caller that writes into it changes the book directly,
    ''' with no serial update or reset.
    ''' </summary>
    Public ReadOnly Property Bid As Double()
        Get
            Return _bid
        End Get
    End Property
    Public ReadOnly Property BidVolume As Integer()
        Get
            Return _bidVolume
        End Get
    End Property
    Public ReadOnly Property Ask As Double()
        Get
            Return _ask
        End Get
    End Property
    Public ReadOnly Property AskVolume As Integer()
        Get
            Return _askVolume
        End Get
    End Property
    Public Property IsSimulate As Boolean
        Get
            Return _isSimulate
        End Get
        Set(value As Boolean)
            ' Only the flag changes; switching between simulated and live data resets nothing.
            If _isSimulate <> value Then
                _isSimulate = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored only; nothing in this class reads it.
    ''' </summary>
    Public Property IsOddLot As Boolean

    Public Property UpdateSerial As Integer
        Get
            Return _updateSerial
        End Get
        Set(value As Integer)
            _updateSerial = value
        End Set
    End Property
    Public Property OrderBookUpdateSerial As Integer
        Get
            Return _orderBookUpdateSerial
        End Get
        Set(value As Integer)
            _orderBookUpdateSerial = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' The product code alone serves as the display text, without exchange or name.
        Return _productID
    End Function

    Public Overridable Sub ResetQuote()
        ' Spread legs mark "no value" as NaN so that ToDSV can emit an empty field, while plain
        ' instruments use 0; volumes always become 0. Reference, ceiling, floor and quote time are
        ' not cleared.
        Dim resetDouble As Double = If(IsSpread, Double.NaN, 0)
        _open = resetDouble
        _high = resetDouble
        _low = resetDouble
        _last = resetDouble
        _buyPrice = resetDouble
        _sellPrice = resetDouble
        _size = 0
        _volume = 0
        _buyVolume = 0
        _sellVolume = 0
        ' _bid's length (10) drives the loop; the four book arrays share that length, so one index
        ' clears all of them.
        For i As Integer = 0 To _bid.Length - 1
            _bid(i) = resetDouble
            _ask(i) = resetDouble
            _bidVolume(i) = 0
            _askVolume(i) = 0
        Next
    End Sub
    Public Overridable Function ToDSV(updateType As QuoteUpdateType) As String
        ' The nested If picks the label: Stock stays Stock, Futures and Option gain a Spread
        ' suffix for spread legs, and any other type becomes Undefine.
        Dim typeString As String = If(Type = CommodityType.Stock, "Stock",
                                     If(Type = CommodityType.Futures,
                                        If(IsSpread, "FuturesSpread", "Futures"),
                                        If(Type = CommodityType.Option,
                                           If(IsSpread, "OptionSpread", "Option"),
                                           "Undefine")))
        ' Every output starts with two fields. For a futures spread leg these are
        ' Type=FuturesSpread and then Futures=<short ID>, because the enum name of Type is used as
        ' the key. Each later section begins with a Delimiter, so sections join without doubling
        ' it.
        Dim strBuilder As New System.Text.StringBuilder("Type=" & typeString & Delimiter &
                                                        Type.ToString & "=" & ShortID)
        ' All emits this Level1 block followed by the Level2 block. Reference and Last emit their
        ' own smaller field sets, and any other value leaves only the two header fields.
        If updateType = QuoteUpdateType.All OrElse updateType = QuoteUpdateType.Level1 Then
            ' For spread legs a NaN price becomes an empty value, which UpdateFromDictionary
            ' parses back to NaN; Size and the volumes are integers and are written as they are.
            ' Open is not among the fields written.
            If IsSpread Then
                strBuilder.Append(Delimiter & "QuoteTime=" & QuoteTime & Delimiter).
                    Append("Reference=" & If(Double.IsNaN(_ref), String.Empty, _ref.ToString(_doubleFormat)) & Delimiter).
                    Append("Ceiling=" & If(Double.IsNaN(_ceiling), String.Empty, _ceiling.ToString(_doubleFormat)) & Delimiter).
                    Append("Floor=" & If(Double.IsNaN(_floor), String.Empty, _floor.ToString(_doubleFormat)) & Delimiter).
                    Append("High=" & If(Double.IsNaN(_high), String.Empty, _high.ToString(_doubleFormat)) & Delimiter).
                    Append("Low=" & If(Double.IsNaN(_low), String.Empty, _low.ToString(_doubleFormat)) & Delimiter).
                    Append("Last=" & If(Double.IsNaN(_last), String.Empty, _last.ToString(_doubleFormat)) & Delimiter).
                    Append("Size=" & _size & Delimiter).
                    Append("Volume=" & _volume & Delimiter).
                    Append("Buy=" & If(Double.IsNaN(_buyPrice), String.Empty, _buyPrice.ToString(_doubleFormat)) & Delimiter).
                    Append("BuyVol=" & _buyVolume & Delimiter).
                    Append("Sell=" & If(Double.IsNaN(_sellPrice), String.Empty, _sellPrice.ToString(_doubleFormat)) & Delimiter).
                    Append("SellVol=" & _sellVolume & Delimiter).
                    Append("IsSimulate=" & _isSimulate)
            Else
                ' Plain instruments format every price directly with the current places, e.g. F2
                ' writes 0 as 0.00; formatting here and parsing in the update methods both follow
                ' the current culture by default.
                strBuilder.Append(Delimiter & "QuoteTime=" & QuoteTime & Delimiter).
                    Append("Reference=" & _ref.ToString(_doubleFormat) & Delimiter).
                    Append("Ceiling=" & _ceiling.ToString(_doubleFormat) & Delimiter).
                    Append("Floor=" & _floor.ToString(_doubleFormat) & Delimiter).
                    Append("High=" & _high.ToString(_doubleFormat) & Delimiter).
                    Append("Low=" & _low.ToString(_doubleFormat) & Delimiter).
                    Append("Last=" & _last.ToString(_doubleFormat) & Delimiter).
                    Append("Size=" & _size & Delimiter).
                    Append("Volume=" & _volume & Delimiter).
                    Append("Buy=" & _buyPrice.ToString(_doubleFormat) & Delimiter).
                    Append("BuyVol=" & _buyVolume & Delimiter).
                    Append("Sell=" & _sellPrice.ToString(_doubleFormat) & Delimiter).
                    Append("SellVol=" & _sellVolume & Delimiter).
                    Append("IsSimulate=" & _isSimulate)
            End If
        End If
        ' Writes only book levels 1 to 5 (indexes 0 to 4), bids first and then asks, each price
        ' followed by its volume; the final field has no trailing Delimiter.
        If updateType = QuoteUpdateType.All OrElse updateType = QuoteUpdateType.Level2 Then
            If IsSpread Then
                ' For spread legs a NaN level is written as an empty price with volume 0, whatever
                ' the volume slot holds.
                strBuilder.Append(Delimiter & "Bid1=" & If(Double.IsNaN(Bid(0)), String.Empty, Bid(0).ToString(_doubleFormat)) & Delimiter).
                    Append("BidVol1=" & If(Double.IsNaN(Bid(0)), "0", BidVolume(0).ToString) & Delimiter).
                    Append("Bid2=" & If(Double.IsNaN(Bid(1)), String.Empty, Bid(1).ToString(_doubleFormat)) & Delimiter).
                    Append("BidVol2=" & If(Double.IsNaN(Bid(1)), "0", BidVolume(1).ToString) & Delimiter).
                    Append("Bid3=" & If(Double.IsNaN(Bid(2)), String.Empty, Bid(2).ToString(_doubleFormat)) & Delimiter).
                    Append("BidVol3=" & If(Double.IsNaN(Bid(2)), "0", BidVolume(2).ToString) & Delimiter).
                    Append("Bid4=" & If(Double.IsNaN(Bid(3)), String.Empty, Bid(3).ToString(_doubleFormat)) & Delimiter).
                    Append("BidVol4=" & If(Double.IsNaN(Bid(3)), "0", BidVolume(3).ToString) & Delimiter).
                    Append("Bid5=" & If(Double.IsNaN(Bid(4)), String.Empty, Bid(4).ToString(_doubleFormat)) & Delimiter).
                    Append("BidVol5=" & If(Double.IsNaN(Bid(4)), "0", BidVolume(4).ToString) & Delimiter).
                    Append("Ask1=" & If(Double.IsNaN(Ask(0)), String.Empty, Ask(0).ToString(_doubleFormat)) & Delimiter).
                    Append("AskVol1=" & If(Double.IsNaN(Ask(0)), "0", AskVolume(0).ToString) & Delimiter).
                    Append("Ask2=" & If(Double.IsNaN(Ask(1)), String.Empty, Ask(1).ToString(_doubleFormat)) & Delimiter).
                    Append("AskVol2=" & If(Double.IsNaN(Ask(1)), "0", AskVolume(1).ToString) & Delimiter).
                    Append("Ask3=" & If(Double.IsNaN(Ask(2)), String.Empty, Ask(2).ToString(_doubleFormat)) & Delimiter).
                    Append("AskVol3=" & If(Double.IsNaN(Ask(2)), "0", AskVolume(2).ToString) & Delimiter).
                    Append("Ask4=" & If(Double.IsNaN(Ask(3)), String.Empty, Ask(3).ToString(_doubleFormat)) & Delimiter).
                    Append("AskVol4=" & If(Double.IsNaN(Ask(3)), "0", AskVolume(3).ToString) & Delimiter).
                    Append("Ask5=" & If(Double.IsNaN(Ask(4)), String.Empty, Ask(4).ToString(_doubleFormat)) & Delimiter).
                    Append("AskVol5=" & If(Double.IsNaN(Ask(4)), "0", AskVolume(4).ToString))
            Else
                strBuilder.Append(Delimiter & "Bid1=" & Bid(0).ToString(_doubleFormat) & Delimiter).
                    Append("BidVol1=" & BidVolume(0) & Delimiter).
                    Append("Bid2=" & Bid(1).ToString(_doubleFormat) & Delimiter).
                    Append("BidVol2=" & BidVolume(1) & Delimiter).
                    Append("Bid3=" & Bid(2).ToString(_doubleFormat) & Delimiter).
                    Append("BidVol3=" & BidVolume(2) & Delimiter).
                    Append("Bid4=" & Bid(3).ToString(_doubleFormat) & Delimiter).
                    Append("BidVol4=" & BidVolume(3) & Delimiter).
                    Append("Bid5=" & Bid(4).ToString(_doubleFormat) & Delimiter).
                    Append("BidVol5=" & BidVolume(4) & Delimiter).
                    Append("Ask1=" & Ask(0).ToString(_doubleFormat) & Delimiter).
                    Append("AskVol1=" & AskVolume(0) & Delimiter).
                    Append("Ask2=" & Ask(1).ToString(_doubleFormat) & Delimiter).
                    Append("AskVol2=" & AskVolume(1) & Delimiter).
                    Append("Ask3=" & Ask(2).ToString(_doubleFormat) & Delimiter).
                    Append("AskVol3=" & AskVolume(2) & Delimiter).
                    Append("Ask4=" & Ask(3).ToString(_doubleFormat) & Delimiter).
                    Append("AskVol4=" & AskVolume(3) & Delimiter).
                    Append("Ask5=" & Ask(4).ToString(_doubleFormat) & Delimiter).
                    Append("AskVol5=" & AskVolume(4))
            End If
        End If
        ' DecimalPoint comes first, which lets UpdateFromDictionary refresh its format and
        ' denominator before it parses the prices in the same dictionary.
        If updateType = QuoteUpdateType.Reference Then
            If IsSpread Then
                strBuilder.Append(Delimiter & "DecimalPoint=" & _decimalPlace.ToString & Delimiter).
                            Append("Reference=" & If(Double.IsNaN(_ref), String.Empty, _ref.ToString(_doubleFormat)) & Delimiter).
                            Append("Ceiling=" & If(Double.IsNaN(_ceiling), String.Empty, _ceiling.ToString(_doubleFormat)) & Delimiter).
                            Append("Floor=" & If(Double.IsNaN(_floor), String.Empty, _floor.ToString(_doubleFormat)))
            Else
                strBuilder.Append(Delimiter & "DecimalPoint=" & _decimalPlace.ToString & Delimiter).
                            Append("Reference=" & _ref.ToString(_doubleFormat) & Delimiter).
                            Append("Ceiling=" & _ceiling.ToString(_doubleFormat) & Delimiter).
                            Append("Floor=" & _floor.ToString(_doubleFormat))
            End If
        End If
        ' Last carries the Level1 fields minus Reference, Ceiling and Floor.
        If updateType = QuoteUpdateType.Last Then
            If IsSpread Then
                strBuilder.Append(Delimiter & "QuoteTime=" & QuoteTime & Delimiter).
                            Append("High=" & If(Double.IsNaN(_high), String.Empty, _high.ToString(_doubleFormat)) & Delimiter).
                            Append("Low=" & If(Double.IsNaN(_low), String.Empty, _low.ToString(_doubleFormat)) & Delimiter).
                            Append("Last=" & If(Double.IsNaN(_last), String.Empty, _last.ToString(_doubleFormat)) & Delimiter).
                            Append("Size=" & _size & Delimiter).
                            Append("Volume=" & _volume & Delimiter).
                            Append("Buy=" & If(Double.IsNaN(_buyPrice), String.Empty, _buyPrice.ToString(_doubleFormat)) & Delimiter).
                            Append("BuyVol=" & _buyVolume & Delimiter).
                            Append("Sell=" & If(Double.IsNaN(_sellPrice), String.Empty, _sellPrice.ToString(_doubleFormat)) & Delimiter).
                            Append("SellVol=" & _sellVolume & Delimiter).
                            Append("IsSimulate=" & _isSimulate)
            Else
                strBuilder.Append(Delimiter & "QuoteTime=" & QuoteTime & Delimiter).
                            Append("High=" & _high.ToString(_doubleFormat) & Delimiter).
                            Append("Low=" & _low.ToString(_doubleFormat) & Delimiter).
                            Append("Last=" & _last.ToString(_doubleFormat) & Delimiter).
                            Append("Size=" & _size & Delimiter).
                            Append("Volume=" & _volume & Delimiter).
                            Append("Buy=" & _buyPrice.ToString(_doubleFormat) & Delimiter).
                            Append("BuyVol=" & _buyVolume & Delimiter).
                            Append("Sell=" & _sellPrice.ToString(_doubleFormat) & Delimiter).
                            Append("SellVol=" & _sellVolume & Delimiter).
                            Append("IsSimulate=" & _isSimulate)
            End If
        End If
        Return strBuilder.ToString
    End Function
    ''' <summary>
    ''' Reads the keys that ToDSV writes for the Level1, Reference and Last updates, plus Open; an
    ''' absent key leaves its field unchanged. TryParse writes straight into the backing fields, so
    ''' the Last setter's open/high/low logic is bypassed and values are taken exactly as sent.
    ''' </summary>
    Public Sub UpdateFromDictionary(dict As Dictionary(Of String, String))
        If dict.ContainsKey("DecimalPoint") Then
            ' A failed parse makes TryParse write 0 into _decimalPlace and skips the setter, so
            ' the format string and denominator keep their earlier values.
            If Integer.TryParse(dict("DecimalPoint"), _decimalPlace) Then
                ' Assigning the parsed value again through the property refreshes _doubleFormat
                ' and QuoteDenominator; e.g. DecimalPoint=2 gives F2 and 100.
                DecimalPlace = _decimalPlace
            End If
        End If
        If dict.ContainsKey("IsSimulate") Then
            ' The parse already stores the flag in the field, so the setter finds nothing to
            ' change; a failed parse leaves the flag False.
            If Boolean.TryParse(dict("IsSimulate"), _isSimulate) Then IsSimulate = _isSimulate
        End If
        If dict.ContainsKey("QuoteTime") Then _quoteTime = dict("QuoteTime")
        ' Spread handling follows the current SpreadType, so the type must be set before loading
        ' for empty values to become NaN.
        If IsSpread Then
            If dict.ContainsKey("Reference") Then
                ' An empty or unparsable value, such as the empty Reference= that ToDSV writes for
                ' NaN, becomes NaN instead of the 0 that TryParse leaves behind.
                If Not Double.TryParse(dict("Reference"), _ref) Then _ref = Double.NaN
            End If
            If dict.ContainsKey("Ceiling") Then
                If Not Double.TryParse(dict("Ceiling"), _ceiling) Then _ceiling = Double.NaN
            End If
            If dict.ContainsKey("Floor") Then
                If Not Double.TryParse(dict("Floor"), _floor) Then _floor = Double.NaN
            End If
            If dict.ContainsKey("Open") Then
                If Not Double.TryParse(dict("Open"), _open) Then _open = Double.NaN
            End If
            If dict.ContainsKey("High") Then
                If Not Double.TryParse(dict("High"), _high) Then _high = Double.NaN
            End If
            If dict.ContainsKey("Low") Then
                If Not Double.TryParse(dict("Low"), _low) Then _low = Double.NaN
            End If
            If dict.ContainsKey("Last") Then
                If Not Double.TryParse(dict("Last"), _last) Then _last = Double.NaN
            End If
            ' Volumes have no NaN form; a failed parse leaves 0.
            If dict.ContainsKey("Size") Then Integer.TryParse(dict("Size"), _size)
            If dict.ContainsKey("Volume") Then Integer.TryParse(dict("Volume"), _volume)
            If dict.ContainsKey("Buy") Then
                If Not Double.TryParse(dict("Buy"), _buyPrice) Then _buyPrice = Double.NaN
            End If
            If dict.ContainsKey("BuyVol") Then Integer.TryParse(dict("BuyVol"), _buyVolume)
            If dict.ContainsKey("Sell") Then
                If Not Double.TryParse(dict("Sell"), _sellPrice) Then _sellPrice = Double.NaN
            End If
            If dict.ContainsKey("SellVol") Then Integer.TryParse(dict("SellVol"), _sellVolume)
        Else
            ' Plain instruments keep TryParse's result as it is, so an unparsable price becomes 0,
            ' never NaN.
            If dict.ContainsKey("Reference") Then Double.TryParse(dict("Reference"), _ref)
            If dict.ContainsKey("Ceiling") Then Double.TryParse(dict("Ceiling"), _ceiling)
            If dict.ContainsKey("Floor") Then Double.TryParse(dict("Floor"), _floor)
            If dict.ContainsKey("Open") Then Double.TryParse(dict("Open"), _open)
            If dict.ContainsKey("High") Then Double.TryParse(dict("High"), _high)
            If dict.ContainsKey("Low") Then Double.TryParse(dict("Low"), _low)
            If dict.ContainsKey("Last") Then Double.TryParse(dict("Last"), _last)
            If dict.ContainsKey("Size") Then Integer.TryParse(dict("Size"), _size)
            If dict.ContainsKey("Volume") Then Integer.TryParse(dict("Volume"), _volume)
            If dict.ContainsKey("Buy") Then Double.TryParse(dict("Buy"), _buyPrice)
            If dict.ContainsKey("BuyVol") Then Integer.TryParse(dict("BuyVol"), _buyVolume)
            If dict.ContainsKey("Sell") Then Double.TryParse(dict("Sell"), _sellPrice)
            If dict.ContainsKey("SellVol") Then Integer.TryParse(dict("SellVol"), _sellVolume)
        End If
    End Sub
    ''' <summary>
    ''' Replaces book levels 1 to 5 from the keys Bid1..Bid5, BidVol1..BidVol5, Ask1..Ask5 and
    ''' AskVol1..AskVol5; slots 6 to 10 are never touched. Unlike UpdateFromDictionary, a missing
    ''' price key clears that level rather than leaving it as it was.
    ''' </summary>
    Public Sub UpdateOrderBookFromDictionary(dict As Dictionary(Of String, String))
        If IsSpread Then
            For i As Integer = 1 To 5
                If dict.ContainsKey("Bid" & i) Then
                    ' Spread legs: a missing or unparsable price gives NaN with volume 0. A valid
                    ' price takes its volume from the matching BidVol key if present, otherwise
                    ' the previous volume stays; e.g. Bid2=5 without BidVol2 keeps the old level-2
                    ' volume.
                    If Not Double.TryParse(dict("Bid" & i), _bid(i - 1)) Then
                        _bid(i - 1) = Double.NaN
                        _bidVolume(i - 1) = 0
                    Else
                        ' A failed volume parse writes 0 into the slot.
                        If dict.ContainsKey("BidVol" & i) Then Integer.TryParse(dict("BidVol" & i), _bidVolume(i - 1))
                    End If
                Else
                    _bid(i - 1) = Double.NaN
                    _bidVolume(i - 1) = 0
                End If
                ' Asks follow the same rules as bids at the same index.
                If dict.ContainsKey("Ask" & i) Then
                    If Not Double.TryParse(dict("Ask" & i), _ask(i - 1)) Then
                        _ask(i - 1) = Double.NaN
                        _askVolume(i - 1) = 0
                    Else
                        If dict.ContainsKey("AskVol" & i) Then Integer.TryParse(dict("AskVol" & i), _askVolume(i - 1))
                    End If
                Else
                    _ask(i - 1) = Double.NaN
                    _askVolume(i - 1) = 0
                End If
            Next
        Else
            For i As Integer = 1 To 5
                ' Plain instruments: a missing price key sets both price and volume to 0, and an
                ' unparsable price also ends as 0 through TryParse. As with spreads, a missing
                ' volume key keeps the old volume.
                If dict.ContainsKey("Bid" & i) Then
                    Double.TryParse(dict("Bid" & i), _bid(i - 1))
                    If dict.ContainsKey("BidVol" & i) Then Integer.TryParse(dict("BidVol" & i), _bidVolume(i - 1))
                Else
                    _bid(i - 1) = 0
                    _bidVolume(i - 1) = 0
                End If
                If dict.ContainsKey("Ask" & i) Then
                    Double.TryParse(dict("Ask" & i), _ask(i - 1))
                    If dict.ContainsKey("AskVol" & i) Then Integer.TryParse(dict("AskVol" & i), _askVolume(i - 1))
                Else
                    _ask(i - 1) = 0
                    _askVolume(i - 1) = 0
                End If
            Next
        End If
    End Sub

End Class


End Namespace

Imports System.Xml
Imports FenvoDex.ZALREREXFoundation
Imports FenvoDex.ZALREREXFoundation.DataExtension
Imports FenvoDex.ZALREREXFoundation.Spread
Imports FenvoDex.ZALREREXFoundation.Misc
Imports FenvoDex.ZALREREXFoundation.Formatters

Namespace ZALREREXFoundation.Commodities

    ''' <summary>
    ''' 逐月商品群
    ''' </summary>
    Public Class ContractInfo

        ''' <summary>
        ''' Compared against Exchange in SpreadTickPoint and CreateSpreadCommodities, where the
        ''' literal "TAIFEX" is written out, so changing this value alone does not change either
        ''' check.
        ''' </summary>
        Public Shared ReadOnly exchTAIFEX As String = "TAIFEX"
        Public Shared LocalTimeOffset As TimeSpan = TimeZoneInfo.Local.BaseUtcOffset

        ''' <summary>
        ''' 現在系統時間與台灣時間的差異
        ''' </summary>
        Public Shared _locatTimeSpan As TimeSpan = (TimeZoneInfo.Local.BaseUtcOffset) - New TimeSpan(8, 0, 0)

        ''' <summary>
        ''' 交易所
        ''' </summary>
        ''' <value>The exchange.</value>
        Public Property Exchange As String

        ''' <summary>
        ''' Gets or sets the m type.
        ''' </summary>
        ''' <value>The m type.</value>
        Public Property MType As String
            Get
                Return _mType
            End Get
            Set(value As String)
                ' The two labels map to the codes used elsewhere ("1" futures, "2" options). Any
                ' other text is stored as given, and AddStock, GetAllSettlementMonth and
                ' GetAllStrike handle every value other than "1" as options.
                If value = "期貨" Then
                    _mType = "1"
                ElseIf value = "選擇權" Then
                    _mType = "2"
                Else
                    _mType = value
                End If
            End Set
        End Property
        Private _mType As String = "1"

        Public Property ContractID As String
            Get
                Return _contractID
            End Get
            Protected Set(value As String)
                _contractID = value
            End Set
        End Property
        Private _contractID As String

        Public Property ChineseName As String

        ''' <summary>
        ''' Gets or sets the price multiplier.一口契約乘以價格為總價（ＦＷ為美元，Ｃ1為日幣，PA為英磅）
        ''' </summary>
        ''' <value>The price multiplier.</value>
        Public Property PriceMultiplier As Double = 1

        ''' <summary>
        ''' Gets or sets the denominator.分母
        ''' </summary>
        ''' <value>The denominator.</value>
        Public Property Denominator As Integer
            Get
                Return _denominator
            End Get
            Protected Set(value As Integer)
                _denominator = value
            End Set
        End Property
        Private _denominator As Integer = 1

        ''' <summary>
        ''' Gets the tick point.一最小Tick 之點數
        ''' </summary>
        ''' <value>The tick point.</value>
        Public Property TickPoint As Double
            Get
                Return _tickPoint
            End Get
            Protected Set(value As Double)
                If _tickPoint > 0 Then
                    _tickPoint = value
                    IsTickPointValid = True
                End If
            End Set
        End Property
        Protected _tickPoint As Double = 1

        ''' <summary>
        ''' Gets a value indicating whether this instance is tick point valid.輯判斷TickPoint是否合理
        ''' </summary>
        ''' <value><c>true</c> if this instance is tick point valid; otherwise, <c>false</c>.</value>
        Public Property IsTickPointValid As Boolean = False

        ''' <summary>
        ''' Gets the spread tick point.長跨價差最小跳動點
        ''' </summary>
        ''' <value>The spread tick point.</value>
        Public ReadOnly Property SpreadTickPoint As Double
            Get
                ' Only TAIFEX contracts whose category is "S" use 0.01 for spreads; every other
                ' contract reuses its own TickPoint.
                If Exchange = "TAIFEX" AndAlso ZALREREXCategory = "S" Then
                    Return 0.01
                Else
                    Return TickPoint
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the tick amount.一最小Tick 之交易價值（USD)
        ''' </summary>
        ''' <value>The tick amount.</value>
        Public Property TickAmount As Double = 0

        ''' <summary>
        ''' Gets or sets the begin time.開盤時間
        ''' </summary>
        ''' <value>The begin time.</value>
        Public Property BTime As TimeSpan = New TimeSpan(0, 0, 0)

        ''' <summary>
        ''' Gets or sets the end time.收盤時間
        ''' </summary>
        ''' <value>The end time.</value>
        Public Property ETime As TimeSpan = New TimeSpan(0, 0, 0)

        ''' <summary>
        ''' Gets or sets the C time.結算時間
        ''' </summary>
        ''' <value>The C time.</value>
        Public Property CTime As TimeSpan = New TimeSpan(0, 0, 0)

        ''' <summary>
        ''' 兩小時當哩平倉
        ''' </summary>
        ''' <value><c>true</c> if this instance can day trade; otherwise, <c>false</c>.</value>
        Public Property CanDayTrade As Boolean = True

        ''' <summary>
        ''' ZALREREX 分類 (例如芝加哥小麥為 G1, 不是 G1 的為 OTHER, 當此欄位為 OTHER 時無停損單)
        ''' </summary>
        ''' <value>The ZALREREX Category.</value>
        Public Property ZALREREXCategory() As String = String.Empty

        ''' <summary>
        ''' 貨幣種類. (USD, NTD..etc)
        ''' </summary>
        ''' <value>The currency.</value>
        Public Property Currency() As String
            Get
                Return _currency
            End Get
            Protected Set(value As String)
                _currency = value
            End Set
        End Property
        Private _currency As String = "USD"

        ''' <summary>
        ''' Gets or sets the exchange time diff.此資訊由 Config.xml 中獲取
        ''' </summary>
        ''' <value>The exchange time diff.</value>
        Public Property ExchangeTimeDiff() As TimeSpan = New TimeSpan(0, 0, 0)

        ''' <summary>
        ''' PATS Exchange 
        ''' </summary>
        ''' <value>The MDBS PATS exchange.</value>
        Public Property MDBSPatsExchange() As String = String.Empty

        ''' <summary>
        ''' 報價系統所要求的 Exchange Code
        ''' </summary>
        ''' <value>The MDBS CQG exchange.</value>
        Public Property MDBSCQGExchange() As String = String.Empty

        ''' <summary>
        ''' 仍屬 Mark Discover BackOffice System (MDBS) 開發下的 Exchange Code
        ''' </summary>
        ''' <value>The quote exchange.</value>
        Public Property QuoteExchange() As String = String.Empty

        ''' <summary>
        ''' Sets the SPREAD.此商品是跨價商品否
        ''' </summary>
        ''' <value>The SPREAD.</value>
        Public WriteOnly Property SPREAD() As String
            Set(value As String)
                ' Values other than "0", "1" and "2" leave the current spread type unchanged.
                Select Case value ''被依附者不要傳送即時行情
                    Case "0"
                        _spreadType = SpreadType.iSingle
                    Case "1"
                        _spreadType = SpreadType.Leg1
                    Case "2"
                        _spreadType = SpreadType.Leg2
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Gets a value indicating whether this instance is trading time ready.交易時間資訊是否完整
        ''' </summary>
        ''' <value><c>true</c> if this instance is trading time ready; otherwise, <c>false</c>.</value>
        Public ReadOnly Property IsTradingTimeReady As Boolean
            Get
                Return _isTradingTimeReady
            End Get
        End Property

        ''' <summary>
        ''' Gets a value indicating whether this instance has ets.是否有 ETS
        ''' </summary>
        ''' <value><c>true</c> if this instance has ets; otherwise, <c>false</c>.</value>
        Public ReadOnly Property HasETS As Boolean
            Get
                ' Equality does not depend on the exchange offset, because GetAccountingDate adds
                ' the same ExchangeTimeDiff to both times.
                Return _isTradingTimeReady AndAlso ETime <> CTime
            End Get
        End Property

        ''' <summary>
        ''' 是否能市價交易
        ''' </summary>
        ''' <value><c>true</c> if this instance can market order; otherwise, <c>false</c>.</value>
        Public Property CanMarketOrder As Boolean = True

        ''' <summary>
        ''' 是否能停損單
        ''' </summary>
        ''' <value><c>true</c> if this instance can stop order; otherwise, <c>false</c>.</value>
        Public Property CanStopOrder As Boolean = True

        ''' <summary>
        ''' Gets or sets a value indicating whether this instance can limit stop order.
        ''' </summary>
        ''' <value><c>true</c> if this instance can limit stop order; otherwise, <c>false</c>.</value>
        Public Property CanLimitStopOrder As Boolean = True

        ''' <summary>
        ''' Contract的唯一Key值
        ''' </summary>
        ''' <value>The key.</value>
        Public ReadOnly Property Key As String
            Get
                ' Unique key in the form "Exchange.ContractID"; for example, exchange "A" and
                ' contract "B" give "A.B".
                Return Exchange + "." + ContractID
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets a value indicating whether this instance is month serial updated.
        ''' </summary>
        ''' <value><c>true</c> if this instance is month serial updated; otherwise, <c>false</c>.</value>
        Public Property IsMonthSerialUpdated As Boolean = False

        Public ReadOnly Property SpreadType As SpreadType
            Get
                Return _spreadType
            End Get
        End Property

        Public ReadOnly Property IsEmpty As Boolean
            Get
                ' Only single-leg products are counted, so a contract that holds spread products
                ' alone still reports empty.
                Return (productList.Count = 0)
            End Get
        End Property

        Private ReadOnly _accountingDate As String = DateTime.Now.Date.ToString("yyyyMMdd") '每一個交易日皆需重新計算
        Private ReadOnly _etsDate As String = DateTime.Now.AddDays(1).Date.ToString("yyyyMMdd") '每一個交易日皆需重新計算
        ''' <summary>
        ''' Futures are keyed by SettleMonth and options by ProductID, as AddStock shows. The same
        ''' rule applies to spreadProductList.
        ''' </summary>
        Private productList As New Dictionary(Of String, Futures)
        Private functionalProdList As New Dictionary(Of SymbolFunctional, Futures)
        Private spreadProductList As New Dictionary(Of String, Futures)
        Protected _isTradingTimeReady As Boolean = False
        Protected _spreadType As SpreadType = SpreadType.iSingle
        Private ReadOnly _decimalFormat As String = "F0"
        Private ReadOnly _decimalPlace As Integer = 0
        Private ReadOnly _contractSize As Double = 1 ''契約基本單位數量


        Protected Sub New()
        End Sub

        Public Sub New(exch As String, contractID As String, cname As String)
            Me.Exchange = exch
            Me.ContractID = contractID
            Me.ChineseName = cname
        End Sub

        Public Sub New(node As XmlNode)
            ' MDBSCQG and MDBSPATS are copied only when present, so missing attributes keep the
            ' empty-string defaults.
            If node.Attributes("MDBSCQG") IsNot Nothing Then
                MDBSCQGExchange = node.Attributes("MDBSCQG").Value
            End If
            If node.Attributes("MDBSPATS") IsNot Nothing Then
                MDBSPatsExchange = node.Attributes("MDBSPATS").Value
            End If

            ChineseName = If(node.Attributes("CNAME")?.Value, String.Empty)
            ContractID = If(node.Attributes("STOCK")?.Value, String.Empty)
            Exchange = If(node.Attributes("TCODE")?.Value, String.Empty)
            ' A missing MTYPE stores an empty string, which is then handled as options, not
            ' futures.
            MType = If(node.Attributes("MTYPE")?.Value, String.Empty)

            ' DHOUR is the exchange's offset in whole hours. A value that is not an integer leaves
            ' IsTradingTimeReady False.
            Dim DHOUR As String = If(node.Attributes("DHOUR")?.Value, "0")
            Dim beginTime As String = If(node.Attributes("BTIME")?.Value, "000000")
            Dim endTime As String = If(node.Attributes("ETIME")?.Value, "000000")
            Dim closeTime As String = If(node.Attributes("CTIME")?.Value, "000000")

            ' A time that is missing defaults to "000000", so it parses as midnight and does not
            ' fail.
            SetTradingTime(beginTime, endTime, closeTime, DHOUR)

            ''貨幣種類
            Currency = If(node.Attributes("MCODE")?.Value, "USD")

            ''取得IBF category
            ZALREREXCategory = If(String.IsNullOrWhiteSpace(node.Attributes("CTYPE")?.Value), ZALREREXCategory, node.Attributes("CTYPE").Value)


            ''獲得是否可當沖
            CanDayTrade = (If(node.Attributes("ISD")?.Value.ToUpper(), "") = "Y")


            ''是否LimitStopOrder
            CanLimitStopOrder = (If(node.Attributes("ISLS")?.Value.ToUpper(), "") = "Y")

            ''是否可Stop order
            CanStopOrder = (If(node.Attributes("ISMS")?.Value.ToUpper(), "") = "Y")

            ''是否可 Market order
            CanMarketOrder = (If(node.Attributes("ISM")?.Value.ToUpper(), "") = "Y")


            ''取得QuoteExchange
            If node.Attributes("QUOTEEXCHANGE") IsNot Nothing Then
                QuoteExchange = node.Attributes("QUOTEEXCHANGE").Value
            Else
                ' With no QUOTEEXCHANGE attribute, quotes come from the trading exchange, except
                ' for the four listed CBT contracts, which are quoted under "ICE-US".
                QuoteExchange = Exchange

                If Exchange = "CBT" AndAlso {"YG", "YI", "ZG", "ZI"}.Contains(ContractID) Then
                    QuoteExchange = "ICE-US"
                End If
            End If

            ''Denomiator
            Dim dblValue As Double
            If node.Attributes("PBASE") IsNot Nothing AndAlso
                Double.TryParse(node.Attributes("PBASE").Value, dblValue) Then
                ' A zero PBASE falls back to 1 so that ToFractionString never gets a zero
                ' denominator. CInt rounds a fractional value to the nearest integer.
                Denominator = If(dblValue = 0, 1, CInt(dblValue))
            End If

            ''Price Multiplier
            Dim intValue As Integer
            If node.Attributes("PPRICE") IsNot Nothing Then
                ' Passes only when Log10 of the value is a whole number. For example, 100 passes
                ' (Log10 = 2), 50 fails (about 1.70), and zero or negative values are rejected
                ' before the log is taken.
                If Integer.TryParse(node.Attributes("PPRICE").Value, intValue) AndAlso intValue > 0 AndAlso System.Math.Log10(intValue) = CInt(System.Math.Log10(intValue)) Then
                    PriceMultiplier = intValue
                End If
            End If

            ''TickAmount
            If node.Attributes("TKAMT") IsNot Nothing AndAlso Double.TryParse(node.Attributes("TKAMT").Value, dblValue) Then
                ' TKAMT takes precedence. The longer attribute name is read only when TKAMT is
                ' missing or does not parse.
                TickAmount = dblValue
            ElseIf node.Attributes("TickAmount") IsNot Nothing AndAlso Double.TryParse(node.Attributes("TickAmount").Value, dblValue) Then
                TickAmount = dblValue
            End If

            ''TickPoint
            Dim attrTickPoint As String = If(node.Attributes("TKPNT") IsNot Nothing, "TKPNT", "TickPoint")
            If node.Attributes(attrTickPoint) IsNot Nothing Then
                ' Trailing zeros and a bare dot are removed before counting decimal places, only
                ' when the value has a dot. For example, "0.0500" becomes "0.05", which gives 2
                ' places and format "F2", while a whole "10" stays 10.
                Dim tpStr As String = node.Attributes(attrTickPoint).Value
                If tpStr.Contains(".") Then tpStr = tpStr.TrimEnd("0"c).TrimEnd("."c)
                ''Check if this a valid tickpoint
                If Double.TryParse(tpStr, dblValue) AndAlso dblValue <> 0 Then
                    ''Update the tick point
                    TickPoint = dblValue

                    ''Calculate the decimal format
                    Dim idxDot As Integer = tpStr.IndexOf("."c)
                    If idxDot < 0 Then
                        _decimalPlace = 0
                        _decimalFormat = "F0"
                    Else
                        _decimalPlace = tpStr.Length - idxDot - 1
                        _decimalFormat = "F" & _decimalPlace
                    End If
                End If
            End If

            ''跨價商品
            If node.Attributes("SPREAD") IsNot Nothing Then
                ' Assigning through the write-only SPREAD property converts the "0"/"1"/"2" code
                ' into _spreadType.
                SPREAD = node.Attributes("SPREAD").Value
            End If

            ''find contract size
            If node.Attributes("SIZE") IsNot Nothing AndAlso Double.TryParse(node.Attributes("SIZE").Value, dblValue) Then
                _contractSize = dblValue
            End If
        End Sub

        Public Sub New(exchange As String, type As String, contractID As String, constractName As String, zalrerexCategory As String, tickAmount As Double, tickPoint As Double, priceMultipler As Double, denominator As Integer, eTime As String, cTime As String, currency As String)
            Me.Exchange = exchange
            ' Only the exact text "Option" produces an options contract; any other type string
            ' produces futures.
            MType = If(type = "Option", "2", "1")
            Me.ContractID = contractID
            ChineseName = constractName
            Me.ZALREREXCategory = zalrerexCategory
            Dim timeValue As Integer
            If Integer.TryParse(eTime, timeValue) Then
                Me.ETime = New TimeSpan(timeValue \ 10000, (timeValue \ 100) Mod 100, timeValue Mod 100)
            End If
            If Integer.TryParse(cTime, timeValue) Then
                Me.CTime = New TimeSpan(timeValue \ 10000, (timeValue \ 100) Mod 100, timeValue Mod 100)
            End If
            Me.TickAmount = tickAmount
            ' A non-positive tick point is ignored, so the field default of 1 stays.
            If tickPoint > 0 Then
                Me.TickPoint = tickPoint
            End If
            Me.Currency = currency
            If denominator > 0 Then
                Me.Denominator = denominator
            End If
            ' Only multipliers above 1 replace the default of 1.
            If priceMultipler > 1 Then
                Me.PriceMultiplier = priceMultipler
            End If

            ''Calculate the decimal format
            Dim tpStr As String = tickPoint.ToString("G8").Trim
            Dim idxDot As Integer = tpStr.IndexOf("."c)
            If idxDot < 0 Then
                _decimalPlace = 0
                _decimalFormat = "F0"
            Else
                _decimalPlace = tpStr.Length - idxDot - 1
                _decimalFormat = "F" & _decimalPlace
            End If

            ''增加期貨選項化
            If MType = "1" Then
                ' Futures built through this constructor are always marked Leg2, so
                ' CreateSpreadCommodities does not return early and builds calendar spreads for
                ' them.
                _spreadType = SpreadType.Leg2 ''特例，期貨需要價差合併
                Return
            End If

        End Sub

        ''' <summary>
        ''' Normalises a time to six HHMMSS digits. For example, "930" becomes "0930" and then
        ''' "093000", "0830" becomes "083000", and the five-digit "84500" becomes "084500". Strings
        ''' longer than six characters are returned unchanged and later fail to parse.
        ''' </summary>
        Private Function CheckHHMMSS(tm As String) As String
            If String.IsNullOrEmpty(tm) Then
                Return "000000"
            End If

            If tm.Length < 4 Then
                tm = tm.PadLeft(4, "0"c)
            End If
            If tm.Length = 4 Then
                tm = tm & "00"
            End If
            If tm.Length < 6 Then
                tm = tm.PadLeft(6, "0"c)
            End If
            Return tm
        End Function

        ''' <summary>
        ''' Clears the ready flag first, so a failure at any step leaves it False. Times that parsed
        ''' before the failing one are still stored in BTime, ETime and CTime.
        ''' </summary>
        Public Function SetTradingTime(btime As String, etime As String, ctime As String, exchTimeDiff As String) As Boolean
            _isTradingTimeReady = False
            Dim intHour As Integer = 0
            Dim tspan As TimeSpan

            btime = CheckHHMMSS(btime)
            etime = CheckHHMMSS(etime)
            ctime = CheckHHMMSS(ctime)

            If TimeSpan.TryParseExact(btime, "hhmmss", Nothing, tspan) Then
                Me.BTime = tspan
                btime = tspan.ToString("hhmmss")
            Else
                Return _isTradingTimeReady
            End If
            If TimeSpan.TryParseExact(etime, "hhmmss", Nothing, tspan) Then
                Me.ETime = tspan
                etime = tspan.ToString("hhmmss")
            Else
                Return _isTradingTimeReady
            End If
            If TimeSpan.TryParseExact(ctime, "hhmmss", Nothing, tspan) Then
                Me.CTime = tspan
                ctime = tspan.ToString("hhmmss")
            Else
                Return _isTradingTimeReady
            End If

            If Integer.TryParse(exchTimeDiff, intHour) Then
                ExchangeTimeDiff = New TimeSpan(intHour, 0, 0)
                _isTradingTimeReady = True
            End If
            Return _isTradingTimeReady
        End Function

        ''' <summary>
        ''' Returns False when trading times are not ready. In that case accountingDate is still set
        ''' to the Taiwan calendar date and isETS is False.
        ''' </summary>
        Public Function GetAccountingDate(dt As DateTime, ByRef accountingDate As String, ByRef isETS As Boolean) As Boolean
            accountingDate = (dt - ContractInfo._locatTimeSpan).Date.ToString("yyyyMMdd")
            isETS = False
            If Not _isTradingTimeReady Then
                Return False
            End If

            Dim beginTime, endTime, closeTime As TimeSpan
            ' Exchange session times are moved onto the Taiwan clock and wrapped into 0–24h, so
            ' every comparison below uses one time base.
            beginTime = TimeSpanMOD24Hours(Me.BTime + Me.ExchangeTimeDiff)
            endTime = TimeSpanMOD24Hours(Me.ETime + Me.ExchangeTimeDiff)
            closeTime = TimeSpanMOD24Hours(Me.CTime + Me.ExchangeTimeDiff)
            ' The session has an ETS (after-hours) part when the regular end differs from the
            ' close time. If the end is later than the close, the ETS runs past midnight.
            Dim hasETS As Boolean = (endTime <> closeTime)
            Dim isETSOverDate As Boolean = (beginTime > endTime)
            Dim isEODOverDate As Boolean = (hasETS AndAlso endTime > closeTime)

            Dim dteDate As Date = (dt - ContractInfo._locatTimeSpan).Date
            Dim tmeTime As TimeSpan = (dt - ContractInfo._locatTimeSpan).TimeOfDay

            If hasETS Then
                ' When the ETS crosses midnight, for example end 13:45 and close 05:00, any time
                ' from 13:45 through 05:00 is ETS. Evening times book to the next day, and times
                ' after midnight book to the same calendar day. Both skip forward over weekends,
                ' so a Friday 15:00 trade books to Monday.
                If isEODOverDate Then
                    isETS = (tmeTime >= endTime OrElse tmeTime <= closeTime)
                    If isETS Then
                        ''取EOD
                        accountingDate = If(tmeTime <= closeTime,
                        SkipWeekendForward(dteDate).ToString("yyyyMMdd"),
                        SkipWeekendForward(dteDate.AddDays(1)).ToString("yyyyMMdd"))
                    Else
                        accountingDate = dteDate.ToString("yyyyMMdd")
                    End If
                Else
                    ' When the ETS ends before midnight, any time at or after the regular end is
                    ' ETS and books to the next weekday.
                    isETS = (tmeTime >= endTime)
                    accountingDate = If(isETS,
                                         SkipWeekendForward(dteDate.AddDays(1)).ToString("yyyyMMdd"),
                                         SkipWeekendForward(dteDate).ToString("yyyyMMdd"))
                End If
            Else
                ' No ETS and a session that crosses midnight, for example 21:00 to 04:00: times up
                ' to the end belong to the previous weekday. A Monday 02:00 trade goes back to
                ' Friday.
                If isETSOverDate Then
                    accountingDate = If(tmeTime <= endTime,
                                        SkipWeekendBackward(dteDate.AddDays(-1)).ToString("yyyyMMdd"),
                                        SkipWeekendForward(dteDate).ToString("yyyyMMdd"))
                Else
                    accountingDate = If(tmeTime <= endTime,
                                        SkipWeekendForward(dteDate).ToString("yyyyMMdd"),
                                        SkipWeekendForward(dteDate.AddDays(1)).ToString("yyyyMMdd"))
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' Returns True whenever trading times are not ready, so an unconfigured contract is never
        ''' reported closed. Both boundaries of each window count as open.
        ''' </summary>
        Public Function IsInTradingHour(dt As DateTime) As Boolean
            Dim beginTime, endTime, closeTime As TimeSpan
            If Not _isTradingTimeReady Then
                Return True
            End If

            beginTime = TimeSpanMOD24Hours(Me.BTime + Me.ExchangeTimeDiff)
            endTime = TimeSpanMOD24Hours(Me.ETime + Me.ExchangeTimeDiff)
            closeTime = TimeSpanMOD24Hours(Me.CTime + Me.ExchangeTimeDiff)
            Dim hasETS As Boolean = (endTime <> closeTime)
            Dim isETSOverDate As Boolean = (beginTime > endTime)
            Dim isEODOverDate As Boolean = (hasETS AndAlso endTime > closeTime)

            Dim tmeTime As TimeSpan = (dt - ContractInfo._locatTimeSpan).TimeOfDay

            ' The ETS window is checked first. A time outside it falls through to the regular
            ' session test below.
            If hasETS Then
                If isEODOverDate Then
                    If tmeTime >= endTime OrElse tmeTime <= closeTime Then
                        Return True
                    End If
                Else
                    If tmeTime >= endTime AndAlso tmeTime <= closeTime Then
                        Return True
                    End If
                End If
            End If

            If isETSOverDate Then
                Return (tmeTime <= endTime OrElse tmeTime >= beginTime)
            Else
                Return (tmeTime >= beginTime AndAlso tmeTime <= endTime)
            End If
        End Function

        ''' <summary>
        ''' Gets all functional symbol.
        ''' </summary>
        ''' <returns>The array of all functional symbols.</returns>
        Public Function GetFunctionalProducts() As Futures()
            Return functionalProdList.Values.ToArray
        End Function

#Region "Helper Function - Comparing Date and Time"

        ''' <summary>
        ''' Wraps an offset-shifted time of day into 0–24h. For example, 25:00 gives 01:00 and
        ''' -03:00 gives 21:00.
        ''' </summary>
        Private Shared Function TimeSpanMOD24Hours(ts As TimeSpan) As TimeSpan
            If ts.Days <> 0 Then
                Return New TimeSpan(ts.Hours, ts.Minutes, ts.Seconds)
            ElseIf ts.Hours < 0 Then
                Return New TimeSpan(ts.Hours + 24, ts.Minutes, ts.Seconds)
            Else
                Return ts
            End If
        End Function

        ''' <summary>
        ''' Moves a Saturday or Sunday to the following Monday; weekdays are returned unchanged.
        ''' </summary>
        Private Shared Function SkipWeekendForward(dt As DateTime) As DateTime
            If dt.DayOfWeek = DayOfWeek.Saturday Then
                Return dt.AddDays(2)
            ElseIf dt.DayOfWeek = DayOfWeek.Sunday Then
                Return dt.AddDays(1)
            Else
                Return dt
            End If
        End Function

        ''' <summary>
        ''' Moves a Saturday or Sunday back to the previous Friday; weekdays are returned unchanged.
        ''' </summary>
        Public Shared Function SkipWeekendBackward(dt As DateTime) As DateTime
            If dt.DayOfWeek = DayOfWeek.Saturday Then
                Return dt.AddDays(-1)
            ElseIf dt.DayOfWeek = DayOfWeek.Sunday Then
                Return dt.AddDays(-2)
            Else
                Return dt
            End If
        End Function

#End Region

        ''' <summary>
        ''' When the key already exists, the first stored item is kept and the new one is dropped.
        ''' The new item's Contract is still set to this instance.
        ''' </summary>
        Public Function AddStock(fPrice As Futures) As Boolean
            If _mType = "1" Then
                If fPrice.SpreadType = SpreadType.iSingle Then  '非智能價差
                    If Not productList.ContainsKey(fPrice.SettleMonth) Then
                        productList(fPrice.SettleMonth) = fPrice
                    End If
                Else '智能價差商品
                    If Not spreadProductList.ContainsKey(fPrice.SettleMonth) Then
                        spreadProductList(fPrice.SettleMonth) = fPrice
                    End If
                End If
            Else  '選擇權
                If fPrice.SpreadType = SpreadType.iSingle Then  '非智能價差
                    ' Options share a settlement month across strikes and call/put, so they are
                    ' keyed by ProductID, not SettleMonth.
                    If Not productList.ContainsKey(fPrice.ProductID) Then
                        productList(fPrice.ProductID) = fPrice
                    End If
                Else '智能價差商品
                    If Not spreadProductList.ContainsKey(fPrice.ProductID) Then
                        spreadProductList(fPrice.ProductID) = fPrice
                    End If
                End If
            End If

            fPrice.Contract = Me
            Return False
        End Function

        ''' <summary>
        ''' 取得所有的結算月份 (當MType為選擇權時, 此函式有可能會重覆)
        ''' </summary>
        ''' <returns>A string() containing all settlement months.</returns>
        Public Function GetAllSettlementMonth() As String()
            If _mType = "1" Then
                Return (From p In productList.Values Order By p.SettleMonth Select p.SettleMonth).ToArray
            Else
                ' Options need Distinct because many option products share one month. Futures are
                ' already one per month through the SettleMonth key.
                Return (From p In productList.Values Select p.SettleMonth).Distinct.OrderBy(Function(p) p).ToArray
            End If
        End Function

        ''' <summary>
        ''' 取得所有的履約價 (只有選擇權有)
        ''' </summary>
        ''' <param name="settleMonth">The settle month.</param>
        ''' <returns>A string() containing all strike price.</returns>
        Public Function GetAllStrike(settleMonth As String) As String()
            If _mType = "1" Then
                Return {}
            Else  '選擇權
                Return (From p In productList.Values Where p.SettleMonth = settleMonth Select strike = p.Strike.ToString).Distinct.OrderBy(Function(s) s).ToArray
            End If
        End Function

        ''' <summary>
        ''' Gets 取得所有商品清單
        ''' </summary>
        ''' <returns>A Futures() containing all futures.</returns>
        Public Function GetAllCommodities() As Futures()
            Dim ls As New List(Of Futures)
            ' Single legs come first and spreads after, each group sorted by SettleMonth.
            ls.AddRange(From p In productList.Values Order By p.SettleMonth)
            ls.AddRange(From p In spreadProductList.Values Order By p.SettleMonth)
            Return ls.ToArray
        End Function

        ''' <summary>
        ''' 商品所有商品清單
        ''' </summary>
        ''' <returns>A Futures() containing all futures.</returns>
        Public Function GetAllSingleLegCommodities() As Futures()
            Return (From p In productList.Values Order By p.SettleMonth).ToArray
        End Function


        ''' <summary>
        ''' 新增價差商品
        ''' </summary>
        ''' <param name="spread">The spread.</param>
        Public Sub AddSpreadProduct(spread As Futures)

            If MType = "1" Then
                ' An existing key is kept; a duplicate spread is ignored.
                If Not spreadProductList.ContainsKey(spread.SettleMonth) Then spreadProductList.Add(spread.SettleMonth, spread)
            Else
                If Not spreadProductList.ContainsKey(spread.ProductID) Then spreadProductList.Add(spread.ProductID, spread)
            End If
        End Sub

        ''' <summary>
        ''' Creates the spread commodities if this instance is in spread contract
        ''' </summary>
        ''' <param name="dictFutures">The dictionary to store the spread commodity. The key is the ProductID of spread commodity.</param>
        Public Sub CreateSpreadCommodities(dictFutures As Dictionary(Of String, Futures))

            ' Only contracts marked Leg1 or Leg2 get generated spreads.
            If _spreadType <> SpreadType.Leg1 AndAlso _spreadType <> SpreadType.Leg2 Then
                Return
            End If

            ' Earlier spread entries are cleared before the pairs are rebuilt.
            spreadProductList.Clear()

            Dim singleLegs As Futures() = GetAllSingleLegCommodities()
            Dim printProduct As String
            Dim future1 As Futures
            Dim future2 As Futures
            Dim spreadFutures As Spread

            ' Builds every earlier/later pair of legs with a six-character SettleMonth. Because
            ' the legs are sorted by month, n legs give n(n-1)/2 spreads, for example 4 months
            ' give 6, and leg 1 is always the nearer month.
            For i As Integer = 0 To singleLegs.Length - 2

                If String.IsNullOrWhiteSpace(singleLegs(i).SettleMonth) OrElse
                    singleLegs(i).SettleMonth.Length <> 6 Then
                    Continue For
                End If

                future1 = singleLegs(i)

                For j As Integer = i + 1 To singleLegs.Length - 1
                    If String.IsNullOrWhiteSpace(singleLegs(j).SettleMonth) OrElse
                    singleLegs(j).SettleMonth.Length <> 6 Then
                        Continue For
                    End If
                    future2 = singleLegs(j)

                    If Exchange = "TAIFEX" Then
                        printProduct = future1.ShortID & "/" & future2.ShortID.Replace(Me.ContractID, "")
                    Else
                        ' Outside TAIFEX, the name drops the first two digits of each yyyyMM
                        ' month. For example, "202403" and "202406" give ContractID & "2403/2406".
                        printProduct = Me.ContractID & future1.SettleMonth.Substring(2) & "/" & future2.SettleMonth.Substring(2)
                    End If

                    spreadFutures = New Spread(printProduct, future1, future2, Commodities.Spread.OptionStrategy.TimeSpread, Exchange, Me.SpreadType)

                    ''Add the spread futures into the futures manager
                    CommodityManager.DefaultManager.AddFutures(spreadFutures)

                    ''Add the spread into operating product list
                    If spreadFutures.Exchange = "TAIFEX" AndAlso Not dictFutures.ContainsKey(spreadFutures.ProductID) Then
                        dictFutures.Add(spreadFutures.ProductID, spreadFutures)
                    End If

                Next
            Next
        End Sub

        ''' <summary>
        ''' 以結算月份取得指定期貨物件，當找不到物件會回傳 Nothing
        ''' </summary>
        ''' <param name="settlemonth">The settlemonth.</param>
        ''' <param name="autoCreate">The auto create.</param>
        ''' <returns>A Futures.</returns>
        Public Function GetFuturesBySettlementMonth(settlemonth As String, Optional autoCreate As Boolean = False) As Futures
            Dim tmpFutures As Futures
            ' A key containing "|" is looked up among spread products; any other key is looked up
            ' among single legs. settlemonth must not be Nothing.
            If settlemonth.Contains("|") Then
                tmpFutures = If(spreadProductList.ContainsKey(settlemonth), spreadProductList(settlemonth), Nothing)
            Else
                tmpFutures = If(productList.ContainsKey(settlemonth), productList(settlemonth), Nothing)
            End If

            ' Auto-creation clones the first stored product and needs at least one to exist.
            ' Otherwise the method returns Nothing.
            If tmpFutures Is Nothing AndAlso autoCreate AndAlso productList.Count > 0 Then ''動態創立
                ''創立一新的物件
                tmpFutures = productList.Values.First().SimpleClone()
                tmpFutures.SetSettlementMonth(settlemonth)
                ''加入Contract
                AddStock(tmpFutures)
            End If

            Return tmpFutures
        End Function

        ''' <summary>
        ''' 以結算月及履約價取出指定選擇權物件
        ''' </summary>
        ''' <param name="settleMonth"></param>
        ''' <param name="strikePrice"></param>
        ''' <param name="cp"></param>
        ''' <returns></returns>
        Public Function GetOption(settleMonth As String, strikePrice As String, cp As CallPut) As Futures
            ' Returns the first product matching month, strike and call/put, or Nothing when none
            ' matches.
            Return productList.Values.Where(Function(c) c.SettleMonth = settleMonth AndAlso c.StrikePrice = strikePrice AndAlso
                c.CallPut = cp).FirstOrDefault()

        End Function

        ''' <summary>
        ''' 以 Leg1, Leg2 的結算月份取得相對應的價差組合 (只有智能化價差商品會有)
        ''' </summary>
        ''' <param name="leg1Month">The leg1 month.</param>
        ''' <param name="leg2Month">The leg2 month.</param>
        ''' <returns>A Futures.</returns>
        Public Function GetFuturesByLegs(leg1Month As String, leg2Month As String) As Futures
            For Each item As Futures In spreadProductList.Values
                ' Entries marked iSingle have no leg months and are skipped.
                If item.SpreadType = SpreadType.iSingle Then
                    Continue For
                End If
                If item.Leg1SettleMonth = leg1Month AndAlso item.Leg2SettleMonth = leg2Month Then
                    Return item
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Gets all product ID.
        ''' </summary>
        ''' <returns>The array of all the product ID.</returns>
        Public Function GetAllProductID() As String()
            Return (From p In Me.productList.Values Order By p.SettleMonth Select p.ProductID).ToArray
        End Function

        ''' <summary>
        ''' 以功能符號取得相對應的期貨物件，只有下列符號可以使用：
        '''
        ''' 加權指數 (When its TaifexFunctionalSymbolEnum is SymbolFunctional.TX)
        '''
        ''' 電子期貨 (SymbolFunctional.TE)
        ''' 金融期貨 (SymbolFunctional.TF)
        ''' 選擇權 (SymbolFunctional.TO)
        ''' 黃金期貨 (SymbolFunctional.GC)
        ''' </summary>
        ''' <param name="func">The func.</param>
        ''' <returns>A Futures.</returns>
        Public Function GetFunctionalSymbol(func As SymbolFunctional) As Futures
            If functionalProdList.ContainsKey(func) Then
                Return functionalProdList(func)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' 以逐月商品序列號碼取得指定期貨物件，僅 TAIFEX, HKEX, OSE 交易所有逐月序列號碼.
        ''' </summary>
        ''' <param name="ser">序列號從 1 ~ 4 僅有前四月的逐月資訊，其他序列號 (9 或是 99) 不會送逐月資料給 WebQuote</param>
        ''' <returns>A Futures.</returns>
        Public Function GetCommodityByMonthSerial(ser As Integer) As Futures
            For Each item As Futures In Me.productList.Values
                ' Returns the first product with this serial in dictionary enumeration order, or
                ' Nothing.
                If item.MonthSerial = ser Then
                    Return item
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' 價格是否合於 TickPoint.
        ''' </summary>
        ''' <param name="price">The price.</param>
        ''' <returns>True: 合理: False: 不合理</returns>
        Public Function IsFitTickPoint(price As Double) As Boolean
            ' While the tick point is not marked valid, every price is accepted.
            If Not Me.IsTickPointValid Then
                Return True
            End If

            ' Rounding to 8 places absorbs floating-point error. A remainder that comes out as
            ' almost a full tick rounds up to TickPoint and is accepted too. For example, 1.3 Mod
            ' 0.1 can come out just under 0.1. Abs lets negative spread prices pass.
            Dim diff As Double = Math.Round(Math.Abs(price) Mod Me.TickPoint, 8)
            If diff = 0.0R OrElse diff = Me.TickPoint Then
                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' 轉換數值成實盤看的格式
        ''' </summary>
        ''' <param name="deno">分母, 債券會用此數值</param>
        ''' <param name="val">數值</param>
        ''' <returns>轉換好的字串.</returns>
        Public Shared Function ToFractionString(deno As Integer, val As Double) As String
            ' Formats bond-style prices. For example, deno 32 and 101.5 give "101 16/32", 0.5
            ' gives "16/32", and 101 gives "101". A negative price keeps its sign, so -101.5
            ' gives "-101 16/32" and -0.5 gives "-16/32", as ParseFromFractionString reads them.
            If val = 0 Then
                Return "0"
            End If

            ' Fix truncates toward zero, so the fraction is always the part after the whole
            ' number. The numerator is rounded to a whole count of 1/deno.
            Dim intPart As Integer = CInt(Fix(val))
            Dim fraction As Double = System.Math.Abs(val - intPart)
            Dim denoVal As Double = fraction * deno
            Dim tmpStr As String = (If(intPart <> 0, intPart.ToString(), "")) & (If(denoVal = 0, "", " " + denoVal.ToString("F0") + "/" + deno.ToString()))

            Return If(intPart = 0 AndAlso val < 0, "-", "") & tmpStr.Trim()
        End Function

        ''' <summary>
        ''' 取得分數部分的數值
        ''' </summary>
        ''' <param name="str">The string.</param>
        ''' <returns>The decimal.</returns>
        Public Shared Function ParseFractionPart(str As String) As Decimal
            ''存在分數位置，最後整數部分加入之
            Dim parts As String() = str.Split("/"c)
            ' Converts "a/b" to a/b, for example "16/32" gives 0.5. Text without a slash, an
            ' unparsable part or a zero denominator gives 0. Parts after the second are ignored.
            If parts.Length < 2 Then
                Return 0
            End If

            Dim numeratorValue As Decimal
            Dim denominatorValue As Decimal
            If Not Decimal.TryParse(parts(0), numeratorValue) OrElse Not Decimal.TryParse(parts(1), denominatorValue) OrElse denominatorValue = 0.0@ Then
                Return 0
            End If

            Return numeratorValue / denominatorValue
        End Function

        ''' <summary>
        ''' 將實盤看的格式轉換為數值
        ''' </summary>
        ''' <param name="str">The string.</param>
        ''' <returns>轉換好的數值.</returns>
        Public Shared Function ParseFromFractionString(str As String) As Decimal
            If String.IsNullOrWhiteSpace(str) Then
                Return 0
            End If

            Dim intPart As Decimal = Nothing
            intPart = Nothing
            If str.Contains("/") Then
                ''分數
                Dim parts As String() = str.Trim().Split(" "c)
                If parts.Length >= 1 Then
                    If parts(0).Contains("/") Then
                        Return ParseFractionPart(parts(0))
                    Else
                        ''沒有分數部分，視此為整數部分
                        If Not Decimal.TryParse(parts(0), intPart) Then
                            Return 0
                        End If
                    End If
                End If

                ''具有分數部分
                If parts.Length >= 2 Then
                    If parts(1).Contains("/") Then
                        Dim fracPart As Decimal = ParseFractionPart(parts(1))
                        ' For a negative whole part the fraction is subtracted, so "-2 1/4" gives
                        ' -2.25, not -1.75.
                        Dim dbReturn As Decimal = If(intPart >= 0, intPart + fracPart, intPart - fracPart)


                        Return dbReturn
                    Else
                        ''只有分母部分，視此數值為整數部分
                        Return intPart
                    End If
                Else
                    Return intPart
                End If
            Else
                ''整數
                Decimal.TryParse(str, intPart)

                Return intPart
            End If
        End Function

        ''' <summary>
        ''' 轉成價格字串，有可能是債券或是選擇權
        ''' </summary>
        ''' <param name="price">The price.</param>
        ''' <returns>The string.</returns>
        Public Function ToPriceString(price As Double) As String
            ' A denominator above 1 switches to fractional display. Otherwise the price uses the
            ' decimal places derived from the tick point.
            If Me.Denominator > 1 Then
                Return ToFractionString(Me.Denominator, price)
            Else
                Dim tmpStr As String = price.ToString(_decimalFormat)
                ' Trailing zeros are trimmed only when a decimal point exists. For example, tick
                ' 0.05 turns 12.10 into "12.1", while a whole number like "100" keeps its zeros.
                If tmpStr.Contains(".") Then
                    Return tmpStr.TrimEnd("0"c).TrimEnd("."c)
                Else
                    Return tmpStr
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns a <see cref="System.String" /> that represents this instance.
        ''' </summary>
        ''' <returns>A <see cref="System.String" /> that represents this instance.</returns>
        Public Overrides Function ToString() As String
            Return Me.ContractID & " (" & Me.ChineseName & ")"
        End Function

    End Class

End Namespace

' Models a futures or option contract, built from one of three sources: an XML node, a split text
' record, or explicit field values. Each constructor fills the identity fields (exchange, contract
' ID, settlement month, type) and derives names and product/short IDs from them. Records that
' resolve to a usable contract are linked to a shared ContractInfo from
' CommodityManager.DefaultManager and registered with it through AddStock. ApplySpreadType and
' SetSettlementMonth re-derive the same identity fields after construction. ToDSV serialises the
' inherited quote state into a unit-separator-delimited key=value string.
Imports FenvoDex.ZALREREXFoundation.Quotes

Namespace ZALREREXFoundation.Commodities

    Public Class Futures
        Inherits Commodity

        ''' <summary>
        ''' TAIFEX is the exchange the text-record constructor always assigns, and the only exchange
        ''' value ApplySpreadType checks for its short-ID format.
        ''' </summary>
        Public Const TAIFEX As String = "TAIFEX"
        Public Const APGWTAIFEX As String = "APGWTAIFEX"
        Public Const FTrade As String = "FTrade"
        Public Const Overseas As String = "Overseas"

        Protected _contractInfo As ContractInfo = Nothing
        Protected _contractID As String = String.Empty
        Protected _settleMonth As String = String.Empty
        Protected _endDate As String = String.Empty
        ''' <summary>
        ''' A single contract points its first leg at itself, so Leg1SettleMonth returns its own
        ''' month; a spread points both legs at other Futures instances.
        ''' </summary>
        Protected _leg1Commodity As Futures = Nothing
        Protected _leg2Commodity As Futures = Nothing
        Protected _underlyingCommodity As String = String.Empty
        Protected _strike As Double = 0
        ''' <summary>
        ''' The strike is kept twice: as the raw text for display and as the parsed number in
        ''' _strike, which stays 0 when parsing fails.
        ''' </summary>
        Protected _strikePrice As String = String.Empty
        Protected _callPut As CallPut = FenvoDex.ZALREREXFoundation.Commodities.CallPut.None
        Protected _type As CommodityType = CommodityType.Undefine

        Public Property Contract As ContractInfo
            Get
                Return _contractInfo
            End Get
            Set(value As ContractInfo)
                _contractInfo = value
            End Set
        End Property

        Public ReadOnly Property ContractID As String
            Get
                Return _contractID
            End Get
        End Property

        Public ReadOnly Property SettleMonth As String
            Get
                Return _settleMonth
            End Get
        End Property

        ''' <summary>
        ''' Not assigned anywhere in this class; it keeps 0 unless set from outside.
        ''' </summary>
        Public Property MonthSerial As Integer = 0

        Public ReadOnly Property ContractName As String
            Get
                Return If(_contractInfo Is Nothing, _contractID, _contractInfo.ChineseName)
            End Get
        End Property

        Public Overrides ReadOnly Property Type As CommodityType
            Get
                Return _type
            End Get
        End Property

        Public ReadOnly Property Leg1SettleMonth As String
            Get
                Return If(_leg1Commodity Is Nothing, String.Empty, _leg1Commodity.SettleMonth)
            End Get
        End Property

        Public ReadOnly Property Leg2SettleMonth As String
            Get
                Return If(_leg2Commodity Is Nothing, String.Empty, _leg2Commodity.SettleMonth)
            End Get
        End Property

        Public ReadOnly Property Denominator As Integer
            Get
                ' With no contract info the fallbacks (1 and 1.0) leave prices unscaled.
                Return If(_contractInfo Is Nothing, 1, _contractInfo.Denominator)
            End Get
        End Property

        Public ReadOnly Property PriceMultiplier As Double
            Get
                Return If(_contractInfo Is Nothing, 1.0, _contractInfo.PriceMultiplier)
            End Get
        End Property

        Public ReadOnly Property Leg1Commodity As Futures
            Get
                Return _leg1Commodity
            End Get
        End Property

        Public ReadOnly Property Leg2Commodity As Futures
            Get
                Return _leg2Commodity
            End Get
        End Property

        Public ReadOnly Property CanDayTrade As Boolean
            Get
                Return _contractInfo IsNot Nothing AndAlso _contractInfo.CanDayTrade
            End Get
        End Property

        Public Property FirstNoticeDate As String = String.Empty

        Public ReadOnly Property EndDate As String
            Get
                ' An 8-character date gets slashes inserted, so "20240515" becomes "2024/05/15".
                ' The XML constructor's default "00000000" therefore shows as "0000/00/00", while
                ' a blank value shows "??".
                If String.IsNullOrWhiteSpace(_endDate) Then
                    Return "??"
                ElseIf _endDate.Length = 8 Then
                    Return _endDate.Substring(0, 4) & "/" & _endDate.Substring(4, 2) & "/" & _endDate.Substring(6)
                Else
                    Return _endDate
                End If
            End Get
        End Property

        Public ReadOnly Property Strike As Double
            Get
                Return _strike
            End Get
        End Property

        Public ReadOnly Property StrikePrice As String
            Get
                Return _strikePrice
            End Get
        End Property

        Public ReadOnly Property CallPut As CallPut
            Get
                Return _callPut
            End Get
        End Property

        Public ReadOnly Property IsWeekly As Boolean
            Get
                ' Needs an 8-character month with "W" at index 6, e.g. "202405W2". The XML
                ' constructor clears any month that is not 6 characters, so only the other two
                ' constructors can produce a weekly contract.
                Return (_type = CommodityType.Option OrElse _type = CommodityType.Futures) AndAlso (Not String.IsNullOrWhiteSpace(_settleMonth) AndAlso _settleMonth.Length = 8) AndAlso _settleMonth.Substring(6, 1) = "W"
            End Get
        End Property

        Public ReadOnly Property HasETS As Boolean
            Get
                Return _contractInfo IsNot Nothing AndAlso _contractInfo.HasETS
            End Get
        End Property

        Public Overrides ReadOnly Property QuoteID As String
            Get
                If HasETS Then
                    ' Appends "N" to every occurrence of the contract ID inside ShortID, e.g.
                    ' contract "ABC" with ShortID "ABC2405" gives "ABCN2405".
                    Return ShortID.Replace(_contractInfo.ContractID, _contractInfo.ContractID & "N")
                Else
                    Return MyBase.QuoteID
                End If
            End Get
        End Property

        Public Sub New(node As System.Xml.XmlNode)
            ' Missing date attributes default to "00000000" rather than empty, so EndDate never
            ' shows "??" for objects built here.
            FirstNoticeDate = If(node.Attributes("IFDATE") IsNot Nothing, node.Attributes("IFDATE").Value, "00000000")
            _endDate = If(node.Attributes("EDATE") IsNot Nothing, node.Attributes("EDATE").Value, "00000000")
            _settleMonth = If(node.Attributes("SMONTH") IsNot Nothing, node.Attributes("SMONTH").Value, String.Empty)
            _contractID = If(node.Attributes("STOCK") IsNot Nothing, node.Attributes("STOCK").Value, String.Empty)
            Dim marketType As String = If(node.Attributes("MTYPE") IsNot Nothing, node.Attributes("MTYPE").Value, String.Empty)
            _exchange = If(node.Attributes("TCODE") IsNot Nothing, node.Attributes("TCODE").Value, String.Empty)
            _leg1Commodity = Me
            ' Only a 6-character month is kept; anything else is cleared, which then forces the
            ' type to Undefine below.
            If Not String.IsNullOrWhiteSpace(_settleMonth) AndAlso Not (_settleMonth.Length = 6) Then _settleMonth = String.Empty
            ' The type is Futures or Option only when MTYPE is "1" or "2", STOCK and TCODE are
            ' non-blank and a 6-character month survived; otherwise it is Undefine.
            If Not ((marketType = "1" OrElse marketType = "2") AndAlso (Not String.IsNullOrWhiteSpace(_contractID) AndAlso Not String.IsNullOrWhiteSpace(_exchange))) OrElse String.IsNullOrEmpty(_settleMonth) Then
                _type = CommodityType.Undefine
            ElseIf marketType = "1" Then
                _type = CommodityType.Futures
            ElseIf marketType = "2" Then
                _type = CommodityType.Option
            End If
            ' The contract lookup runs for every node, including Undefine and Option ones, so
            ' Contract may be set even when no names or IDs are derived.
            _contractInfo = CommodityManager.DefaultManager.GetContractInfo(_exchange, _contractID)
            ' Only futures with known contract info get names and IDs and are registered. For
            ' STOCK "ABC", SMONTH "202405" and TCODE "X" this gives short ID "ABC2405" and product
            ' ID "X.ABC2405".
            If _type = CommodityType.Futures AndAlso _contractInfo IsNot Nothing Then
                _shortName = ContractName & _settleMonth
                _name = _shortName
                _productID = _exchange & "." & _contractID & _settleMonth.Substring(2)
                _shortID = _contractID & _settleMonth.Substring(2)
                _contractInfo.AddStock(Me)
            End If
        End Sub

        ''' <summary>
        ''' Expects at least nine fields (indexes 0 to 8); a shorter array throws when those fields
        ''' are read.
        ''' </summary>
        Public Sub New(fields As String())
            Dim kind As String = fields(0)
            Dim commodityID As String
            If kind = "2" Then
                _type = CommodityType.Futures
            ElseIf kind = "3" Then
                _type = CommodityType.Option
                ' The option's fourth field is split on spaces and needs at least four tokens.
                ' Token 2 is the strike and token 3 is "C" or "P"; with fewer tokens the month,
                ' strike and call/put keep their defaults.
                Dim parts As String() = fields(3).Split(New Char() {" "c})
                If Not (parts.Length < 4) Then
                    Dim monthCode As String = parts(0)
                    ' When the first token's next-to-last character is "W", its last two
                    ' characters are appended to the month. For example, tokens "XXW2", "202405",
                    ' "18000", "C" give month "202405W2", which makes IsWeekly true.
                    If monthCode.Length > 2 AndAlso monthCode.Substring(monthCode.Length - 2, 1) = "W" Then
                        _settleMonth = parts(1) & monthCode.Substring(monthCode.Length - 2)
                    Else
                        _settleMonth = parts(1)
                    End If
                    Double.TryParse(parts(2), _strike)
                    _strikePrice = parts(2)
                    If parts(3) = "C" Then
                        _callPut = FenvoDex.ZALREREXFoundation.Commodities.CallPut.iCall
                    ElseIf parts(3) = "P" Then
                        _callPut = FenvoDex.ZALREREXFoundation.Commodities.CallPut.Put
                    End If
                End If
            Else
                _type = CommodityType.Undefine
            End If
            _exchange = TAIFEX
            commodityID = fields(2)
            ' The commodity ID must be longer than 2 characters. Otherwise the product and short
            ' IDs stay empty and nothing is registered below.
            If Not String.IsNullOrWhiteSpace(commodityID) AndAlso commodityID.Length > 2 Then
                If _type = CommodityType.Futures Then
                    ' Futures drop the final two characters of the ID to get the contract, so
                    ' "ABC05" gives "ABC". Options take the first three characters.
                    _contractID = commodityID.Substring(0, commodityID.Length - 2)
                ElseIf _type = CommodityType.Option Then
                    _contractID = commodityID.Substring(0, 3)
                Else
                    _contractID = String.Empty
                End If
                _productID = _exchange & "." & commodityID
                _shortID = commodityID
            End If
            _name = fields(3)
            _shortName = fields(4)
            _underlyingCommodity = fields(6)
            _endDate = fields(8)
            ' Without an 8-character end date the product ID is cleared, which skips registration.
            ' For futures, the settlement month is the end date's first six characters.
            If Not String.IsNullOrWhiteSpace(_endDate) AndAlso _endDate.Length = 8 Then
                If _type = CommodityType.Futures Then _settleMonth = _endDate.Substring(0, 6)
                _leg1Commodity = Me
            Else
                _productID = String.Empty
            End If
            ' The product ID is also cleared for non-futures/option types, blank names, and names
            ' containing 近月, so those records are never registered.
            If Not ((_type = CommodityType.Futures OrElse _type = CommodityType.Option) AndAlso Not String.IsNullOrWhiteSpace(_name)) OrElse _name.Contains("近月") Then _productID = String.Empty
            If Not String.IsNullOrWhiteSpace(_productID) Then
                _contractInfo = CommodityManager.DefaultManager.GetContractInfo(_exchange, _contractID)
                If _contractInfo Is Nothing Then
                    ' When the manager has no matching contract, one is built from the same
                    ' fields. The manager's AddContractInfo result then replaces the local
                    ' instance before AddStock.
                    _contractInfo = New TAIFEXContractInfo(fields)
                    _contractInfo = CommodityManager.DefaultManager.AddContractInfo(_contractInfo)
                End If
                If _contractInfo IsNot Nothing Then _contractInfo.AddStock(Me)
            End If
        End Sub

        ''' <summary>
        ''' leg1CommodityID, firstNoticeDate and settleDate are used without null checks, so each
        ''' must be non-null. Any type text other than "Option" yields Futures.
        ''' </summary>
        Public Sub New(exchange As String, ccommodityType As String, contractID As String, commodityID As String, contractName As String, settleMonth As String, strikePrice As String, ccallPut As String, leg1CommodityID As String, leg2CommodityID As String, settleDate As String, firstNoticeDate As String, bsLeg As String)
            _exchange = exchange
            _type = If(ccommodityType = "Option", CommodityType.Option, CommodityType.Futures)
            _contractID = contractID
            _shortID = commodityID
            _productID = _exchange & "." & commodityID
            ' When a leg ID differs from this commodity's own ID, the leg is resolved through the
            ' manager. The key is the leg ID as is if it contains a dot, otherwise prefixed with
            ' this exchange, so "ABC2406" on exchange "X" becomes "X.ABC2406".
            _leg1Commodity = If(leg1CommodityID = commodityID, Me, CommodityManager.DefaultManager.GetCommodity(If(leg1CommodityID.Contains("."), leg1CommodityID, _exchange & "." & leg1CommodityID)))
            _leg2Commodity = If(String.IsNullOrEmpty(leg2CommodityID), Nothing, CommodityManager.DefaultManager.GetCommodity(If(leg2CommodityID.Contains("."), leg2CommodityID, _exchange & "." & leg2CommodityID)))
            _name = contractName
            _shortName = contractName
            _settleMonth = settleMonth
            If Not String.IsNullOrWhiteSpace(strikePrice) Then
                _strikePrice = strikePrice
                Double.TryParse(strikePrice, _strike)
            End If
            If ccallPut = "Call" Then
                _callPut = FenvoDex.ZALREREXFoundation.Commodities.CallPut.iCall
            ElseIf ccallPut = "Put" Then
                _callPut = FenvoDex.ZALREREXFoundation.Commodities.CallPut.Put
            Else
                _callPut = FenvoDex.ZALREREXFoundation.Commodities.CallPut.None
            End If
            Me.FirstNoticeDate = firstNoticeDate.Replace("/", "")
            _endDate = settleDate.Replace("/", "")
            Select Case bsLeg
                Case "Leg1"
                    Me.SpreadType = FenvoDex.ZALREREXFoundation.Commodities.SpreadType.Leg1
                Case "Leg2"
                    Me.SpreadType = FenvoDex.ZALREREXFoundation.Commodities.SpreadType.Leg2
                Case Else
                    Me.SpreadType = FenvoDex.ZALREREXFoundation.Commodities.SpreadType.iSingle
            End Select
        End Sub

        Protected Sub New()
        End Sub

        ''' <summary>
        ''' Rebuilds name, short ID and product ID from a new month and makes the contract
        ''' single-legged again. The month needs at least 2 characters for Substring(2), and the
        ''' function returns False in every case.
        ''' </summary>
        Public Function SetSettlementMonth(settleMonth As String) As Boolean
            _settleMonth = settleMonth
            _shortName = ContractName & _settleMonth
            _name = _shortName
            _leg1Commodity = Me
            _productID = _exchange & "." & _contractID & _settleMonth.Substring(2)
            _shortID = _contractID & _settleMonth.Substring(2)
            Return False
        End Function

        ''' <summary>
        ''' The iSingle type restores a standalone contract and returns False. Any other type sets
        ''' both legs and SpreadType first; only Leg1 and Leg2 then derive new identity fields and
        ''' return True. Both legs must be non-null with settlement months of at least 4 characters.
        ''' </summary>
        Public Function ApplySpreadType(spType As SpreadType, leg1 As Futures, leg2 As Futures) As Boolean
            If spType = FenvoDex.ZALREREXFoundation.Commodities.SpreadType.iSingle Then
                _leg1Commodity = Me
                _leg2Commodity = Nothing
                Me.SpreadType = spType
                Return False
            Else
                _leg1Commodity = leg1
                _leg2Commodity = leg2
                Me.SpreadType = spType
                If Me.SpreadType = FenvoDex.ZALREREXFoundation.Commodities.SpreadType.Leg1 Then
                    ' Leg1 marks buying leg1 and selling leg2: months "202405" and "202406" give
                    ' "B202405|S202406" and a short name ending "2405T/2406". Leg2 reverses the
                    ' B/S letters and moves the "T" to the end.
                    _settleMonth = "B" & leg1._settleMonth & "|S" & leg2._settleMonth
                    _shortName = ContractName & leg1._settleMonth.Substring(leg1._settleMonth.Length - 4, 4) & "T/" & leg2._settleMonth.Substring(leg2._settleMonth.Length - 4, 4)
                ElseIf Me.SpreadType = FenvoDex.ZALREREXFoundation.Commodities.SpreadType.Leg2 Then
                    _settleMonth = "S" & leg1._settleMonth & "|B" & leg2._settleMonth
                    _shortName = ContractName & leg1._settleMonth.Substring(leg1._settleMonth.Length - 4, 4) & "/" & leg2._settleMonth.Substring(leg2._settleMonth.Length - 4, 4) & "T"
                Else
                    Return False
                End If
                _name = _shortName
                _shortID = _contractID & leg1._settleMonth.Substring(leg1._settleMonth.Length - 4, 4) & "/" & leg2._settleMonth.Substring(leg2._settleMonth.Length - 4, 4)
                If _exchange = TAIFEX Then
                    ' For TAIFEX the generic short ID is overwritten. Leg1 ShortID "ABC2405" and
                    ' leg2 ShortID "ABC2406" give "ABC2405/2406", and the month shrinks to
                    ' "B2405|S2406". The product ID is then "TAIFEX.ABC2405/2406".
                    _shortID = leg1.ShortID & "/" & leg2.ShortID.Replace(_contractID, "")
                    If Me.SpreadType = FenvoDex.ZALREREXFoundation.Commodities.SpreadType.Leg1 Then
                        _settleMonth = "B" & leg1._settleMonth.Substring(leg1._settleMonth.Length - 4, 4) & "|S" & leg2._settleMonth.Substring(leg2._settleMonth.Length - 4, 4)
                    ElseIf Me.SpreadType = FenvoDex.ZALREREXFoundation.Commodities.SpreadType.Leg2 Then
                        _settleMonth = "S" & leg1._settleMonth.Substring(leg1._settleMonth.Length - 4, 4) & "|B" & leg2._settleMonth.Substring(leg2._settleMonth.Length - 4, 4)
                    End If
                End If
                _productID = _exchange & "." & _shortID
                Return True
            End If
        End Function

        Public Function SimpleClone() As Futures
            ' MemberwiseClone copies fields shallowly, so the clone shares the contract info, the
            ' leg objects and any array fields with the original.
            Return TryCast(MemberwiseClone(), Futures)
        End Function

        Public Function ToPriceString(price As Double) As String
            If _contractInfo Is Nothing Then
                ' Without contract info, prices use up to eight significant digits.
                Return price.ToString("G8")
            Else
                Return _contractInfo.ToPriceString(price)
            End If
        End Function

        Public Shared Function ToPriceString(fut As Futures, price As Double) As String
            If fut Is Nothing Then
                Return price.ToString("G8")
            Else
                Return fut.ToPriceString(price)
            End If
        End Function

        Public Shared Function TAIFEXProductIDFromShortID(shortID As String) As String
            ' A null or empty ID becomes "??" and others are trimmed; the prefix is added only
            ' once, so "ABC2405" and "TAIFEX.ABC2405" both yield "TAIFEX.ABC2405".
            shortID = If(String.IsNullOrEmpty(shortID), "??", shortID.Trim)
            Return If(shortID.StartsWith("TAIFEX."), shortID, "TAIFEX." & shortID)
        End Function

        ''' <summary>
        ''' 回應快取
        ''' </summary>
        ''' <param name="updateType"></param>
        ''' <returns></returns>
        Public Overrides Function ToDSV(updateType As QuoteUpdateType) As String
            ' Every string starts with the type name and short ID, e.g. "Futures=ABC2405",
            ' followed by ChrW(31)-separated pairs. All emits both the Level1 and Level2 blocks;
            ' Reference and Last emit their own subsets; any other update type returns just the
            ' header.
            Dim sb As New System.Text.StringBuilder(_type.ToString & "=" & ShortID)
            If updateType = QuoteUpdateType.All OrElse updateType = QuoteUpdateType.Level1 Then
                sb.Append(ChrW(31) & "QuoteTime=" & QuoteTime & ChrW(31)).Append("Reference=" & _ref.ToString(_doubleFormat) & ChrW(31)).Append("Ceiling=" & _ceiling.ToString(_doubleFormat) & ChrW(31)).Append("Floor=" & _floor.ToString(_doubleFormat) & ChrW(31)).Append("High=" & _high.ToString(_doubleFormat) & ChrW(31)).Append("Low=" & _low.ToString(_doubleFormat) & ChrW(31)).Append("Last=" & _last.ToString(_doubleFormat) & ChrW(31)).Append("Size=" & _size & ChrW(31)).Append("Volume=" & _volume & ChrW(31)).Append("Buy=" & _buyPrice.ToString(_doubleFormat) & ChrW(31)).Append("BuyVol=" & _buyVolume & ChrW(31)).Append("Sell=" & _sellPrice.ToString(_doubleFormat) & ChrW(31)).Append("SellVol=" & _sellVolume & ChrW(31)).Append("IsSimulate=" & _isSimulate)
            End If

            If updateType = QuoteUpdateType.All OrElse updateType = QuoteUpdateType.Level2 Then
                ' Level2 writes exactly five depth levels, reading indexes 0 to 4 of the bid and
                ' ask arrays.
                sb.Append(ChrW(31) & "Bid1=" & Bid(0).ToString(_doubleFormat) & ChrW(31)).Append("BidVol1=" & BidVolume(0) & ChrW(31)).Append("Bid2=" & Bid(1).ToString(_doubleFormat) & ChrW(31)).Append("BidVol2=" & BidVolume(1) & ChrW(31)).Append("Bid3=" & Bid(2).ToString(_doubleFormat) & ChrW(31)).Append("BidVol3=" & BidVolume(2) & ChrW(31)).Append("Bid4=" & Bid(3).ToString(_doubleFormat) & ChrW(31)).Append("BidVol4=" & BidVolume(3) & ChrW(31)).Append("Bid5=" & Bid(4).ToString(_doubleFormat) & ChrW(31)).Append("BidVol5=" & BidVolume(4) & ChrW(31)).Append("Ask1=" & Ask(0).ToString(_doubleFormat) & ChrW(31)).Append("AskVol1=" & AskVolume(0) & ChrW(31)).Append("Ask2=" & Ask(1).ToString(_doubleFormat) & ChrW(31)).Append("AskVol2=" & AskVolume(1) & ChrW(31)).Append("Ask3=" & Ask(2).ToString(_doubleFormat) & ChrW(31)).Append("AskVol3=" & AskVolume(2) & ChrW(31)).Append("Ask4=" & Ask(3).ToString(_doubleFormat) & ChrW(31)).Append("AskVol4=" & AskVolume(3) & ChrW(31)).Append("Ask5=" & Ask(4).ToString(_doubleFormat) & ChrW(31)).Append("AskVol5=" & AskVolume(4))
            End If

            If updateType = QuoteUpdateType.Reference Then
                sb.Append(ChrW(31) & "DecimalPoint=" & _decimalPlace.ToString & ChrW(31)).Append("Reference=" & _ref.ToString(_doubleFormat) & ChrW(31)).Append("Ceiling=" & _ceiling.ToString(_doubleFormat) & ChrW(31)).Append("Floor=" & _floor.ToString(_doubleFormat))
            End If

            If updateType = QuoteUpdateType.Last Then
                sb.Append(ChrW(31) & "QuoteTime=" & QuoteTime & ChrW(31)).Append("High=" & _high.ToString(_doubleFormat) & ChrW(31)).Append("Low=" & _low.ToString(_doubleFormat) & ChrW(31)).Append("Last=" & _last.ToString(_doubleFormat) & ChrW(31)).Append("Size=" & _size & ChrW(31)).Append("Volume=" & _volume & ChrW(31)).Append("Buy=" & _buyPrice.ToString(_doubleFormat) & ChrW(31)).Append("BuyVol=" & _buyVolume & ChrW(31)).Append("Sell=" & _sellPrice.ToString(_doubleFormat) & ChrW(31)).Append("SellVol=" & _sellVolume & ChrW(31)).Append("IsSimulate=" & _isSimulate)
            End If

            Return sb.ToString
        End Function

    End Class

End Namespace

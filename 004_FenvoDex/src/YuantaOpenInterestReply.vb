' Pipe-delimited open-interest reply text is parsed here into an immutable reply that is Data with
' rows, NoData, or Failed with a reason. Both classifiers follow the same path. CheckHeader
' inspects the code in the first field, a market-specific reader pulls the record count, and then
' fixed-width records are walked at computed offsets. Each field is a key=value pair read by
' TryGetValue. The first problem found ends parsing with a Failed reply, so a partial row list is
' never returned. A nonzero header code becomes NoData only when it is 1, the third field starts
' with the no-data message, and the count reads as zero.
Imports System.Collections.ObjectModel
Imports System.Globalization

''' <summary>
''' A domestic row fills NetQuantity and AveragePrice and leaves the trade fields empty or zero; an
''' overseas row does the reverse.
''' </summary>
Public NotInheritable Class YuantaOpenInterestRow
    Friend Sub New(market As YuantaOpenInterestMarket,
                   symbolCode As String,
                   netQuantity As Short,
                   averagePrice As Double,
                   buySellText As String,
                   quantity As Double,
                   tradePrice As Double)
        Me._Market = market
        Me._SymbolCode = symbolCode
        Me._NetQuantity = netQuantity
        Me._AveragePrice = averagePrice
        Me._BuySellText = buySellText
        Me._Quantity = quantity
        Me._TradePrice = tradePrice
    End Sub

    Public ReadOnly Property Market As YuantaOpenInterestMarket
    Public ReadOnly Property SymbolCode As String
    Public ReadOnly Property NetQuantity As Short
    Public ReadOnly Property AveragePrice As Double
    Public ReadOnly Property BuySellText As String
    Public ReadOnly Property Quantity As Double
    Public ReadOnly Property TradePrice As Double
End Class

Public NotInheritable Class YuantaOpenInterestReply
    Private Const BrokerTimeoutText As String = "工作執行時間超過TimeOut設定(4102)"
    ''' <summary>
    ''' These are field positions after splitting on '|'. Domestic record i starts at 3 + 34*i and
    ''' overseas record i at 7 + 13*i, and the offsets are added to that start.
    ''' </summary>
    Private Const DomesticCountIndex As Integer = 2
    Private Const DomesticFirstSymbolIndex As Integer = 3
    Private Const DomesticRecordWidth As Integer = 34
    Private Const DomesticBuyLotsOffset As Integer = 12
    Private Const DomesticSellLotsOffset As Integer = 13
    Private Const DomesticBuyPriceOffset As Integer = 14
    Private Const DomesticSellPriceOffset As Integer = 15
    Private Const OverseasCountIndex As Integer = 4
    Private Const OverseasFirstSymbolIndex As Integer = 7
    Private Const OverseasRecordWidth As Integer = 13
    Private Const OverseasBuySellOffset As Integer = 4
    Private Const OverseasQuantityOffset As Integer = 5
    Private Const OverseasPriceOffset As Integer = 7
    Private Const CodeTextLimit As Integer = 20
    Private Const BrokerNoDataCode As Double = 1
    Private Const BrokerNoDataMessageIndex As Integer = 2
    Private Const BrokerNoDataMessagePrefix As String = "查無資料"

    Private Sub New(market As YuantaOpenInterestMarket,
                    kind As YuantaOpenInterestReplyKind,
                    rows As List(Of YuantaOpenInterestRow),
                    reason As String)
        Me._Market = market
        Me._Kind = kind
        ' A Nothing row list becomes an empty read-only collection, so Rows is never Nothing for
        ' Failed or NoData replies.
        Me._Rows = New ReadOnlyCollection(Of YuantaOpenInterestRow)(If(rows, New List(Of YuantaOpenInterestRow)))
        Me._Reason = If(reason, String.Empty)
    End Sub

    Public ReadOnly Property Market As YuantaOpenInterestMarket
    Public ReadOnly Property Kind As YuantaOpenInterestReplyKind
    Public ReadOnly Property Rows As IReadOnlyList(Of YuantaOpenInterestRow)
    Public ReadOnly Property Reason As String

    Public Shared Function ClassifyDomestic(rawText As String) As YuantaOpenInterestReply
        ' Trimming before the split keeps surrounding whitespace or line breaks out of the first
        ' and last fields.
        Dim fields = (If(rawText, String.Empty)).Trim().Split("|"c)
        Dim isBrokerNoData As Boolean
        Dim header = CheckHeader(fields, isBrokerNoData)
        ' A nonzero code that is not the no-data form fails at once. The no-data form continues so
        ' the count can confirm it.
        If header.Length > 0 AndAlso Not isBrokerNoData Then Return Failed(YuantaOpenInterestMarket.Domestic, header)

        Dim count As Integer
        Dim countProblem = ReadDomesticCount(fields, count)
        ' Example: header code 1 with the no-data message and a parenthesised count of 0 gives
        ' NoData. The same header with a count of 2, or an unreadable count, fails with the header
        ' text as the reason.
        If isBrokerNoData Then
            Return If(countProblem.Length = 0 AndAlso count = 0,
                      NoDataReply(YuantaOpenInterestMarket.Domestic),
                      Failed(YuantaOpenInterestMarket.Domestic, header))
        End If
        If countProblem.Length > 0 Then Return Failed(YuantaOpenInterestMarket.Domestic, countProblem)
        If count = 0 Then Return NoDataReply(YuantaOpenInterestMarket.Domestic)

        Dim rows As New List(Of YuantaOpenInterestRow)()
        For index = 0 To count - 1
            Dim symbolSerial = (index + 1).ToString(CultureInfo.InvariantCulture)
            Dim first = DomesticFirstSymbolIndex + DomesticRecordWidth * index
            ' The bounds check uses the highest offset in the record, so every field read below
            ' exists. Example: for count 2, record two starts at 37 and its sell price is at index
            ' 52, so at least 53 fields are needed.
            If fields.Length <= first + DomesticSellPriceOffset Then
                Return Failed(YuantaOpenInterestMarket.Domestic, "第 " & symbolSerial & " 筆欄位不足")
            End If

            Dim symbolText As String = Nothing
            Dim buyLotsText As String = Nothing
            Dim sellLotsText As String = Nothing
            Dim buyPriceText As String = Nothing
            Dim sellPriceText As String = Nothing
            If Not TryGetValue(fields(first), symbolText) OrElse symbolText.Trim().Length = 0 Then
                Return Failed(YuantaOpenInterestMarket.Domestic, "第 " & symbolSerial & " 筆商品代碼空白")
            End If
            If Not TryGetValue(fields(first + DomesticBuyLotsOffset), buyLotsText) _
               OrElse Not TryGetValue(fields(first + DomesticSellLotsOffset), sellLotsText) _
               OrElse Not TryGetValue(fields(first + DomesticBuyPriceOffset), buyPriceText) _
               OrElse Not TryGetValue(fields(first + DomesticSellPriceOffset), sellPriceText) Then
                Return Failed(YuantaOpenInterestMarket.Domestic, "第 " & symbolSerial & " 筆欄位格式不符")
            End If

            Dim buyLots As Double
            Dim sellLots As Double
            If Not TryParseQuantity(buyLotsText, buyLots) OrElse Not TryParseQuantity(sellLotsText, sellLots) Then
                Return Failed(YuantaOpenInterestMarket.Domestic, "第 " & symbolSerial & " 筆口數不是數字")
            End If

            ' Lots must be whole numbers. The net is checked against the Short range before
            ' CShort, so the conversion cannot overflow. Example: buy 3 and sell 5 gives -2.
            Dim netLots = buyLots - sellLots
            If netLots < Short.MinValue OrElse netLots > Short.MaxValue Then
                Return Failed(YuantaOpenInterestMarket.Domestic, "第 " & symbolSerial & " 筆淨口數超出範圍")
            End If

            Dim netQuantity = CShort(netLots)
            Dim averagePrice As Double = 0
            ' A flat position keeps an average price of 0 and its price fields are not parsed. A
            ' long position uses the buy price, a short one the sell price.
            If netQuantity <> 0 Then
                Dim priceText = If(netQuantity > 0, buyPriceText, sellPriceText)
                If Not TryParsePrice(priceText, averagePrice) Then
                    Return Failed(YuantaOpenInterestMarket.Domestic, "第 " & symbolSerial & " 筆均價不是數字")
                End If
            End If

            rows.Add(New YuantaOpenInterestRow(YuantaOpenInterestMarket.Domestic, symbolText,
                                               netQuantity, averagePrice, String.Empty, 0, 0))
        Next

        Return New YuantaOpenInterestReply(YuantaOpenInterestMarket.Domestic, YuantaOpenInterestReplyKind.Data, rows, String.Empty)
    End Function

    Public Shared Function ClassifyOverseas(rawText As String) As YuantaOpenInterestReply
        Dim fields = (If(rawText, String.Empty)).Trim().Split("|"c)
        Dim isBrokerNoData As Boolean
        Dim header = CheckHeader(fields, isBrokerNoData)
        If header.Length > 0 AndAlso Not isBrokerNoData Then Return Failed(YuantaOpenInterestMarket.Overseas, header)

        Dim count As Integer
        Dim countProblem = ReadOverseasCount(fields, count)
        If isBrokerNoData Then
            Return If(countProblem.Length = 0 AndAlso count = 0,
                      NoDataReply(YuantaOpenInterestMarket.Overseas),
                      Failed(YuantaOpenInterestMarket.Overseas, header))
        End If
        If countProblem.Length > 0 Then Return Failed(YuantaOpenInterestMarket.Overseas, countProblem)
        If count = 0 Then Return NoDataReply(YuantaOpenInterestMarket.Overseas)

        Dim rows As New List(Of YuantaOpenInterestRow)()
        For index = 0 To count - 1
            Dim symbolSerial = (index + 1).ToString(CultureInfo.InvariantCulture)
            ' Record i needs index first+7, so a count of 1 requires at least 15 fields.
            Dim first = OverseasFirstSymbolIndex + OverseasRecordWidth * index
            If fields.Length <= first + OverseasPriceOffset Then
                Return Failed(YuantaOpenInterestMarket.Overseas, "第 " & symbolSerial & " 筆欄位不足")
            End If

            Dim symbolText As String = Nothing
            Dim buySellText As String = Nothing
            Dim quantityText As String = Nothing
            Dim priceText As String = Nothing
            ' A blank symbol fails, but the stored SymbolCode keeps any surrounding spaces because
            ' only the check trims it.
            If Not TryGetValue(fields(first), symbolText) OrElse symbolText.Trim().Length = 0 Then
                Return Failed(YuantaOpenInterestMarket.Overseas, "第 " & symbolSerial & " 筆商品代碼空白")
            End If
            If Not TryGetValue(fields(first + OverseasBuySellOffset), buySellText) _
               OrElse Not TryGetValue(fields(first + OverseasQuantityOffset), quantityText) _
               OrElse Not TryGetValue(fields(first + OverseasPriceOffset), priceText) Then
                Return Failed(YuantaOpenInterestMarket.Overseas, "第 " & symbolSerial & " 筆欄位格式不符")
            End If
            ' The buy/sell value must be exactly B or S, and the comparison is case-sensitive.
            If Not String.Equals(buySellText, "B", StringComparison.Ordinal) _
               AndAlso Not String.Equals(buySellText, "S", StringComparison.Ordinal) Then
                Return Failed(YuantaOpenInterestMarket.Overseas, "第 " & symbolSerial & " 筆買賣別不是 B 或 S")
            End If

            Dim quantity As Double
            ' Unlike the domestic net, this quantity must be whole, not negative and at most
            ' Short.MaxValue; it is kept as a Double.
            If Not TryParseQuantity(quantityText, quantity) OrElse quantity < 0 OrElse quantity > Short.MaxValue Then
                Return Failed(YuantaOpenInterestMarket.Overseas, "第 " & symbolSerial & " 筆口數不是數字")
            End If
            Dim tradePrice As Double
            If Not TryParsePrice(priceText, tradePrice) Then
                Return Failed(YuantaOpenInterestMarket.Overseas, "第 " & symbolSerial & " 筆成交價不是數字")
            End If

            rows.Add(New YuantaOpenInterestRow(YuantaOpenInterestMarket.Overseas, symbolText,
                                               0, 0, buySellText, quantity, tradePrice))
        Next

        Return New YuantaOpenInterestReply(YuantaOpenInterestMarket.Overseas, YuantaOpenInterestReplyKind.Data, rows, String.Empty)
    End Function

    ''' <summary>
    ''' Returns an empty string only when Val of the text after the first '=' is 0; otherwise it
    ''' returns a reason. Val reads a leading number and yields 0 for non-numeric text. brokerNoData
    ''' is set only for code 1 with the no-data message, but the reason is still returned, so
    ''' callers must check the flag.
    ''' </summary>
    Private Shared Function CheckHeader(fields As String(), ByRef brokerNoData As Boolean) As String
        brokerNoData = False
        If fields.Length = 0 OrElse fields(0).Trim().Length = 0 Then Return "回覆是空白"
        ' The timeout text must match the whole trimmed first field exactly.
        If String.Equals(fields(0).Trim(), BrokerTimeoutText, StringComparison.Ordinal) Then
            Return "元大回覆查詢逾時（4102）"
        End If

        Dim codeParts = fields(0).Split("="c)
        If codeParts.Length < 2 Then Return "回覆第 1 欄沒有代碼"
        Dim codeText = codeParts(1).Trim()
        If Val(codeText) <> 0 Then
            brokerNoData = Val(codeText) = BrokerNoDataCode AndAlso IsBrokerNoDataMessage(fields)
            ' Code text longer than 20 characters is cut before it goes into the reason.
            Dim shown = If(codeText.Length > CodeTextLimit, codeText.Substring(0, CodeTextLimit), codeText)
            Return "元大回覆代碼 " & shown
        End If

        Return String.Empty
    End Function

    Private Shared Function IsBrokerNoDataMessage(fields As String()) As Boolean
        If fields.Length <= BrokerNoDataMessageIndex Then Return False
        Dim message As String = Nothing
        Return TryGetValue(fields(BrokerNoDataMessageIndex), message) _
               AndAlso message.TrimStart().StartsWith(BrokerNoDataMessagePrefix, StringComparison.Ordinal)
    End Function

    Private Shared Function ReadDomesticCount(fields As String(), ByRef count As Integer) As String
        count = 0
        If fields.Length <= DomesticCountIndex Then Return "回覆欄位不足，沒有筆數"
        ' The domestic count sits in parentheses in the third field. The text after the first '('
        ' has ')' removed and is then parsed, so a field ending in '(12)' gives 12.
        Dim parts = fields(DomesticCountIndex).Split("("c)
        If parts.Length < 2 Then Return "筆數欄沒有括號"
        If Not Integer.TryParse(parts(1).Trim().TrimEnd(")"c).Trim(), NumberStyles.Integer,
                                CultureInfo.InvariantCulture, count) OrElse count < 0 Then
            Return "筆數不是數字"
        End If
        Return String.Empty
    End Function

    Private Shared Function ReadOverseasCount(fields As String(), ByRef count As Integer) As String
        count = 0
        If fields.Length <= OverseasCountIndex Then Return "回覆欄位不足，沒有筆數"
        Dim text As String = Nothing
        ' The overseas count is the value of the key=value pair in the fifth field.
        If Not TryGetValue(fields(OverseasCountIndex), text) OrElse
           Not Integer.TryParse(text.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, count) OrElse count < 0 Then
            Return "筆數不是數字"
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' The value is the text between the first and second '='. Anything after a second '=' is
    ''' dropped, and a field with no '=' fails.
    ''' </summary>
    Private Shared Function TryGetValue(field As String, ByRef value As String) As Boolean
        Dim parts = (If(field, String.Empty)).Split("="c)
        If parts.Length < 2 Then
            value = String.Empty
            Return False
        End If
        value = parts(1)
        Return True
    End Function

    ''' <summary>
    ''' The Float style allows a sign, a decimal point and an exponent, but not thousands
    ''' separators. The value must also be finite and whole, so '2.0' and '1e2' pass while '2.5'
    ''' fails.
    ''' </summary>
    Private Shared Function TryParseQuantity(text As String, ByRef value As Double) As Boolean
        If Not Double.TryParse((If(text, String.Empty)).Trim(), NumberStyles.Float,
                               CultureInfo.InvariantCulture, value) Then Return False
        If Double.IsNaN(value) OrElse Double.IsInfinity(value) Then Return False
        Return value = Math.Truncate(value)
    End Function

    ''' <summary>
    ''' These are the Float flags plus AllowThousands, so '1,234.5' parses. The result only has to
    ''' be finite, not whole.
    ''' </summary>
    Private Shared Function TryParsePrice(text As String, ByRef value As Double) As Boolean
        If Not Double.TryParse((If(text, String.Empty)).Trim(),
                               NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or
                               NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or
                               NumberStyles.AllowThousands Or NumberStyles.AllowExponent,
                               CultureInfo.InvariantCulture, value) Then Return False
        Return Not Double.IsNaN(value) AndAlso Not Double.IsInfinity(value)
    End Function

    Private Shared Function Failed(market As YuantaOpenInterestMarket, reason As String) As YuantaOpenInterestReply
        Return New YuantaOpenInterestReply(market, YuantaOpenInterestReplyKind.Failed, Nothing, reason)
    End Function

    Private Shared Function NoDataReply(market As YuantaOpenInterestMarket) As YuantaOpenInterestReply
        Return New YuantaOpenInterestReply(market, YuantaOpenInterestReplyKind.NoData, Nothing, String.Empty)
    End Function
End Class

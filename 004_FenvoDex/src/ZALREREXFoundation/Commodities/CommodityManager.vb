' Keeps one shared registry of contracts, futures and option products, TWSE stocks and exchange
' names, and resolves Taiwan instrument IDs against it. Loaders fill it through AddContractInfo,
' AddFutures and AddTWSEStock, and each of these keeps the first entry stored under a key.
' AddFutures also attaches each new product to its contract. Lookups go from GetTWInstrument to
' GetTWSEStock or GetTAIFEX. When a TAIFEX ID containing "/", ":" or "-" is not registered, it is
' parsed into two leg short IDs, both legs are looked up, and the resulting Spread is cached, so
' the legs must be registered before their compound can resolve.
Namespace ZALREREXFoundation.Commodities
Public Class CommodityManager
    ''' <summary>
    ''' Keyed by ContractInfo.Key; filled only by AddContractInfo and read by GetContractInfo and
    ''' AllContracts.
    ''' </summary>
    Private _dictContracts As New Dictionary(Of String, ContractInfo)
    ''' <summary>
    ''' Keyed by ProductID; holds products from AddFutures and compound spreads cached by GetTAIFEX,
    ''' and is guarded by SyncLock on the dictionary itself.
    ''' </summary>
    Private _dictFutures As New Dictionary(Of String, Futures)
    Private _dictStocks As New Dictionary(Of String, Stock)
    Private _hsExchanges As New HashSet(Of String)

    ''' <summary>
    ''' The only instance, since the constructor is private; AddFutures also looks up contracts
    ''' through this instance.
    ''' </summary>
    Public Shared DefaultManager As New CommodityManager

    Public ReadOnly Property AllContracts As ContractInfo()
        Get
            ' Returns a snapshot array, so callers can iterate it while contracts are still being
            ' added.
            Return _dictContracts.Values.ToArray
        End Get
    End Property

    Private Sub New()
    End Sub

    Public Function IsExchangeExists(exch As String) As Boolean
        Return _hsExchanges.Contains(exch)
    End Function

    ''' <summary>
    ''' An unknown exchange/contract pair or a blank month yields Nothing; otherwise the contract
    ''' resolves the month, with True passed on to GetFuturesBySettlementMonth.
    ''' </summary>
    Public Function GetCommodity(exch As String, contractID As String, settleMonth As String) As Futures
        Dim contract As ContractInfo = GetContractInfo(exch, contractID)
        If contract Is Nothing Then Return Nothing
        If String.IsNullOrWhiteSpace(settleMonth) Then Return Nothing
        Return contract.GetFuturesBySettlementMonth(settleMonth, True)
    End Function

    Public Function GetCommodity(productID As String) As Futures
        SyncLock _dictFutures
            If _dictFutures.ContainsKey(productID) Then
                Return _dictFutures.Item(productID)
            End If
        End SyncLock
        Return Nothing
    End Function

    Public Function GetStock(productID As String) As Stock
        SyncLock _dictStocks
            If _dictStocks.ContainsKey(productID) Then
                Return _dictStocks.Item(productID)
            End If
        End SyncLock
        Return Nothing
    End Function

    Public Function GetTWSEStock(productID As String) As Stock
        ' A trailing "$" requests the odd-lot form: "2330$" is looked up as "2330", and that
        ' stock's OddLot commodity is returned, created through CreateOddLotCommodity when OddLot
        ' is still Nothing.
        If productID.EndsWith("$") Then
            Dim stock As Stock = GetStock(Stock.TWSEProductIDFromShortID(productID.Substring(0, productID.Length - 1)))
            If stock IsNot Nothing Then
                Return If(stock.OddLot, stock.CreateOddLotCommodity())
            End If
            Return Nothing
        Else
            Return GetStock(Stock.TWSEProductIDFromShortID(productID))
        End If
    End Function

    Public Function GetTAIFEX(productID As String) As Futures
        ' The ID is first tried as a registered product; only a miss is treated as an option
        ' compound.
        Dim fut As Futures = GetCommodity(Futures.TAIFEXProductIDFromShortID(productID))
        If fut Is Nothing Then
            ' Accepts both "TAIFEX.xxx" and bare short IDs; a short ID of three characters or
            ' fewer is never parsed.
            Dim shortID As String = If(productID.StartsWith("TAIFEX" & "."), productID.Substring("TAIFEX".Length + 1), productID)
            If Not String.IsNullOrWhiteSpace(shortID) AndAlso shortID.Length > 3 Then
                If shortID.Contains("/") OrElse
                   shortID.Contains(":") OrElse
                   shortID.Contains("-") Then
                    fut = CreateOptionCompound(shortID)
                    If fut IsNot Nothing Then
                        ' The built compound is stored under its own ProductID and replaces any
                        ' entry already there, so later GetCommodity calls find it directly.
                        SyncLock _dictFutures
                            If _dictFutures.ContainsKey(fut.ProductID) Then
                                _dictFutures.Item(fut.ProductID) = fut
                            Else
                                _dictFutures.Add(fut.ProductID, fut)
                            End If
                        End SyncLock
                    End If
                End If
            End If
        End If
        Return fut
    End Function

    ''' <summary>
    ''' Turns a compound short ID into two full leg names and wraps the two registered legs in a
    ''' Spread; any exception while parsing yields Nothing.
    ''' </summary>
    Public Function CreateOptionCompound(productID As String) As Futures
        Try
            Dim arrShortIDs As String() = {}
            ' "/" takes priority and is handed to CreateSpread; with none of the three separators,
            ' the empty array fails the count check below.
            If productID.Contains("/") Then
                Return CreateSpread(productID)
            ElseIf productID.Contains(":") Then
                arrShortIDs = productID.Split(":")
            ElseIf productID.Contains("-") Then
                arrShortIDs = productID.Split("-")
            End If

            If arrShortIDs.Length <> 2 Then Return Nothing

            Dim leg1ShortID As String = arrShortIDs(0)
            Dim leg2ShortID As String = arrShortIDs(1)
            If String.IsNullOrWhiteSpace(leg1ShortID) OrElse String.IsNullOrWhiteSpace(leg2ShortID) Then Return Nothing
            If leg1ShortID.Length < 3 OrElse leg2ShortID.Length < 2 Then Return Nothing

            Dim leg1Name As String = String.Empty
            Dim leg2Name As String = String.Empty
            Dim optStrategy As Spread.OptionStrategy = Spread.OptionStrategy.Undefine

            ' Two-character leg2 replaces leg1's last two characters: "TXO17000C3:O3" gives
            ' leg2Name "TXO17000O3", and ":" yields Straddle, "-" ConversionOrReversals.
            If leg2ShortID.Length = 2 Then
                optStrategy = If(productID.Contains(":"), Spread.OptionStrategy.Straddle, If(productID.Contains("-"), Spread.OptionStrategy.ConversionOrReversals, Spread.OptionStrategy.Undefine))
                leg1Name = leg1ShortID
                leg2Name = leg1ShortID.Substring(0, leg1ShortID.Length - leg2ShortID.Length) & leg2ShortID
            ElseIf leg1ShortID.Length > leg2ShortID.Length Then
                optStrategy = Spread.OptionStrategy.Strangle
                leg1Name = leg1ShortID
                leg2Name = leg1ShortID.Substring(0, leg1ShortID.Length - leg2ShortID.Length) & leg2ShortID
            Else
                Return Nothing
            End If

            ' Both legs must already be registered; otherwise no Spread is built.
            Dim leg1 As Futures = GetCommodity(Futures.TAIFEXProductIDFromShortID(leg1Name))
            Dim leg2 As Futures = GetCommodity(Futures.TAIFEXProductIDFromShortID(leg2Name))

            If leg1 IsNot Nothing AndAlso leg2 IsNot Nothing Then
                Return New Spread(productID, leg1, leg2, optStrategy)
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Parses a "/" short ID. The branches are tested in order, so a price spread, recognised by a
    ''' month letter in leg2 and none in leg1, is checked before the length-based cases.
    ''' </summary>
    Public Function CreateSpread(productID As String) As Futures
        Dim arrShortIDs As String() = productID.Split("/")
        If arrShortIDs.Length <> 2 Then Return Nothing

        Dim leg1ShortID As String = arrShortIDs(0)
        Dim leg2ShortID As String = arrShortIDs(1)
        If String.IsNullOrWhiteSpace(leg1ShortID) OrElse String.IsNullOrWhiteSpace(leg2ShortID) Then Return Nothing
        If leg1ShortID.Length < 3 OrElse leg2ShortID.Length < 2 Then Return Nothing
        If leg1ShortID.Length < leg2ShortID.Length Then Return Nothing  'leg1 > leg2

        Dim leg1Name As String = String.Empty
        Dim leg2Name As String = String.Empty
        Dim optStrategy As Spread.OptionStrategy = Spread.OptionStrategy.Undefine

        ' Price spread: "TXO17000/17100C3" has "C" before the last character of leg2 but "0" in
        ' leg1, so leg1Name becomes "TXO17000C3" and leg2Name "TXO" & "17100C3" = "TXO17100C3".
        If (Spread.rexCallMonth.IsMatch(leg2ShortID.Substring(leg2ShortID.Length - 2, 1)) OrElse
           Spread.rexPutMonth.IsMatch(leg2ShortID.Substring(leg2ShortID.Length - 2, 1))) AndAlso Not _
           Spread.rexCallMonth.IsMatch(leg1ShortID.Substring(leg1ShortID.Length - 2, 1)) AndAlso Not _
           Spread.rexPutMonth.IsMatch(leg1ShortID.Substring(leg1ShortID.Length - 2, 1)) Then
            'Price Spread
            optStrategy = Spread.OptionStrategy.PriceSpread

            leg1Name = leg1ShortID & leg2ShortID.Substring(leg2ShortID.Length - 2)
            leg2Name = leg1Name.Substring(0, leg1Name.Length - leg2ShortID.Length) & leg2ShortID

        ElseIf leg2ShortID.Length = 2 Then
            'Time Spread
            optStrategy = Spread.OptionStrategy.TimeSpread

            ' Time spread: "TXO17000C3/D3" fails the price test because both legs carry a month
            ' letter, so leg2Name is leg1 minus two characters plus "D3" = "TXO17000D3".
            leg1Name = leg1ShortID
            leg2Name = leg1ShortID.Substring(0, leg1ShortID.Length - leg2ShortID.Length) & leg2ShortID
        ElseIf leg1ShortID.Length > 5 AndAlso leg2ShortID.Length = 5 Then
            '跨週價差
            optStrategy = Spread.OptionStrategy.WeeklyTimeSpread

            ' "TX117000C3/TXOC3": the strike part is leg1 from index 3 without its last two
            ' characters ("17000"), and it is spliced between leg2's three-character prefix and
            ' its two-character month, giving "TXO17000C3".
            leg1Name = leg1ShortID
            Dim prodSeries As String = leg1ShortID.Substring(3, leg1ShortID.Length - 5)
            Dim optSeries As String = leg2ShortID.Substring(3)
            leg2Name = leg2ShortID.Substring(0, 3) & prodSeries & optSeries
        ElseIf leg1ShortID.Length = 5 Then
            optStrategy = Spread.OptionStrategy.WeeklyTimeSpread
            ' Reached with a five-character leg1 and a leg2 of three to five characters, since a
            ' two-character leg2 goes to the time-spread branch, so leg2ShortID is used as the
            ' whole second name.
            leg1Name = leg1ShortID
            leg2Name = If(leg2ShortID.Length = 2, leg1ShortID.Substring(0, leg1Name.Length - leg2ShortID.Length) & leg2ShortID, leg2ShortID)
        End If

        ' If no branch matched, both names are still empty and strategy is Undefine when the
        ' lookups run.
        Dim leg1 As Futures = GetCommodity(Futures.TAIFEXProductIDFromShortID(leg1Name))
        Dim leg2 As Futures = GetCommodity(Futures.TAIFEXProductIDFromShortID(leg2Name))

        If leg1 IsNot Nothing AndAlso leg2 IsNot Nothing Then
            Return New Spread(productID, leg1, leg2, optStrategy)
        End If

        Return Nothing
    End Function

    Public Function GetTWInstrument(productID As String) As Commodity
        If String.IsNullOrWhiteSpace(productID) Then Return Nothing
        Dim result As Commodity = Nothing

        ' IDs that start with a digit or end in "$" are tried as TWSE stocks first; anything else,
        ' or a stock miss, falls through to GetTAIFEX.
        If System.Text.RegularExpressions.Regex.IsMatch(productID, "^\d") OrElse productID.EndsWith("$") Then
            result = GetTWSEStock(productID)
        End If
        Return If(result, GetTAIFEX(productID))
    End Function

    Public Function GetTWSEStocks() As Stock()
        SyncLock _dictStocks
            Return _dictStocks.Values.ToArray
        End SyncLock
    End Function

    Public Function AddContractInfo(contract As ContractInfo) As ContractInfo
        ' Only MType "1" or "2" with a non-blank exchange and contract ID is accepted.
        If contract Is Nothing OrElse
           (contract.MType <> "1" AndAlso
           contract.MType <> "2") OrElse
               String.IsNullOrWhiteSpace(contract.Exchange) OrElse
               String.IsNullOrWhiteSpace(contract.ContractID) Then Return Nothing

        ' The exchange is recorded even when the contract then proves to be a duplicate.
        SyncLock _hsExchanges
            If Not _hsExchanges.Contains(contract.Exchange) Then
                _hsExchanges.Add(contract.Exchange)
            End If
        End SyncLock

        ' The first registration wins; a duplicate key returns the stored contract, so callers
        ' should use the returned instance.
        If Not _dictContracts.ContainsKey(contract.Key) Then
            _dictContracts.Add(contract.Key, contract)
        Else
            Return _dictContracts.Item(contract.Key)
        End If

        Return contract
    End Function

    Public Function GetContractInfo(exch As String, contractID As String) As ContractInfo
        ' Builds the key as exchange & "." & contractID, so only contracts whose Key has that form
        ' are found this way.
        Dim key As String = exch & "." & contractID
        Return GetContractInfo(key)
    End Function

    Public Function GetContractInfo(key As String) As ContractInfo
        If _dictContracts.ContainsKey(key) Then
            Return _dictContracts.Item(key)
        End If
        Return Nothing
    End Function


    Public Function AddTWSEStock(stock As Stock) As Stock
        SyncLock _dictStocks
            ' The first stock under a ProductID wins, and the stored instance is returned for a
            ' duplicate.
            If _dictStocks.ContainsKey(stock.ProductID) Then
                Return _dictStocks.Item(stock.ProductID)
            Else
                _dictStocks.Add(stock.ProductID, stock)
            End If
        End SyncLock

        Return stock
    End Function
    Public Function AddFutures(fut As Futures) As Boolean
        ' Products without a ShortID are refused; the result is True only when the product was
        ' new.
        If fut Is Nothing OrElse String.IsNullOrWhiteSpace(fut.ShortID) Then Return False

        SyncLock _dictFutures
            If Not _dictFutures.ContainsKey(fut.ProductID) Then
                _dictFutures.Add(fut.ProductID, fut)

                ' The contract is looked up through DefaultManager, and only a newly added product
                ' is attached, so repeating AddFutures does not attach it a second time.
                Dim contract As ContractInfo = DefaultManager.GetContractInfo(fut.Exchange, fut.ContractID)
                If contract IsNot Nothing Then
                    contract.AddStock(fut)
                End If

                Return True
            End If
        End SyncLock
        Return False
    End Function
End Class
End Namespace

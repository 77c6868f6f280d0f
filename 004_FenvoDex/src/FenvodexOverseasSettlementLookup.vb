' Resolves a broker's overseas product code into settlement contracts that have not yet expired,
' using an in-memory feed snapshot. Lookup tries up to three strategies in a fixed order: the
' broker's exchange alias codes, then the products' broker code tables, then a bare product-code
' match over feed items. It stops at the first strategy that reaches a decision. FindContracts and
' HasProduct both scan snapshot.Items with case-insensitive exchange and product matching. Each
' outcome becomes an immutable result that carries a status, the step number that decided it and a
' reason text.
Option Strict On
Option Explicit On

Imports System.Collections.ObjectModel
Imports System.Globalization

''' <summary>
''' One unexpired contract row; LastTradeDate keeps only the date part parsed from the feed.
''' </summary>
Friend NotInheritable Class FenvodexOverseasSettlementContract
    Friend Property ContractMonth As String
    Friend Property LastTradeDate As Date
End Class

''' <summary>
''' Immutable outcome of Lookup. A Found result always carries at least one contract, because
''' FoundResult is called only after a non-empty FindContracts. Every other result has empty
''' exchange and product codes and no contracts.
''' </summary>
Friend NotInheritable Class FenvodexOverseasSettlementLookupResult
    Private ReadOnly ResultContracts As ReadOnlyCollection(Of FenvodexOverseasSettlementContract)

    Friend Sub New(status As FenvodexOverseasSettlementLookupStatus,
                   lookupStep As Integer,
                   exchangeCode As String,
                   productCode As String,
                   contracts As IList(Of FenvodexOverseasSettlementContract),
                   reason As String,
                   multipleProductMatches As Boolean)
        Me.Status = status
        Me.LookupStep = lookupStep
        ' Null strings become empty, so readers of these properties never see Nothing.
        Me.ExchangeCode = If(exchangeCode, String.Empty)
        Me.ProductCode = If(productCode, String.Empty)
        ' The incoming list is copied before it is wrapped, so later changes to the caller's list
        ' do not show through Contracts.
        ResultContracts =
            New ReadOnlyCollection(Of FenvodexOverseasSettlementContract)(
                New List(Of FenvodexOverseasSettlementContract)(contracts))
        Me.Reason = If(reason, String.Empty)
        Me.MultipleProductMatches = multipleProductMatches
    End Sub

    Friend ReadOnly Property Status As FenvodexOverseasSettlementLookupStatus
    Friend ReadOnly Property LookupStep As Integer
    Friend ReadOnly Property ExchangeCode As String
    Friend ReadOnly Property ProductCode As String
    Friend ReadOnly Property Contracts As ReadOnlyCollection(Of FenvodexOverseasSettlementContract)
        Get
            Return ResultContracts
        End Get
    End Property

    Friend ReadOnly Property Reason As String
    Friend ReadOnly Property MultipleProductMatches As Boolean
End Class

Friend NotInheritable Class FenvodexOverseasSettlementLookup
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Maps four known broker display names, after trimming, to the lowercase keys that
    ''' IsSupportedBroker accepts. Any other name, including Nothing, gives an empty key, which
    ''' Lookup reports as LegacyBroker.
    ''' </summary>
    Friend Shared Function ResolveBrokerKey(brokerName As String) As String
        Dim localBroker = (If(brokerName, String.Empty)).Trim()
        If localBroker = "元大" Then
            Return "yuanta"
        ElseIf localBroker = "凱基" Then
            Return "kgi"
        ElseIf localBroker = "統一" Then
            Return "pfcf"
        ElseIf localBroker = "永豐" Then
            Return "sinopac"
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns the first decision reached in this order: step 0 input checks, step 1 for an alias
    ''' with no exchange codes, step 2 the exchange-alias scan, step 3 the broker-code table, step 4
    ''' the raw product-code fallback. The time of day in today is ignored. A feed item whose last
    ''' trade date is not in yyyy-MM-dd form makes Date.ParseExact throw out of this method.
    ''' </summary>
    Friend Shared Function Lookup(brokerKey As String,
                                  brokerExchange As String,
                                  brokerProductCode As String,
                                  snapshot As FenvodexOverseasSettlementFeedSnapshot,
                                  today As Date) As FenvodexOverseasSettlementLookupResult
        ' Lowercasing lets callers pass keys in any case, since IsSupportedBroker compares
        ' ordinally against lowercase literals.
        Dim localBroker = (If(brokerKey, String.Empty)).Trim().ToLowerInvariant()
        If Not IsSupportedBroker(localBroker) Then
            Return EmptyResult(FenvodexOverseasSettlementLookupStatus.LegacyBroker, 0, "非 Host 總表券商。", False)
        End If

        If snapshot Is Nothing OrElse Not snapshot.HasExchangeAliases Then
            Return EmptyResult(FenvodexOverseasSettlementLookupStatus.SnapshotUnavailable, 0, "快照沒有 exchange_aliases。", False)
        End If

        Dim localBrokerExchange = (If(brokerExchange, String.Empty)).Trim()
        ' The product code is uppercased while the exchange is only trimmed. Later matches are
        ' case-insensitive, so the uppercase form mainly shapes the ProductCode that step 2
        ' returns.
        Dim localBrokerProductCode = (If(brokerProductCode, String.Empty)).Trim().ToUpperInvariant()
        If localBrokerProductCode.Length = 0 Then
            Return EmptyResult(FenvodexOverseasSettlementLookupStatus.NotFound, 0, "券商商品代碼為空。", False)
        End If

        ' An alias must match both the broker key and the broker's exchange text. Finding no alias
        ' is not an error; it only switches the later steps to the no-category path.
        Dim [alias] = snapshot.ExchangeAliases.FirstOrDefault(Function(item)
                                                                   Return String.Equals(item.Broker, localBroker, StringComparison.OrdinalIgnoreCase) _
                                                                       AndAlso String.Equals(item.BrokerExchange, localBrokerExchange, StringComparison.OrdinalIgnoreCase)
                                                               End Function)
        Dim hasExchangeCategory = [alias] IsNot Nothing
        ' An alias that exists but lists no exchange codes is reported as unsupported, and the
        ' lookup ends before any product matching.
        If hasExchangeCategory AndAlso [alias].ExchangeCodes.Length = 0 Then
            Return EmptyResult(FenvodexOverseasSettlementLookupStatus.UnsupportedCategory, 1, "交易所分類不受 Host 總表支援。", False)
        End If

        ' One broker key skips step 2 and goes straight to the broker-code table. The first alias
        ' exchange that lists the product decides the answer, and later codes are never tried.
        ' Example: with codes A then B, if the product on A has only last trade dates before
        ' today, the result is NotFound at step 2 even when B has live contracts.
        If hasExchangeCategory AndAlso Not String.Equals(localBroker, "yuanta", StringComparison.Ordinal) Then
            For Each exchangeCode In [alias].ExchangeCodes
                If Not HasProduct(snapshot, exchangeCode, localBrokerProductCode) Then Continue For
                Dim contracts = FindContracts(snapshot, exchangeCode, localBrokerProductCode, today.Date)
                If contracts.Count > 0 Then Return FoundResult(2, exchangeCode, localBrokerProductCode, contracts, False)
                Return EmptyResult(FenvodexOverseasSettlementLookupStatus.NotFound, 2, "第一個對到的交易所商品只剩已過期合約。", False)
            Next
        End If

        ' Step 3 collects every product whose broker code table maps this broker and code. More
        ' than one match sets the MultipleProductMatches flag, which every later result carries.
        Dim convertedProducts = snapshot.Products.Where(
            Function(product) _
                product.BrokerCodes IsNot Nothing AndAlso
                product.BrokerCodes.Any(Function(code) _
                    String.Equals(code.Broker, localBroker, StringComparison.OrdinalIgnoreCase) AndAlso
                    String.Equals(code.Code, localBrokerProductCode, StringComparison.OrdinalIgnoreCase))).ToList()
        Dim multiple = convertedProducts.Count > 1

        If convertedProducts.Count > 0 Then
            Dim selectedProducts As IEnumerable(Of FenvodexOverseasSettlementProduct) = convertedProducts
            If hasExchangeCategory Then
                Dim categoryFiltered = convertedProducts.Where(
                    Function(product) _
                        [alias].ExchangeCodes.Any(Function(exchangeCode) _
                            String.Equals(exchangeCode, product.ExchangeCode, StringComparison.OrdinalIgnoreCase))).ToList()
                ' Products outside the alias exchanges are used only when none fall inside them,
                ' so the category narrows the choice but never empties it.
                If categoryFiltered.Count > 0 Then selectedProducts = categoryFiltered
            End If

            ' Only the first selected product in snapshot order is searched for contracts; other
            ' matches are not tried.
            Dim selectedProduct = selectedProducts.First()
            Dim contracts = FindContracts(snapshot, selectedProduct.ExchangeCode, selectedProduct.ProductCode, today.Date)
            If contracts.Count > 0 Then
                Return FoundResult(3, selectedProduct.ExchangeCode, selectedProduct.ProductCode, contracts, multiple)
            End If
            ' A product that is listed but fully expired stops here. A product with no feed rows
            ' at all falls through to step 4 or to the final NotFound.
            If HasProduct(snapshot, selectedProduct.ExchangeCode, selectedProduct.ProductCode) Then
                Return EmptyResult(FenvodexOverseasSettlementLookupStatus.NotFound, 3, "券商商品對照只剩已過期合約。", multiple)
            End If
        End If

        ' Step 4 runs only when no alias exists. It matches the bare code against the first feed
        ' item on any exchange.
        If Not hasExchangeCategory Then
            Dim item = snapshot.Items.FirstOrDefault(Function(feedItem) String.Equals(feedItem.ProductCode, localBrokerProductCode, StringComparison.OrdinalIgnoreCase))
            If item IsNot Nothing Then
                Dim contracts = FindContracts(snapshot, item.ExchangeCode, item.ProductCode, today.Date)
                If contracts.Count > 0 Then Return FoundResult(4, item.ExchangeCode, item.ProductCode, contracts, multiple)
                Return EmptyResult(FenvodexOverseasSettlementLookupStatus.NotFound, 4, "代碼退路第一個商品只剩已過期合約。", multiple)
            End If
        End If

        ' Reached when no step made a decision; the step number shows which path was tried last.
        Return EmptyResult(
            FenvodexOverseasSettlementLookupStatus.NotFound,
            If(hasExchangeCategory, 3, 4),
            If(hasExchangeCategory, "分類已存在，但對照與券商代碼都查無未過期合約。", "分類不存在，代碼退路仍查無未過期合約。"),
            multiple)
    End Function

    ''' <summary>
    ''' Collects every feed row for the exchange and product whose last trade date is today or
    ''' later, in feed order. A row expiring today is kept, while one that expired yesterday is
    ''' dropped.
    ''' </summary>
    Private Shared Function FindContracts(snapshot As FenvodexOverseasSettlementFeedSnapshot,
                                          exchangeCode As String,
                                          productCode As String,
                                          today As Date) As IList(Of FenvodexOverseasSettlementContract)
        Dim contracts = New List(Of FenvodexOverseasSettlementContract)()
        For Each item In snapshot.Items
            If Not String.Equals(item.ExchangeCode, exchangeCode, StringComparison.OrdinalIgnoreCase) OrElse
               Not String.Equals(item.ProductCode, productCode, StringComparison.OrdinalIgnoreCase) Then
                Continue For
            End If

            Dim lastTradeDate = ParseLastTradeDate(item.LastTradeDate)
            If lastTradeDate < today Then Continue For
            contracts.Add(New FenvodexOverseasSettlementContract() With {
                .ContractMonth = item.ContractMonth,
                .LastTradeDate = lastTradeDate})
        Next
        Return contracts
    End Function

    ''' <summary>
    ''' True when the feed holds any row for the pair, expired or not, which lets callers tell "only
    ''' expired" apart from "not listed".
    ''' </summary>
    Private Shared Function HasProduct(snapshot As FenvodexOverseasSettlementFeedSnapshot,
                                       exchangeCode As String,
                                       productCode As String) As Boolean
        Return snapshot.Items.Any(Function(item)
                                      Return String.Equals(item.ExchangeCode, exchangeCode, StringComparison.OrdinalIgnoreCase) _
                                          AndAlso String.Equals(item.ProductCode, productCode, StringComparison.OrdinalIgnoreCase)
                                  End Function)
    End Function

    ''' <summary>
    ''' Accepts only the exact yyyy-MM-dd form in invariant culture; anything else, including
    ''' Nothing, throws.
    ''' </summary>
    Private Shared Function ParseLastTradeDate(value As String) As Date
        Return Date.ParseExact(value, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None).Date
    End Function

    ''' <summary>
    ''' Comparison is ordinal, so the key must already be trimmed and lowercased, as Lookup does.
    ''' </summary>
    Private Shared Function IsSupportedBroker(brokerKey As String) As Boolean
        Return String.Equals(brokerKey, "yuanta", StringComparison.Ordinal) OrElse
               String.Equals(brokerKey, "kgi", StringComparison.Ordinal) OrElse
               String.Equals(brokerKey, "pfcf", StringComparison.Ordinal) OrElse
               String.Equals(brokerKey, "sinopac", StringComparison.Ordinal)
    End Function

    Private Shared Function FoundResult(stepNumber As Integer,
                                        exchangeCode As String,
                                        productCode As String,
                                        contracts As IList(Of FenvodexOverseasSettlementContract),
                                        multipleProductMatches As Boolean) As FenvodexOverseasSettlementLookupResult
        Return New FenvodexOverseasSettlementLookupResult(
            FenvodexOverseasSettlementLookupStatus.Found,
            stepNumber,
            exchangeCode,
            productCode,
            contracts,
            String.Empty,
            multipleProductMatches)
    End Function

    ''' <summary>
    ''' Builds a non-found result with empty codes and no contracts; the step number and reason tell
    ''' which check ended the lookup.
    ''' </summary>
    Private Shared Function EmptyResult(status As FenvodexOverseasSettlementLookupStatus,
                                        stepNumber As Integer,
                                        reason As String,
                                        Optional multipleProductMatches As Boolean = False) As FenvodexOverseasSettlementLookupResult
        Return New FenvodexOverseasSettlementLookupResult(
            status,
            stepNumber,
            String.Empty,
            String.Empty,
            New List(Of FenvodexOverseasSettlementContract)(),
            reason,
            multipleProductMatches)
    End Function
End Class

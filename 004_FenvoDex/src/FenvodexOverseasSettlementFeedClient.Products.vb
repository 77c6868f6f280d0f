Imports System.Globalization
Imports System.IO

Partial Friend NotInheritable Class FenvodexOverseasSettlementFeedClient

    ''' <summary>
    ''' "products" is optional: an absent member gives an empty list; when present it must be an
    ''' array of products, each with its exchange and product code. Products of exchanges outside
    ''' the allow-list are skipped like items are.
    ''' </summary>
    Private Shared Function ParseOptionalProducts(json As String) As IList(Of FenvodexOverseasSettlementProduct)
        Dim result As New List(Of FenvodexOverseasSettlementProduct)()
        ' A kind of 0 means the member is absent and 1 means an array; any other kind rejects the
        ' whole feed.
        Dim memberKind = GetTopLevelJsonMemberValueKind(json, "products")
        If memberKind = 0 Then Return result
        If memberKind <> 1 Then
            Throw New InvalidDataException("products 必須是陣列。")
        End If

        ' The full JSON is deserialized a second time into an envelope used only for products.
        Dim envelope = DeserializeJson(Of FenvodexOverseasSettlementProductsEnvelope)(json)
        If envelope Is Nothing OrElse envelope.Products Is Nothing Then
            Throw New InvalidDataException("products 格式無效。")
        End If

        For Each source In envelope.Products
            ' A null entry fails the whole feed instead of being skipped.
            If source Is Nothing Then
                Throw New InvalidDataException("products 含空白資料列。")
            End If
            ' The allow-list check sees the exchange code after NormalizeCode, not the raw value.
            Dim exchangeCode = NormalizeCode(source.ExchangeCode, 20, "products.exchange_code")
            If Not IsAllowedExchangeCode(exchangeCode) Then Continue For

            Dim brokerCodes As New List(Of FenvodexOverseasSettlementBrokerCode)()
            ' A missing broker_codes member is read as an empty array, so the product keeps an
            ' empty BrokerCodes.
            For Each code In If(source.BrokerCodes, New FenvodexOverseasSettlementBrokerCode() {})
                If code Is Nothing Then
                    Throw New InvalidDataException("products.broker_codes 含空白資料列。")
                End If
                ' Broker is lowercased with the invariant culture after SafeValue, so stored
                ' broker names are always lowercase, while Code goes through NormalizeCode.
                brokerCodes.Add(New FenvodexOverseasSettlementBrokerCode() With {
                    .Broker = SafeValue(code.Broker, 32).ToLowerInvariant(),
                    .Group = SafeValue(code.Group, 100),
                    .Code = NormalizeCode(code.Code, 32, "products.broker_codes.code")
                })
            Next

            ' A product is added even when it has no broker codes.
            result.Add(New FenvodexOverseasSettlementProduct() With {
                .ExchangeCode = exchangeCode,
                .ProductCode = NormalizeCode(source.ProductCode, 32, "products.product_code"),
                .ProductName = SafeValue(source.ProductName, 100),
                .ProductType = SafeValue(source.ProductType, 16),
                .BrokerCodes = brokerCodes.ToArray()
            })
        Next
        Return result
    End Function

    ''' <summary>
    ''' 將快照轉成換倉參考表（OFSettlementList 欄位）；最後交易日改為 yyyy/MM/dd，與系統換倉清單相同。
    ''' </summary>
    Friend Shared Function CreateReferenceTable(snapshot As FenvodexOverseasSettlementFeedSnapshot) As DataTable
        If snapshot Is Nothing Then Throw New ArgumentNullException(NameOf(snapshot))
        ' Each call builds a new empty table, so the result holds only this snapshot's items.
        Dim table = CreateSettlementTable()
        For Each item In snapshot.Items
            Dim row = table.NewRow()
            ' No is a 1-based position, because Rows.Count is read before the row is added: the
            ' first item gets "1" and the second "2".
            row("No") = (table.Rows.Count + 1).ToString(CultureInfo.InvariantCulture)
            row("ExchangeCode") = item.ExchangeCode
            row("ProductCode") = item.ProductCode
            row("ContractMonth") = item.ContractMonth
            row("DeliveryMonth") = item.DeliveryMonth
            row("ActiveMonth") = item.ActiveMonth
            ' Dash-separated dates become slash-separated. Any other shape makes ParseExact throw,
            ' so no table is returned for the snapshot.
            row("LastTradeDate") = Date.ParseExact(item.LastTradeDate, "yyyy-MM-dd", CultureInfo.InvariantCulture).ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
            row("ProductType") = item.ProductType
            row("OptionType") = item.OptionType
            row("StrikePrice") = item.StrikePrice
            table.Rows.Add(row)
        Next
        Return table
    End Function

End Class

' Maps a settlement feed onto JSON data contracts and holds a parsed result in memory. A feed
' document carries a schema version, a revision, a generation time, exchange aliases and items.
' Products, each with its broker codes, arrive in a separate envelope. The snapshot class gathers
' a revision, the items, products and aliases, an alias flag and an ignored-exchange count into
' one object whose collections cannot be changed through it. Dates, months and strike prices stay
' raw strings, so these classes do no parsing.
Imports System.Runtime.Serialization

<DataContract()>
Friend NotInheritable Class FenvodexOverseasSettlementFeedItem
    <DataMember(Name:="exchange_code")> Public Property ExchangeCode As String
    <DataMember(Name:="product_code")> Public Property ProductCode As String
    <DataMember(Name:="contract_month")> Public Property ContractMonth As String
    <DataMember(Name:="delivery_month")> Public Property DeliveryMonth As String
    <DataMember(Name:="active_month")> Public Property ActiveMonth As String
    <DataMember(Name:="last_trade_date")> Public Property LastTradeDate As String
    <DataMember(Name:="first_notice_date")> Public Property FirstNoticeDate As String
    <DataMember(Name:="product_type")> Public Property ProductType As String
    <DataMember(Name:="option_type")> Public Property OptionType As String
    ''' <summary>
    ''' Kept as text, like the date fields above, so no numeric parsing or validation happens at
    ''' deserialization.
    ''' </summary>
    <DataMember(Name:="strike_price")> Public Property StrikePrice As String
End Class

<DataContract()>
Friend NotInheritable Class FenvodexOverseasSettlementBrokerCode
    <DataMember(Name:="broker")> Public Property Broker As String
    <DataMember(Name:="group")> Public Property Group As String
    <DataMember(Name:="code")> Public Property Code As String
End Class

<DataContract()>
Friend NotInheritable Class FenvodexOverseasSettlementProduct
    <DataMember(Name:="exchange_code")> Public Property ExchangeCode As String
    <DataMember(Name:="product_code")> Public Property ProductCode As String
    <DataMember(Name:="product_name")> Public Property ProductName As String
    <DataMember(Name:="product_type")> Public Property ProductType As String
    ''' <summary>
    ''' Each product can list several broker codes, each naming a broker, a group and a code.
    ''' </summary>
    <DataMember(Name:="broker_codes")> Public Property BrokerCodes As FenvodexOverseasSettlementBrokerCode()
End Class

<DataContract()>
Friend NotInheritable Class FenvodexOverseasSettlementExchangeAlias
    <DataMember(Name:="broker")> Public Property Broker As String
    <DataMember(Name:="broker_exchange")> Public Property BrokerExchange As String
    ''' <summary>
    ''' One broker exchange name can map to several exchange codes, hence an array.
    ''' </summary>
    <DataMember(Name:="exchange_codes")> Public Property ExchangeCodes As String()
End Class

<DataContract()>
Friend NotInheritable Class FenvodexOverseasSettlementFeedDocument
    ''' <summary>
    ''' If a key is absent from the JSON, the serializer leaves the member at its default: 0 here,
    ''' Nothing for strings and arrays.
    ''' </summary>
    <DataMember(Name:="schema_version")> Public Property SchemaVersion As Integer
    <DataMember(Name:="revision")> Public Property Revision As String
    <DataMember(Name:="generated_at")> Public Property GeneratedAt As String
    <DataMember(Name:="exchange_aliases")> Public Property ExchangeAliases As FenvodexOverseasSettlementExchangeAlias()
    <DataMember(Name:="items")> Public Property Items As FenvodexOverseasSettlementFeedItem()
End Class

<DataContract()>
Friend NotInheritable Class FenvodexOverseasSettlementProductsEnvelope
    <DataMember(Name:="products")> Public Property Products As FenvodexOverseasSettlementProduct()
End Class

Friend NotInheritable Class FenvodexOverseasSettlementFeedSnapshot
    ''' <summary>
    ''' Backing fields for the collection properties; each wraps a private list that no other object
    ''' references.
    ''' </summary>
    Private ReadOnly SnapshotItems As ObjectModel.ReadOnlyCollection(Of FenvodexOverseasSettlementFeedItem)
    Private ReadOnly SnapshotProducts As ObjectModel.ReadOnlyCollection(Of FenvodexOverseasSettlementProduct)
    Private ReadOnly SnapshotExchangeAliases As ObjectModel.ReadOnlyCollection(Of FenvodexOverseasSettlementExchangeAlias)

    Friend Sub New(revision As String,
                   items As IList(Of FenvodexOverseasSettlementFeedItem),
                   products As IList(Of FenvodexOverseasSettlementProduct),
                   exchangeAliases As IList(Of FenvodexOverseasSettlementExchangeAlias),
                   hasExchangeAliases As Boolean,
                   ignoredExchangeCount As Integer)
        Me.Revision = revision
        ' Each input is copied into a new List before wrapping, so later changes to the caller's
        ' lists do not show in the snapshot. The item objects themselves are shared, not cloned,
        ' and a Nothing list argument throws from the List constructor.
        SnapshotItems = New ObjectModel.ReadOnlyCollection(Of FenvodexOverseasSettlementFeedItem)(New List(Of FenvodexOverseasSettlementFeedItem)(items))
        SnapshotProducts = New ObjectModel.ReadOnlyCollection(Of FenvodexOverseasSettlementProduct)(New List(Of FenvodexOverseasSettlementProduct)(products))
        SnapshotExchangeAliases = New ObjectModel.ReadOnlyCollection(Of FenvodexOverseasSettlementExchangeAlias)(New List(Of FenvodexOverseasSettlementExchangeAlias)(exchangeAliases))
        ' Stored apart from the alias list, so an empty list and this flag are independent values.
        Me.HasExchangeAliases = hasExchangeAliases
        Me.IgnoredExchangeCount = ignoredExchangeCount
    End Sub

    Friend ReadOnly Property Revision As String

    ''' <summary>
    ''' Returns the same read-only wrapper on every call, and Add or Remove through it throws
    ''' NotSupportedException.
    ''' </summary>
    Friend ReadOnly Property Items As ObjectModel.ReadOnlyCollection(Of FenvodexOverseasSettlementFeedItem)
        Get
            Return SnapshotItems
        End Get
    End Property

    Friend ReadOnly Property Products As ObjectModel.ReadOnlyCollection(Of FenvodexOverseasSettlementProduct)
        Get
            Return SnapshotProducts
        End Get
    End Property

    Friend ReadOnly Property ExchangeAliases As ObjectModel.ReadOnlyCollection(Of FenvodexOverseasSettlementExchangeAlias)
        Get
            Return SnapshotExchangeAliases
        End Get
    End Property

    Friend ReadOnly Property HasExchangeAliases As Boolean
    Friend ReadOnly Property IgnoredExchangeCount As Integer
End Class

Imports FenvoDex.ZALREREXFoundation.Account

Namespace ZALREREXFoundation.Order
''' <summary>
''' 委託與成交回報的共同介面。
''' </summary>
Public Interface IReport
End Interface

''' <summary>
''' 委託（OrderBase）與成交（DealReport）的共同基底：帳號、商品、書號與主控的 OrderManager。
''' Broker、Exchange、Symbol 有帳號或商品時以其為準，否則用回報帶來的文字。
''' </summary>
Public MustInherit Class ReportBase
    Implements IReport

    ''' <summary>
    ''' Backing field for Acno, which is Overridable, so a subclass may return a different account
    ''' number than this field holds.
    ''' </summary>
    Protected _ivacNo As String = String.Empty
    Protected _broker As String = String.Empty
    Protected _exchange As String = String.Empty
    Protected _symbol As String = String.Empty
    Protected _orderNo As String = String.Empty
    Protected _isETS As Boolean = False '盤後
    Protected _effect As PositionEffect = PositionEffect.Undefine
    ''' <summary>
    ''' While this is Nothing, Broker falls back to the _broker text and IsOverseas is False.
    ''' </summary>
    Protected _actInfo As AccountInfo = Nothing
    ''' <summary>
    ''' While this is Nothing, Exchange, ShortID and ProductID fall back to _exchange, _symbol and
    ''' String.Empty.
    ''' </summary>
    Protected _commodity As Commodities.Commodity = Nothing
    Protected _ordMgr As OrderManager = Nothing

    ''' <summary>
    ''' 主控的 OrderManager：Cancel 與 Inquiry 經由它送出。
    ''' </summary>
    Public Property PrincipalOrderManager As OrderManager
        Get
            Return _ordMgr
        End Get
        Set(ByVal value As OrderManager)
            _ordMgr = value
        End Set
    End Property

    ''' <summary>
    ''' 來源通路（OrderGateway 名稱），顯示用。
    ''' </summary>
    Public Property Origin As String = String.Empty

    Public Overridable ReadOnly Property IsOverseas() As Boolean
        Get
            ' AndAlso stops a report with no account from throwing, and such a report counts as
            ' domestic.
            Return _actInfo IsNot Nothing AndAlso _actInfo.IsOverseas
        End Get
    End Property

    Public Overridable Property Acno() As String
        Get
            Return _ivacNo
        End Get
        Set(ByVal value As String)
            _ivacNo = value
        End Set
    End Property

    Public ReadOnly Property Broker() As String
        Get
            ' The account's BrokerEx takes precedence over the _broker text, even when BrokerEx is
            ' empty.
            If _actInfo Is Nothing Then Return _broker Else Return _actInfo.BrokerEx
        End Get
    End Property

    Public ReadOnly Property Exchange() As String
        Get
            ' The commodity's exchange takes precedence over the _exchange text, even when that
            ' exchange is empty.
            If _commodity Is Nothing Then Return _exchange Else Return _commodity.Exchange
        End Get
    End Property

    Public ReadOnly Property Symbol() As String
        Get
            ' Symbol uses the report's own text first and falls back to the commodity's ShortID
            ' only when that text is null or empty. ShortID uses the opposite order. For example,
            ' _symbol "TXFC5" with a commodity whose ShortID is "TXF" gives Symbol "TXFC5" but
            ' ShortID "TXF".
            If String.IsNullOrEmpty(_symbol) AndAlso _commodity IsNot Nothing Then Return _commodity.ShortID
            Return _symbol
        End Get
    End Property

    Public ReadOnly Property ShortID() As String
        Get
            If _commodity Is Nothing Then Return _symbol Else Return _commodity.ShortID
        End Get
    End Property

    Public ReadOnly Property ProductID() As String
        Get
            If _commodity Is Nothing Then Return String.Empty Else Return _commodity.ProductID
        End Get
    End Property

    Public ReadOnly Property Commodity() As Commodities.Commodity
        Get
            Return _commodity
        End Get
    End Property

    Public ReadOnly Property IsTWSE() As Boolean
        Get
            ' Compares the resolved Exchange with case-sensitive string equality, so a commodity's
            ' exchange overrides the report text, and "twse" gives False.
            Return Exchange = "TWSE"
        End Get
    End Property

    Public ReadOnly Property OrderNo() As String
        Get
            Return _orderNo
        End Get
    End Property

    Public ReadOnly Property HasOrderNo() As Boolean
        Get
            ' An order number that is only whitespace counts as missing, so UniOrderNo returns
            ' String.Empty for it.
            Return Not String.IsNullOrWhiteSpace(_orderNo)
        End Get
    End Property

    Public ReadOnly Property IsETS() As Boolean
        Get
            Return _isETS
        End Get
    End Property

    Public ReadOnly Property PositionEffect() As PositionEffect
        Get
            Return _effect
        End Get
    End Property

    Public Overridable ReadOnly Property UniOrderNo() As String
        Get
            ' Combines the order number with the resolved Broker (the account's BrokerEx when an
            ' account is known) through OrderBase.GetUniqueOrderNo. When there is no order number,
            ' that helper is not called.
            Return If(HasOrderNo, OrderBase.GetUniqueOrderNo(_orderNo, Broker), String.Empty)
        End Get
    End Property

    Public Overridable ReadOnly Property PositionEffectStr() As String
        Get
            ' Returns the enum member's name, for example "Undefine" for the default effect.
            Return _effect.ToString
        End Get
    End Property
End Class
End Namespace

Imports Newtonsoft.Json

Namespace ZALREREXFoundation.Order
    'ClientConnectionState的值參考自CapitalConnector
    Public Enum ClientConnectionState
        ''' <summary>
        ''' These values mirror an external API; do not renumber them. Value 4 has no member.
        ''' </summary>
        Undefine = -2
        sError = -1
        Disconnected = 0
        Connecting = 1
        Connected = 2
        Logoned = 3
        Initialized = 5
        Created = 6
        Pending = 7
    End Enum

    'OrderStatus的值參考自CapitalConnector
    Public Enum OrderStatus
        ''' <summary>
        ''' Undefine is -1, so an unset OrderStatus field defaults to 0, which is PendingNew.
        ''' </summary>
        [Undefine] = -1 ' Intended for fenvodex used only
        [PendingNew] = 0 'Use when a broker begins Processing an Order, and the broker accepts that it will be responsible for executing the Order Per Client Request.
        [Working] = 1 'Use to acknowledge that an ExecutionReport is in response to a Cancel/Replace Request AND Original Quantity field has changed.
        [PartiallyFilled] = 2 'Use when an ExecutionReports shows a no-zero-filled quantity not yet closed out.
        [Filled] = 3 'Indicates the Completion of an Order. Completion may have occured due to the entire LeavesQty being executed or due to Administrative Action at the client, brokerage firm, or exchange.
        [Canceled] = 4 'Use when the balance of the order quantity has been canceled at client's request, or cancel by exchange Order for remaining balance of canceled order.
        [PendingCancel] = 5 'Use when the broker accepts responsibility to cancel a client Order. The broker is not required to retain this Status if the Order is subsequently executed.
        [PendingReplace] = 6 'Use when the broker acknowledges the cancel/modify request for the Order.  It may be an LE transient state before Status remains unchanged or becomes CxlRepInbound system State.
        [Replaced] = 7 'Use when a CancelReplaceRequest has been accepted. When an Order has been successfully modified, the status will become Replaced, and subsequent ExecutionReports will have ExecType=Replace and OrdStatus=Replaced.
        [SendInquiry] = 8 'Use when the broker accepts responsibility for a manual Order. Manual is specific to the client. For example, a Manual Order from the brokers perspective may be a computer driven entry at the client side.
        [Rejected] = 9 'Use when a broker rejects a request.  An Order may be rejected as a result of normal Order validation (Side, OrderType, LeavesQty, etc.) OR due to brokerage or exchange policy constraints.  A reject by One Endpoint doesn't imply the counter-party will reject it.
        [ErrorStatus] = 10 'Use this in OrderStatus when a subsequent ExecutionReport with ExecType=InquiryReject or ExecType=CancelReject is sent.
        [Expired] = 11 'When a DAY order is not completely filled as of the market close, or a cancel request is received after the market close, or an IOC order is partially filled or not filled at all, then that orders status is updaeted to Expired.
        [Timeout] = 12 'Use this value when a previous transaction has timed out, and state cannot be determined.
        [NotAvailable] = 13 'Use when RejectReason is "Reject/RoutingNotAvailable".
        [NoTransaction] = 14 '委託成功、尚未成交（含預約單）
        [OrderExistance_Online] = 15 '新單已在交易所上線
    End Enum

    '值參考YuantaTAP API 40 所記載之 TwsePriceType
    Public Enum PriceType
        ''' <summary>
        ''' PriceType and OrderType share names but not numbers: Limit is 6 here and 1 in OrderType.
        ''' Never convert one to the other by integer value.
        ''' </summary>
        Undefine = 0
        Ceiling = 1
        Even = 2
        Market = 3
        MarketWithProtection = 4
        Floor = 5
        Limit = 6
    End Enum

    '值參考YuantaTAP API 40 所記載之 TwseOrdType
    Public Enum OrderType
        Undefine = 0
        Limit = 1
        Market = 2
        MarketWithProtection = 3
        iStop = 4
        StopLimit = 5
        Ceiling = 6
        Floor = 7
        Reference = 8 ' [FT] for Trading New type of Quote like "Level2 Quote" in Taiwan  Stock Market.
    End Enum

    '值參考YuantaTAP API 40 所記載之 TwseTimeInForce
    Public Enum TimeInForce
        Undefine = 0
        ROD = 1
        IOC = 2
        FOK = 3
    End Enum

    '值參考YuantaTAP API 40 所記載之 TwseOrdType
    Public Enum OrderGateway
        ''' <summary>
        ''' Unused is -1, so the default value is Default.
        ''' </summary>
        Unused = -1
        [Default] = 0
        Speedy = 1
        APGW = 2
        FTrade = 3
        SyscomRM = 4
    End Enum

    '值參考YuantaTAP API 40 所記載之 PositionEffect(cTWDayTrade)
    Public Enum PositionEffect
        Undefine = 0
        Auto = 1
        Open = 2
        Close = 3
        DayTrade = 4
        DayTradeOpen = 5
        DayTradeClose = 6
        ForceOffset = 7
        MarketMaker = 8
    End Enum

    'TWOrderKind的值參考CapitalConnector與CTPro
    Public Enum TWSEOrderKind
        Undefine = 0
        General = 1
        SubstituteLoan = 2
        SubstituteShortSell = 3
        InhouseLoan = 4
        InhouseShortSell = 5
        ShortSell5 = 6
        ShortSell6 = 7
    End Enum

    ''' <summary>
    ''' 0 is Undefine, so an unset side is neither Buy nor Sell.
    ''' </summary>
    Public Enum BSType
        Undefine = 0
        Buy = 1
        Sell = 2
    End Enum

    Public Enum TAIWANTradingStatus
        Undefine = 0
        Trading = 1
        Suspend = 2
    End Enum

    '建議定義參考自YuantaTAP API 04.06.06
    Public Enum AmendType
        Undefine = 0
        Price = 1
        Leaves = 2
        PriceAndLeaves = 3
    End Enum

    Public Enum ExecutionType
        Undefine = 0
        NewOrder = 1
        Amend = 2
        Decrease = 3
        Cancel = 4
        Inquiry = 5
        DynamicPriceBanding = 6
        ''' <summary>
        ''' Status-style values start at 110, apart from the request kinds 1–6. New request kinds
        ''' must stay below 110.
        ''' </summary>
        PendingNew = 110
        PendingReplace = 111
        Replaced = 112
        PendingCancel = 113
        PartiallyFilled = 114
        Filled = 115
        QuoteAccept = 116
        Expired = 117
        Rejected = 118
        OrderStatus = 119
        QuoteRequestAccept = 120
        Restated = 121
        [MissingMapping] = 122 '報價回報中的局部成交數量無法歸屬到明確委託欄位，改以內部錯誤回報呈現缺口。
    End Enum

    ''' <summary>
    ''' This interface method has the same signature as the OrderGridCellClick delegate below.
    ''' </summary>
    Public Interface IOrderGridCellClickCallback
        Sub OrderControl_OnCellClick(ByVal sender As Object, ByVal propertyName As String, ByVal ord As OrderBase)
    End Interface

    Public Delegate Sub OrderGridCellClick(ByVal sender As Object, ByVal propertyName As String, ByVal ord As OrderBase)
End Namespace

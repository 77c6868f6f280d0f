' Stand-in for the 台新 futures SDK, namespace SpeedyAPI (order messages and enums): a stand-in, not the broker's library.
' Only the members that API_YuanFu calls.
Namespace SpeedyAPI
    Public Enum MarketEnum
        mFutures
        mOptions
    End Enum
    Public Enum EventTypeEnum
        evtNone
        evtCall
        evtPut
    End Enum
    Public Enum SideEnum
        sBuy
        sSell
    End Enum
    Public Enum OrderTypeEnum
        otLimit
        otMarket
        otMarketWithProtection
    End Enum
    Public Enum PositionEffectEnum
        peOpen
        peClose
        peTAIFEXAuto
    End Enum
    Public Enum TimeInForceEnum
        tifROD
        tifIOC
        tifFOK
    End Enum
    Public Enum TradingSessionIDEnum
        tsAuto
        tsDay
        tsNight
    End Enum

    Public Class NewOrderMessage
        Public Property AccountFlag As String = ""
        Public Property Price As Double
        Public Property Symbol As String = ""
        Public Property OrderQty As Integer
        Public Property Market As MarketEnum
        Public Property Side As SideEnum
        Public Property OrderType As OrderTypeEnum
        Public Property TimeInForce As TimeInForceEnum
        Public Property PositionEffect As PositionEffectEnum
        Public Property TradingSessionID As TradingSessionIDEnum
    End Class

    Public Class CancelOrderMessage
        Public Property OrderID As String = ""
        Public Property Symbol As String = ""
        Public Property Market As MarketEnum
    End Class

    Public Class ReplaceOrderMessage
        Public Property OrderID As String = ""
        Public Property Symbol As String = ""
        Public Property Side As SideEnum
        Public Property Market As MarketEnum
        Public Property OrderQty As Integer
        Public Property Price As Double
        Public Property OrderType As OrderTypeEnum
        Public Property TimeInForce As TimeInForceEnum
    End Class
End Namespace

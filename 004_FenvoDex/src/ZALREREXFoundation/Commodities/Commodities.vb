' Enumerations describing commodities and quotes: call or put, commodity type, day-trade
' permission, quote update kind, spread leg, stock market, stock type and symbol role.
Namespace ZALREREXFoundation.Commodities

    Public Enum CallPut
        None = 0
        iCall = 1
        Put = 2
    End Enum

    Public Enum CommodityType
        Undefine = 0
        Futures = 1
        ''' <summary>
        ''' Option is bracketed because it is a Visual Basic keyword.
        ''' </summary>
        [Option] = 2
        Stock = 3
    End Enum

    Public Enum DayTradeNotation
        None = 0
        ShortSellOnly = 1
        LongOnly = 2
        LongAndShort = 3
        ''' <summary>
        ''' Both equals LongAndShort (3) and BuyFirst equals LongOnly (2), so ToString on such a
        ''' value may return either name.
        ''' </summary>
        Both = LongAndShort '可先買先賣
        BuyFirst = LongOnly '僅可先買
    End Enum

    Public Enum QuoteUpdateType
        None = 0
        All = 1
        Reference = 2
        Level1 = 3
        Last = 4
        Level2 = 5
        QuoteState = 6
    End Enum

    Public Enum SpreadType
        ''' <summary>
        ''' With Undefine at -1, iSingle holds 0, which is the value of an uninitialized SpreadType.
        ''' </summary>
        Undefine = -1
        iSingle = 0
        Leg1 = 1
        Leg2 = 2
        Spread = 3
    End Enum

    Public Enum StockMarket
        Undefine = 0
        Listed = 1
        OTC = 2
        Emerging = 3
    End Enum

    Public Enum StockType
        Undefine = 0
        Type1 = 1
        Type2 = 2
        FullCashDelivery = 3
        Fund = 4
        ConvertibleCorporateBonds = 5
        OTC = 6
        Warrants = 7
        TDR = 8
        ForeignShares = 9
        ForeignBonds = 10
        BeneficiaryCertification = 11
        ForeignWarrants = 12
        SuspendTrading = 13
    End Enum

    Public Enum SymbolFunctional
        ''' <summary>
        ''' Normal is -1, so a default (zero) SymbolFunctional reads as Hot, not Normal.
        ''' </summary>
        Normal = -1
        Hot = 0
        Near1 = 1
        Near2 = 2
    End Enum

End Namespace

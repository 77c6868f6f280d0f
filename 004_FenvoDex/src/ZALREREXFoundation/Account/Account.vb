' Account-type and risk-manager enumerations; Future is an alias that shares TAIFEX's value 2, so
' the two compare equal.
Imports FenvoDex.ZALREREXFoundation.Commodities

Namespace ZALREREXFoundation.Account

    Public Enum AccountType
        Undefine = 0
        TWSE = 1
        TAIFEX = 2
        Overseas = 3
        Future = TAIFEX '國內期貨帳號
    End Enum

    Public Enum RiskManagerType
        None = 0
        All = 1
        Memory = 2
    End Enum

End Namespace

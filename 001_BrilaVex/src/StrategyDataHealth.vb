''' <summary>
''' Health states for strategy data; Uninitialized, being first, is the default value.
''' </summary>
Public Enum StrategyDataHealth
    Uninitialized
    Current
    Missing
    LockedOrUnavailable
    InvalidData
    AccessDenied
    [Error]
    Stopped
End Enum

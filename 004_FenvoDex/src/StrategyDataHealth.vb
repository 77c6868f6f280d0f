' One enumeration of strategy data health states, from uninitialized through current, unreadable,
' errored or stopped.
Option Strict On
Option Explicit On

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

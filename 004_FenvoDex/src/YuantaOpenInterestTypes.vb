' Enumerations for open-interest snapshots: the market, each side's request progress, the overall
' snapshot outcome, and each reply's kind.
Option Strict On
Option Explicit On

Public Enum YuantaOpenInterestMarket
    Domestic
    Overseas
End Enum

Public Enum YuantaOpenInterestSideState
    NotRequested
    Pending
    Completed
    NotUpdated
    TimedOut
    Failed
End Enum

Public Enum YuantaOpenInterestSnapshotState
    Collecting
    Succeeded
    Failed
End Enum

Public Enum YuantaOpenInterestReplyKind
    Data
    NoData
    Failed
End Enum

''' <summary>
''' Plain enumerations for open-interest snapshots: the market, each side's request progress, the
''' overall snapshot outcome, and each reply line's kind.
''' </summary>
Public Enum CapitalOpenInterestMarket
    Domestic
    Overseas
End Enum

Public Enum CapitalOpenInterestSideState
    NotRequested
    Pending
    Completed
    NotUpdated
    TimedOut
    Failed
End Enum

Public Enum CapitalOpenInterestSnapshotState
    Collecting
    Succeeded
    Failed
End Enum

Public Enum CapitalOpenInterestLineKind
    Data
    EndOfData
    NoData
    Failed
    Skipped
End Enum

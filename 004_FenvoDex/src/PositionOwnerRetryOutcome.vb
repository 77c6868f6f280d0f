' One enumeration of position-owner retry outcomes: ignored, confirmed, retrying or exhausted.
Option Strict On
Option Explicit On

Public Enum PositionOwnerRetryOutcome
    Ignored
    Confirmed
    WillRetry
    Exhausted
End Enum

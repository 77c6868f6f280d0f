' Declares two enumerations: the choice made at a binding confirmation prompt, and how a binding
' removal was handled.
Option Strict On
Option Explicit On

Public Enum FenvodexBindingConfirmationChoice
    Cancel
    Escape
    Close
    Reentry
    Remove
End Enum

Public Enum FenvodexBindingRemovalDisposition
    Ignored
    AppliedSuccess
    AppliedFailure
    RefreshOnly
End Enum

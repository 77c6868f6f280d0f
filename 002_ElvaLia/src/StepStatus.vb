''' <summary>
''' State of one of the five steps on the updater screen; a new array starts all Pending.
''' </summary>
Public Enum StepStatus
    Pending = 0
    Current
    Done
    Failed
End Enum

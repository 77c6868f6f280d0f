''' <summary>
''' Look of a footer button; Disabled buttons are drawn without a background and take no clicks.
''' </summary>
Public Enum ButtonKind
    Primary
    Secondary
    Disabled
End Enum

' Stand-in for the enumerations of the Guna.UI2 WinForms library (Guna.UI2.WinForms.Enums and the
' message-dialog enums). This is a stand-in: only the members that the project names are here.

Namespace Guna.UI2.WinForms.Enums

    Public Enum ButtonMode
        DefaultButton
        NormalButton
        RadioButton
        ToggleButton
        ToogleButton
        CheckBox
    End Enum

    Public Enum BrushMode
        Solid
        Gradient
    End Enum

    Public Enum ControlBoxStyle
        [Default]
        Light
        Custom
    End Enum

    Public Enum ControlBoxType
        CloseBox
        MaximizeBox
        MinimizeBox
    End Enum

    Public Enum CustomContentAlignment
        MiddleRight
        BottomLeft
    End Enum

    Public Enum FlipOrientation
        Normal
        Horizontal
        Vertical
    End Enum

    Public Enum ShadowMode
        Dropped
        Circle
    End Enum

    Public Enum ThumbStyle
        Inset
        Broad
        Flat
        Resize
        Rounded
        Slim
        Square
    End Enum

End Namespace

Namespace Guna.UI2.WinForms

    Public Enum MessageDialogButtons
        OK
    End Enum

    Public Enum MessageDialogIcon
        None
        Information
        Warning
        [Error]
    End Enum

    Public Enum MessageDialogStyle
        [Default]
        Light
    End Enum

End Namespace

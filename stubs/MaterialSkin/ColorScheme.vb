' Stand-in for MaterialSkin's ColorScheme, Primary, Accent and TextShade: a stand-in written from the project's callers, not the library itself.
' Each enum value is the colour itself as &HRRGGBB, so a caller may also cast its own number (CType(&HF9A845, Accent)).
Imports System.Drawing

Namespace MaterialSkin

    Public Enum Primary
        BlueGrey500 = &H607D8B
        BlueGrey800 = &H37474F
        BlueGrey900 = &H263238
    End Enum

    Public Enum Accent
        ' An enum needs one member; the project passes its own colour number.
        Amber700 = &HFFA000
    End Enum

    Public Enum TextShade
        BLACK = &H0
    End Enum

    Public Class ColorScheme

        Public ReadOnly Property PrimaryColor As Color
        Public ReadOnly Property DarkPrimaryColor As Color
        Public ReadOnly Property LightPrimaryColor As Color
        Public ReadOnly Property AccentColor As Color
        Public ReadOnly Property TextColor As Color

        Public Sub New(primary As Primary, darkPrimary As Primary, lightPrimary As Primary, accent As Accent, textShade As TextShade)
            PrimaryColor = ToColor(primary)
            DarkPrimaryColor = ToColor(darkPrimary)
            LightPrimaryColor = ToColor(lightPrimary)
            AccentColor = ToColor(accent)
            TextColor = ToColor(textShade)
        End Sub

        Private Shared Function ToColor(rgb As Integer) As Color
            Return Color.FromArgb(255, (rgb >> 16) And &HFF, (rgb >> 8) And &HFF, rgb And &HFF)
        End Function

    End Class

End Namespace

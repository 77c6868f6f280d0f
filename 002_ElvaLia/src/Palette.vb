' Holds the fixed set of colors the updater's drawing code paints with, as shared read-only values
' on a class that cannot be created or inherited. Opaque colors use the three-argument FromArgb,
' which sets alpha to 255; translucent ones use the four-argument overload.
Imports System.Drawing

Friend NotInheritable Class Palette
    Private Sub New()
    End Sub

    Public Shared ReadOnly Gold As Color = Color.FromArgb(233, 181, 80)
    Public Shared ReadOnly GoldLight As Color = Color.FromArgb(242, 199, 110)
    Public Shared ReadOnly GoldHover As Color = Color.FromArgb(242, 193, 98)
    Public Shared ReadOnly GoldPressed As Color = Color.FromArgb(214, 163, 62)
    Public Shared ReadOnly Green As Color = Color.FromArgb(45, 156, 106)
    Public Shared ReadOnly GreenLight As Color = Color.FromArgb(127, 211, 168)
    Public Shared ReadOnly StepDone As Color = Color.FromArgb(45, 125, 90)
    ''' <summary>
    ''' The four-argument FromArgb takes alpha first, so this is a partly transparent line color. It
    ''' has the same RGB as ChipGreenBack, differing only in alpha.
    ''' </summary>
    Public Shared ReadOnly StepDoneLine As Color = Color.FromArgb(140, 76, 170, 124)
    Public Shared ReadOnly Red As Color = Color.FromArgb(220, 68, 68)
    Public Shared ReadOnly RedLight As Color = Color.FromArgb(255, 156, 156)
    Public Shared ReadOnly RedStepText As Color = Color.FromArgb(255, 138, 138)
    Public Shared ReadOnly TextPrimary As Color = Color.FromArgb(243, 245, 249)
    Public Shared ReadOnly TextSecondary As Color = Color.FromArgb(170, 178, 192)
    Public Shared ReadOnly TextValue As Color = Color.FromArgb(227, 231, 238)
    Public Shared ReadOnly TextMuted As Color = Color.FromArgb(125, 134, 150)
    Public Shared ReadOnly TextOnGold As Color = Color.FromArgb(26, 31, 46)
    Public Shared ReadOnly TextDisabled As Color = Color.FromArgb(111, 120, 136)
    Public Shared ReadOnly WindowBack As Color = Color.FromArgb(5, 7, 14)
    ''' <summary>
    ''' Header and card fills are translucent, so whatever is painted beneath them shows through.
    ''' The window background itself is opaque.
    ''' </summary>
    Public Shared ReadOnly HeaderFill As Color = Color.FromArgb(140, 10, 14, 24)
    Public Shared ReadOnly CardFill As Color = Color.FromArgb(199, 16, 21, 34)
    ''' <summary>
    ''' White at low alpha lightens whatever lies under it instead of painting a fixed gray, so one
    ''' value works on any of the dark fills. The same holds for the lines down to CloseHover.
    ''' </summary>
    Public Shared ReadOnly HairLine As Color = Color.FromArgb(22, 255, 255, 255)
    Public Shared ReadOnly WindowEdge As Color = Color.FromArgb(30, 255, 255, 255)
    Public Shared ReadOnly Track As Color = Color.FromArgb(31, 255, 255, 255)
    Public Shared ReadOnly StepPendingRing As Color = Color.FromArgb(74, 82, 98)
    Public Shared ReadOnly ButtonDisabledFill As Color = Color.FromArgb(20, 255, 255, 255)
    Public Shared ReadOnly ButtonSecondaryBorder As Color = Color.FromArgb(71, 255, 255, 255)
    Public Shared ReadOnly ButtonSecondaryHover As Color = Color.FromArgb(18, 255, 255, 255)
    Public Shared ReadOnly CloseHover As Color = Color.FromArgb(24, 255, 255, 255)
    ''' <summary>
    ''' The chip and code backgrounds reuse the RGB of Gold and Red at low alpha. Changing one of
    ''' the base colors does not update these, so both must be edited together.
    ''' </summary>
    Public Shared ReadOnly ChipGoldBack As Color = Color.FromArgb(41, 233, 181, 80)
    Public Shared ReadOnly ChipGreenBack As Color = Color.FromArgb(46, 76, 170, 124)
    Public Shared ReadOnly ChipRedBack As Color = Color.FromArgb(46, 220, 68, 68)
    Public Shared ReadOnly CodeBack As Color = Color.FromArgb(41, 220, 68, 68)
End Class

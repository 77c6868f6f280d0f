' Stand-in for the state and decoration objects of the Guna.UI2 WinForms library (HoverState,
' CheckedState, DisabledState, PressedState, FocusedState, ShadowDecoration, CustomizableEdges,
' ItemsAppearance, the grid ThemeStyle and the context menu RenderStyle). This is a stand-in: each
' object keeps the values that the project's designers and code set on it.

Imports System.Drawing.Text
Imports Guna.UI2.WinForms.Enums

Namespace Guna.UI2.WinForms

    ' Which corners are rounded. Drawing here is plain, so the values are only kept.
    Public Class CustomizableEdges
        Public Property TopLeft As Boolean = True
        Public Property TopRight As Boolean = True
        Public Property BottomLeft As Boolean = True
        Public Property BottomRight As Boolean = True
    End Class

    ' The drop shadow under a control. The stand-in keeps the settings and draws no shadow.
    Public Class ShadowDecoration
        Public Property BorderRadius As Integer
        Public Property Color As Color = Color.Black
        Public Property Depth As Integer = 100
        Public Property Enabled As Boolean
        Public Property Mode As ShadowMode = ShadowMode.Dropped
        Public Property Shadow As Padding = New Padding(0, 0, 5, 5)
        Public ReadOnly Property CustomizableEdges As New CustomizableEdges()
    End Class

    ' Colours, font and image of a button in one of its states (hover, checked, disabled).
    Public Class ButtonState
        Public Property BorderColor As Color = Color.Empty
        Public Property CustomBorderColor As Color = Color.Empty
        Public Property FillColor As Color = Color.Empty
        Public Property FillColor2 As Color = Color.Empty
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Empty
        Public Property Image As Image
    End Class

    ' How the image of an image button is shown in one of its states.
    Public Class ImageButtonState
        Public Property Image As Image
        Public Property ImageFlip As FlipOrientation = FlipOrientation.Normal
        Public Property ImageOffset As Point = Point.Empty
        Public Property ImageRotate As Single
        Public Property ImageSize As Size = Size.Empty
    End Class

    Public Class ControlBoxState
        Public Property BorderColor As Color = Color.Empty
        Public Property FillColor As Color = Color.Empty
        Public Property IconColor As Color = Color.Empty
    End Class

    Public Class ScrollBarState
        Public Property ThumbColor As Color = Color.Empty
    End Class

    ' Colours of an edit control (text box, combo box, numeric box, date picker) in one of its states.
    Public Class EditState
        Public Property BorderColor As Color = Color.Empty
        Public Property FillColor As Color = Color.Empty
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Empty
        Public Property PlaceholderForeColor As Color = Color.Empty
        Public Property UpDownButtonFillColor As Color = Color.Empty
        Public Property UpDownButtonForeColor As Color = Color.Empty
    End Class

    Public Class CheckBoxState
        Public Property BorderColor As Color = Color.Gray
        Public Property BorderRadius As Integer
        Public Property BorderThickness As Integer = 1
        Public Property FillColor As Color = Color.Empty
    End Class

    Public Class ToggleSwitchState
        Public Property BorderColor As Color = Color.Gray
        Public Property FillColor As Color = Color.Gray
        Public Property InnerBorderColor As Color = Color.White
        Public Property InnerColor As Color = Color.White
    End Class

    ' How the drop-down list of a combo box draws its items.
    Public Class ItemsAppearance
        Public Property BackColor As Color = Color.White
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Black
        Public Property SelectedBackColor As Color = SystemColors.Highlight
        Public Property SelectedFont As Font
        Public Property SelectedForeColor As Color = SystemColors.HighlightText
    End Class

    ' Theme of a Guna2DataGridView. The grid's own cell styles are set by the designers as well, so
    ' the theme values are kept for the callers.
    Public Class DataGridViewThemeStyle
        Public Property AlternatingRowsStyle As New DataGridViewRowsStyle()
        Public Property BackColor As Color = Color.White
        Public Property GridColor As Color = Color.Gainsboro
        Public Property HeaderStyle As New DataGridViewHeaderStyle()
        Public Property [ReadOnly] As Boolean
        Public Property RowsStyle As New DataGridViewRowsStyle()
    End Class

    Public Class DataGridViewRowsStyle
        Public Property BackColor As Color = Color.White
        Public Property BorderStyle As DataGridViewCellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Black
        Public Property Height As Integer = 22
        Public Property SelectionBackColor As Color = SystemColors.Highlight
        Public Property SelectionForeColor As Color = SystemColors.HighlightText
    End Class

    Public Class DataGridViewHeaderStyle
        Public Property BackColor As Color = Color.Gray
        Public Property BorderStyle As DataGridViewHeaderBorderStyle = DataGridViewHeaderBorderStyle.None
        Public Property Font As Font
        Public Property ForeColor As Color = Color.White
        Public Property HeaightSizeMode As DataGridViewColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Public Property Height As Integer = 23
    End Class

    ' The renderer of a Guna2ContextMenuStrip: a professional renderer that uses the selection,
    ' border, arrow and separator colours set on it.
    Public Class ContextMenuRenderStyle
        Inherits ToolStripProfessionalRenderer

        Public Property ArrowColor As Color = Color.Black
        Public Property BorderColor As Color = Color.Gainsboro
        Public Shadows Property ColorTable As ProfessionalColorTable
        Public Property SelectionArrowColor As Color = Color.White
        Public Property SelectionBackColor As Color = SystemColors.Highlight
        Public Property SelectionForeColor As Color = SystemColors.HighlightText
        Public Property SeparatorColor As Color = Color.Gainsboro
        Public Property TextRenderingHint As TextRenderingHint = TextRenderingHint.SystemDefault

        Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
            If e.Item.Selected AndAlso e.Item.Enabled Then
                Using b As New SolidBrush(SelectionBackColor)
                    e.Graphics.FillRectangle(b, New Rectangle(Point.Empty, e.Item.Size))
                End Using
            Else
                MyBase.OnRenderMenuItemBackground(e)
            End If
        End Sub

        Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
            If e.Item.Selected AndAlso e.Item.Enabled Then e.TextColor = SelectionForeColor
            e.Graphics.TextRenderingHint = TextRenderingHint
            MyBase.OnRenderItemText(e)
        End Sub

        Protected Overrides Sub OnRenderArrow(e As ToolStripArrowRenderEventArgs)
            e.ArrowColor = If(e.Item IsNot Nothing AndAlso e.Item.Selected, SelectionArrowColor, ArrowColor)
            MyBase.OnRenderArrow(e)
        End Sub

        Protected Overrides Sub OnRenderSeparator(e As ToolStripSeparatorRenderEventArgs)
            Dim y As Integer = e.Item.Height \ 2
            Using p As New Pen(SeparatorColor)
                e.Graphics.DrawLine(p, 4, y, e.Item.Width - 4, y)
            End Using
        End Sub

        Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
            Using p As New Pen(BorderColor)
                e.Graphics.DrawRectangle(p, 0, 0, e.ToolStrip.Width - 1, e.ToolStrip.Height - 1)
            End Using
        End Sub
    End Class

End Namespace

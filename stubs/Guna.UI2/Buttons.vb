' Stand-in for the button controls of the Guna.UI2 WinForms library: Guna2Button,
' Guna2CircleButton, Guna2GradientButton, Guna2GradientCircleButton, Guna2TileButton, Guna2Chip,
' Guna2ImageButton and Guna2ControlBox. This is a stand-in: the buttons are WinForms buttons drawn
' plainly (corners and shadows are not drawn) that keep Checked by their ButtonMode and raise
' CheckedChanged; the control box closes, maximises or minimises its form.

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Guna.UI2.WinForms.Enums

Namespace Guna.UI2.WinForms

    ' Stand-in: controls whose art is a blank placeholder get a faint frame, filled while hovered,
    ' pressed or checked, so that they can be seen and clicked.
    Friend Module PlaceholderFrame
        Friend Sub Paint(g As Graphics, r As Rectangle, round As Boolean, filled As Boolean, pressed As Boolean)
            If filled OrElse pressed Then
                Using fill As New SolidBrush(Color.FromArgb(If(pressed, 90, 50), Color.SteelBlue))
                    If round Then g.FillEllipse(fill, r) Else g.FillRectangle(fill, r)
                End Using
            End If
            Using p As New Pen(Color.FromArgb(160, Color.Gray))
                If round Then g.DrawEllipse(p, r) Else g.DrawRectangle(p, r)
            End Using
        End Sub
    End Module

    ' Common part of the text buttons: colours by state, image, text placement and check mode.
    Public MustInherit Class Guna2ButtonBase
        Inherits Button

        Private _checked As Boolean
        Private _hover As Boolean
        Private _pressed As Boolean

        Public Event CheckedChanged As EventHandler

        Protected Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            MyBase.BackColor = Color.Transparent
            ForeColor = Color.White
        End Sub

        Public Property Animated As Boolean
        Public Property AutoRoundedCorners As Boolean
        Public Property BorderColor As Color = Color.FromArgb(213, 218, 223)
        Public Property BorderRadius As Integer
        Public Property BorderThickness As Integer
        Public Property ButtonMode As ButtonMode = ButtonMode.DefaultButton
        Public ReadOnly Property CheckedState As New ButtonState()
        Public Property CustomBorderColor As Color = Color.Empty
        Public ReadOnly Property CustomizableEdges As New CustomizableEdges()
        Public ReadOnly Property DisabledState As New ButtonState()
        Public Property FillColor As Color = Color.FromArgb(94, 148, 255)
        Public Property FocusedColor As Color = Color.Empty
        Public ReadOnly Property HoverState As New ButtonState()
        Public Property ImageOffset As Point = Point.Empty
        Public Property ImageSize As Size = New Size(20, 20)
        Public Property PressedColor As Color = Color.Empty
        Public Property PressedDepth As Integer
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()
        Public Property TextOffset As Point = Point.Empty
        Public Property UseTransparentBackground As Boolean

        Private _imageAlign As HorizontalAlignment = HorizontalAlignment.Center
        Public Shadows Property ImageAlign As HorizontalAlignment
            Get
                Return _imageAlign
            End Get
            Set(value As HorizontalAlignment)
                _imageAlign = value
                Invalidate()
            End Set
        End Property

        Private _textAlign As HorizontalAlignment = HorizontalAlignment.Center
        Public Shadows Property TextAlign As HorizontalAlignment
            Get
                Return _textAlign
            End Get
            Set(value As HorizontalAlignment)
                _textAlign = value
                Invalidate()
            End Set
        End Property

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                If _checked = value Then Return
                _checked = value
                Invalidate()
                OnCheckedChanged(EventArgs.Empty)
            End Set
        End Property

        Protected Overridable Sub OnCheckedChanged(e As EventArgs)
            RaiseEvent CheckedChanged(Me, e)
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            Select Case ButtonMode
                Case ButtonMode.RadioButton
                    ' Radio buttons: the user's click unchecks the other radio buttons of the same parent;
                    ' Checked set in code leaves them as they are.
                    If Parent IsNot Nothing Then
                        For Each c As Control In Parent.Controls
                            Dim b = TryCast(c, Guna2ButtonBase)
                            If b IsNot Nothing AndAlso b IsNot Me AndAlso b.ButtonMode = ButtonMode.RadioButton Then b.Checked = False
                        Next
                    End If
                    Checked = True
                Case ButtonMode.ToggleButton, ButtonMode.ToogleButton, ButtonMode.CheckBox
                    Checked = Not Checked
            End Select
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            _hover = True
            Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            _hover = False
            _pressed = False
            Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then _pressed = True : Invalidate()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _pressed = False
            Invalidate()
            MyBase.OnMouseUp(e)
        End Sub

        ' First non-empty colour of the list.
        Protected Shared Function Pick(ParamArray colors As Color()) As Color
            For Each c In colors
                If c <> Color.Empty Then Return c
            Next
            Return Color.Empty
        End Function

        Protected Function CurrentState() As ButtonState
            If Not Enabled Then Return DisabledState
            If _checked Then Return CheckedState
            If _hover Then Return HoverState
            Return Nothing
        End Function

        Protected Overridable Function IsRound() As Boolean
            Return False
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim st = CurrentState()
            Dim fill1 = FillColor
            Dim fill2 = FillColor2Value()
            Dim fore = ForeColor
            Dim border = BorderColor
            Dim img As Image = Image
            Dim fnt As Font = Font
            If st IsNot Nothing Then
                fill1 = Pick(st.FillColor, fill1)
                fill2 = Pick(st.FillColor2, st.FillColor, fill2)
                fore = Pick(st.ForeColor, fore)
                border = Pick(st.BorderColor, border)
                If st.Image IsNot Nothing Then img = st.Image
                If st.Font IsNot Nothing Then fnt = st.Font
            End If
            If _pressed AndAlso PressedColor <> Color.Empty AndAlso PressedColor.A > 0 Then fill1 = PressedColor : fill2 = PressedColor
            Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
            If r.Width > 0 AndAlso r.Height > 0 Then
                Using b As Brush = If(fill2 <> Color.Empty AndAlso fill2 <> fill1,
                                      CType(New LinearGradientBrush(r, fill1, fill2, GradientModeValue()), Brush),
                                      New SolidBrush(fill1))
                    If IsRound() Then g.FillEllipse(b, r) Else g.FillRectangle(b, r)
                End Using
                If BorderThickness > 0 Then
                    Using p As New Pen(border, BorderThickness)
                        If IsRound() Then g.DrawEllipse(p, r) Else g.DrawRectangle(p, r)
                    End Using
                ElseIf fill1.A = 0 AndAlso String.IsNullOrEmpty(Text) Then
                    ' Stand-in: an image-only button on a transparent fill would be invisible with blank
                    ' placeholder art, so it gets the same faint frame as Guna2ImageButton.
                    PlaceholderFrame.Paint(g, r, IsRound(), st IsNot Nothing, _pressed)
                End If
            End If
            Dim textLeft As Integer = 0
            If img IsNot Nothing Then
                Dim sz = If(ImageSize.IsEmpty, img.Size, ImageSize)
                Dim x As Integer
                Select Case _imageAlign
                    Case HorizontalAlignment.Left : x = 6
                    Case HorizontalAlignment.Right : x = Width - sz.Width - 6
                    Case Else : x = (Width - sz.Width) \ 2
                End Select
                If String.IsNullOrEmpty(Text) OrElse _imageAlign <> HorizontalAlignment.Center Then
                    g.DrawImage(img, New Rectangle(x + ImageOffset.X, (Height - sz.Height) \ 2 + ImageOffset.Y, sz.Width, sz.Height))
                Else
                    ' Image and text centred together: the image goes left of the text.
                    Dim tw = TextRenderer.MeasureText(Text, fnt).Width
                    x = (Width - sz.Width - tw) \ 2
                    g.DrawImage(img, New Rectangle(x + ImageOffset.X, (Height - sz.Height) \ 2 + ImageOffset.Y, sz.Width, sz.Height))
                    textLeft = sz.Width
                End If
                If _imageAlign = HorizontalAlignment.Left Then textLeft = sz.Width + 6
            End If
            If Not String.IsNullOrEmpty(Text) Then
                Dim flags = TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak
                Select Case _textAlign
                    Case HorizontalAlignment.Left : flags = flags Or TextFormatFlags.Left
                    Case HorizontalAlignment.Right : flags = flags Or TextFormatFlags.Right
                    Case Else : flags = flags Or TextFormatFlags.HorizontalCenter
                End Select
                Dim tr As New Rectangle(textLeft + TextOffset.X, TextOffset.Y, Width - textLeft, Height)
                If _textAlign = HorizontalAlignment.Center AndAlso _imageAlign = HorizontalAlignment.Center Then tr = New Rectangle(textLeft + TextOffset.X, TextOffset.Y, Width, Height)
                TextRenderer.DrawText(g, Text, fnt, tr, fore, flags)
            End If
            Guna2NotificationPaint.PaintBadges(Me, g)
        End Sub

        Protected Overridable Function FillColor2Value() As Color
            Return Color.Empty
        End Function

        Protected Overridable Function GradientModeValue() As LinearGradientMode
            Return LinearGradientMode.Horizontal
        End Function
    End Class

    Public Class Guna2Button
        Inherits Guna2ButtonBase
    End Class

    Public Class Guna2CircleButton
        Inherits Guna2ButtonBase

        Protected Overrides Function IsRound() As Boolean
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Guna2TileButton paints exactly like Guna2Button, with the image placed by ImageAlign,
    ''' whereas the library's tile button puts its image above its text.
    ''' </summary>
    Public Class Guna2TileButton
        Inherits Guna2Button
    End Class

    Public Class Guna2Chip
        Inherits Guna2ButtonBase
    End Class

    Public Class Guna2GradientButton
        Inherits Guna2ButtonBase

        Public Property FillColor2 As Color = Color.FromArgb(255, 77, 165)
        Public Property GradientMode As LinearGradientMode = LinearGradientMode.Horizontal

        Protected Overrides Function FillColor2Value() As Color
            Return FillColor2
        End Function

        Protected Overrides Function GradientModeValue() As LinearGradientMode
            Return GradientMode
        End Function
    End Class

    Public Class Guna2GradientCircleButton
        Inherits Guna2GradientButton

        Protected Overrides Function IsRound() As Boolean
            Return True
        End Function
    End Class

    ' A button that shows only its image; hover, pressed and checked states change the image's size,
    ' offset, rotation and flip.
    Public Class Guna2ImageButton
        Inherits Button

        Private _checked As Boolean
        Private _hover As Boolean
        Private _pressed As Boolean

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            MyBase.BackColor = Color.Transparent
        End Sub

        Public ReadOnly Property CheckedState As New ImageButtonState()
        Public ReadOnly Property HoverState As New ImageButtonState()
        Public ReadOnly Property PressedState As New ImageButtonState()
        Public Property ImageOffset As Point = Point.Empty
        Public Property ImageFlip As FlipOrientation = FlipOrientation.Normal
        Public Property ImageRotate As Single
        Public Property ImageSize As Size = New Size(64, 64)
        Public Property UseTransparentBackground As Boolean

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            _hover = True : Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            _hover = False : _pressed = False : Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            _pressed = True : Invalidate()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _pressed = False : Invalidate()
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim img As Image = Image
            Dim sz = ImageSize
            Dim off = ImageOffset
            Dim rot = ImageRotate
            Dim flip = ImageFlip
            Dim st As ImageButtonState = If(_pressed, PressedState, If(_checked, CheckedState, If(_hover, HoverState, Nothing)))
            If st IsNot Nothing Then
                If st.Image IsNot Nothing Then img = st.Image
                If Not st.ImageSize.IsEmpty Then sz = st.ImageSize
                If st Is HoverState Then off = New Point(off.X + st.ImageOffset.X, off.Y + st.ImageOffset.Y)
                rot += st.ImageRotate
                If st.ImageFlip <> FlipOrientation.Normal Then flip = st.ImageFlip
            End If
            Dim g = e.Graphics
            ' Stand-in: with blank placeholder art an image-only button would be invisible, so a faint
            ' frame is drawn, filled on hover, press or check.
            PlaceholderFrame.Paint(g, New Rectangle(0, 0, Width - 1, Height - 1), False, _hover OrElse _checked, _pressed)
            If img IsNot Nothing Then
                Dim state = g.Save()
                g.TranslateTransform(Width / 2.0F + off.X, Height / 2.0F + off.Y)
                If rot <> 0 Then g.RotateTransform(rot)
                If flip = FlipOrientation.Horizontal Then g.ScaleTransform(-1, 1)
                If flip = FlipOrientation.Vertical Then g.ScaleTransform(1, -1)
                g.DrawImage(img, New Rectangle(-sz.Width \ 2, -sz.Height \ 2, sz.Width, sz.Height))
                g.Restore(state)
            End If
            ' Stand-in: a Text set on an image button is drawn over the image, so buttons whose art is a
            ' blank placeholder can be told apart.
            If Not String.IsNullOrEmpty(Text) Then
                TextRenderer.DrawText(g, Text, Font, ClientRectangle, ForeColor,
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak)
            End If
            Guna2NotificationPaint.PaintBadges(Me, g)
        End Sub
    End Class

    ' The close / maximise / minimise box of a borderless form. Clicking it acts on its form by
    ' ControlBoxType after the Click handlers have run.
    Public Class Guna2ControlBox
        Inherits Control

        Private _hover As Boolean

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            Size = New Size(45, 29)
        End Sub

        Public Property ControlBoxStyle As ControlBoxStyle = ControlBoxStyle.Default
        Public Property ControlBoxType As ControlBoxType = ControlBoxType.CloseBox
        Public Property CustomIconSize As Single = 10.0F
        Public Property FillColor As Color = Color.FromArgb(139, 152, 166)
        Public ReadOnly Property HoverState As New ControlBoxState()
        Public Property IconColor As Color = Color.White
        Public Property PressedColor As Color = Color.Empty
        Public Property UseTransparentBackground As Boolean

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            Dim f = FindForm()
            If f Is Nothing OrElse f.IsDisposed Then Return
            Select Case ControlBoxType
                Case ControlBoxType.CloseBox
                    f.Close()
                Case ControlBoxType.MaximizeBox
                    f.WindowState = If(f.WindowState = FormWindowState.Maximized, FormWindowState.Normal, FormWindowState.Maximized)
                Case ControlBoxType.MinimizeBox
                    f.WindowState = FormWindowState.Minimized
            End Select
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            _hover = True : Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            _hover = False : Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            Dim fill = If(_hover AndAlso HoverState.FillColor <> Color.Empty, HoverState.FillColor, FillColor)
            Dim icon = If(_hover AndAlso HoverState.IconColor <> Color.Empty, HoverState.IconColor, IconColor)
            If fill.A > 0 Then
                Using b As New SolidBrush(fill)
                    g.FillRectangle(b, ClientRectangle)
                End Using
            End If
            Dim s = CInt(Math.Max(4, CustomIconSize))
            Dim cx = Width \ 2, cy = Height \ 2
            Using p As New Pen(icon, 1.5F)
                g.SmoothingMode = SmoothingMode.AntiAlias
                Select Case ControlBoxType
                    Case ControlBoxType.CloseBox
                        g.DrawLine(p, cx - s \ 2, cy - s \ 2, cx + s \ 2, cy + s \ 2)
                        g.DrawLine(p, cx - s \ 2, cy + s \ 2, cx + s \ 2, cy - s \ 2)
                    Case ControlBoxType.MaximizeBox
                        g.DrawRectangle(p, cx - s \ 2, cy - s \ 2, s, s)
                    Case ControlBoxType.MinimizeBox
                        g.DrawLine(p, cx - s \ 2, cy, cx + s \ 2, cy)
                End Select
            End Using
        End Sub
    End Class

End Namespace

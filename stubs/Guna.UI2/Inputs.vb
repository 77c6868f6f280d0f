' Stand-in for the input controls of the Guna.UI2 WinForms library: Guna2TextBox, Guna2ComboBox,
' Guna2NumericUpDown, Guna2DateTimePicker, Guna2CheckBox, Guna2ToggleSwitch and Guna2RatingStar.
' This is a stand-in: each control is the nearest WinForms control (the text box wraps a WinForms
' TextBox beside its two icons) with the properties the project's designers set, drawn plainly.

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Guna.UI2.WinForms.Enums

Namespace Guna.UI2.WinForms

    ' A text box with a placeholder and a clickable icon on each side. Typing goes to an inner
    ' TextBox; its key and text events are raised by this control.
    <DefaultEvent("TextChanged")>
    Public Class Guna2TextBox
        Inherits Control

        Private ReadOnly _box As New TextBox()
        Private ReadOnly _placeholder As New Label()
        Private ReadOnly _iconLeft As New PictureBox()
        Private ReadOnly _iconRight As New PictureBox()

        Public Event IconLeftClick As EventHandler
        Public Event IconRightClick As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            _box.BorderStyle = Windows.Forms.BorderStyle.None
            _placeholder.AutoSize = False
            _placeholder.BackColor = Color.Transparent
            _placeholder.ForeColor = Color.Gray
            _placeholder.TextAlign = ContentAlignment.MiddleLeft
            _iconLeft.SizeMode = PictureBoxSizeMode.Zoom
            _iconRight.SizeMode = PictureBoxSizeMode.Zoom
            _iconLeft.Visible = False
            _iconRight.Visible = False
            _iconLeft.BackColor = Color.Transparent
            _iconRight.BackColor = Color.Transparent
            Controls.Add(_placeholder)
            Controls.Add(_box)
            Controls.Add(_iconLeft)
            Controls.Add(_iconRight)
            AddHandler _box.TextChanged, Sub(s, e)
                                             UpdatePlaceholder()
                                             OnTextChanged(e)
                                         End Sub
            AddHandler _box.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler _box.KeyUp, Sub(s, e) OnKeyUp(e)
            AddHandler _box.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler _box.GotFocus, Sub(s, e) UpdatePlaceholder()
            AddHandler _box.LostFocus, Sub(s, e) UpdatePlaceholder()
            AddHandler _placeholder.Click, Sub(s, e) _box.Focus()
            AddHandler _iconLeft.Click, Sub(s, e) RaiseEvent IconLeftClick(Me, EventArgs.Empty)
            AddHandler _iconRight.Click, Sub(s, e) RaiseEvent IconRightClick(Me, EventArgs.Empty)
            Size = New Size(200, 36)
            Cursor = Cursors.IBeam
        End Sub

        ''' <summary>
        ''' Animated, AutoRoundedCorners, BorderRadius, CustomizableEdges, HoverState and
        ''' ShadowDecoration are stored but never read in this stub. Guna draws rounded edges from
        ''' BorderRadius and CustomizableEdges, and a shadow from ShadowDecoration.
        ''' </summary>
        Public Property Animated As Boolean
        Public Property AutoRoundedCorners As Boolean
        Public Property BorderColor As Color = Color.FromArgb(213, 218, 223)
        Public Property BorderRadius As Integer
        Public Property BorderStyle As DashStyle = DashStyle.Solid
        Public Property BorderThickness As Integer = 1
        Public ReadOnly Property CustomizableEdges As New CustomizableEdges()
        Public ReadOnly Property DisabledState As New EditState()
        Public ReadOnly Property FocusedState As New EditState()
        Public ReadOnly Property HoverState As New EditState()
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()
        Public Property TextOffset As Point = Point.Empty

        Private _fillColor As Color = Color.White
        Public Property FillColor As Color
            Get
                Return _fillColor
            End Get
            Set(value As Color)
                _fillColor = value
                If value.A = 255 Then _box.BackColor = value
                Invalidate()
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return _box.Text
            End Get
            Set(value As String)
                _box.Text = value
            End Set
        End Property

        Public Property DefaultText As String
            Get
                Return _box.Text
            End Get
            Set(value As String)
                _box.Text = value
            End Set
        End Property

        Public Property PlaceholderText As String
            Get
                Return _placeholder.Text
            End Get
            Set(value As String)
                _placeholder.Text = value
                UpdatePlaceholder()
            End Set
        End Property

        Public Property PlaceholderForeColor As Color
            Get
                Return _placeholder.ForeColor
            End Get
            Set(value As Color)
                _placeholder.ForeColor = value
            End Set
        End Property

        Public Overrides Property Font As Font
            Get
                Return MyBase.Font
            End Get
            Set(value As Font)
                MyBase.Font = value
                _box.Font = value
                _placeholder.Font = value
                LayoutParts()
            End Set
        End Property

        Public Overrides Property ForeColor As Color
            Get
                Return MyBase.ForeColor
            End Get
            Set(value As Color)
                MyBase.ForeColor = value
                _box.ForeColor = value
            End Set
        End Property

        Public Property PasswordChar As Char
            Get
                Return _box.PasswordChar
            End Get
            Set(value As Char)
                _box.PasswordChar = value
            End Set
        End Property

        Public Property UseSystemPasswordChar As Boolean
            Get
                Return _box.UseSystemPasswordChar
            End Get
            Set(value As Boolean)
                _box.UseSystemPasswordChar = value
            End Set
        End Property

        Public Property MaxLength As Integer
            Get
                Return _box.MaxLength
            End Get
            Set(value As Integer)
                _box.MaxLength = value
            End Set
        End Property

        Public Property Multiline As Boolean
            Get
                Return _box.Multiline
            End Get
            Set(value As Boolean)
                _box.Multiline = value
                LayoutParts()
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return _box.ScrollBars
            End Get
            Set(value As ScrollBars)
                _box.ScrollBars = value
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return _box.ReadOnly
            End Get
            Set(value As Boolean)
                _box.ReadOnly = value
            End Set
        End Property

        Public Property HideSelection As Boolean
            Get
                Return _box.HideSelection
            End Get
            Set(value As Boolean)
                _box.HideSelection = value
            End Set
        End Property

        Public Property TextAlign As HorizontalAlignment
            Get
                Return _box.TextAlign
            End Get
            Set(value As HorizontalAlignment)
                _box.TextAlign = value
            End Set
        End Property

        Public Property SelectedText As String
            Get
                Return _box.SelectedText
            End Get
            Set(value As String)
                _box.SelectedText = value
            End Set
        End Property

        Public Property SelectionStart As Integer
            Get
                Return _box.SelectionStart
            End Get
            Set(value As Integer)
                _box.SelectionStart = value
            End Set
        End Property

        Public Property Lines As String()
            Get
                Return _box.Lines
            End Get
            Set(value As String())
                _box.Lines = value
            End Set
        End Property

        Public Shadows Property ImeMode As ImeMode
            Get
                Return _box.ImeMode
            End Get
            Set(value As ImeMode)
                _box.ImeMode = value
            End Set
        End Property

        Public Property IconLeft As Image
            Get
                Return _iconLeft.Image
            End Get
            Set(value As Image)
                _iconLeft.Image = value
                _iconLeft.Visible = value IsNot Nothing
                LayoutParts()
            End Set
        End Property

        Public Property IconRight As Image
            Get
                Return _iconRight.Image
            End Get
            Set(value As Image)
                _iconRight.Image = value
                _iconRight.Visible = value IsNot Nothing
                LayoutParts()
            End Set
        End Property

        Public Property IconLeftCursor As Cursor
            Get
                Return _iconLeft.Cursor
            End Get
            Set(value As Cursor)
                _iconLeft.Cursor = value
            End Set
        End Property

        Public Property IconRightCursor As Cursor
            Get
                Return _iconRight.Cursor
            End Get
            Set(value As Cursor)
                _iconRight.Cursor = value
            End Set
        End Property

        Private _iconLeftSize As New Size(20, 20)
        Public Property IconLeftSize As Size
            Get
                Return _iconLeftSize
            End Get
            Set(value As Size)
                _iconLeftSize = value
                LayoutParts()
            End Set
        End Property

        Private _iconRightSize As New Size(20, 20)
        Public Property IconRightSize As Size
            Get
                Return _iconRightSize
            End Get
            Set(value As Size)
                _iconRightSize = value
                LayoutParts()
            End Set
        End Property

        Private _iconRightOffset As Point = Point.Empty
        Public Property IconRightOffset As Point
            Get
                Return _iconRightOffset
            End Get
            Set(value As Point)
                _iconRightOffset = value
                LayoutParts()
            End Set
        End Property

        Public Shadows Function Focus() As Boolean
            Return _box.Focus()
        End Function

        Public Sub SelectAll()
            _box.SelectAll()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            _box.Focus()
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            _box.Focus()
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            MyBase.OnEnabledChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            LayoutParts()
        End Sub

        Private Sub UpdatePlaceholder()
            _placeholder.Visible = _box.Text.Length = 0 AndAlso Not _box.Focused AndAlso Not String.IsNullOrEmpty(_placeholder.Text)
        End Sub

        Private Sub LayoutParts()
            Dim pad = Math.Max(BorderThickness, 1) + 4
            Dim left = pad + TextOffset.X
            Dim right = Width - pad
            If _iconLeft.Image IsNot Nothing Then
                _iconLeft.Bounds = New Rectangle(pad, (Height - _iconLeftSize.Height) \ 2, _iconLeftSize.Width, _iconLeftSize.Height)
                left = _iconLeft.Right + 4
            End If
            If _iconRight.Image IsNot Nothing Then
                _iconRight.Bounds = New Rectangle(Width - pad - _iconRightSize.Width + _iconRightOffset.X,
                                                  (Height - _iconRightSize.Height) \ 2 + _iconRightOffset.Y,
                                                  _iconRightSize.Width, _iconRightSize.Height)
                right = _iconRight.Left - 4
            End If
            Dim w = Math.Max(1, right - left)
            If _box.Multiline Then
                _box.Bounds = New Rectangle(left, pad, w, Math.Max(1, Height - 2 * pad))
            Else
                Dim h = _box.PreferredHeight
                _box.Bounds = New Rectangle(left, Math.Max(0, (Height - h) \ 2) + TextOffset.Y, w, h)
            End If
            _placeholder.Bounds = _box.Bounds
            _placeholder.BringToFront()
            UpdatePlaceholder()
        End Sub

        ''' <summary>
        ''' Paints a square-cornered rectangle with no hover colour. Guna2TextBox rounds its corners
        ''' by BorderRadius and changes its colours on hover.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim fill = If(Enabled, _fillColor, If(DisabledState.FillColor <> Color.Empty, DisabledState.FillColor, _fillColor))
            Dim border = If(_box.Focused AndAlso FocusedState.BorderColor <> Color.Empty, FocusedState.BorderColor, BorderColor)
            If fill.A > 0 Then
                Using b As New SolidBrush(fill)
                    e.Graphics.FillRectangle(b, ClientRectangle)
                End Using
            End If
            If BorderThickness > 0 Then
                Using p As New Pen(border, BorderThickness) With {.DashStyle = If(BorderStyle = DashStyle.Custom, DashStyle.Solid, BorderStyle)}
                    e.Graphics.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
                End Using
            End If
        End Sub
    End Class

    ' Combo box whose items are drawn with ItemsAppearance (the designers set OwnerDrawFixed).
    Public Class Guna2ComboBox
        Inherits ComboBox

        Private _backColor As Color = Color.Empty
        Private _startIndex As Integer = -1

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        ''' <summary>
        ''' Animated, AutoRoundedCorners, BorderColor, BorderRadius, BorderThickness, FocusedColor,
        ''' FocusedState, HoverState and ShadowDecoration are only stored in this stub, and the
        ''' closed box keeps the native combo frame. Guna2ComboBox paints its own rounded box from
        ''' these settings.
        ''' </summary>
        Public Property Animated As Boolean
        Public Property AutoRoundedCorners As Boolean
        Public Property BorderColor As Color = Color.FromArgb(213, 218, 223)
        Public Property BorderRadius As Integer
        Public Property BorderThickness As Integer = 1
        Public Property FillColor As Color = Color.White
        Public Property FocusedColor As Color = Color.Empty
        Public ReadOnly Property FocusedState As New EditState()
        Public ReadOnly Property HoverState As New EditState()
        Public ReadOnly Property ItemsAppearance As New ItemsAppearance()
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()
        Public Property TextAlign As HorizontalAlignment = HorizontalAlignment.Left
        Public Property TextOffset As Point = Point.Empty

        ' A transparent back colour is kept here: the native list cannot be transparent.
        Public Overrides Property BackColor As Color
            Get
                Return If(_backColor <> Color.Empty, _backColor, MyBase.BackColor)
            End Get
            Set(value As Color)
                If value.A < 255 AndAlso value <> Color.Empty Then
                    _backColor = value
                Else
                    _backColor = Color.Empty
                    MyBase.BackColor = value
                End If
            End Set
        End Property

        ' Index selected once the items are there (the designers set it after the items).
        Public Property StartIndex As Integer
            Get
                Return _startIndex
            End Get
            Set(value As Integer)
                _startIndex = value
                If value >= -1 AndAlso value < Items.Count Then SelectedIndex = value
            End Set
        End Property

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            If e.Index < 0 Then
                MyBase.OnDrawItem(e)
                Return
            End If
            Dim selected = (e.State And DrawItemState.Selected) = DrawItemState.Selected
            Dim back = If(selected, ItemsAppearance.SelectedBackColor, If(e.State.HasFlag(DrawItemState.ComboBoxEdit), FillColor, ItemsAppearance.BackColor))
            Dim fore = If(selected, ItemsAppearance.SelectedForeColor, If(e.State.HasFlag(DrawItemState.ComboBoxEdit), ForeColor, ItemsAppearance.ForeColor))
            Dim fnt = If(selected, If(ItemsAppearance.SelectedFont, Font), If(ItemsAppearance.Font, Font))
            If back.A < 255 Then back = Color.White
            Using b As New SolidBrush(back)
                e.Graphics.FillRectangle(b, e.Bounds)
            End Using
            Dim flags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine
            Select Case TextAlign
                Case HorizontalAlignment.Center : flags = flags Or TextFormatFlags.HorizontalCenter
                Case HorizontalAlignment.Right : flags = flags Or TextFormatFlags.Right
            End Select
            TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), fnt, e.Bounds, fore, flags)
        End Sub
    End Class

    Public Class Guna2NumericUpDown
        Inherits NumericUpDown

        Private _backColor As Color = Color.Empty

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        ''' <summary>
        ''' BorderColor, BorderRadius, DisabledState, FocusedState, ShadowDecoration,
        ''' UpDownButtonFillColor and UseTransparentBackground are only stored, so the control keeps
        ''' the native NumericUpDown look. Guna paints a rounded box from these settings.
        ''' </summary>
        Public Property BorderColor As Color = Color.FromArgb(213, 218, 223)
        Public Property BorderRadius As Integer
        Public ReadOnly Property DisabledState As New EditState()
        Public ReadOnly Property FocusedState As New EditState()
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()
        Public Property UpDownButtonFillColor As Color = Color.FromArgb(213, 218, 223)
        Public Property UseTransparentBackground As Boolean

        Private _fillColor As Color = Color.White
        Public Property FillColor As Color
            Get
                Return _fillColor
            End Get
            Set(value As Color)
                _fillColor = value
                If value.A = 255 Then MyBase.BackColor = value
            End Set
        End Property

        ' The inner edit box cannot be transparent, so a transparent back colour is only kept.
        Public Overrides Property BackColor As Color
            Get
                Return If(_backColor <> Color.Empty, _backColor, MyBase.BackColor)
            End Get
            Set(value As Color)
                If value.A < 255 AndAlso value <> Color.Empty Then
                    _backColor = value
                Else
                    _backColor = Color.Empty
                    MyBase.BackColor = value
                End If
            End Set
        End Property
    End Class

    Public Class Guna2DateTimePicker
        Inherits DateTimePicker

        Private _backColor As Color = Color.Empty

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        ''' <summary>
        ''' Animated, BorderColor, BorderRadius, BorderThickness, FillColor, HoverState,
        ''' ShadowDecoration, TextAlign and UseTransparentBackground are only stored, so the picker
        ''' keeps the native WinForms look. Guna paints a rounded box from these settings.
        ''' </summary>
        Public Property Animated As Boolean
        Public Property BorderColor As Color = Color.FromArgb(213, 218, 223)
        Public Property BorderRadius As Integer
        Public Property BorderThickness As Integer
        Public Property FillColor As Color = Color.White
        Public ReadOnly Property HoverState As New EditState()
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()
        Public Property TextAlign As HorizontalAlignment = HorizontalAlignment.Left
        Public Property UseTransparentBackground As Boolean

        Public Overrides Property BackColor As Color
            Get
                Return If(_backColor <> Color.Empty, _backColor, MyBase.BackColor)
            End Get
            Set(value As Color)
                If value.A < 255 AndAlso value <> Color.Empty Then
                    _backColor = value
                Else
                    _backColor = Color.Empty
                    MyBase.BackColor = value
                End If
            End Set
        End Property
    End Class

    Public Class Guna2CheckBox
        Inherits CheckBox

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        ''' <summary>
        ''' CheckedState and UncheckedState are never applied, so the box is the plain WinForms
        ''' check box. Guna2CheckBox draws its box from these state colours.
        ''' </summary>
        Public Property Animated As Boolean
        Public ReadOnly Property CheckedState As New CheckBoxState()
        Public ReadOnly Property UncheckedState As New CheckBoxState()
    End Class

    ' On/off switch: a check box drawn as a track with a knob. Clicking toggles Checked and raises
    ' CheckedChanged (from the CheckBox base).
    Public Class Guna2ToggleSwitch
        Inherits CheckBox

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            AutoSize = False
            Size = New Size(35, 20)
            CheckedState.FillColor = Color.FromArgb(94, 148, 255)
            CheckedState.BorderColor = Color.FromArgb(94, 148, 255)
        End Sub

        Public ReadOnly Property CheckedState As New ToggleSwitchState()
        Public ReadOnly Property UncheckedState As New ToggleSwitchState()

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            Invalidate()
            MyBase.OnCheckedChanged(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            If Parent IsNot Nothing Then g.Clear(Parent.BackColor)
            Dim st = If(Checked, CheckedState, UncheckedState)
            Dim r As New Rectangle(1, 1, Width - 3, Height - 3)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Using path = New GraphicsPath()
                Dim d = r.Height
                path.AddArc(r.Left, r.Top, d, d, 90, 180)
                path.AddArc(r.Right - d, r.Top, d, d, 270, 180)
                path.CloseFigure()
                Using b As New SolidBrush(If(Enabled, st.FillColor, Color.LightGray))
                    g.FillPath(b, path)
                End Using
                Using p As New Pen(st.BorderColor)
                    g.DrawPath(p, path)
                End Using
            End Using
            Dim k = r.Height - 4
            Dim kx = If(Checked, r.Right - k - 2, r.Left + 2)
            Using b As New SolidBrush(st.InnerColor)
                g.FillEllipse(b, kx, r.Top + 2, k, k)
            End Using
            Using p As New Pen(st.InnerBorderColor)
                g.DrawEllipse(p, kx, r.Top + 2, k, k)
            End Using
        End Sub
    End Class

    ' Five stars; pressing a star sets Value to its number and raises ValueChanged.
    Public Class Guna2RatingStar
        Inherits Control

        Private _value As Single
        Public Event ValueChanged As EventHandler

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            Size = New Size(120, 28)
        End Sub

        Public Property RatingColor As Color = Color.FromArgb(255, 193, 7)

        Public Property Value As Single
            Get
                Return _value
            End Get
            Set(value As Single)
                value = Math.Max(0, Math.Min(5, value))
                If _value = value Then Return
                _value = value
                Invalidate()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso Width > 0 Then Value = Math.Min(5, e.X * 5 \ Width + 1)
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim w = Width / 5.0F
            Dim s = Math.Min(w, Height) - 2
            For i = 0 To 4
                Dim cx = w * i + w / 2, cy = Height / 2.0F
                Dim pts(9) As PointF
                For k = 0 To 9
                    Dim rad = If(k Mod 2 = 0, s / 2, s / 5)
                    Dim ang = Math.PI / 5 * k - Math.PI / 2
                    pts(k) = New PointF(CSng(cx + rad * Math.Cos(ang)), CSng(cy + rad * Math.Sin(ang)))
                Next
                If i < _value Then
                    Using b As New SolidBrush(RatingColor)
                        g.FillPolygon(b, pts)
                    End Using
                End If
                Using p As New Pen(RatingColor)
                    g.DrawPolygon(p, pts)
                End Using
            Next
        End Sub
    End Class

End Namespace

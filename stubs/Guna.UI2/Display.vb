' Stand-in for the container and display controls of the Guna.UI2 WinForms library: Guna2Panel,
' Guna2GroupBox, Guna2HtmlLabel, Guna2PictureBox, Guna2CirclePictureBox, Guna2Separator,
' Guna2VSeparator, Guna2ProgressBar, Guna2CircleProgressBar, Guna2WinProgressIndicator,
' Guna2DataGridView, Guna2ContextMenuStrip and Guna2HtmlToolTip. This is a stand-in: each is the
' nearest WinForms control with the properties the project sets, drawn plainly (no rounded corners
' or shadows).

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Text.RegularExpressions
Imports Guna.UI2.WinForms.Enums

Namespace Guna.UI2.WinForms

    Public Class Guna2Panel
        Inherits Panel

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property AutoRoundedCorners As Boolean
        Public Property BorderColor As Color = Color.Black
        Public Property BorderRadius As Integer
        Public Shadows Property BorderStyle As DashStyle = DashStyle.Solid
        Public Property BorderThickness As Integer
        Public Property CustomBorderColor As Color = Color.Empty
        Public Property CustomBorderThickness As Padding = Padding.Empty
        Public ReadOnly Property CustomizableEdges As New CustomizableEdges()
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()
        Public Property UseTransparentBackground As Boolean

        Private _fillColor As Color = Color.Transparent
        Public Property FillColor As Color
            Get
                Return _fillColor
            End Get
            Set(value As Color)
                _fillColor = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            If _fillColor.A > 0 Then
                Using b As New SolidBrush(_fillColor)
                    g.FillRectangle(b, ClientRectangle)
                End Using
            End If
            Dim cb = CustomBorderThickness
            If CustomBorderColor.A > 0 AndAlso (cb.Left + cb.Top + cb.Right + cb.Bottom) > 0 Then
                Using b As New SolidBrush(CustomBorderColor)
                    If cb.Left > 0 Then g.FillRectangle(b, 0, 0, cb.Left, Height)
                    If cb.Top > 0 Then g.FillRectangle(b, 0, 0, Width, cb.Top)
                    If cb.Right > 0 Then g.FillRectangle(b, Width - cb.Right, 0, cb.Right, Height)
                    If cb.Bottom > 0 Then g.FillRectangle(b, 0, Height - cb.Bottom, Width, cb.Bottom)
                End Using
            End If
            If BorderThickness > 0 AndAlso BorderColor.A > 0 Then
                Using p As New Pen(BorderColor, BorderThickness) With {.DashStyle = If(BorderStyle = DashStyle.Custom, DashStyle.Solid, BorderStyle)}
                    g.DrawRectangle(p, BorderThickness \ 2, BorderThickness \ 2, Width - BorderThickness, Height - BorderThickness)
                End Using
            End If
            MyBase.OnPaint(e)
        End Sub
    End Class

    ' Group box with a coloured header band (CustomBorderColor) that shows Text.
    Public Class Guna2GroupBox
        Inherits GroupBox

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property BorderColor As Color = Color.FromArgb(213, 218, 223)
        Public Property BorderRadius As Integer
        Public Property CustomBorderColor As Color = Color.FromArgb(225, 225, 225)
        Public ReadOnly Property CustomizableEdges As New CustomizableEdges()
        Public Property FillColor As Color = Color.White
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()
        Public Property UseTransparentBackground As Boolean

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            If BackColor.A > 0 Then g.Clear(BackColor) Else If Parent IsNot Nothing Then g.Clear(Parent.BackColor)
            Using b As New SolidBrush(FillColor)
                g.FillRectangle(b, ClientRectangle)
            End Using
            Dim headH = Math.Min(Height, Font.Height + 16)
            Using b As New SolidBrush(CustomBorderColor)
                g.FillRectangle(b, 0, 0, Width, headH)
            End Using
            Using p As New Pen(BorderColor)
                g.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
            TextRenderer.DrawText(g, Text, Font, New Rectangle(8, 0, Width - 16, headH), ForeColor,
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.SingleLine)
        End Sub
    End Class

    ' Label whose text may hold simple HTML (<p>, <br>, <b> ...). The tags are turned into line
    ' breaks or dropped when the text is drawn; Text keeps what was set.
    Public Class Guna2HtmlLabel
        Inherits Label

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer, True)
            MyBase.BackColor = Color.Transparent
            AutoSize = True
        End Sub

        Public Property AutoSizeHeightOnly As Boolean
        Public Property IsContextMenuEnabled As Boolean = True
        Public Property IsSelectionEnabled As Boolean = True
        Public Property TextRenderingHint As TextRenderingHint = TextRenderingHint.SystemDefault

        Public Property TextAlignment As ContentAlignment
            Get
                Return TextAlign
            End Get
            Set(value As ContentAlignment)
                TextAlign = value
            End Set
        End Property

        Friend Shared Function PlainText(html As String) As String
            If String.IsNullOrEmpty(html) OrElse html.IndexOf("<"c) < 0 AndAlso html.IndexOf("&"c) < 0 Then Return html
            Dim s = Regex.Replace(html, "\r\n|\r|\n", " ")
            s = Regex.Replace(s, "<\s*(br|p|/p|div|/div)\b[^>]*>", vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            s = s.Replace("&nbsp;", " ").Replace("&lt;", "<").Replace("&gt;", ">").Replace("&quot;", """").Replace("&amp;", "&")
            Return s.Replace(vbLf & " ", vbLf).Trim(" "c)
        End Function

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim sz = TextRenderer.MeasureText(PlainText(Text) & " ", Font)
            Return New Size(sz.Width + Padding.Horizontal, sz.Height + Padding.Vertical)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim flags = TextFormatFlags.WordBreak
            Select Case TextAlign
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                    flags = flags Or TextFormatFlags.HorizontalCenter
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    flags = flags Or TextFormatFlags.Right
            End Select
            Select Case TextAlign
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    flags = flags Or TextFormatFlags.VerticalCenter
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    flags = flags Or TextFormatFlags.Bottom
            End Select
            TextRenderer.DrawText(e.Graphics, PlainText(Text), Font, ClientRectangle, If(Enabled, ForeColor, SystemColors.GrayText), flags)
        End Sub
    End Class

    Public Class Guna2PictureBox
        Inherits PictureBox

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property BorderRadius As Integer
        Public ReadOnly Property CustomizableEdges As New CustomizableEdges()
        Public Property FillColor As Color = Color.Transparent
        Public Property ImageRotate As Single
    End Class

    ''' <summary>
    ''' The image is drawn in the plain rectangle of the underlying PictureBox here, unlike
    ''' Guna.UI2, whose circle picture box clips the image to a circle. FillColor, ImageRotate and
    ''' ShadowDecoration are only stored and do not change the drawing.
    ''' </summary>
    Public Class Guna2CirclePictureBox
        Inherits PictureBox

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property FillColor As Color = Color.Transparent
        Public Property ImageRotate As Single
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()
    End Class

    ' Horizontal line across the middle of the control.
    Public Class Guna2Separator
        Inherits Control

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property FillColor As Color = Color.FromArgb(193, 200, 207)
        Public Property FillStyle As DashStyle = DashStyle.Solid
        Public Property FillThickness As Integer = 1
        Public Property UseTransparentBackground As Boolean

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Using p As New Pen(FillColor, Math.Max(1, FillThickness)) With {.DashStyle = If(FillStyle = DashStyle.Custom, DashStyle.Solid, FillStyle)}
                e.Graphics.DrawLine(p, 0, Height \ 2, Width, Height \ 2)
            End Using
        End Sub
    End Class

    ' Vertical line down the middle of the control.
    Public Class Guna2VSeparator
        Inherits Control

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property FillColor As Color = Color.FromArgb(193, 200, 207)
        Public Property FillStyle As DashStyle = DashStyle.Solid

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Using p As New Pen(FillColor) With {.DashStyle = If(FillStyle = DashStyle.Custom, DashStyle.Solid, FillStyle)}
                e.Graphics.DrawLine(p, Width \ 2, 0, Width \ 2, Height)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' The system progress bar draws itself here, so FillColor, ProgressColor, ProgressColor2 and
    ''' ProgressBrushMode are only stored. Guna.UI2's progress bar instead paints its track in
    ''' FillColor and its progress in ProgressColor, or in a blend with ProgressColor2.
    ''' </summary>
    Public Class Guna2ProgressBar
        Inherits ProgressBar

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property BorderRadius As Integer
        Public Property FillColor As Color = Color.FromArgb(200, 213, 218, 223)
        Public Property ProgressBrushMode As BrushMode = BrushMode.Solid
        Public Property ProgressColor As Color = Color.FromArgb(94, 148, 255)
        Public Property ProgressColor2 As Color = Color.FromArgb(255, 77, 165)
        Public Property TextRenderingHint As TextRenderingHint = TextRenderingHint.SystemDefault
        Public Property UseTransparentBackground As Boolean
    End Class

    ' Ring that shows Value out of 100. Child controls (the percentage label) sit inside it.
    Public Class Guna2CircleProgressBar
        Inherits Control

        Private _value As Integer

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            Size = New Size(130, 130)
        End Sub

        Public Property Animated As Boolean
        Public Property FillColor As Color = Color.FromArgb(200, 213, 218, 223)
        Public Property FillOffset As Integer
        Public Property FillThickness As Integer = 20
        Public Property ProgressColor As Color = Color.FromArgb(94, 148, 255)
        Public Property ProgressColor2 As Color = Color.FromArgb(255, 77, 165)
        Public Property ProgressEndCap As LineCap = LineCap.Flat
        Public Property ProgressStartCap As LineCap = LineCap.Flat
        Public Property ProgressThickness As Integer = 20
        Public ReadOnly Property ShadowDecoration As New ShadowDecoration()
        Public Property UseTransparentBackground As Boolean

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(value As Integer)
                _value = Math.Max(0, Math.Min(100, value))
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim t = Math.Max(1, Math.Max(FillThickness, ProgressThickness))
            Dim r As New RectangleF(t / 2.0F, t / 2.0F, Width - t - 1, Height - t - 1)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Using p As New Pen(FillColor, Math.Max(1, FillThickness))
                g.DrawEllipse(p, r)
            End Using
            If _value > 0 Then
                Using p As New Pen(ProgressColor, Math.Max(1, ProgressThickness)) With {.StartCap = ProgressStartCap, .EndCap = ProgressEndCap}
                    ' The arc is drawn in ProgressColor alone, and ProgressColor2, Animated and
                    ' FillOffset are stored without effect. Guna.UI2 fills the arc with a gradient
                    ' from ProgressColor to ProgressColor2.
                    g.DrawArc(p, r, -90, 360.0F * _value / 100)
                End Using
            End If
        End Sub
    End Class

    ' Ring of dots turning while it runs (AutoStart starts it when it is shown, and stops it when cleared).
    Public Class Guna2WinProgressIndicator
        Inherits Control

        Private ReadOnly _timer As New Timer()
        Private _step As Integer

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            Size = New Size(90, 90)
            AddHandler _timer.Tick, Sub(s, e)
                                        _step = (_step + 1) Mod Math.Max(1, NumberOfCircles * 2)
                                        Invalidate()
                                    End Sub
        End Sub

        Public Property AnimationSpeed As Integer = 100
        Public Property CircleSize As Single = 1.0F
        Public Property NumberOfCircles As Integer = 5
        Public Property ProgressColor As Color = Color.FromArgb(94, 148, 255)
        Public Property UseTransparentBackground As Boolean

        ' Setting AutoStart starts or stops the ring at once.
        Private _autoStart As Boolean
        Public Property AutoStart As Boolean
            Get
                Return _autoStart
            End Get
            Set(value As Boolean)
                _autoStart = value
                _timer.Interval = Math.Max(10, AnimationSpeed)
                _timer.Enabled = value AndAlso Visible
                Invalidate()
            End Set
        End Property

        ' UseTransparentBackground: the controls beneath it (later in the parent's z-order) show through.
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            If Not UseTransparentBackground OrElse Parent Is Nothing Then Return
            For i = Parent.Controls.Count - 1 To Parent.Controls.GetChildIndex(Me) + 1 Step -1
                Dim c = Parent.Controls(i)
                If Not c.Visible OrElse Not c.Bounds.IntersectsWith(Bounds) OrElse c.Width <= 0 OrElse c.Height <= 0 Then Continue For
                Using bmp As New Bitmap(c.Width, c.Height)
                    c.DrawToBitmap(bmp, New Rectangle(Point.Empty, c.Size))
                    e.Graphics.DrawImage(bmp, c.Left - Left, c.Top - Top)
                End Using
            Next
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            _timer.Interval = Math.Max(10, AnimationSpeed)
            _timer.Enabled = AutoStart AndAlso Visible
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            _timer.Interval = Math.Max(10, AnimationSpeed)
            _timer.Enabled = AutoStart AndAlso Visible
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ' A stopped ring draws no dots.
            If Not _timer.Enabled Then Return
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim n = Math.Max(1, NumberOfCircles)
            Dim d = Math.Max(2.0F, Math.Min(Width, Height) / 10.0F * CircleSize)
            Dim rad = Math.Min(Width, Height) / 2.0F - d
            Using b As New SolidBrush(ProgressColor)
                For i = 0 To n - 1
                    Dim ang = (i * 24 + _step * 360.0 / (n * 2)) * Math.PI / 180 - Math.PI / 2
                    g.FillEllipse(b, CSng(Width / 2 + rad * Math.Cos(ang) - d / 2), CSng(Height / 2 + rad * Math.Sin(ang) - d / 2), d, d)
                Next
            End Using
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class Guna2DataGridView
        Inherits DataGridView

        Public ReadOnly Property ThemeStyle As New DataGridViewThemeStyle()

        ' A click selects the whole row: the designers hide the row headers and leave the mode unset.
        Public Sub New()
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End Sub

        ' Mono's button-down moves the current cell and may scroll the grid; its CellContentClick then
        ' comes at the button-up from the cell under the pointer, the next column or row or none. As
        ' in WinForms the click belongs to the cell pressed, so the button-up's point is moved with
        ' that cell.
        Private _pressedCell As New Point(-1, -1)
        Private _pressedArea As Rectangle

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            ' As in WinForms only the left button selects and moves the current cell: a right press
            ' that opens the grid's menu leaves the rows selected before for the menu to act on.
            If e.Button <> MouseButtons.Left Then Return
            Dim hit = HitTest(e.X, e.Y)
            _pressedCell = New Point(hit.ColumnIndex, hit.RowIndex)
            _pressedArea = If(hit.Type = DataGridViewHitTestType.Cell, GetCellDisplayRectangle(hit.ColumnIndex, hit.RowIndex, False), Rectangle.Empty)
            ' Mono's button-down moves the bound list's position first, which leaves the pressed row
            ' the only one selected, and then turns a Ctrl-click's row over. As in WinForms a
            ' Ctrl-click keeps the rows selected before and turns only the pressed row over.
            Dim kept = If(hit.Type = DataGridViewHitTestType.Cell AndAlso MultiSelect AndAlso SelectionMode = DataGridViewSelectionMode.FullRowSelect AndAlso ModifierKeys = Keys.Control,
                          SelectedRows.Cast(Of DataGridViewRow)().ToList(), Nothing)
            Dim offset = HorizontalScrollingOffset
            MyBase.OnMouseDown(e)
            ' Mono also scrolls sideways to a pressed cell already in full view (it counts the hidden
            ' columns), and the grid stays so: the next clicks meet other cells than those shown
            ' before. WinForms leaves the grid where it is, so the offset is set back; Mono lays the
            ' columns out again from its scroll bar on a resize.
            If Not _pressedArea.IsEmpty AndAlso ClientRectangle.Contains(_pressedArea) AndAlso HorizontalScrollingOffset <> offset Then
                HorizontalScrollBar.Value = offset
                MyBase.OnResize(EventArgs.Empty)
            End If
            If kept Is Nothing Then Return
            For Each r In kept
                r.Selected = True
            Next
            Rows(hit.RowIndex).Selected = Not kept.Contains(Rows(hit.RowIndex))
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            If Not _pressedArea.IsEmpty AndAlso _pressedCell.X < Columns.Count AndAlso _pressedCell.Y < Rows.Count Then
                Dim area = GetCellDisplayRectangle(_pressedCell.X, _pressedCell.Y, False)
                If Not area.IsEmpty Then e = New MouseEventArgs(e.Button, e.Clicks, e.X + area.X - _pressedArea.X, e.Y + area.Y - _pressedArea.Y, e.Delta)
            End If
            _pressedArea = Rectangle.Empty
            MyBase.OnMouseClick(e)
        End Sub

        ' Stand-in: image cells hold blank placeholder art, so each gets a faint frame to be seen and
        ' clicked; a cell without a usable image (Mono would draw its red X) shows only the frame.
        Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.Handled OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Not TypeOf Columns(e.ColumnIndex) Is DataGridViewImageColumn Then Return
            Dim usable = TypeOf e.FormattedValue Is Image AndAlso e.FormattedValue IsNot Columns(e.ColumnIndex).CellTemplate.DefaultNewRowValue
            e.Paint(e.ClipBounds, If(usable, DataGridViewPaintParts.All, DataGridViewPaintParts.All And Not DataGridViewPaintParts.ContentForeground))
            Dim side = Math.Max(4, Math.Min(e.CellBounds.Width, e.CellBounds.Height) - 10)
            PlaceholderFrame.Paint(e.Graphics, New Rectangle(e.CellBounds.X + (e.CellBounds.Width - side) \ 2, e.CellBounds.Y + (e.CellBounds.Height - side) \ 2, side, side), False, False, False)
            e.Handled = True
        End Sub
    End Class

    Public Class Guna2ContextMenuStrip
        Inherits ContextMenuStrip

        Private ReadOnly _renderStyle As New ContextMenuRenderStyle()

        Public Sub New()
            Renderer = _renderStyle
        End Sub

        Public Sub New(container As IContainer)
            MyBase.New(container)
            Renderer = _renderStyle
        End Sub

        Public ReadOnly Property RenderStyle As ContextMenuRenderStyle
            Get
                Return _renderStyle
            End Get
        End Property
    End Class

    ' Tool tip with a border colour; the text is shown without its HTML tags.
    Public Class Guna2HtmlToolTip
        Inherits ToolTip

        Public Sub New()
            OwnerDraw = True
            AddHandler Draw, AddressOf DrawTip
        End Sub

        Public Sub New(container As IContainer)
            MyBase.New(container)
            OwnerDraw = True
            AddHandler Draw, AddressOf DrawTip
        End Sub

        Public Property AllowLinksHandling As Boolean
        Public Property BorderColor As Color = Color.Gray
        Public Property MaximumSize As Size = Size.Empty

        Private Sub DrawTip(sender As Object, e As DrawToolTipEventArgs)
            Using b As New SolidBrush(BackColor)
                e.Graphics.FillRectangle(b, e.Bounds)
            End Using
            Using p As New Pen(BorderColor)
                e.Graphics.DrawRectangle(p, 0, 0, e.Bounds.Width - 1, e.Bounds.Height - 1)
            End Using
            TextRenderer.DrawText(e.Graphics, Guna2HtmlLabel.PlainText(e.ToolTipText), e.Font, e.Bounds, ForeColor,
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.WordBreak)
        End Sub
    End Class

End Namespace

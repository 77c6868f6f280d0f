Imports System.Drawing.Drawing2D

''' <summary>
''' Palette + drawing primitives chung cho wizard steps. Gom các hằng màu
''' dùng chung vào một nơi để đồng bộ đổi tay theo redesign, thay vì dò
''' từng file inline.
''' </summary>
Friend NotInheritable Class Palette
    ' ===== ACCENT =====
    Public Shared ReadOnly Gold As Color = Color.FromArgb(233, 181, 80)
    Public Shared ReadOnly GoldLight As Color = Color.FromArgb(242, 199, 110)
    Public Shared ReadOnly GoldHover As Color = Color.FromArgb(242, 193, 98)
    Public Shared ReadOnly GoldPressed As Color = Color.FromArgb(214, 163, 62)
    Public Shared ReadOnly Green As Color = Color.FromArgb(45, 156, 106)
    Public Shared ReadOnly GreenLight As Color = Color.FromArgb(127, 211, 168)
    ' Step tick đã-complete dùng xanh đậm hơn để contrast với ChipGreen text (GreenLight).
    Public Shared ReadOnly StepDone As Color = Color.FromArgb(45, 125, 90)
    ''' <summary>
    ''' Same RGB as ChipGreenBack, but at alpha 140, about 55% opacity.
    ''' </summary>
    Public Shared ReadOnly StepDoneLine As Color = Color.FromArgb(140, 76, 170, 124)
    Public Shared ReadOnly Red As Color = Color.FromArgb(220, 68, 68)
    Public Shared ReadOnly RedLight As Color = Color.FromArgb(255, 156, 156)
    ' Step-specific: số bước pending đỏ nhạt.
    Public Shared ReadOnly RedStepText As Color = Color.FromArgb(255, 138, 138)

    ' ===== TEXT =====
    Public Shared ReadOnly TextPrimary As Color = Color.FromArgb(243, 245, 249)
    Public Shared ReadOnly TextSecondary As Color = Color.FromArgb(170, 178, 192)
    Public Shared ReadOnly TextValue As Color = Color.FromArgb(227, 231, 238)
    Public Shared ReadOnly TextMuted As Color = Color.FromArgb(125, 134, 150)
    Public Shared ReadOnly TextOnGold As Color = Color.FromArgb(26, 31, 46)
    Public Shared ReadOnly TextDisabled As Color = Color.FromArgb(111, 120, 136)

    ' ===== BACKGROUND / BORDER / TRACK =====
    ' WindowBack: dùng cho card/container chính chưa có gradient đặc thù.
    ' HeaderFill: fill vùng header TitleBar của các step.
    ' CardFill: vùng nội dung chính.
    ' HairLine: chrome phụ trên chrome chính (header separator, badge separator, footer separator).
    ' WindowEdge: viền ngoài của card chính.
    ' Track: nền thanh tiến trình / mô tả nền nhạt.
    ' StepPendingRing / ButtonDisabledFill: tone nền phụ cho pending/disabled.
    ' ButtonSecondaryBorder/Hover: viền + hover cho nút secondary.
    ' CloseHover: hover background của nút đóng X (transparent → CloseHover).
    Public Shared ReadOnly WindowBack As Color = Color.FromArgb(5, 7, 14)
    ''' <summary>
    ''' With four arguments, FromArgb takes alpha first, so these colours are translucent. HairLine
    ''' is white at 22/255, about 9% opacity, and its look depends on what lies beneath.
    ''' </summary>
    Public Shared ReadOnly HeaderFill As Color = Color.FromArgb(140, 10, 14, 24)
    Public Shared ReadOnly CardFill As Color = Color.FromArgb(199, 16, 21, 34)
    Public Shared ReadOnly HairLine As Color = Color.FromArgb(22, 255, 255, 255)
    Public Shared ReadOnly WindowEdge As Color = Color.FromArgb(30, 255, 255, 255)
    Public Shared ReadOnly Track As Color = Color.FromArgb(31, 255, 255, 255)
    Public Shared ReadOnly StepPendingRing As Color = Color.FromArgb(74, 82, 98)
    Public Shared ReadOnly ButtonDisabledFill As Color = Color.FromArgb(20, 255, 255, 255)
    Public Shared ReadOnly ButtonSecondaryBorder As Color = Color.FromArgb(71, 255, 255, 255)
    Public Shared ReadOnly ButtonSecondaryHover As Color = Color.FromArgb(18, 255, 255, 255)
    Public Shared ReadOnly CloseHover As Color = Color.FromArgb(24, 255, 255, 255)

    ' ===== CHIP / CODE =====
    Public Shared ReadOnly ChipGoldBack As Color = Color.FromArgb(41, 233, 181, 80)
    Public Shared ReadOnly ChipGreenBack As Color = Color.FromArgb(46, 76, 170, 124)
    Public Shared ReadOnly ChipRedBack As Color = Color.FromArgb(46, 220, 68, 68)
    Public Shared ReadOnly CodeBack As Color = Color.FromArgb(41, 220, 68, 68)

    Private Sub New()
    End Sub
End Class

''' <summary>
''' Low-level drawing helpers cho icon/shape dùng lặp lại giữa các step.
''' Callers vẫn tự quản chất lượng/state (SmoothingMode, InterpolationMode)
''' — class này chỉ là primitive không chứa state.
''' </summary>
Friend NotInheritable Class Shapes
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The caller owns the returned path and must dispose it.
    ''' </summary>
    Public Shared Function RoundedRect(bounds As RectangleF, radius As Single) As GraphicsPath
        Dim path As New GraphicsPath()
        ' Radius is clamped to half the shorter side. For 40×20 bounds and radius 15, r becomes 10
        ' and the short ends turn into semicircles. A zero or negative radius gives a plain
        ' rectangle.
        Dim r = Math.Max(0.0F, Math.Min(radius, Math.Min(bounds.Width, bounds.Height) / 2.0F))
        If r <= 0.0F Then
            path.AddRectangle(bounds)
            Return path
        End If

        Dim d = r * 2.0F
        ' Corner arcs run clockwise from top-left, each in a d×d box, so CloseFigure joins them
        ' into one outline.
        path.AddArc(bounds.X, bounds.Y, d, d, 180.0F, 90.0F)
        path.AddArc(bounds.Right - d, bounds.Y, d, d, 270.0F, 90.0F)
        path.AddArc(bounds.Right - d, bounds.Bottom - d, d, d, 0.0F, 90.0F)
        path.AddArc(bounds.X, bounds.Bottom - d, d, d, 90.0F, 90.0F)
        path.CloseFigure()
        Return path
    End Function

    Public Shared Sub FillRounded(g As Graphics, bounds As RectangleF, radius As Single, fill As Color)
        Using path = RoundedRect(bounds, radius)
            Using fillBrush As New SolidBrush(fill)
                g.FillPath(fillBrush, path)
            End Using
        End Using
    End Sub

    Public Shared Sub StrokeRounded(g As Graphics, bounds As RectangleF, radius As Single, stroke As Color, thickness As Single)
        ' The pen is centred on the path, so insetting by half the thickness keeps the stroke
        ' inside bounds. For example, 100×40 with thickness 2 becomes a 98×38 path at offset 1.
        Dim target = New RectangleF(
            bounds.X + thickness / 2.0F,
            bounds.Y + thickness / 2.0F,
            bounds.Width - thickness,
            bounds.Height - thickness)
        Using path = RoundedRect(target, radius)
            Using strokePen As New Pen(stroke, thickness)
                g.DrawPath(strokePen, path)
            End Using
        End Using
    End Sub

    Public Shared Sub DrawCheck(g As Graphics, circle As RectangleF, stroke As Color)
        ' Tick offsets are fixed pixels and ignore the circle size; the mark spans 9.2 px across
        ' the centre.
        Dim cx = circle.X + circle.Width / 2.0F
        Dim cy = circle.Y + circle.Height / 2.0F
        Using strokePen As New Pen(stroke, 2.0F)
            strokePen.StartCap = LineCap.Round
            strokePen.EndCap = LineCap.Round
            strokePen.LineJoin = LineJoin.Round
            g.DrawLines(strokePen, New PointF() {
                New PointF(cx - 4.5F, cy + 0.2F),
                New PointF(cx - 1.3F, cy + 3.3F),
                New PointF(cx + 4.7F, cy - 3.4F)})
        End Using
    End Sub

    Public Shared Sub DrawExclamation(g As Graphics, circle As RectangleF, stroke As Color)
        ' Bar and dot use fixed pixel offsets from the centre, so the glyph does not scale with
        ' the circle.
        Dim cx = circle.X + circle.Width / 2.0F
        Dim cy = circle.Y + circle.Height / 2.0F
        Using strokePen As New Pen(stroke, 2.2F)
            strokePen.StartCap = LineCap.Round
            strokePen.EndCap = LineCap.Round
            g.DrawLine(strokePen, cx, cy - 5.0F, cx, cy + 1.2F)
        End Using
        Using fill As New SolidBrush(stroke)
            g.FillEllipse(fill, cx - 1.4F, cy + 3.4F, 2.8F, 2.8F)
        End Using
    End Sub
End Class

' Provides GDI+ drawing helpers for rounded rectangles and for check and exclamation glyphs
' centered in a circle. RoundedRect builds the path that FillRounded and StrokeRounded draw and
' then dispose. A caller that uses RoundedRect directly receives a new GraphicsPath and must
' dispose it. The glyphs use fixed pixel offsets from the circle's center, so they do not scale
' with its size.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D

Friend NotInheritable Class Shapes
    Private Sub New()
    End Sub

    Public Shared Function RoundedRect(bounds As RectangleF, radius As Single) As GraphicsPath
        Dim path = New GraphicsPath()
        ' The radius is clamped between 0 and half the shorter side. For example, a 100×20 box
        ' with radius 15 gets 10, giving semicircular ends. A zero or negative radius falls back
        ' to a plain rectangle.
        Dim actualRadius = Math.Max(0.0F, Math.Min(radius, Math.Min(bounds.Width, bounds.Height) / 2.0F))
        If actualRadius <= 0.0F Then
            path.AddRectangle(bounds)
            Return path
        End If

        Dim diameter = actualRadius * 2.0F
        ' The corners are added clockwise from the top-left, each as a 90° sweep. GraphicsPath
        ' joins consecutive arcs with straight edges, and CloseFigure adds the final left edge.
        path.AddArc(bounds.X, bounds.Y, diameter, diameter, 180.0F, 90.0F)
        path.AddArc(bounds.Right - diameter, bounds.Y, diameter, diameter, 270.0F, 90.0F)
        path.AddArc(bounds.Right - diameter, bounds.Bottom - diameter, diameter, diameter, 0.0F, 90.0F)
        path.AddArc(bounds.X, bounds.Bottom - diameter, diameter, diameter, 90.0F, 90.0F)
        path.CloseFigure()
        Return path
    End Function

    Public Shared Sub FillRounded(g As Graphics, bounds As RectangleF, radius As Single, fill As Color)
        Using path = RoundedRect(bounds, radius)
            Using brush = New SolidBrush(fill)
                g.FillPath(brush, path)
            End Using
        End Using
    End Sub

    Public Shared Sub StrokeRounded(g As Graphics, bounds As RectangleF, radius As Single, stroke As Color, thickness As Single)
        ' A pen is centered on its path, so the rectangle is shrunk by half the thickness on each
        ' side to keep the stroke inside bounds. For example, bounds 0,0,40,20 at thickness 2
        ' become 1,1,38,18. The radius is not reduced.
        Dim inset = New RectangleF(
            bounds.X + thickness / 2.0F,
            bounds.Y + thickness / 2.0F,
            bounds.Width - thickness,
            bounds.Height - thickness)
        Using path = RoundedRect(inset, radius)
            Using strokePen = New Pen(stroke, thickness)
                g.DrawPath(strokePen, path)
            End Using
        End Using
    End Sub

    Public Shared Sub DrawCheck(g As Graphics, circle As RectangleF, stroke As Color)
        Dim cx = circle.X + circle.Width / 2.0F
        Dim cy = circle.Y + circle.Height / 2.0F
        Using strokePen = New Pen(stroke, 2.0F)
            strokePen.StartCap = LineCap.Round
            strokePen.EndCap = LineCap.Round
            strokePen.LineJoin = LineJoin.Round
            ' The three points span 9.2 px across and 6.7 px high around the center, independent
            ' of the circle's size.
            g.DrawLines(strokePen, New PointF() {
                New PointF(cx - 4.5F, cy + 0.2F),
                New PointF(cx - 1.3F, cy + 3.3F),
                New PointF(cx + 4.7F, cy - 3.4F)})
        End Using
    End Sub

    Public Shared Sub DrawExclamation(g As Graphics, circle As RectangleF, stroke As Color)
        Dim cx = circle.X + circle.Width / 2.0F
        Dim cy = circle.Y + circle.Height / 2.0F
        Using strokePen = New Pen(stroke, 2.2F)
            strokePen.StartCap = LineCap.Round
            strokePen.EndCap = LineCap.Round
            ' The bar runs from 5 px above the center to 1.2 px below it. The dot then fills from
            ' 3.4 px to 6.2 px below, leaving a gap.
            g.DrawLine(strokePen, cx, cy - 5.0F, cx, cy + 1.2F)
        End Using

        Using brush = New SolidBrush(stroke)
            g.FillEllipse(brush, cx - 1.4F, cy + 3.4F, 2.8F, 2.8F)
        End Using
    End Sub
End Class

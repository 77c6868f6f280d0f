' Stand-in for MaterialSkin.Controls.MaterialSwitch: a stand-in written from the project's callers, not the library itself.
' A CheckBox, so Checked/CheckState, Click and CheckedChanged are the WinForms ones; it paints itself as an on/off switch
' in the colours of MaterialSkinManager.Instance.ColorScheme. Depth, MouseLocation, MouseState and Ripple are kept only.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace MaterialSkin.Controls

    Public Class MaterialSwitch
        Inherits CheckBox

        Public Property Depth As Integer
        Public Property MouseLocation As Point = New Point(-1, -1)
        Public Property MouseState As MouseState
        Public Property Ripple As Boolean

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            AddHandler MaterialSkinManager.Instance.SkinChanged, AddressOf SkinManager_SkinChanged
        End Sub

        Private Sub SkinManager_SkinChanged(sender As Object, e As EventArgs)
            If Not IsDisposed Then Invalidate()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            RemoveHandler MaterialSkinManager.Instance.SkinChanged, AddressOf SkinManager_SkinChanged
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            ' Always 58 by 38, whatever size is proposed, and OnPaint never draws the control's
            ' Text. The library's switch measures its Text, draws it beside the track and widens
            ' to fit it.
            Return New Size(58, 38)
        End Function

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
            MyBase.OnPaintBackground(pevent)
            Dim g = pevent.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim scheme = MaterialSkinManager.Instance.ColorScheme
            Dim onColor As Color = If(scheme Is Nothing, Color.FromArgb(249, 168, 69), scheme.AccentColor)
            Dim offColor As Color = Color.FromArgb(189, 189, 189)
            Dim knob As Integer = Math.Max(8, Math.Min(Height - 16, 20))
            Dim trackH As Integer = Math.Max(4, knob * 2 \ 3)
            Dim trackW As Integer = Math.Max(trackH * 2, Math.Min(Width - 8, knob * 2))
            Dim x As Integer = (Width - trackW) \ 2
            Dim y As Integer = (Height - trackH) \ 2
            Dim trackColor As Color = If(Checked, Color.FromArgb(120, onColor), Color.FromArgb(120, offColor))
            If Not Enabled Then trackColor = Color.FromArgb(60, offColor)
            Using path As New GraphicsPath()
                path.AddArc(x, y, trackH, trackH, 90, 180)
                path.AddArc(x + trackW - trackH, y, trackH, trackH, 270, 180)
                path.CloseFigure()
                Using b As New SolidBrush(trackColor)
                    g.FillPath(b, path)
                End Using
            End Using
            ' The knob jumps straight to its end position on each repaint, while the library's
            ' switch animates it between the two.
            Dim kx As Integer = If(Checked, x + trackW - knob, x) + If(Checked, trackH \ 4, -trackH \ 4)
            Dim ky As Integer = (Height - knob) \ 2
            Using b As New SolidBrush(If(Enabled, If(Checked, onColor, Color.WhiteSmoke), Color.LightGray))
                g.FillEllipse(b, kx, ky, knob, knob)
            End Using
            Using p As New Pen(Color.FromArgb(60, Color.Black))
                g.DrawEllipse(p, kx, ky, knob, knob)
            End Using
        End Sub

    End Class

End Namespace

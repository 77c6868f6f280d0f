' Stand-in for HZH_Controls.Controls.UCTrackBar: a stand-in written from the project's callers, not the library itself.
' A horizontal track bar: the mouse drags Value between MinValue and MaxValue (rounded to DcimalDigits) and
' ValueChanged is raised whenever Value changes; IsShowTips shows the value above the knob while dragging.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace HZH_Controls.Controls

    ''' <summary>
    ''' A hand-drawn horizontal slider: the track is inset at each end by half the knob size plus
    ''' one pixel, and a left-button press or drag maps the pointer's x across that track to a value
    ''' between MinValue and MaxValue. Every change to the value goes through the Value setter,
    ''' which clamps, rounds to DcimalDigits, and repaints and raises ValueChanged only when the
    ''' stored number differs. This is why the MinValue, MaxValue and DcimalDigits setters re-apply
    ''' the old value: it keeps the value in range. The tip text is drawn only during a drag begun
    ''' with the left button, and only when IsShowTips is set.
    ''' </summary>
    Public Class UCTrackBar
        Inherits Control

        Public Event ValueChanged As EventHandler

        Private _value As Single
        Private _minValue As Single = 0
        Private _maxValue As Single = 100
        Private _dcimalDigits As Integer
        Private _lineWidth As Single = 10
        Private _lineColor As Color = Color.FromArgb(228, 231, 237)
        Private _valueColor As Color = Color.FromArgb(202, 164, 82)
        Private _dragging As Boolean

        Public Property IsShowTips As Boolean
        Public Property TipsFormat As String

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property DcimalDigits As Integer
            Get
                Return _dcimalDigits
            End Get
            Set(value As Integer)
                _dcimalDigits = Math.Max(0, value)
                Me.Value = _value
            End Set
        End Property

        Public Property MinValue As Single
            Get
                Return _minValue
            End Get
            Set(value As Single)
                _minValue = value
                If _maxValue < _minValue Then _maxValue = _minValue
                Me.Value = _value
            End Set
        End Property

        Public Property MaxValue As Single
            Get
                Return _maxValue
            End Get
            Set(value As Single)
                _maxValue = value
                If _minValue > _maxValue Then _minValue = _maxValue
                Me.Value = _value
            End Set
        End Property

        Public Property Value As Single
            Get
                Return _value
            End Get
            Set(value As Single)
                Dim v As Single = CSng(Math.Round(Math.Min(_maxValue, Math.Max(_minValue, value)), _dcimalDigits))
                If v = _value Then Exit Property
                _value = v
                Invalidate()
                OnValueChanged(EventArgs.Empty)
            End Set
        End Property

        Public Property LineWidth As Single
            Get
                Return _lineWidth
            End Get
            Set(value As Single)
                _lineWidth = Math.Max(1, value)
                Invalidate()
            End Set
        End Property

        Public Property LineColor As Color
            Get
                Return _lineColor
            End Get
            Set(value As Color)
                _lineColor = value
                Invalidate()
            End Set
        End Property

        Public Property ValueColor As Color
            Get
                Return _valueColor
            End Get
            Set(value As Color)
                _valueColor = value
                Invalidate()
            End Set
        End Property

        Protected Overridable Sub OnValueChanged(e As EventArgs)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Private ReadOnly Property KnobSize As Integer
            Get
                Return CInt(Math.Max(8, _lineWidth * 1.6))
            End Get
        End Property

        Private Function GetLineRect() As RectangleF
            Dim pad As Single = KnobSize / 2.0F + 1
            Return New RectangleF(pad, (Height - _lineWidth) / 2.0F, Math.Max(1, Width - pad * 2), _lineWidth)
        End Function

        Private Function GetValueX() As Single
            Dim r = GetLineRect()
            Dim span As Single = _maxValue - _minValue
            If span <= 0 Then Return r.Left
            Return r.Left + r.Width * (_value - _minValue) / span
        End Function

        Private Sub SetValueFromX(x As Integer)
            Dim r = GetLineRect()
            Dim ratio As Single = Math.Min(1, Math.Max(0, (x - r.Left) / r.Width))
            Value = _minValue + (_maxValue - _minValue) * ratio
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left Then
                _dragging = True
                SetValueFromX(e.X)
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragging Then SetValueFromX(e.X)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _dragging = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim r = GetLineRect()
            Dim vx = GetValueX()
            Using p As New Pen(_lineColor, _lineWidth)
                p.StartCap = LineCap.Round : p.EndCap = LineCap.Round
                g.DrawLine(p, r.Left, r.Top + r.Height / 2, r.Right, r.Top + r.Height / 2)
            End Using
            Using p As New Pen(_valueColor, _lineWidth)
                p.StartCap = LineCap.Round : p.EndCap = LineCap.Round
                g.DrawLine(p, r.Left, r.Top + r.Height / 2, vx, r.Top + r.Height / 2)
            End Using
            Dim k = KnobSize
            Dim knobRect As New RectangleF(vx - k / 2.0F, (Height - k) / 2.0F, k, k)
            Using b As New SolidBrush(Color.White)
                g.FillEllipse(b, knobRect)
            End Using
            Using p As New Pen(_valueColor, 2)
                g.DrawEllipse(p, knobRect)
            End Using
            If IsShowTips AndAlso _dragging Then
                Dim tip As String = If(String.IsNullOrEmpty(TipsFormat), _value.ToString("F" & _dcimalDigits), String.Format(TipsFormat, _value))
                Dim sz = g.MeasureString(tip, Font)
                Dim tx As Single = Math.Min(Width - sz.Width, Math.Max(0, vx - sz.Width / 2))
                Using b As New SolidBrush(ForeColor)
                    g.DrawString(tip, Font, b, tx, Math.Max(0, knobRect.Top - sz.Height))
                End Using
            End If
        End Sub

    End Class

End Namespace

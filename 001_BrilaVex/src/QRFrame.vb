''' <summary>
''' 手機綁定 QR code 的外框：白底細框，picQR 放在其中。
''' </summary>
Public Class QRFrame
    Inherits Panel

    Public Sub New()
        Me.BackColor = Color.White
        Me.DoubleBuffered = True
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Using framePen As New Pen(Color.FromArgb(224, 224, 224), 2)
            ' With the 2-pixel pen centred on its outline, drawing from 1 to Width - 2 keeps the
            ' stroke inside the panel.
            e.Graphics.DrawRectangle(framePen, 1, 1, Width - 3, Height - 3)
        End Using
    End Sub
End Class

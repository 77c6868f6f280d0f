<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Lab_Status = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_close = New Guna.UI2.WinForms.Guna2ControlBox()
        Me.WinProgress = New Guna.UI2.WinForms.Guna2WinProgressIndicator()
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2DragControl1 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2HtmlLabel3 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel2 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Timer_UpdateRate = New System.Windows.Forms.Timer(Me.components)
        Me.BackgroundWorker_DownLong = New System.ComponentModel.BackgroundWorker()
        Me.Lab_ErrorMsg = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Lab_OK = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Lab_Error = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Timer_Close = New System.Windows.Forms.Timer(Me.components)
        Me.NotificationPaint_Ver = New Guna.UI2.WinForms.Guna2NotificationPaint(Me.components)
        Me.SuspendLayout()
        '
        'Lab_Status
        '
        Me.Lab_Status.BackColor = System.Drawing.Color.Transparent
        Me.Lab_Status.Font = New System.Drawing.Font("微軟正黑體", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Status.ForeColor = System.Drawing.Color.White
        Me.Lab_Status.IsSelectionEnabled = False
        Me.Lab_Status.Location = New System.Drawing.Point(284, 212)
        Me.Lab_Status.Name = "Lab_Status"
        Me.Lab_Status.Size = New System.Drawing.Size(217, 33)
        Me.Lab_Status.TabIndex = 16
        Me.Lab_Status.Text = "正在準備就緒...(0%)"
        Me.Lab_Status.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_close
        '
        Me.Btn_close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_close.BackColor = System.Drawing.Color.Transparent
        Me.Btn_close.ControlBoxStyle = Guna.UI2.WinForms.Enums.ControlBoxStyle.Custom
        Me.Btn_close.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_close.FillColor = System.Drawing.Color.Transparent
        Me.Btn_close.HoverState.IconColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.Btn_close.IconColor = System.Drawing.Color.White
        Me.Btn_close.Location = New System.Drawing.Point(745, 6)
        Me.Btn_close.Name = "Btn_close"
        Me.Btn_close.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_close.Size = New System.Drawing.Size(45, 29)
        Me.Btn_close.TabIndex = 15
        Me.Btn_close.Visible = False
        '
        'WinProgress
        '
        Me.WinProgress.AutoStart = True
        Me.WinProgress.BackColor = System.Drawing.Color.Transparent
        Me.WinProgress.CircleSize = 6.0!
        Me.WinProgress.Location = New System.Drawing.Point(343, 73)
        Me.WinProgress.Name = "WinProgress"
        Me.WinProgress.ProgressColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.WinProgress.Size = New System.Drawing.Size(120, 120)
        Me.WinProgress.TabIndex = 19
        Me.WinProgress.UseTransparentBackground = True
        '
        'Guna2Elipse1
        '
        Me.Guna2Elipse1.BorderRadius = 22
        Me.Guna2Elipse1.TargetControl = Me
        '
        'Guna2DragControl1
        '
        Me.Guna2DragControl1.ContainerControl = Me
        Me.Guna2DragControl1.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl1.TargetControl = Me
        Me.Guna2DragControl1.UseTransparentDrag = True
        '
        'Guna2HtmlLabel3
        '
        Me.Guna2HtmlLabel3.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel3.ForeColor = System.Drawing.Color.Silver
        Me.Guna2HtmlLabel3.IsSelectionEnabled = False
        Me.Guna2HtmlLabel3.Location = New System.Drawing.Point(343, 308)
        Me.Guna2HtmlLabel3.Name = "Guna2HtmlLabel3"
        Me.Guna2HtmlLabel3.Size = New System.Drawing.Size(99, 18)
        Me.Guna2HtmlLabel3.TabIndex = 18
        Me.Guna2HtmlLabel3.Text = "過程中請勿關機。"
        Me.Guna2HtmlLabel3.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel2
        '
        Me.Guna2HtmlLabel2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel2.ForeColor = System.Drawing.Color.Silver
        Me.Guna2HtmlLabel2.IsSelectionEnabled = False
        Me.Guna2HtmlLabel2.Location = New System.Drawing.Point(303, 266)
        Me.Guna2HtmlLabel2.Name = "Guna2HtmlLabel2"
        Me.Guna2HtmlLabel2.Size = New System.Drawing.Size(190, 18)
        Me.Guna2HtmlLabel2.TabIndex = 17
        Me.Guna2HtmlLabel2.Text = "系統資料更新中，過程約需2分鐘。"
        Me.Guna2HtmlLabel2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Timer_UpdateRate
        '
        '
        'BackgroundWorker_DownLong
        '
        '
        'Lab_ErrorMsg
        '
        Me.Lab_ErrorMsg.AutoSize = False
        Me.Lab_ErrorMsg.BackColor = System.Drawing.Color.Transparent
        Me.Lab_ErrorMsg.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_ErrorMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(67, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Lab_ErrorMsg.IsSelectionEnabled = False
        Me.Lab_ErrorMsg.Location = New System.Drawing.Point(0, 369)
        Me.Lab_ErrorMsg.Name = "Lab_ErrorMsg"
        Me.Lab_ErrorMsg.Size = New System.Drawing.Size(800, 21)
        Me.Lab_ErrorMsg.TabIndex = 21
        Me.Lab_ErrorMsg.Text = "過程中請勿關機"
        Me.Lab_ErrorMsg.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_ErrorMsg.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Lab_ErrorMsg.Visible = False
        '
        'Lab_OK
        '
        Me.Lab_OK.BackColor = System.Drawing.Color.Transparent
        Me.Lab_OK.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_OK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Lab_OK.IsSelectionEnabled = False
        Me.Lab_OK.Location = New System.Drawing.Point(368, 125)
        Me.Lab_OK.Name = "Lab_OK"
        Me.Lab_OK.Size = New System.Drawing.Size(70, 21)
        Me.Lab_OK.TabIndex = 22
        Me.Lab_OK.Text = "更新完畢!"
        Me.Lab_OK.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Lab_OK.Visible = False
        '
        'Lab_Error
        '
        Me.Lab_Error.BackColor = System.Drawing.Color.Transparent
        Me.Lab_Error.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Error.ForeColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(67, Byte), Integer), CType(CType(54, Byte), Integer))
        Me.Lab_Error.IsSelectionEnabled = False
        Me.Lab_Error.Location = New System.Drawing.Point(367, 125)
        Me.Lab_Error.Name = "Lab_Error"
        Me.Lab_Error.Size = New System.Drawing.Size(70, 21)
        Me.Lab_Error.TabIndex = 20
        Me.Lab_Error.Text = "更新失敗!"
        Me.Lab_Error.Visible = False
        '
        'Timer_Close
        '
        Me.Timer_Close.Interval = 1300
        '
        'NotificationPaint_Ver
        '
        Me.NotificationPaint_Ver.Alignment = Guna.UI2.WinForms.Enums.CustomContentAlignment.BottomLeft
        Me.NotificationPaint_Ver.BorderColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.NotificationPaint_Ver.BorderRadius = 9
        Me.NotificationPaint_Ver.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.NotificationPaint_Ver.ForeColor = System.Drawing.Color.Black
        Me.NotificationPaint_Ver.Location = New System.Drawing.Point(12, 419)
        Me.NotificationPaint_Ver.Offset = New System.Drawing.Point(12, -13)
        Me.NotificationPaint_Ver.Size = New System.Drawing.Size(47, 18)
        Me.NotificationPaint_Ver.TargetControl = Me
        Me.NotificationPaint_Ver.Text = "v4.1.04"
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(2, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.Lab_Status)
        Me.Controls.Add(Me.Btn_close)
        Me.Controls.Add(Me.WinProgress)
        Me.Controls.Add(Me.Guna2HtmlLabel3)
        Me.Controls.Add(Me.Guna2HtmlLabel2)
        Me.Controls.Add(Me.Lab_ErrorMsg)
        Me.Controls.Add(Me.Lab_OK)
        Me.Controls.Add(Me.Lab_Error)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Opacity = 0.9R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ElvaLiaX86"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Lab_Status As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_close As Guna.UI2.WinForms.Guna2ControlBox
    Friend WithEvents WinProgress As Guna.UI2.WinForms.Guna2WinProgressIndicator
    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents Guna2HtmlLabel3 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel2 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Lab_ErrorMsg As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Lab_OK As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Lab_Error As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2DragControl1 As Guna.UI2.WinForms.Guna2DragControl
    Friend WithEvents Timer_UpdateRate As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker_DownLong As System.ComponentModel.BackgroundWorker
    Friend WithEvents Timer_Close As System.Windows.Forms.Timer
    Friend WithEvents NotificationPaint_Ver As Guna.UI2.WinForms.Guna2NotificationPaint
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CTMessages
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTMessages))
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnMessages = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2VScrollBar_Messages = New Guna.UI2.WinForms.Guna2VScrollBar()
        Me.Messages_ClearAll = New Guna.UI2.WinForms.Guna2Button()
        Me.FlowLayoutPanel_Messages = New System.Windows.Forms.FlowLayoutPanel()
        Me.Guna2Panel23 = New Guna.UI2.WinForms.Guna2Panel()
        Me.ImgBtn_Close = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Messages_Count = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel2 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel1 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.pnMessages.SuspendLayout()
        Me.Guna2Panel23.SuspendLayout()
        Me.SuspendLayout()
        '
        'Guna2Elipse1
        '
        Me.Guna2Elipse1.BorderRadius = 18
        Me.Guna2Elipse1.TargetControl = Me
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'pnMessages
        '
        Me.pnMessages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.pnMessages.BackColor = System.Drawing.Color.Transparent
        Me.pnMessages.BorderColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.pnMessages.BorderRadius = 9
        Me.pnMessages.BorderThickness = 1
        Me.pnMessages.Controls.Add(Me.Guna2VScrollBar_Messages)
        Me.pnMessages.Controls.Add(Me.Messages_ClearAll)
        Me.pnMessages.Controls.Add(Me.FlowLayoutPanel_Messages)
        Me.pnMessages.Controls.Add(Me.Guna2Panel23)
        Me.pnMessages.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.pnMessages.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnMessages.Location = New System.Drawing.Point(1, 1)
        Me.pnMessages.Name = "pnMessages"
        Me.pnMessages.Size = New System.Drawing.Size(312, 401)
        Me.pnMessages.TabIndex = 11202
        Me.pnMessages.UseTransparentBackground = True
        '
        'Guna2VScrollBar_Messages
        '
        Me.Guna2VScrollBar_Messages.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2VScrollBar_Messages.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Messages.BorderRadius = 9
        Me.Guna2VScrollBar_Messages.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Messages.HighlightOnWheel = True
        Me.Guna2VScrollBar_Messages.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2VScrollBar_Messages.InUpdate = False
        Me.Guna2VScrollBar_Messages.LargeChange = 10
        Me.Guna2VScrollBar_Messages.Location = New System.Drawing.Point(320, 57)
        Me.Guna2VScrollBar_Messages.Margin = New System.Windows.Forms.Padding(5, 9, 5, 9)
        Me.Guna2VScrollBar_Messages.Name = "Guna2VScrollBar_Messages"
        Me.Guna2VScrollBar_Messages.ScrollbarSize = 12
        Me.Guna2VScrollBar_Messages.Size = New System.Drawing.Size(12, 295)
        Me.Guna2VScrollBar_Messages.TabIndex = 11199
        Me.Guna2VScrollBar_Messages.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Messages.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2VScrollBar_Messages.Value = 50
        '
        'Messages_ClearAll
        '
        Me.Messages_ClearAll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Messages_ClearAll.BackColor = System.Drawing.Color.Transparent
        Me.Messages_ClearAll.BorderRadius = 9
        Me.Messages_ClearAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Messages_ClearAll.CustomizableEdges.TopLeft = False
        Me.Messages_ClearAll.CustomizableEdges.TopRight = False
        Me.Messages_ClearAll.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Messages_ClearAll.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Messages_ClearAll.ForeColor = System.Drawing.Color.Black
        Me.Messages_ClearAll.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Messages_ClearAll.Location = New System.Drawing.Point(2, 362)
        Me.Messages_ClearAll.Name = "Messages_ClearAll"
        Me.Messages_ClearAll.Size = New System.Drawing.Size(307, 38)
        Me.Messages_ClearAll.TabIndex = 11199
        Me.Messages_ClearAll.Text = "清空所有訊息"
        Me.Messages_ClearAll.UseTransparentBackground = True
        '
        'FlowLayoutPanel_Messages
        '
        Me.FlowLayoutPanel_Messages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel_Messages.Location = New System.Drawing.Point(1, 49)
        Me.FlowLayoutPanel_Messages.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel_Messages.Name = "FlowLayoutPanel_Messages"
        Me.FlowLayoutPanel_Messages.Size = New System.Drawing.Size(310, 313)
        Me.FlowLayoutPanel_Messages.TabIndex = 747
        '
        'Guna2Panel23
        '
        Me.Guna2Panel23.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel23.BorderColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.Guna2Panel23.BorderRadius = 9
        Me.Guna2Panel23.BorderThickness = 1
        Me.Guna2Panel23.Controls.Add(Me.ImgBtn_Close)
        Me.Guna2Panel23.Controls.Add(Me.Messages_Count)
        Me.Guna2Panel23.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Panel23.CustomizableEdges.BottomLeft = False
        Me.Guna2Panel23.CustomizableEdges.BottomRight = False
        Me.Guna2Panel23.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel23.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel23.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel23.Name = "Guna2Panel23"
        Me.Guna2Panel23.Size = New System.Drawing.Size(312, 49)
        Me.Guna2Panel23.TabIndex = 746
        '
        'ImgBtn_Close
        '
        Me.ImgBtn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImgBtn_Close.BackColor = System.Drawing.Color.Transparent
        Me.ImgBtn_Close.CheckedState.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImgBtn_Close.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ImgBtn_Close.HoverState.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.ImgBtn_Close.HoverState.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImgBtn_Close.Image = CType(resources.GetObject("ImgBtn_Close.Image"), System.Drawing.Image)
        Me.ImgBtn_Close.ImageOffset = New System.Drawing.Point(0, 0)
        Me.ImgBtn_Close.ImageRotate = 0!
        Me.ImgBtn_Close.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImgBtn_Close.Location = New System.Drawing.Point(265, 2)
        Me.ImgBtn_Close.Name = "ImgBtn_Close"
        Me.ImgBtn_Close.PressedState.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImgBtn_Close.Size = New System.Drawing.Size(32, 44)
        Me.ImgBtn_Close.TabIndex = 708
        Me.ImgBtn_Close.UseTransparentBackground = True
        '
        'Messages_Count
        '
        Me.Messages_Count.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Messages_Count.AutoSize = False
        Me.Messages_Count.BackColor = System.Drawing.Color.Transparent
        Me.Messages_Count.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Messages_Count.ForeColor = System.Drawing.Color.Black
        Me.Messages_Count.IsSelectionEnabled = False
        Me.Messages_Count.Location = New System.Drawing.Point(2, 16)
        Me.Messages_Count.Name = "Messages_Count"
        Me.Messages_Count.Size = New System.Drawing.Size(307, 19)
        Me.Messages_Count.TabIndex = 0
        Me.Messages_Count.Text = "0 New Messages"
        Me.Messages_Count.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Messages_Count.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel2
        '
        Me.Guna2HtmlLabel2.AutoSize = False
        Me.Guna2HtmlLabel2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.Guna2HtmlLabel2.Location = New System.Drawing.Point(56, 10)
        Me.Guna2HtmlLabel2.Name = "Guna2HtmlLabel2"
        Me.Guna2HtmlLabel2.Size = New System.Drawing.Size(227, 17)
        Me.Guna2HtmlLabel2.TabIndex = 11203
        Me.Guna2HtmlLabel2.Text = "2021/07/07 15:33:33"
        '
        'Guna2HtmlLabel1
        '
        Me.Guna2HtmlLabel1.AutoSize = False
        Me.Guna2HtmlLabel1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.Guna2HtmlLabel1.Location = New System.Drawing.Point(56, 10)
        Me.Guna2HtmlLabel1.Name = "Guna2HtmlLabel1"
        Me.Guna2HtmlLabel1.Size = New System.Drawing.Size(227, 17)
        Me.Guna2HtmlLabel1.TabIndex = 11204
        Me.Guna2HtmlLabel1.Text = "2021/07/07 15:33:33"
        '
        'CTMessages
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(314, 404)
        Me.Controls.Add(Me.pnMessages)
        Me.Controls.Add(Me.Guna2HtmlLabel2)
        Me.Controls.Add(Me.Guna2HtmlLabel1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(314, 404)
        Me.MinimumSize = New System.Drawing.Size(314, 404)
        Me.Name = "CTMessages"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "訊息"
        Me.TopMost = True
        Me.pnMessages.ResumeLayout(False)
        Me.Guna2Panel23.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents pnMessages As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2VScrollBar_Messages As Guna.UI2.WinForms.Guna2VScrollBar
    Friend WithEvents Messages_ClearAll As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents FlowLayoutPanel_Messages As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Guna2Panel23 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents ImgBtn_Close As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Messages_Count As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel2 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel1 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class

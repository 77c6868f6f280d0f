<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTMessagesNotice
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(CTMessagesNotice))
        Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(components)
        Timer1 = New Timer(components)
        pnMessages = New Guna.UI2.WinForms.Guna2Panel()
        Guna2VScrollBar_MessagesNotice = New Guna.UI2.WinForms.Guna2VScrollBar()
        MessagesNotice_ClearAll = New Guna.UI2.WinForms.Guna2Button()
        FlowLayoutPanel_MessagesNotice = New FlowLayoutPanel()
        Guna2Panel23 = New Guna.UI2.WinForms.Guna2Panel()
        ImgBtn_Close = New Guna.UI2.WinForms.Guna2ImageButton()
        MessagesNotice_Count = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Guna2HtmlLabel2 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Guna2HtmlLabel1 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        pnMessages.SuspendLayout()
        Guna2Panel23.SuspendLayout()
        SuspendLayout()
        ' 
        ' Guna2Elipse1
        ' 
        Guna2Elipse1.BorderRadius = 18
        Guna2Elipse1.TargetControl = Me
        ' 
        ' Timer1
        ' 
        Timer1.Interval = 1300
        ' 
        ' pnMessages
        ' 
        pnMessages.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnMessages.BackColor = Color.Transparent
        pnMessages.BorderColor = Color.FromArgb(CByte(193), CByte(200), CByte(207))
        pnMessages.BorderRadius = 9
        pnMessages.BorderThickness = 1
        pnMessages.Controls.Add(Guna2VScrollBar_MessagesNotice)
        pnMessages.Controls.Add(MessagesNotice_ClearAll)
        pnMessages.Controls.Add(FlowLayoutPanel_MessagesNotice)
        pnMessages.Controls.Add(Guna2Panel23)
        pnMessages.CustomBorderColor = Color.FromArgb(CByte(55), CByte(64), CByte(78))
        pnMessages.FillColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        pnMessages.Location = New Point(1, 1)
        pnMessages.Name = "pnMessages"
        pnMessages.Size = New Size(312, 401)
        pnMessages.TabIndex = 11205
        pnMessages.UseTransparentBackground = True
        ' 
        ' Guna2VScrollBar_MessagesNotice
        ' 
        Guna2VScrollBar_MessagesNotice.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Guna2VScrollBar_MessagesNotice.BackColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        Guna2VScrollBar_MessagesNotice.BorderRadius = 9
        Guna2VScrollBar_MessagesNotice.FillColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        Guna2VScrollBar_MessagesNotice.HighlightOnWheel = True
        Guna2VScrollBar_MessagesNotice.HoverState.ThumbColor = Color.FromArgb(CByte(116), CByte(121), CByte(129))
        Guna2VScrollBar_MessagesNotice.InUpdate = False
        Guna2VScrollBar_MessagesNotice.LargeChange = 10
        Guna2VScrollBar_MessagesNotice.Location = New Point(320, 57)
        Guna2VScrollBar_MessagesNotice.Margin = New Padding(5, 9, 5, 9)
        Guna2VScrollBar_MessagesNotice.Name = "Guna2VScrollBar_MessagesNotice"
        Guna2VScrollBar_MessagesNotice.ScrollbarSize = 12
        Guna2VScrollBar_MessagesNotice.Size = New Size(12, 295)
        Guna2VScrollBar_MessagesNotice.TabIndex = 11199
        Guna2VScrollBar_MessagesNotice.ThumbColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        Guna2VScrollBar_MessagesNotice.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Flat
        Guna2VScrollBar_MessagesNotice.Value = 50
        ' 
        ' MessagesNotice_ClearAll
        ' 
        MessagesNotice_ClearAll.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        MessagesNotice_ClearAll.BackColor = Color.Transparent
        MessagesNotice_ClearAll.BorderRadius = 9
        MessagesNotice_ClearAll.Cursor = Cursors.Hand
        MessagesNotice_ClearAll.CustomizableEdges.TopLeft = False
        MessagesNotice_ClearAll.CustomizableEdges.TopRight = False
        MessagesNotice_ClearAll.FillColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        MessagesNotice_ClearAll.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        MessagesNotice_ClearAll.ForeColor = Color.Black
        MessagesNotice_ClearAll.HoverState.FillColor = Color.FromArgb(CByte(202), CByte(164), CByte(82))
        MessagesNotice_ClearAll.Location = New Point(2, 362)
        MessagesNotice_ClearAll.Name = "MessagesNotice_ClearAll"
        MessagesNotice_ClearAll.Size = New Size(307, 38)
        MessagesNotice_ClearAll.TabIndex = 11199
        MessagesNotice_ClearAll.Text = "清空所有訊息"
        MessagesNotice_ClearAll.UseTransparentBackground = True
        ' 
        ' FlowLayoutPanel_MessagesNotice
        ' 
        FlowLayoutPanel_MessagesNotice.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        FlowLayoutPanel_MessagesNotice.Location = New Point(1, 49)
        FlowLayoutPanel_MessagesNotice.Margin = New Padding(0)
        FlowLayoutPanel_MessagesNotice.Name = "FlowLayoutPanel_MessagesNotice"
        FlowLayoutPanel_MessagesNotice.Size = New Size(310, 313)
        FlowLayoutPanel_MessagesNotice.TabIndex = 747
        ' 
        ' Guna2Panel23
        ' 
        Guna2Panel23.BackColor = Color.Transparent
        Guna2Panel23.BorderColor = Color.FromArgb(CByte(193), CByte(200), CByte(207))
        Guna2Panel23.BorderRadius = 9
        Guna2Panel23.BorderThickness = 1
        Guna2Panel23.Controls.Add(ImgBtn_Close)
        Guna2Panel23.Controls.Add(MessagesNotice_Count)
        Guna2Panel23.CustomBorderColor = Color.FromArgb(CByte(55), CByte(64), CByte(78))
        Guna2Panel23.CustomizableEdges.BottomLeft = False
        Guna2Panel23.CustomizableEdges.BottomRight = False
        Guna2Panel23.Dock = DockStyle.Top
        Guna2Panel23.FillColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        Guna2Panel23.Location = New Point(0, 0)
        Guna2Panel23.Name = "Guna2Panel23"
        Guna2Panel23.Size = New Size(312, 49)
        Guna2Panel23.TabIndex = 746
        ' 
        ' ImgBtn_Close
        ' 
        ImgBtn_Close.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        ImgBtn_Close.BackColor = Color.Transparent
        ImgBtn_Close.CheckedState.ImageSize = New Size(19, 19)
        ImgBtn_Close.Cursor = Cursors.Hand
        ImgBtn_Close.HoverState.Image = CType(resources.GetObject("resource.Image"), Image)
        ImgBtn_Close.HoverState.ImageSize = New Size(19, 19)
        ImgBtn_Close.Image = CType(resources.GetObject("ImgBtn_Close.Image"), Image)
        ImgBtn_Close.ImageOffset = New Point(0, 0)
        ImgBtn_Close.ImageRotate = 0F
        ImgBtn_Close.ImageSize = New Size(19, 19)
        ImgBtn_Close.Location = New Point(265, 2)
        ImgBtn_Close.Name = "ImgBtn_Close"
        ImgBtn_Close.PressedState.ImageSize = New Size(19, 19)
        ImgBtn_Close.Size = New Size(32, 44)
        ImgBtn_Close.TabIndex = 708
        ImgBtn_Close.UseTransparentBackground = True
        ' 
        ' MessagesNotice_Count
        ' 
        MessagesNotice_Count.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        MessagesNotice_Count.AutoSize = False
        MessagesNotice_Count.BackColor = Color.Transparent
        MessagesNotice_Count.Font = New Font("微軟正黑體", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        MessagesNotice_Count.ForeColor = Color.Black
        MessagesNotice_Count.IsSelectionEnabled = False
        MessagesNotice_Count.Location = New Point(2, 16)
        MessagesNotice_Count.Name = "MessagesNotice_Count"
        MessagesNotice_Count.Size = New Size(307, 19)
        MessagesNotice_Count.TabIndex = 0
        MessagesNotice_Count.Text = "0 New Messages"
        MessagesNotice_Count.TextAlignment = ContentAlignment.MiddleCenter
        MessagesNotice_Count.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        ' 
        ' Guna2HtmlLabel2
        ' 
        Guna2HtmlLabel2.AutoSize = False
        Guna2HtmlLabel2.BackColor = Color.Transparent
        Guna2HtmlLabel2.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Guna2HtmlLabel2.ForeColor = Color.FromArgb(CByte(64), CByte(122), CByte(214))
        Guna2HtmlLabel2.Location = New Point(56, 11)
        Guna2HtmlLabel2.Name = "Guna2HtmlLabel2"
        Guna2HtmlLabel2.Size = New Size(227, 17)
        Guna2HtmlLabel2.TabIndex = 11206
        Guna2HtmlLabel2.Text = "2021/07/07 15:33:33"
        ' 
        ' Guna2HtmlLabel1
        ' 
        Guna2HtmlLabel1.AutoSize = False
        Guna2HtmlLabel1.BackColor = Color.Transparent
        Guna2HtmlLabel1.Font = New Font("Segoe UI", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Guna2HtmlLabel1.ForeColor = Color.FromArgb(CByte(64), CByte(122), CByte(214))
        Guna2HtmlLabel1.Location = New Point(56, 11)
        Guna2HtmlLabel1.Name = "Guna2HtmlLabel1"
        Guna2HtmlLabel1.Size = New Size(227, 17)
        Guna2HtmlLabel1.TabIndex = 11207
        Guna2HtmlLabel1.Text = "2021/07/07 15:33:33"
        ' 
        ' CTMessagesNotice
        ' 
        AutoScaleMode = AutoScaleMode.Inherit
        BackColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        ClientSize = New Size(314, 404)
        Controls.Add(pnMessages)
        Controls.Add(Guna2HtmlLabel2)
        Controls.Add(Guna2HtmlLabel1)
        DoubleBuffered = True
        FormBorderStyle = FormBorderStyle.None
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MaximumSize = New Size(314, 404)
        MinimumSize = New Size(314, 404)
        Name = "CTMessagesNotice"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Text = "警示"
        TopMost = True
        pnMessages.ResumeLayout(False)
        Guna2Panel23.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents pnMessages As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2VScrollBar_MessagesNotice As Guna.UI2.WinForms.Guna2VScrollBar
    Friend WithEvents MessagesNotice_ClearAll As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents FlowLayoutPanel_MessagesNotice As FlowLayoutPanel
    Friend WithEvents Guna2Panel23 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents ImgBtn_Close As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents MessagesNotice_Count As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel2 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel1 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Timer1 As Timer
End Class

Partial Class CTNotify
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要以程式碼編輯器進行修改。

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTNotify))
        Me.Timer_CT_TG = New System.Windows.Forms.Timer(Me.components)
        Me.Btn_OnlineTeach = New Guna.UI2.WinForms.Guna2Button()
        Me.Timer_LINE = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_TG = New System.Windows.Forms.Timer(Me.components)
        Me.BgWork_CT_TGNotify = New System.ComponentModel.BackgroundWorker()
        Me.BgWork_CT_LineNotify = New System.ComponentModel.BackgroundWorker()
        Me.BgWork_TGNotify = New System.ComponentModel.BackgroundWorker()
        Me.BgWork_LineNotify = New System.ComponentModel.BackgroundWorker()
        Me.Guna2HtmlLabel30 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Guna2VScrollBar_Notify = New Guna.UI2.WinForms.Guna2VScrollBar()
        Me.FlowLayoutPanel_Notify = New System.Windows.Forms.FlowLayoutPanel()
        Me.Guna2Panel1 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel2 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2HtmlLabel2 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.ImgBtn_Add = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2Panel14 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2HtmlLabel66 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_GetLineToken = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2Panel3 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2HtmlLabel1 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_UseStrategy = New Guna.UI2.WinForms.Guna2Button()
        Me.Timer_NotifyCount = New System.Windows.Forms.Timer(Me.components)
        Me.Guna2DragControl1 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Timer_CheckQty = New System.Windows.Forms.Timer(Me.components)
        Me.Btn_BackPage = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Btn_Close = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Btn_GmailTeach = New Guna.UI2.WinForms.Guna2Button()
        Me.FlowLayoutPanel_Notify.SuspendLayout()
        Me.Guna2Panel1.SuspendLayout()
        Me.Guna2Panel2.SuspendLayout()
        Me.Guna2Panel14.SuspendLayout()
        Me.Guna2Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer_CT_TG
        '
        Me.Timer_CT_TG.Interval = 500
        '
        'Btn_OnlineTeach
        '
        Me.Btn_OnlineTeach.BackColor = System.Drawing.Color.Transparent
        Me.Btn_OnlineTeach.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_OnlineTeach.FillColor = System.Drawing.Color.Transparent
        Me.Btn_OnlineTeach.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_OnlineTeach.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OnlineTeach.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_OnlineTeach.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OnlineTeach.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_OnlineTeach.Location = New System.Drawing.Point(290, 78)
        Me.Btn_OnlineTeach.Name = "Btn_OnlineTeach"
        Me.Btn_OnlineTeach.PressedColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Btn_OnlineTeach.PressedDepth = 1
        Me.Btn_OnlineTeach.Size = New System.Drawing.Size(77, 19)
        Me.Btn_OnlineTeach.TabIndex = 844
        Me.Btn_OnlineTeach.Text = "線上教學"
        Me.Btn_OnlineTeach.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_OnlineTeach.TextOffset = New System.Drawing.Point(-6, 0)
        Me.Btn_OnlineTeach.UseTransparentBackground = True
        '
        'Timer_LINE
        '
        '
        'Timer_TG
        '
        '
        'BgWork_CT_TGNotify
        '
        '
        'BgWork_TGNotify
        '
        '
        'BgWork_LineNotify
        '
        Me.BgWork_LineNotify.WorkerReportsProgress = True
        Me.BgWork_LineNotify.WorkerSupportsCancellation = True
        '
        'Guna2HtmlLabel30
        '
        Me.Guna2HtmlLabel30.AutoSize = False
        Me.Guna2HtmlLabel30.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel30.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel30.IsSelectionEnabled = False
        Me.Guna2HtmlLabel30.Location = New System.Drawing.Point(18, 80)
        Me.Guna2HtmlLabel30.Name = "Guna2HtmlLabel30"
        Me.Guna2HtmlLabel30.Size = New System.Drawing.Size(275, 16)
        Me.Guna2HtmlLabel30.TabIndex = 841
        Me.Guna2HtmlLabel30.Text = "沒有Gmail應用程式密碼 & Telegram Chart ID ?"
        Me.Guna2HtmlLabel30.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("微軟正黑體", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(12, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 31)
        Me.Label8.TabIndex = 840
        Me.Label8.Text = "簡訊推播"
        '
        'Guna2VScrollBar_Notify
        '
        Me.Guna2VScrollBar_Notify.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Notify.BorderRadius = 9
        Me.Guna2VScrollBar_Notify.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_Notify.HighlightOnWheel = True
        Me.Guna2VScrollBar_Notify.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2VScrollBar_Notify.InUpdate = False
        Me.Guna2VScrollBar_Notify.LargeChange = 10
        Me.Guna2VScrollBar_Notify.Location = New System.Drawing.Point(1034, 50)
        Me.Guna2VScrollBar_Notify.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Guna2VScrollBar_Notify.Name = "Guna2VScrollBar_Notify"
        Me.Guna2VScrollBar_Notify.ScrollbarSize = 18
        Me.Guna2VScrollBar_Notify.Size = New System.Drawing.Size(18, 714)
        Me.Guna2VScrollBar_Notify.TabIndex = 838
        Me.Guna2VScrollBar_Notify.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Notify.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Slim
        Me.Guna2VScrollBar_Notify.Value = 50
        '
        'FlowLayoutPanel_Notify
        '
        Me.FlowLayoutPanel_Notify.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel_Notify.Controls.Add(Me.Guna2Panel1)
        Me.FlowLayoutPanel_Notify.Location = New System.Drawing.Point(17, 102)
        Me.FlowLayoutPanel_Notify.Name = "FlowLayoutPanel_Notify"
        Me.FlowLayoutPanel_Notify.Size = New System.Drawing.Size(1048, 630)
        Me.FlowLayoutPanel_Notify.TabIndex = 837
        '
        'Guna2Panel1
        '
        Me.Guna2Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel1.BackgroundImage = CType(resources.GetObject("Guna2Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Guna2Panel1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.Guna2Panel1.BorderRadius = 22
        Me.Guna2Panel1.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.Guna2Panel1.Controls.Add(Me.Guna2Panel2)
        Me.Guna2Panel1.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.Guna2Panel1.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Guna2Panel1.Name = "Guna2Panel1"
        Me.Guna2Panel1.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel1.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel1.Size = New System.Drawing.Size(332, 419)
        Me.Guna2Panel1.TabIndex = 21
        '
        'Guna2Panel2
        '
        Me.Guna2Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Guna2Panel2.BorderRadius = 22
        Me.Guna2Panel2.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.Guna2Panel2.BorderThickness = 3
        Me.Guna2Panel2.Controls.Add(Me.Guna2HtmlLabel2)
        Me.Guna2Panel2.Controls.Add(Me.ImgBtn_Add)
        Me.Guna2Panel2.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.Guna2Panel2.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel2.Location = New System.Drawing.Point(6, 9)
        Me.Guna2Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Guna2Panel2.Name = "Guna2Panel2"
        Me.Guna2Panel2.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel2.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel2.Size = New System.Drawing.Size(314, 395)
        Me.Guna2Panel2.TabIndex = 21
        '
        'Guna2HtmlLabel2
        '
        Me.Guna2HtmlLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel2.AutoSize = False
        Me.Guna2HtmlLabel2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel2.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Guna2HtmlLabel2.Location = New System.Drawing.Point(3, 224)
        Me.Guna2HtmlLabel2.Name = "Guna2HtmlLabel2"
        Me.Guna2HtmlLabel2.Size = New System.Drawing.Size(308, 21)
        Me.Guna2HtmlLabel2.TabIndex = 758
        Me.Guna2HtmlLabel2.Text = "新增推播帳號"
        Me.Guna2HtmlLabel2.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'ImgBtn_Add
        '
        Me.ImgBtn_Add.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImgBtn_Add.BackColor = System.Drawing.Color.Transparent
        Me.ImgBtn_Add.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.ImgBtn_Add.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ImgBtn_Add.HoverState.ImageRotate = 30.0!
        Me.ImgBtn_Add.HoverState.ImageSize = New System.Drawing.Size(28, 28)
        Me.ImgBtn_Add.Image = CType(resources.GetObject("ImgBtn_Add.Image"), System.Drawing.Image)
        Me.ImgBtn_Add.ImageOffset = New System.Drawing.Point(0, 0)
        Me.ImgBtn_Add.ImageRotate = 0!
        Me.ImgBtn_Add.ImageSize = New System.Drawing.Size(26, 26)
        Me.ImgBtn_Add.Location = New System.Drawing.Point(3, 182)
        Me.ImgBtn_Add.Name = "ImgBtn_Add"
        Me.ImgBtn_Add.PressedState.ImageRotate = 60.0!
        Me.ImgBtn_Add.PressedState.ImageSize = New System.Drawing.Size(18, 18)
        Me.ImgBtn_Add.Size = New System.Drawing.Size(308, 36)
        Me.ImgBtn_Add.TabIndex = 757
        Me.ImgBtn_Add.UseTransparentBackground = True
        '
        'Guna2Elipse1
        '
        Me.Guna2Elipse1.BorderRadius = 22
        Me.Guna2Elipse1.TargetControl = Me
        '
        'Guna2Panel14
        '
        Me.Guna2Panel14.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel14.BorderRadius = 6
        Me.Guna2Panel14.Controls.Add(Me.Guna2HtmlLabel66)
        Me.Guna2Panel14.Controls.Add(Me.Btn_GetLineToken)
        Me.Guna2Panel14.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel14.Location = New System.Drawing.Point(802, 45)
        Me.Guna2Panel14.Name = "Guna2Panel14"
        Me.Guna2Panel14.ShadowDecoration.Enabled = True
        Me.Guna2Panel14.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Guna2Panel14.Size = New System.Drawing.Size(208, 36)
        Me.Guna2Panel14.TabIndex = 11289
        '
        'Guna2HtmlLabel66
        '
        Me.Guna2HtmlLabel66.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel66.AutoSize = False
        Me.Guna2HtmlLabel66.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel66.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel66.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2HtmlLabel66.IsSelectionEnabled = False
        Me.Guna2HtmlLabel66.Location = New System.Drawing.Point(7, 11)
        Me.Guna2HtmlLabel66.Name = "Guna2HtmlLabel66"
        Me.Guna2HtmlLabel66.Size = New System.Drawing.Size(157, 18)
        Me.Guna2HtmlLabel66.TabIndex = 11286
        Me.Guna2HtmlLabel66.Text = "取得Telegram ChatID"
        Me.Guna2HtmlLabel66.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel66.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_GetLineToken
        '
        Me.Btn_GetLineToken.BorderRadius = 6
        Me.Btn_GetLineToken.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_GetLineToken.CustomizableEdges.BottomLeft = False
        Me.Btn_GetLineToken.CustomizableEdges.TopLeft = False
        Me.Btn_GetLineToken.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_GetLineToken.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_GetLineToken.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_GetLineToken.ForeColor = System.Drawing.Color.White
        Me.Btn_GetLineToken.Image = CType(resources.GetObject("Btn_GetLineToken.Image"), System.Drawing.Image)
        Me.Btn_GetLineToken.Location = New System.Drawing.Point(170, 0)
        Me.Btn_GetLineToken.Name = "Btn_GetLineToken"
        Me.Btn_GetLineToken.Size = New System.Drawing.Size(38, 36)
        Me.Btn_GetLineToken.TabIndex = 11283
        '
        'Guna2Panel3
        '
        Me.Guna2Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel3.BorderRadius = 6
        Me.Guna2Panel3.Controls.Add(Me.Guna2HtmlLabel1)
        Me.Guna2Panel3.Controls.Add(Me.Btn_UseStrategy)
        Me.Guna2Panel3.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel3.Location = New System.Drawing.Point(639, 45)
        Me.Guna2Panel3.Name = "Guna2Panel3"
        Me.Guna2Panel3.ShadowDecoration.Enabled = True
        Me.Guna2Panel3.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Guna2Panel3.Size = New System.Drawing.Size(157, 36)
        Me.Guna2Panel3.TabIndex = 11290
        Me.Guna2Panel3.Visible = False
        '
        'Guna2HtmlLabel1
        '
        Me.Guna2HtmlLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel1.AutoSize = False
        Me.Guna2HtmlLabel1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2HtmlLabel1.IsSelectionEnabled = False
        Me.Guna2HtmlLabel1.Location = New System.Drawing.Point(7, 11)
        Me.Guna2HtmlLabel1.Name = "Guna2HtmlLabel1"
        Me.Guna2HtmlLabel1.Size = New System.Drawing.Size(106, 18)
        Me.Guna2HtmlLabel1.TabIndex = 11286
        Me.Guna2HtmlLabel1.Text = "使用管理平台設定"
        Me.Guna2HtmlLabel1.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel1.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_UseStrategy
        '
        Me.Btn_UseStrategy.BorderRadius = 6
        Me.Btn_UseStrategy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_UseStrategy.CustomizableEdges.BottomLeft = False
        Me.Btn_UseStrategy.CustomizableEdges.TopLeft = False
        Me.Btn_UseStrategy.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_UseStrategy.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_UseStrategy.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_UseStrategy.ForeColor = System.Drawing.Color.White
        Me.Btn_UseStrategy.Image = CType(resources.GetObject("Btn_UseStrategy.Image"), System.Drawing.Image)
        Me.Btn_UseStrategy.Location = New System.Drawing.Point(119, 0)
        Me.Btn_UseStrategy.Name = "Btn_UseStrategy"
        Me.Btn_UseStrategy.Size = New System.Drawing.Size(38, 36)
        Me.Btn_UseStrategy.TabIndex = 11283
        '
        'Guna2DragControl1
        '
        Me.Guna2DragControl1.ContainerControl = Me
        Me.Guna2DragControl1.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl1.TargetControl = Me
        Me.Guna2DragControl1.TransparentWhileDrag = False
        '
        'Timer_CheckQty
        '
        Me.Timer_CheckQty.Interval = 5000
        '
        'Btn_BackPage
        '
        Me.Btn_BackPage.FillColor = System.Drawing.Color.Transparent
        Me.Btn_BackPage.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_BackPage.ForeColor = System.Drawing.Color.White
        Me.Btn_BackPage.Image = CType(resources.GetObject("Btn_BackPage.Image"), System.Drawing.Image)
        Me.Btn_BackPage.Location = New System.Drawing.Point(12, 2)
        Me.Btn_BackPage.Name = "Btn_BackPage"
        Me.Btn_BackPage.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_BackPage.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0)
        Me.Btn_BackPage.Size = New System.Drawing.Size(42, 42)
        Me.Btn_BackPage.TabIndex = 843
        '
        'Btn_Close
        '
        Me.Btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Close.Animated = True
        Me.Btn_Close.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Close.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Close.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Close.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_Close.ForeColor = System.Drawing.Color.White
        Me.Btn_Close.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(69, Byte), Integer))
        Me.Btn_Close.Image = CType(resources.GetObject("Btn_Close.Image"), System.Drawing.Image)
        Me.Btn_Close.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Close.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_Close.Location = New System.Drawing.Point(1556, 2)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_Close.Size = New System.Drawing.Size(42, 42)
        Me.Btn_Close.TabIndex = 839
        Me.Btn_Close.Visible = False
        '
        'Btn_GmailTeach
        '
        Me.Btn_GmailTeach.BackColor = System.Drawing.Color.Transparent
        Me.Btn_GmailTeach.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_GmailTeach.FillColor = System.Drawing.Color.Transparent
        Me.Btn_GmailTeach.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_GmailTeach.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_GmailTeach.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_GmailTeach.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_GmailTeach.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_GmailTeach.Location = New System.Drawing.Point(358, 78)
        Me.Btn_GmailTeach.Name = "Btn_GmailTeach"
        Me.Btn_GmailTeach.PressedColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Btn_GmailTeach.PressedDepth = 1
        Me.Btn_GmailTeach.Size = New System.Drawing.Size(86, 19)
        Me.Btn_GmailTeach.TabIndex = 11292
        Me.Btn_GmailTeach.Text = "線上教學 2"
        Me.Btn_GmailTeach.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_GmailTeach.TextOffset = New System.Drawing.Point(-6, 0)
        Me.Btn_GmailTeach.UseTransparentBackground = True
        '
        'CTNotify
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1036, 740)
        Me.Controls.Add(Me.Btn_GmailTeach)
        Me.Controls.Add(Me.Guna2Panel3)
        Me.Controls.Add(Me.Guna2Panel14)
        Me.Controls.Add(Me.Btn_OnlineTeach)
        Me.Controls.Add(Me.Btn_BackPage)
        Me.Controls.Add(Me.Guna2HtmlLabel30)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Guna2VScrollBar_Notify)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.FlowLayoutPanel_Notify)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1036, 740)
        Me.MinimumSize = New System.Drawing.Size(1036, 740)
        Me.Name = "CTNotify"
        Me.Opacity = 0.0R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "簡訊推播設定"
        Me.TopMost = True
        Me.FlowLayoutPanel_Notify.ResumeLayout(False)
        Me.Guna2Panel1.ResumeLayout(False)
        Me.Guna2Panel2.ResumeLayout(False)
        Me.Guna2Panel14.ResumeLayout(False)
        Me.Guna2Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

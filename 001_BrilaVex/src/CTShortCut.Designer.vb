<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTShortCut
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTShortCut))
        Me.NotificationPaint_AutoTrading = New Guna.UI2.WinForms.Guna2NotificationPaint(Me.components)
        Me.Guna2Panel45 = New Guna.UI2.WinForms.Guna2Panel()
        Me.ImgBtn_Close = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2HtmlLabel40 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2VScrollBar_Shortcut = New Guna.UI2.WinForms.Guna2VScrollBar()
        Me.Guna2Panel38 = New Guna.UI2.WinForms.Guna2Panel()
        Me.FlowLayoutPanel_ShortCut = New System.Windows.Forms.FlowLayoutPanel()
        Me.Btn_StopDay = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_winMin = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_AutoTrading = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_AutoSync = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_TradTimeNotice = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_StartTrading = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_StopTrading = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_QtyErrorNotice = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_NotDisturb = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_NotDisturb_Holiday = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_Ring_Error = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_Ring_Deal = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_Capacity = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_TotalStatusSwitch = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_Hide_SimulationSwitch = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2HtmlToolTip1 = New Guna.UI2.WinForms.Guna2HtmlToolTip()
        Me.NotificationPaint_Holiday = New Guna.UI2.WinForms.Guna2NotificationPaint(Me.components)
        Me.NotificationPaint_AutoSync = New Guna.UI2.WinForms.Guna2NotificationPaint(Me.components)
        Me.Guna2DragControl1 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2DragControl2 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Btn_LoginOutNotice = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Guna2Panel45.SuspendLayout()
        Me.Guna2Panel38.SuspendLayout()
        Me.FlowLayoutPanel_ShortCut.SuspendLayout()
        Me.SuspendLayout()
        '
        'NotificationPaint_AutoTrading
        '
        Me.NotificationPaint_AutoTrading.Alignment = Guna.UI2.WinForms.Enums.CustomContentAlignment.MiddleRight
        Me.NotificationPaint_AutoTrading.BorderColor = System.Drawing.Color.Transparent
        Me.NotificationPaint_AutoTrading.FillColor = System.Drawing.Color.Transparent
        Me.NotificationPaint_AutoTrading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.NotificationPaint_AutoTrading.Offset = New System.Drawing.Point(0, -3)
        Me.NotificationPaint_AutoTrading.Size = New System.Drawing.Size(53, 18)
        Me.NotificationPaint_AutoTrading.Text = "3400.2G"
        Me.NotificationPaint_AutoTrading.Visible = False
        '
        'Guna2Panel45
        '
        Me.Guna2Panel45.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel45.BorderColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.Guna2Panel45.BorderRadius = 9
        Me.Guna2Panel45.BorderThickness = 1
        Me.Guna2Panel45.Controls.Add(Me.ImgBtn_Close)
        Me.Guna2Panel45.Controls.Add(Me.Guna2HtmlLabel40)
        Me.Guna2Panel45.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Panel45.CustomizableEdges.BottomLeft = False
        Me.Guna2Panel45.CustomizableEdges.BottomRight = False
        Me.Guna2Panel45.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel45.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel45.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel45.Name = "Guna2Panel45"
        Me.Guna2Panel45.Size = New System.Drawing.Size(312, 49)
        Me.Guna2Panel45.TabIndex = 746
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
        Me.ImgBtn_Close.Location = New System.Drawing.Point(261, 2)
        Me.ImgBtn_Close.Name = "ImgBtn_Close"
        Me.ImgBtn_Close.PressedState.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImgBtn_Close.Size = New System.Drawing.Size(32, 44)
        Me.ImgBtn_Close.TabIndex = 711
        Me.ImgBtn_Close.UseTransparentBackground = True
        '
        'Guna2HtmlLabel40
        '
        Me.Guna2HtmlLabel40.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel40.AutoSize = False
        Me.Guna2HtmlLabel40.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel40.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel40.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel40.IsSelectionEnabled = False
        Me.Guna2HtmlLabel40.Location = New System.Drawing.Point(2, 16)
        Me.Guna2HtmlLabel40.Name = "Guna2HtmlLabel40"
        Me.Guna2HtmlLabel40.Size = New System.Drawing.Size(307, 19)
        Me.Guna2HtmlLabel40.TabIndex = 0
        Me.Guna2HtmlLabel40.Text = "捷徑"
        Me.Guna2HtmlLabel40.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.Guna2HtmlLabel40.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2VScrollBar_Shortcut
        '
        Me.Guna2VScrollBar_Shortcut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2VScrollBar_Shortcut.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2VScrollBar_Shortcut.BorderRadius = 9
        Me.Guna2VScrollBar_Shortcut.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2VScrollBar_Shortcut.HighlightOnWheel = True
        Me.Guna2VScrollBar_Shortcut.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2VScrollBar_Shortcut.InUpdate = False
        Me.Guna2VScrollBar_Shortcut.LargeChange = 10
        Me.Guna2VScrollBar_Shortcut.Location = New System.Drawing.Point(322, 66)
        Me.Guna2VScrollBar_Shortcut.Margin = New System.Windows.Forms.Padding(5, 9, 5, 9)
        Me.Guna2VScrollBar_Shortcut.Name = "Guna2VScrollBar_Shortcut"
        Me.Guna2VScrollBar_Shortcut.ScrollbarSize = 12
        Me.Guna2VScrollBar_Shortcut.Size = New System.Drawing.Size(12, 295)
        Me.Guna2VScrollBar_Shortcut.TabIndex = 11214
        Me.Guna2VScrollBar_Shortcut.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2VScrollBar_Shortcut.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Slim
        Me.Guna2VScrollBar_Shortcut.Value = 50
        '
        'Guna2Panel38
        '
        Me.Guna2Panel38.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel38.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel38.BorderColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.Guna2Panel38.BorderRadius = 9
        Me.Guna2Panel38.BorderThickness = 1
        Me.Guna2Panel38.Controls.Add(Me.Guna2VScrollBar_Shortcut)
        Me.Guna2Panel38.Controls.Add(Me.FlowLayoutPanel_ShortCut)
        Me.Guna2Panel38.Controls.Add(Me.Guna2Panel45)
        Me.Guna2Panel38.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Panel38.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel38.Location = New System.Drawing.Point(0, 1)
        Me.Guna2Panel38.Name = "Guna2Panel38"
        Me.Guna2Panel38.Size = New System.Drawing.Size(312, 392)
        Me.Guna2Panel38.TabIndex = 11201
        Me.Guna2Panel38.UseTransparentBackground = True
        '
        'FlowLayoutPanel_ShortCut
        '
        Me.FlowLayoutPanel_ShortCut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_StopDay)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_LoginOutNotice)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_winMin)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_AutoTrading)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_AutoSync)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_TradTimeNotice)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_StartTrading)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_StopTrading)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_QtyErrorNotice)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_NotDisturb)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_NotDisturb_Holiday)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_Ring_Error)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_Ring_Deal)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_Capacity)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_TotalStatusSwitch)
        Me.FlowLayoutPanel_ShortCut.Controls.Add(Me.Btn_Hide_SimulationSwitch)
        Me.FlowLayoutPanel_ShortCut.Location = New System.Drawing.Point(7, 52)
        Me.FlowLayoutPanel_ShortCut.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel_ShortCut.Name = "FlowLayoutPanel_ShortCut"
        Me.FlowLayoutPanel_ShortCut.Size = New System.Drawing.Size(335, 333)
        Me.FlowLayoutPanel_ShortCut.TabIndex = 747
        '
        'Btn_StopDay
        '
        Me.Btn_StopDay.BorderRadius = 12
        Me.Btn_StopDay.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_StopDay.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_StopDay.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_StopDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.Btn_StopDay.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_StopDay.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_StopDay.ForeColor = System.Drawing.Color.White
        Me.Btn_StopDay.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_StopDay.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_StopDay.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_StopDay.HoverState.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.Btn_StopDay.Image = CType(resources.GetObject("Btn_StopDay.Image"), System.Drawing.Image)
        Me.Btn_StopDay.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_StopDay.Location = New System.Drawing.Point(3, 3)
        Me.Btn_StopDay.Name = "Btn_StopDay"
        Me.Btn_StopDay.Size = New System.Drawing.Size(192, 82)
        Me.Btn_StopDay.TabIndex = 11223
        Me.Btn_StopDay.Text = "使用期限 : "
        '
        'Btn_winMin
        '
        Me.Btn_winMin.BorderRadius = 12
        Me.Btn_winMin.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_winMin.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_winMin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_winMin.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_winMin.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_winMin.ForeColor = System.Drawing.Color.Black
        Me.Btn_winMin.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_winMin.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_winMin.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_winMin.HoverState.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Me.Btn_winMin.Image = CType(resources.GetObject("Btn_winMin.Image"), System.Drawing.Image)
        Me.Btn_winMin.ImageSize = New System.Drawing.Size(26, 26)
        Me.Btn_winMin.Location = New System.Drawing.Point(3, 91)
        Me.Btn_winMin.Name = "Btn_winMin"
        Me.Btn_winMin.Size = New System.Drawing.Size(93, 82)
        Me.Btn_winMin.TabIndex = 11219
        Me.Btn_winMin.Text = "最小化"
        Me.Btn_winMin.Visible = False
        '
        'Btn_AutoTrading
        '
        Me.Btn_AutoTrading.BorderRadius = 12
        Me.Btn_AutoTrading.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_AutoTrading.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_AutoTrading.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_AutoTrading.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_AutoTrading.CheckedState.Image = CType(resources.GetObject("resource.Image4"), System.Drawing.Image)
        Me.Btn_AutoTrading.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_AutoTrading.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_AutoTrading.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_AutoTrading.ForeColor = System.Drawing.Color.Black
        Me.Btn_AutoTrading.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_AutoTrading.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_AutoTrading.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_AutoTrading.Image = CType(resources.GetObject("Btn_AutoTrading.Image"), System.Drawing.Image)
        Me.Btn_AutoTrading.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_AutoTrading.Location = New System.Drawing.Point(102, 91)
        Me.Btn_AutoTrading.Name = "Btn_AutoTrading"
        Me.Btn_AutoTrading.Size = New System.Drawing.Size(93, 82)
        Me.Btn_AutoTrading.TabIndex = 0
        Me.Btn_AutoTrading.Text = "記憶交易狀態"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_AutoTrading, "記憶交易開關狀的態，每當系統登入成功即恢復關閉前交易開關")
        '
        'Btn_AutoSync
        '
        Me.Btn_AutoSync.BorderRadius = 12
        Me.Btn_AutoSync.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_AutoSync.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_AutoSync.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_AutoSync.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_AutoSync.CheckedState.Image = CType(resources.GetObject("resource.Image5"), System.Drawing.Image)
        Me.Btn_AutoSync.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_AutoSync.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_AutoSync.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_AutoSync.ForeColor = System.Drawing.Color.Black
        Me.Btn_AutoSync.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_AutoSync.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_AutoSync.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_AutoSync.Image = CType(resources.GetObject("Btn_AutoSync.Image"), System.Drawing.Image)
        Me.Btn_AutoSync.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_AutoSync.Location = New System.Drawing.Point(201, 91)
        Me.Btn_AutoSync.Name = "Btn_AutoSync"
        Me.Btn_AutoSync.Size = New System.Drawing.Size(93, 82)
        Me.Btn_AutoSync.TabIndex = 11209
        Me.Btn_AutoSync.Text = "自動同步"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_AutoSync, "開啟交易按鈕後比對訊號與部位狀態，當部位不一致時自動補單<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "◆(僅執行一次初始部位校正)")
        Me.Btn_AutoSync.Visible = False
        '
        'Btn_TradTimeNotice
        '
        Me.Btn_TradTimeNotice.BorderRadius = 12
        Me.Btn_TradTimeNotice.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_TradTimeNotice.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_TradTimeNotice.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_TradTimeNotice.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_TradTimeNotice.CheckedState.Image = CType(resources.GetObject("resource.Image6"), System.Drawing.Image)
        Me.Btn_TradTimeNotice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_TradTimeNotice.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_TradTimeNotice.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_TradTimeNotice.ForeColor = System.Drawing.Color.Black
        Me.Btn_TradTimeNotice.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_TradTimeNotice.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_TradTimeNotice.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_TradTimeNotice.Image = CType(resources.GetObject("Btn_TradTimeNotice.Image"), System.Drawing.Image)
        Me.Btn_TradTimeNotice.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_TradTimeNotice.Location = New System.Drawing.Point(3, 179)
        Me.Btn_TradTimeNotice.Name = "Btn_TradTimeNotice"
        Me.Btn_TradTimeNotice.Size = New System.Drawing.Size(93, 82)
        Me.Btn_TradTimeNotice.TabIndex = 11208
        Me.Btn_TradTimeNotice.Text = "交易時段提醒"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_TradTimeNotice, "交易時段未開啟交易按紐，推播簡訊通知")
        Me.Btn_TradTimeNotice.Visible = False
        '
        'Btn_StartTrading
        '
        Me.Btn_StartTrading.BorderRadius = 12
        Me.Btn_StartTrading.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_StartTrading.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_StartTrading.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_StartTrading.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_StartTrading.CheckedState.Image = CType(resources.GetObject("resource.Image7"), System.Drawing.Image)
        Me.Btn_StartTrading.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_StartTrading.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_StartTrading.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_StartTrading.ForeColor = System.Drawing.Color.Black
        Me.Btn_StartTrading.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_StartTrading.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_StartTrading.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_StartTrading.Image = CType(resources.GetObject("Btn_StartTrading.Image"), System.Drawing.Image)
        Me.Btn_StartTrading.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_StartTrading.Location = New System.Drawing.Point(102, 179)
        Me.Btn_StartTrading.Name = "Btn_StartTrading"
        Me.Btn_StartTrading.Size = New System.Drawing.Size(93, 82)
        Me.Btn_StartTrading.TabIndex = 11217
        Me.Btn_StartTrading.Text = "開啟交易通知"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_StartTrading, "交易開關按鈕被打開時，推播簡訊通知")
        Me.Btn_StartTrading.Visible = False
        '
        'Btn_StopTrading
        '
        Me.Btn_StopTrading.BorderRadius = 12
        Me.Btn_StopTrading.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_StopTrading.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_StopTrading.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_StopTrading.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_StopTrading.CheckedState.Image = CType(resources.GetObject("resource.Image8"), System.Drawing.Image)
        Me.Btn_StopTrading.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_StopTrading.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_StopTrading.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_StopTrading.ForeColor = System.Drawing.Color.Black
        Me.Btn_StopTrading.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_StopTrading.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_StopTrading.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_StopTrading.Image = CType(resources.GetObject("Btn_StopTrading.Image"), System.Drawing.Image)
        Me.Btn_StopTrading.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_StopTrading.Location = New System.Drawing.Point(201, 179)
        Me.Btn_StopTrading.Name = "Btn_StopTrading"
        Me.Btn_StopTrading.Size = New System.Drawing.Size(93, 82)
        Me.Btn_StopTrading.TabIndex = 11218
        Me.Btn_StopTrading.Text = "關閉交易通知"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_StopTrading, "交易開關按鈕被關閉時，推播簡訊通知")
        Me.Btn_StopTrading.Visible = False
        '
        'Btn_QtyErrorNotice
        '
        Me.Btn_QtyErrorNotice.BorderRadius = 12
        Me.Btn_QtyErrorNotice.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_QtyErrorNotice.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_QtyErrorNotice.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_QtyErrorNotice.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_QtyErrorNotice.CheckedState.Image = CType(resources.GetObject("resource.Image9"), System.Drawing.Image)
        Me.Btn_QtyErrorNotice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_QtyErrorNotice.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_QtyErrorNotice.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_QtyErrorNotice.ForeColor = System.Drawing.Color.Black
        Me.Btn_QtyErrorNotice.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_QtyErrorNotice.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_QtyErrorNotice.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_QtyErrorNotice.Image = CType(resources.GetObject("Btn_QtyErrorNotice.Image"), System.Drawing.Image)
        Me.Btn_QtyErrorNotice.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_QtyErrorNotice.Location = New System.Drawing.Point(3, 267)
        Me.Btn_QtyErrorNotice.Name = "Btn_QtyErrorNotice"
        Me.Btn_QtyErrorNotice.Size = New System.Drawing.Size(93, 82)
        Me.Btn_QtyErrorNotice.TabIndex = 11212
        Me.Btn_QtyErrorNotice.Text = "部位異常通知"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_QtyErrorNotice, "當偵測到部位與訊號不一致時，推播簡訊通知")
        Me.Btn_QtyErrorNotice.Visible = False
        '
        'Btn_NotDisturb
        '
        Me.Btn_NotDisturb.BorderRadius = 12
        Me.Btn_NotDisturb.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_NotDisturb.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_NotDisturb.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_NotDisturb.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_NotDisturb.CheckedState.Image = CType(resources.GetObject("resource.Image10"), System.Drawing.Image)
        Me.Btn_NotDisturb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_NotDisturb.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_NotDisturb.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_NotDisturb.ForeColor = System.Drawing.Color.Black
        Me.Btn_NotDisturb.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_NotDisturb.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_NotDisturb.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_NotDisturb.Image = CType(resources.GetObject("Btn_NotDisturb.Image"), System.Drawing.Image)
        Me.Btn_NotDisturb.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_NotDisturb.Location = New System.Drawing.Point(102, 267)
        Me.Btn_NotDisturb.Name = "Btn_NotDisturb"
        Me.Btn_NotDisturb.Size = New System.Drawing.Size(93, 82)
        Me.Btn_NotDisturb.TabIndex = 11210
        Me.Btn_NotDisturb.Text = "勿擾模式"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_NotDisturb, "停止所有簡訊通知與鈴聲提醒功能")
        Me.Btn_NotDisturb.Visible = False
        '
        'Btn_NotDisturb_Holiday
        '
        Me.Btn_NotDisturb_Holiday.BorderRadius = 12
        Me.Btn_NotDisturb_Holiday.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_NotDisturb_Holiday.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_NotDisturb_Holiday.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_NotDisturb_Holiday.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_NotDisturb_Holiday.CheckedState.Image = CType(resources.GetObject("resource.Image11"), System.Drawing.Image)
        Me.Btn_NotDisturb_Holiday.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_NotDisturb_Holiday.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_NotDisturb_Holiday.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_NotDisturb_Holiday.ForeColor = System.Drawing.Color.Black
        Me.Btn_NotDisturb_Holiday.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_NotDisturb_Holiday.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_NotDisturb_Holiday.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_NotDisturb_Holiday.Image = CType(resources.GetObject("Btn_NotDisturb_Holiday.Image"), System.Drawing.Image)
        Me.Btn_NotDisturb_Holiday.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_NotDisturb_Holiday.Location = New System.Drawing.Point(201, 267)
        Me.Btn_NotDisturb_Holiday.Name = "Btn_NotDisturb_Holiday"
        Me.Btn_NotDisturb_Holiday.Size = New System.Drawing.Size(93, 82)
        Me.Btn_NotDisturb_Holiday.TabIndex = 11222
        Me.Btn_NotDisturb_Holiday.Text = "勿擾模式"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_NotDisturb_Holiday, "非交易時段停止所有簡訊通知與鈴聲提醒功能")
        '
        'Btn_Ring_Error
        '
        Me.Btn_Ring_Error.BorderRadius = 12
        Me.Btn_Ring_Error.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_Ring_Error.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Ring_Error.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Ring_Error.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Ring_Error.CheckedState.Image = CType(resources.GetObject("resource.Image12"), System.Drawing.Image)
        Me.Btn_Ring_Error.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Ring_Error.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Ring_Error.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Ring_Error.ForeColor = System.Drawing.Color.Black
        Me.Btn_Ring_Error.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Ring_Error.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Ring_Error.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Ring_Error.Image = CType(resources.GetObject("Btn_Ring_Error.Image"), System.Drawing.Image)
        Me.Btn_Ring_Error.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_Ring_Error.Location = New System.Drawing.Point(3, 355)
        Me.Btn_Ring_Error.Name = "Btn_Ring_Error"
        Me.Btn_Ring_Error.Size = New System.Drawing.Size(93, 82)
        Me.Btn_Ring_Error.TabIndex = 11220
        Me.Btn_Ring_Error.Text = "異常鈴聲"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_Ring_Error, "當偵測到部位與訊號不一致時，播放鈴聲提醒")
        Me.Btn_Ring_Error.Visible = False
        '
        'Btn_Ring_Deal
        '
        Me.Btn_Ring_Deal.BorderRadius = 12
        Me.Btn_Ring_Deal.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_Ring_Deal.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Ring_Deal.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Ring_Deal.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Ring_Deal.CheckedState.Image = CType(resources.GetObject("resource.Image13"), System.Drawing.Image)
        Me.Btn_Ring_Deal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Ring_Deal.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Ring_Deal.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Ring_Deal.ForeColor = System.Drawing.Color.Black
        Me.Btn_Ring_Deal.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Ring_Deal.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Ring_Deal.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Ring_Deal.Image = CType(resources.GetObject("Btn_Ring_Deal.Image"), System.Drawing.Image)
        Me.Btn_Ring_Deal.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_Ring_Deal.Location = New System.Drawing.Point(102, 355)
        Me.Btn_Ring_Deal.Name = "Btn_Ring_Deal"
        Me.Btn_Ring_Deal.Size = New System.Drawing.Size(93, 82)
        Me.Btn_Ring_Deal.TabIndex = 11221
        Me.Btn_Ring_Deal.Text = "成交鈴聲"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_Ring_Deal, "委託成交後撥放鈴聲提醒")
        Me.Btn_Ring_Deal.Visible = False
        '
        'Btn_Capacity
        '
        Me.Btn_Capacity.BorderRadius = 12
        Me.Btn_Capacity.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_Capacity.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Capacity.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Capacity.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Capacity.CheckedState.Image = CType(resources.GetObject("resource.Image14"), System.Drawing.Image)
        Me.Btn_Capacity.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Capacity.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Capacity.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Capacity.ForeColor = System.Drawing.Color.Black
        Me.Btn_Capacity.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Capacity.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_Capacity.HoverState.Image = CType(resources.GetObject("resource.Image15"), System.Drawing.Image)
        Me.Btn_Capacity.Image = CType(resources.GetObject("Btn_Capacity.Image"), System.Drawing.Image)
        Me.Btn_Capacity.ImageSize = New System.Drawing.Size(26, 26)
        Me.Btn_Capacity.Location = New System.Drawing.Point(201, 355)
        Me.Btn_Capacity.Name = "Btn_Capacity"
        Me.Btn_Capacity.Size = New System.Drawing.Size(93, 82)
        Me.Btn_Capacity.TabIndex = 11216
        Me.Btn_Capacity.Text = "容量偵測"
        Me.Btn_Capacity.Visible = False
        '
        'Btn_TotalStatusSwitch
        '
        Me.Btn_TotalStatusSwitch.BorderRadius = 12
        Me.Btn_TotalStatusSwitch.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_TotalStatusSwitch.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_TotalStatusSwitch.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_TotalStatusSwitch.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_TotalStatusSwitch.CheckedState.Image = CType(resources.GetObject("resource.Image16"), System.Drawing.Image)
        Me.Btn_TotalStatusSwitch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_TotalStatusSwitch.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_TotalStatusSwitch.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_TotalStatusSwitch.ForeColor = System.Drawing.Color.Black
        Me.Btn_TotalStatusSwitch.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_TotalStatusSwitch.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_TotalStatusSwitch.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_TotalStatusSwitch.Image = CType(resources.GetObject("Btn_TotalStatusSwitch.Image"), System.Drawing.Image)
        Me.Btn_TotalStatusSwitch.ImageSize = New System.Drawing.Size(26, 26)
        Me.Btn_TotalStatusSwitch.Location = New System.Drawing.Point(3, 443)
        Me.Btn_TotalStatusSwitch.Name = "Btn_TotalStatusSwitch"
        Me.Btn_TotalStatusSwitch.Size = New System.Drawing.Size(93, 82)
        Me.Btn_TotalStatusSwitch.TabIndex = 11224
        Me.Btn_TotalStatusSwitch.Text = "部位狀態顯示"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_TotalStatusSwitch, "顯示總部位狀態功能")
        '
        'Btn_Hide_SimulationSwitch
        '
        Me.Btn_Hide_SimulationSwitch.BorderRadius = 12
        Me.Btn_Hide_SimulationSwitch.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_Hide_SimulationSwitch.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Hide_SimulationSwitch.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Hide_SimulationSwitch.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Hide_SimulationSwitch.CheckedState.Image = My.Resources.Resources.toggle_fill
        Me.Btn_Hide_SimulationSwitch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Hide_SimulationSwitch.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Hide_SimulationSwitch.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Hide_SimulationSwitch.ForeColor = System.Drawing.Color.Black
        Me.Btn_Hide_SimulationSwitch.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Hide_SimulationSwitch.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Hide_SimulationSwitch.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Hide_SimulationSwitch.Image = CType(resources.GetObject("Btn_Hide_SimulationSwitch.Image"), System.Drawing.Image)
        Me.Btn_Hide_SimulationSwitch.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_Hide_SimulationSwitch.Location = New System.Drawing.Point(102, 443)
        Me.Btn_Hide_SimulationSwitch.Name = "Btn_Hide_SimulationSwitch"
        Me.Btn_Hide_SimulationSwitch.Size = New System.Drawing.Size(93, 82)
        Me.Btn_Hide_SimulationSwitch.TabIndex = 11225
        Me.Btn_Hide_SimulationSwitch.Text = "訊號包含模擬單"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_Hide_SimulationSwitch, "開啟計算模擬單功能")
        '
        'Guna2Elipse1
        '
        Me.Guna2Elipse1.BorderRadius = 18
        Me.Guna2Elipse1.TargetControl = Me
        '
        'Guna2HtmlToolTip1
        '
        Me.Guna2HtmlToolTip1.AllowLinksHandling = True
        Me.Guna2HtmlToolTip1.AutoPopDelay = 10000
        Me.Guna2HtmlToolTip1.InitialDelay = 200
        Me.Guna2HtmlToolTip1.MaximumSize = New System.Drawing.Size(0, 0)
        Me.Guna2HtmlToolTip1.ReshowDelay = 100
        '
        'NotificationPaint_Holiday
        '
        Me.NotificationPaint_Holiday.Alignment = Guna.UI2.WinForms.Enums.CustomContentAlignment.MiddleRight
        Me.NotificationPaint_Holiday.BorderColor = System.Drawing.Color.Transparent
        Me.NotificationPaint_Holiday.FillColor = System.Drawing.Color.Transparent
        Me.NotificationPaint_Holiday.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NotificationPaint_Holiday.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.NotificationPaint_Holiday.Location = New System.Drawing.Point(3, 61)
        Me.NotificationPaint_Holiday.Offset = New System.Drawing.Point(1, -3)
        Me.NotificationPaint_Holiday.Size = New System.Drawing.Size(89, 18)
        Me.NotificationPaint_Holiday.TargetControl = Me.Btn_NotDisturb_Holiday
        Me.NotificationPaint_Holiday.Text = "(非交易時段)"
        '
        'NotificationPaint_AutoSync
        '
        Me.NotificationPaint_AutoSync.Alignment = Guna.UI2.WinForms.Enums.CustomContentAlignment.MiddleRight
        Me.NotificationPaint_AutoSync.BorderColor = System.Drawing.Color.Transparent
        Me.NotificationPaint_AutoSync.FillColor = System.Drawing.Color.Transparent
        Me.NotificationPaint_AutoSync.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NotificationPaint_AutoSync.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.NotificationPaint_AutoSync.Location = New System.Drawing.Point(-2, 61)
        Me.NotificationPaint_AutoSync.Offset = New System.Drawing.Point(1, -3)
        Me.NotificationPaint_AutoSync.Size = New System.Drawing.Size(98, 18)
        Me.NotificationPaint_AutoSync.TargetControl = Me.Btn_AutoSync
        Me.NotificationPaint_AutoSync.Text = "(僅執行一次)"
        '
        'Guna2DragControl1
        '
        Me.Guna2DragControl1.ContainerControl = Me
        Me.Guna2DragControl1.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl1.TargetControl = Me.Guna2HtmlLabel40
        Me.Guna2DragControl1.TransparentWhileDrag = False
        '
        'Guna2DragControl2
        '
        Me.Guna2DragControl2.ContainerControl = Me
        Me.Guna2DragControl2.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl2.TargetControl = Me.Guna2Panel45
        Me.Guna2DragControl2.TransparentWhileDrag = False
        '
        'Btn_LoginOutNotice
        '
        Me.Btn_LoginOutNotice.BorderRadius = 12
        Me.Btn_LoginOutNotice.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_LoginOutNotice.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_LoginOutNotice.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_LoginOutNotice.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_LoginOutNotice.CheckedState.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.Btn_LoginOutNotice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_LoginOutNotice.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LoginOutNotice.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_LoginOutNotice.ForeColor = System.Drawing.Color.Black
        Me.Btn_LoginOutNotice.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LoginOutNotice.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_LoginOutNotice.HoverState.ForeColor = System.Drawing.Color.Black
        Me.Btn_LoginOutNotice.Image = CType(resources.GetObject("Btn_LoginOutNotice.Image"), System.Drawing.Image)
        Me.Btn_LoginOutNotice.ImageSize = New System.Drawing.Size(28, 28)
        Me.Btn_LoginOutNotice.Location = New System.Drawing.Point(201, 3)
        Me.Btn_LoginOutNotice.Name = "Btn_LoginOutNotice"
        Me.Btn_LoginOutNotice.Size = New System.Drawing.Size(93, 82)
        Me.Btn_LoginOutNotice.TabIndex = 11227
        Me.Btn_LoginOutNotice.Text = "登入登出通知"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_LoginOutNotice, "交易時段未開啟交易按紐，推播簡訊通知")
        '
        'CTShortCut
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(312, 395)
        Me.Controls.Add(Me.Guna2Panel38)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(312, 395)
        Me.MinimumSize = New System.Drawing.Size(312, 395)
        Me.Name = "CTShortCut"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "捷徑"
        Me.TopMost = True
        Me.Guna2Panel45.ResumeLayout(False)
        Me.Guna2Panel38.ResumeLayout(False)
        Me.FlowLayoutPanel_ShortCut.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents NotificationPaint_AutoTrading As Guna.UI2.WinForms.Guna2NotificationPaint
    Friend WithEvents Btn_Capacity As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents ImgBtn_Close As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Guna2Panel45 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2HtmlLabel40 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_AutoTrading As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_TradTimeNotice As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_AutoSync As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_NotDisturb As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_QtyErrorNotice As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Guna2VScrollBar_Shortcut As Guna.UI2.WinForms.Guna2VScrollBar
    Friend WithEvents Guna2Panel38 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents FlowLayoutPanel_ShortCut As FlowLayoutPanel
    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents Guna2HtmlToolTip1 As Guna.UI2.WinForms.Guna2HtmlToolTip
    Friend WithEvents Btn_StartTrading As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_StopTrading As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_winMin As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_Ring_Error As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_Ring_Deal As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_NotDisturb_Holiday As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents NotificationPaint_Holiday As Guna.UI2.WinForms.Guna2NotificationPaint
    Friend WithEvents NotificationPaint_AutoSync As Guna.UI2.WinForms.Guna2NotificationPaint
    Friend WithEvents Btn_StopDay As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Guna2DragControl1 As Guna.UI2.WinForms.Guna2DragControl
    Friend WithEvents Guna2DragControl2 As Guna.UI2.WinForms.Guna2DragControl
    Friend WithEvents Btn_TotalStatusSwitch As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_Hide_SimulationSwitch As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_LoginOutNotice As Guna.UI2.WinForms.Guna2TileButton
End Class

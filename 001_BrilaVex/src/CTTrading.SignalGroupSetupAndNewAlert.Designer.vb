Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart13()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        批量選取.Image = CType(resources.GetObject("批量選取.Image"), System.Drawing.Image)
        批量選取.Name = "批量選取"
        批量選取.Size = New System.Drawing.Size(241, 22)
        批量選取.Text = "【選取】批量選取"
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New System.Drawing.Size(238, 6)
        批量取消.Image = My.Resources.Resources.checkbox_blank_line
        批量取消.Name = "批量取消"
        批量取消.Size = New System.Drawing.Size(241, 22)
        批量取消.Text = "【取消】批量取消"
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New System.Drawing.Size(238, 6)
        單筆刪除.Image = My.Resources.Resources.delete_bin_2_fill
        單筆刪除.Name = "單筆刪除"
        單筆刪除.Size = New System.Drawing.Size(241, 22)
        單筆刪除.Text = "【刪除】選取刪除"
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        ToolStripSeparator7.Size = New System.Drawing.Size(238, 6)
        ToolStripSeparator8.Name = "ToolStripSeparator8"
        ToolStripSeparator8.Size = New System.Drawing.Size(238, 6)
        TV訊號同步.Image = CType(resources.GetObject("TV訊號同步.Image"), System.Drawing.Image)
        TV訊號同步.Name = "TV訊號同步"
        TV訊號同步.Size = New System.Drawing.Size(241, 22)
        TV訊號同步.Text = "【同步】TradingView訊號同步"
        Lab_List_SelectQty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Lab_List_SelectQty.AutoSize = False
        Lab_List_SelectQty.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Guna2Transition1.SetDecoration(Lab_List_SelectQty, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_List_SelectQty.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Lab_List_SelectQty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Lab_List_SelectQty.IsSelectionEnabled = False
        Lab_List_SelectQty.Location = New System.Drawing.Point(37, 102)
        Lab_List_SelectQty.Name = "Lab_List_SelectQty"
        Lab_List_SelectQty.Size = New System.Drawing.Size(397, 17)
        Lab_List_SelectQty.TabIndex = 11378
        Lab_List_SelectQty.Text = "選取"
        Lab_List_SelectQty.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Lab_List_SelectQty.Visible = False
        Btn_SignalSetup1_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_SignalSetup1_OK.AutoRoundedCorners = True
        Btn_SignalSetup1_OK.BackColor = System.Drawing.Color.Transparent
        Btn_SignalSetup1_OK.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SignalSetup1_OK.BorderRadius = 17
        Btn_SignalSetup1_OK.BorderThickness = 1
        Btn_SignalSetup1_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_SignalSetup1_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_SignalSetup1_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Btn_SignalSetup1_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Btn_SignalSetup1_OK.ForeColor = System.Drawing.Color.Black
        Btn_SignalSetup1_OK.Location = New System.Drawing.Point(801, 581)
        Btn_SignalSetup1_OK.Name = "Btn_SignalSetup1_OK"
        Btn_SignalSetup1_OK.ShadowDecoration.BorderRadius = 17
        Btn_SignalSetup1_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Btn_SignalSetup1_OK.ShadowDecoration.Depth = 12
        Btn_SignalSetup1_OK.ShadowDecoration.Enabled = True
        Btn_SignalSetup1_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Btn_SignalSetup1_OK.Size = New System.Drawing.Size(160, 36)
        Btn_SignalSetup1_OK.TabIndex = 11373
        Btn_SignalSetup1_OK.Text = "建立或加入群組"
        TB_SignalPath.BackColor = System.Drawing.Color.Transparent
        TB_SignalPath.BorderRadius = 6
        TB_SignalPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Guna2Transition1.SetDecoration(TB_SignalPath, Guna.UI2.AnimatorNS.DecorationType.None)
        TB_SignalPath.DefaultText = ""
        TB_SignalPath.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        TB_SignalPath.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        TB_SignalPath.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        TB_SignalPath.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        TB_SignalPath.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        TB_SignalPath.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        TB_SignalPath.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        TB_SignalPath.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        TB_SignalPath.IconRight = CType(resources.GetObject("TB_SignalPath.IconRight"), System.Drawing.Image)
        TB_SignalPath.IconRightOffset = New System.Drawing.Point(36, 0)
        TB_SignalPath.Location = New System.Drawing.Point(33, 36)
        TB_SignalPath.Name = "TB_SignalPath"
        TB_SignalPath.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        TB_SignalPath.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        TB_SignalPath.PlaceholderText = "點擊右方上傳Icon，選擇策略存放資料夾位置"
        TB_SignalPath.SelectedText = ""
        TB_SignalPath.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        TB_SignalPath.ShadowDecoration.Depth = 8
        TB_SignalPath.ShadowDecoration.Enabled = True
        TB_SignalPath.Size = New System.Drawing.Size(917, 40)
        TB_SignalPath.TabIndex = 11388
        TB_SignalPath.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        TB_SignalPath.TextOffset = New System.Drawing.Point(2, 0)
        訊號設定2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        訊號設定2.Controls.Add(Me.Guna2Panel29)
        訊號設定2.Controls.Add(Me.TabControl_群組建立條件)
        訊號設定2.Controls.Add(Me.Btn_SignalSetup2_Back)
        訊號設定2.Controls.Add(Me.Btn_SignalSetup2_OK)
        Guna2Transition1.SetDecoration(訊號設定2, Guna.UI2.AnimatorNS.DecorationType.None)
        訊號設定2.Location = New System.Drawing.Point(4, 5)
        訊號設定2.Name = "訊號設定2"
        訊號設定2.Padding = New System.Windows.Forms.Padding(3)
        訊號設定2.Size = New System.Drawing.Size(976, 623)
        訊號設定2.TabIndex = 1
        Guna2Panel29.AutoRoundedCorners = True
        Guna2Panel29.BackColor = System.Drawing.Color.Transparent
        Guna2Panel29.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Guna2Panel29.BorderRadius = 19
        Guna2Panel29.BorderThickness = 1
        Guna2Panel29.Controls.Add(Me.Btn_JoinGroup)
        Guna2Panel29.Controls.Add(Me.Btn_CreatGroup)
        Guna2Transition1.SetDecoration(Guna2Panel29, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel29.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Guna2Panel29.Location = New System.Drawing.Point(281, 161)
        Guna2Panel29.Name = "Guna2Panel29"
        Guna2Panel29.ShadowDecoration.BorderRadius = 19
        Guna2Panel29.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Guna2Panel29.ShadowDecoration.Depth = 12
        Guna2Panel29.ShadowDecoration.Enabled = True
        Guna2Panel29.Size = New System.Drawing.Size(386, 40)
        Guna2Panel29.TabIndex = 11399
        Btn_JoinGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Btn_JoinGroup.Animated = True
        Btn_JoinGroup.AutoRoundedCorners = True
        Btn_JoinGroup.BorderRadius = 16
        Btn_JoinGroup.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Btn_JoinGroup.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_JoinGroup.CheckedState.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Btn_JoinGroup.CheckedState.ForeColor = System.Drawing.Color.White
        Btn_JoinGroup.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_JoinGroup, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_JoinGroup.FillColor = System.Drawing.Color.Transparent
        Btn_JoinGroup.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Btn_JoinGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Btn_JoinGroup.Location = New System.Drawing.Point(194, 3)
        Btn_JoinGroup.Name = "Btn_JoinGroup"
        Btn_JoinGroup.Size = New System.Drawing.Size(188, 34)
        Btn_JoinGroup.TabIndex = 3
        Btn_JoinGroup.Text = "加入一個群組"
        Btn_JoinGroup.UseTransparentBackground = True
        Btn_CreatGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Btn_CreatGroup.Animated = True
        Btn_CreatGroup.AutoRoundedCorners = True
        Btn_CreatGroup.BorderRadius = 16
        Btn_CreatGroup.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Btn_CreatGroup.Checked = True
        Btn_CreatGroup.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_CreatGroup.CheckedState.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Btn_CreatGroup.CheckedState.ForeColor = System.Drawing.Color.White
        Btn_CreatGroup.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_CreatGroup, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_CreatGroup.FillColor = System.Drawing.Color.Transparent
        Btn_CreatGroup.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Btn_CreatGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Btn_CreatGroup.Location = New System.Drawing.Point(3, 3)
        Btn_CreatGroup.Name = "Btn_CreatGroup"
        Btn_CreatGroup.Size = New System.Drawing.Size(188, 34)
        Btn_CreatGroup.TabIndex = 1
        Btn_CreatGroup.Text = "創建一個群組"
        Btn_CreatGroup.UseTransparentBackground = True
        TabControl_群組建立條件.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        TabControl_群組建立條件.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        TabControl_群組建立條件.CloseBtnColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        TabControl_群組建立條件.Controls.Add(Me.建立群組)
        TabControl_群組建立條件.Controls.Add(Me.加入群組)
        Guna2Transition1.SetDecoration(TabControl_群組建立條件, Guna.UI2.AnimatorNS.DecorationType.None)
        TabControl_群組建立條件.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        TabControl_群組建立條件.HeadSelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        TabControl_群組建立條件.HeadSelectedBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        TabControl_群組建立條件.IsShowCloseBtn = False
        TabControl_群組建立條件.ItemSize = New System.Drawing.Size(0, 1)
        TabControl_群組建立條件.Location = New System.Drawing.Point(153, 272)
        TabControl_群組建立條件.Name = "TabControl_群組建立條件"
        TabControl_群組建立條件.SelectedIndex = 0
        TabControl_群組建立條件.Size = New System.Drawing.Size(640, 102)
        TabControl_群組建立條件.TabIndex = 11397
        TabControl_群組建立條件.UncloseTabIndexs = Nothing
        建立群組.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        建立群組.Controls.Add(Me.Guna2HtmlLabel16)
        建立群組.Controls.Add(Me.TB_CreateSingleGroupName)
        Guna2Transition1.SetDecoration(建立群組, Guna.UI2.AnimatorNS.DecorationType.None)
        建立群組.Location = New System.Drawing.Point(4, 5)
        建立群組.Name = "建立群組"
        建立群組.Padding = New System.Windows.Forms.Padding(3)
        建立群組.Size = New System.Drawing.Size(632, 93)
        建立群組.TabIndex = 0
        Guna2HtmlLabel16.AutoSize = False
        Guna2HtmlLabel16.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel16, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel16.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Guna2HtmlLabel16.IsSelectionEnabled = False
        Guna2HtmlLabel16.Location = New System.Drawing.Point(136, 12)
        Guna2HtmlLabel16.Name = "Guna2HtmlLabel16"
        Guna2HtmlLabel16.Size = New System.Drawing.Size(131, 18)
        Guna2HtmlLabel16.TabIndex = 11401
        Guna2HtmlLabel16.Text = "群組名稱*"
        Guna2HtmlLabel16.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        TB_CreateSingleGroupName.AutoRoundedCorners = True
        TB_CreateSingleGroupName.BackColor = System.Drawing.Color.Transparent
        TB_CreateSingleGroupName.BorderRadius = 19
        TB_CreateSingleGroupName.Cursor = System.Windows.Forms.Cursors.IBeam
        Guna2Transition1.SetDecoration(TB_CreateSingleGroupName, Guna.UI2.AnimatorNS.DecorationType.None)
        TB_CreateSingleGroupName.DefaultText = ""
        TB_CreateSingleGroupName.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        TB_CreateSingleGroupName.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        TB_CreateSingleGroupName.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        TB_CreateSingleGroupName.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        TB_CreateSingleGroupName.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        TB_CreateSingleGroupName.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        TB_CreateSingleGroupName.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        TB_CreateSingleGroupName.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        TB_CreateSingleGroupName.Location = New System.Drawing.Point(124, 32)
        TB_CreateSingleGroupName.Name = "TB_CreateSingleGroupName"
        TB_CreateSingleGroupName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        TB_CreateSingleGroupName.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        TB_CreateSingleGroupName.PlaceholderText = "策略群組名稱，請勿包含空格或特殊符號。"
        TB_CreateSingleGroupName.SelectedText = ""
        TB_CreateSingleGroupName.ShadowDecoration.BorderRadius = 19
        TB_CreateSingleGroupName.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        TB_CreateSingleGroupName.ShadowDecoration.Depth = 8
        TB_CreateSingleGroupName.ShadowDecoration.Enabled = True
        TB_CreateSingleGroupName.Size = New System.Drawing.Size(386, 40)
        TB_CreateSingleGroupName.TabIndex = 11394
        TB_CreateSingleGroupName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        TB_CreateSingleGroupName.TextOffset = New System.Drawing.Point(2, 0)
        加入群組.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        加入群組.Controls.Add(Me.Guna2HtmlLabel24)
        加入群組.Controls.Add(Me.Cmb_StrategyGroup)
        Guna2Transition1.SetDecoration(加入群組, Guna.UI2.AnimatorNS.DecorationType.None)
        加入群組.Location = New System.Drawing.Point(4, 5)
        加入群組.Name = "加入群組"
        加入群組.Padding = New System.Windows.Forms.Padding(3)
        加入群組.Size = New System.Drawing.Size(632, 93)
        加入群組.TabIndex = 1
        Guna2HtmlLabel24.AutoSize = False
        Guna2HtmlLabel24.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel24, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel24.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Guna2HtmlLabel24.IsSelectionEnabled = False
        Guna2HtmlLabel24.Location = New System.Drawing.Point(136, 12)
        Guna2HtmlLabel24.Name = "Guna2HtmlLabel24"
        Guna2HtmlLabel24.Size = New System.Drawing.Size(131, 18)
        Guna2HtmlLabel24.TabIndex = 11403
        Guna2HtmlLabel24.Text = "選擇群組*"
        Guna2HtmlLabel24.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Cmb_StrategyGroup.Animated = True
        Cmb_StrategyGroup.AutoRoundedCorners = True
        Cmb_StrategyGroup.BackColor = System.Drawing.Color.Transparent
        Cmb_StrategyGroup.BorderColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(223, Byte), Integer))
        Cmb_StrategyGroup.BorderRadius = 19
        Guna2Transition1.SetDecoration(Cmb_StrategyGroup, Guna.UI2.AnimatorNS.DecorationType.None)
        Cmb_StrategyGroup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Cmb_StrategyGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Cmb_StrategyGroup.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Cmb_StrategyGroup.FocusedColor = System.Drawing.Color.Empty
        Cmb_StrategyGroup.FocusedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Cmb_StrategyGroup.FocusedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Cmb_StrategyGroup.FocusedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Cmb_StrategyGroup.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Cmb_StrategyGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Cmb_StrategyGroup.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Cmb_StrategyGroup.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Cmb_StrategyGroup.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Cmb_StrategyGroup.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Cmb_StrategyGroup.ItemHeight = 34
        Cmb_StrategyGroup.Items.AddRange(New Object() {"22", "222"})
        Cmb_StrategyGroup.ItemsAppearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Cmb_StrategyGroup.ItemsAppearance.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Cmb_StrategyGroup.ItemsAppearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Cmb_StrategyGroup.ItemsAppearance.SelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Cmb_StrategyGroup.ItemsAppearance.SelectedFont = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Cmb_StrategyGroup.ItemsAppearance.SelectedForeColor = System.Drawing.Color.White
        Cmb_StrategyGroup.Location = New System.Drawing.Point(124, 32)
        Cmb_StrategyGroup.Name = "Cmb_StrategyGroup"
        Cmb_StrategyGroup.ShadowDecoration.BorderRadius = 19
        Cmb_StrategyGroup.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Cmb_StrategyGroup.ShadowDecoration.Depth = 8
        Cmb_StrategyGroup.ShadowDecoration.Enabled = True
        Cmb_StrategyGroup.Size = New System.Drawing.Size(386, 40)
        Cmb_StrategyGroup.TabIndex = 11398
        Cmb_StrategyGroup.TextOffset = New System.Drawing.Point(8, 0)
        Btn_SignalSetup2_Back.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_SignalSetup2_Back.AutoRoundedCorners = True
        Btn_SignalSetup2_Back.BackColor = System.Drawing.Color.Transparent
        Btn_SignalSetup2_Back.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SignalSetup2_Back.BorderRadius = 17
        Btn_SignalSetup2_Back.BorderThickness = 1
        Btn_SignalSetup2_Back.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_SignalSetup2_Back, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_SignalSetup2_Back.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Btn_SignalSetup2_Back.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Btn_SignalSetup2_Back.ForeColor = System.Drawing.Color.Black
        Btn_SignalSetup2_Back.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_SignalSetup2_Back.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SignalSetup2_Back.Location = New System.Drawing.Point(801, 581)
        Btn_SignalSetup2_Back.Name = "Btn_SignalSetup2_Back"
        Btn_SignalSetup2_Back.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_SignalSetup2_Back.ShadowDecoration.BorderRadius = 17
        Btn_SignalSetup2_Back.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SignalSetup2_Back.ShadowDecoration.Enabled = True
        Btn_SignalSetup2_Back.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Btn_SignalSetup2_Back.Size = New System.Drawing.Size(160, 36)
        Btn_SignalSetup2_Back.TabIndex = 11393
        Btn_SignalSetup2_Back.Text = "回上一頁"
        Btn_SignalSetup2_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_SignalSetup2_OK.AutoRoundedCorners = True
        Btn_SignalSetup2_OK.BackColor = System.Drawing.Color.Transparent
        Btn_SignalSetup2_OK.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SignalSetup2_OK.BorderRadius = 17
        Btn_SignalSetup2_OK.BorderThickness = 1
        Btn_SignalSetup2_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_SignalSetup2_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_SignalSetup2_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SignalSetup2_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Btn_SignalSetup2_OK.ForeColor = System.Drawing.Color.White
        Btn_SignalSetup2_OK.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SignalSetup2_OK.Location = New System.Drawing.Point(635, 581)
        Btn_SignalSetup2_OK.Name = "Btn_SignalSetup2_OK"
        Btn_SignalSetup2_OK.ShadowDecoration.BorderRadius = 17
        Btn_SignalSetup2_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SignalSetup2_OK.ShadowDecoration.Enabled = True
        Btn_SignalSetup2_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Btn_SignalSetup2_OK.Size = New System.Drawing.Size(160, 36)
        Btn_SignalSetup2_OK.TabIndex = 11392
        Btn_SignalSetup2_OK.Text = "建立群組"
        設定完畢.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        設定完畢.Controls.Add(Me.Btn_NextWork)
        設定完畢.Controls.Add(Me.Btn_SignalSetup_Leave)
        設定完畢.Controls.Add(Me.Lab_Strategy_CreateOK)
        設定完畢.Controls.Add(Me.Guna2CirclePictureBox16)
        Guna2Transition1.SetDecoration(設定完畢, Guna.UI2.AnimatorNS.DecorationType.None)
        設定完畢.Location = New System.Drawing.Point(4, 5)
        設定完畢.Name = "設定完畢"
        設定完畢.Size = New System.Drawing.Size(976, 623)
        設定完畢.TabIndex = 3
        Btn_NextWork.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_NextWork.AutoRoundedCorners = True
        Btn_NextWork.BackColor = System.Drawing.Color.Transparent
        Btn_NextWork.BorderRadius = 17
        Btn_NextWork.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_NextWork, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_NextWork.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_NextWork.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Btn_NextWork.ForeColor = System.Drawing.Color.White
        Btn_NextWork.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_NextWork.Location = New System.Drawing.Point(635, 581)
        Btn_NextWork.Name = "Btn_NextWork"
        Btn_NextWork.ShadowDecoration.BorderRadius = 17
        Btn_NextWork.ShadowDecoration.Enabled = True
        Btn_NextWork.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Btn_NextWork.Size = New System.Drawing.Size(160, 36)
        Btn_NextWork.TabIndex = 11409
        Btn_NextWork.Text = "設定下一筆"
        Btn_SignalSetup_Leave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_SignalSetup_Leave.AutoRoundedCorners = True
        Btn_SignalSetup_Leave.BackColor = System.Drawing.Color.Transparent
        Btn_SignalSetup_Leave.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SignalSetup_Leave.BorderRadius = 17
        Btn_SignalSetup_Leave.BorderThickness = 1
        Btn_SignalSetup_Leave.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_SignalSetup_Leave, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_SignalSetup_Leave.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Btn_SignalSetup_Leave.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Btn_SignalSetup_Leave.ForeColor = System.Drawing.Color.Black
        Btn_SignalSetup_Leave.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_SignalSetup_Leave.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SignalSetup_Leave.Location = New System.Drawing.Point(801, 581)
        Btn_SignalSetup_Leave.Name = "Btn_SignalSetup_Leave"
        Btn_SignalSetup_Leave.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_SignalSetup_Leave.ShadowDecoration.BorderRadius = 17
        Btn_SignalSetup_Leave.ShadowDecoration.Enabled = True
        Btn_SignalSetup_Leave.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Btn_SignalSetup_Leave.Size = New System.Drawing.Size(160, 36)
        Btn_SignalSetup_Leave.TabIndex = 11408
        Btn_SignalSetup_Leave.Text = "返回首頁"
        Lab_Strategy_CreateOK.AutoSize = False
        Lab_Strategy_CreateOK.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Lab_Strategy_CreateOK, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_Strategy_CreateOK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Lab_Strategy_CreateOK.ForeColor = System.Drawing.Color.Black
        Lab_Strategy_CreateOK.IsSelectionEnabled = False
        Lab_Strategy_CreateOK.Location = New System.Drawing.Point(270, 380)
        Lab_Strategy_CreateOK.Name = "Lab_Strategy_CreateOK"
        Lab_Strategy_CreateOK.Size = New System.Drawing.Size(416, 17)
        Lab_Strategy_CreateOK.TabIndex = 11407
        Lab_Strategy_CreateOK.Text = "你已成功創建了一個投資組合訊號完畢 !"
        Lab_Strategy_CreateOK.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Lab_Strategy_CreateOK.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Guna2CirclePictureBox16.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Guna2CirclePictureBox16, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2CirclePictureBox16.FillColor = System.Drawing.Color.Transparent
        Guna2CirclePictureBox16.Image = CType(resources.GetObject("Guna2CirclePictureBox16.Image"), System.Drawing.Image)
        Guna2CirclePictureBox16.ImageRotate = 0!
        Guna2CirclePictureBox16.Location = New System.Drawing.Point(380, 111)
        Guna2CirclePictureBox16.Name = "Guna2CirclePictureBox16"
        Guna2CirclePictureBox16.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Guna2CirclePictureBox16.ShadowDecoration.Depth = 14
        Guna2CirclePictureBox16.ShadowDecoration.Enabled = True
        Guna2CirclePictureBox16.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Guna2CirclePictureBox16.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Guna2CirclePictureBox16.Size = New System.Drawing.Size(198, 198)
        Guna2CirclePictureBox16.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Guna2CirclePictureBox16.TabIndex = 11406
        Guna2CirclePictureBox16.TabStop = False
        ProgressBar_Load.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ProgressBar_Load.BorderRadius = 4
        Guna2Transition1.SetDecoration(ProgressBar_Load, Guna.UI2.AnimatorNS.DecorationType.None)
        ProgressBar_Load.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        ProgressBar_Load.Location = New System.Drawing.Point(24, 5)
        ProgressBar_Load.Name = "ProgressBar_Load"
        ProgressBar_Load.ProgressBrushMode = Guna.UI2.WinForms.Enums.BrushMode.Gradient
        ProgressBar_Load.ProgressColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        ProgressBar_Load.ProgressColor2 = System.Drawing.Color.Goldenrod
        ProgressBar_Load.Size = New System.Drawing.Size(968, 10)
        ProgressBar_Load.TabIndex = 11377
        ProgressBar_Load.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        ProgressBar_Load.Value = 100
        ProgressBar_Load.Visible = False
        Guna2ImageButton28.BackColor = System.Drawing.Color.Transparent
        Guna2ImageButton28.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Guna2ImageButton28.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Guna2ImageButton28, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2ImageButton28.HoverState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Vertical
        Guna2ImageButton28.HoverState.ImageRotate = 4.0!
        Guna2ImageButton28.HoverState.ImageSize = New System.Drawing.Size(18, 18)
        Guna2ImageButton28.Image = My.Resources.Resources.error_warning_line_24_g
        Guna2ImageButton28.ImageOffset = New System.Drawing.Point(0, 0)
        Guna2ImageButton28.ImageRotate = 0!
        Guna2ImageButton28.ImageSize = New System.Drawing.Size(16, 16)
        Guna2ImageButton28.Location = New System.Drawing.Point(54, 6)
        Guna2ImageButton28.Name = "Guna2ImageButton28"
        Guna2ImageButton28.PressedState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Horizontal
        Guna2ImageButton28.PressedState.ImageRotate = 22.0!
        Guna2ImageButton28.PressedState.ImageSize = New System.Drawing.Size(22, 22)
        Guna2ImageButton28.Size = New System.Drawing.Size(18, 18)
        Guna2ImageButton28.TabIndex = 11499
        Guna2HtmlToolTip1.SetToolTip(Guna2ImageButton28, "點擊説明")
        新增快訊.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        新增快訊.Controls.Add(Me.Guna2Button3)
        新增快訊.Controls.Add(Me.Guna2Panel41)
        新增快訊.Controls.Add(Me.Guna2HtmlLabel39)
        新增快訊.Controls.Add(Me.UpDown_OrderMax)
        新增快訊.Controls.Add(Me.Guna2HtmlLabel43)
        新增快訊.Controls.Add(Me.Label35)
        新增快訊.Controls.Add(Me.Btn_TV_BackPage)
        Guna2Transition1.SetDecoration(新增快訊, Guna.UI2.AnimatorNS.DecorationType.None)
        新增快訊.Location = New System.Drawing.Point(4, 54)
        新增快訊.Name = "新增快訊"
        新增快訊.Size = New System.Drawing.Size(192, 42)
        新增快訊.TabIndex = 7
        Guna2Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Guna2Button3.AutoRoundedCorners = True
        Guna2Button3.BackColor = System.Drawing.Color.Transparent
        Guna2Button3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Guna2Button3.BorderRadius = 17
        Guna2Button3.BorderThickness = 1
        Guna2Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Guna2Button3, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Button3.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Guna2Button3.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Guna2Button3.ForeColor = System.Drawing.Color.Black
        Guna2Button3.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Guna2Button3.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Guna2Button3.Location = New System.Drawing.Point(54, 672)
        Guna2Button3.Name = "Guna2Button3"
        Guna2Button3.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Guna2Button3.ShadowDecoration.BorderRadius = 17
        Guna2Button3.ShadowDecoration.Enabled = True
        Guna2Button3.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Guna2Button3.Size = New System.Drawing.Size(124, 36)
        Guna2Button3.TabIndex = 11394
        Guna2Button3.Text = "回上一頁"
        Guna2Button3.Visible = False
        Guna2Panel41.BackColor = System.Drawing.Color.Transparent
        Guna2Panel41.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Guna2Panel41.BorderRadius = 22
        Guna2Panel41.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Guna2Panel41.BorderThickness = 3
        Guna2Panel41.Controls.Add(Me.Guna2HtmlLabel41)
        Guna2Panel41.Controls.Add(Me.Tb_StSymb)
        Guna2Panel41.Controls.Add(Me.Guna2HtmlLabel42)
        Guna2Panel41.Controls.Add(Me.UpDown_OrderQty)
        Guna2Panel41.Controls.Add(Me.Guna2HtmlLabel44)
        Guna2Panel41.Controls.Add(Me.Guna2ImageButton13)
        Guna2Panel41.Controls.Add(Me.Label36)
        Guna2Panel41.Controls.Add(Me.Btn_CreateTVsignal)
        Guna2Panel41.Controls.Add(Me.Tb_StName)
        Guna2Panel41.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(91, Byte), Integer))
        Guna2Transition1.SetDecoration(Guna2Panel41, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel41.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Guna2Panel41.Location = New System.Drawing.Point(300, 152)
        Guna2Panel41.Margin = New System.Windows.Forms.Padding(0)
        Guna2Panel41.Name = "Guna2Panel41"
        Guna2Panel41.ShadowDecoration.BorderRadius = 25
        Guna2Panel41.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Guna2Panel41.Size = New System.Drawing.Size(424, 460)
        Guna2Panel41.TabIndex = 11323
        Guna2HtmlLabel41.AutoSize = False
        Guna2HtmlLabel41.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel41, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel41.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel41.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Guna2HtmlLabel41.IsSelectionEnabled = False
        Guna2HtmlLabel41.Location = New System.Drawing.Point(25, 196)
        Guna2HtmlLabel41.Name = "Guna2HtmlLabel41"
        Guna2HtmlLabel41.Size = New System.Drawing.Size(110, 16)
        Guna2HtmlLabel41.TabIndex = 11400
        Guna2HtmlLabel41.Text = "交易商品*"
        Guna2HtmlToolTip1.SetToolTip(Guna2HtmlLabel41, "中英文皆可")
        Tb_StSymb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Tb_StSymb.BorderRadius = 6
        Tb_StSymb.Cursor = System.Windows.Forms.Cursors.IBeam
        Guna2Transition1.SetDecoration(Tb_StSymb, Guna.UI2.AnimatorNS.DecorationType.None)
        Tb_StSymb.DefaultText = ""
        Tb_StSymb.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Tb_StSymb.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Tb_StSymb.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Tb_StSymb.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Tb_StSymb.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Tb_StSymb.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Tb_StSymb.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Tb_StSymb.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Tb_StSymb.IconRightOffset = New System.Drawing.Point(6, 0)
        Tb_StSymb.Location = New System.Drawing.Point(25, 218)
        Tb_StSymb.Name = "Tb_StSymb"
        Tb_StSymb.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Tb_StSymb.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Tb_StSymb.PlaceholderText = ""
        Tb_StSymb.SelectedText = ""
        Tb_StSymb.Size = New System.Drawing.Size(370, 40)
        Tb_StSymb.TabIndex = 11399
        Tb_StSymb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Tb_StSymb.TextOffset = New System.Drawing.Point(2, 0)
        Guna2HtmlLabel42.AutoSize = False
        Guna2HtmlLabel42.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel42, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel42.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel42.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Guna2HtmlLabel42.IsSelectionEnabled = False
        Guna2HtmlLabel42.Location = New System.Drawing.Point(25, 285)
        Guna2HtmlLabel42.Name = "Guna2HtmlLabel42"
        Guna2HtmlLabel42.Size = New System.Drawing.Size(110, 16)
        Guna2HtmlLabel42.TabIndex = 11398
        Guna2HtmlLabel42.Text = "目前持倉口數"
        Guna2HtmlToolTip1.SetToolTip(Guna2HtmlLabel42, "目前持倉口數： 填寫 TV 策略的當前口數，多單1口填入1，空單1口填入-1")
        UpDown_OrderQty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        UpDown_OrderQty.BackColor = System.Drawing.Color.Transparent
        UpDown_OrderQty.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        UpDown_OrderQty.BorderRadius = 6
        UpDown_OrderQty.Cursor = System.Windows.Forms.Cursors.IBeam
        Guna2Transition1.SetDecoration(UpDown_OrderQty, Guna.UI2.AnimatorNS.DecorationType.None)
        UpDown_OrderQty.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        UpDown_OrderQty.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        UpDown_OrderQty.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        UpDown_OrderQty.DisabledState.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer))
        UpDown_OrderQty.DisabledState.UpDownButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer))
        UpDown_OrderQty.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        UpDown_OrderQty.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        UpDown_OrderQty.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        UpDown_OrderQty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        UpDown_OrderQty.ImeMode = System.Windows.Forms.ImeMode.Disable
        UpDown_OrderQty.Location = New System.Drawing.Point(25, 307)
        UpDown_OrderQty.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        UpDown_OrderQty.Minimum = New Decimal(New Integer() {99, 0, 0, -2147483648})
        UpDown_OrderQty.Name = "UpDown_OrderQty"
        UpDown_OrderQty.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        UpDown_OrderQty.Size = New System.Drawing.Size(370, 40)
        UpDown_OrderQty.TabIndex = 11397
        UpDown_OrderQty.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        UpDown_OrderQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Guna2HtmlLabel44.AutoSize = False
        Guna2HtmlLabel44.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel44, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel44.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel44.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Guna2HtmlLabel44.IsSelectionEnabled = False
        Guna2HtmlLabel44.Location = New System.Drawing.Point(25, 107)
        Guna2HtmlLabel44.Name = "Guna2HtmlLabel44"
        Guna2HtmlLabel44.Size = New System.Drawing.Size(110, 16)
        Guna2HtmlLabel44.TabIndex = 11394
        Guna2HtmlLabel44.Text = "策略名稱*"
        Guna2HtmlToolTip1.SetToolTip(Guna2HtmlLabel44, "策略名稱不可重複!")
        Guna2ImageButton13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Guna2ImageButton13.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Guna2Transition1.SetDecoration(Guna2ImageButton13, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2ImageButton13.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Guna2ImageButton13.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Guna2ImageButton13.Image = CType(resources.GetObject("Guna2ImageButton13.Image"), System.Drawing.Image)
        Guna2ImageButton13.ImageOffset = New System.Drawing.Point(0, 0)
        Guna2ImageButton13.ImageRotate = 0!
        Guna2ImageButton13.ImageSize = New System.Drawing.Size(48, 48)
        Guna2ImageButton13.Location = New System.Drawing.Point(135, 10)
        Guna2ImageButton13.Name = "Guna2ImageButton13"
        Guna2ImageButton13.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Guna2ImageButton13.Size = New System.Drawing.Size(158, 59)
        Guna2ImageButton13.TabIndex = 11391
        Guna2ImageButton13.UseTransparentBackground = True
        Label36.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Guna2Transition1.SetDecoration(Label36, Guna.UI2.AnimatorNS.DecorationType.None)
        Label36.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Label36.ForeColor = System.Drawing.Color.Black
        Label36.Location = New System.Drawing.Point(4, 67)
        Label36.Name = "Label36"
        Label36.Size = New System.Drawing.Size(419, 26)
        Label36.TabIndex = 11389
        Label36.Text = "建立TradingView快訊"
        Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Btn_CreateTVsignal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_CreateTVsignal.AutoRoundedCorners = True
        Btn_CreateTVsignal.BackColor = System.Drawing.Color.Transparent
        Btn_CreateTVsignal.BorderRadius = 20
        Btn_CreateTVsignal.CheckedState.FillColor = System.Drawing.Color.Transparent
        Btn_CreateTVsignal.CheckedState.ForeColor = System.Drawing.Color.White
        Btn_CreateTVsignal.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_CreateTVsignal, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_CreateTVsignal.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
    End Sub
End Class

Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        Guna2Transition1.SetDecoration(Me.Cmb_Search, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Cmb_Search.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Cmb_Search.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Search.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Cmb_Search.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Search.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Search.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Cmb_Search.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Cmb_Search.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Search.ItemHeight = 22
        Me.Cmb_Search.Items.AddRange(New Object() {"商品", "群組", "日誌"})
        Me.Cmb_Search.ItemsAppearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Cmb_Search.ItemsAppearance.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Search.ItemsAppearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Cmb_Search.ItemsAppearance.SelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Cmb_Search.ItemsAppearance.SelectedFont = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Search.ItemsAppearance.SelectedForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Cmb_Search.Location = New System.Drawing.Point(36, 16)
        Me.Cmb_Search.MaximumSize = New System.Drawing.Size(81, 0)
        Me.Cmb_Search.MinimumSize = New System.Drawing.Size(81, 0)
        Me.Cmb_Search.Name = "Cmb_Search"
        Me.Cmb_Search.Size = New System.Drawing.Size(81, 28)
        Me.Cmb_Search.StartIndex = 0
        Me.Cmb_Search.TabIndex = 753
        Me.Cmb_Search.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Guna2VSeparator1
        '
        Me.Guna2VSeparator1.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Me.Guna2VSeparator1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VSeparator1.FillColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.Guna2VSeparator1.Location = New System.Drawing.Point(117, 20)
        Me.Guna2VSeparator1.Name = "Guna2VSeparator1"
        Me.Guna2VSeparator1.Size = New System.Drawing.Size(10, 22)
        Me.Guna2VSeparator1.TabIndex = 754
        '
        'TB_SerachStrategy
        '
        Me.TB_SerachStrategy.BackColor = System.Drawing.Color.Transparent
        Me.TB_SerachStrategy.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_SerachStrategy.Cursor = System.Windows.Forms.Cursors.IBeam
        Guna2Transition1.SetDecoration(Me.TB_SerachStrategy, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_SerachStrategy.DefaultText = ""
        Me.TB_SerachStrategy.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_SerachStrategy.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_SerachStrategy.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SerachStrategy.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SerachStrategy.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_SerachStrategy.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_SerachStrategy.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        Me.TB_SerachStrategy.ForeColor = System.Drawing.Color.Black
        Me.TB_SerachStrategy.HideSelection = False
        Me.TB_SerachStrategy.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_SerachStrategy.IconLeft = CType(resources.GetObject("TB_SerachStrategy.IconLeft"), System.Drawing.Image)
        Me.TB_SerachStrategy.IconLeftCursor = System.Windows.Forms.Cursors.Hand
        Me.TB_SerachStrategy.IconRightCursor = System.Windows.Forms.Cursors.Hand
        Me.TB_SerachStrategy.Location = New System.Drawing.Point(7, 14)
        Me.TB_SerachStrategy.MaximumSize = New System.Drawing.Size(311, 32)
        Me.TB_SerachStrategy.MinimumSize = New System.Drawing.Size(311, 32)
        Me.TB_SerachStrategy.Name = "TB_SerachStrategy"
        Me.TB_SerachStrategy.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_SerachStrategy.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.TB_SerachStrategy.PlaceholderText = "搜索關鍵字"
        Me.TB_SerachStrategy.SelectedText = ""
        Me.TB_SerachStrategy.ShadowDecoration.Depth = 25
        Me.TB_SerachStrategy.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 2, 4, 4)
        Me.TB_SerachStrategy.Size = New System.Drawing.Size(311, 32)
        Me.TB_SerachStrategy.TabIndex = 752
        Me.TB_SerachStrategy.TextOffset = New System.Drawing.Point(99, 0)
        '
        'Btn_ShortCut
        '
        Me.Btn_ShortCut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_ShortCut.CheckedState.Image = CType(resources.GetObject("resource.Image36"), System.Drawing.Image)
        Me.Btn_ShortCut.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Me.Btn_ShortCut, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_ShortCut.FillColor = System.Drawing.Color.Transparent
        Me.Btn_ShortCut.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_ShortCut.ForeColor = System.Drawing.Color.White
        Me.Btn_ShortCut.Image = CType(resources.GetObject("Btn_ShortCut.Image"), System.Drawing.Image)
        Me.Btn_ShortCut.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_ShortCut.ImageOffset = New System.Drawing.Point(1, 1)
        Me.Btn_ShortCut.Location = New System.Drawing.Point(986, 7)
        Me.Btn_ShortCut.Name = "Btn_ShortCut"
        Me.Btn_ShortCut.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_ShortCut.Size = New System.Drawing.Size(42, 42)
        Me.Btn_ShortCut.TabIndex = 25
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_ShortCut, "more...")
        Me.Btn_ShortCut.UseTransparentBackground = True
        '
        'Btn_Msg
        '
        Me.Btn_Msg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Msg.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Me.Btn_Msg, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Msg.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Msg.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_Msg.ForeColor = System.Drawing.Color.White
        Me.Btn_Msg.Image = CType(resources.GetObject("Btn_Msg.Image"), System.Drawing.Image)
        Me.Btn_Msg.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Msg.ImageOffset = New System.Drawing.Point(1, 1)
        Me.Btn_Msg.Location = New System.Drawing.Point(848, 7)
        Me.Btn_Msg.Name = "Btn_Msg"
        Me.Btn_Msg.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_Msg.Size = New System.Drawing.Size(42, 42)
        Me.Btn_Msg.TabIndex = 5
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_Msg, "成交通知")
        Me.Btn_Msg.UseTransparentBackground = True
        '
        'Btn_Notice
        '
        Me.Btn_Notice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Notice.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Me.Btn_Notice, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Notice.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Notice.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_Notice.ForeColor = System.Drawing.Color.White
        Me.Btn_Notice.Image = CType(resources.GetObject("Btn_Notice.Image"), System.Drawing.Image)
        Me.Btn_Notice.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Notice.ImageOffset = New System.Drawing.Point(1, 1)
        Me.Btn_Notice.Location = New System.Drawing.Point(894, 7)
        Me.Btn_Notice.Name = "Btn_Notice"
        Me.Btn_Notice.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_Notice.Size = New System.Drawing.Size(42, 42)
        Me.Btn_Notice.TabIndex = 4
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_Notice, "異常通知")
        Me.Btn_Notice.UseTransparentBackground = True
        '
        'Btn_Close
        '
        Me.Btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Close.CheckedState.Image = CType(resources.GetObject("resource.Image37"), System.Drawing.Image)
        Me.Btn_Close.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Me.Btn_Close, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Close.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Close.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_Close.ForeColor = System.Drawing.Color.White
        Me.Btn_Close.Image = CType(resources.GetObject("Btn_Close.Image"), System.Drawing.Image)
        Me.Btn_Close.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Close.ImageOffset = New System.Drawing.Point(1, 1)
        Me.Btn_Close.Location = New System.Drawing.Point(940, 7)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_Close.Size = New System.Drawing.Size(42, 42)
        Me.Btn_Close.TabIndex = 3
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_Close, "左鍵 : 登出 | 右鍵 : 最小化")
        Me.Btn_Close.UseTransparentBackground = True
        '
        'Elipse1
        '
        Me.Elipse1.BorderRadius = 30
        Me.Elipse1.TargetControl = Me
        '
        'pnHome
        '
        Me.pnHome.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.pnHome.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.pnHome.BorderRadius = 22
        Me.pnHome.BorderThickness = 2
        Me.pnHome.Controls.Add(Me.pnBody)
        Me.pnHome.Controls.Add(Me.pnMenu)
        Guna2Transition1.SetDecoration(Me.pnHome, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.pnHome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnHome.Location = New System.Drawing.Point(0, 0)
        Me.pnHome.Name = "pnHome"
        Me.pnHome.Size = New System.Drawing.Size(1280, 800)
        Me.pnHome.TabIndex = 0
        '
        'pnBody
        '
        Me.pnBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnBody.BackColor = System.Drawing.Color.Transparent
        Me.pnBody.BorderRadius = 20
        Me.pnBody.Controls.Add(Me.pnBody_IM)
        Me.pnBody.Controls.Add(Me.pnHeader)
        Guna2Transition1.SetDecoration(Me.pnBody, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.pnBody.Location = New System.Drawing.Point(237, 3)
        Me.pnBody.Name = "pnBody"
        Me.pnBody.Size = New System.Drawing.Size(1040, 794)
        Me.pnBody.TabIndex = 4
        Me.pnBody.UseTransparentBackground = True
        '
        'pnBody_IM
        '
        Me.pnBody_IM.BorderRadius = 19
        Me.pnBody_IM.Controls.Add(Me.TabControl_Home)
        Me.pnBody_IM.CustomizableEdges.BottomLeft = False
        Me.pnBody_IM.CustomizableEdges.TopLeft = False
        Me.pnBody_IM.CustomizableEdges.TopRight = False
        Guna2Transition1.SetDecoration(Me.pnBody_IM, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.pnBody_IM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnBody_IM.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnBody_IM.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pnBody_IM.Location = New System.Drawing.Point(0, 54)
        Me.pnBody_IM.Name = "pnBody_IM"
        Me.pnBody_IM.Size = New System.Drawing.Size(1040, 740)
        Me.pnBody_IM.TabIndex = 7
        '
        'TabControl_Home
        '
        Me.TabControl_Home.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl_Home.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControl_Home.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControl_Home.CloseBtnColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControl_Home.Controls.Add(Me.首頁)
        Me.TabControl_Home.Controls.Add(Me.日誌)
        Me.TabControl_Home.Controls.Add(Me.設定)
        Me.TabControl_Home.Controls.Add(Me.版本)
        Me.TabControl_Home.Controls.Add(Me.淨值)
        Me.TabControl_Home.Controls.Add(Me.策略)
        Me.TabControl_Home.Controls.Add(Me.新增快訊)
        Guna2Transition1.SetDecoration(Me.TabControl_Home, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TabControl_Home.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TabControl_Home.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControl_Home.HeadSelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControl_Home.HeadSelectedBorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControl_Home.IsShowCloseBtn = False
        Me.TabControl_Home.ItemSize = New System.Drawing.Size(0, 1)
        Me.TabControl_Home.Location = New System.Drawing.Point(1, 0)
        Me.TabControl_Home.Name = "TabControl_Home"
        Me.TabControl_Home.SelectedIndex = 0
        Me.TabControl_Home.Size = New System.Drawing.Size(1035, 732)
        Me.TabControl_Home.TabIndex = 720
        Me.TabControl_Home.UncloseTabIndexs = Nothing
        '
        '首頁
        '
        Me.首頁.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.首頁.Controls.Add(Me.lblCountdown)
        Me.首頁.Controls.Add(Me.FlowLayoutPanel2)
        Me.首頁.Controls.Add(Me.Guna2Panel9)
        Me.首頁.Controls.Add(Me.Guna2Panel5)
        Me.首頁.Controls.Add(Me.Guna2Panel6)
        Me.首頁.Controls.Add(Me.PnAccount)
        Me.首頁.Controls.Add(Me.Guna2ImageButton27)
        Me.首頁.Controls.Add(Me.Guna2Separator2)
        Me.首頁.Controls.Add(Me.Guna2HtmlLabel8)
        Me.首頁.Controls.Add(Me.Label3)
        Guna2Transition1.SetDecoration(Me.首頁, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.首頁.Location = New System.Drawing.Point(4, 5)
        Me.首頁.Name = "首頁"
        Me.首頁.Padding = New System.Windows.Forms.Padding(3)
        Me.首頁.Size = New System.Drawing.Size(1027, 723)
        Me.首頁.TabIndex = 0
        '
        'lblCountdown
        '
        Me.lblCountdown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Guna2Transition1.SetDecoration(Me.lblCountdown, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.lblCountdown.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lblCountdown.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.lblCountdown.Location = New System.Drawing.Point(644, 49)
        Me.lblCountdown.Name = "lblCountdown"
        Me.lblCountdown.Size = New System.Drawing.Size(364, 16)
        Me.lblCountdown.TabIndex = 11499
        Me.lblCountdown.Text = "查庫存損益需等待"
        Me.lblCountdown.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCountdown.Visible = False
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.Btn_eToro)
        Me.FlowLayoutPanel2.Controls.Add(Me.Btn_Issimulation)
        Me.FlowLayoutPanel2.Controls.Add(Me.Btn_SkipAPI)
        Me.FlowLayoutPanel2.Controls.Add(Me.Btn_NickName)
        Me.FlowLayoutPanel2.Controls.Add(Me.Txt_NickName)
        Me.FlowLayoutPanel2.Controls.Add(Me.Btn_CheckDisk)
        Guna2Transition1.SetDecoration(Me.FlowLayoutPanel2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(75, 8)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(951, 38)
        Me.FlowLayoutPanel2.TabIndex = 11478
        '
        'Btn_eToro
        '
        Me.Btn_eToro.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_eToro.AutoRoundedCorners = True
        Me.Btn_eToro.BackColor = System.Drawing.Color.Transparent
        Me.Btn_eToro.BorderRadius = 15
        Me.Btn_eToro.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_eToro.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_eToro.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_eToro.CheckedState.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.Btn_eToro.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_eToro.CustomizableEdges.TopLeft = False
        Me.Btn_eToro.CustomizableEdges.TopRight = False
        Guna2Transition1.SetDecoration(Me.Btn_eToro, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_eToro.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_eToro.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_eToro.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_eToro.ForeColor = System.Drawing.Color.White
        Me.Btn_eToro.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.Btn_eToro.ImageOffset = New System.Drawing.Point(-2, 0)
        Me.Btn_eToro.Location = New System.Drawing.Point(830, 3)
        Me.Btn_eToro.MaximumSize = New System.Drawing.Size(118, 32)
        Me.Btn_eToro.MinimumSize = New System.Drawing.Size(118, 32)
        Me.Btn_eToro.Name = "Btn_eToro"
        Me.Btn_eToro.ShadowDecoration.BorderRadius = 12
        Me.Btn_eToro.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Btn_eToro.ShadowDecoration.CustomizableEdges.BottomLeft = False
        Me.Btn_eToro.ShadowDecoration.CustomizableEdges.TopRight = False
        Me.Btn_eToro.ShadowDecoration.Depth = 12
        Me.Btn_eToro.ShadowDecoration.Enabled = True
        Me.Btn_eToro.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.Btn_eToro.Size = New System.Drawing.Size(118, 32)
        Me.Btn_eToro.TabIndex = 11474
        Me.Btn_eToro.Text = "eModule"
        Me.Btn_eToro.TextOffset = New System.Drawing.Point(-2, 0)
        Me.Btn_eToro.Visible = False
        '
        'Btn_Issimulation
        '
        Me.Btn_Issimulation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Issimulation.AutoRoundedCorners = True
        Me.Btn_Issimulation.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Issimulation.BorderRadius = 15
        Me.Btn_Issimulation.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Issimulation.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Issimulation.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Issimulation.CheckedState.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        Me.Btn_Issimulation.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Me.Btn_Issimulation, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Issimulation.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_Issimulation.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_Issimulation.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_Issimulation.ForeColor = System.Drawing.Color.White
        Me.Btn_Issimulation.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Btn_Issimulation.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_Issimulation.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_Issimulation.ImageOffset = New System.Drawing.Point(-2, 0)
        Me.Btn_Issimulation.Location = New System.Drawing.Point(706, 3)
        Me.Btn_Issimulation.MaximumSize = New System.Drawing.Size(118, 32)
        Me.Btn_Issimulation.MinimumSize = New System.Drawing.Size(118, 32)
        Me.Btn_Issimulation.Name = "Btn_Issimulation"
        Me.Btn_Issimulation.ShadowDecoration.BorderRadius = 12
        Me.Btn_Issimulation.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Btn_Issimulation.ShadowDecoration.Depth = 12
        Me.Btn_Issimulation.ShadowDecoration.Enabled = True
        Me.Btn_Issimulation.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.Btn_Issimulation.Size = New System.Drawing.Size(118, 32)
        Me.Btn_Issimulation.TabIndex = 11475
        Me.Btn_Issimulation.Text = "訊號含模擬單"
        Me.Btn_Issimulation.TextOffset = New System.Drawing.Point(-2, 0)
        Me.Btn_Issimulation.Visible = False
        '
        'Btn_SkipAPI
        '
        Me.Btn_SkipAPI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_SkipAPI.AutoRoundedCorners = True
        Me.Btn_SkipAPI.BackColor = System.Drawing.Color.Transparent
        Me.Btn_SkipAPI.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_SkipAPI.BorderRadius = 15
        Me.Btn_SkipAPI.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_SkipAPI.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_SkipAPI.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_SkipAPI.CheckedState.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.Btn_SkipAPI.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Me.Btn_SkipAPI, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_SkipAPI.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_SkipAPI.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_SkipAPI.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_SkipAPI.ForeColor = System.Drawing.Color.White
        Me.Btn_SkipAPI.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Btn_SkipAPI.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_SkipAPI.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_SkipAPI.ImageOffset = New System.Drawing.Point(-2, 0)
        Me.Btn_SkipAPI.Location = New System.Drawing.Point(582, 3)
        Me.Btn_SkipAPI.MaximumSize = New System.Drawing.Size(118, 32)
        Me.Btn_SkipAPI.MinimumSize = New System.Drawing.Size(118, 32)
        Me.Btn_SkipAPI.Name = "Btn_SkipAPI"
        Me.Btn_SkipAPI.ShadowDecoration.BorderRadius = 12
        Me.Btn_SkipAPI.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Btn_SkipAPI.ShadowDecoration.Depth = 12
        Me.Btn_SkipAPI.ShadowDecoration.Enabled = True
        Me.Btn_SkipAPI.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.Btn_SkipAPI.Size = New System.Drawing.Size(118, 32)
        Me.Btn_SkipAPI.TabIndex = 11476
        Me.Btn_SkipAPI.Text = "略過劵商API"
        Me.Btn_SkipAPI.TextOffset = New System.Drawing.Point(-2, 0)
        Me.Btn_SkipAPI.Visible = False
        '
        'Btn_NickName
        '
        Me.Btn_NickName.AutoRoundedCorners = True
        Me.Btn_NickName.BackColor = System.Drawing.Color.Transparent
        Me.Btn_NickName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_NickName.BorderRadius = 15
        Me.Btn_NickName.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_NickName.Checked = True
        Me.Btn_NickName.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_NickName.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_NickName.CheckedState.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Guna2Transition1.SetDecoration(Me.Btn_NickName, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_NickName.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_NickName.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_NickName.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_NickName.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_NickName.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_NickName.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_NickName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_NickName.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_NickName.Location = New System.Drawing.Point(340, 3)
        Me.Btn_NickName.Name = "Btn_NickName"
        Me.Btn_NickName.ShadowDecoration.BorderRadius = 12
        Me.Btn_NickName.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Btn_NickName.ShadowDecoration.Depth = 12
        Me.Btn_NickName.ShadowDecoration.Enabled = True
        Me.Btn_NickName.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.Btn_NickName.Size = New System.Drawing.Size(236, 32)
        Me.Btn_NickName.TabIndex = 11485
        Me.Btn_NickName.Text = "暱稱(點我編輯)"
        Me.Btn_NickName.TextOffset = New System.Drawing.Point(-4, 0)
        '
        'Txt_NickName
        '
        Me.Txt_NickName.AutoRoundedCorners = True
        Me.Txt_NickName.BackColor = System.Drawing.Color.Transparent
        Me.Txt_NickName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Txt_NickName.BorderRadius = 15
        Me.Txt_NickName.Cursor = System.Windows.Forms.Cursors.IBeam
        Guna2Transition1.SetDecoration(Me.Txt_NickName, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Txt_NickName.DefaultText = ""
        Me.Txt_NickName.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.Txt_NickName.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Txt_NickName.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.Txt_NickName.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.Txt_NickName.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Txt_NickName.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(94, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Txt_NickName.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Txt_NickName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Txt_NickName.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(94, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Txt_NickName.IconRight = CType(resources.GetObject("Txt_NickName.IconRight"), System.Drawing.Image)
        Me.Txt_NickName.IconRightOffset = New System.Drawing.Point(5, 0)
        Me.Txt_NickName.Location = New System.Drawing.Point(98, 3)
        Me.Txt_NickName.MaxLength = 12
        Me.Txt_NickName.Name = "Txt_NickName"
        Me.Txt_NickName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.Txt_NickName.PlaceholderText = "輸入暱稱（最多12字）"
        Me.Txt_NickName.SelectedText = ""
        Me.Txt_NickName.ShadowDecoration.BorderRadius = 12
        Me.Txt_NickName.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Txt_NickName.ShadowDecoration.Depth = 12
        Me.Txt_NickName.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.Txt_NickName.Size = New System.Drawing.Size(236, 32)
        Me.Txt_NickName.TabIndex = 11484
        Me.Txt_NickName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Txt_NickName.Visible = False
        '
        'Btn_CheckDisk
        '
        Me.Btn_CheckDisk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_CheckDisk.AutoRoundedCorners = True
        Me.Btn_CheckDisk.BackColor = System.Drawing.Color.Transparent
        Me.Btn_CheckDisk.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_CheckDisk.BorderRadius = 15
        Me.Btn_CheckDisk.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_CheckDisk.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_CheckDisk.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_CheckDisk.CheckedState.Image = CType(resources.GetObject("resource.Image4"), System.Drawing.Image)
        Me.Btn_CheckDisk.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Me.Btn_CheckDisk, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_CheckDisk.FillColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.Btn_CheckDisk.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(14, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Btn_CheckDisk.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_CheckDisk.ForeColor = System.Drawing.Color.White
        Me.Btn_CheckDisk.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Btn_CheckDisk.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.Btn_CheckDisk.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(14, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Btn_CheckDisk.ImageOffset = New System.Drawing.Point(-2, 0)
        Me.Btn_CheckDisk.Location = New System.Drawing.Point(748, 41)
        Me.Btn_CheckDisk.MaximumSize = New System.Drawing.Size(200, 32)
        Me.Btn_CheckDisk.MinimumSize = New System.Drawing.Size(200, 32)
        Me.Btn_CheckDisk.Name = "Btn_CheckDisk"
        Me.Btn_CheckDisk.ShadowDecoration.BorderRadius = 12
        Me.Btn_CheckDisk.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Btn_CheckDisk.ShadowDecoration.Depth = 12
        Me.Btn_CheckDisk.ShadowDecoration.Enabled = True
        Me.Btn_CheckDisk.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.Btn_CheckDisk.Size = New System.Drawing.Size(200, 32)
        Me.Btn_CheckDisk.TabIndex = 11486
        Me.Btn_CheckDisk.Text = "⚠" & ChrW(&HFE0F) & " 注意：磁碟空間不足！"
        Me.Btn_CheckDisk.TextOffset = New System.Drawing.Point(-2, 0)
        Me.Btn_CheckDisk.Visible = False
        '
        'Guna2Panel9
        '
        Me.Guna2Panel9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel9.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel9.BackgroundImage = CType(resources.GetObject("Guna2Panel9.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel9.BorderRadius = 9
        Me.Guna2Panel9.BorderThickness = 1
        Me.Guna2Panel9.Controls.Add(Me.Guna2HtmlLabel11)
        Me.Guna2Panel9.Controls.Add(Me.Guna2HtmlLabel5)
        Me.Guna2Panel9.Controls.Add(Me.ShowBtn_StopLossMoney_USD)
        Me.Guna2Panel9.Controls.Add(Me.ShowBtn_StopWinMoney_USD)
        Me.Guna2Panel9.Controls.Add(Me.ShowBtn_StopLossMoney_TWD)
        Me.Guna2Panel9.Controls.Add(Me.ShowBtn_StopWinMoney_TWD)
        Me.Guna2Panel9.Controls.Add(Me.Lab_StopLossMoney_USD)
        Me.Guna2Panel9.Controls.Add(Me.Tag_StopLoss_USD)
        Me.Guna2Panel9.Controls.Add(Me.Lab_StopWinMoney_USD)
        Me.Guna2Panel9.Controls.Add(Me.Tag_StopWin_USD)
        Me.Guna2Panel9.Controls.Add(Me.Lab_Acc_SumProfit_USD)
        Me.Guna2Panel9.Controls.Add(Me.Guna2HtmlLabel47)
        Me.Guna2Panel9.Controls.Add(Me.Lab_Acc_Profit_USD)
        Me.Guna2Panel9.Controls.Add(Me.Lab_Acc_Money_USD)
        Me.Guna2Panel9.Controls.Add(Me.Guna2HtmlLabel52)
        Me.Guna2Panel9.Controls.Add(Me.Guna2HtmlLabel83)
        Me.Guna2Panel9.Controls.Add(Me.Lab_StopLossMoney_TWD)
        Me.Guna2Panel9.Controls.Add(Me.Tag_StopLoss_TWD)
        Me.Guna2Panel9.Controls.Add(Me.Lab_StopWinMoney_TWD)
        Me.Guna2Panel9.Controls.Add(Me.Tag_StopWin_TWD)
        Me.Guna2Panel9.Controls.Add(Me.Lab_Acc_SumProfit_NTD)
        Me.Guna2Panel9.Controls.Add(Me.Guna2HtmlLabel15)
        Me.Guna2Panel9.Controls.Add(Me.Guna2Separator5)
        Me.Guna2Panel9.Controls.Add(Me.Guna2HtmlLabel23)
        Me.Guna2Panel9.Controls.Add(Me.Guna2HtmlLabel17)
        Me.Guna2Panel9.Controls.Add(Me.Lab_Acc_Profit_NTD)
        Me.Guna2Panel9.Controls.Add(Me.Lab_Acc_Money_NTD)
        Me.Guna2Panel9.Controls.Add(Me.Guna2HtmlLabel13)
        Me.Guna2Panel9.Controls.Add(Me.Guna2HtmlLabel14)
        Guna2Transition1.SetDecoration(Me.Guna2Panel9, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel9.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel9.Location = New System.Drawing.Point(776, 371)
        Me.Guna2Panel9.Name = "Guna2Panel9"
        Me.Guna2Panel9.ShadowDecoration.BorderRadius = 12
        Me.Guna2Panel9.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel9.Size = New System.Drawing.Size(255, 346)
        Me.Guna2Panel9.TabIndex = 11270
        '
        'Guna2HtmlLabel11
        '
        Me.Guna2HtmlLabel11.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel11, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel11.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel11.IsSelectionEnabled = False
        Me.Guna2HtmlLabel11.Location = New System.Drawing.Point(45, 19)
        Me.Guna2HtmlLabel11.Name = "Guna2HtmlLabel11"
        Me.Guna2HtmlLabel11.Size = New System.Drawing.Size(187, 17)
        Me.Guna2HtmlLabel11.TabIndex = 11357
        Me.Guna2HtmlLabel11.Text = "(非即時訊息，詳情請至劵商平台查詢)"
        '
        'Guna2HtmlLabel5
        '
        Me.Guna2HtmlLabel5.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel5.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel5.IsSelectionEnabled = False
        Me.Guna2HtmlLabel5.Location = New System.Drawing.Point(44, 186)
        Me.Guna2HtmlLabel5.Name = "Guna2HtmlLabel5"
        Me.Guna2HtmlLabel5.Size = New System.Drawing.Size(190, 17)
        Me.Guna2HtmlLabel5.TabIndex = 11356
        Me.Guna2HtmlLabel5.Text = "(美金、日、港.等外幣約當台幣之總和)"
        '
        'ShowBtn_StopLossMoney_USD
        '
        Me.ShowBtn_StopLossMoney_USD.BackColor = System.Drawing.Color.Transparent
        Me.ShowBtn_StopLossMoney_USD.BorderRadius = 6
        Me.ShowBtn_StopLossMoney_USD.Checked = True
        Me.ShowBtn_StopLossMoney_USD.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ShowBtn_StopLossMoney_USD.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ShowBtn_StopLossMoney_USD.CheckedState.ForeColor = System.Drawing.Color.Black
        Guna2Transition1.SetDecoration(Me.ShowBtn_StopLossMoney_USD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ShowBtn_StopLossMoney_USD.FillColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ShowBtn_StopLossMoney_USD.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ShowBtn_StopLossMoney_USD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ShowBtn_StopLossMoney_USD.ForeColor = System.Drawing.Color.Black
        Me.ShowBtn_StopLossMoney_USD.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.ShowBtn_StopLossMoney_USD.ImageOffset = New System.Drawing.Point(-2, 0)
        Me.ShowBtn_StopLossMoney_USD.Location = New System.Drawing.Point(173, 309)
        Me.ShowBtn_StopLossMoney_USD.Name = "ShowBtn_StopLossMoney_USD"
        Me.ShowBtn_StopLossMoney_USD.ShadowDecoration.BorderRadius = 9
        Me.ShowBtn_StopLossMoney_USD.ShadowDecoration.Enabled = True
        Me.ShowBtn_StopLossMoney_USD.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.ShowBtn_StopLossMoney_USD.Size = New System.Drawing.Size(62, 20)
        Me.ShowBtn_StopLossMoney_USD.TabIndex = 11355
        Me.ShowBtn_StopLossMoney_USD.Text = "停用"
        Me.ShowBtn_StopLossMoney_USD.TextOffset = New System.Drawing.Point(1, 0)
        Me.ShowBtn_StopLossMoney_USD.Visible = False
        '
        'ShowBtn_StopWinMoney_USD
        '
        Me.ShowBtn_StopWinMoney_USD.BackColor = System.Drawing.Color.Transparent
        Me.ShowBtn_StopWinMoney_USD.BorderRadius = 6
        Me.ShowBtn_StopWinMoney_USD.Checked = True
        Me.ShowBtn_StopWinMoney_USD.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ShowBtn_StopWinMoney_USD.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ShowBtn_StopWinMoney_USD.CheckedState.ForeColor = System.Drawing.Color.Black
        Guna2Transition1.SetDecoration(Me.ShowBtn_StopWinMoney_USD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ShowBtn_StopWinMoney_USD.FillColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ShowBtn_StopWinMoney_USD.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ShowBtn_StopWinMoney_USD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ShowBtn_StopWinMoney_USD.ForeColor = System.Drawing.Color.Black
        Me.ShowBtn_StopWinMoney_USD.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.ShowBtn_StopWinMoney_USD.ImageOffset = New System.Drawing.Point(-2, 0)
        Me.ShowBtn_StopWinMoney_USD.Location = New System.Drawing.Point(173, 283)
        Me.ShowBtn_StopWinMoney_USD.Name = "ShowBtn_StopWinMoney_USD"
        Me.ShowBtn_StopWinMoney_USD.ShadowDecoration.BorderRadius = 9
        Me.ShowBtn_StopWinMoney_USD.ShadowDecoration.Enabled = True
        Me.ShowBtn_StopWinMoney_USD.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.ShowBtn_StopWinMoney_USD.Size = New System.Drawing.Size(62, 20)
        Me.ShowBtn_StopWinMoney_USD.TabIndex = 11354
        Me.ShowBtn_StopWinMoney_USD.Text = "停用"
        Me.ShowBtn_StopWinMoney_USD.TextOffset = New System.Drawing.Point(1, 0)
        Me.ShowBtn_StopWinMoney_USD.Visible = False
        '
        'ShowBtn_StopLossMoney_TWD
        '
        Me.ShowBtn_StopLossMoney_TWD.BackColor = System.Drawing.Color.Transparent
        Me.ShowBtn_StopLossMoney_TWD.BorderRadius = 6
        Me.ShowBtn_StopLossMoney_TWD.Checked = True
        Me.ShowBtn_StopLossMoney_TWD.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ShowBtn_StopLossMoney_TWD.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ShowBtn_StopLossMoney_TWD.CheckedState.ForeColor = System.Drawing.Color.Black
        Guna2Transition1.SetDecoration(Me.ShowBtn_StopLossMoney_TWD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ShowBtn_StopLossMoney_TWD.FillColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ShowBtn_StopLossMoney_TWD.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ShowBtn_StopLossMoney_TWD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ShowBtn_StopLossMoney_TWD.ForeColor = System.Drawing.Color.Black
        Me.ShowBtn_StopLossMoney_TWD.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.ShowBtn_StopLossMoney_TWD.ImageOffset = New System.Drawing.Point(-2, 0)
        Me.ShowBtn_StopLossMoney_TWD.Location = New System.Drawing.Point(173, 142)
        Me.ShowBtn_StopLossMoney_TWD.Name = "ShowBtn_StopLossMoney_TWD"
        Me.ShowBtn_StopLossMoney_TWD.ShadowDecoration.BorderRadius = 9
        Me.ShowBtn_StopLossMoney_TWD.ShadowDecoration.Enabled = True
        Me.ShowBtn_StopLossMoney_TWD.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.ShowBtn_StopLossMoney_TWD.Size = New System.Drawing.Size(62, 20)
        Me.ShowBtn_StopLossMoney_TWD.TabIndex = 11353
        Me.ShowBtn_StopLossMoney_TWD.Text = "停用"
        Me.ShowBtn_StopLossMoney_TWD.TextOffset = New System.Drawing.Point(1, 0)
        Me.ShowBtn_StopLossMoney_TWD.Visible = False
        '
        'ShowBtn_StopWinMoney_TWD
        '
        Me.ShowBtn_StopWinMoney_TWD.BackColor = System.Drawing.Color.Transparent
        Me.ShowBtn_StopWinMoney_TWD.BorderRadius = 6
        Me.ShowBtn_StopWinMoney_TWD.Checked = True
        Me.ShowBtn_StopWinMoney_TWD.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ShowBtn_StopWinMoney_TWD.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ShowBtn_StopWinMoney_TWD.CheckedState.ForeColor = System.Drawing.Color.Black
        Guna2Transition1.SetDecoration(Me.ShowBtn_StopWinMoney_TWD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ShowBtn_StopWinMoney_TWD.FillColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ShowBtn_StopWinMoney_TWD.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ShowBtn_StopWinMoney_TWD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ShowBtn_StopWinMoney_TWD.ForeColor = System.Drawing.Color.Black
        Me.ShowBtn_StopWinMoney_TWD.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.ShowBtn_StopWinMoney_TWD.ImageOffset = New System.Drawing.Point(-2, 0)
        Me.ShowBtn_StopWinMoney_TWD.Location = New System.Drawing.Point(173, 116)
        Me.ShowBtn_StopWinMoney_TWD.Name = "ShowBtn_StopWinMoney_TWD"
        Me.ShowBtn_StopWinMoney_TWD.ShadowDecoration.BorderRadius = 9
        Me.ShowBtn_StopWinMoney_TWD.ShadowDecoration.Enabled = True
        Me.ShowBtn_StopWinMoney_TWD.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.ShowBtn_StopWinMoney_TWD.Size = New System.Drawing.Size(62, 20)
        Me.ShowBtn_StopWinMoney_TWD.TabIndex = 11352
        Me.ShowBtn_StopWinMoney_TWD.Text = "停用"
        Me.ShowBtn_StopWinMoney_TWD.TextOffset = New System.Drawing.Point(1, 0)
        Me.ShowBtn_StopWinMoney_TWD.Visible = False
        '
        'Lab_StopLossMoney_USD
        '
        Me.Lab_StopLossMoney_USD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_StopLossMoney_USD.AutoSize = False
        Me.Lab_StopLossMoney_USD.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Me.Lab_StopLossMoney_USD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_StopLossMoney_USD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_StopLossMoney_USD.ForeColor = System.Drawing.Color.Black
        Me.Lab_StopLossMoney_USD.IsSelectionEnabled = False
    End Sub
End Class

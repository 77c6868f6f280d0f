Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart14()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        Btn_CreateTVsignal.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Btn_CreateTVsignal.ForeColor = System.Drawing.Color.White
        Btn_CreateTVsignal.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Btn_CreateTVsignal.HoverState.ForeColor = System.Drawing.Color.White
        Btn_CreateTVsignal.ImageOffset = New System.Drawing.Point(0, 5)
        Btn_CreateTVsignal.ImageSize = New System.Drawing.Size(19, 19)
        Btn_CreateTVsignal.Location = New System.Drawing.Point(25, 380)
        Btn_CreateTVsignal.Name = "Btn_CreateTVsignal"
        Btn_CreateTVsignal.ShadowDecoration.BorderRadius = 23
        Btn_CreateTVsignal.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(190, Byte), Integer))
        Btn_CreateTVsignal.ShadowDecoration.Enabled = True
        Btn_CreateTVsignal.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Btn_CreateTVsignal.Size = New System.Drawing.Size(370, 42)
        Btn_CreateTVsignal.TabIndex = 11388
        Btn_CreateTVsignal.Text = "建立"
        Tb_StName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Tb_StName.BorderRadius = 6
        Tb_StName.Cursor = System.Windows.Forms.Cursors.IBeam
        Guna2Transition1.SetDecoration(Tb_StName, Guna.UI2.AnimatorNS.DecorationType.None)
        Tb_StName.DefaultText = ""
        Tb_StName.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Tb_StName.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Tb_StName.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Tb_StName.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Tb_StName.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Tb_StName.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Tb_StName.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Tb_StName.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Tb_StName.IconRightOffset = New System.Drawing.Point(6, 0)
        Tb_StName.Location = New System.Drawing.Point(25, 129)
        Tb_StName.Name = "Tb_StName"
        Tb_StName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Tb_StName.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Tb_StName.PlaceholderText = ""
        Tb_StName.SelectedText = ""
        Tb_StName.Size = New System.Drawing.Size(370, 40)
        Tb_StName.TabIndex = 11385
        Tb_StName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Tb_StName.TextOffset = New System.Drawing.Point(2, 0)
        Guna2HtmlLabel39.AutoSize = False
        Guna2HtmlLabel39.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel39, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel39.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel39.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Guna2HtmlLabel39.IsSelectionEnabled = False
        Guna2HtmlLabel39.Location = New System.Drawing.Point(18, 80)
        Guna2HtmlLabel39.Name = "Guna2HtmlLabel39"
        Guna2HtmlLabel39.Size = New System.Drawing.Size(509, 16)
        Guna2HtmlLabel39.TabIndex = 851
        Guna2HtmlLabel39.Text = "快速建立一筆快訊測試訊息，用於測試串接功能。完成串接確認後，即可迅速進行下單操作，提升效率與準確性。"
        UpDown_OrderMax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        UpDown_OrderMax.BackColor = System.Drawing.Color.Transparent
        UpDown_OrderMax.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        UpDown_OrderMax.BorderRadius = 6
        UpDown_OrderMax.Cursor = System.Windows.Forms.Cursors.IBeam
        Guna2Transition1.SetDecoration(UpDown_OrderMax, Guna.UI2.AnimatorNS.DecorationType.None)
        UpDown_OrderMax.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        UpDown_OrderMax.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        UpDown_OrderMax.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        UpDown_OrderMax.DisabledState.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer))
        UpDown_OrderMax.DisabledState.UpDownButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer))
        UpDown_OrderMax.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        UpDown_OrderMax.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        UpDown_OrderMax.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        UpDown_OrderMax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        UpDown_OrderMax.ImeMode = System.Windows.Forms.ImeMode.Disable
        UpDown_OrderMax.Location = New System.Drawing.Point(330, 655)
        UpDown_OrderMax.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        UpDown_OrderMax.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        UpDown_OrderMax.Name = "UpDown_OrderMax"
        UpDown_OrderMax.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        UpDown_OrderMax.Size = New System.Drawing.Size(0, 40)
        UpDown_OrderMax.TabIndex = 11372
        UpDown_OrderMax.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        UpDown_OrderMax.Value = New Decimal(New Integer() {1, 0, 0, 0})
        UpDown_OrderMax.Visible = False
        Guna2HtmlLabel43.AutoSize = False
        Guna2HtmlLabel43.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel43, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel43.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel43.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Guna2HtmlLabel43.IsSelectionEnabled = False
        Guna2HtmlLabel43.Location = New System.Drawing.Point(330, 633)
        Guna2HtmlLabel43.Name = "Guna2HtmlLabel43"
        Guna2HtmlLabel43.Size = New System.Drawing.Size(110, 16)
        Guna2HtmlLabel43.TabIndex = 11396
        Guna2HtmlLabel43.Text = "策略最大下單口數"
        Guna2HtmlToolTip1.SetToolTip(Guna2HtmlLabel43, "策略下單最大口數設定，表示該策略在執行時最多允許的下單口數上限。")
        Guna2HtmlLabel43.Visible = False
        Label35.AutoSize = True
        Guna2Transition1.SetDecoration(Label35, Guna.UI2.AnimatorNS.DecorationType.None)
        Label35.Font = New System.Drawing.Font("微軟正黑體", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Label35.ForeColor = System.Drawing.Color.Black
        Label35.Location = New System.Drawing.Point(12, 43)
        Label35.Name = "Label35"
        Label35.Size = New System.Drawing.Size(257, 31)
        Label35.TabIndex = 850
        Label35.Text = "建立TradingView快訊"
        Guna2Transition1.SetDecoration(Btn_TV_BackPage, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_TV_BackPage.FillColor = System.Drawing.Color.Transparent
        Btn_TV_BackPage.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Btn_TV_BackPage.ForeColor = System.Drawing.Color.White
        Btn_TV_BackPage.Image = CType(resources.GetObject("Btn_TV_BackPage.Image"), System.Drawing.Image)
        Btn_TV_BackPage.Location = New System.Drawing.Point(12, 2)
        Btn_TV_BackPage.Name = "Btn_TV_BackPage"
        Btn_TV_BackPage.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Btn_TV_BackPage.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0)
        Btn_TV_BackPage.Size = New System.Drawing.Size(42, 42)
        Btn_TV_BackPage.TabIndex = 852
        pnMenu.BackColor = System.Drawing.Color.Transparent
        pnMenu.BorderRadius = 22
        pnMenu.Controls.Add(Btn_ImportantNotice)
        pnMenu.Controls.Add(FlowLayoutPanel1)
        pnMenu.Controls.Add(Pan_CheckTrading)
        pnMenu.Controls.Add(Panel1)
        pnMenu.Controls.Add(Guna2HtmlLabel22)
        pnMenu.Controls.Add(Btn_Version)
        pnMenu.Controls.Add(pnLogo)
        Guna2Transition1.SetDecoration(pnMenu, Guna.UI2.AnimatorNS.DecorationType.None)
        pnMenu.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        pnMenu.Location = New System.Drawing.Point(3, 3)
        pnMenu.Name = "pnMenu"
        pnMenu.Size = New System.Drawing.Size(233, 794)
        pnMenu.TabIndex = 3
        pnMenu.UseTransparentBackground = True
        Btn_ImportantNotice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_ImportantNotice.CheckedState.FillColor = System.Drawing.Color.Transparent
        Btn_ImportantNotice.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_ImportantNotice.CheckedState.Image = CType(resources.GetObject("resource.Image38"), System.Drawing.Image)
        Guna2Transition1.SetDecoration(Btn_ImportantNotice, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_ImportantNotice.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_ImportantNotice.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold)
        Btn_ImportantNotice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Btn_ImportantNotice.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Btn_ImportantNotice.HoverState.Image = CType(resources.GetObject("resource.Image39"), System.Drawing.Image)
        Btn_ImportantNotice.Image = CType(resources.GetObject("Btn_ImportantNotice.Image"), System.Drawing.Image)
        Btn_ImportantNotice.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_ImportantNotice.ImageOffset = New System.Drawing.Point(6, 0)
        Btn_ImportantNotice.Location = New System.Drawing.Point(0, 700)
        Btn_ImportantNotice.MaximumSize = New System.Drawing.Size(233, 44)
        Btn_ImportantNotice.MinimumSize = New System.Drawing.Size(233, 44)
        Btn_ImportantNotice.Name = "Btn_ImportantNotice"
        Btn_ImportantNotice.PressedColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_ImportantNotice.Size = New System.Drawing.Size(233, 44)
        Btn_ImportantNotice.TabIndex = 11481
        Btn_ImportantNotice.Text = "服務條款與風險提醒"
        Btn_ImportantNotice.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_ImportantNotice.TextOffset = New System.Drawing.Point(4, 0)
        FlowLayoutPanel1.Controls.Add(Btn_HomePage)
        FlowLayoutPanel1.Controls.Add(Btn_StrategyPage)
        FlowLayoutPanel1.Controls.Add(Btn_ProfitReport)
        FlowLayoutPanel1.Controls.Add(Btn_LogPage)
        FlowLayoutPanel1.Controls.Add(Btn_SetupPage)
        Guna2Transition1.SetDecoration(FlowLayoutPanel1, Guna.UI2.AnimatorNS.DecorationType.None)
        FlowLayoutPanel1.Location = New System.Drawing.Point(0, 144)
        FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        FlowLayoutPanel1.Size = New System.Drawing.Size(233, 268)
        FlowLayoutPanel1.TabIndex = 11480
        Btn_HomePage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_HomePage.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Btn_HomePage.Checked = True
        Btn_HomePage.CheckedState.FillColor = System.Drawing.Color.Transparent
        Btn_HomePage.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_HomePage.CheckedState.Image = CType(resources.GetObject("resource.Image40"), System.Drawing.Image)
        Guna2Transition1.SetDecoration(Btn_HomePage, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_HomePage.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_HomePage.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold)
        Btn_HomePage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Btn_HomePage.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Btn_HomePage.Image = CType(resources.GetObject("Btn_HomePage.Image"), System.Drawing.Image)
        Btn_HomePage.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_HomePage.ImageOffset = New System.Drawing.Point(6, 0)
        Btn_HomePage.Location = New System.Drawing.Point(3, 3)
        Btn_HomePage.MaximumSize = New System.Drawing.Size(233, 44)
        Btn_HomePage.MinimumSize = New System.Drawing.Size(233, 44)
        Btn_HomePage.Name = "Btn_HomePage"
        Btn_HomePage.PressedColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_HomePage.Size = New System.Drawing.Size(233, 44)
        Btn_HomePage.TabIndex = 710
        Btn_HomePage.Text = "首頁"
        Btn_HomePage.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_HomePage.TextOffset = New System.Drawing.Point(38, 0)
        Btn_StrategyPage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_StrategyPage.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Btn_StrategyPage.CheckedState.FillColor = System.Drawing.Color.Transparent
        Btn_StrategyPage.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_StrategyPage.CheckedState.Image = CType(resources.GetObject("resource.Image41"), System.Drawing.Image)
        Guna2Transition1.SetDecoration(Btn_StrategyPage, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_StrategyPage.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_StrategyPage.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold)
        Btn_StrategyPage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Btn_StrategyPage.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Btn_StrategyPage.HoverState.Image = CType(resources.GetObject("resource.Image42"), System.Drawing.Image)
        Btn_StrategyPage.Image = CType(resources.GetObject("Btn_StrategyPage.Image"), System.Drawing.Image)
        Btn_StrategyPage.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_StrategyPage.ImageOffset = New System.Drawing.Point(6, 0)
        Btn_StrategyPage.Location = New System.Drawing.Point(3, 53)
        Btn_StrategyPage.MaximumSize = New System.Drawing.Size(233, 44)
        Btn_StrategyPage.MinimumSize = New System.Drawing.Size(233, 44)
        Btn_StrategyPage.Name = "Btn_StrategyPage"
        Btn_StrategyPage.PressedColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_StrategyPage.Size = New System.Drawing.Size(233, 44)
        Btn_StrategyPage.TabIndex = 11479
        Btn_StrategyPage.Text = "策略"
        Btn_StrategyPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_StrategyPage.TextOffset = New System.Drawing.Point(38, 0)
        Btn_ProfitReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_ProfitReport.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Btn_ProfitReport.CheckedState.FillColor = System.Drawing.Color.Transparent
        Btn_ProfitReport.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_ProfitReport.CheckedState.Image = CType(resources.GetObject("resource.Image43"), System.Drawing.Image)
        Guna2Transition1.SetDecoration(Btn_ProfitReport, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_ProfitReport.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_ProfitReport.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold)
        Btn_ProfitReport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Btn_ProfitReport.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Btn_ProfitReport.HoverState.Image = CType(resources.GetObject("resource.Image44"), System.Drawing.Image)
        Btn_ProfitReport.Image = CType(resources.GetObject("Btn_ProfitReport.Image"), System.Drawing.Image)
        Btn_ProfitReport.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_ProfitReport.ImageOffset = New System.Drawing.Point(6, 0)
        Btn_ProfitReport.Location = New System.Drawing.Point(3, 103)
        Btn_ProfitReport.MaximumSize = New System.Drawing.Size(233, 44)
        Btn_ProfitReport.MinimumSize = New System.Drawing.Size(233, 44)
        Btn_ProfitReport.Name = "Btn_ProfitReport"
        Btn_ProfitReport.PressedColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_ProfitReport.Size = New System.Drawing.Size(233, 44)
        Btn_ProfitReport.TabIndex = 11480
        Btn_ProfitReport.Text = "淨值"
        Btn_ProfitReport.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_ProfitReport.TextOffset = New System.Drawing.Point(38, 0)
        Btn_LogPage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_LogPage.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Btn_LogPage.CheckedState.FillColor = System.Drawing.Color.Transparent
        Btn_LogPage.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_LogPage.CheckedState.Image = CType(resources.GetObject("resource.Image45"), System.Drawing.Image)
        Guna2Transition1.SetDecoration(Btn_LogPage, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_LogPage.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_LogPage.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold)
        Btn_LogPage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Btn_LogPage.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Btn_LogPage.HoverState.Image = CType(resources.GetObject("resource.Image46"), System.Drawing.Image)
        Btn_LogPage.Image = CType(resources.GetObject("Btn_LogPage.Image"), System.Drawing.Image)
        Btn_LogPage.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_LogPage.ImageOffset = New System.Drawing.Point(6, 0)
        Btn_LogPage.Location = New System.Drawing.Point(3, 153)
        Btn_LogPage.MaximumSize = New System.Drawing.Size(233, 44)
        Btn_LogPage.MinimumSize = New System.Drawing.Size(233, 44)
        Btn_LogPage.Name = "Btn_LogPage"
        Btn_LogPage.PressedColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_LogPage.Size = New System.Drawing.Size(233, 44)
        Btn_LogPage.TabIndex = 711
        Btn_LogPage.Text = "日誌"
        Btn_LogPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_LogPage.TextOffset = New System.Drawing.Point(38, 0)
        Btn_SetupPage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Btn_SetupPage.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Btn_SetupPage.CheckedState.FillColor = System.Drawing.Color.Transparent
        Btn_SetupPage.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_SetupPage.CheckedState.Image = CType(resources.GetObject("resource.Image47"), System.Drawing.Image)
        Guna2Transition1.SetDecoration(Btn_SetupPage, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_SetupPage.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_SetupPage.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold)
        Btn_SetupPage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Btn_SetupPage.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Btn_SetupPage.HoverState.Image = CType(resources.GetObject("resource.Image48"), System.Drawing.Image)
        Btn_SetupPage.Image = CType(resources.GetObject("Btn_SetupPage.Image"), System.Drawing.Image)
        Btn_SetupPage.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_SetupPage.ImageOffset = New System.Drawing.Point(6, 0)
        Btn_SetupPage.Location = New System.Drawing.Point(3, 203)
        Btn_SetupPage.MaximumSize = New System.Drawing.Size(233, 44)
        Btn_SetupPage.MinimumSize = New System.Drawing.Size(233, 44)
        Btn_SetupPage.Name = "Btn_SetupPage"
        Btn_SetupPage.PressedColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_SetupPage.Size = New System.Drawing.Size(233, 44)
        Btn_SetupPage.TabIndex = 712
        Btn_SetupPage.Text = "設定"
        Btn_SetupPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_SetupPage.TextOffset = New System.Drawing.Point(38, 0)
        Pan_CheckTrading.BorderColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Pan_CheckTrading.BorderRadius = 9
        Pan_CheckTrading.BorderThickness = 1
        Pan_CheckTrading.Controls.Add(Lab_CheckTrading)
        Pan_CheckTrading.Controls.Add(Guna2Panel4)
        Guna2Transition1.SetDecoration(Pan_CheckTrading, Guna.UI2.AnimatorNS.DecorationType.None)
        Pan_CheckTrading.Location = New System.Drawing.Point(15, 433)
        Pan_CheckTrading.Name = "Pan_CheckTrading"
        Pan_CheckTrading.Size = New System.Drawing.Size(203, 191)
        Pan_CheckTrading.TabIndex = 11478
        Pan_CheckTrading.Visible = False
        Lab_CheckTrading.AutoSize = False
        Lab_CheckTrading.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Lab_CheckTrading, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_CheckTrading.Dock = System.Windows.Forms.DockStyle.Fill
        Lab_CheckTrading.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Lab_CheckTrading.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Lab_CheckTrading.IsSelectionEnabled = False
        Lab_CheckTrading.Location = New System.Drawing.Point(0, 11)
        Lab_CheckTrading.MaximumSize = New System.Drawing.Size(203, 180)
        Lab_CheckTrading.MinimumSize = New System.Drawing.Size(203, 180)
        Lab_CheckTrading.Name = "Lab_CheckTrading"
        Lab_CheckTrading.Size = New System.Drawing.Size(203, 180)
        Lab_CheckTrading.TabIndex = 11477
        Lab_CheckTrading.Text = "按下【自動交易】按鈕代表您了解並同意使用API的服務應自行承擔所有下單風險。投資人須瞭解電子交易有可能因網路擁塞、網路斷線、斷電或電腦當機 等不可抗力的情況， 使用者必須承擔上述風險，CT策略交易平台無須對您所發生的任何狀況負擔責任。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Lab_CheckTrading.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Lab_CheckTrading.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Guna2Transition1.SetDecoration(Guna2Panel4, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Guna2Panel4.Location = New System.Drawing.Point(0, 0)
        Guna2Panel4.MaximumSize = New System.Drawing.Size(203, 11)
        Guna2Panel4.MinimumSize = New System.Drawing.Size(203, 11)
        Guna2Panel4.Name = "Guna2Panel4"
        Guna2Panel4.Size = New System.Drawing.Size(203, 11)
        Guna2Panel4.TabIndex = 0
        Panel1.Controls.Add(Btn_Start2)
        Guna2Transition1.SetDecoration(Panel1, Guna.UI2.AnimatorNS.DecorationType.None)
        Panel1.Location = New System.Drawing.Point(0, 54)
        Panel1.Name = "Panel1"
        Panel1.Size = New System.Drawing.Size(233, 63)
        Panel1.TabIndex = 11476
        Btn_Start2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Btn_Start2.AutoRoundedCorners = True
        Btn_Start2.BackColor = System.Drawing.Color.Transparent
        Btn_Start2.BorderRadius = 17
        Btn_Start2.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Btn_Start2.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_Start2.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_Start2.CheckedState.ForeColor = System.Drawing.Color.White
        Btn_Start2.CheckedState.Image = CType(resources.GetObject("resource.Image49"), System.Drawing.Image)
        Btn_Start2.Cursor = System.Windows.Forms.Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_Start2, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_Start2.FillColor = System.Drawing.Color.White
        Btn_Start2.FillColor2 = System.Drawing.Color.White
        Btn_Start2.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Btn_Start2.ForeColor = System.Drawing.Color.Black
        Btn_Start2.Image = CType(resources.GetObject("Btn_Start2.Image"), System.Drawing.Image)
        Btn_Start2.ImageOffset = New System.Drawing.Point(-2, 0)
        Btn_Start2.Location = New System.Drawing.Point(15, 13)
        Btn_Start2.MaximumSize = New System.Drawing.Size(203, 36)
        Btn_Start2.MinimumSize = New System.Drawing.Size(203, 36)
        Btn_Start2.Name = "Btn_Start2"
        Btn_Start2.ShadowDecoration.BorderRadius = 17
        Btn_Start2.ShadowDecoration.Enabled = True
        Btn_Start2.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Btn_Start2.Size = New System.Drawing.Size(203, 36)
        Btn_Start2.TabIndex = 11473
        Btn_Start2.Text = "已停止交易"
        Btn_Start2.TextOffset = New System.Drawing.Point(-2, 0)
        Guna2HtmlLabel22.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel22, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel22.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Guna2HtmlLabel22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Guna2HtmlLabel22.IsSelectionEnabled = False
        Guna2HtmlLabel22.Location = New System.Drawing.Point(12, 123)
        Guna2HtmlLabel22.MaximumSize = New System.Drawing.Size(62, 17)
        Guna2HtmlLabel22.MinimumSize = New System.Drawing.Size(62, 17)
        Guna2HtmlLabel22.Name = "Guna2HtmlLabel22"
        Guna2HtmlLabel22.Size = New System.Drawing.Size(62, 17)
        Guna2HtmlLabel22.TabIndex = 11276
        Guna2HtmlLabel22.Text = "Dashboard"
        Btn_Version.BorderRadius = 19
        Btn_Version.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Btn_Version.CheckedState.FillColor = System.Drawing.Color.Transparent
        Btn_Version.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_Version.CheckedState.Image = CType(resources.GetObject("resource.Image50"), System.Drawing.Image)
        Btn_Version.CustomizableEdges.BottomRight = False
        Btn_Version.CustomizableEdges.TopLeft = False
        Btn_Version.CustomizableEdges.TopRight = False
        Guna2Transition1.SetDecoration(Btn_Version, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_Version.Dock = System.Windows.Forms.DockStyle.Bottom
        Btn_Version.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_Version.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold)
        Btn_Version.ForeColor = System.Drawing.Color.White
        Btn_Version.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        Btn_Version.HoverState.Image = CType(resources.GetObject("resource.Image51"), System.Drawing.Image)
        Btn_Version.Image = CType(resources.GetObject("Btn_Version.Image"), System.Drawing.Image)
        Btn_Version.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_Version.ImageOffset = New System.Drawing.Point(6, 0)
        Btn_Version.Location = New System.Drawing.Point(0, 750)
        Btn_Version.MaximumSize = New System.Drawing.Size(233, 44)
        Btn_Version.MinimumSize = New System.Drawing.Size(233, 44)
        Btn_Version.Name = "Btn_Version"
        Btn_Version.PressedColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_Version.Size = New System.Drawing.Size(233, 44)
        Btn_Version.TabIndex = 717
        Btn_Version.Text = "目前為最新版本"
        Btn_Version.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Btn_Version.TextOffset = New System.Drawing.Point(4, 0)
        pnLogo.BorderRadius = 22
        pnLogo.Controls.Add(Lab_Title)
        pnLogo.Controls.Add(Guna2CirclePictureBox1)
        pnLogo.CustomizableEdges.BottomLeft = False
        pnLogo.CustomizableEdges.BottomRight = False
        pnLogo.CustomizableEdges.TopRight = False
        Guna2Transition1.SetDecoration(pnLogo, Guna.UI2.AnimatorNS.DecorationType.None)
        pnLogo.Dock = System.Windows.Forms.DockStyle.Top
        pnLogo.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        pnLogo.Location = New System.Drawing.Point(0, 0)
        pnLogo.MaximumSize = New System.Drawing.Size(233, 54)
        pnLogo.MinimumSize = New System.Drawing.Size(233, 54)
        pnLogo.Name = "pnLogo"
        pnLogo.Size = New System.Drawing.Size(233, 54)
        pnLogo.TabIndex = 0
        Lab_Title.BackColor = System.Drawing.Color.Transparent
        Guna2Transition1.SetDecoration(Lab_Title, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_Title.Font = New System.Drawing.Font("微軟正黑體", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Lab_Title.ForeColor = System.Drawing.Color.White
        Lab_Title.IsSelectionEnabled = False
        Lab_Title.Location = New System.Drawing.Point(51, 19)
        Lab_Title.MaximumSize = New System.Drawing.Size(129, 28)
        Lab_Title.MinimumSize = New System.Drawing.Size(129, 28)
        Lab_Title.Name = "Lab_Title"
        Lab_Title.Size = New System.Drawing.Size(129, 28)
        Lab_Title.TabIndex = 6
        Lab_Title.Text = "策略交易平台"
        Guna2Transition1.SetDecoration(Guna2CirclePictureBox1, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2CirclePictureBox1.Image = CType(resources.GetObject("Guna2CirclePictureBox1.Image"), System.Drawing.Image)
        Guna2CirclePictureBox1.ImageRotate = 0!
        Guna2CirclePictureBox1.Location = New System.Drawing.Point(12, 15)
        Guna2CirclePictureBox1.MaximumSize = New System.Drawing.Size(36, 36)
        Guna2CirclePictureBox1.MinimumSize = New System.Drawing.Size(36, 36)
        Guna2CirclePictureBox1.Name = "Guna2CirclePictureBox1"
        Guna2CirclePictureBox1.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Guna2CirclePictureBox1.Size = New System.Drawing.Size(36, 36)
        Guna2CirclePictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Guna2CirclePictureBox1.TabIndex = 5
        Guna2CirclePictureBox1.TabStop = False
        Guna2Transition1.SetDecoration(ContextMenuStrip_GroupList, Guna.UI2.AnimatorNS.DecorationType.None)
        ContextMenuStrip_GroupList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {顯示交易模組欄位, 顯示最大口數, 顯示調控比例, 顯示評分數值, 顯示權重數值, 顯示使用權重狀態, 顯示模擬交易狀態, 顯示交易時段狀態, ToolStripSeparator1, ToolStripSeparator3, 批量刪除群組})
        ContextMenuStrip_GroupList.Name = "Guna2ContextMenuStrip1"
        ContextMenuStrip_GroupList.RenderStyle.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        ContextMenuStrip_GroupList.RenderStyle.BorderColor = System.Drawing.Color.Gainsboro
        ContextMenuStrip_GroupList.RenderStyle.ColorTable = Nothing
        ContextMenuStrip_GroupList.RenderStyle.RoundedEdges = True
        ContextMenuStrip_GroupList.RenderStyle.SelectionArrowColor = System.Drawing.Color.White
        ContextMenuStrip_GroupList.RenderStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        ContextMenuStrip_GroupList.RenderStyle.SelectionForeColor = System.Drawing.Color.White
        ContextMenuStrip_GroupList.RenderStyle.SeparatorColor = System.Drawing.Color.Gainsboro
        ContextMenuStrip_GroupList.RenderStyle.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        ContextMenuStrip_GroupList.Size = New System.Drawing.Size(195, 214)
        顯示交易模組欄位.Image = My.Resources.Resources.eye_line_y
        顯示交易模組欄位.Name = "顯示交易模組欄位"
        顯示交易模組欄位.Size = New System.Drawing.Size(194, 22)
        顯示交易模組欄位.Text = "【顯示】交易模組欄位"
        顯示交易模組欄位.Visible = False
        顯示最大口數.Image = My.Resources.Resources.eye_line_y
        顯示最大口數.Name = "顯示最大口數"
        顯示最大口數.Size = New System.Drawing.Size(194, 22)
        顯示最大口數.Text = "【顯示】最大口數"
        顯示最大口數.Visible = False
        顯示調控比例.Image = My.Resources.Resources.eye_line_y
        顯示調控比例.Name = "顯示調控比例"
        顯示調控比例.Size = New System.Drawing.Size(194, 22)
        顯示調控比例.Text = "【顯示】調控比例"
        顯示調控比例.Visible = False
        顯示評分數值.Image = My.Resources.Resources.eye_line_y
        顯示評分數值.Name = "顯示評分數值"
        顯示評分數值.Size = New System.Drawing.Size(194, 22)
        顯示評分數值.Text = "【顯示】評分數值"
        顯示評分數值.Visible = False
        顯示權重數值.Image = My.Resources.Resources.eye_line_y
        顯示權重數值.Name = "顯示權重數值"
        顯示權重數值.Size = New System.Drawing.Size(194, 22)
        顯示權重數值.Text = "【顯示】權重數值"
        顯示權重數值.Visible = False
        顯示使用權重狀態.Image = My.Resources.Resources.eye_line_y
        顯示使用權重狀態.Name = "顯示使用權重狀態"
        顯示使用權重狀態.Size = New System.Drawing.Size(194, 22)
        顯示使用權重狀態.Text = "【顯示】使用權重狀態"
        顯示使用權重狀態.Visible = False
        顯示模擬交易狀態.Image = My.Resources.Resources.eye_line_y
        顯示模擬交易狀態.Name = "顯示模擬交易狀態"
        顯示模擬交易狀態.Size = New System.Drawing.Size(194, 22)
        顯示模擬交易狀態.Text = "【顯示】模擬交易狀態"
        顯示模擬交易狀態.Visible = False
        顯示交易時段狀態.Image = My.Resources.Resources.eye_line_y
        顯示交易時段狀態.Name = "顯示交易時段狀態"
        顯示交易時段狀態.Size = New System.Drawing.Size(194, 22)
        顯示交易時段狀態.Text = "【顯示】交易時段狀態"
        顯示交易時段狀態.Visible = False
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New System.Drawing.Size(191, 6)
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New System.Drawing.Size(191, 6)
        批量刪除群組.Image = My.Resources.Resources.delete_bin_2_fill
        批量刪除群組.Name = "批量刪除群組"
        批量刪除群組.Size = New System.Drawing.Size(194, 22)
        批量刪除群組.Text = "【刪除】批量刪除群組"
        Guna2Transition1.SetDecoration(ConMenuStrip_StrategyList, Guna.UI2.AnimatorNS.DecorationType.None)
        ConMenuStrip_StrategyList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {ToolStripMenuItem1, ToolStripSeparator2, ToolStripSeparator4, 批量刪除策略})
        ConMenuStrip_StrategyList.Name = "Guna2ContextMenuStrip1"
        ConMenuStrip_StrategyList.RenderStyle.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        ConMenuStrip_StrategyList.RenderStyle.BorderColor = System.Drawing.Color.Gainsboro
        ConMenuStrip_StrategyList.RenderStyle.ColorTable = Nothing
        ConMenuStrip_StrategyList.RenderStyle.RoundedEdges = True
        ConMenuStrip_StrategyList.RenderStyle.SelectionArrowColor = System.Drawing.Color.White
        ConMenuStrip_StrategyList.RenderStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        ConMenuStrip_StrategyList.RenderStyle.SelectionForeColor = System.Drawing.Color.White
        ConMenuStrip_StrategyList.RenderStyle.SeparatorColor = System.Drawing.Color.Gainsboro
        ConMenuStrip_StrategyList.RenderStyle.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        ConMenuStrip_StrategyList.Size = New System.Drawing.Size(195, 60)
        ToolStripMenuItem1.Image = My.Resources.Resources.eye_line_y
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        ToolStripMenuItem1.Size = New System.Drawing.Size(194, 22)
        ToolStripMenuItem1.Text = "【顯示】交易模組欄位"
        ToolStripMenuItem1.Visible = False
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New System.Drawing.Size(191, 6)
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New System.Drawing.Size(191, 6)
        批量刪除策略.Image = My.Resources.Resources.delete_bin_2_fill
        批量刪除策略.Name = "批量刪除策略"
        批量刪除策略.Size = New System.Drawing.Size(194, 22)
        批量刪除策略.Text = "【DEL】批量刪除策略"
        NotificationPaint_Ver.Alignment = Guna.UI2.WinForms.Enums.CustomContentAlignment.MiddleRight
        NotificationPaint_Ver.BorderColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        NotificationPaint_Ver.BorderRadius = 9
        NotificationPaint_Ver.FillColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(233, Byte), Integer))
        NotificationPaint_Ver.ForeColor = System.Drawing.Color.Black
        NotificationPaint_Ver.Location = New System.Drawing.Point(168, 13)
        NotificationPaint_Ver.Offset = New System.Drawing.Point(-18, 0)
        NotificationPaint_Ver.Size = New System.Drawing.Size(47, 18)
        NotificationPaint_Ver.TargetControl = Btn_Version
        NotificationPaint_Ver.Text = "v4.1.80"
        NotificationPaint_Logo.Alignment = Guna.UI2.WinForms.Enums.CustomContentAlignment.MiddleRight
        NotificationPaint_Logo.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        NotificationPaint_Logo.BorderRadius = 8
        NotificationPaint_Logo.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        NotificationPaint_Logo.Font = New System.Drawing.Font("Segoe UI", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        NotificationPaint_Logo.ForeColor = System.Drawing.Color.Black
        NotificationPaint_Logo.Location = New System.Drawing.Point(173, 10)
        NotificationPaint_Logo.Offset = New System.Drawing.Point(-2, -8)
        NotificationPaint_Logo.Size = New System.Drawing.Size(58, 18)
        NotificationPaint_Logo.TargetControl = pnLogo
        NotificationPaint_Logo.Text = "BrilaVex"
        NotificationPaint_New.Alignment = Guna.UI2.WinForms.Enums.CustomContentAlignment.MiddleRight
        NotificationPaint_New.BorderColor = System.Drawing.Color.Transparent
        NotificationPaint_New.BorderRadius = 6
        NotificationPaint_New.FillColor = System.Drawing.Color.Transparent
        NotificationPaint_New.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        NotificationPaint_New.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        NotificationPaint_New.Location = New System.Drawing.Point(199, 1)
        NotificationPaint_New.Offset = New System.Drawing.Point(-2, -5)
        NotificationPaint_New.Size = New System.Drawing.Size(32, 32)
        NotificationPaint_New.TargetControl = Btn_Version
        NotificationPaint_New.Text = "●"
        NotificationPaint_New.Visible = False
        Timer_ClearMemory.Interval = 10000
        NotificationPaint_Messages.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        NotificationPaint_Messages.BorderRadius = 8
        NotificationPaint_Messages.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        NotificationPaint_Messages.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        NotificationPaint_Messages.Location = New System.Drawing.Point(22, 5)
        NotificationPaint_Messages.TargetControl = Btn_Msg
        NotificationPaint_Messages.Text = "99"
        NotificationPaint_Messages.Visible = False
        NotificationPaint_MessagesNotice.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        NotificationPaint_MessagesNotice.BorderRadius = 8
        NotificationPaint_MessagesNotice.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        NotificationPaint_MessagesNotice.Location = New System.Drawing.Point(22, 5)
        NotificationPaint_MessagesNotice.TargetControl = Btn_Notice
        NotificationPaint_MessagesNotice.Text = "99"
        NotificationPaint_MessagesNotice.Visible = False
        Timer_Disconnect.Interval = 5000
        DragControl2.ContainerControl = Me
        DragControl2.DockIndicatorTransparencyValue = 0.6R
        DragControl2.TargetControl = Lab_Title
        DragControl2.TransparentWhileDrag = False
        Timer_ROD_Check.Interval = 1000
        Timer_GetNewSignal.Interval = 3000
        Timer_Create_Check.Interval = 1000
        Guna2HtmlToolTip1.AllowLinksHandling = True
        Guna2HtmlToolTip1.AutoPopDelay = 5000
        Guna2HtmlToolTip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2HtmlToolTip1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2HtmlToolTip1.ForeColor = System.Drawing.Color.White
        Guna2HtmlToolTip1.InitialDelay = 200
        Guna2HtmlToolTip1.MaximumSize = New System.Drawing.Size(0, 0)
        Guna2HtmlToolTip1.ReshowDelay = 100
        Guna2HtmlToolTip1.ShowAlways = True
        Timer_OrderNotSyncToNotice.Interval = 1500
        Timer_CheckOrderQty.Interval = 3000
        Timer_ReSetMoneymanage.Interval = 3000
        Timer_CheckSendOrder.Interval = 3000
        DragControl3.ContainerControl = Me
        DragControl3.DockIndicatorTransparencyValue = 0.6R
        DragControl3.TargetControl = pnMenu
        DragControl3.TransparentWhileDrag = False
        Timer_UpdateAcc.Interval = 2000
        NotificationPaint_OPCount.BorderColor = System.Drawing.Color.Empty
        NotificationPaint_OPCount.BorderRadius = 8
        NotificationPaint_OPCount.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        NotificationPaint_OPCount.Location = New System.Drawing.Point(54, 0)
        NotificationPaint_OPCount.TargetControl = Btn_Account_OP
    End Sub

End Class

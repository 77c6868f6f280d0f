Partial Class CTTradingModule2
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTradingModule2))
        Dim DataGridViewCellStyle47 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle48 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle49 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MaxSwitch.Name = "MaxSwitch"
        Me.MaxSwitch.Size = New System.Drawing.Size(35, 20)
        Me.MaxSwitch.TabIndex = 11478
        Me.MaxSwitch.UncheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.MaxSwitch.UncheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.MaxSwitch.UncheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.MaxSwitch.UncheckedState.InnerColor = System.Drawing.Color.White
        '
        'Guna2HtmlLabel69
        '
        Me.Guna2HtmlLabel69.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel69.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel69.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel69.IsSelectionEnabled = False
        Me.Guna2HtmlLabel69.Location = New System.Drawing.Point(83, 99)
        Me.Guna2HtmlLabel69.Name = "Guna2HtmlLabel69"
        Me.Guna2HtmlLabel69.Size = New System.Drawing.Size(89, 21)
        Me.Guna2HtmlLabel69.TabIndex = 11480
        Me.Guna2HtmlLabel69.Text = " • 下單倍數："
        Me.Guna2HtmlLabel69.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel64
        '
        Me.Guna2HtmlLabel64.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel64.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel64.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel64.IsSelectionEnabled = False
        Me.Guna2HtmlLabel64.Location = New System.Drawing.Point(120, 191)
        Me.Guna2HtmlLabel64.Name = "Guna2HtmlLabel64"
        Me.Guna2HtmlLabel64.Size = New System.Drawing.Size(123, 21)
        Me.Guna2HtmlLabel64.TabIndex = 11479
        Me.Guna2HtmlLabel64.Text = "開啓最大持倉限制" & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel64.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_Normal
        '
        Me.Btn_Normal.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Normal.BorderRadius = 6
        Me.Btn_Normal.BorderThickness = 1
        Me.Btn_Normal.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Normal.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Normal.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Normal.CheckedState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_Normal.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_Normal.CheckedState.Image = My.Resources.Resources.checkbox_circle_fill_y
        Me.Btn_Normal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Normal.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Normal.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Normal.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Normal.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Normal.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_Normal.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Normal.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Normal.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Normal.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_Normal.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Normal.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Normal.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Normal.HoverState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_Normal.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_Normal.Image = My.Resources.Resources.checkbox_blank_circle_line_g
        Me.Btn_Normal.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Normal.ImageOffset = New System.Drawing.Point(0, -72)
        Me.Btn_Normal.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_Normal.Location = New System.Drawing.Point(28, 43)
        Me.Btn_Normal.Name = "Btn_Normal"
        Me.Btn_Normal.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Normal.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Normal.ShadowDecoration.Depth = 12
        Me.Btn_Normal.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Btn_Normal.Size = New System.Drawing.Size(925, 190)
        Me.Btn_Normal.TabIndex = 11494
        Me.Btn_Normal.Text = "一般下單"
        Me.Btn_Normal.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Normal.TextOffset = New System.Drawing.Point(0, -72)
        Me.Btn_Normal.UseTransparentBackground = True
        '
        'Btn_Proportion
        '
        Me.Btn_Proportion.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Proportion.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Proportion.BorderRadius = 6
        Me.Btn_Proportion.BorderThickness = 1
        Me.Btn_Proportion.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Proportion.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Proportion.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Proportion.CheckedState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_Proportion.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_Proportion.CheckedState.Image = CType(resources.GetObject("resource.Image4"), System.Drawing.Image)
        Me.Btn_Proportion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Proportion.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Proportion.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Proportion.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Proportion.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Proportion.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_Proportion.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Proportion.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Proportion.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Proportion.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Proportion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_Proportion.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Proportion.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Proportion.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Proportion.HoverState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_Proportion.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_Proportion.Image = My.Resources.Resources.checkbox_blank_circle_line_g
        Me.Btn_Proportion.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Proportion.ImageOffset = New System.Drawing.Point(0, -72)
        Me.Btn_Proportion.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_Proportion.Location = New System.Drawing.Point(28, 268)
        Me.Btn_Proportion.Name = "Btn_Proportion"
        Me.Btn_Proportion.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Proportion.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Proportion.ShadowDecoration.Depth = 12
        Me.Btn_Proportion.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Btn_Proportion.Size = New System.Drawing.Size(925, 190)
        Me.Btn_Proportion.TabIndex = 11495
        Me.Btn_Proportion.Text = "比例下單"
        Me.Btn_Proportion.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Proportion.TextOffset = New System.Drawing.Point(0, -72)
        '
        '下單方式設定
        '
        Me.下單方式設定.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.下單方式設定.Controls.Add(Me.Guna2CheckBox1)
        Me.下單方式設定.Controls.Add(Me.Cmb_Broker_Acc)
        Me.下單方式設定.Controls.Add(Me.Guna2ImageButton1)
        Me.下單方式設定.Controls.Add(Me.Guna2ImageButton26)
        Me.下單方式設定.Controls.Add(Me.Chk_DayTrad)
        Me.下單方式設定.Controls.Add(Me.Guna2ImageButton22)
        Me.下單方式設定.Controls.Add(Me.Guna2ImageButton24)
        Me.下單方式設定.Controls.Add(Me.Guna2HtmlLabel89)
        Me.下單方式設定.Controls.Add(Me.Switch_UnsoldToMarket)
        Me.下單方式設定.Controls.Add(Me.Guna2HtmlLabel90)
        Me.下單方式設定.Controls.Add(Me.Guna2HtmlLabel75)
        Me.下單方式設定.Controls.Add(Me.Switch_OrderDeletion)
        Me.下單方式設定.Controls.Add(Me.Guna2HtmlLabel74)
        Me.下單方式設定.Controls.Add(Me.Guna2HtmlLabel78)
        Me.下單方式設定.Controls.Add(Me.UpDown_Sec)
        Me.下單方式設定.Controls.Add(Me.Switch_MarketClosing)
        Me.下單方式設定.Controls.Add(Me.UpDown_Price)
        Me.下單方式設定.Controls.Add(Me.Guna2HtmlLabel77)
        Me.下單方式設定.Controls.Add(Me.Switch_PriceIncrease)
        Me.下單方式設定.Controls.Add(Me.Btn_LMarket)
        Me.下單方式設定.Controls.Add(Me.Guna2HtmlLabel85)
        Me.下單方式設定.Controls.Add(Me.Switch_PMarket)
        Me.下單方式設定.Controls.Add(Me.Btn_Market)
        Me.下單方式設定.Controls.Add(Me.Guna2Panel45)
        Me.下單方式設定.Controls.Add(Me.Guna2Separator17)
        Me.下單方式設定.Controls.Add(Me.Guna2HtmlLabel87)
        Me.下單方式設定.Location = New System.Drawing.Point(4, 5)
        Me.下單方式設定.Name = "下單方式設定"
        Me.下單方式設定.Size = New System.Drawing.Size(992, 567)
        Me.下單方式設定.TabIndex = 2
        '
        'Guna2CheckBox1
        '
        Me.Guna2CheckBox1.Animated = True
        Me.Guna2CheckBox1.AutoSize = True
        Me.Guna2CheckBox1.CheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Guna2CheckBox1.CheckedState.BorderRadius = 0
        Me.Guna2CheckBox1.CheckedState.BorderThickness = 0
        Me.Guna2CheckBox1.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Guna2CheckBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2CheckBox1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2CheckBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Guna2CheckBox1.Location = New System.Drawing.Point(779, 9)
        Me.Guna2CheckBox1.Name = "Guna2CheckBox1"
        Me.Guna2CheckBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Guna2CheckBox1.Size = New System.Drawing.Size(75, 20)
        Me.Guna2CheckBox1.TabIndex = 11527
        Me.Guna2CheckBox1.Text = "反向下單"
        Me.Guna2CheckBox1.UncheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Guna2CheckBox1.UncheckedState.BorderRadius = 0
        Me.Guna2CheckBox1.UncheckedState.BorderThickness = 0
        Me.Guna2CheckBox1.UncheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Guna2CheckBox1.Visible = False
        '
        'Cmb_Broker_Acc
        '
        Me.Cmb_Broker_Acc.BackColor = System.Drawing.Color.Transparent
        Me.Cmb_Broker_Acc.BorderColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Broker_Acc.BorderThickness = 0
        Me.Cmb_Broker_Acc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cmb_Broker_Acc.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Cmb_Broker_Acc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Broker_Acc.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Cmb_Broker_Acc.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Broker_Acc.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Broker_Acc.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Cmb_Broker_Acc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Cmb_Broker_Acc.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Broker_Acc.ItemHeight = 22
        Me.Cmb_Broker_Acc.Items.AddRange(New Object() {"多空雙向", "只做多方", "只做空方"})
        Me.Cmb_Broker_Acc.ItemsAppearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Cmb_Broker_Acc.ItemsAppearance.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Broker_Acc.ItemsAppearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Cmb_Broker_Acc.ItemsAppearance.SelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Cmb_Broker_Acc.ItemsAppearance.SelectedFont = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Broker_Acc.ItemsAppearance.SelectedForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Cmb_Broker_Acc.Location = New System.Drawing.Point(650, 5)
        Me.Cmb_Broker_Acc.Name = "Cmb_Broker_Acc"
        Me.Cmb_Broker_Acc.Size = New System.Drawing.Size(114, 28)
        Me.Cmb_Broker_Acc.StartIndex = 0
        Me.Cmb_Broker_Acc.TabIndex = 11526
        Me.Cmb_Broker_Acc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Cmb_Broker_Acc.Visible = False
        '
        'Guna2HtmlLabel89
        '
        Me.Guna2HtmlLabel89.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel89.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel89.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel89.IsSelectionEnabled = False
        Me.Guna2HtmlLabel89.Location = New System.Drawing.Point(126, 419)
        Me.Guna2HtmlLabel89.Name = "Guna2HtmlLabel89"
        Me.Guna2HtmlLabel89.Size = New System.Drawing.Size(138, 21)
        Me.Guna2HtmlLabel89.TabIndex = 11518
        Me.Guna2HtmlLabel89.Text = "開啓未成交轉市價單"
        Me.Guna2HtmlLabel89.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Switch_UnsoldToMarket
        '
        Me.Switch_UnsoldToMarket.CheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Switch_UnsoldToMarket.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Switch_UnsoldToMarket.CheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.Switch_UnsoldToMarket.CheckedState.InnerColor = System.Drawing.Color.White
        Me.Switch_UnsoldToMarket.Location = New System.Drawing.Point(85, 419)
        Me.Switch_UnsoldToMarket.Name = "Switch_UnsoldToMarket"
        Me.Switch_UnsoldToMarket.Size = New System.Drawing.Size(35, 20)
        Me.Switch_UnsoldToMarket.TabIndex = 11517
        Me.Switch_UnsoldToMarket.UncheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Switch_UnsoldToMarket.UncheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Switch_UnsoldToMarket.UncheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.Switch_UnsoldToMarket.UncheckedState.InnerColor = System.Drawing.Color.White
        '
        'Guna2HtmlLabel90
        '
        Me.Guna2HtmlLabel90.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel90.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel90.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel90.IsSelectionEnabled = False
        Me.Guna2HtmlLabel90.Location = New System.Drawing.Point(126, 382)
        Me.Guna2HtmlLabel90.Name = "Guna2HtmlLabel90"
        Me.Guna2HtmlLabel90.Size = New System.Drawing.Size(108, 21)
        Me.Guna2HtmlLabel90.TabIndex = 11516
        Me.Guna2HtmlLabel90.Text = "開啓未成交刪單"
        Me.Guna2HtmlLabel90.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel75
        '
        Me.Guna2HtmlLabel75.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel75.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel75.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel75.IsSelectionEnabled = False
        Me.Guna2HtmlLabel75.Location = New System.Drawing.Point(88, 211)
        Me.Guna2HtmlLabel75.Name = "Guna2HtmlLabel75"
        Me.Guna2HtmlLabel75.Size = New System.Drawing.Size(100, 21)
        Me.Guna2HtmlLabel75.TabIndex = 11507
        Me.Guna2HtmlLabel75.Text = " • 讓價（+）："
        Me.Guna2HtmlLabel75.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Switch_OrderDeletion
        '
        Me.Switch_OrderDeletion.CheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Switch_OrderDeletion.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Switch_OrderDeletion.CheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.Switch_OrderDeletion.CheckedState.InnerColor = System.Drawing.Color.White
        Me.Switch_OrderDeletion.Location = New System.Drawing.Point(85, 382)
        Me.Switch_OrderDeletion.Name = "Switch_OrderDeletion"
        Me.Switch_OrderDeletion.Size = New System.Drawing.Size(35, 20)
        Me.Switch_OrderDeletion.TabIndex = 11515
        Me.Switch_OrderDeletion.UncheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Switch_OrderDeletion.UncheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Switch_OrderDeletion.UncheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.Switch_OrderDeletion.UncheckedState.InnerColor = System.Drawing.Color.White
        '
        'Guna2HtmlLabel74
        '
        Me.Guna2HtmlLabel74.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel74.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel74.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel74.IsSelectionEnabled = False
        Me.Guna2HtmlLabel74.Location = New System.Drawing.Point(88, 339)
        Me.Guna2HtmlLabel74.Name = "Guna2HtmlLabel74"
        Me.Guna2HtmlLabel74.Size = New System.Drawing.Size(100, 21)
        Me.Guna2HtmlLabel74.TabIndex = 11508
        Me.Guna2HtmlLabel74.Text = " • 秒數（+）："
        Me.Guna2HtmlLabel74.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel78
        '
        Me.Guna2HtmlLabel78.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel78.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel78.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel78.IsSelectionEnabled = False
        Me.Guna2HtmlLabel78.Location = New System.Drawing.Point(126, 290)
        Me.Guna2HtmlLabel78.Name = "Guna2HtmlLabel78"
        Me.Guna2HtmlLabel78.Size = New System.Drawing.Size(168, 21)
        Me.Guna2HtmlLabel78.TabIndex = 11514
        Me.Guna2HtmlLabel78.Text = "開啓策略出場以市價平倉"
        Me.Guna2HtmlLabel78.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'UpDown_Sec
        '
        Me.UpDown_Sec.BackColor = System.Drawing.Color.Transparent
        Me.UpDown_Sec.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_Sec.BorderRadius = 6
        Me.UpDown_Sec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UpDown_Sec.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.UpDown_Sec.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.UpDown_Sec.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.UpDown_Sec.DisabledState.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer))
        Me.UpDown_Sec.DisabledState.UpDownButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.UpDown_Sec.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_Sec.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_Sec.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.UpDown_Sec.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UpDown_Sec.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.UpDown_Sec.Location = New System.Drawing.Point(194, 335)
        Me.UpDown_Sec.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.UpDown_Sec.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDown_Sec.Name = "UpDown_Sec"
        Me.UpDown_Sec.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.UpDown_Sec.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.UpDown_Sec.Size = New System.Drawing.Size(318, 30)
        Me.UpDown_Sec.TabIndex = 11509
        Me.UpDown_Sec.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_Sec.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Switch_MarketClosing
        '
        Me.Switch_MarketClosing.CheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Switch_MarketClosing.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Switch_MarketClosing.CheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.Switch_MarketClosing.CheckedState.InnerColor = System.Drawing.Color.White
        Me.Switch_MarketClosing.Location = New System.Drawing.Point(85, 290)
        Me.Switch_MarketClosing.Name = "Switch_MarketClosing"
        Me.Switch_MarketClosing.Size = New System.Drawing.Size(35, 20)
        Me.Switch_MarketClosing.TabIndex = 11513
        Me.Switch_MarketClosing.UncheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Switch_MarketClosing.UncheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Switch_MarketClosing.UncheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.Switch_MarketClosing.UncheckedState.InnerColor = System.Drawing.Color.White
        '
        'UpDown_Price
        '
        Me.UpDown_Price.BackColor = System.Drawing.Color.Transparent
        Me.UpDown_Price.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_Price.BorderRadius = 6
        Me.UpDown_Price.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UpDown_Price.DecimalPlaces = 1
        Me.UpDown_Price.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.UpDown_Price.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.UpDown_Price.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.UpDown_Price.DisabledState.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer))
        Me.UpDown_Price.DisabledState.UpDownButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.UpDown_Price.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_Price.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_Price.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.UpDown_Price.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UpDown_Price.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.UpDown_Price.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.UpDown_Price.Location = New System.Drawing.Point(194, 206)
        Me.UpDown_Price.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.UpDown_Price.Name = "UpDown_Price"
        Me.UpDown_Price.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.UpDown_Price.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.UpDown_Price.Size = New System.Drawing.Size(318, 30)
        Me.UpDown_Price.TabIndex = 11510
        Me.UpDown_Price.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_Price.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'Guna2HtmlLabel77
        '
        Me.Guna2HtmlLabel77.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel77.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel77.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel77.IsSelectionEnabled = False
        Me.Guna2HtmlLabel77.Location = New System.Drawing.Point(126, 253)
        Me.Guna2HtmlLabel77.Name = "Guna2HtmlLabel77"
        Me.Guna2HtmlLabel77.Size = New System.Drawing.Size(93, 21)
        Me.Guna2HtmlLabel77.TabIndex = 11512
        Me.Guna2HtmlLabel77.Text = "開啓讓點機制"
        Me.Guna2HtmlLabel77.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Switch_PriceIncrease
        '
        Me.Switch_PriceIncrease.CheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Switch_PriceIncrease.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Switch_PriceIncrease.CheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.Switch_PriceIncrease.CheckedState.InnerColor = System.Drawing.Color.White
        Me.Switch_PriceIncrease.Location = New System.Drawing.Point(85, 253)
        Me.Switch_PriceIncrease.Name = "Switch_PriceIncrease"
        Me.Switch_PriceIncrease.Size = New System.Drawing.Size(35, 20)
        Me.Switch_PriceIncrease.TabIndex = 11511
        Me.Switch_PriceIncrease.UncheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Switch_PriceIncrease.UncheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Switch_PriceIncrease.UncheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.Switch_PriceIncrease.UncheckedState.InnerColor = System.Drawing.Color.White
        '
        'Btn_LMarket
        '
        Me.Btn_LMarket.BackColor = System.Drawing.Color.Transparent
        Me.Btn_LMarket.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_LMarket.BorderRadius = 6
        Me.Btn_LMarket.BorderThickness = 1
        Me.Btn_LMarket.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_LMarket.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LMarket.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LMarket.CheckedState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_LMarket.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_LMarket.CheckedState.Image = My.Resources.Resources.checkbox_circle_fill_y
        Me.Btn_LMarket.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_LMarket.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_LMarket.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_LMarket.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LMarket.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LMarket.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_LMarket.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LMarket.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LMarket.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_LMarket.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_LMarket.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_LMarket.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_LMarket.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LMarket.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LMarket.HoverState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_LMarket.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_LMarket.Image = My.Resources.Resources.checkbox_blank_circle_line_g
        Me.Btn_LMarket.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_LMarket.ImageOffset = New System.Drawing.Point(0, -126)
        Me.Btn_LMarket.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_LMarket.Location = New System.Drawing.Point(28, 175)
        Me.Btn_LMarket.Name = "Btn_LMarket"
        Me.Btn_LMarket.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LMarket.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_LMarket.ShadowDecoration.Depth = 12
        Me.Btn_LMarket.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Btn_LMarket.Size = New System.Drawing.Size(925, 299)
        Me.Btn_LMarket.TabIndex = 11506
        Me.Btn_LMarket.Text = "限價單"
        Me.Btn_LMarket.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_LMarket.TextOffset = New System.Drawing.Point(0, -126)
        '
        'Guna2HtmlLabel85
        '
        Me.Guna2HtmlLabel85.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel85.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel85.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel85.IsSelectionEnabled = False
        Me.Guna2HtmlLabel85.Location = New System.Drawing.Point(126, 94)
        Me.Guna2HtmlLabel85.Name = "Guna2HtmlLabel85"
        Me.Guna2HtmlLabel85.Size = New System.Drawing.Size(123, 21)
        Me.Guna2HtmlLabel85.TabIndex = 11480
        Me.Guna2HtmlLabel85.Text = "台指使用範圍市價"
        Me.Guna2HtmlLabel85.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Switch_PMarket
        '
        Me.Switch_PMarket.CheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Switch_PMarket.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.Switch_PMarket.CheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.Switch_PMarket.CheckedState.InnerColor = System.Drawing.Color.White
        Me.Switch_PMarket.Location = New System.Drawing.Point(85, 94)
        Me.Switch_PMarket.Name = "Switch_PMarket"
        Me.Switch_PMarket.Size = New System.Drawing.Size(35, 20)
        Me.Switch_PMarket.TabIndex = 11479
        Me.Switch_PMarket.UncheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Switch_PMarket.UncheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.Switch_PMarket.UncheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.Switch_PMarket.UncheckedState.InnerColor = System.Drawing.Color.White
        '
        'Btn_Market
        '
        Me.Btn_Market.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Market.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Market.BorderRadius = 6
        Me.Btn_Market.BorderThickness = 1
        Me.Btn_Market.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Market.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Market.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Market.CheckedState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_Market.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_Market.CheckedState.Image = My.Resources.Resources.checkbox_circle_fill_y
        Me.Btn_Market.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Market.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Market.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Market.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Market.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_Market.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Market.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Market.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Market.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Market.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_Market.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Market.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Market.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Market.HoverState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_Market.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_Market.Image = My.Resources.Resources.checkbox_blank_circle_line_g
        Me.Btn_Market.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Market.ImageOffset = New System.Drawing.Point(0, -22)
        Me.Btn_Market.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_Market.Location = New System.Drawing.Point(28, 43)
        Me.Btn_Market.Name = "Btn_Market"
        Me.Btn_Market.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Market.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Market.ShadowDecoration.Depth = 12
        Me.Btn_Market.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Btn_Market.Size = New System.Drawing.Size(925, 90)
        Me.Btn_Market.TabIndex = 11505
        Me.Btn_Market.Text = "市價單"
        Me.Btn_Market.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Market.TextOffset = New System.Drawing.Point(0, -22)
        '
        'Guna2Panel45
        '
        Me.Guna2Panel45.BorderRadius = 12
        Me.Guna2Panel45.BorderThickness = 1
        Me.Guna2Panel45.Controls.Add(Me.Guna2Button14)
        Me.Guna2Panel45.Controls.Add(Me.Guna2HtmlLabel76)
        Me.Guna2Panel45.FillColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2Panel45.Location = New System.Drawing.Point(28, 486)
        Me.Guna2Panel45.Name = "Guna2Panel45"
        Me.Guna2Panel45.Size = New System.Drawing.Size(925, 68)
        Me.Guna2Panel45.TabIndex = 11486
        '
        'Guna2HtmlLabel76
        '
        Me.Guna2HtmlLabel76.AutoSize = False
        Me.Guna2HtmlLabel76.AutoSizeHeightOnly = True
        Me.Guna2HtmlLabel76.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2HtmlLabel76.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel76.ForeColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Guna2HtmlLabel76.IsSelectionEnabled = False
        Me.Guna2HtmlLabel76.Location = New System.Drawing.Point(39, 13)
        Me.Guna2HtmlLabel76.Name = "Guna2HtmlLabel76"
        Me.Guna2HtmlLabel76.Size = New System.Drawing.Size(863, 39)
        Me.Guna2HtmlLabel76.TabIndex = 11439
        Me.Guna2HtmlLabel76.Text = "限價單可能因價格未達而無法成交，請依自身交易屬性審慎評估使用。系統會產生委託書號，若有疑問可提供給券商營業員查詢。FenvoDex 僅負責送出委託指令，後續" &
    "成交與處理由券商系統執行。如需協助，歡迎隨時聯繫我們。"
        Me.Guna2HtmlLabel76.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2Separator17
        '
        Me.Guna2Separator17.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Separator17.FillStyle = System.Drawing.Drawing2D.DashStyle.DashDotDot
        Me.Guna2Separator17.Location = New System.Drawing.Point(-4, 147)
        Me.Guna2Separator17.Name = "Guna2Separator17"
        Me.Guna2Separator17.Size = New System.Drawing.Size(1010, 10)
        Me.Guna2Separator17.TabIndex = 11485
        '
        'Guna2HtmlLabel87
        '
        Me.Guna2HtmlLabel87.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel87.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel87.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Guna2HtmlLabel87.IsSelectionEnabled = False
        Me.Guna2HtmlLabel87.Location = New System.Drawing.Point(30, 9)
        Me.Guna2HtmlLabel87.Name = "Guna2HtmlLabel87"
        Me.Guna2HtmlLabel87.Size = New System.Drawing.Size(287, 21)
        Me.Guna2HtmlLabel87.TabIndex = 11475
        Me.Guna2HtmlLabel87.Text = "委托方式（" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ordering method settings）"
        Me.Guna2HtmlLabel87.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        '下單換倉設定
        '
        Me.下單換倉設定.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.下單換倉設定.Controls.Add(Me.Btn_AddSettlemet)
        Me.下單換倉設定.Controls.Add(Me.Guna2ImageButton20)
        Me.下單換倉設定.Controls.Add(Me.Guna2HtmlLabel1)
        Me.下單換倉設定.Controls.Add(Me.UpDown_earlyDay)
        Me.下單換倉設定.Controls.Add(Me.Guna2Panel47)
        Me.下單換倉設定.Controls.Add(Me.Btn_FProduct_Settlement)
        Me.下單換倉設定.Controls.Add(Me.Btn_UpdateSymbSettList)
        Me.下單換倉設定.Controls.Add(Me.Btn_FFProduct_Settlement)
        Me.下單換倉設定.Controls.Add(Me.Guna2HtmlLabel96)
        Me.下單換倉設定.Controls.Add(Me.Guna2Separator18)
        Me.下單換倉設定.Location = New System.Drawing.Point(4, 5)
        Me.下單換倉設定.Name = "下單換倉設定"
        Me.下單換倉設定.Size = New System.Drawing.Size(992, 567)
        Me.下單換倉設定.TabIndex = 3
        '
        'Btn_AddSettlemet
        '
        Me.Btn_AddSettlemet.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_AddSettlemet.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_AddSettlemet.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_AddSettlemet.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_AddSettlemet.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_AddSettlemet.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_AddSettlemet.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_AddSettlemet.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_AddSettlemet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_AddSettlemet.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_AddSettlemet.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_AddSettlemet.HoverState.Image = CType(resources.GetObject("resource.Image5"), System.Drawing.Image)
        Me.Btn_AddSettlemet.Image = CType(resources.GetObject("Btn_AddSettlemet.Image"), System.Drawing.Image)
        Me.Btn_AddSettlemet.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_AddSettlemet.Location = New System.Drawing.Point(763, 117)
        Me.Btn_AddSettlemet.Name = "Btn_AddSettlemet"
        Me.Btn_AddSettlemet.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_AddSettlemet.Size = New System.Drawing.Size(197, 28)
        Me.Btn_AddSettlemet.TabIndex = 11498
        Me.Btn_AddSettlemet.Text = "手動新增換倉明細"
        Me.Btn_AddSettlemet.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Guna2HtmlLabel1
        '
        Me.Guna2HtmlLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel1.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Guna2HtmlLabel1.IsSelectionEnabled = False
        Me.Guna2HtmlLabel1.Location = New System.Drawing.Point(30, 124)
        Me.Guna2HtmlLabel1.Name = "Guna2HtmlLabel1"
        Me.Guna2HtmlLabel1.Size = New System.Drawing.Size(311, 21)
        Me.Guna2HtmlLabel1.TabIndex = 11496
        Me.Guna2HtmlLabel1.Text = "商品換倉明細（" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Product exchange details）"
        Me.Guna2HtmlLabel1.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'UpDown_earlyDay
        '
        Me.UpDown_earlyDay.BackColor = System.Drawing.Color.Transparent
        Me.UpDown_earlyDay.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_earlyDay.BorderRadius = 6
        Me.UpDown_earlyDay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UpDown_earlyDay.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.UpDown_earlyDay.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.UpDown_earlyDay.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.UpDown_earlyDay.DisabledState.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer))
        Me.UpDown_earlyDay.DisabledState.UpDownButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.UpDown_earlyDay.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_earlyDay.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_earlyDay.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.UpDown_earlyDay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UpDown_earlyDay.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.UpDown_earlyDay.Location = New System.Drawing.Point(260, 50)
        Me.UpDown_earlyDay.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.UpDown_earlyDay.Name = "UpDown_earlyDay"
        Me.UpDown_earlyDay.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.UpDown_earlyDay.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.UpDown_earlyDay.Size = New System.Drawing.Size(209, 30)
        Me.UpDown_earlyDay.TabIndex = 11495
        Me.UpDown_earlyDay.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_earlyDay.UseTransparentBackground = True
        '
        'Guna2Panel47
        '
        Me.Guna2Panel47.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel47.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel47.BorderRadius = 6
        Me.Guna2Panel47.BorderThickness = 1
        Me.Guna2Panel47.Controls.Add(Me.DataGridView_Settlement)
        Me.Guna2Panel47.Controls.Add(Me.Guna2Panel46)
        Me.Guna2Panel47.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel47.Location = New System.Drawing.Point(28, 160)
        Me.Guna2Panel47.Name = "Guna2Panel47"
        Me.Guna2Panel47.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Guna2Panel47.ShadowDecoration.Depth = 12
        Me.Guna2Panel47.ShadowDecoration.Enabled = True
        Me.Guna2Panel47.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Guna2Panel47.Size = New System.Drawing.Size(925, 392)
        Me.Guna2Panel47.TabIndex = 11494
        '
        'DataGridView_Settlement
        '
        Me.DataGridView_Settlement.AllowUserToAddRows = False
        Me.DataGridView_Settlement.AllowUserToDeleteRows = False
        Me.DataGridView_Settlement.AllowUserToResizeColumns = False
        Me.DataGridView_Settlement.AllowUserToResizeRows = False
        DataGridViewCellStyle47.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle47.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle47.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Settlement.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle47
        Me.DataGridView_Settlement.AutoGenerateColumns = False
        Me.DataGridView_Settlement.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle48.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle48.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        DataGridViewCellStyle48.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle48.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle48.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        DataGridViewCellStyle48.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle48.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Settlement.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle48
        Me.DataGridView_Settlement.ColumnHeadersHeight = 36
        Me.DataGridView_Settlement.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column59, Me.Column62, Me.DataGridViewTextBoxColumn47, Me.Column61, Me.Column60, Me.DataGridViewTextBoxColumn48, Me.DataGridViewTextBoxColumn49, Me.DataGridViewTextBoxColumn50, Me.DataGridViewTextBoxColumn51, Me.Column1, Me.DataGridViewCheckBoxColumn1, Me.DataGridViewCheckBoxColumn2, Me.DataGridViewImageColumn5, Me.DataGridViewImageColumn7, Me.DataGridViewImageColumn6, Me.Column2})
        Me.DataGridView_Settlement.DataSource = Me.BindingSource_Settlement
        DataGridViewCellStyle49.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle49.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle49.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle49.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle49.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle49.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle49.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_Settlement.DefaultCellStyle = DataGridViewCellStyle49
        Me.DataGridView_Settlement.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Settlement.Location = New System.Drawing.Point(1, 8)
    End Sub

End Class

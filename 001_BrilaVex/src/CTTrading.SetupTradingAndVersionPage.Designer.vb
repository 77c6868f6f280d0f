Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart10()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(7, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(310, 26)
        Me.Label4.TabIndex = 11214
        Me.Label4.Text = "資金管理"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Guna2HtmlLabel68.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel68.AutoSize = False
        Me.Guna2HtmlLabel68.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel68, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel68.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel68.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel68.IsSelectionEnabled = False
        Me.Guna2HtmlLabel68.Location = New System.Drawing.Point(40, 138)
        Me.Guna2HtmlLabel68.Name = "Guna2HtmlLabel68"
        Me.Guna2HtmlLabel68.Size = New System.Drawing.Size(240, 115)
        Me.Guna2HtmlLabel68.TabIndex = 38
        Me.Guna2HtmlLabel68.Text = "智慧停利與智能停損2大功能屬資金管理重要一環，也是作為程式交易最後一道資金控管機制。"
        Me.Guna2HtmlLabel68.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel68.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Btn_Setup_MoneyManage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Setup_MoneyManage.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Setup_MoneyManage.BorderRadius = 6
        Me.Btn_Setup_MoneyManage.CheckedState.Image = CType(resources.GetObject("resource.Image31"), System.Drawing.Image)
        Me.Btn_Setup_MoneyManage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Setup_MoneyManage, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Setup_MoneyManage.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Setup_MoneyManage.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Setup_MoneyManage.ForeColor = System.Drawing.Color.White
        Me.Btn_Setup_MoneyManage.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_Setup_MoneyManage.Location = New System.Drawing.Point(92, 258)
        Me.Btn_Setup_MoneyManage.Name = "Btn_Setup_MoneyManage"
        Me.Btn_Setup_MoneyManage.ShadowDecoration.Enabled = True
        Me.Btn_Setup_MoneyManage.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Setup_MoneyManage.Size = New System.Drawing.Size(136, 32)
        Me.Btn_Setup_MoneyManage.TabIndex = 822
        Me.Btn_Setup_MoneyManage.Text = "設定資金管理"
        Me.Guna2Panel7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel7.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel7.BackgroundImage = CType(resources.GetObject("Guna2Panel7.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel7.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel7.BorderRadius = 22
        Me.Guna2Panel7.Controls.Add(Me.ComboBox_OpMultiple)
        Me.Guna2Panel7.Controls.Add(Me.Guna2Button1)
        Me.Guna2Panel7.Controls.Add(Me.Lab_OPCopyTrading)
        Me.Guna2Panel7.Controls.Add(Me.Guna2Panel8)
        Me.Guna2Panel7.Controls.Add(Me.Guna2HtmlLabel20)
        Me.Guna2Panel7.Controls.Add(Me.Guna2ImageButton8)
        Me.Guna2Panel7.Controls.Add(Me.Guna2RatingStar3)
        Me.Guna2Panel7.Controls.Add(Me.Label13)
        Me.Guna2Panel7.Controls.Add(Me.Guna2HtmlLabel21)
        Me.Guna2Panel7.Controls.Add(Me.Label14)
        Me.Guna2Panel7.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel7, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel7.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel7.Location = New System.Drawing.Point(2, 3182)
        Me.Guna2Panel7.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel7.Name = "Guna2Panel7"
        Me.Guna2Panel7.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel7.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel7.Size = New System.Drawing.Size(326, 314)
        Me.Guna2Panel7.TabIndex = 25
        Me.Guna2Panel7.Visible = False
        Me.ComboBox_OpMultiple.BackColor = System.Drawing.Color.Transparent
        Me.ComboBox_OpMultiple.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ComboBox_OpMultiple.BorderRadius = 6
        Me.Guna2Transition1.SetDecoration(Me.ComboBox_OpMultiple, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ComboBox_OpMultiple.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_OpMultiple.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OpMultiple.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ComboBox_OpMultiple.FocusedColor = System.Drawing.Color.Empty
        Me.ComboBox_OpMultiple.FocusedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ComboBox_OpMultiple.FocusedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_OpMultiple.FocusedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.ComboBox_OpMultiple.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_OpMultiple.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_OpMultiple.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ComboBox_OpMultiple.HoverState.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox_OpMultiple.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.ComboBox_OpMultiple.ItemHeight = 30
        Me.ComboBox_OpMultiple.Items.AddRange(New Object() {"0.1", "0.2", "0.3", "0.4", "0.5", "0.6", "0.7", "0.8", "0.9", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.ComboBox_OpMultiple.ItemsAppearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ComboBox_OpMultiple.ItemsAppearance.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox_OpMultiple.ItemsAppearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_OpMultiple.ItemsAppearance.SelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_OpMultiple.ItemsAppearance.SelectedFont = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox_OpMultiple.ItemsAppearance.SelectedForeColor = System.Drawing.Color.White
        Me.ComboBox_OpMultiple.Location = New System.Drawing.Point(155, 257)
        Me.ComboBox_OpMultiple.Name = "ComboBox_OpMultiple"
        Me.ComboBox_OpMultiple.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.ComboBox_OpMultiple.Size = New System.Drawing.Size(66, 36)
        Me.ComboBox_OpMultiple.StartIndex = 8
        Me.ComboBox_OpMultiple.TabIndex = 11337
        Me.Guna2HtmlToolTip1.SetToolTip(Me.ComboBox_OpMultiple, "下單倍數(採四捨五入進位)")
        Me.Guna2Button1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Guna2Button1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Button1.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Button1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Guna2Button1.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Button1.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2Button1.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Guna2Button1.Location = New System.Drawing.Point(151, 236)
        Me.Guna2Button1.Name = "Guna2Button1"
        Me.Guna2Button1.PressedColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Guna2Button1.PressedDepth = 1
        Me.Guna2Button1.Size = New System.Drawing.Size(179, 19)
        Me.Guna2Button1.TabIndex = 11222
        Me.Guna2Button1.Text = "Service Personnel."
        Me.Guna2Button1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Guna2Button1.TextOffset = New System.Drawing.Point(-6, 0)
        Me.Guna2Button1.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.Lab_OPCopyTrading, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_OPCopyTrading.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_OPCopyTrading.ForeColor = System.Drawing.Color.Black
        Me.Lab_OPCopyTrading.Location = New System.Drawing.Point(273, 265)
        Me.Lab_OPCopyTrading.Name = "Lab_OPCopyTrading"
        Me.Lab_OPCopyTrading.Size = New System.Drawing.Size(42, 21)
        Me.Lab_OPCopyTrading.TabIndex = 11221
        Me.Lab_OPCopyTrading.Text = "ON"
        Me.Guna2Panel8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel8.BorderRadius = 6
        Me.Guna2Panel8.Controls.Add(Me.Switch_OPCopyTrading)
        Me.Guna2Panel8.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel8.CustomBorderThickness = New System.Windows.Forms.Padding(1)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel8, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel8.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel8.Location = New System.Drawing.Point(216, 256)
        Me.Guna2Panel8.Name = "Guna2Panel8"
        Me.Guna2Panel8.Size = New System.Drawing.Size(58, 38)
        Me.Guna2Panel8.TabIndex = 11219
        Me.Switch_OPCopyTrading.AutoSize = True
        Me.Switch_OPCopyTrading.Checked = True
        Me.Switch_OPCopyTrading.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Guna2Transition1.SetDecoration(Me.Switch_OPCopyTrading, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Switch_OPCopyTrading.Depth = 0
        Me.Switch_OPCopyTrading.Dock = System.Windows.Forms.DockStyle.Left
        Me.Switch_OPCopyTrading.Location = New System.Drawing.Point(0, 0)
        Me.Switch_OPCopyTrading.Margin = New System.Windows.Forms.Padding(0)
        Me.Switch_OPCopyTrading.MouseLocation = New System.Drawing.Point(-1, -1)
        Me.Switch_OPCopyTrading.MouseState = MaterialSkin.MouseState.HOVER
        Me.Switch_OPCopyTrading.Name = "Switch_OPCopyTrading"
        Me.Switch_OPCopyTrading.Ripple = True
        Me.Switch_OPCopyTrading.Size = New System.Drawing.Size(58, 38)
        Me.Switch_OPCopyTrading.TabIndex = 7
        Me.Switch_OPCopyTrading.UseVisualStyleBackColor = True
        Me.Guna2HtmlLabel20.AutoSize = False
        Me.Guna2HtmlLabel20.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel20, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel20.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel20.IsSelectionEnabled = False
        Me.Guna2HtmlLabel20.Location = New System.Drawing.Point(19, 238)
        Me.Guna2HtmlLabel20.Name = "Guna2HtmlLabel20"
        Me.Guna2HtmlLabel20.Size = New System.Drawing.Size(184, 15)
        Me.Guna2HtmlLabel20.TabIndex = 11217
        Me.Guna2HtmlLabel20.Text = "Option Transfer Station Call : "
        Me.Guna2HtmlLabel20.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2ImageButton8.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton8, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton8.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton8.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton8.Image = CType(resources.GetObject("Guna2ImageButton8.Image"), System.Drawing.Image)
        Me.Guna2ImageButton8.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton8.ImageRotate = 0!
        Me.Guna2ImageButton8.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton8.Location = New System.Drawing.Point(138, 14)
        Me.Guna2ImageButton8.Name = "Guna2ImageButton8"
        Me.Guna2ImageButton8.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton8.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton8.TabIndex = 11216
        Me.Guna2ImageButton8.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.Guna2RatingStar3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2RatingStar3.Location = New System.Drawing.Point(120, 110)
        Me.Guna2RatingStar3.Name = "Guna2RatingStar3"
        Me.Guna2RatingStar3.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Guna2RatingStar3.Size = New System.Drawing.Size(85, 14)
        Me.Guna2RatingStar3.TabIndex = 11215
        Me.Guna2RatingStar3.Value = 5
        Me.Guna2Transition1.SetDecoration(Me.Label13, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label13.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(7, 76)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(310, 26)
        Me.Label13.TabIndex = 11214
        Me.Label13.Text = "Option Transfer Station"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Guna2HtmlLabel21.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel21.AutoSize = False
        Me.Guna2HtmlLabel21.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel21, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel21.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel21.IsSelectionEnabled = False
        Me.Guna2HtmlLabel21.Location = New System.Drawing.Point(11, 136)
        Me.Guna2HtmlLabel21.Name = "Guna2HtmlLabel21"
        Me.Guna2HtmlLabel21.Size = New System.Drawing.Size(299, 97)
        Me.Guna2HtmlLabel21.TabIndex = 38
        Me.Guna2HtmlLabel21.Text = resources.GetString("Guna2HtmlLabel21.Text")
        Me.Guna2HtmlLabel21.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel21.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2Transition1.SetDecoration(Me.Label14, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label14.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(11, 265)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(182, 21)
        Me.Label14.TabIndex = 11220
        Me.Label14.Text = "Use This Function"
        Me.Guna2Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel3.BackgroundImage = CType(resources.GetObject("Guna2Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel3.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel3.BorderRadius = 22
        Me.Guna2Panel3.Controls.Add(Me.Guna2ImageButton7)
        Me.Guna2Panel3.Controls.Add(Me.Guna2RatingStar2)
        Me.Guna2Panel3.Controls.Add(Me.Label10)
        Me.Guna2Panel3.Controls.Add(Me.Guna2HtmlLabel18)
        Me.Guna2Panel3.Controls.Add(Me.Btn_Setup_eToro)
        Me.Guna2Panel3.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel3.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel3.Location = New System.Drawing.Point(2, 3500)
        Me.Guna2Panel3.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel3.Name = "Guna2Panel3"
        Me.Guna2Panel3.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel3.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel3.Size = New System.Drawing.Size(326, 314)
        Me.Guna2Panel3.TabIndex = 24
        Me.Guna2Panel3.Visible = False
        Me.Guna2ImageButton7.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton7, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton7.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton7.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton7.Image = CType(resources.GetObject("Guna2ImageButton7.Image"), System.Drawing.Image)
        Me.Guna2ImageButton7.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton7.ImageRotate = 0!
        Me.Guna2ImageButton7.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton7.Location = New System.Drawing.Point(138, 14)
        Me.Guna2ImageButton7.Name = "Guna2ImageButton7"
        Me.Guna2ImageButton7.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton7.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton7.TabIndex = 11216
        Me.Guna2ImageButton7.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.Guna2RatingStar2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2RatingStar2.Location = New System.Drawing.Point(120, 110)
        Me.Guna2RatingStar2.Name = "Guna2RatingStar2"
        Me.Guna2RatingStar2.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Guna2RatingStar2.Size = New System.Drawing.Size(85, 14)
        Me.Guna2RatingStar2.TabIndex = 11215
        Me.Guna2RatingStar2.Value = 4
        Me.Guna2Transition1.SetDecoration(Me.Label10, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label10.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(7, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(310, 26)
        Me.Label10.TabIndex = 11214
        Me.Label10.Text = "eModel"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Guna2HtmlLabel18.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel18.AutoSize = False
        Me.Guna2HtmlLabel18.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel18, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel18.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel18.IsSelectionEnabled = False
        Me.Guna2HtmlLabel18.Location = New System.Drawing.Point(40, 138)
        Me.Guna2HtmlLabel18.Name = "Guna2HtmlLabel18"
        Me.Guna2HtmlLabel18.Size = New System.Drawing.Size(240, 115)
        Me.Guna2HtmlLabel18.TabIndex = 38
        Me.Guna2HtmlLabel18.Text = "eModel is a social trading and multi-asset brokerage platform known for its unique" &
    " ""eModel CopyTrader"" feature. Here's a simplified model of how eToro works"
        Me.Guna2HtmlLabel18.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel18.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Btn_Setup_eToro.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Setup_eToro.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Setup_eToro.BorderRadius = 6
        Me.Btn_Setup_eToro.CheckedState.Image = CType(resources.GetObject("resource.Image32"), System.Drawing.Image)
        Me.Btn_Setup_eToro.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Setup_eToro, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Setup_eToro.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Setup_eToro.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Setup_eToro.ForeColor = System.Drawing.Color.White
        Me.Btn_Setup_eToro.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_Setup_eToro.Location = New System.Drawing.Point(92, 258)
        Me.Btn_Setup_eToro.Name = "Btn_Setup_eToro"
        Me.Btn_Setup_eToro.ShadowDecoration.Enabled = True
        Me.Btn_Setup_eToro.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Setup_eToro.Size = New System.Drawing.Size(136, 32)
        Me.Btn_Setup_eToro.TabIndex = 822
        Me.Btn_Setup_eToro.Text = "SetSignal"
        Me.Guna2Panel33.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel33.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel33.BackgroundImage = CType(resources.GetObject("Guna2Panel33.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel33.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel33.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel33.BorderRadius = 22
        Me.Guna2Panel33.Controls.Add(Me.Btn_06)
        Me.Guna2Panel33.Controls.Add(Me.Label41)
        Me.Guna2Panel33.Controls.Add(Me.TB_Continuous)
        Me.Guna2Panel33.Controls.Add(Me.Label_Continuous)
        Me.Guna2Panel33.Controls.Add(Me.Label31)
        Me.Guna2Panel33.Controls.Add(Me.Guna2Panel34)
        Me.Guna2Panel33.Controls.Add(Me.Guna2ImageButton11)
        Me.Guna2Panel33.Controls.Add(Me.Guna2RatingStar6)
        Me.Guna2Panel33.Controls.Add(Me.Label32)
        Me.Guna2Panel33.Controls.Add(Me.Guna2HtmlLabel40)
        Me.Guna2Panel33.Controls.Add(Me.Label33)
        Me.Guna2Panel33.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel33, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel33.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel33.Location = New System.Drawing.Point(2, 3818)
        Me.Guna2Panel33.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel33.Name = "Guna2Panel33"
        Me.Guna2Panel33.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel33.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel33.Size = New System.Drawing.Size(326, 314)
        Me.Guna2Panel33.TabIndex = 11399
        Me.Btn_06.AutoRoundedCorners = True
        Me.Btn_06.BackColor = System.Drawing.Color.Transparent
        Me.Btn_06.BorderColor = System.Drawing.Color.Transparent
        Me.Btn_06.BorderRadius = 14
        Me.Btn_06.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_06.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_06.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_06.CheckedState.Image = CType(resources.GetObject("resource.Image33"), System.Drawing.Image)
        Me.Btn_06.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_06.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Btn_06, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_06.FillColor = System.Drawing.Color.Empty
        Me.Btn_06.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.Btn_06.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Btn_06.ForeColor = System.Drawing.Color.White
        Me.Btn_06.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Btn_06.Image = CType(resources.GetObject("Btn_06.Image"), System.Drawing.Image)
        Me.Btn_06.Location = New System.Drawing.Point(17, 16)
        Me.Btn_06.Name = "Btn_06"
        Me.Btn_06.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_06.Size = New System.Drawing.Size(30, 30)
        Me.Btn_06.TabIndex = 11411
        Me.Btn_06.TextOffset = New System.Drawing.Point(-1, 0)
        Me.Btn_06.Visible = False
        Me.Guna2Transition1.SetDecoration(Me.Label41, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label41.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label41.Location = New System.Drawing.Point(192, 217)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(62, 21)
        Me.Label41.TabIndex = 11271
        Me.Label41.Text = "筆單"
        Me.TB_Continuous.BorderColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TB_Continuous.BorderRadius = 6
        Me.TB_Continuous.BorderThickness = 0
        Me.TB_Continuous.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Guna2Transition1.SetDecoration(Me.TB_Continuous, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_Continuous.DefaultText = "4"
        Me.TB_Continuous.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_Continuous.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_Continuous.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_Continuous.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_Continuous.FillColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TB_Continuous.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(94, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TB_Continuous.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_Continuous.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_Continuous.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(94, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TB_Continuous.Location = New System.Drawing.Point(150, 207)
        Me.TB_Continuous.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.TB_Continuous.MaxLength = 2
        Me.TB_Continuous.Name = "TB_Continuous"
        Me.TB_Continuous.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_Continuous.PlaceholderText = ""
        Me.TB_Continuous.SelectedText = ""
        Me.TB_Continuous.Size = New System.Drawing.Size(38, 38)
        Me.TB_Continuous.TabIndex = 11270
        Me.TB_Continuous.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TB_Continuous.TextOffset = New System.Drawing.Point(-3, 0)
        Me.Guna2Transition1.SetDecoration(Me.Label_Continuous, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label_Continuous.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label_Continuous.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label_Continuous.Location = New System.Drawing.Point(42, 217)
        Me.Label_Continuous.Name = "Label_Continuous"
        Me.Label_Continuous.Size = New System.Drawing.Size(102, 21)
        Me.Label_Continuous.TabIndex = 11269
        Me.Label_Continuous.Text = "8秒內下"
        Me.Label_Continuous.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Guna2Transition1.SetDecoration(Me.Label31, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label31.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(225, 259)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(52, 21)
        Me.Label31.TabIndex = 11224
        Me.Label31.Text = "ON"
        Me.Guna2Panel34.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel34.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel34.BorderRadius = 6
        Me.Guna2Panel34.Controls.Add(Me.Switch_ContinuousSwitch)
        Me.Guna2Panel34.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel34.CustomBorderThickness = New System.Windows.Forms.Padding(1)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel34, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel34.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel34.Location = New System.Drawing.Point(166, 252)
        Me.Guna2Panel34.Name = "Guna2Panel34"
        Me.Guna2Panel34.Size = New System.Drawing.Size(58, 38)
        Me.Guna2Panel34.TabIndex = 11222
        Me.Switch_ContinuousSwitch.AutoSize = True
        Me.Switch_ContinuousSwitch.Checked = True
        Me.Switch_ContinuousSwitch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Guna2Transition1.SetDecoration(Me.Switch_ContinuousSwitch, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Switch_ContinuousSwitch.Depth = 0
        Me.Switch_ContinuousSwitch.Dock = System.Windows.Forms.DockStyle.Left
        Me.Switch_ContinuousSwitch.Location = New System.Drawing.Point(0, 0)
        Me.Switch_ContinuousSwitch.Margin = New System.Windows.Forms.Padding(0)
        Me.Switch_ContinuousSwitch.MouseLocation = New System.Drawing.Point(-1, -1)
        Me.Switch_ContinuousSwitch.MouseState = MaterialSkin.MouseState.HOVER
        Me.Switch_ContinuousSwitch.Name = "Switch_ContinuousSwitch"
        Me.Switch_ContinuousSwitch.Ripple = True
        Me.Switch_ContinuousSwitch.Size = New System.Drawing.Size(58, 38)
        Me.Switch_ContinuousSwitch.TabIndex = 7
        Me.Switch_ContinuousSwitch.UseVisualStyleBackColor = True
        Me.Guna2ImageButton11.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton11, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton11.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton11.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton11.Image = CType(resources.GetObject("Guna2ImageButton11.Image"), System.Drawing.Image)
        Me.Guna2ImageButton11.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton11.ImageRotate = 0!
        Me.Guna2ImageButton11.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton11.Location = New System.Drawing.Point(138, 14)
        Me.Guna2ImageButton11.Name = "Guna2ImageButton11"
        Me.Guna2ImageButton11.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton11.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton11.TabIndex = 11216
        Me.Guna2ImageButton11.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.Guna2RatingStar6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2RatingStar6.Location = New System.Drawing.Point(120, 110)
        Me.Guna2RatingStar6.Name = "Guna2RatingStar6"
        Me.Guna2RatingStar6.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Guna2RatingStar6.Size = New System.Drawing.Size(85, 14)
        Me.Guna2RatingStar6.TabIndex = 11215
        Me.Guna2RatingStar6.Value = 5
        Me.Guna2Transition1.SetDecoration(Me.Label32, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label32.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(7, 76)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(310, 26)
        Me.Label32.TabIndex = 11214
        Me.Label32.Text = "連續下單"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Guna2HtmlLabel40.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel40.AutoSize = False
        Me.Guna2HtmlLabel40.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel40, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel40.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel40.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel40.IsSelectionEnabled = False
        Me.Guna2HtmlLabel40.Location = New System.Drawing.Point(40, 138)
        Me.Guna2HtmlLabel40.Name = "Guna2HtmlLabel40"
        Me.Guna2HtmlLabel40.Size = New System.Drawing.Size(240, 63)
        Me.Guna2HtmlLabel40.TabIndex = 38
        Me.Guna2HtmlLabel40.Text = "針對訊號來源設定風控機制，防止程式出現連續下單，若異常系統將停止策略讀取並簡訊通知。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel40.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2Transition1.SetDecoration(Me.Label33, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label33.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(73, 261)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(91, 21)
        Me.Label33.TabIndex = 11223
        Me.Label33.Text = "開啟此功能"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Guna2VScrollBar_Setup.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Setup.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2VScrollBar_Setup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VScrollBar_Setup.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_Setup.HighlightOnWheel = True
        Me.Guna2VScrollBar_Setup.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Setup.InUpdate = False
        Me.Guna2VScrollBar_Setup.LargeChange = 10
        Me.Guna2VScrollBar_Setup.Location = New System.Drawing.Point(1030, 183)
        Me.Guna2VScrollBar_Setup.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Guna2VScrollBar_Setup.Name = "Guna2VScrollBar_Setup"
        Me.Guna2VScrollBar_Setup.ScrollbarSize = 21
        Me.Guna2VScrollBar_Setup.Size = New System.Drawing.Size(21, 194)
        Me.Guna2VScrollBar_Setup.TabIndex = 40
        Me.Guna2VScrollBar_Setup.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Setup.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2VScrollBar_Setup.Value = 50
        Me.Guna2Separator6.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2Separator6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Separator6.Location = New System.Drawing.Point(13, 59)
        Me.Guna2Separator6.Name = "Guna2Separator6"
        Me.Guna2Separator6.Size = New System.Drawing.Size(1010, 10)
        Me.Guna2Separator6.TabIndex = 37
        Me.Guna2HtmlLabel19.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel19, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel19.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel19.IsSelectionEnabled = False
        Me.Guna2HtmlLabel19.Location = New System.Drawing.Point(18, 34)
        Me.Guna2HtmlLabel19.Name = "Guna2HtmlLabel19"
        Me.Guna2HtmlLabel19.Size = New System.Drawing.Size(51, 18)
        Me.Guna2HtmlLabel19.TabIndex = 36
        Me.Guna2HtmlLabel19.Text = "系統設定"
        Me.Label1.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(9, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 24)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "設定"
        Me.版本.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.版本.Controls.Add(Me.Btn_Versino_New)
        Me.版本.Controls.Add(Me.Guna2Panel14)
        Me.版本.Controls.Add(Me.TB_Version_Msg)
        Me.版本.Controls.Add(Me.Lab_Ver_Day)
        Me.版本.Controls.Add(Me.Btn_OnlineUpdate2)
        Me.Guna2Transition1.SetDecoration(Me.版本, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.版本.Location = New System.Drawing.Point(4, 54)
        Me.版本.Name = "版本"
        Me.版本.Size = New System.Drawing.Size(192, 42)
        Me.版本.TabIndex = 3
        Me.Btn_Versino_New.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Versino_New.BorderRadius = 10
        Me.Guna2Transition1.SetDecoration(Me.Btn_Versino_New, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Versino_New.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Versino_New.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Versino_New.ForeColor = System.Drawing.Color.White
        Me.Btn_Versino_New.Location = New System.Drawing.Point(125, 37)
        Me.Btn_Versino_New.Name = "Btn_Versino_New"
        Me.Btn_Versino_New.ShadowDecoration.BorderRadius = 10
        Me.Btn_Versino_New.ShadowDecoration.Enabled = True
        Me.Btn_Versino_New.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Versino_New.Size = New System.Drawing.Size(64, 22)
        Me.Btn_Versino_New.TabIndex = 11289
        Me.Btn_Versino_New.Text = "v4.1.2"
        Me.Btn_Versino_New.TextOffset = New System.Drawing.Point(0, -1)
        Me.Guna2Panel14.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel14.BorderRadius = 6
        Me.Guna2Panel14.Controls.Add(Me.Lab_OnlineUpdate)
        Me.Guna2Panel14.Controls.Add(Me.Btn_OnlineUpdate)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel14, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel14.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel14.Location = New System.Drawing.Point(894, 29)
        Me.Guna2Panel14.Name = "Guna2Panel14"
        Me.Guna2Panel14.ShadowDecoration.Enabled = True
        Me.Guna2Panel14.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Guna2Panel14.Size = New System.Drawing.Size(119, 36)
        Me.Guna2Panel14.TabIndex = 11288
        Me.Lab_OnlineUpdate.AutoSize = False
        Me.Lab_OnlineUpdate.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_OnlineUpdate, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_OnlineUpdate.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_OnlineUpdate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Lab_OnlineUpdate.IsSelectionEnabled = False
        Me.Lab_OnlineUpdate.Location = New System.Drawing.Point(7, 11)
        Me.Lab_OnlineUpdate.Name = "Lab_OnlineUpdate"
        Me.Lab_OnlineUpdate.Size = New System.Drawing.Size(68, 18)
        Me.Lab_OnlineUpdate.TabIndex = 11286
        Me.Lab_OnlineUpdate.Text = "版本更新"
        Me.Lab_OnlineUpdate.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_OnlineUpdate.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Btn_OnlineUpdate.BorderRadius = 6
        Me.Btn_OnlineUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_OnlineUpdate.CustomizableEdges.BottomLeft = False
        Me.Btn_OnlineUpdate.CustomizableEdges.TopLeft = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_OnlineUpdate, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_OnlineUpdate.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_OnlineUpdate.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OnlineUpdate.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_OnlineUpdate.ForeColor = System.Drawing.Color.White
        Me.Btn_OnlineUpdate.Image = CType(resources.GetObject("Btn_OnlineUpdate.Image"), System.Drawing.Image)
        Me.Btn_OnlineUpdate.Location = New System.Drawing.Point(81, 0)
        Me.Btn_OnlineUpdate.Name = "Btn_OnlineUpdate"
        Me.Btn_OnlineUpdate.Size = New System.Drawing.Size(38, 36)
        Me.Btn_OnlineUpdate.TabIndex = 11283
        Me.TB_Version_Msg.BackColor = System.Drawing.Color.Transparent
        Me.TB_Version_Msg.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_Version_Msg.BorderRadius = 9
        Me.TB_Version_Msg.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TB_Version_Msg.BorderThickness = 0
        Me.TB_Version_Msg.Cursor = System.Windows.Forms.Cursors.IBeam
    End Sub

End Class

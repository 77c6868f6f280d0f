Partial Class CTActionCenter
    Inherits System.Windows.Forms.Form

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTActionCenter))
        Btn_add_symb_Cancel.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_add_symb_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_add_symb_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_add_symb_Cancel.FillColor = Color.Transparent
        Btn_add_symb_Cancel.Font = New Font("微軟正黑體", 12F, FontStyle.Bold)
        Btn_add_symb_Cancel.ForeColor = Color.Black
        Btn_add_symb_Cancel.HoverState.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_add_symb_Cancel.HoverState.ForeColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_add_symb_Cancel.Location = New Point(183, 361)
        Btn_add_symb_Cancel.Name = "Btn_add_symb_Cancel"
        Btn_add_symb_Cancel.PressedColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_add_symb_Cancel.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Btn_add_symb_Cancel.Size = New Size(162, 37)
        Btn_add_symb_Cancel.TabIndex = 11287
        Btn_add_symb_Cancel.Text = "取消"
        Label1.AutoSize = True
        Guna2Transition1.SetDecoration(Label1, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition2.SetDecoration(Label1, Guna.UI2.AnimatorNS.DecorationType.None)
        Label1.Font = New Font("微軟正黑體", 9F, FontStyle.Regular, GraphicsUnit.Point, CType(136, Byte))
        Label1.ForeColor = Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Label1.Location = New Point(12, 165)
        Label1.Name = "Label1"
        Label1.Size = New Size(68, 16)
        Label1.TabIndex = 3
        Label1.Text = "交易所代碼"
        Btn_add_symb_OK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_add_symb_OK.AutoRoundedCorners = True
        Btn_add_symb_OK.BackColor = Color.Transparent
        Btn_add_symb_OK.BorderRadius = 17
        Btn_add_symb_OK.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_add_symb_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_add_symb_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_add_symb_OK.FillColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_add_symb_OK.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Btn_add_symb_OK.ForeColor = Color.White
        Btn_add_symb_OK.Location = New Point(15, 361)
        Btn_add_symb_OK.Name = "Btn_add_symb_OK"
        Btn_add_symb_OK.ShadowDecoration.BorderRadius = 17
        Btn_add_symb_OK.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Btn_add_symb_OK.ShadowDecoration.Depth = 12
        Btn_add_symb_OK.ShadowDecoration.Enabled = True
        Btn_add_symb_OK.ShadowDecoration.Shadow = New Padding(0, 0, 5, 5)
        Btn_add_symb_OK.Size = New Size(162, 37)
        Btn_add_symb_OK.TabIndex = 11286
        Btn_add_symb_OK.Text = "確定"
        TB_ExchangeCode.AutoRoundedCorners = True
        TB_ExchangeCode.BorderColor = Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        TB_ExchangeCode.BorderRadius = 17
        TB_ExchangeCode.Cursor = Cursors.IBeam
        Guna2Transition2.SetDecoration(TB_ExchangeCode, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(TB_ExchangeCode, Guna.UI2.AnimatorNS.DecorationType.None)
        TB_ExchangeCode.DefaultText = ""
        TB_ExchangeCode.DisabledState.BorderColor = Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        TB_ExchangeCode.DisabledState.FillColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        TB_ExchangeCode.DisabledState.ForeColor = Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        TB_ExchangeCode.DisabledState.PlaceholderForeColor = Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        TB_ExchangeCode.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        TB_ExchangeCode.FocusedState.BorderColor = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        TB_ExchangeCode.Font = New Font("Segoe UI", 9F)
        TB_ExchangeCode.HoverState.BorderColor = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        TB_ExchangeCode.ImeMode = ImeMode.Disable
        TB_ExchangeCode.Location = New Point(15, 184)
        TB_ExchangeCode.Name = "TB_ExchangeCode"
        TB_ExchangeCode.PasswordChar = Chr(0)
        TB_ExchangeCode.PlaceholderText = ""
        TB_ExchangeCode.SelectedText = ""
        TB_ExchangeCode.ShadowDecoration.BorderRadius = 17
        TB_ExchangeCode.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        TB_ExchangeCode.ShadowDecoration.Depth = 16
        TB_ExchangeCode.Size = New Size(162, 37)
        TB_ExchangeCode.TabIndex = 2
        新增換倉.BackColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        新增換倉.Controls.Add(Guna2Panel2)
        Guna2Transition2.SetDecoration(新增換倉, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(新增換倉, Guna.UI2.AnimatorNS.DecorationType.None)
        新增換倉.Location = New Point(4, 5)
        新增換倉.Name = "新增換倉"
        新增換倉.Size = New Size(192, 91)
        新增換倉.TabIndex = 22
        Guna2Panel2.BorderColor = Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Guna2Panel2.BorderRadius = 12
        Guna2Panel2.Controls.Add(Label6)
        Guna2Panel2.Controls.Add(Chk_AllUse)
        Guna2Panel2.Controls.Add(Lab_showChangeDate)
        Guna2Panel2.Controls.Add(Chk_AutoChange)
        Guna2Panel2.Controls.Add(Guna2Panel3)
        Guna2Panel2.Controls.Add(Guna2Panel4)
        Guna2Panel2.Controls.Add(Guna2Panel9)
        Guna2Panel2.Controls.Add(Btn_add_setlement_Cancel)
        Guna2Panel2.Controls.Add(Label7)
        Guna2Panel2.Controls.Add(Label11)
        Guna2Panel2.Controls.Add(Btn_add_setlement_OK)
        Guna2Panel2.Controls.Add(TB_ContractMonth)
        Guna2Panel2.Controls.Add(UcDateTimeSelectPan_Settlement)
        Guna2Panel2.Controls.Add(Btn_edit_info)
        Guna2Panel2.CustomBorderColor = Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Guna2Panel2.CustomizableEdges.BottomLeft = False
        Guna2Panel2.CustomizableEdges.BottomRight = False
        Guna2Transition2.SetDecoration(Guna2Panel2, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2Panel2, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel2.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Guna2Panel2.Location = New Point(3, 3)
        Guna2Panel2.MaximumSize = New Size(361, 419)
        Guna2Panel2.MinimumSize = New Size(361, 419)
        Guna2Panel2.Name = "Guna2Panel2"
        Guna2Panel2.Size = New Size(361, 419)
        Guna2Panel2.TabIndex = 11299
        Label6.AutoSize = True
        Guna2Transition1.SetDecoration(Label6, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition2.SetDecoration(Label6, Guna.UI2.AnimatorNS.DecorationType.None)
        Label6.Font = New Font("微軟正黑體", 9F, FontStyle.Regular, GraphicsUnit.Point, CType(136, Byte))
        Label6.ForeColor = Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Label6.Location = New Point(59, 341)
        Label6.Name = "Label6"
        Label6.Size = New Size(56, 16)
        Label6.TabIndex = 11512
        Label6.Text = "換倉時間"
        Chk_AllUse.Animated = True
        Chk_AllUse.AutoSize = True
        Chk_AllUse.CheckedState.BorderColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Chk_AllUse.CheckedState.BorderRadius = 0
        Chk_AllUse.CheckedState.BorderThickness = 0
        Chk_AllUse.CheckedState.FillColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Chk_AllUse.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Chk_AllUse, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Chk_AllUse, Guna.UI2.AnimatorNS.DecorationType.None)
        Chk_AllUse.Font = New Font("微軟正黑體", 9F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Chk_AllUse.ForeColor = Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Chk_AllUse.Location = New Point(233, 341)
        Chk_AllUse.Name = "Chk_AllUse"
        Chk_AllUse.RightToLeft = RightToLeft.No
        Chk_AllUse.Size = New Size(75, 20)
        Chk_AllUse.TabIndex = 11511
        Chk_AllUse.Text = "全部套用"
        Chk_AllUse.UncheckedState.BorderColor = Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Chk_AllUse.UncheckedState.BorderRadius = 0
        Chk_AllUse.UncheckedState.BorderThickness = 0
        Chk_AllUse.UncheckedState.FillColor = Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Lab_showChangeDate.AutoSize = True
        Guna2Transition1.SetDecoration(Lab_showChangeDate, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition2.SetDecoration(Lab_showChangeDate, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_showChangeDate.Font = New Font("微軟正黑體", 9F, FontStyle.Regular, GraphicsUnit.Point, CType(136, Byte))
        Lab_showChangeDate.ForeColor = Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Lab_showChangeDate.Location = New Point(199, 403)
        Lab_showChangeDate.Name = "Lab_showChangeDate"
        Lab_showChangeDate.Size = New Size(77, 16)
        Lab_showChangeDate.TabIndex = 11508
        Lab_showChangeDate.Text = "換倉時間為 : "
        Lab_showChangeDate.Visible = False
        Chk_AutoChange.Animated = True
        Chk_AutoChange.AutoSize = True
        Chk_AutoChange.Checked = True
        Chk_AutoChange.CheckedState.BorderColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Chk_AutoChange.CheckedState.BorderRadius = 0
        Chk_AutoChange.CheckedState.BorderThickness = 0
        Chk_AutoChange.CheckedState.FillColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Chk_AutoChange.CheckState = CheckState.Checked
        Chk_AutoChange.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Chk_AutoChange, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Chk_AutoChange, Guna.UI2.AnimatorNS.DecorationType.None)
        Chk_AutoChange.Font = New Font("微軟正黑體", 9F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Chk_AutoChange.ForeColor = Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Chk_AutoChange.Location = New Point(233, 101)
        Chk_AutoChange.Name = "Chk_AutoChange"
        Chk_AutoChange.RightToLeft = RightToLeft.No
        Chk_AutoChange.Size = New Size(75, 20)
        Chk_AutoChange.TabIndex = 11507
        Chk_AutoChange.Text = "自動轉倉"
        Chk_AutoChange.UncheckedState.BorderColor = Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Chk_AutoChange.UncheckedState.BorderRadius = 0
        Chk_AutoChange.UncheckedState.BorderThickness = 0
        Chk_AutoChange.UncheckedState.FillColor = Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Guna2Transition2.SetDecoration(Guna2Panel3, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2Panel3, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel3.FillColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2Panel3.Location = New Point(275, 125)
        Guna2Panel3.Name = "Guna2Panel3"
        Guna2Panel3.Size = New Size(23, 34)
        Guna2Panel3.TabIndex = 11302
        Guna2Transition2.SetDecoration(Guna2Panel4, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2Panel4, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel4.FillColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2Panel4.Location = New Point(150, 124)
        Guna2Panel4.Name = "Guna2Panel4"
        Guna2Panel4.Size = New Size(65, 34)
        Guna2Panel4.TabIndex = 11302
        Guna2Transition2.SetDecoration(Guna2Panel9, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2Panel9, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel9.FillColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2Panel9.Location = New Point(62, 124)
        Guna2Panel9.Name = "Guna2Panel9"
        Guna2Panel9.Size = New Size(23, 34)
        Guna2Panel9.TabIndex = 11301
        Btn_add_setlement_Cancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_add_setlement_Cancel.AutoRoundedCorners = True
        Btn_add_setlement_Cancel.BackColor = Color.Transparent
        Btn_add_setlement_Cancel.BorderRadius = 17
        Btn_add_setlement_Cancel.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_add_setlement_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_add_setlement_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_add_setlement_Cancel.FillColor = Color.Transparent
        Btn_add_setlement_Cancel.Font = New Font("微軟正黑體", 9F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Btn_add_setlement_Cancel.ForeColor = Color.Black
        Btn_add_setlement_Cancel.HoverState.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_add_setlement_Cancel.HoverState.ForeColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_add_setlement_Cancel.Location = New Point(186, 367)
        Btn_add_setlement_Cancel.Name = "Btn_add_setlement_Cancel"
        Btn_add_setlement_Cancel.PressedColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_add_setlement_Cancel.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Btn_add_setlement_Cancel.Size = New Size(122, 37)
        Btn_add_setlement_Cancel.TabIndex = 11287
        Btn_add_setlement_Cancel.Text = "取消"
        Label7.AutoSize = True
        Guna2Transition1.SetDecoration(Label7, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition2.SetDecoration(Label7, Guna.UI2.AnimatorNS.DecorationType.None)
        Label7.Font = New Font("微軟正黑體", 9F, FontStyle.Regular, GraphicsUnit.Point, CType(136, Byte))
        Label7.ForeColor = Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Label7.Location = New Point(59, 101)
        Label7.Name = "Label7"
        Label7.Size = New Size(56, 16)
        Label7.TabIndex = 11289
        Label7.Text = "換倉日期"
        Label11.AutoSize = True
        Guna2Transition1.SetDecoration(Label11, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition2.SetDecoration(Label11, Guna.UI2.AnimatorNS.DecorationType.None)
        Label11.Font = New Font("微軟正黑體", 9F, FontStyle.Regular, GraphicsUnit.Point, CType(136, Byte))
        Label11.ForeColor = Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Label11.Location = New Point(59, 36)
        Label11.Name = "Label11"
        Label11.Size = New Size(139, 16)
        Label11.TabIndex = 3
        Label11.Text = "合約月份(例如:yyyyMM)"
        Btn_add_setlement_OK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_add_setlement_OK.AutoRoundedCorners = True
        Btn_add_setlement_OK.BackColor = Color.Transparent
        Btn_add_setlement_OK.BorderRadius = 17
        Btn_add_setlement_OK.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_add_setlement_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_add_setlement_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_add_setlement_OK.FillColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_add_setlement_OK.Font = New Font("微軟正黑體", 9F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Btn_add_setlement_OK.ForeColor = Color.White
        Btn_add_setlement_OK.Location = New Point(60, 367)
        Btn_add_setlement_OK.Name = "Btn_add_setlement_OK"
        Btn_add_setlement_OK.ShadowDecoration.BorderRadius = 17
        Btn_add_setlement_OK.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Btn_add_setlement_OK.ShadowDecoration.Depth = 12
        Btn_add_setlement_OK.ShadowDecoration.Enabled = True
        Btn_add_setlement_OK.ShadowDecoration.Shadow = New Padding(0, 0, 5, 5)
        Btn_add_setlement_OK.Size = New Size(122, 37)
        Btn_add_setlement_OK.TabIndex = 11286
        Btn_add_setlement_OK.Text = "儲存"
        TB_ContractMonth.AutoRoundedCorners = True
        TB_ContractMonth.BorderColor = Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        TB_ContractMonth.BorderRadius = 17
        TB_ContractMonth.Cursor = Cursors.IBeam
        Guna2Transition2.SetDecoration(TB_ContractMonth, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(TB_ContractMonth, Guna.UI2.AnimatorNS.DecorationType.None)
        TB_ContractMonth.DefaultText = ""
        TB_ContractMonth.DisabledState.BorderColor = Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        TB_ContractMonth.DisabledState.FillColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        TB_ContractMonth.DisabledState.ForeColor = Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        TB_ContractMonth.DisabledState.PlaceholderForeColor = Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        TB_ContractMonth.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        TB_ContractMonth.FocusedState.BorderColor = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        TB_ContractMonth.Font = New Font("Segoe UI", 12F, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        TB_ContractMonth.HoverState.BorderColor = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        TB_ContractMonth.ImeMode = ImeMode.Disable
        TB_ContractMonth.Location = New Point(60, 56)
        TB_ContractMonth.Margin = New Padding(4, 4, 4, 4)
        TB_ContractMonth.MaxLength = 6
        TB_ContractMonth.Name = "TB_ContractMonth"
        TB_ContractMonth.PasswordChar = Chr(0)
        TB_ContractMonth.PlaceholderForeColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        TB_ContractMonth.PlaceholderText = ""
        TB_ContractMonth.SelectedText = ""
        TB_ContractMonth.ShadowDecoration.BorderRadius = 17
        TB_ContractMonth.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        TB_ContractMonth.ShadowDecoration.Depth = 16
        TB_ContractMonth.Size = New Size(242, 37)
        TB_ContractMonth.TabIndex = 2
        UcDateTimeSelectPan_Settlement.BackColor = Color.White
        UcDateTimeSelectPan_Settlement.CurrentTime = New Date(2025, 2, 4, 17, 43, 29, 0)
        Guna2Transition2.SetDecoration(UcDateTimeSelectPan_Settlement, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(UcDateTimeSelectPan_Settlement, Guna.UI2.AnimatorNS.DecorationType.None)
        UcDateTimeSelectPan_Settlement.Location = New Point(60, 123)
        UcDateTimeSelectPan_Settlement.Name = "UcDateTimeSelectPan_Settlement"
        UcDateTimeSelectPan_Settlement.SelectColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        UcDateTimeSelectPan_Settlement.Size = New Size(242, 209)
        UcDateTimeSelectPan_Settlement.TabIndex = 11301
        UcDateTimeSelectPan_Settlement.TimeType = HZH_Controls.Controls.DateTimePickerType.Date
        Btn_edit_info.BackColor = Color.Transparent
        Btn_edit_info.BorderRadius = 1
        Btn_edit_info.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_edit_info, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_edit_info, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_edit_info.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_edit_info.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Btn_edit_info.ForeColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Btn_edit_info.HoverState.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_edit_info.ImageAlign = HorizontalAlignment.Left
        Btn_edit_info.Location = New Point(3, 0)
        Btn_edit_info.Name = "Btn_edit_info"
        Btn_edit_info.ShadowDecoration.BorderRadius = 16
        Btn_edit_info.ShadowDecoration.Color = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Btn_edit_info.ShadowDecoration.Depth = 12
        Btn_edit_info.ShadowDecoration.Enabled = True
        Btn_edit_info.ShadowDecoration.Shadow = New Padding(0, 3, 3, 3)
        Btn_edit_info.Size = New Size(355, 33)
        Btn_edit_info.TabIndex = 11510
        Btn_edit_info.Text = "編輯"
        TelegramChatID.BackColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        TelegramChatID.Controls.Add(btnLiveChatId)
        TelegramChatID.Controls.Add(Label8)
        TelegramChatID.Controls.Add(Label9)
        TelegramChatID.Controls.Add(txtToken)
        TelegramChatID.Controls.Add(btnGetChatId)
        TelegramChatID.Controls.Add(Guna2CirclePictureBox3)
        Guna2Transition2.SetDecoration(TelegramChatID, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(TelegramChatID, Guna.UI2.AnimatorNS.DecorationType.None)
        TelegramChatID.Location = New Point(4, 5)
        TelegramChatID.Name = "TelegramChatID"
        TelegramChatID.Size = New Size(192, 91)
        TelegramChatID.TabIndex = 23
        btnLiveChatId.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnLiveChatId.AutoRoundedCorners = True
        btnLiveChatId.BackColor = Color.Transparent
        btnLiveChatId.BorderRadius = 17
        btnLiveChatId.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(btnLiveChatId, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(btnLiveChatId, Guna.UI2.AnimatorNS.DecorationType.None)
        btnLiveChatId.FillColor = Color.Transparent
        btnLiveChatId.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        btnLiveChatId.ForeColor = Color.Black
        btnLiveChatId.HoverState.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        btnLiveChatId.HoverState.ForeColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        btnLiveChatId.Location = New Point(28, 363)
        btnLiveChatId.Name = "btnLiveChatId"
        btnLiveChatId.PressedColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        btnLiveChatId.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        btnLiveChatId.Size = New Size(138, 36)
        btnLiveChatId.TabIndex = 11299
        btnLiveChatId.Text = "取消"
        Guna2Transition1.SetDecoration(Label8, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition2.SetDecoration(Label8, Guna.UI2.AnimatorNS.DecorationType.None)
        Label8.Font = New Font("微軟正黑體", 9F, FontStyle.Regular, GraphicsUnit.Point, CType(136, Byte))
        Label8.ForeColor = Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Label8.Location = New Point(36, 201)
        Label8.Name = "Label8"
        Label8.Size = New Size(316, 145)
        Label8.TabIndex = 11298
        Label8.Text = "★使用引導" & vbCrLf & vbCrLf & "1. 前往 Telegram 對該 Bot 傳送「hi」" & vbCrLf & vbCrLf & "2. 輸入 Telegram Bot 的 TokenID" & vbCrLf & vbCrLf & "3. 點選「取得 Chat ID」按鈕" & vbCrLf & vbCrLf & "4. Chat ID 會顯示並自動複製"
        Label9.AutoSize = True
        Guna2Transition1.SetDecoration(Label9, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition2.SetDecoration(Label9, Guna.UI2.AnimatorNS.DecorationType.None)
        Label9.Font = New Font("微軟正黑體", 9F, FontStyle.Regular, GraphicsUnit.Point, CType(136, Byte))
        Label9.ForeColor = Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Label9.Location = New Point(36, 132)
        Label9.Name = "Label9"
        Label9.Size = New Size(82, 16)
        Label9.TabIndex = 11297
        Label9.Text = "請輸入 Token"
        txtToken.AutoRoundedCorners = True
        txtToken.BorderColor = Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        txtToken.BorderRadius = 17
        txtToken.Cursor = Cursors.IBeam
        Guna2Transition2.SetDecoration(txtToken, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(txtToken, Guna.UI2.AnimatorNS.DecorationType.None)
        txtToken.DefaultText = ""
        txtToken.DisabledState.BorderColor = Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        txtToken.DisabledState.FillColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        txtToken.DisabledState.ForeColor = Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        txtToken.DisabledState.PlaceholderForeColor = Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        txtToken.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        txtToken.FocusedState.BorderColor = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        txtToken.Font = New Font("Segoe UI", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        txtToken.HoverState.BorderColor = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        txtToken.ImeMode = ImeMode.Disable
        txtToken.Location = New Point(22, 153)
        txtToken.Name = "txtToken"
        txtToken.PasswordChar = Chr(0)
        txtToken.PlaceholderText = ""
        txtToken.SelectedText = ""
        txtToken.ShadowDecoration.BorderRadius = 17
        txtToken.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        txtToken.ShadowDecoration.Depth = 16
        txtToken.Size = New Size(319, 37)
        txtToken.TabIndex = 11296
        btnGetChatId.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        btnGetChatId.AutoRoundedCorners = True
        btnGetChatId.BackColor = Color.Transparent
        btnGetChatId.BorderRadius = 17
        btnGetChatId.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(btnGetChatId, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(btnGetChatId, Guna.UI2.AnimatorNS.DecorationType.None)
        btnGetChatId.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        btnGetChatId.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        btnGetChatId.ForeColor = Color.White
        btnGetChatId.Location = New Point(-153, 363)
        btnGetChatId.Name = "btnGetChatId"
        btnGetChatId.ShadowDecoration.BorderRadius = 17
        btnGetChatId.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        btnGetChatId.ShadowDecoration.Depth = 12
        btnGetChatId.ShadowDecoration.Enabled = True
        btnGetChatId.ShadowDecoration.Shadow = New Padding(0, 0, 5, 5)
        btnGetChatId.Size = New Size(166, 36)
        btnGetChatId.TabIndex = 11289
        btnGetChatId.Text = "取得 Chat ID"
        Guna2CirclePictureBox3.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2CirclePictureBox3, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2CirclePictureBox3, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2CirclePictureBox3.FillColor = Color.Transparent
        Guna2CirclePictureBox3.Image = CType(resources.GetObject("Guna2CirclePictureBox3.Image"), Image)
        Guna2CirclePictureBox3.ImageRotate = 0F
        Guna2CirclePictureBox3.Location = New Point(135, 14)
        Guna2CirclePictureBox3.Name = "Guna2CirclePictureBox3"
        Guna2CirclePictureBox3.ShadowDecoration.Color = Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Guna2CirclePictureBox3.ShadowDecoration.Depth = 14
        Guna2CirclePictureBox3.ShadowDecoration.Enabled = True
        Guna2CirclePictureBox3.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Guna2CirclePictureBox3.ShadowDecoration.Shadow = New Padding(16)
        Guna2CirclePictureBox3.Size = New Size(96, 96)
        Guna2CirclePictureBox3.SizeMode = PictureBoxSizeMode.StretchImage
        Guna2CirclePictureBox3.TabIndex = 11287
        Guna2CirclePictureBox3.TabStop = False
        手機QRcode.BackColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        手機QRcode.Controls.Add(Panel_QRcode)
        Guna2Transition2.SetDecoration(手機QRcode, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(手機QRcode, Guna.UI2.AnimatorNS.DecorationType.None)
        手機QRcode.Location = New Point(4, 5)
        手機QRcode.Name = "手機QRcode"
        手機QRcode.Size = New Size(192, 91)
        手機QRcode.TabIndex = 24
        Panel_QRcode.BorderRadius = 12
        Panel_QRcode.Controls.Add(BtnCountdown)
        Panel_QRcode.Controls.Add(Guna2HtmlLabel2)
        Panel_QRcode.Controls.Add(lblCode)
        Panel_QRcode.Controls.Add(Btn_QRcode_Exit)
        Panel_QRcode.Controls.Add(Btn_QRcode_OK)
        Panel_QRcode.Controls.Add(Guna2HtmlLabel3)
        Panel_QRcode.Controls.Add(Guna2HtmlLabel4)
        Panel_QRcode.CustomBorderColor = Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Guna2Transition2.SetDecoration(Panel_QRcode, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Panel_QRcode, Guna.UI2.AnimatorNS.DecorationType.None)
        Panel_QRcode.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Panel_QRcode.Location = New Point(3, 3)
        Panel_QRcode.Name = "Panel_QRcode"
        Panel_QRcode.Size = New Size(361, 419)
        Panel_QRcode.TabIndex = 11333
        BtnCountdown.BackColor = Color.Transparent
        BtnCountdown.BorderColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer))
        BtnCountdown.BorderRadius = 9
        BtnCountdown.CheckedState.FillColor = Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(237, Byte), Integer))
        BtnCountdown.CheckedState.ForeColor = Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(86, Byte), Integer))
        BtnCountdown.CheckedState.Image = CType(resources.GetObject("resource.Image1"), Image)
        Guna2Transition2.SetDecoration(BtnCountdown, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(BtnCountdown, Guna.UI2.AnimatorNS.DecorationType.None)
        BtnCountdown.DisabledState.BorderColor = Color.DarkGray
        BtnCountdown.DisabledState.CustomBorderColor = Color.DarkGray
        BtnCountdown.DisabledState.FillColor = Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        BtnCountdown.DisabledState.ForeColor = Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        BtnCountdown.FillColor = Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        BtnCountdown.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        BtnCountdown.ForeColor = Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(31, Byte), Integer))
        BtnCountdown.Image = CType(resources.GetObject("BtnCountdown.Image"), Image)
        BtnCountdown.ImageAlign = HorizontalAlignment.Left
        BtnCountdown.ImageOffset = New Point(2, 0)
        BtnCountdown.ImageSize = New Size(18, 18)
        BtnCountdown.Location = New Point(82, 252)
        BtnCountdown.Name = "BtnCountdown"
        BtnCountdown.ShadowDecoration.BorderRadius = 12
        BtnCountdown.ShadowDecoration.Color = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        BtnCountdown.ShadowDecoration.Depth = 12
        BtnCountdown.ShadowDecoration.Shadow = New Padding(0, 5, 5, 5)
        BtnCountdown.Size = New Size(200, 32)
        BtnCountdown.TabIndex = 11516
        BtnCountdown.Text = "綁定碼將於  09:56 後失效"
        BtnCountdown.TextOffset = New Point(8, 0)
        BtnCountdown.UseTransparentBackground = True
        Guna2HtmlLabel2.AutoSize = False
        Guna2HtmlLabel2.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2HtmlLabel2, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2HtmlLabel2, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel2.Font = New Font("微軟正黑體", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel2.ForeColor = Color.DimGray
        Guna2HtmlLabel2.IsSelectionEnabled = False
        Guna2HtmlLabel2.Location = New Point(3, 391)
        Guna2HtmlLabel2.Name = "Guna2HtmlLabel2"
        Guna2HtmlLabel2.Size = New Size(361, 19)
        Guna2HtmlLabel2.TabIndex = 11335
        Guna2HtmlLabel2.Text = "請勿將綁定碼提供給他人，以保護帳戶安全"
        Guna2HtmlLabel2.TextAlignment = ContentAlignment.TopCenter
        Guna2HtmlLabel2.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        lblCode.AutoSize = False
        lblCode.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(lblCode, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(lblCode, Guna.UI2.AnimatorNS.DecorationType.None)
        lblCode.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        lblCode.ForeColor = Color.DimGray
        lblCode.IsSelectionEnabled = False
        lblCode.Location = New Point(0, 319)
        lblCode.Name = "lblCode"
        lblCode.Size = New Size(361, 19)
        lblCode.TabIndex = 11334
        lblCode.Text = "7K3-9F2-A8X"
        lblCode.TextAlignment = ContentAlignment.TopCenter
        lblCode.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Btn_QRcode_Exit.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_QRcode_Exit.BackColor = Color.Transparent
        Btn_QRcode_Exit.BorderRadius = 9
        Btn_QRcode_Exit.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_QRcode_Exit, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_QRcode_Exit, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_QRcode_Exit.FillColor = Color.Transparent
        Btn_QRcode_Exit.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Btn_QRcode_Exit.ForeColor = Color.Black
        Btn_QRcode_Exit.HoverState.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_QRcode_Exit.HoverState.ForeColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_QRcode_Exit.Location = New Point(187, 343)
        Btn_QRcode_Exit.Name = "Btn_QRcode_Exit"
        Btn_QRcode_Exit.PressedColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_QRcode_Exit.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Btn_QRcode_Exit.Size = New Size(138, 36)
        Btn_QRcode_Exit.TabIndex = 11287
        Btn_QRcode_Exit.Text = "取消"
        Btn_QRcode_OK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_QRcode_OK.BackColor = Color.Transparent
        Btn_QRcode_OK.BorderRadius = 9
        Btn_QRcode_OK.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_QRcode_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_QRcode_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_QRcode_OK.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_QRcode_OK.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Btn_QRcode_OK.ForeColor = Color.White
        Btn_QRcode_OK.Location = New Point(43, 344)
        Btn_QRcode_OK.Name = "Btn_QRcode_OK"
        Btn_QRcode_OK.ShadowDecoration.BorderRadius = 9
        Btn_QRcode_OK.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Btn_QRcode_OK.ShadowDecoration.Depth = 12
        Btn_QRcode_OK.ShadowDecoration.Enabled = True
        Btn_QRcode_OK.ShadowDecoration.Shadow = New Padding(0, 0, 5, 5)
        Btn_QRcode_OK.Size = New Size(138, 36)
        Btn_QRcode_OK.TabIndex = 11286
        Btn_QRcode_OK.Text = "確定"
        Guna2HtmlLabel3.AutoSize = False
        Guna2HtmlLabel3.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2HtmlLabel3, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2HtmlLabel3, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel3.Font = New Font("微軟正黑體", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel3.ForeColor = Color.DimGray
        Guna2HtmlLabel3.IsSelectionEnabled = False
        Guna2HtmlLabel3.Location = New Point(0, 294)
        Guna2HtmlLabel3.Name = "Guna2HtmlLabel3"
        Guna2HtmlLabel3.Size = New Size(361, 19)
        Guna2HtmlLabel3.TabIndex = 11333
        Guna2HtmlLabel3.Text = "綁定碼"
        Guna2HtmlLabel3.TextAlignment = ContentAlignment.TopCenter
        Guna2HtmlLabel3.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Guna2HtmlLabel4.AutoSize = False
        Guna2HtmlLabel4.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2HtmlLabel4, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2HtmlLabel4, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel4.Font = New Font("微軟正黑體", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel4.ForeColor = Color.Black
        Guna2HtmlLabel4.IsSelectionEnabled = False
        Guna2HtmlLabel4.Location = New Point(0, 15)
    End Sub

End Class

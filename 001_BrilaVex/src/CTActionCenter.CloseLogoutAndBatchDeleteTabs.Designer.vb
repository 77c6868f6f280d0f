Partial Class CTActionCenter
    Inherits System.Windows.Forms.Form
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTActionCenter))
        '
        'Btn_NoAccQty_OK
        '
        Me.Btn_NoAccQty_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_NoAccQty_OK.Location = New System.Drawing.Point(-75, 348)
        Me.Btn_NoAccQty_OK.Name = "Btn_NoAccQty_OK"
        Me.Btn_NoAccQty_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_NoAccQty_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_NoAccQty_OK.ShadowDecoration.Enabled = True
        Me.Btn_NoAccQty_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.Btn_NoAccQty_OK.Size = New System.Drawing.Size(166, 36)
        Me.Btn_NoAccQty_OK.TabIndex = 11286
        Me.Btn_NoAccQty_OK.Text = "確定"
        '
        'Lab_NoAccQty
        '
        Me.Lab_NoAccQty.AutoSize = False
        Me.Lab_NoAccQty.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Lab_NoAccQty, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Lab_NoAccQty, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_NoAccQty.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_NoAccQty.ForeColor = System.Drawing.Color.Black
        Me.Lab_NoAccQty.IsSelectionEnabled = False
        Me.Lab_NoAccQty.Location = New System.Drawing.Point(0, 158)
        Me.Lab_NoAccQty.Name = "Lab_NoAccQty"
        Me.Lab_NoAccQty.Size = New System.Drawing.Size(367, 163)
        Me.Lab_NoAccQty.TabIndex = 7
        Me.Lab_NoAccQty.Text = "商品 : MXFJ1<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "訊號部位 : 3<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "庫存部位 : 2<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "無庫存訊號" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Lab_NoAccQty.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_NoAccQty.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2CirclePictureBox13
        '
        Me.Guna2CirclePictureBox13.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox13, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox13, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox13.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox13.Image = CType(resources.GetObject("Guna2CirclePictureBox13.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox13.ImageRotate = 0!
        Me.Guna2CirclePictureBox13.Location = New System.Drawing.Point(135, 38)
        Me.Guna2CirclePictureBox13.Name = "Guna2CirclePictureBox13"
        Me.Guna2CirclePictureBox13.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox13.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox13.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox13.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox13.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Me.Guna2CirclePictureBox13.Size = New System.Drawing.Size(96, 96)
        Me.Guna2CirclePictureBox13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox13.TabIndex = 6
        Me.Guna2CirclePictureBox13.TabStop = False
        '
        '同步清倉
        '
        Me.同步清倉.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.同步清倉.Controls.Add(Me.Guna2Panel19)
        Me.Guna2Transition2.SetDecoration(Me.同步清倉, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.同步清倉, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.同步清倉.Location = New System.Drawing.Point(4, 5)
        Me.同步清倉.Name = "同步清倉"
        Me.同步清倉.Size = New System.Drawing.Size(192, 91)
        Me.同步清倉.TabIndex = 13
        '
        'Guna2Panel19
        '
        Me.Guna2Panel19.BorderRadius = 12
        Me.Guna2Panel19.Controls.Add(Me.CheckBox_OrderClose)
        Me.Guna2Panel19.Controls.Add(Me.Lab_AccNo_Close)
        Me.Guna2Panel19.Controls.Add(Me.Guna2CircleButton5)
        Me.Guna2Panel19.Controls.Add(Me.Btn_OrderClose_Cancel)
        Me.Guna2Panel19.Controls.Add(Me.Btn_OrderClose_OK)
        Me.Guna2Panel19.Controls.Add(Me.Lab_OrderClose)
        Me.Guna2Panel19.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel19, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel19, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel19.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel19.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel19.Name = "Guna2Panel19"
        Me.Guna2Panel19.Size = New System.Drawing.Size(192, 91)
        Me.Guna2Panel19.TabIndex = 11222
        '
        'CheckBox_OrderClose
        '
        Me.CheckBox_OrderClose.Animated = True
        Me.CheckBox_OrderClose.AutoSize = True
        Me.CheckBox_OrderClose.Checked = True
        Me.CheckBox_OrderClose.CheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.CheckBox_OrderClose.CheckedState.BorderRadius = 0
        Me.CheckBox_OrderClose.CheckedState.BorderThickness = 0
        Me.CheckBox_OrderClose.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.CheckBox_OrderClose.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Guna2Transition2.SetDecoration(Me.CheckBox_OrderClose, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.CheckBox_OrderClose, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.CheckBox_OrderClose.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CheckBox_OrderClose.Location = New System.Drawing.Point(91, 332)
        Me.CheckBox_OrderClose.Name = "CheckBox_OrderClose"
        Me.CheckBox_OrderClose.Size = New System.Drawing.Size(183, 20)
        Me.CheckBox_OrderClose.TabIndex = 11294
        Me.CheckBox_OrderClose.Text = "清倉前取消該商品所有預掛單"
        Me.CheckBox_OrderClose.UncheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CheckBox_OrderClose.UncheckedState.BorderRadius = 0
        Me.CheckBox_OrderClose.UncheckedState.BorderThickness = 0
        Me.CheckBox_OrderClose.UncheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(149, Byte), Integer))
        '
        'Lab_AccNo_Close
        '
        Me.Guna2Transition1.SetDecoration(Me.Lab_AccNo_Close, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition2.SetDecoration(Me.Lab_AccNo_Close, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_AccNo_Close.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_AccNo_Close.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Lab_AccNo_Close.Location = New System.Drawing.Point(113, 91)
        Me.Lab_AccNo_Close.Name = "Lab_AccNo_Close"
        Me.Lab_AccNo_Close.Size = New System.Drawing.Size(142, 21)
        Me.Lab_AccNo_Close.TabIndex = 11289
        Me.Lab_AccNo_Close.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Guna2CircleButton5
        '
        Me.Guna2Transition2.SetDecoration(Me.Guna2CircleButton5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CircleButton5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CircleButton5.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2CircleButton5.Font = New System.Drawing.Font("微軟正黑體", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2CircleButton5.ForeColor = System.Drawing.Color.White
        Me.Guna2CircleButton5.Location = New System.Drawing.Point(132, 22)
        Me.Guna2CircleButton5.Name = "Guna2CircleButton5"
        Me.Guna2CircleButton5.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CircleButton5.Size = New System.Drawing.Size(102, 102)
        Me.Guna2CircleButton5.TabIndex = 11288
        Me.Guna2CircleButton5.Text = "清倉"
        '
        'Btn_OrderClose_Cancel
        '
        Me.Btn_OrderClose_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_OrderClose_Cancel.AutoRoundedCorners = True
        Me.Btn_OrderClose_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_OrderClose_Cancel.BorderRadius = 17
        Me.Btn_OrderClose_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_OrderClose_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_OrderClose_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_OrderClose_Cancel.FillColor = System.Drawing.Color.Transparent
        Me.Btn_OrderClose_Cancel.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OrderClose_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Btn_OrderClose_Cancel.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_OrderClose_Cancel.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OrderClose_Cancel.Location = New System.Drawing.Point(10, 369)
        Me.Btn_OrderClose_Cancel.Name = "Btn_OrderClose_Cancel"
        Me.Btn_OrderClose_Cancel.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_OrderClose_Cancel.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_OrderClose_Cancel.Size = New System.Drawing.Size(138, 36)
        Me.Btn_OrderClose_Cancel.TabIndex = 11287
        Me.Btn_OrderClose_Cancel.Text = "取消"
        '
        'Btn_OrderClose_OK
        '
        Me.Btn_OrderClose_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_OrderClose_OK.AutoRoundedCorners = True
        Me.Btn_OrderClose_OK.BackColor = System.Drawing.Color.Transparent
        Me.Btn_OrderClose_OK.BorderRadius = 17
        Me.Btn_OrderClose_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_OrderClose_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_OrderClose_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_OrderClose_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OrderClose_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OrderClose_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_OrderClose_OK.Location = New System.Drawing.Point(-130, 369)
        Me.Btn_OrderClose_OK.Name = "Btn_OrderClose_OK"
        Me.Btn_OrderClose_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_OrderClose_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_OrderClose_OK.ShadowDecoration.Depth = 12
        Me.Btn_OrderClose_OK.ShadowDecoration.Enabled = True
        Me.Btn_OrderClose_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.Btn_OrderClose_OK.Size = New System.Drawing.Size(138, 36)
        Me.Btn_OrderClose_OK.TabIndex = 11286
        Me.Btn_OrderClose_OK.Text = "確定"
        '
        'Lab_OrderClose
        '
        Me.Lab_OrderClose.AutoSize = False
        Me.Lab_OrderClose.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Lab_OrderClose, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Lab_OrderClose, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_OrderClose.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_OrderClose.ForeColor = System.Drawing.Color.Black
        Me.Lab_OrderClose.IsSelectionEnabled = False
        Me.Lab_OrderClose.Location = New System.Drawing.Point(0, 136)
        Me.Lab_OrderClose.Name = "Lab_OrderClose"
        Me.Lab_OrderClose.Size = New System.Drawing.Size(367, 190)
        Me.Lab_OrderClose.TabIndex = 7
        Me.Lab_OrderClose.Text = "商品 : MXFJ1<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "訊號部位 : 3<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "庫存部位 : 2<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "補單口數 : 1<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "確定補單?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Lab_OrderClose.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_OrderClose.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        '系統登出
        '
        Me.系統登出.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.系統登出.Controls.Add(Me.Guna2Panel20)
        Me.Guna2Transition2.SetDecoration(Me.系統登出, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.系統登出, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.系統登出.Location = New System.Drawing.Point(4, 5)
        Me.系統登出.Name = "系統登出"
        Me.系統登出.Size = New System.Drawing.Size(192, 91)
        Me.系統登出.TabIndex = 14
        '
        'Guna2Panel20
        '
        Me.Guna2Panel20.BorderRadius = 12
        Me.Guna2Panel20.Controls.Add(Me.Btn_Exit_Cancel)
        Me.Guna2Panel20.Controls.Add(Me.Btn_Exit_OK)
        Me.Guna2Panel20.Controls.Add(Me.Guna2HtmlLabel12)
        Me.Guna2Panel20.Controls.Add(Me.Guna2CirclePictureBox14)
        Me.Guna2Panel20.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel20, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel20, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel20.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel20.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel20.Name = "Guna2Panel20"
        Me.Guna2Panel20.Size = New System.Drawing.Size(192, 91)
        Me.Guna2Panel20.TabIndex = 11221
        '
        'Btn_Exit_Cancel
        '
        Me.Btn_Exit_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Exit_Cancel.AutoRoundedCorners = True
        Me.Btn_Exit_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Exit_Cancel.BorderRadius = 17
        Me.Btn_Exit_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Exit_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Exit_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Exit_Cancel.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Exit_Cancel.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Exit_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Btn_Exit_Cancel.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Exit_Cancel.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Exit_Cancel.Location = New System.Drawing.Point(13, 348)
        Me.Btn_Exit_Cancel.Name = "Btn_Exit_Cancel"
        Me.Btn_Exit_Cancel.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Exit_Cancel.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Exit_Cancel.Size = New System.Drawing.Size(138, 36)
        Me.Btn_Exit_Cancel.TabIndex = 11287
        Me.Btn_Exit_Cancel.Text = "取消"
        '
        'Btn_Exit_OK
        '
        Me.Btn_Exit_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Exit_OK.AutoRoundedCorners = True
        Me.Btn_Exit_OK.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Exit_OK.BorderRadius = 17
        Me.Btn_Exit_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Exit_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Exit_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Exit_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Exit_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Exit_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_Exit_OK.Location = New System.Drawing.Point(-125, 348)
        Me.Btn_Exit_OK.Name = "Btn_Exit_OK"
        Me.Btn_Exit_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_Exit_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Exit_OK.ShadowDecoration.Depth = 12
        Me.Btn_Exit_OK.ShadowDecoration.Enabled = True
        Me.Btn_Exit_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Exit_OK.Size = New System.Drawing.Size(138, 36)
        Me.Btn_Exit_OK.TabIndex = 11286
        Me.Btn_Exit_OK.Text = "確定"
        '
        'Guna2HtmlLabel12
        '
        Me.Guna2HtmlLabel12.AutoSize = False
        Me.Guna2HtmlLabel12.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2HtmlLabel12, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel12, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel12.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel12.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel12.IsSelectionEnabled = False
        Me.Guna2HtmlLabel12.Location = New System.Drawing.Point(0, 198)
        Me.Guna2HtmlLabel12.Name = "Guna2HtmlLabel12"
        Me.Guna2HtmlLabel12.Size = New System.Drawing.Size(367, 136)
        Me.Guna2HtmlLabel12.TabIndex = 7
        Me.Guna2HtmlLabel12.Text = "【登出CT策略交易平台】<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "確定登出?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel12.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel12.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2CirclePictureBox14
        '
        Me.Guna2CirclePictureBox14.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox14, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox14, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox14.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox14.Image = CType(resources.GetObject("Guna2CirclePictureBox14.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox14.ImageRotate = 0!
        Me.Guna2CirclePictureBox14.Location = New System.Drawing.Point(135, 62)
        Me.Guna2CirclePictureBox14.Name = "Guna2CirclePictureBox14"
        Me.Guna2CirclePictureBox14.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox14.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox14.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox14.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox14.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Me.Guna2CirclePictureBox14.Size = New System.Drawing.Size(96, 96)
        Me.Guna2CirclePictureBox14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox14.TabIndex = 6
        Me.Guna2CirclePictureBox14.TabStop = False
        '
        '批量刪除群組
        '
        Me.批量刪除群組.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.批量刪除群組.Controls.Add(Me.Guna2Panel23)
        Me.Guna2Transition2.SetDecoration(Me.批量刪除群組, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.批量刪除群組, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.批量刪除群組.Location = New System.Drawing.Point(4, 5)
        Me.批量刪除群組.Name = "批量刪除群組"
        Me.批量刪除群組.Size = New System.Drawing.Size(192, 91)
        Me.批量刪除群組.TabIndex = 15
        '
        'Guna2Panel23
        '
        Me.Guna2Panel23.BorderRadius = 12
        Me.Guna2Panel23.Controls.Add(Me.Guna2CirclePictureBox17)
        Me.Guna2Panel23.Controls.Add(Me.Guna2HtmlLabel15)
        Me.Guna2Panel23.Controls.Add(Me.Btn_Del_GroupList_Cancel)
        Me.Guna2Panel23.Controls.Add(Me.Btn_Del_GroupList_OK)
        Me.Guna2Panel23.Controls.Add(Me.Lab_Del_SignalList)
        Me.Guna2Panel23.Controls.Add(Me.Guna2CirclePictureBox18)
        Me.Guna2Panel23.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel23, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel23, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel23.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel23.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel23.Name = "Guna2Panel23"
        Me.Guna2Panel23.Size = New System.Drawing.Size(192, 91)
        Me.Guna2Panel23.TabIndex = 11224
        '
        'Guna2CirclePictureBox17
        '
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox17, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox17, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox17.Image = CType(resources.GetObject("Guna2CirclePictureBox17.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox17.ImageRotate = 0!
        Me.Guna2CirclePictureBox17.InitialImage = CType(resources.GetObject("Guna2CirclePictureBox17.InitialImage"), System.Drawing.Image)
        Me.Guna2CirclePictureBox17.Location = New System.Drawing.Point(58, 301)
        Me.Guna2CirclePictureBox17.Name = "Guna2CirclePictureBox17"
        Me.Guna2CirclePictureBox17.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox17.Size = New System.Drawing.Size(16, 16)
        Me.Guna2CirclePictureBox17.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Guna2CirclePictureBox17.TabIndex = 11289
        Me.Guna2CirclePictureBox17.TabStop = False
        '
        'Guna2HtmlLabel15
        '
        Me.Guna2HtmlLabel15.AutoSize = False
        Me.Guna2HtmlLabel15.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2HtmlLabel15, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel15, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel15.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel15.IsSelectionEnabled = False
        Me.Guna2HtmlLabel15.Location = New System.Drawing.Point(77, 301)
        Me.Guna2HtmlLabel15.Name = "Guna2HtmlLabel15"
        Me.Guna2HtmlLabel15.Size = New System.Drawing.Size(255, 20)
        Me.Guna2HtmlLabel15.TabIndex = 11288
        Me.Guna2HtmlLabel15.Text = "交易進行中刪除訊號，部位改變不會進行補單"
        Me.Guna2HtmlLabel15.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_Del_GroupList_Cancel
        '
        Me.Btn_Del_GroupList_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Del_GroupList_Cancel.AutoRoundedCorners = True
        Me.Btn_Del_GroupList_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Del_GroupList_Cancel.BorderRadius = 17
        Me.Btn_Del_GroupList_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Del_GroupList_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Del_GroupList_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Del_GroupList_Cancel.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Del_GroupList_Cancel.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Del_GroupList_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Btn_Del_GroupList_Cancel.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Del_GroupList_Cancel.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Del_GroupList_Cancel.Location = New System.Drawing.Point(13, 348)
        Me.Btn_Del_GroupList_Cancel.Name = "Btn_Del_GroupList_Cancel"
        Me.Btn_Del_GroupList_Cancel.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Del_GroupList_Cancel.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Del_GroupList_Cancel.Size = New System.Drawing.Size(138, 36)
        Me.Btn_Del_GroupList_Cancel.TabIndex = 11287
        Me.Btn_Del_GroupList_Cancel.Text = "取消"
        '
        'Btn_Del_GroupList_OK
        '
        Me.Btn_Del_GroupList_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Del_GroupList_OK.AutoRoundedCorners = True
        Me.Btn_Del_GroupList_OK.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Del_GroupList_OK.BorderRadius = 17
        Me.Btn_Del_GroupList_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Del_GroupList_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Del_GroupList_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Del_GroupList_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Del_GroupList_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Del_GroupList_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_Del_GroupList_OK.Location = New System.Drawing.Point(-134, 348)
        Me.Btn_Del_GroupList_OK.Name = "Btn_Del_GroupList_OK"
        Me.Btn_Del_GroupList_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_Del_GroupList_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Del_GroupList_OK.ShadowDecoration.Depth = 12
        Me.Btn_Del_GroupList_OK.ShadowDecoration.Enabled = True
        Me.Btn_Del_GroupList_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.Btn_Del_GroupList_OK.Size = New System.Drawing.Size(138, 36)
        Me.Btn_Del_GroupList_OK.TabIndex = 11286
        Me.Btn_Del_GroupList_OK.Text = "確定"
        '
        'Lab_Del_SignalList
        '
        Me.Lab_Del_SignalList.AutoSize = False
        Me.Lab_Del_SignalList.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Lab_Del_SignalList, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Lab_Del_SignalList, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Del_SignalList.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Del_SignalList.ForeColor = System.Drawing.Color.Black
        Me.Lab_Del_SignalList.IsSelectionEnabled = False
        Me.Lab_Del_SignalList.Location = New System.Drawing.Point(0, 185)
        Me.Lab_Del_SignalList.Name = "Lab_Del_SignalList"
        Me.Lab_Del_SignalList.Size = New System.Drawing.Size(367, 136)
        Me.Lab_Del_SignalList.TabIndex = 7
        Me.Lab_Del_SignalList.Text = "選取XXX群組訊號<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "從系統中移除該群組<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "確定刪除?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Lab_Del_SignalList.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_Del_SignalList.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2CirclePictureBox18
        '
        Me.Guna2CirclePictureBox18.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox18, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox18, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox18.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox18.Image = CType(resources.GetObject("Guna2CirclePictureBox18.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox18.ImageRotate = 0!
        Me.Guna2CirclePictureBox18.Location = New System.Drawing.Point(135, 62)
        Me.Guna2CirclePictureBox18.Name = "Guna2CirclePictureBox18"
        Me.Guna2CirclePictureBox18.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox18.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox18.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox18.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox18.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Me.Guna2CirclePictureBox18.Size = New System.Drawing.Size(96, 96)
        Me.Guna2CirclePictureBox18.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox18.TabIndex = 6
        Me.Guna2CirclePictureBox18.TabStop = False
        '
        '批量刪除策略
        '
        Me.批量刪除策略.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.批量刪除策略.Controls.Add(Me.Guna2Panel15)
        Me.Guna2Transition2.SetDecoration(Me.批量刪除策略, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.批量刪除策略, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.批量刪除策略.Location = New System.Drawing.Point(4, 5)
        Me.批量刪除策略.Name = "批量刪除策略"
        Me.批量刪除策略.Size = New System.Drawing.Size(192, 91)
        Me.批量刪除策略.TabIndex = 16
        '
        'Guna2Panel15
        '
        Me.Guna2Panel15.BorderRadius = 12
        Me.Guna2Panel15.Controls.Add(Me.Guna2CirclePictureBox15)
        Me.Guna2Panel15.Controls.Add(Me.Guna2HtmlLabel13)
        Me.Guna2Panel15.Controls.Add(Me.Btn_Strategy_Cancel)
        Me.Guna2Panel15.Controls.Add(Me.Btn_DelStrategy_OK)
        Me.Guna2Panel15.Controls.Add(Me.Lab_Del_STrategyList)
        Me.Guna2Panel15.Controls.Add(Me.Guna2CirclePictureBox16)
        Me.Guna2Panel15.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel15, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel15, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel15.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel15.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel15.Name = "Guna2Panel15"
        Me.Guna2Panel15.Size = New System.Drawing.Size(192, 91)
        Me.Guna2Panel15.TabIndex = 11225
        '
        'Guna2CirclePictureBox15
        '
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox15, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox15, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox15.Image = CType(resources.GetObject("Guna2CirclePictureBox15.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox15.ImageRotate = 0!
        Me.Guna2CirclePictureBox15.InitialImage = CType(resources.GetObject("Guna2CirclePictureBox15.InitialImage"), System.Drawing.Image)
        Me.Guna2CirclePictureBox15.Location = New System.Drawing.Point(58, 301)
        Me.Guna2CirclePictureBox15.Name = "Guna2CirclePictureBox15"
        Me.Guna2CirclePictureBox15.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox15.Size = New System.Drawing.Size(16, 16)
        Me.Guna2CirclePictureBox15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Guna2CirclePictureBox15.TabIndex = 11289
        Me.Guna2CirclePictureBox15.TabStop = False
        '
        'Guna2HtmlLabel13
        '
        Me.Guna2HtmlLabel13.AutoSize = False
        Me.Guna2HtmlLabel13.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2HtmlLabel13, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel13, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel13.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel13.IsSelectionEnabled = False
        Me.Guna2HtmlLabel13.Location = New System.Drawing.Point(77, 301)
        Me.Guna2HtmlLabel13.Name = "Guna2HtmlLabel13"
        Me.Guna2HtmlLabel13.Size = New System.Drawing.Size(255, 20)
        Me.Guna2HtmlLabel13.TabIndex = 11288
        Me.Guna2HtmlLabel13.Text = "交易進行中刪除訊號，部位改變不會進行補單"
        Me.Guna2HtmlLabel13.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_Strategy_Cancel
        '
        Me.Btn_Strategy_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Strategy_Cancel.AutoRoundedCorners = True
        Me.Btn_Strategy_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Strategy_Cancel.BorderRadius = 17
        Me.Btn_Strategy_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Strategy_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Strategy_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Strategy_Cancel.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Strategy_Cancel.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Strategy_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Btn_Strategy_Cancel.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Strategy_Cancel.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Strategy_Cancel.Location = New System.Drawing.Point(13, 348)
        Me.Btn_Strategy_Cancel.Name = "Btn_Strategy_Cancel"
        Me.Btn_Strategy_Cancel.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Strategy_Cancel.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Strategy_Cancel.Size = New System.Drawing.Size(138, 36)
        Me.Btn_Strategy_Cancel.TabIndex = 11287
        Me.Btn_Strategy_Cancel.Text = "取消"
        '
        'Btn_DelStrategy_OK
        '
        Me.Btn_DelStrategy_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_DelStrategy_OK.AutoRoundedCorners = True
        Me.Btn_DelStrategy_OK.BackColor = System.Drawing.Color.Transparent
        Me.Btn_DelStrategy_OK.BorderRadius = 17
        Me.Btn_DelStrategy_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_DelStrategy_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_DelStrategy_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_DelStrategy_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_DelStrategy_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_DelStrategy_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_DelStrategy_OK.Location = New System.Drawing.Point(-134, 348)
        Me.Btn_DelStrategy_OK.Name = "Btn_DelStrategy_OK"
        Me.Btn_DelStrategy_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_DelStrategy_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_DelStrategy_OK.ShadowDecoration.Depth = 12
        Me.Btn_DelStrategy_OK.ShadowDecoration.Enabled = True
        Me.Btn_DelStrategy_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.Btn_DelStrategy_OK.Size = New System.Drawing.Size(138, 36)
        Me.Btn_DelStrategy_OK.TabIndex = 11286
        Me.Btn_DelStrategy_OK.Text = "確定"
        '
        'Lab_Del_STrategyList
        '
        Me.Lab_Del_STrategyList.AutoSize = False
        Me.Lab_Del_STrategyList.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Lab_Del_STrategyList, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Lab_Del_STrategyList, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Del_STrategyList.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Del_STrategyList.ForeColor = System.Drawing.Color.Black
        Me.Lab_Del_STrategyList.IsSelectionEnabled = False
        Me.Lab_Del_STrategyList.Location = New System.Drawing.Point(0, 185)
        Me.Lab_Del_STrategyList.Name = "Lab_Del_STrategyList"
        Me.Lab_Del_STrategyList.Size = New System.Drawing.Size(367, 136)
        Me.Lab_Del_STrategyList.TabIndex = 7
        Me.Lab_Del_STrategyList.Text = "選取XXX策略訊號<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "從系統中移除該策略<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "確定刪除?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Lab_Del_STrategyList.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_Del_STrategyList.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2CirclePictureBox16
        '
        Me.Guna2CirclePictureBox16.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox16, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox16, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox16.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox16.Image = CType(resources.GetObject("Guna2CirclePictureBox16.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox16.ImageRotate = 0!
        Me.Guna2CirclePictureBox16.Location = New System.Drawing.Point(135, 62)
        Me.Guna2CirclePictureBox16.Name = "Guna2CirclePictureBox16"
        Me.Guna2CirclePictureBox16.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox16.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox16.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox16.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox16.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Me.Guna2CirclePictureBox16.Size = New System.Drawing.Size(96, 96)
        Me.Guna2CirclePictureBox16.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox16.TabIndex = 6
        Me.Guna2CirclePictureBox16.TabStop = False
        '
        'TV同步訊號
        '
        Me.TV同步訊號.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TV同步訊號.Controls.Add(Me.Guna2Panel24)
        Me.Guna2Transition2.SetDecoration(Me.TV同步訊號, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.TV同步訊號, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TV同步訊號.Location = New System.Drawing.Point(4, 5)
        Me.TV同步訊號.Name = "TV同步訊號"
        Me.TV同步訊號.Padding = New System.Windows.Forms.Padding(3)
        Me.TV同步訊號.Size = New System.Drawing.Size(192, 91)
        Me.TV同步訊號.TabIndex = 18
        '
        'Guna2Panel24
        '
        Me.Guna2Panel24.BorderRadius = 12
        Me.Guna2Panel24.Controls.Add(Me.Guna2Panel25)
        Me.Guna2Panel24.Controls.Add(Me.Guna2HtmlLabel16)
        Me.Guna2Panel24.Controls.Add(Me.Btn_TV_Sync_Cancel)
        Me.Guna2Panel24.Controls.Add(Me.Btn_TV_Sync_OK)
        Me.Guna2Panel24.Controls.Add(Me.Label_TvSycn)
        Me.Guna2Panel24.Controls.Add(Me.Guna2CirclePictureBox21)
        Me.Guna2Panel24.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel24, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel24, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel24.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel24.Location = New System.Drawing.Point(3, 3)
        Me.Guna2Panel24.MaximumSize = New System.Drawing.Size(361, 419)
        Me.Guna2Panel24.MinimumSize = New System.Drawing.Size(361, 419)
        Me.Guna2Panel24.Name = "Guna2Panel24"
        Me.Guna2Panel24.Size = New System.Drawing.Size(361, 419)
        Me.Guna2Panel24.TabIndex = 11221
        '
        'Guna2Panel25
        '
        Me.Guna2Panel25.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel25.BorderColor = System.Drawing.Color.Black
        Me.Guna2Panel25.BorderRadius = 7
        Me.Guna2Panel25.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.Guna2Panel25.BorderThickness = 1
        Me.Guna2Panel25.Controls.Add(Me.Guna2HtmlLabel17)
        Me.Guna2Panel25.Controls.Add(Me.NumericUpDown_CustomQty)
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel25, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel25, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel25.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel25.Location = New System.Drawing.Point(95, 234)
        Me.Guna2Panel25.Name = "Guna2Panel25"
        Me.Guna2Panel25.Size = New System.Drawing.Size(172, 36)
        Me.Guna2Panel25.TabIndex = 11320
        '
        'Guna2HtmlLabel17
        '
        Me.Guna2HtmlLabel17.AutoSize = False
        Me.Guna2HtmlLabel17.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2HtmlLabel17, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel17, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel17.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel17.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel17.IsSelectionEnabled = False
        Me.Guna2HtmlLabel17.Location = New System.Drawing.Point(3, 8)
        Me.Guna2HtmlLabel17.Name = "Guna2HtmlLabel17"
        Me.Guna2HtmlLabel17.Size = New System.Drawing.Size(81, 26)
        Me.Guna2HtmlLabel17.TabIndex = 11319
        Me.Guna2HtmlLabel17.Text = "策略口數：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel17.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Guna2HtmlLabel17.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'NumericUpDown_CustomQty
        '
        Me.NumericUpDown_CustomQty.BackColor = System.Drawing.Color.Transparent
        Me.NumericUpDown_CustomQty.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.NumericUpDown_CustomQty.BorderRadius = 5
    End Sub


End Class

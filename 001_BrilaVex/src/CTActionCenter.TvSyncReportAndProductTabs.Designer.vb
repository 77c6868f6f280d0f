Partial Class CTActionCenter
    Inherits System.Windows.Forms.Form

    'Windows Form 設計工具需要使用到這個方法。
    '請不要使用程式碼編輯器修改這個方法。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTActionCenter))
        '
        'NumericUpDown_CustomQty
        '
        Me.NumericUpDown_CustomQty.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Guna2Transition2.SetDecoration(Me.NumericUpDown_CustomQty, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.NumericUpDown_CustomQty, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.NumericUpDown_CustomQty.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.NumericUpDown_CustomQty.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.NumericUpDown_CustomQty.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.NumericUpDown_CustomQty.DisabledState.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer))
        Me.NumericUpDown_CustomQty.DisabledState.UpDownButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.NumericUpDown_CustomQty.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.NumericUpDown_CustomQty.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.NumericUpDown_CustomQty.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.NumericUpDown_CustomQty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.NumericUpDown_CustomQty.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.NumericUpDown_CustomQty.Location = New System.Drawing.Point(90, 3)
        Me.NumericUpDown_CustomQty.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDown_CustomQty.Minimum = New Decimal(New Integer() {999, 0, 0, -2147483648})
        Me.NumericUpDown_CustomQty.Name = "NumericUpDown_CustomQty"
        Me.NumericUpDown_CustomQty.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.NumericUpDown_CustomQty.Size = New System.Drawing.Size(78, 30)
        Me.NumericUpDown_CustomQty.TabIndex = 11317
        Me.NumericUpDown_CustomQty.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.NumericUpDown_CustomQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Guna2HtmlLabel16
        '
        Me.Guna2HtmlLabel16.AutoSize = False
        Me.Guna2HtmlLabel16.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2HtmlLabel16, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel16, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel16.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel16.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel16.IsSelectionEnabled = False
        Me.Guna2HtmlLabel16.Location = New System.Drawing.Point(3, 295)
        Me.Guna2HtmlLabel16.Name = "Guna2HtmlLabel16"
        Me.Guna2HtmlLabel16.Size = New System.Drawing.Size(358, 26)
        Me.Guna2HtmlLabel16.TabIndex = 11318
        Me.Guna2HtmlLabel16.Text = "與TradingView快訊口數同步"
        Me.Guna2HtmlLabel16.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel16.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_TV_Sync_Cancel
        '
        Me.Btn_TV_Sync_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_TV_Sync_Cancel.AutoRoundedCorners = True
        Me.Btn_TV_Sync_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_TV_Sync_Cancel.BorderRadius = 17
        Me.Btn_TV_Sync_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_TV_Sync_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_TV_Sync_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_TV_Sync_Cancel.FillColor = System.Drawing.Color.Transparent
        Me.Btn_TV_Sync_Cancel.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_TV_Sync_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Btn_TV_Sync_Cancel.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_TV_Sync_Cancel.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_TV_Sync_Cancel.Location = New System.Drawing.Point(186, 352)
        Me.Btn_TV_Sync_Cancel.Name = "Btn_TV_Sync_Cancel"
        Me.Btn_TV_Sync_Cancel.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_TV_Sync_Cancel.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_TV_Sync_Cancel.Size = New System.Drawing.Size(138, 36)
        Me.Btn_TV_Sync_Cancel.TabIndex = 11287
        Me.Btn_TV_Sync_Cancel.Text = "取消"
        '
        'Btn_TV_Sync_OK
        '
        Me.Btn_TV_Sync_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_TV_Sync_OK.AutoRoundedCorners = True
        Me.Btn_TV_Sync_OK.BackColor = System.Drawing.Color.Transparent
        Me.Btn_TV_Sync_OK.BorderRadius = 17
        Me.Btn_TV_Sync_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_TV_Sync_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_TV_Sync_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_TV_Sync_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_TV_Sync_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_TV_Sync_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_TV_Sync_OK.Location = New System.Drawing.Point(42, 352)
        Me.Btn_TV_Sync_OK.Name = "Btn_TV_Sync_OK"
        Me.Btn_TV_Sync_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_TV_Sync_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_TV_Sync_OK.ShadowDecoration.Depth = 12
        Me.Btn_TV_Sync_OK.ShadowDecoration.Enabled = True
        Me.Btn_TV_Sync_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.Btn_TV_Sync_OK.Size = New System.Drawing.Size(138, 36)
        Me.Btn_TV_Sync_OK.TabIndex = 11286
        Me.Btn_TV_Sync_OK.Text = "確定"
        '
        'Label_TvSycn
        '
        Me.Label_TvSycn.AutoSize = False
        Me.Label_TvSycn.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Label_TvSycn, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Label_TvSycn, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label_TvSycn.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label_TvSycn.ForeColor = System.Drawing.Color.Black
        Me.Label_TvSycn.IsSelectionEnabled = False
        Me.Label_TvSycn.Location = New System.Drawing.Point(3, 183)
        Me.Label_TvSycn.Name = "Label_TvSycn"
        Me.Label_TvSycn.Size = New System.Drawing.Size(361, 26)
        Me.Label_TvSycn.TabIndex = 7
        Me.Label_TvSycn.Text = "xxx" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label_TvSycn.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Label_TvSycn.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2CirclePictureBox21
        '
        Me.Guna2CirclePictureBox21.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox21, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox21, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox21.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox21.Image = CType(resources.GetObject("Guna2CirclePictureBox21.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox21.ImageRotate = 0!
        Me.Guna2CirclePictureBox21.Location = New System.Drawing.Point(135, 62)
        Me.Guna2CirclePictureBox21.Name = "Guna2CirclePictureBox21"
        Me.Guna2CirclePictureBox21.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox21.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox21.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox21.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox21.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Me.Guna2CirclePictureBox21.Size = New System.Drawing.Size(96, 96)
        Me.Guna2CirclePictureBox21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox21.TabIndex = 6
        Me.Guna2CirclePictureBox21.TabStop = False
        '
        '刪除報表
        '
        Me.刪除報表.Controls.Add(Me.Guna2CirclePictureBox22)
        Me.刪除報表.Controls.Add(Me.Guna2HtmlLabel18)
        Me.刪除報表.Controls.Add(Me.Btn_Del_Report_Cancel)
        Me.刪除報表.Controls.Add(Me.Btn_Del_Report_OK)
        Me.刪除報表.Controls.Add(Me.Guna2HtmlLabel19)
        Me.刪除報表.Controls.Add(Me.Guna2CirclePictureBox23)
        Me.Guna2Transition2.SetDecoration(Me.刪除報表, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.刪除報表, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.刪除報表.Location = New System.Drawing.Point(4, 5)
        Me.刪除報表.Name = "刪除報表"
        Me.刪除報表.Padding = New System.Windows.Forms.Padding(3)
        Me.刪除報表.Size = New System.Drawing.Size(192, 91)
        Me.刪除報表.TabIndex = 19
        '
        'Guna2CirclePictureBox22
        '
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox22, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox22, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox22.Image = CType(resources.GetObject("Guna2CirclePictureBox22.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox22.ImageRotate = 0!
        Me.Guna2CirclePictureBox22.InitialImage = CType(resources.GetObject("Guna2CirclePictureBox22.InitialImage"), System.Drawing.Image)
        Me.Guna2CirclePictureBox22.Location = New System.Drawing.Point(58, 301)
        Me.Guna2CirclePictureBox22.Name = "Guna2CirclePictureBox22"
        Me.Guna2CirclePictureBox22.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox22.Size = New System.Drawing.Size(16, 16)
        Me.Guna2CirclePictureBox22.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Guna2CirclePictureBox22.TabIndex = 11295
        Me.Guna2CirclePictureBox22.TabStop = False
        '
        'Guna2HtmlLabel18
        '
        Me.Guna2HtmlLabel18.AutoSize = False
        Me.Guna2HtmlLabel18.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2HtmlLabel18, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel18, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel18.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel18.IsSelectionEnabled = False
        Me.Guna2HtmlLabel18.Location = New System.Drawing.Point(77, 301)
        Me.Guna2HtmlLabel18.Name = "Guna2HtmlLabel18"
        Me.Guna2HtmlLabel18.Size = New System.Drawing.Size(255, 20)
        Me.Guna2HtmlLabel18.TabIndex = 11294
        Me.Guna2HtmlLabel18.Text = "交易進行中刪除訊號，部位改變不會進行補單"
        Me.Guna2HtmlLabel18.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_Del_Report_Cancel
        '
        Me.Btn_Del_Report_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Del_Report_Cancel.AutoRoundedCorners = True
        Me.Btn_Del_Report_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Del_Report_Cancel.BorderRadius = 17
        Me.Btn_Del_Report_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Del_Report_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Del_Report_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Del_Report_Cancel.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Del_Report_Cancel.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Del_Report_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Btn_Del_Report_Cancel.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Del_Report_Cancel.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Del_Report_Cancel.Location = New System.Drawing.Point(13, 348)
        Me.Btn_Del_Report_Cancel.Name = "Btn_Del_Report_Cancel"
        Me.Btn_Del_Report_Cancel.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Del_Report_Cancel.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Del_Report_Cancel.Size = New System.Drawing.Size(138, 36)
        Me.Btn_Del_Report_Cancel.TabIndex = 11293
        Me.Btn_Del_Report_Cancel.Text = "取消"
        '
        'Btn_Del_Report_OK
        '
        Me.Btn_Del_Report_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Del_Report_OK.AutoRoundedCorners = True
        Me.Btn_Del_Report_OK.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Del_Report_OK.BorderRadius = 17
        Me.Btn_Del_Report_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Del_Report_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Del_Report_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Del_Report_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Del_Report_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Del_Report_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_Del_Report_OK.Location = New System.Drawing.Point(-134, 348)
        Me.Btn_Del_Report_OK.Name = "Btn_Del_Report_OK"
        Me.Btn_Del_Report_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_Del_Report_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Del_Report_OK.ShadowDecoration.Depth = 12
        Me.Btn_Del_Report_OK.ShadowDecoration.Enabled = True
        Me.Btn_Del_Report_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.Btn_Del_Report_OK.Size = New System.Drawing.Size(138, 36)
        Me.Btn_Del_Report_OK.TabIndex = 11292
        Me.Btn_Del_Report_OK.Text = "確定"
        '
        'Guna2HtmlLabel19
        '
        Me.Guna2HtmlLabel19.AutoSize = False
        Me.Guna2HtmlLabel19.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2HtmlLabel19, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel19, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel19.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel19.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel19.IsSelectionEnabled = False
        Me.Guna2HtmlLabel19.Location = New System.Drawing.Point(0, 185)
        Me.Guna2HtmlLabel19.Name = "Guna2HtmlLabel19"
        Me.Guna2HtmlLabel19.Size = New System.Drawing.Size(367, 136)
        Me.Guna2HtmlLabel19.TabIndex = 11291
        Me.Guna2HtmlLabel19.Text = "重置淨值數據<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "從系統中移除净值報表並重置數據<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "確定重置?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel19.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel19.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2CirclePictureBox23
        '
        Me.Guna2CirclePictureBox23.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox23, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox23, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox23.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox23.Image = CType(resources.GetObject("Guna2CirclePictureBox23.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox23.ImageRotate = 0!
        Me.Guna2CirclePictureBox23.Location = New System.Drawing.Point(135, 62)
        Me.Guna2CirclePictureBox23.Name = "Guna2CirclePictureBox23"
        Me.Guna2CirclePictureBox23.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox23.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox23.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox23.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox23.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Me.Guna2CirclePictureBox23.Size = New System.Drawing.Size(96, 96)
        Me.Guna2CirclePictureBox23.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox23.TabIndex = 11290
        Me.Guna2CirclePictureBox23.TabStop = False
        '
        '設定完畢
        '
        Me.設定完畢.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.設定完畢.Controls.Add(Me.Lab_OrderCodition)
        Me.設定完畢.Controls.Add(Me.Btn_OrderCodition_OK)
        Me.設定完畢.Controls.Add(Me.Btn_OrderCodition_Cancel)
        Me.設定完畢.Controls.Add(Me.Guna2CirclePictureBox24)
        Me.Guna2Transition2.SetDecoration(Me.設定完畢, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.設定完畢, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.設定完畢.Location = New System.Drawing.Point(4, 5)
        Me.設定完畢.Name = "設定完畢"
        Me.設定完畢.Size = New System.Drawing.Size(192, 91)
        Me.設定完畢.TabIndex = 20
        '
        'Lab_OrderCodition
        '
        Me.Lab_OrderCodition.AutoSize = False
        Me.Lab_OrderCodition.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Lab_OrderCodition, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Lab_OrderCodition, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_OrderCodition.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_OrderCodition.ForeColor = System.Drawing.Color.Black
        Me.Lab_OrderCodition.IsSelectionEnabled = False
        Me.Lab_OrderCodition.Location = New System.Drawing.Point(0, 210)
        Me.Lab_OrderCodition.Name = "Lab_OrderCodition"
        Me.Lab_OrderCodition.Size = New System.Drawing.Size(367, 136)
        Me.Lab_OrderCodition.TabIndex = 11411
        Me.Lab_OrderCodition.Text = "【XXXX】<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "下單參數設定完畢!<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "是否前往首頁?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Lab_OrderCodition.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_OrderCodition.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_OrderCodition_OK
        '
        Me.Btn_OrderCodition_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_OrderCodition_OK.AutoRoundedCorners = True
        Me.Btn_OrderCodition_OK.BackColor = System.Drawing.Color.Transparent
        Me.Btn_OrderCodition_OK.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OrderCodition_OK.BorderRadius = 17
        Me.Btn_OrderCodition_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_OrderCodition_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_OrderCodition_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_OrderCodition_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OrderCodition_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OrderCodition_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_OrderCodition_OK.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OrderCodition_OK.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_OrderCodition_OK.Location = New System.Drawing.Point(-133, 352)
        Me.Btn_OrderCodition_OK.Name = "Btn_OrderCodition_OK"
        Me.Btn_OrderCodition_OK.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_OrderCodition_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_OrderCodition_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_OrderCodition_OK.ShadowDecoration.Depth = 12
        Me.Btn_OrderCodition_OK.ShadowDecoration.Enabled = True
        Me.Btn_OrderCodition_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.Btn_OrderCodition_OK.Size = New System.Drawing.Size(138, 36)
        Me.Btn_OrderCodition_OK.TabIndex = 11410
        Me.Btn_OrderCodition_OK.Text = "確定"
        '
        'Btn_OrderCodition_Cancel
        '
        Me.Btn_OrderCodition_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_OrderCodition_Cancel.Animated = True
        Me.Btn_OrderCodition_Cancel.AutoRoundedCorners = True
        Me.Btn_OrderCodition_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_OrderCodition_Cancel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_OrderCodition_Cancel.BorderRadius = 17
        Me.Btn_OrderCodition_Cancel.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_OrderCodition_Cancel.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OrderCodition_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_OrderCodition_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_OrderCodition_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_OrderCodition_Cancel.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_OrderCodition_Cancel.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_OrderCodition_Cancel.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OrderCodition_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Btn_OrderCodition_Cancel.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_OrderCodition_Cancel.HoverState.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OrderCodition_Cancel.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OrderCodition_Cancel.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_OrderCodition_Cancel.Location = New System.Drawing.Point(186, 18)
        Me.Btn_OrderCodition_Cancel.Name = "Btn_OrderCodition_Cancel"
        Me.Btn_OrderCodition_Cancel.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_OrderCodition_Cancel.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_OrderCodition_Cancel.Size = New System.Drawing.Size(138, 36)
        Me.Btn_OrderCodition_Cancel.TabIndex = 11409
        Me.Btn_OrderCodition_Cancel.Text = "取消"
        '
        'Guna2CirclePictureBox24
        '
        Me.Guna2CirclePictureBox24.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox24, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox24, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox24.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox24.Image = CType(resources.GetObject("Guna2CirclePictureBox24.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox24.ImageRotate = 0!
        Me.Guna2CirclePictureBox24.Location = New System.Drawing.Point(110, 31)
        Me.Guna2CirclePictureBox24.Name = "Guna2CirclePictureBox24"
        Me.Guna2CirclePictureBox24.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox24.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox24.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox24.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox24.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Me.Guna2CirclePictureBox24.Size = New System.Drawing.Size(146, 146)
        Me.Guna2CirclePictureBox24.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox24.TabIndex = 11407
        Me.Guna2CirclePictureBox24.TabStop = False
        '
        '新增商品
        '
        Me.新增商品.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.新增商品.Controls.Add(Me.Guna2Panel1)
        Me.Guna2Transition2.SetDecoration(Me.新增商品, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.新增商品, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.新增商品.Location = New System.Drawing.Point(4, 5)
        Me.新增商品.Name = "新增商品"
        Me.新增商品.Size = New System.Drawing.Size(192, 91)
        Me.新增商品.TabIndex = 21
        '
        'Guna2Panel1
        '
        Me.Guna2Panel1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Guna2Panel1.BorderRadius = 12
        Me.Guna2Panel1.Controls.Add(Me.Btn_FFProduct)
        Me.Guna2Panel1.Controls.Add(Me.Btn_FProduct)
        Me.Guna2Panel1.Controls.Add(Me.Label5)
        Me.Guna2Panel1.Controls.Add(Me.Label4)
        Me.Guna2Panel1.Controls.Add(Me.TB_SymbName)
        Me.Guna2Panel1.Controls.Add(Me.Label3)
        Me.Guna2Panel1.Controls.Add(Me.TB_SymbCode)
        Me.Guna2Panel1.Controls.Add(Me.Guna2CirclePictureBox2)
        Me.Guna2Panel1.Controls.Add(Me.Label2)
        Me.Guna2Panel1.Controls.Add(Me.TB_ExchangeName)
        Me.Guna2Panel1.Controls.Add(Me.Btn_add_symb_Cancel)
        Me.Guna2Panel1.Controls.Add(Me.Label1)
        Me.Guna2Panel1.Controls.Add(Me.Btn_add_symb_OK)
        Me.Guna2Panel1.Controls.Add(Me.TB_ExchangeCode)
        Me.Guna2Panel1.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel1.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel1.MaximumSize = New System.Drawing.Size(361, 419)
        Me.Guna2Panel1.MinimumSize = New System.Drawing.Size(361, 419)
        Me.Guna2Panel1.Name = "Guna2Panel1"
        Me.Guna2Panel1.Size = New System.Drawing.Size(361, 419)
        Me.Guna2Panel1.TabIndex = 11223
        '
        'Btn_FFProduct
        '
        Me.Btn_FFProduct.AutoRoundedCorners = True
        Me.Btn_FFProduct.BackColor = System.Drawing.Color.Transparent
        Me.Btn_FFProduct.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_FFProduct.BorderRadius = 18
        Me.Btn_FFProduct.BorderThickness = 1
        Me.Btn_FFProduct.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_FFProduct.Checked = True
        Me.Btn_FFProduct.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.CheckedState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FFProduct.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FFProduct.CheckedState.Image = My.Resources.Resources.checkbox_circle_fill_y
        Me.Btn_FFProduct.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_FFProduct, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_FFProduct, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_FFProduct.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FFProduct.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FFProduct.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_FFProduct.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FFProduct.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_FFProduct.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FFProduct.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_FFProduct.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.HoverState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FFProduct.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FFProduct.Image = CType(resources.GetObject("Btn_FFProduct.Image"), System.Drawing.Image)
        Me.Btn_FFProduct.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_FFProduct.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_FFProduct.Location = New System.Drawing.Point(183, 112)
        Me.Btn_FFProduct.Name = "Btn_FFProduct"
        Me.Btn_FFProduct.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.ShadowDecoration.BorderRadius = 18
        Me.Btn_FFProduct.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FFProduct.ShadowDecoration.Depth = 12
        Me.Btn_FFProduct.ShadowDecoration.Enabled = True
        Me.Btn_FFProduct.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Btn_FFProduct.Size = New System.Drawing.Size(162, 38)
        Me.Btn_FFProduct.TabIndex = 11480
        Me.Btn_FFProduct.Text = "海外期貨"
        Me.Btn_FFProduct.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'Btn_FProduct
        '
        Me.Btn_FProduct.AutoRoundedCorners = True
        Me.Btn_FProduct.BackColor = System.Drawing.Color.Transparent
        Me.Btn_FProduct.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Btn_FProduct.BorderRadius = 18
        Me.Btn_FProduct.BorderThickness = 1
        Me.Btn_FProduct.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_FProduct.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.CheckedState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FProduct.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FProduct.CheckedState.Image = My.Resources.Resources.checkbox_circle_fill_y
        Me.Btn_FProduct.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_FProduct, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_FProduct, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_FProduct.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FProduct.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FProduct.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_FProduct.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FProduct.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_FProduct.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FProduct.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_FProduct.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.HoverState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FProduct.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FProduct.Image = CType(resources.GetObject("Btn_FProduct.Image"), System.Drawing.Image)
        Me.Btn_FProduct.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_FProduct.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_FProduct.Location = New System.Drawing.Point(15, 112)
        Me.Btn_FProduct.Name = "Btn_FProduct"
        Me.Btn_FProduct.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.ShadowDecoration.BorderRadius = 18
        Me.Btn_FProduct.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FProduct.ShadowDecoration.Depth = 12
        Me.Btn_FProduct.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Btn_FProduct.Size = New System.Drawing.Size(162, 38)
        Me.Btn_FProduct.TabIndex = 11479
        Me.Btn_FProduct.Text = "國内期貨"
        Me.Btn_FProduct.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'Label5
        '
        Me.Guna2Transition1.SetDecoration(Me.Label5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition2.SetDecoration(Me.Label5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(12, 296)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(333, 44)
        Me.Label5.TabIndex = 11294
        Me.Label5.Text = "★請確認新增商品資訊與券商提供的代碼完全一致，以避免因輸入錯誤導致交易失敗。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label4, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition2.SetDecoration(Me.Label4, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(180, 235)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.TabIndex = 11293
        Me.Label4.Text = "商品中文名稱"
        '
        'TB_SymbName
        '
        Me.TB_SymbName.AutoRoundedCorners = True
        Me.TB_SymbName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TB_SymbName.BorderRadius = 17
        Me.TB_SymbName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Guna2Transition2.SetDecoration(Me.TB_SymbName, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.TB_SymbName, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_SymbName.DefaultText = ""
        Me.TB_SymbName.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_SymbName.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_SymbName.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SymbName.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SymbName.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_SymbName.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.TB_SymbName.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TB_SymbName.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.TB_SymbName.Location = New System.Drawing.Point(183, 254)
        Me.TB_SymbName.Name = "TB_SymbName"
        Me.TB_SymbName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_SymbName.PlaceholderText = ""
        Me.TB_SymbName.SelectedText = ""
        Me.TB_SymbName.ShadowDecoration.BorderRadius = 17
        Me.TB_SymbName.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.TB_SymbName.ShadowDecoration.Depth = 16
        Me.TB_SymbName.Size = New System.Drawing.Size(162, 37)
        Me.TB_SymbName.TabIndex = 11292
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition2.SetDecoration(Me.Label3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(12, 235)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 11291
        Me.Label3.Text = "商品代碼"
        '
        'TB_SymbCode
        '
        Me.TB_SymbCode.AutoRoundedCorners = True
        Me.TB_SymbCode.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TB_SymbCode.BorderRadius = 17
        Me.TB_SymbCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Guna2Transition2.SetDecoration(Me.TB_SymbCode, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.TB_SymbCode, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_SymbCode.DefaultText = ""
        Me.TB_SymbCode.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_SymbCode.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_SymbCode.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SymbCode.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SymbCode.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_SymbCode.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.TB_SymbCode.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TB_SymbCode.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.TB_SymbCode.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TB_SymbCode.Location = New System.Drawing.Point(15, 254)
        Me.TB_SymbCode.Name = "TB_SymbCode"
        Me.TB_SymbCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_SymbCode.PlaceholderText = ""
        Me.TB_SymbCode.SelectedText = ""
        Me.TB_SymbCode.ShadowDecoration.BorderRadius = 17
        Me.TB_SymbCode.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.TB_SymbCode.ShadowDecoration.Depth = 16
        Me.TB_SymbCode.Size = New System.Drawing.Size(162, 37)
        Me.TB_SymbCode.TabIndex = 11290
        '
        'Guna2CirclePictureBox2
        '
        Me.Guna2CirclePictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox2.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox2.Image = CType(resources.GetObject("Guna2CirclePictureBox2.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox2.ImageRotate = 0!
        Me.Guna2CirclePictureBox2.Location = New System.Drawing.Point(138, 8)
        Me.Guna2CirclePictureBox2.Name = "Guna2CirclePictureBox2"
        Me.Guna2CirclePictureBox2.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox2.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox2.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox2.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox2.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Me.Guna2CirclePictureBox2.Size = New System.Drawing.Size(82, 82)
        Me.Guna2CirclePictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox2.TabIndex = 6
        Me.Guna2CirclePictureBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition2.SetDecoration(Me.Label2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(180, 165)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 16)
        Me.Label2.TabIndex = 11289
        Me.Label2.Text = "交易所中文名稱"
        '
        'TB_ExchangeName
        '
        Me.TB_ExchangeName.AutoRoundedCorners = True
        Me.TB_ExchangeName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TB_ExchangeName.BorderRadius = 17
        Me.TB_ExchangeName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Guna2Transition2.SetDecoration(Me.TB_ExchangeName, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.TB_ExchangeName, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_ExchangeName.DefaultText = ""
        Me.TB_ExchangeName.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_ExchangeName.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_ExchangeName.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_ExchangeName.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_ExchangeName.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_ExchangeName.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.TB_ExchangeName.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TB_ExchangeName.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.TB_ExchangeName.Location = New System.Drawing.Point(183, 184)
        Me.TB_ExchangeName.Name = "TB_ExchangeName"
        Me.TB_ExchangeName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_ExchangeName.PlaceholderText = ""
        Me.TB_ExchangeName.SelectedText = ""
        Me.TB_ExchangeName.ShadowDecoration.BorderRadius = 17
        Me.TB_ExchangeName.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.TB_ExchangeName.ShadowDecoration.Depth = 16
        Me.TB_ExchangeName.Size = New System.Drawing.Size(162, 37)
        Me.TB_ExchangeName.TabIndex = 11288
        '
        'Btn_add_symb_Cancel
        '
        Me.Btn_add_symb_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_add_symb_Cancel.AutoRoundedCorners = True
        Me.Btn_add_symb_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_add_symb_Cancel.BorderRadius = 17
    End Sub

End Class

Imports System.ComponentModel

Partial Class CTActionCenter
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(CTActionCenter))
        Guna2CirclePictureBox6.ShadowDecoration.Shadow = New Padding(16)
        Guna2CirclePictureBox6.Size = New Size(96, 96)
        Guna2CirclePictureBox6.SizeMode = PictureBoxSizeMode.StretchImage
        Guna2CirclePictureBox6.TabIndex = 6
        Guna2CirclePictureBox6.TabStop = False
        還原備份.BackColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        還原備份.Controls.Add(Guna2Panel8)
        Guna2Transition2.SetDecoration(還原備份, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(還原備份, Guna.UI2.AnimatorNS.DecorationType.None)
        還原備份.Location = New Point(4, 5)
        還原備份.Name = "還原備份"
        還原備份.Size = New Size(192, 91)
        還原備份.TabIndex = 4
        Guna2Panel8.BorderRadius = 12
        Guna2Panel8.Controls.Add(Btn_ReBackup_Cancel)
        Guna2Panel8.Controls.Add(Btn_ReBackup_OK)
        Guna2Panel8.Controls.Add(Guna2HtmlLabel8)
        Guna2Panel8.Controls.Add(Guna2CirclePictureBox1)
        Guna2Panel8.CustomBorderColor = Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Guna2Transition2.SetDecoration(Guna2Panel8, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2Panel8, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel8.Dock = DockStyle.Fill
        Guna2Panel8.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Guna2Panel8.Location = New Point(0, 0)
        Guna2Panel8.Name = "Guna2Panel8"
        Guna2Panel8.Size = New Size(192, 91)
        Guna2Panel8.TabIndex = 11220
        Btn_ReBackup_Cancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Btn_ReBackup_Cancel.Animated = True
        Btn_ReBackup_Cancel.AutoRoundedCorners = True
        Btn_ReBackup_Cancel.BackColor = Color.Transparent
        Btn_ReBackup_Cancel.BorderColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Btn_ReBackup_Cancel.BorderRadius = 17
        Btn_ReBackup_Cancel.CheckedState.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_ReBackup_Cancel.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_ReBackup_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_ReBackup_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_ReBackup_Cancel.FillColor = Color.Transparent
        Btn_ReBackup_Cancel.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_ReBackup_Cancel.ForeColor = Color.Black
        Btn_ReBackup_Cancel.HoverState.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_ReBackup_Cancel.HoverState.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_ReBackup_Cancel.HoverState.ForeColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_ReBackup_Cancel.ImageAlign = HorizontalAlignment.Right
        Btn_ReBackup_Cancel.Location = New Point(188, 14)
        Btn_ReBackup_Cancel.Name = "Btn_ReBackup_Cancel"
        Btn_ReBackup_Cancel.PressedColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_ReBackup_Cancel.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Btn_ReBackup_Cancel.Size = New Size(138, 36)
        Btn_ReBackup_Cancel.TabIndex = 817
        Btn_ReBackup_Cancel.Text = "取消"
        Btn_ReBackup_OK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Btn_ReBackup_OK.Animated = True
        Btn_ReBackup_OK.AutoRoundedCorners = True
        Btn_ReBackup_OK.BackColor = Color.Transparent
        Btn_ReBackup_OK.BorderRadius = 17
        Btn_ReBackup_OK.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_ReBackup_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_ReBackup_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_ReBackup_OK.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_ReBackup_OK.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_ReBackup_OK.ForeColor = Color.White
        Btn_ReBackup_OK.HoverState.Font = New Font("微軟正黑體", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_ReBackup_OK.ImageAlign = HorizontalAlignment.Right
        Btn_ReBackup_OK.Location = New Point(41, 14)
        Btn_ReBackup_OK.Name = "Btn_ReBackup_OK"
        Btn_ReBackup_OK.ShadowDecoration.BorderRadius = 17
        Btn_ReBackup_OK.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Btn_ReBackup_OK.ShadowDecoration.Depth = 2
        Btn_ReBackup_OK.ShadowDecoration.Enabled = True
        Btn_ReBackup_OK.ShadowDecoration.Shadow = New Padding(0, 0, 5, 5)
        Btn_ReBackup_OK.Size = New Size(138, 36)
        Btn_ReBackup_OK.TabIndex = 816
        Btn_ReBackup_OK.Text = "確定"
        Guna2HtmlLabel8.AutoSize = False
        Guna2HtmlLabel8.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2HtmlLabel8, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2HtmlLabel8, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel8.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Guna2HtmlLabel8.ForeColor = Color.Black
        Guna2HtmlLabel8.IsSelectionEnabled = False
        Guna2HtmlLabel8.Location = New Point(0, 185)
        Guna2HtmlLabel8.Name = "Guna2HtmlLabel8"
        Guna2HtmlLabel8.Size = New Size(367, 136)
        Guna2HtmlLabel8.TabIndex = 7
        Guna2HtmlLabel8.Text = "還原備份成功<p>" & vbCrLf & "請重新啟動主程式<p>" & vbCrLf & "確定關閉?" & vbCrLf & vbCrLf
        Guna2HtmlLabel8.TextAlignment = ContentAlignment.TopCenter
        Guna2HtmlLabel8.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Guna2CirclePictureBox1.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2CirclePictureBox1, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2CirclePictureBox1, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2CirclePictureBox1.FillColor = Color.Transparent
        Guna2CirclePictureBox1.Image = CType(resources.GetObject("Guna2CirclePictureBox1.Image"), Image)
        Guna2CirclePictureBox1.ImageRotate = 0F
        Guna2CirclePictureBox1.Location = New Point(135, 62)
        Guna2CirclePictureBox1.Name = "Guna2CirclePictureBox1"
        Guna2CirclePictureBox1.ShadowDecoration.Color = Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Guna2CirclePictureBox1.ShadowDecoration.Depth = 14
        Guna2CirclePictureBox1.ShadowDecoration.Enabled = True
        Guna2CirclePictureBox1.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Guna2CirclePictureBox1.ShadowDecoration.Shadow = New Padding(16)
        Guna2CirclePictureBox1.Size = New Size(96, 96)
        Guna2CirclePictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        Guna2CirclePictureBox1.TabIndex = 6
        Guna2CirclePictureBox1.TabStop = False
        刪除訊號.BackColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        刪除訊號.Controls.Add(Guna2Panel11)
        Guna2Transition2.SetDecoration(刪除訊號, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(刪除訊號, Guna.UI2.AnimatorNS.DecorationType.None)
        刪除訊號.Location = New Point(4, 5)
        刪除訊號.Name = "刪除訊號"
        刪除訊號.Size = New Size(192, 91)
        刪除訊號.TabIndex = 8
        Guna2Panel11.BorderRadius = 12
        Guna2Panel11.Controls.Add(Guna2CirclePictureBox9)
        Guna2Panel11.Controls.Add(Lab_DelectList)
        Guna2Panel11.Controls.Add(Btn_Del_Signal_Cancel)
        Guna2Panel11.Controls.Add(Btn_Del_Signal_OK)
        Guna2Panel11.Controls.Add(Lab_Del_Signal)
        Guna2Panel11.Controls.Add(Guna2CirclePictureBox8)
        Guna2Panel11.CustomBorderColor = Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Guna2Transition2.SetDecoration(Guna2Panel11, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2Panel11, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel11.Dock = DockStyle.Fill
        Guna2Panel11.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Guna2Panel11.Location = New Point(0, 0)
        Guna2Panel11.Name = "Guna2Panel11"
        Guna2Panel11.Size = New Size(192, 91)
        Guna2Panel11.TabIndex = 11222
        Guna2Transition2.SetDecoration(Guna2CirclePictureBox9, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2CirclePictureBox9, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2CirclePictureBox9.Image = CType(resources.GetObject("Guna2CirclePictureBox9.Image"), Image)
        Guna2CirclePictureBox9.ImageRotate = 0F
        Guna2CirclePictureBox9.InitialImage = CType(resources.GetObject("Guna2CirclePictureBox9.InitialImage"), Image)
        Guna2CirclePictureBox9.Location = New Point(58, 301)
        Guna2CirclePictureBox9.Name = "Guna2CirclePictureBox9"
        Guna2CirclePictureBox9.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Guna2CirclePictureBox9.Size = New Size(16, 16)
        Guna2CirclePictureBox9.SizeMode = PictureBoxSizeMode.Zoom
        Guna2CirclePictureBox9.TabIndex = 11289
        Guna2CirclePictureBox9.TabStop = False
        Lab_DelectList.AutoSize = False
        Lab_DelectList.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Lab_DelectList, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Lab_DelectList, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_DelectList.Font = New Font("微軟正黑體", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Lab_DelectList.ForeColor = Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Lab_DelectList.IsSelectionEnabled = False
        Lab_DelectList.Location = New Point(77, 301)
        Lab_DelectList.Name = "Lab_DelectList"
        Lab_DelectList.Size = New Size(255, 20)
        Lab_DelectList.TabIndex = 11288
        Lab_DelectList.Text = "交易進行中刪除訊號，部位改變不會進行補單"
        Lab_DelectList.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Btn_Del_Signal_Cancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_Del_Signal_Cancel.AutoRoundedCorners = True
        Btn_Del_Signal_Cancel.BackColor = Color.Transparent
        Btn_Del_Signal_Cancel.BorderRadius = 17
        Btn_Del_Signal_Cancel.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_Del_Signal_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_Del_Signal_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_Del_Signal_Cancel.FillColor = Color.Transparent
        Btn_Del_Signal_Cancel.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_Del_Signal_Cancel.ForeColor = Color.Black
        Btn_Del_Signal_Cancel.HoverState.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_Del_Signal_Cancel.HoverState.ForeColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_Del_Signal_Cancel.Location = New Point(15, 348)
        Btn_Del_Signal_Cancel.Name = "Btn_Del_Signal_Cancel"
        Btn_Del_Signal_Cancel.PressedColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_Del_Signal_Cancel.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Btn_Del_Signal_Cancel.Size = New Size(138, 36)
        Btn_Del_Signal_Cancel.TabIndex = 11287
        Btn_Del_Signal_Cancel.Text = "取消"
        Btn_Del_Signal_OK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_Del_Signal_OK.AutoRoundedCorners = True
        Btn_Del_Signal_OK.BackColor = Color.Transparent
        Btn_Del_Signal_OK.BorderRadius = 17
        Btn_Del_Signal_OK.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_Del_Signal_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_Del_Signal_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_Del_Signal_OK.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_Del_Signal_OK.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_Del_Signal_OK.ForeColor = Color.White
        Btn_Del_Signal_OK.Location = New Point(-132, 348)
        Btn_Del_Signal_OK.Name = "Btn_Del_Signal_OK"
        Btn_Del_Signal_OK.ShadowDecoration.BorderRadius = 17
        Btn_Del_Signal_OK.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Btn_Del_Signal_OK.ShadowDecoration.Depth = 12
        Btn_Del_Signal_OK.ShadowDecoration.Enabled = True
        Btn_Del_Signal_OK.ShadowDecoration.Shadow = New Padding(0, 0, 5, 5)
        Btn_Del_Signal_OK.Size = New Size(138, 36)
        Btn_Del_Signal_OK.TabIndex = 11286
        Btn_Del_Signal_OK.Text = "確定"
        Lab_Del_Signal.AutoSize = False
        Lab_Del_Signal.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Lab_Del_Signal, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Lab_Del_Signal, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_Del_Signal.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Lab_Del_Signal.ForeColor = Color.Black
        Lab_Del_Signal.IsSelectionEnabled = False
        Lab_Del_Signal.Location = New Point(0, 185)
        Lab_Del_Signal.Name = "Lab_Del_Signal"
        Lab_Del_Signal.Size = New Size(367, 136)
        Lab_Del_Signal.TabIndex = 7
        Lab_Del_Signal.Text = "選取XXX群組訊號<p>" & vbCrLf & "從系統中移除該群組<p>" & vbCrLf & "確定刪除?" & vbCrLf & vbCrLf
        Lab_Del_Signal.TextAlignment = ContentAlignment.TopCenter
        Lab_Del_Signal.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Guna2CirclePictureBox8.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2CirclePictureBox8, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2CirclePictureBox8, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2CirclePictureBox8.FillColor = Color.Transparent
        Guna2CirclePictureBox8.Image = CType(resources.GetObject("Guna2CirclePictureBox8.Image"), Image)
        Guna2CirclePictureBox8.ImageRotate = 0F
        Guna2CirclePictureBox8.Location = New Point(135, 62)
        Guna2CirclePictureBox8.Name = "Guna2CirclePictureBox8"
        Guna2CirclePictureBox8.ShadowDecoration.Color = Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Guna2CirclePictureBox8.ShadowDecoration.Depth = 14
        Guna2CirclePictureBox8.ShadowDecoration.Enabled = True
        Guna2CirclePictureBox8.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Guna2CirclePictureBox8.ShadowDecoration.Shadow = New Padding(16)
        Guna2CirclePictureBox8.Size = New Size(96, 96)
        Guna2CirclePictureBox8.SizeMode = PictureBoxSizeMode.StretchImage
        Guna2CirclePictureBox8.TabIndex = 6
        Guna2CirclePictureBox8.TabStop = False
        免責聲明.BackColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        免責聲明.Controls.Add(Panel_TradSwitch)
        Guna2Transition2.SetDecoration(免責聲明, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(免責聲明, Guna.UI2.AnimatorNS.DecorationType.None)
        免責聲明.Location = New Point(4, 5)
        免責聲明.Name = "免責聲明"
        免責聲明.Size = New Size(192, 91)
        免責聲明.TabIndex = 9
        Panel_TradSwitch.BorderRadius = 12
        Panel_TradSwitch.Controls.Add(Guna2CirclePictureBox11)
        Panel_TradSwitch.Controls.Add(Guna2HtmlLabel1)
        Panel_TradSwitch.Controls.Add(Btn_TradSwitch_Cancel)
        Panel_TradSwitch.Controls.Add(Btn_TradSwitch_OK)
        Panel_TradSwitch.Controls.Add(Guna2HtmlLabel11)
        Panel_TradSwitch.CustomBorderColor = Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Guna2Transition2.SetDecoration(Panel_TradSwitch, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Panel_TradSwitch, Guna.UI2.AnimatorNS.DecorationType.None)
        Panel_TradSwitch.Dock = DockStyle.Fill
        Panel_TradSwitch.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Panel_TradSwitch.Location = New Point(0, 0)
        Panel_TradSwitch.Name = "Panel_TradSwitch"
        Panel_TradSwitch.Size = New Size(192, 91)
        Panel_TradSwitch.TabIndex = 11221
        Guna2CirclePictureBox11.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2CirclePictureBox11, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2CirclePictureBox11, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2CirclePictureBox11.FillColor = Color.Transparent
        Guna2CirclePictureBox11.Image = CType(resources.GetObject("Guna2CirclePictureBox11.Image"), Image)
        Guna2CirclePictureBox11.ImageRotate = 0F
        Guna2CirclePictureBox11.Location = New Point(37, 2)
        Guna2CirclePictureBox11.Name = "Guna2CirclePictureBox11"
        Guna2CirclePictureBox11.ShadowDecoration.Color = Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Guna2CirclePictureBox11.ShadowDecoration.Depth = 14
        Guna2CirclePictureBox11.ShadowDecoration.Enabled = True
        Guna2CirclePictureBox11.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Guna2CirclePictureBox11.ShadowDecoration.Shadow = New Padding(16)
        Guna2CirclePictureBox11.Size = New Size(26, 26)
        Guna2CirclePictureBox11.SizeMode = PictureBoxSizeMode.StretchImage
        Guna2CirclePictureBox11.TabIndex = 6
        Guna2CirclePictureBox11.TabStop = False
        Guna2CirclePictureBox11.Visible = False
        Guna2HtmlLabel1.AutoSize = False
        Guna2HtmlLabel1.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2HtmlLabel1, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2HtmlLabel1, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel1.Font = New Font("微軟正黑體", 14.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Guna2HtmlLabel1.ForeColor = Color.Black
        Guna2HtmlLabel1.IsSelectionEnabled = False
        Guna2HtmlLabel1.Location = New Point(3, 5)
        Guna2HtmlLabel1.Name = "Guna2HtmlLabel1"
        Guna2HtmlLabel1.Size = New Size(361, 28)
        Guna2HtmlLabel1.TabIndex = 11288
        Guna2HtmlLabel1.Text = "FenvoDex 服務條款與風險提醒"
        Guna2HtmlLabel1.TextAlignment = ContentAlignment.TopCenter
        Guna2HtmlLabel1.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Btn_TradSwitch_Cancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_TradSwitch_Cancel.AutoRoundedCorners = True
        Btn_TradSwitch_Cancel.BackColor = Color.Transparent
        Btn_TradSwitch_Cancel.BorderRadius = 17
        Btn_TradSwitch_Cancel.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_TradSwitch_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_TradSwitch_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_TradSwitch_Cancel.FillColor = Color.Transparent
        Btn_TradSwitch_Cancel.Font = New Font("微軟正黑體", 12.0!, FontStyle.Bold)
        Btn_TradSwitch_Cancel.ForeColor = Color.Black
        Btn_TradSwitch_Cancel.HoverState.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_TradSwitch_Cancel.HoverState.ForeColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_TradSwitch_Cancel.Location = New Point(10, 383)
        Btn_TradSwitch_Cancel.Name = "Btn_TradSwitch_Cancel"
        Btn_TradSwitch_Cancel.PressedColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_TradSwitch_Cancel.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Btn_TradSwitch_Cancel.Size = New Size(138, 36)
        Btn_TradSwitch_Cancel.TabIndex = 11287
        Btn_TradSwitch_Cancel.Text = "取消"
        Btn_TradSwitch_OK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_TradSwitch_OK.AutoRoundedCorners = True
        Btn_TradSwitch_OK.BackColor = Color.Transparent
        Btn_TradSwitch_OK.BorderRadius = 17
        Btn_TradSwitch_OK.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_TradSwitch_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_TradSwitch_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_TradSwitch_OK.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_TradSwitch_OK.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_TradSwitch_OK.ForeColor = Color.White
        Btn_TradSwitch_OK.Location = New Point(-128, 383)
        Btn_TradSwitch_OK.Name = "Btn_TradSwitch_OK"
        Btn_TradSwitch_OK.ShadowDecoration.BorderRadius = 17
        Btn_TradSwitch_OK.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Btn_TradSwitch_OK.ShadowDecoration.Depth = 12
        Btn_TradSwitch_OK.ShadowDecoration.Enabled = True
        Btn_TradSwitch_OK.ShadowDecoration.Shadow = New Padding(0, 0, 5, 5)
        Btn_TradSwitch_OK.Size = New Size(138, 36)
        Btn_TradSwitch_OK.TabIndex = 11286
        Btn_TradSwitch_OK.Text = "確定"
        Guna2HtmlLabel11.AutoSize = False
        Guna2HtmlLabel11.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2HtmlLabel11, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2HtmlLabel11, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel11.Font = New Font("微軟正黑體", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Guna2HtmlLabel11.ForeColor = Color.Black
        Guna2HtmlLabel11.IsSelectionEnabled = False
        Guna2HtmlLabel11.Location = New Point(14, 39)
        Guna2HtmlLabel11.Name = "Guna2HtmlLabel11"
        Guna2HtmlLabel11.Size = New Size(337, 344)
        Guna2HtmlLabel11.TabIndex = 7
        Guna2HtmlLabel11.Text = resources.GetString("Guna2HtmlLabel11.Text")
        Guna2HtmlLabel11.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        同步補單.BackColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        同步補單.Controls.Add(Guna2Panel16)
        Guna2Transition2.SetDecoration(同步補單, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(同步補單, Guna.UI2.AnimatorNS.DecorationType.None)
        同步補單.Location = New Point(4, 5)
        同步補單.Name = "同步補單"
        同步補單.Size = New Size(192, 91)
        同步補單.TabIndex = 10
        Guna2Panel16.BorderRadius = 12
        Guna2Panel16.Controls.Add(CheckBox_OrderSync)
        Guna2Panel16.Controls.Add(Lab_AccNo)
        Guna2Panel16.Controls.Add(Guna2CircleButton4)
        Guna2Panel16.Controls.Add(Btn_OrderSync_Cancel)
        Guna2Panel16.Controls.Add(Btn_OrderSync_OK)
        Guna2Panel16.Controls.Add(Lab_OrderSync)
        Guna2Panel16.CustomBorderColor = Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Guna2Transition2.SetDecoration(Guna2Panel16, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2Panel16, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel16.Dock = DockStyle.Fill
        Guna2Panel16.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Guna2Panel16.Location = New Point(0, 0)
        Guna2Panel16.Name = "Guna2Panel16"
        Guna2Panel16.Size = New Size(192, 91)
        Guna2Panel16.TabIndex = 11221
        CheckBox_OrderSync.Animated = True
        CheckBox_OrderSync.AutoSize = True
        CheckBox_OrderSync.Checked = True
        CheckBox_OrderSync.CheckedState.BorderColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        CheckBox_OrderSync.CheckedState.BorderRadius = 0
        CheckBox_OrderSync.CheckedState.BorderThickness = 0
        CheckBox_OrderSync.CheckedState.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        CheckBox_OrderSync.CheckState = CheckState.Checked
        Guna2Transition2.SetDecoration(CheckBox_OrderSync, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(CheckBox_OrderSync, Guna.UI2.AnimatorNS.DecorationType.None)
        CheckBox_OrderSync.Font = New Font("微軟正黑體", 9.0!, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        CheckBox_OrderSync.Location = New Point(91, 332)
        CheckBox_OrderSync.Name = "CheckBox_OrderSync"
        CheckBox_OrderSync.Size = New Size(183, 20)
        CheckBox_OrderSync.TabIndex = 11293
        CheckBox_OrderSync.Text = "補單前取消該商品所有預掛單"
        CheckBox_OrderSync.UncheckedState.BorderColor = Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(240, Byte), Integer))
        CheckBox_OrderSync.UncheckedState.BorderRadius = 0
        CheckBox_OrderSync.UncheckedState.BorderThickness = 0
        CheckBox_OrderSync.UncheckedState.FillColor = Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(149, Byte), Integer))
        Guna2Transition1.SetDecoration(Lab_AccNo, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition2.SetDecoration(Lab_AccNo, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_AccNo.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Lab_AccNo.ForeColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Lab_AccNo.Location = New Point(114, 91)
        Lab_AccNo.Name = "Lab_AccNo"
        Lab_AccNo.Size = New Size(142, 21)
        Lab_AccNo.TabIndex = 11289
        Lab_AccNo.TextAlign = ContentAlignment.TopCenter
        Guna2Transition2.SetDecoration(Guna2CircleButton4, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2CircleButton4, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2CircleButton4.FillColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2CircleButton4.Font = New Font("微軟正黑體", 24.0!, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Guna2CircleButton4.ForeColor = Color.White
        Guna2CircleButton4.Location = New Point(133, 22)
        Guna2CircleButton4.Name = "Guna2CircleButton4"
        Guna2CircleButton4.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Guna2CircleButton4.Size = New Size(102, 102)
        Guna2CircleButton4.TabIndex = 11288
        Guna2CircleButton4.Text = "補單"
        Btn_OrderSync_Cancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_OrderSync_Cancel.AutoRoundedCorners = True
        Btn_OrderSync_Cancel.BackColor = Color.Transparent
        Btn_OrderSync_Cancel.BorderRadius = 17
        Btn_OrderSync_Cancel.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_OrderSync_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_OrderSync_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_OrderSync_Cancel.FillColor = Color.Transparent
        Btn_OrderSync_Cancel.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_OrderSync_Cancel.ForeColor = Color.Black
        Btn_OrderSync_Cancel.HoverState.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_OrderSync_Cancel.HoverState.ForeColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_OrderSync_Cancel.Location = New Point(13, 369)
        Btn_OrderSync_Cancel.Name = "Btn_OrderSync_Cancel"
        Btn_OrderSync_Cancel.PressedColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Btn_OrderSync_Cancel.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Btn_OrderSync_Cancel.Size = New Size(138, 36)
        Btn_OrderSync_Cancel.TabIndex = 11287
        Btn_OrderSync_Cancel.Text = "取消"
        Btn_OrderSync_OK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_OrderSync_OK.AutoRoundedCorners = True
        Btn_OrderSync_OK.BackColor = Color.Transparent
        Btn_OrderSync_OK.BorderRadius = 17
        Btn_OrderSync_OK.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_OrderSync_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_OrderSync_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_OrderSync_OK.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_OrderSync_OK.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_OrderSync_OK.ForeColor = Color.White
        Btn_OrderSync_OK.Location = New Point(-134, 369)
        Btn_OrderSync_OK.Name = "Btn_OrderSync_OK"
        Btn_OrderSync_OK.ShadowDecoration.BorderRadius = 17
        Btn_OrderSync_OK.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Btn_OrderSync_OK.ShadowDecoration.Depth = 12
        Btn_OrderSync_OK.ShadowDecoration.Enabled = True
        Btn_OrderSync_OK.ShadowDecoration.Shadow = New Padding(0, 0, 5, 5)
        Btn_OrderSync_OK.Size = New Size(138, 36)
        Btn_OrderSync_OK.TabIndex = 11286
        Btn_OrderSync_OK.Text = "確定"
        Lab_OrderSync.AutoSize = False
        Lab_OrderSync.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Lab_OrderSync, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Lab_OrderSync, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_OrderSync.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Lab_OrderSync.ForeColor = Color.Black
        Lab_OrderSync.IsSelectionEnabled = False
        Lab_OrderSync.Location = New Point(0, 136)
        Lab_OrderSync.Name = "Lab_OrderSync"
        Lab_OrderSync.Size = New Size(367, 190)
        Lab_OrderSync.TabIndex = 7
        Lab_OrderSync.Text = "商品 : MXFJ1<p>" & vbCrLf & "訊號部位 : 3<p>" & vbCrLf & "庫存部位 : 2<p>" & vbCrLf & "補單口數 : 1<p>" & vbCrLf & "確定補單?" & vbCrLf & vbCrLf
        Lab_OrderSync.TextAlignment = ContentAlignment.TopCenter
        Lab_OrderSync.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        查無訊號.BackColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        查無訊號.Controls.Add(Guna2Panel17)
        Guna2Transition2.SetDecoration(查無訊號, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(查無訊號, Guna.UI2.AnimatorNS.DecorationType.None)
        查無訊號.Location = New Point(4, 5)
        查無訊號.Name = "查無訊號"
        查無訊號.Size = New Size(192, 91)
        查無訊號.TabIndex = 11
        Guna2Panel17.BorderRadius = 12
        Guna2Panel17.Controls.Add(Btn_NoSignal_OK)
        Guna2Panel17.Controls.Add(Lab_NoSignal)
        Guna2Panel17.Controls.Add(Guna2CirclePictureBox12)
        Guna2Panel17.CustomBorderColor = Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Guna2Transition2.SetDecoration(Guna2Panel17, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2Panel17, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel17.Dock = DockStyle.Fill
        Guna2Panel17.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Guna2Panel17.Location = New Point(0, 0)
        Guna2Panel17.Name = "Guna2Panel17"
        Guna2Panel17.Size = New Size(192, 91)
        Guna2Panel17.TabIndex = 11221
        Btn_NoSignal_OK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_NoSignal_OK.AutoRoundedCorners = True
        Btn_NoSignal_OK.BackColor = Color.Transparent
        Btn_NoSignal_OK.BorderRadius = 17
        Btn_NoSignal_OK.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_NoSignal_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_NoSignal_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_NoSignal_OK.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_NoSignal_OK.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Btn_NoSignal_OK.ForeColor = Color.White
        Btn_NoSignal_OK.Location = New Point(-75, 348)
        Btn_NoSignal_OK.Name = "Btn_NoSignal_OK"
        Btn_NoSignal_OK.ShadowDecoration.BorderRadius = 17
        Btn_NoSignal_OK.ShadowDecoration.Color = Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Btn_NoSignal_OK.ShadowDecoration.Depth = 12
        Btn_NoSignal_OK.ShadowDecoration.Enabled = True
        Btn_NoSignal_OK.ShadowDecoration.Shadow = New Padding(0, 0, 5, 5)
        Btn_NoSignal_OK.Size = New Size(166, 36)
        Btn_NoSignal_OK.TabIndex = 11286
        Btn_NoSignal_OK.Text = "確定"
        Lab_NoSignal.AutoSize = False
        Lab_NoSignal.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Lab_NoSignal, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Lab_NoSignal, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_NoSignal.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Lab_NoSignal.ForeColor = Color.Black
        Lab_NoSignal.IsSelectionEnabled = False
        Lab_NoSignal.Location = New Point(0, 158)
        Lab_NoSignal.Name = "Lab_NoSignal"
        Lab_NoSignal.Size = New Size(367, 163)
        Lab_NoSignal.TabIndex = 7
        Lab_NoSignal.Text = "商品 : MXFJ1<p>" & vbCrLf & "訊號部位 : 3<p>" & vbCrLf & "庫存部位 : 2<p>" & vbCrLf & "無補單訊號" & vbCrLf
        Lab_NoSignal.TextAlignment = ContentAlignment.TopCenter
        Lab_NoSignal.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Guna2CirclePictureBox12.BackColor = Color.Transparent
        Guna2Transition2.SetDecoration(Guna2CirclePictureBox12, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2CirclePictureBox12, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2CirclePictureBox12.FillColor = Color.Transparent
        Guna2CirclePictureBox12.Image = CType(resources.GetObject("Guna2CirclePictureBox12.Image"), Image)
        Guna2CirclePictureBox12.ImageRotate = 0F
        Guna2CirclePictureBox12.Location = New Point(135, 38)
        Guna2CirclePictureBox12.Name = "Guna2CirclePictureBox12"
        Guna2CirclePictureBox12.ShadowDecoration.Color = Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Guna2CirclePictureBox12.ShadowDecoration.Depth = 14
        Guna2CirclePictureBox12.ShadowDecoration.Enabled = True
        Guna2CirclePictureBox12.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Guna2CirclePictureBox12.ShadowDecoration.Shadow = New Padding(16)
        Guna2CirclePictureBox12.Size = New Size(96, 96)
        Guna2CirclePictureBox12.SizeMode = PictureBoxSizeMode.StretchImage
        Guna2CirclePictureBox12.TabIndex = 6
        Guna2CirclePictureBox12.TabStop = False
        查無庫存.BackColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        查無庫存.Controls.Add(Guna2Panel18)
        Guna2Transition2.SetDecoration(查無庫存, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(查無庫存, Guna.UI2.AnimatorNS.DecorationType.None)
        查無庫存.Location = New Point(4, 5)
        查無庫存.Name = "查無庫存"
        查無庫存.Size = New Size(192, 91)
        查無庫存.TabIndex = 12
        Guna2Panel18.BorderRadius = 12
        Guna2Panel18.Controls.Add(Btn_NoAccQty_OK)
        Guna2Panel18.Controls.Add(Lab_NoAccQty)
        Guna2Panel18.Controls.Add(Guna2CirclePictureBox13)
        Guna2Panel18.CustomBorderColor = Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Guna2Transition2.SetDecoration(Guna2Panel18, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Guna2Panel18, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel18.Dock = DockStyle.Fill
        Guna2Panel18.FillColor = Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Guna2Panel18.Location = New Point(0, 0)
        Guna2Panel18.Name = "Guna2Panel18"
        Guna2Panel18.Size = New Size(192, 91)
        Guna2Panel18.TabIndex = 11222
        Btn_NoAccQty_OK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Btn_NoAccQty_OK.AutoRoundedCorners = True
        Btn_NoAccQty_OK.BackColor = Color.Transparent
        Btn_NoAccQty_OK.BorderRadius = 17
        Btn_NoAccQty_OK.Cursor = Cursors.Hand
        Guna2Transition2.SetDecoration(Btn_NoAccQty_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Transition1.SetDecoration(Btn_NoAccQty_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_NoAccQty_OK.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_NoAccQty_OK.Font = New Font("微軟正黑體", 12F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
    End Sub

End Class

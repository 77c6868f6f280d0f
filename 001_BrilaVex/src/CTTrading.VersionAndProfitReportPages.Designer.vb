Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart11()
        Dim DataGridViewCellStyle126 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle127 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle128 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle129 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle130 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle131 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle132 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle133 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle134 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle135 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle136 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle137 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle138 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle139 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle140 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle141 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        Me.Guna2Transition1.SetDecoration(Me.TB_Version_Msg, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_Version_Msg.DefaultText = resources.GetString("TB_Version_Msg.DefaultText")
        Me.TB_Version_Msg.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_Version_Msg.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_Version_Msg.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_Version_Msg.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_Version_Msg.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TB_Version_Msg.FocusedState.BorderColor = System.Drawing.Color.Transparent
        Me.TB_Version_Msg.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TB_Version_Msg.ForeColor = System.Drawing.Color.Black
        Me.TB_Version_Msg.HoverState.BorderColor = System.Drawing.Color.Transparent
        Me.TB_Version_Msg.Location = New System.Drawing.Point(183, 83)
        Me.TB_Version_Msg.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TB_Version_Msg.Multiline = True
        Me.TB_Version_Msg.Name = "TB_Version_Msg"
        Me.TB_Version_Msg.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_Version_Msg.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.TB_Version_Msg.PlaceholderText = ""
        Me.TB_Version_Msg.ReadOnly = True
        Me.TB_Version_Msg.SelectedText = ""
        Me.TB_Version_Msg.SelectionStart = 280
        Me.TB_Version_Msg.Size = New System.Drawing.Size(851, 625)
        Me.TB_Version_Msg.TabIndex = 824
        '
        'Lab_Ver_Day
        '
        Me.Lab_Ver_Day.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_Ver_Day, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Ver_Day.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Ver_Day.ForeColor = System.Drawing.Color.Black
        Me.Lab_Ver_Day.IsSelectionEnabled = False
        Me.Lab_Ver_Day.Location = New System.Drawing.Point(193, 38)
        Me.Lab_Ver_Day.Name = "Lab_Ver_Day"
        Me.Lab_Ver_Day.Size = New System.Drawing.Size(92, 19)
        Me.Lab_Ver_Day.TabIndex = 823
        Me.Lab_Ver_Day.Text = "－ 2020/11/11"
        Me.Lab_Ver_Day.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_OnlineUpdate2
        '
        Me.Btn_OnlineUpdate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_OnlineUpdate2.BackColor = System.Drawing.Color.Transparent
        Me.Btn_OnlineUpdate2.BorderRadius = 6
        Me.Btn_OnlineUpdate2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_OnlineUpdate2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_OnlineUpdate2.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OnlineUpdate2.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_OnlineUpdate2.ForeColor = System.Drawing.Color.White
        Me.Btn_OnlineUpdate2.Image = CType(resources.GetObject("Btn_OnlineUpdate2.Image"), System.Drawing.Image)
        Me.Btn_OnlineUpdate2.Location = New System.Drawing.Point(-2559, 33)
        Me.Btn_OnlineUpdate2.Name = "Btn_OnlineUpdate2"
        Me.Btn_OnlineUpdate2.ShadowDecoration.BorderRadius = 11
        Me.Btn_OnlineUpdate2.ShadowDecoration.Enabled = True
        Me.Btn_OnlineUpdate2.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 3, 3)
        Me.Btn_OnlineUpdate2.Size = New System.Drawing.Size(103, 32)
        Me.Btn_OnlineUpdate2.TabIndex = 821
        Me.Btn_OnlineUpdate2.Text = "版本更新"
        Me.Btn_OnlineUpdate2.Visible = False
        '
        '淨值
        '
        Me.淨值.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.淨值.Controls.Add(Me.Guna2ImageButton23)
        Me.淨值.Controls.Add(Me.Guna2Panel39)
        Me.淨值.Controls.Add(Me.Guna2Separator3)
        Me.淨值.Controls.Add(Me.Guna2HtmlLabel25)
        Me.淨值.Controls.Add(Me.Label15)
        Me.淨值.Controls.Add(Me.Guna2Panel22)
        Me.Guna2Transition1.SetDecoration(Me.淨值, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.淨值.Location = New System.Drawing.Point(4, 54)
        Me.淨值.Name = "淨值"
        Me.淨值.Size = New System.Drawing.Size(192, 42)
        Me.淨值.TabIndex = 5
        '
        'Guna2ImageButton23
        '
        Me.Guna2ImageButton23.BackColor = System.Drawing.Color.Transparent
        Me.Guna2ImageButton23.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2ImageButton23.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton23, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton23.HoverState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Horizontal
        Me.Guna2ImageButton23.HoverState.ImageRotate = 4.0!
        Me.Guna2ImageButton23.HoverState.ImageSize = New System.Drawing.Size(18, 18)
        Me.Guna2ImageButton23.Image = Global.BrilaVex.My.Resources.Resources.error_warning_line_24_g
        Me.Guna2ImageButton23.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton23.ImageRotate = 0!
        Me.Guna2ImageButton23.ImageSize = New System.Drawing.Size(16, 16)
        Me.Guna2ImageButton23.Location = New System.Drawing.Point(54, 6)
        Me.Guna2ImageButton23.Name = "Guna2ImageButton23"
        Me.Guna2ImageButton23.PressedState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Vertical
        Me.Guna2ImageButton23.PressedState.ImageRotate = 22.0!
        Me.Guna2ImageButton23.PressedState.ImageSize = New System.Drawing.Size(22, 22)
        Me.Guna2ImageButton23.Size = New System.Drawing.Size(18, 18)
        Me.Guna2ImageButton23.TabIndex = 11498
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2ImageButton23, "點擊説明")
        '
        'Guna2Panel39
        '
        Me.Guna2Panel39.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel39.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel39.BorderRadius = 6
        Me.Guna2Panel39.BorderThickness = 1
        Me.Guna2Panel39.Controls.Add(Me.Guna2HtmlLabel29)
        Me.Guna2Panel39.Controls.Add(Me.Btn_resetReport)
        Me.Guna2Panel39.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel39, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel39.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel39.Location = New System.Drawing.Point(836, 19)
        Me.Guna2Panel39.Name = "Guna2Panel39"
        Me.Guna2Panel39.ShadowDecoration.Enabled = True
        Me.Guna2Panel39.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.Guna2Panel39.Size = New System.Drawing.Size(163, 36)
        Me.Guna2Panel39.TabIndex = 11481
        '
        'Guna2HtmlLabel29
        '
        Me.Guna2HtmlLabel29.AutoSize = False
        Me.Guna2HtmlLabel29.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel29, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel29.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2HtmlLabel29.IsSelectionEnabled = False
        Me.Guna2HtmlLabel29.Location = New System.Drawing.Point(7, 11)
        Me.Guna2HtmlLabel29.Name = "Guna2HtmlLabel29"
        Me.Guna2HtmlLabel29.Size = New System.Drawing.Size(112, 18)
        Me.Guna2HtmlLabel29.TabIndex = 11286
        Me.Guna2HtmlLabel29.Text = "重置淨值數據"
        Me.Guna2HtmlLabel29.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel29.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_resetReport
        '
        Me.Btn_resetReport.BorderRadius = 6
        Me.Btn_resetReport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_resetReport.CustomizableEdges.BottomLeft = False
        Me.Btn_resetReport.CustomizableEdges.TopLeft = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_resetReport, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_resetReport.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_resetReport.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_resetReport.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_resetReport.ForeColor = System.Drawing.Color.White
        Me.Btn_resetReport.Image = CType(resources.GetObject("Btn_resetReport.Image"), System.Drawing.Image)
        Me.Btn_resetReport.Location = New System.Drawing.Point(125, 0)
        Me.Btn_resetReport.Name = "Btn_resetReport"
        Me.Btn_resetReport.Size = New System.Drawing.Size(38, 36)
        Me.Btn_resetReport.TabIndex = 11283
        '
        'Guna2Separator3
        '
        Me.Guna2Transition1.SetDecoration(Me.Guna2Separator3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Separator3.Location = New System.Drawing.Point(13, 61)
        Me.Guna2Separator3.Name = "Guna2Separator3"
        Me.Guna2Separator3.Size = New System.Drawing.Size(1010, 10)
        Me.Guna2Separator3.TabIndex = 11278
        '
        'Guna2HtmlLabel25
        '
        Me.Guna2HtmlLabel25.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel25, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel25.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel25.IsSelectionEnabled = False
        Me.Guna2HtmlLabel25.Location = New System.Drawing.Point(18, 35)
        Me.Guna2HtmlLabel25.Name = "Guna2HtmlLabel25"
        Me.Guna2HtmlLabel25.Size = New System.Drawing.Size(75, 18)
        Me.Guna2HtmlLabel25.TabIndex = 11277
        Me.Guna2HtmlLabel25.Text = "我的淨值統計"
        Me.Guna2HtmlLabel25.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label15, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label15.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(9, 4)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(48, 24)
        Me.Label15.TabIndex = 11276
        Me.Label15.Text = "淨值"
        '
        'Guna2Panel22
        '
        Me.Guna2Panel22.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel22.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel22.BackgroundImage = CType(resources.GetObject("Guna2Panel22.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel22.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Guna2Panel22.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel22.BorderRadius = 9
        Me.Guna2Panel22.BorderThickness = 1
        Me.Guna2Panel22.Controls.Add(Me.prPanel)
        Me.Guna2Panel22.Controls.Add(Me.Guna2VScrollBar_AccProfit)
        Me.Guna2Panel22.Controls.Add(Me.DataGridView_AccReport)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel22, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel22.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel22.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2Panel22.Location = New System.Drawing.Point(1, 77)
        Me.Guna2Panel22.MaximumSize = New System.Drawing.Size(1024, 681)
        Me.Guna2Panel22.MinimumSize = New System.Drawing.Size(1024, 681)
        Me.Guna2Panel22.Name = "Guna2Panel22"
        Me.Guna2Panel22.ShadowDecoration.BorderRadius = 12
        Me.Guna2Panel22.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel22.Size = New System.Drawing.Size(1024, 681)
        Me.Guna2Panel22.TabIndex = 11283
        '
        'prPanel
        '
        Me.prPanel.BorderRadius = 12
        Me.prPanel.BorderThickness = 1
        Me.prPanel.Controls.Add(Me.Guna2Panel23)
        Me.prPanel.Controls.Add(Me.CartesianChart2)
        Me.prPanel.Controls.Add(Me.prPanel_1)
        Me.Guna2Transition1.SetDecoration(Me.prPanel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.prPanel.Location = New System.Drawing.Point(11, 17)
        Me.prPanel.Name = "prPanel"
        Me.prPanel.Size = New System.Drawing.Size(999, 311)
        Me.prPanel.TabIndex = 15
        '
        'Guna2Panel23
        '
        Me.Guna2Panel23.Controls.Add(Me.Panel_AccDataDay)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel23, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel23.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Guna2Panel23.Location = New System.Drawing.Point(0, 280)
        Me.Guna2Panel23.Name = "Guna2Panel23"
        Me.Guna2Panel23.Size = New System.Drawing.Size(999, 31)
        Me.Guna2Panel23.TabIndex = 2
        '
        'Panel_AccDataDay
        '
        Me.Panel_AccDataDay.Controls.Add(Me.Cmb_Datedays)
        Me.Panel_AccDataDay.Controls.Add(Me.Lab_MyACC_Data)
        Me.Guna2Transition1.SetDecoration(Me.Panel_AccDataDay, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Panel_AccDataDay.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_AccDataDay.Location = New System.Drawing.Point(861, 0)
        Me.Panel_AccDataDay.Name = "Panel_AccDataDay"
        Me.Panel_AccDataDay.Size = New System.Drawing.Size(138, 31)
        Me.Panel_AccDataDay.TabIndex = 11370
        '
        'Cmb_Datedays
        '
        Me.Cmb_Datedays.BackColor = System.Drawing.Color.Transparent
        Me.Cmb_Datedays.BorderColor = System.Drawing.Color.Transparent
        Me.Cmb_Datedays.BorderThickness = 0
        Me.Guna2Transition1.SetDecoration(Me.Cmb_Datedays, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Cmb_Datedays.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Cmb_Datedays.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Datedays.DropDownWidth = 108
        Me.Cmb_Datedays.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Cmb_Datedays.FocusedColor = System.Drawing.Color.Empty
        Me.Cmb_Datedays.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Cmb_Datedays.ForeColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Cmb_Datedays.ItemHeight = 22
        Me.Cmb_Datedays.Items.AddRange(New Object() {"7天", "30天", "90天", "180天", "360天", "Total"})
        Me.Cmb_Datedays.Location = New System.Drawing.Point(50, 2)
        Me.Cmb_Datedays.Name = "Cmb_Datedays"
        Me.Cmb_Datedays.Size = New System.Drawing.Size(85, 28)
        Me.Cmb_Datedays.StartIndex = 0
        Me.Cmb_Datedays.TabIndex = 6
        '
        'Lab_MyACC_Data
        '
        Me.Lab_MyACC_Data.AutoSize = False
        Me.Lab_MyACC_Data.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_MyACC_Data, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_MyACC_Data.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_MyACC_Data.ForeColor = System.Drawing.Color.FromArgb(CType(CType(139, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Lab_MyACC_Data.IsContextMenuEnabled = False
        Me.Lab_MyACC_Data.IsSelectionEnabled = False
        Me.Lab_MyACC_Data.Location = New System.Drawing.Point(7, 6)
        Me.Lab_MyACC_Data.Name = "Lab_MyACC_Data"
        Me.Lab_MyACC_Data.Size = New System.Drawing.Size(39, 19)
        Me.Lab_MyACC_Data.TabIndex = 5
        Me.Lab_MyACC_Data.Text = "數據 : "
        Me.Lab_MyACC_Data.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        '
        'CartesianChart2
        '
        Me.Guna2Transition1.SetDecoration(Me.CartesianChart2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.CartesianChart2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CartesianChart2.Location = New System.Drawing.Point(0, 28)
        Me.CartesianChart2.Name = "CartesianChart2"
        Me.CartesianChart2.Size = New System.Drawing.Size(999, 283)
        Me.CartesianChart2.TabIndex = 1
        Me.CartesianChart2.Text = "CartesianChart2"
        '
        'prPanel_1
        '
        Me.prPanel_1.Controls.Add(Me.Lab_AccSumMoney)
        Me.prPanel_1.Controls.Add(Me.Label_Spc)
        Me.prPanel_1.Controls.Add(Me.Lab_AccSumProfit)
        Me.prPanel_1.Controls.Add(Me.Guna2Panel25)
        Me.prPanel_1.Controls.Add(Me.Lab_MyACC_OpenProfit)
        Me.prPanel_1.Controls.Add(Me.Label16)
        Me.prPanel_1.Controls.Add(Me.Lab_MyACC_AccMoney)
        Me.prPanel_1.Controls.Add(Me.Guna2Panel24)
        Me.Guna2Transition1.SetDecoration(Me.prPanel_1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.prPanel_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.prPanel_1.Location = New System.Drawing.Point(0, 0)
        Me.prPanel_1.Name = "prPanel_1"
        Me.prPanel_1.Size = New System.Drawing.Size(999, 28)
        Me.prPanel_1.TabIndex = 0
        '
        'Lab_AccSumMoney
        '
        Me.Lab_AccSumMoney.AutoSize = True
        Me.Lab_AccSumMoney.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_AccSumMoney, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_AccSumMoney.Dock = System.Windows.Forms.DockStyle.Right
        Me.Lab_AccSumMoney.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_AccSumMoney.Location = New System.Drawing.Point(810, 0)
        Me.Lab_AccSumMoney.Margin = New System.Windows.Forms.Padding(3, 0, 6, 0)
        Me.Lab_AccSumMoney.Name = "Lab_AccSumMoney"
        Me.Lab_AccSumMoney.Size = New System.Drawing.Size(77, 17)
        Me.Lab_AccSumMoney.TabIndex = 31
        Me.Lab_AccSumMoney.Text = "累計金額 : 0"
        Me.Lab_AccSumMoney.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_Spc
        '
        Me.Label_Spc.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label_Spc, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label_Spc.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label_Spc.Location = New System.Drawing.Point(887, 0)
        Me.Label_Spc.Name = "Label_Spc"
        Me.Label_Spc.Size = New System.Drawing.Size(11, 16)
        Me.Label_Spc.TabIndex = 30
        Me.Label_Spc.Text = "|"
        Me.Label_Spc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_AccSumProfit
        '
        Me.Lab_AccSumProfit.AutoSize = True
        Me.Lab_AccSumProfit.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_AccSumProfit, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_AccSumProfit.Dock = System.Windows.Forms.DockStyle.Right
        Me.Lab_AccSumProfit.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_AccSumProfit.Location = New System.Drawing.Point(898, 0)
        Me.Lab_AccSumProfit.Name = "Lab_AccSumProfit"
        Me.Lab_AccSumProfit.Size = New System.Drawing.Size(89, 17)
        Me.Lab_AccSumProfit.TabIndex = 29
        Me.Lab_AccSumProfit.Text = "累計損益 : 0%"
        '
        'Guna2Panel25
        '
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel25, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel25.Dock = System.Windows.Forms.DockStyle.Right
        Me.Guna2Panel25.Location = New System.Drawing.Point(987, 0)
        Me.Guna2Panel25.Name = "Guna2Panel25"
        Me.Guna2Panel25.Size = New System.Drawing.Size(12, 28)
        Me.Guna2Panel25.TabIndex = 28
        '
        'Lab_MyACC_OpenProfit
        '
        Me.Lab_MyACC_OpenProfit.AutoSize = True
        Me.Lab_MyACC_OpenProfit.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_MyACC_OpenProfit, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_MyACC_OpenProfit.Dock = System.Windows.Forms.DockStyle.Left
        Me.Lab_MyACC_OpenProfit.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_MyACC_OpenProfit.Location = New System.Drawing.Point(100, 0)
        Me.Lab_MyACC_OpenProfit.Margin = New System.Windows.Forms.Padding(3, 0, 6, 0)
        Me.Lab_MyACC_OpenProfit.Name = "Lab_MyACC_OpenProfit"
        Me.Lab_MyACC_OpenProfit.Size = New System.Drawing.Size(77, 17)
        Me.Lab_MyACC_OpenProfit.TabIndex = 27
        Me.Lab_MyACC_OpenProfit.Text = "庫存損益 : 0"
        Me.Lab_MyACC_OpenProfit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label16, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label16.Location = New System.Drawing.Point(89, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(11, 16)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "|"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lab_MyACC_AccMoney
        '
        Me.Lab_MyACC_AccMoney.AutoSize = True
        Me.Lab_MyACC_AccMoney.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_MyACC_AccMoney, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_MyACC_AccMoney.Dock = System.Windows.Forms.DockStyle.Left
        Me.Lab_MyACC_AccMoney.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_MyACC_AccMoney.Location = New System.Drawing.Point(12, 0)
        Me.Lab_MyACC_AccMoney.Margin = New System.Windows.Forms.Padding(3, 0, 6, 0)
        Me.Lab_MyACC_AccMoney.Name = "Lab_MyACC_AccMoney"
        Me.Lab_MyACC_AccMoney.Size = New System.Drawing.Size(77, 17)
        Me.Lab_MyACC_AccMoney.TabIndex = 25
        Me.Lab_MyACC_AccMoney.Text = "當前餘額 : 0"
        Me.Lab_MyACC_AccMoney.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Guna2Panel24
        '
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel24, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel24.Dock = System.Windows.Forms.DockStyle.Left
        Me.Guna2Panel24.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel24.Name = "Guna2Panel24"
        Me.Guna2Panel24.Size = New System.Drawing.Size(12, 28)
        Me.Guna2Panel24.TabIndex = 24
        '
        'Guna2VScrollBar_AccProfit
        '
        Me.Guna2VScrollBar_AccProfit.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_AccProfit.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2VScrollBar_AccProfit, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VScrollBar_AccProfit.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_AccProfit.HighlightOnWheel = True
        Me.Guna2VScrollBar_AccProfit.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_AccProfit.InUpdate = False
        Me.Guna2VScrollBar_AccProfit.LargeChange = 10
        Me.Guna2VScrollBar_AccProfit.Location = New System.Drawing.Point(1028, 17)
        Me.Guna2VScrollBar_AccProfit.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Guna2VScrollBar_AccProfit.Name = "Guna2VScrollBar_AccProfit"
        Me.Guna2VScrollBar_AccProfit.ScrollbarSize = 21
        Me.Guna2VScrollBar_AccProfit.Size = New System.Drawing.Size(21, 504)
        Me.Guna2VScrollBar_AccProfit.TabIndex = 14
        Me.Guna2VScrollBar_AccProfit.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_AccProfit.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2VScrollBar_AccProfit.Value = 50
        '
        'DataGridView_AccReport
        '
        Me.DataGridView_AccReport.AllowUserToAddRows = False
        Me.DataGridView_AccReport.AllowUserToDeleteRows = False
        Me.DataGridView_AccReport.AllowUserToResizeRows = False
        DataGridViewCellStyle126.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle126.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_AccReport.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle126
        Me.DataGridView_AccReport.AutoGenerateColumns = False
        Me.DataGridView_AccReport.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle127.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle127.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle127.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle127.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle127.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle127.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle127.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_AccReport.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle127
        Me.DataGridView_AccReport.ColumnHeadersHeight = 40
        Me.DataGridView_AccReport.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn31, Me.Column54, Me.DataGridViewTextBoxColumn32, Me.DataGridViewTextBoxColumn33})
        Me.DataGridView_AccReport.DataSource = Me.BindingSource_AccReport
        Me.Guna2Transition1.SetDecoration(Me.DataGridView_AccReport, Guna.UI2.AnimatorNS.DecorationType.None)
        DataGridViewCellStyle128.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle128.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle128.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle128.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle128.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle128.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle128.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_AccReport.DefaultCellStyle = DataGridViewCellStyle128
        Me.DataGridView_AccReport.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_AccReport.Location = New System.Drawing.Point(9, 334)
        Me.DataGridView_AccReport.Name = "DataGridView_AccReport"
        Me.DataGridView_AccReport.ReadOnly = True
        DataGridViewCellStyle129.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle129.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle129.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle129.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle129.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle129.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle129.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_AccReport.RowHeadersDefaultCellStyle = DataGridViewCellStyle129
        Me.DataGridView_AccReport.RowHeadersVisible = False
        Me.DataGridView_AccReport.RowHeadersWidth = 26
        DataGridViewCellStyle130.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle130.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle130.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(92, Byte), Integer))
        DataGridViewCellStyle130.SelectionForeColor = System.Drawing.Color.White
        Me.DataGridView_AccReport.RowsDefaultCellStyle = DataGridViewCellStyle130
        Me.DataGridView_AccReport.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_AccReport.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_AccReport.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.DataGridView_AccReport.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_AccReport.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView_AccReport.RowTemplate.Height = 26
        Me.DataGridView_AccReport.Size = New System.Drawing.Size(1000, 274)
        Me.DataGridView_AccReport.TabIndex = 0
        Me.DataGridView_AccReport.ThemeStyle.AlternatingRowsStyle.BackColor = System.Drawing.Color.White
        Me.DataGridView_AccReport.ThemeStyle.AlternatingRowsStyle.Font = Nothing
        Me.DataGridView_AccReport.ThemeStyle.AlternatingRowsStyle.ForeColor = System.Drawing.Color.Empty
        Me.DataGridView_AccReport.ThemeStyle.AlternatingRowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_AccReport.ThemeStyle.AlternatingRowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.DataGridView_AccReport.ThemeStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_AccReport.ThemeStyle.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_AccReport.ThemeStyle.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_AccReport.ThemeStyle.HeaderStyle.BorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView_AccReport.ThemeStyle.HeaderStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_AccReport.ThemeStyle.HeaderStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_AccReport.ThemeStyle.HeaderStyle.HeaightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView_AccReport.ThemeStyle.HeaderStyle.Height = 40
        Me.DataGridView_AccReport.ThemeStyle.ReadOnly = True
        Me.DataGridView_AccReport.ThemeStyle.RowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_AccReport.ThemeStyle.RowsStyle.BorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView_AccReport.ThemeStyle.RowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_AccReport.ThemeStyle.RowsStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridView_AccReport.ThemeStyle.RowsStyle.Height = 26
        Me.DataGridView_AccReport.ThemeStyle.RowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_AccReport.ThemeStyle.RowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        '
        'DataGridViewTextBoxColumn22
        '
        Me.DataGridViewTextBoxColumn22.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn22.DataPropertyName = "NO."
        DataGridViewCellStyle131.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle131.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn22.DefaultCellStyle = DataGridViewCellStyle131
        Me.DataGridViewTextBoxColumn22.FillWeight = 35.0!
        Me.DataGridViewTextBoxColumn22.HeaderText = "NO."
        Me.DataGridViewTextBoxColumn22.MinimumWidth = 60
        Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
        Me.DataGridViewTextBoxColumn22.ReadOnly = True
        Me.DataGridViewTextBoxColumn22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn22.Width = 60
        '
        'DataGridViewTextBoxColumn23
        '
        Me.DataGridViewTextBoxColumn23.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn23.DataPropertyName = "紀錄日期"
        DataGridViewCellStyle132.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle132.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle132.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn23.DefaultCellStyle = DataGridViewCellStyle132
        Me.DataGridViewTextBoxColumn23.HeaderText = "紀錄日期"
        Me.DataGridViewTextBoxColumn23.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
        Me.DataGridViewTextBoxColumn23.ReadOnly = True
        Me.DataGridViewTextBoxColumn23.Visible = False
        '
        'DataGridViewTextBoxColumn25
        '
        Me.DataGridViewTextBoxColumn25.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn25.DataPropertyName = "日期"
        DataGridViewCellStyle133.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle133.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn25.DefaultCellStyle = DataGridViewCellStyle133
        Me.DataGridViewTextBoxColumn25.HeaderText = "日期"
        Me.DataGridViewTextBoxColumn25.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
        Me.DataGridViewTextBoxColumn25.ReadOnly = True
        '
        'DataGridViewTextBoxColumn26
        '
        Me.DataGridViewTextBoxColumn26.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn26.DataPropertyName = "時間"
        DataGridViewCellStyle134.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle134.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle134.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn26.DefaultCellStyle = DataGridViewCellStyle134
        Me.DataGridViewTextBoxColumn26.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn26.HeaderText = "時間"
        Me.DataGridViewTextBoxColumn26.MinimumWidth = 80
        Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
        Me.DataGridViewTextBoxColumn26.ReadOnly = True
        Me.DataGridViewTextBoxColumn26.Visible = False
        '
        'DataGridViewTextBoxColumn27
        '
        Me.DataGridViewTextBoxColumn27.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn27.DataPropertyName = "時間轉換"
        DataGridViewCellStyle135.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle135.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle135.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn27.DefaultCellStyle = DataGridViewCellStyle135
        Me.DataGridViewTextBoxColumn27.HeaderText = "時間"
        Me.DataGridViewTextBoxColumn27.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
        Me.DataGridViewTextBoxColumn27.ReadOnly = True
        '
        'DataGridViewTextBoxColumn28
        '
        Me.DataGridViewTextBoxColumn28.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn28.DataPropertyName = "起始餘額"
        DataGridViewCellStyle136.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle136.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle136.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn28.DefaultCellStyle = DataGridViewCellStyle136
        Me.DataGridViewTextBoxColumn28.HeaderText = "起始餘額"
        Me.DataGridViewTextBoxColumn28.MinimumWidth = 80
        Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
        Me.DataGridViewTextBoxColumn28.ReadOnly = True
        '
        'DataGridViewTextBoxColumn29
        '
        Me.DataGridViewTextBoxColumn29.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn29.DataPropertyName = "當前餘額"
        DataGridViewCellStyle137.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle137.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle137.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn29.DefaultCellStyle = DataGridViewCellStyle137
        Me.DataGridViewTextBoxColumn29.HeaderText = "當前餘額"
        Me.DataGridViewTextBoxColumn29.MinimumWidth = 76
        Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
        Me.DataGridViewTextBoxColumn29.ReadOnly = True
        '
        'DataGridViewTextBoxColumn30
        '
        Me.DataGridViewTextBoxColumn30.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn30.DataPropertyName = "當日損益"
        DataGridViewCellStyle138.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn30.DefaultCellStyle = DataGridViewCellStyle138
        Me.DataGridViewTextBoxColumn30.HeaderText = "當日損益"
        Me.DataGridViewTextBoxColumn30.MinimumWidth = 68
        Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
        Me.DataGridViewTextBoxColumn30.ReadOnly = True
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn31.DataPropertyName = "累計損益"
        DataGridViewCellStyle139.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle139.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle139.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn31.DefaultCellStyle = DataGridViewCellStyle139
        Me.DataGridViewTextBoxColumn31.HeaderText = "累計損益"
        Me.DataGridViewTextBoxColumn31.MinimumWidth = 68
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        Me.DataGridViewTextBoxColumn31.ReadOnly = True
        Me.DataGridViewTextBoxColumn31.Visible = False
        '
        'Column54
        '
        Me.Column54.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column54.DataPropertyName = "損益"
        Me.Column54.HeaderText = "損益(%)"
        Me.Column54.MinimumWidth = 60
        Me.Column54.Name = "Column54"
        Me.Column54.ReadOnly = True
        '
        'DataGridViewTextBoxColumn32
        '
        Me.DataGridViewTextBoxColumn32.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn32.DataPropertyName = "勝負"
        DataGridViewCellStyle140.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle140.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle140.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn32.DefaultCellStyle = DataGridViewCellStyle140
        Me.DataGridViewTextBoxColumn32.HeaderText = "勝負"
        Me.DataGridViewTextBoxColumn32.MinimumWidth = 68
        Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
        Me.DataGridViewTextBoxColumn32.ReadOnly = True
        Me.DataGridViewTextBoxColumn32.Visible = False
        '
        'DataGridViewTextBoxColumn33
        '
        Me.DataGridViewTextBoxColumn33.DataPropertyName = "勝率"
        DataGridViewCellStyle141.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle141.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle141.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn33.DefaultCellStyle = DataGridViewCellStyle141
        Me.DataGridViewTextBoxColumn33.FillWeight = 110.0!
        Me.DataGridViewTextBoxColumn33.HeaderText = "勝率"
        Me.DataGridViewTextBoxColumn33.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
        Me.DataGridViewTextBoxColumn33.ReadOnly = True
        Me.DataGridViewTextBoxColumn33.Visible = False
        '
        '策略
        '
        Me.策略.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.策略.Controls.Add(Me.Btn_AddStrategyMsg)
        Me.策略.Controls.Add(Me.Guna2Panel35)
        Me.策略.Controls.Add(Me.Guna2Panel42)
        Me.策略.Controls.Add(Me.Guna2Panel40)
        Me.策略.Controls.Add(Me.Guna2Separator8)
        Me.策略.Controls.Add(Me.Guna2HtmlLabel32)
        Me.策略.Controls.Add(Me.Label17)
        Me.策略.Controls.Add(Me.Guna2Panel27)
        Me.策略.Controls.Add(Me.Guna2ImageButton28)
        Me.Guna2Transition1.SetDecoration(Me.策略, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.策略.Location = New System.Drawing.Point(4, 54)
        Me.策略.Name = "策略"
        Me.策略.Size = New System.Drawing.Size(192, 42)
        Me.策略.TabIndex = 6
        '
        'Btn_AddStrategyMsg
        '
        Me.Btn_AddStrategyMsg.BackColor = System.Drawing.Color.Transparent
        Me.Btn_AddStrategyMsg.BorderColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Btn_AddStrategyMsg.BorderRadius = 6
        Me.Btn_AddStrategyMsg.BorderThickness = 1
        Me.Guna2Transition1.SetDecoration(Me.Btn_AddStrategyMsg, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_AddStrategyMsg.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_AddStrategyMsg.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_AddStrategyMsg.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_AddStrategyMsg.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_AddStrategyMsg.FillColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Btn_AddStrategyMsg.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_AddStrategyMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Btn_AddStrategyMsg.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Btn_AddStrategyMsg.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Btn_AddStrategyMsg.Image = Global.BrilaVex.My.Resources.Resources.notification_2_line
        Me.Btn_AddStrategyMsg.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_AddStrategyMsg.ImageOffset = New System.Drawing.Point(6, 0)
        Me.Btn_AddStrategyMsg.Location = New System.Drawing.Point(11, 7)
        Me.Btn_AddStrategyMsg.Name = "Btn_AddStrategyMsg"
        Me.Btn_AddStrategyMsg.PressedColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Btn_AddStrategyMsg.PressedDepth = 12
        Me.Btn_AddStrategyMsg.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Btn_AddStrategyMsg.ShadowDecoration.Depth = 12
        Me.Btn_AddStrategyMsg.ShadowDecoration.Enabled = True
        Me.Btn_AddStrategyMsg.Size = New System.Drawing.Size(1002, 50)
        Me.Btn_AddStrategyMsg.TabIndex = 11409
        Me.Btn_AddStrategyMsg.Text = "!!!!!!!"
        Me.Btn_AddStrategyMsg.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_AddStrategyMsg.TextOffset = New System.Drawing.Point(6, 0)
        Me.Btn_AddStrategyMsg.UseTransparentBackground = True
        Me.Btn_AddStrategyMsg.Visible = False
        '
        'Guna2Panel35
        '
        Me.Guna2Panel35.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel35.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel35.BorderRadius = 6
        Me.Guna2Panel35.BorderThickness = 1
        Me.Guna2Panel35.Controls.Add(Me.Lab_CopyWebHookRRL2)
        Me.Guna2Panel35.Controls.Add(Me.Btn_CopyWebHookRRL2)
        Me.Guna2Panel35.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel35, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel35.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel35.Location = New System.Drawing.Point(496, 19)
        Me.Guna2Panel35.Name = "Guna2Panel35"
        Me.Guna2Panel35.ShadowDecoration.Enabled = True
        Me.Guna2Panel35.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.Guna2Panel35.Size = New System.Drawing.Size(161, 36)
        Me.Guna2Panel35.TabIndex = 11502
        Me.Guna2Panel35.Visible = False
        '
        'Lab_CopyWebHookRRL2
        '
        Me.Lab_CopyWebHookRRL2.AutoSize = False
        Me.Lab_CopyWebHookRRL2.BackColor = System.Drawing.Color.Transparent
    End Sub

End Class

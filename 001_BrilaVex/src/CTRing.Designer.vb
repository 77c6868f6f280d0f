<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTRing
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTRing))
        Me.Guna2HtmlLabel30 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2Panel1 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_Deal_StopUse = New Guna.UI2.WinForms.Guna2TileButton()
        Me.TB_Deal_Path = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_Deal_Custom = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_Deal_Normal = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Guna2ImageButton1 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2RatingStar1 = New Guna.UI2.WinForms.Guna2RatingStar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Guna2Panel26 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_Error_StopUse = New Guna.UI2.WinForms.Guna2TileButton()
        Me.TB_Error_Path = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_Error_Custom = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_Error_Normal = New Guna.UI2.WinForms.Guna2TileButton()
        Me.ImgBtn_TG = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.RatingStar_Notify = New Guna.UI2.WinForms.Guna2RatingStar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Btn_BackPage = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Guna2DragControl1 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2Panel1.SuspendLayout()
        Me.Guna2Panel26.SuspendLayout()
        Me.SuspendLayout()
        '
        'Guna2HtmlLabel30
        '
        Me.Guna2HtmlLabel30.AutoSize = False
        Me.Guna2HtmlLabel30.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel30.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel30.IsSelectionEnabled = False
        Me.Guna2HtmlLabel30.Location = New System.Drawing.Point(18, 80)
        Me.Guna2HtmlLabel30.Name = "Guna2HtmlLabel30"
        Me.Guna2HtmlLabel30.Size = New System.Drawing.Size(509, 16)
        Me.Guna2HtmlLabel30.TabIndex = 845
        Me.Guna2HtmlLabel30.Text = "策略交易平台提供錯誤與成交訊息提醒音效，可選擇是否使用，音效部分也可自訂。"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("微軟正黑體", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(12, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 31)
        Me.Label8.TabIndex = 844
        Me.Label8.Text = "音效設定"
        '
        'Guna2Elipse1
        '
        Me.Guna2Elipse1.BorderRadius = 22
        Me.Guna2Elipse1.TargetControl = Me
        '
        'Guna2Panel1
        '
        Me.Guna2Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel1.BackgroundImage = CType(resources.GetObject("Guna2Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel1.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel1.BorderRadius = 22
        Me.Guna2Panel1.Controls.Add(Me.Btn_Deal_StopUse)
        Me.Guna2Panel1.Controls.Add(Me.TB_Deal_Path)
        Me.Guna2Panel1.Controls.Add(Me.Btn_Deal_Custom)
        Me.Guna2Panel1.Controls.Add(Me.Btn_Deal_Normal)
        Me.Guna2Panel1.Controls.Add(Me.Guna2ImageButton1)
        Me.Guna2Panel1.Controls.Add(Me.Guna2RatingStar1)
        Me.Guna2Panel1.Controls.Add(Me.Label1)
        Me.Guna2Panel1.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Panel1.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel1.Location = New System.Drawing.Point(523, 198)
        Me.Guna2Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel1.Name = "Guna2Panel1"
        Me.Guna2Panel1.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel1.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel1.Size = New System.Drawing.Size(326, 316)
        Me.Guna2Panel1.TabIndex = 11298
        '
        'Btn_Deal_StopUse
        '
        Me.Btn_Deal_StopUse.Animated = True
        Me.Btn_Deal_StopUse.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Deal_StopUse.BorderRadius = 9
        Me.Btn_Deal_StopUse.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Deal_StopUse.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Deal_StopUse.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Deal_StopUse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Deal_StopUse.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Deal_StopUse.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Deal_StopUse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Btn_Deal_StopUse.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Deal_StopUse.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_Deal_StopUse.ImageOffset = New System.Drawing.Point(0, 5)
        Me.Btn_Deal_StopUse.ImageSize = New System.Drawing.Size(19, 19)
        Me.Btn_Deal_StopUse.Location = New System.Drawing.Point(48, 158)
        Me.Btn_Deal_StopUse.Name = "Btn_Deal_StopUse"
        Me.Btn_Deal_StopUse.ShadowDecoration.BorderRadius = 9
        Me.Btn_Deal_StopUse.ShadowDecoration.Enabled = True
        Me.Btn_Deal_StopUse.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Deal_StopUse.Size = New System.Drawing.Size(74, 49)
        Me.Btn_Deal_StopUse.TabIndex = 11291
        Me.Btn_Deal_StopUse.Text = "不使用"
        '
        'TB_Deal_Path
        '
        Me.TB_Deal_Path.BackColor = System.Drawing.Color.Transparent
        Me.TB_Deal_Path.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_Deal_Path.BorderRadius = 4
        Me.TB_Deal_Path.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_Deal_Path.DefaultText = ""
        Me.TB_Deal_Path.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_Deal_Path.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_Deal_Path.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_Deal_Path.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_Deal_Path.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_Deal_Path.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TB_Deal_Path.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TB_Deal_Path.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_Deal_Path.IconLeft = CType(resources.GetObject("TB_Deal_Path.IconLeft"), System.Drawing.Image)
        Me.TB_Deal_Path.IconRight = CType(resources.GetObject("TB_Deal_Path.IconRight"), System.Drawing.Image)
        Me.TB_Deal_Path.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TB_Deal_Path.Location = New System.Drawing.Point(48, 229)
        Me.TB_Deal_Path.Name = "TB_Deal_Path"
        Me.TB_Deal_Path.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_Deal_Path.PlaceholderText = ""
        Me.TB_Deal_Path.SelectedText = ""
        Me.TB_Deal_Path.ShadowDecoration.BorderRadius = 4
        Me.TB_Deal_Path.ShadowDecoration.Enabled = True
        Me.TB_Deal_Path.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.TB_Deal_Path.Size = New System.Drawing.Size(234, 32)
        Me.TB_Deal_Path.TabIndex = 11287
        '
        'Btn_Deal_Custom
        '
        Me.Btn_Deal_Custom.Animated = True
        Me.Btn_Deal_Custom.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Deal_Custom.BorderRadius = 9
        Me.Btn_Deal_Custom.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Deal_Custom.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Deal_Custom.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Deal_Custom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Deal_Custom.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Deal_Custom.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Deal_Custom.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Btn_Deal_Custom.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Deal_Custom.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_Deal_Custom.ImageOffset = New System.Drawing.Point(0, 5)
        Me.Btn_Deal_Custom.ImageSize = New System.Drawing.Size(19, 19)
        Me.Btn_Deal_Custom.Location = New System.Drawing.Point(208, 158)
        Me.Btn_Deal_Custom.Name = "Btn_Deal_Custom"
        Me.Btn_Deal_Custom.ShadowDecoration.BorderRadius = 9
        Me.Btn_Deal_Custom.ShadowDecoration.Enabled = True
        Me.Btn_Deal_Custom.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Deal_Custom.Size = New System.Drawing.Size(74, 49)
        Me.Btn_Deal_Custom.TabIndex = 11290
        Me.Btn_Deal_Custom.Text = "自訂"
        '
        'Btn_Deal_Normal
        '
        Me.Btn_Deal_Normal.Animated = True
        Me.Btn_Deal_Normal.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Deal_Normal.BorderRadius = 9
        Me.Btn_Deal_Normal.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Deal_Normal.Checked = True
        Me.Btn_Deal_Normal.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Deal_Normal.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Deal_Normal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Deal_Normal.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Deal_Normal.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Deal_Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Btn_Deal_Normal.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Deal_Normal.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_Deal_Normal.ImageOffset = New System.Drawing.Point(0, 5)
        Me.Btn_Deal_Normal.ImageSize = New System.Drawing.Size(19, 19)
        Me.Btn_Deal_Normal.Location = New System.Drawing.Point(128, 158)
        Me.Btn_Deal_Normal.Name = "Btn_Deal_Normal"
        Me.Btn_Deal_Normal.ShadowDecoration.BorderRadius = 9
        Me.Btn_Deal_Normal.ShadowDecoration.Enabled = True
        Me.Btn_Deal_Normal.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Deal_Normal.Size = New System.Drawing.Size(74, 49)
        Me.Btn_Deal_Normal.TabIndex = 11289
        Me.Btn_Deal_Normal.Text = "預設"
        '
        'Guna2ImageButton1
        '
        Me.Guna2ImageButton1.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2ImageButton1.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton1.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton1.Image = CType(resources.GetObject("Guna2ImageButton1.Image"), System.Drawing.Image)
        Me.Guna2ImageButton1.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton1.ImageRotate = 0!
        Me.Guna2ImageButton1.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton1.Location = New System.Drawing.Point(136, 26)
        Me.Guna2ImageButton1.Name = "Guna2ImageButton1"
        Me.Guna2ImageButton1.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton1.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton1.TabIndex = 11217
        Me.Guna2ImageButton1.UseTransparentBackground = True
        '
        'Guna2RatingStar1
        '
        Me.Guna2RatingStar1.Location = New System.Drawing.Point(120, 123)
        Me.Guna2RatingStar1.Name = "Guna2RatingStar1"
        Me.Guna2RatingStar1.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Guna2RatingStar1.Size = New System.Drawing.Size(85, 14)
        Me.Guna2RatingStar1.TabIndex = 11215
        Me.Guna2RatingStar1.Value = 1.0!
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(7, 87)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(310, 26)
        Me.Label1.TabIndex = 11214
        Me.Label1.Text = "成交音效提示"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Guna2Panel26
        '
        Me.Guna2Panel26.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel26.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel26.BackgroundImage = CType(resources.GetObject("Guna2Panel26.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel26.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel26.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel26.BorderRadius = 22
        Me.Guna2Panel26.Controls.Add(Me.Btn_Error_StopUse)
        Me.Guna2Panel26.Controls.Add(Me.TB_Error_Path)
        Me.Guna2Panel26.Controls.Add(Me.Btn_Error_Custom)
        Me.Guna2Panel26.Controls.Add(Me.Btn_Error_Normal)
        Me.Guna2Panel26.Controls.Add(Me.ImgBtn_TG)
        Me.Guna2Panel26.Controls.Add(Me.RatingStar_Notify)
        Me.Guna2Panel26.Controls.Add(Me.Label7)
        Me.Guna2Panel26.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Panel26.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel26.Location = New System.Drawing.Point(176, 198)
        Me.Guna2Panel26.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel26.Name = "Guna2Panel26"
        Me.Guna2Panel26.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel26.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel26.Size = New System.Drawing.Size(326, 316)
        Me.Guna2Panel26.TabIndex = 11297
        '
        'Btn_Error_StopUse
        '
        Me.Btn_Error_StopUse.Animated = True
        Me.Btn_Error_StopUse.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Error_StopUse.BorderRadius = 9
        Me.Btn_Error_StopUse.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Error_StopUse.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Error_StopUse.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Error_StopUse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Error_StopUse.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Error_StopUse.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Error_StopUse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Btn_Error_StopUse.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Error_StopUse.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_Error_StopUse.ImageOffset = New System.Drawing.Point(0, 5)
        Me.Btn_Error_StopUse.ImageSize = New System.Drawing.Size(19, 19)
        Me.Btn_Error_StopUse.Location = New System.Drawing.Point(48, 158)
        Me.Btn_Error_StopUse.Name = "Btn_Error_StopUse"
        Me.Btn_Error_StopUse.ShadowDecoration.BorderRadius = 9
        Me.Btn_Error_StopUse.ShadowDecoration.Enabled = True
        Me.Btn_Error_StopUse.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Error_StopUse.Size = New System.Drawing.Size(74, 49)
        Me.Btn_Error_StopUse.TabIndex = 11291
        Me.Btn_Error_StopUse.Text = "不使用"
        '
        'TB_Error_Path
        '
        Me.TB_Error_Path.BackColor = System.Drawing.Color.Transparent
        Me.TB_Error_Path.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_Error_Path.BorderRadius = 4
        Me.TB_Error_Path.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_Error_Path.DefaultText = ""
        Me.TB_Error_Path.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_Error_Path.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_Error_Path.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_Error_Path.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_Error_Path.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_Error_Path.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TB_Error_Path.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TB_Error_Path.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_Error_Path.IconLeft = CType(resources.GetObject("TB_Error_Path.IconLeft"), System.Drawing.Image)
        Me.TB_Error_Path.IconRight = CType(resources.GetObject("TB_Error_Path.IconRight"), System.Drawing.Image)
        Me.TB_Error_Path.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TB_Error_Path.Location = New System.Drawing.Point(48, 229)
        Me.TB_Error_Path.Name = "TB_Error_Path"
        Me.TB_Error_Path.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_Error_Path.PlaceholderText = ""
        Me.TB_Error_Path.SelectedText = ""
        Me.TB_Error_Path.ShadowDecoration.BorderRadius = 4
        Me.TB_Error_Path.ShadowDecoration.Enabled = True
        Me.TB_Error_Path.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.TB_Error_Path.Size = New System.Drawing.Size(234, 32)
        Me.TB_Error_Path.TabIndex = 11287
        Me.TB_Error_Path.Visible = False
        '
        'Btn_Error_Custom
        '
        Me.Btn_Error_Custom.Animated = True
        Me.Btn_Error_Custom.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Error_Custom.BorderRadius = 9
        Me.Btn_Error_Custom.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Error_Custom.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Error_Custom.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Error_Custom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Error_Custom.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Error_Custom.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Error_Custom.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Btn_Error_Custom.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Error_Custom.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_Error_Custom.ImageOffset = New System.Drawing.Point(0, 5)
        Me.Btn_Error_Custom.ImageSize = New System.Drawing.Size(19, 19)
        Me.Btn_Error_Custom.Location = New System.Drawing.Point(208, 158)
        Me.Btn_Error_Custom.Name = "Btn_Error_Custom"
        Me.Btn_Error_Custom.ShadowDecoration.BorderRadius = 9
        Me.Btn_Error_Custom.ShadowDecoration.Enabled = True
        Me.Btn_Error_Custom.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Error_Custom.Size = New System.Drawing.Size(74, 49)
        Me.Btn_Error_Custom.TabIndex = 11290
        Me.Btn_Error_Custom.Text = "自訂"
        '
        'Btn_Error_Normal
        '
        Me.Btn_Error_Normal.Animated = True
        Me.Btn_Error_Normal.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Error_Normal.BorderRadius = 9
        Me.Btn_Error_Normal.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Error_Normal.Checked = True
        Me.Btn_Error_Normal.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Error_Normal.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Error_Normal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Error_Normal.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Error_Normal.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Error_Normal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Btn_Error_Normal.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Error_Normal.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_Error_Normal.ImageOffset = New System.Drawing.Point(0, 5)
        Me.Btn_Error_Normal.ImageSize = New System.Drawing.Size(19, 19)
        Me.Btn_Error_Normal.Location = New System.Drawing.Point(128, 158)
        Me.Btn_Error_Normal.Name = "Btn_Error_Normal"
        Me.Btn_Error_Normal.ShadowDecoration.BorderRadius = 9
        Me.Btn_Error_Normal.ShadowDecoration.Enabled = True
        Me.Btn_Error_Normal.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Error_Normal.Size = New System.Drawing.Size(74, 49)
        Me.Btn_Error_Normal.TabIndex = 11289
        Me.Btn_Error_Normal.Text = "預設"
        '
        'ImgBtn_TG
        '
        Me.ImgBtn_TG.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.ImgBtn_TG.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.ImgBtn_TG.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImgBtn_TG.Image = CType(resources.GetObject("ImgBtn_TG.Image"), System.Drawing.Image)
        Me.ImgBtn_TG.ImageOffset = New System.Drawing.Point(0, 0)
        Me.ImgBtn_TG.ImageRotate = 0!
        Me.ImgBtn_TG.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImgBtn_TG.Location = New System.Drawing.Point(136, 26)
        Me.ImgBtn_TG.Name = "ImgBtn_TG"
        Me.ImgBtn_TG.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImgBtn_TG.Size = New System.Drawing.Size(49, 59)
        Me.ImgBtn_TG.TabIndex = 11217
        Me.ImgBtn_TG.UseTransparentBackground = True
        '
        'RatingStar_Notify
        '
        Me.RatingStar_Notify.Location = New System.Drawing.Point(120, 123)
        Me.RatingStar_Notify.Name = "RatingStar_Notify"
        Me.RatingStar_Notify.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RatingStar_Notify.Size = New System.Drawing.Size(85, 14)
        Me.RatingStar_Notify.TabIndex = 11215
        Me.RatingStar_Notify.Value = 1.0!
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(7, 87)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(310, 26)
        Me.Label7.TabIndex = 11214
        Me.Label7.Text = "異常音效提示"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_BackPage
        '
        Me.Btn_BackPage.FillColor = System.Drawing.Color.Transparent
        Me.Btn_BackPage.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_BackPage.ForeColor = System.Drawing.Color.White
        Me.Btn_BackPage.Image = CType(resources.GetObject("Btn_BackPage.Image"), System.Drawing.Image)
        Me.Btn_BackPage.Location = New System.Drawing.Point(12, 2)
        Me.Btn_BackPage.Name = "Btn_BackPage"
        Me.Btn_BackPage.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_BackPage.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0)
        Me.Btn_BackPage.Size = New System.Drawing.Size(42, 42)
        Me.Btn_BackPage.TabIndex = 846
        '
        'Guna2DragControl1
        '
        Me.Guna2DragControl1.ContainerControl = Me
        Me.Guna2DragControl1.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl1.TargetControl = Me
        Me.Guna2DragControl1.TransparentWhileDrag = False
        '
        'CTRing
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1036, 740)
        Me.Controls.Add(Me.Guna2Panel1)
        Me.Controls.Add(Me.Guna2Panel26)
        Me.Controls.Add(Me.Btn_BackPage)
        Me.Controls.Add(Me.Guna2HtmlLabel30)
        Me.Controls.Add(Me.Label8)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1036, 740)
        Me.MinimumSize = New System.Drawing.Size(1036, 740)
        Me.Name = "CTRing"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "音效設定"
        Me.TopMost = True
        Me.Guna2Panel1.ResumeLayout(False)
        Me.Guna2Panel26.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Btn_BackPage As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Guna2HtmlLabel30 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label8 As Label
    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents TB_Error_Path As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Guna2Panel26 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_Error_StopUse As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_Error_Custom As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_Error_Normal As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents ImgBtn_TG As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents RatingStar_Notify As Guna.UI2.WinForms.Guna2RatingStar
    Friend WithEvents Label7 As Label
    Friend WithEvents Guna2Panel1 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_Deal_StopUse As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents TB_Deal_Path As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Btn_Deal_Custom As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_Deal_Normal As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Guna2ImageButton1 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Guna2RatingStar1 As Guna.UI2.WinForms.Guna2RatingStar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Guna2DragControl1 As Guna.UI2.WinForms.Guna2DragControl
End Class

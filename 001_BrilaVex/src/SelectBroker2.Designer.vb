<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectBroker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectBroker))
        Me.Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2DragControl1 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2Panel1 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2GradientButton2 = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Guna2HtmlLabel8 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel7 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_Close = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Btn_YuanFu = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_Concord = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_tongyi = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_huana = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_KGI = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_Captial = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_Sor = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Btn_FubonNeo = New Guna.UI2.WinForms.Guna2TileButton()
        Me.Guna2Panel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Elipse1
        '
        Me.Elipse1.BorderRadius = 30
        Me.Elipse1.TargetControl = Me
        '
        'Guna2DragControl1
        '
        Me.Guna2DragControl1.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl1.TargetControl = Me.Guna2Panel1
        Me.Guna2DragControl1.TransparentWhileDrag = False
        '
        'Guna2Panel1
        '
        Me.Guna2Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel1.Controls.Add(Me.Guna2GradientButton2)
        Me.Guna2Panel1.Controls.Add(Me.Guna2HtmlLabel8)
        Me.Guna2Panel1.Controls.Add(Me.Guna2HtmlLabel7)
        Me.Guna2Panel1.Controls.Add(Me.Btn_Close)
        Me.Guna2Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel1.Name = "Guna2Panel1"
        Me.Guna2Panel1.Size = New System.Drawing.Size(1264, 227)
        Me.Guna2Panel1.TabIndex = 5
        '
        'Guna2GradientButton2
        '
        Me.Guna2GradientButton2.AutoRoundedCorners = True
        Me.Guna2GradientButton2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2GradientButton2.BorderRadius = 12
        Me.Guna2GradientButton2.CustomizableEdges.BottomLeft = False
        Me.Guna2GradientButton2.CustomizableEdges.TopRight = False
        Me.Guna2GradientButton2.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Guna2GradientButton2.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Guna2GradientButton2.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Guna2GradientButton2.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Guna2GradientButton2.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Guna2GradientButton2.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Guna2GradientButton2.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(9, Byte), Integer), CType(CType(6, Byte), Integer))
        Me.Guna2GradientButton2.Font = New System.Drawing.Font("Segoe UI", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2GradientButton2.ForeColor = System.Drawing.Color.Black
        Me.Guna2GradientButton2.Location = New System.Drawing.Point(456, 65)
        Me.Guna2GradientButton2.Name = "Guna2GradientButton2"
        Me.Guna2GradientButton2.ShadowDecoration.Enabled = True
        Me.Guna2GradientButton2.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 0, 4)
        Me.Guna2GradientButton2.Size = New System.Drawing.Size(96, 26)
        Me.Guna2GradientButton2.TabIndex = 11284
        Me.Guna2GradientButton2.Text = "BrilaVex"
        Me.Guna2GradientButton2.UseTransparentBackground = True
        '
        'Guna2HtmlLabel8
        '
        Me.Guna2HtmlLabel8.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Guna2HtmlLabel8.AutoSize = False
        Me.Guna2HtmlLabel8.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel8.Font = New System.Drawing.Font("Segoe UI Black", 27.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel8.ForeColor = System.Drawing.Color.White
        Me.Guna2HtmlLabel8.IsSelectionEnabled = False
        Me.Guna2HtmlLabel8.Location = New System.Drawing.Point(484, 110)
        Me.Guna2HtmlLabel8.Name = "Guna2HtmlLabel8"
        Me.Guna2HtmlLabel8.Size = New System.Drawing.Size(50, 52)
        Me.Guna2HtmlLabel8.TabIndex = 11283
        Me.Guna2HtmlLabel8.Text = "CT"
        Me.Guna2HtmlLabel8.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel7
        '
        Me.Guna2HtmlLabel7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Guna2HtmlLabel7.AutoSize = False
        Me.Guna2HtmlLabel7.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel7.Font = New System.Drawing.Font("微軟正黑體", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel7.ForeColor = System.Drawing.Color.White
        Me.Guna2HtmlLabel7.IsSelectionEnabled = False
        Me.Guna2HtmlLabel7.Location = New System.Drawing.Point(539, 113)
        Me.Guna2HtmlLabel7.Name = "Guna2HtmlLabel7"
        Me.Guna2HtmlLabel7.Size = New System.Drawing.Size(225, 49)
        Me.Guna2HtmlLabel7.TabIndex = 11282
        Me.Guna2HtmlLabel7.Text = "策略交易平台"
        Me.Guna2HtmlLabel7.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_Close
        '
        Me.Btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Close.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Close.BorderColor = System.Drawing.Color.Transparent
        Me.Btn_Close.CheckedState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Close.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Close.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Close.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_Close.ForeColor = System.Drawing.Color.White
        Me.Btn_Close.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Close.HoverState.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.Btn_Close.Image = CType(resources.GetObject("Btn_Close.Image"), System.Drawing.Image)
        Me.Btn_Close.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Close.Location = New System.Drawing.Point(1210, 3)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Close.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_Close.Size = New System.Drawing.Size(42, 42)
        Me.Btn_Close.TabIndex = 11218
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_YuanFu)
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_Concord)
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_tongyi)
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_huana)
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_KGI)
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_Captial)
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_Sor)
        Me.FlowLayoutPanel1.Controls.Add(Me.Btn_FubonNeo)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 227)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Padding = New System.Windows.Forms.Padding(22)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(1264, 534)
        Me.FlowLayoutPanel1.TabIndex = 11492
        '
        'Btn_YuanFu
        '
        Me.Btn_YuanFu.BackColor = System.Drawing.Color.Transparent
        Me.Btn_YuanFu.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Btn_YuanFu.BorderRadius = 6
        Me.Btn_YuanFu.BorderThickness = 1
        Me.Btn_YuanFu.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_YuanFu.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_YuanFu.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_YuanFu.DisabledState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_YuanFu.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_YuanFu.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_YuanFu.FillColor = System.Drawing.Color.Transparent
        Me.Btn_YuanFu.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_YuanFu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_YuanFu.Image = CType(resources.GetObject("Btn_YuanFu.Image"), System.Drawing.Image)
        Me.Btn_YuanFu.ImageOffset = New System.Drawing.Point(0, 22)
        Me.Btn_YuanFu.ImageSize = New System.Drawing.Size(82, 82)
        Me.Btn_YuanFu.Location = New System.Drawing.Point(48, 48)
        Me.Btn_YuanFu.Margin = New System.Windows.Forms.Padding(26)
        Me.Btn_YuanFu.Name = "Btn_YuanFu"
        Me.Btn_YuanFu.PressedColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_YuanFu.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_YuanFu.ShadowDecoration.Depth = 12
        Me.Btn_YuanFu.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(9)
        Me.Btn_YuanFu.Size = New System.Drawing.Size(248, 128)
        Me.Btn_YuanFu.TabIndex = 11483
        Me.Btn_YuanFu.Text = "台新期貨 | SpeedyAPI｜ x86"
        Me.Btn_YuanFu.TextOffset = New System.Drawing.Point(0, 12)
        '
        'Btn_Concord
        '
        Me.Btn_Concord.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Concord.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Btn_Concord.BorderRadius = 6
        Me.Btn_Concord.BorderThickness = 1
        Me.Btn_Concord.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Concord.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_Concord.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Concord.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Concord.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_Concord.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_Concord.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Concord.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Concord.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_Concord.Image = CType(resources.GetObject("Btn_Concord.Image"), System.Drawing.Image)
        Me.Btn_Concord.ImageSize = New System.Drawing.Size(42, 42)
        Me.Btn_Concord.Location = New System.Drawing.Point(348, 48)
        Me.Btn_Concord.Margin = New System.Windows.Forms.Padding(26)
        Me.Btn_Concord.Name = "Btn_Concord"
        Me.Btn_Concord.PressedColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_Concord.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Concord.ShadowDecoration.Depth = 12
        Me.Btn_Concord.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(9)
        Me.Btn_Concord.Size = New System.Drawing.Size(248, 128)
        Me.Btn_Concord.TabIndex = 11484
        Me.Btn_Concord.Text = "康和期貨｜ Concord.API｜ x64"
        Me.Btn_Concord.TextOffset = New System.Drawing.Point(0, 12)
        Me.Btn_Concord.Visible = False
        '
        'Btn_tongyi
        '
        Me.Btn_tongyi.BackColor = System.Drawing.Color.Transparent
        Me.Btn_tongyi.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Btn_tongyi.BorderRadius = 6
        Me.Btn_tongyi.BorderThickness = 1
        Me.Btn_tongyi.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_tongyi.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_tongyi.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_tongyi.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_tongyi.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_tongyi.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_tongyi.FillColor = System.Drawing.Color.Transparent
        Me.Btn_tongyi.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_tongyi.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_tongyi.Image = CType(resources.GetObject("Btn_tongyi.Image"), System.Drawing.Image)
        Me.Btn_tongyi.ImageSize = New System.Drawing.Size(42, 42)
        Me.Btn_tongyi.Location = New System.Drawing.Point(648, 48)
        Me.Btn_tongyi.Margin = New System.Windows.Forms.Padding(26)
        Me.Btn_tongyi.Name = "Btn_tongyi"
        Me.Btn_tongyi.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_tongyi.ShadowDecoration.Depth = 12
        Me.Btn_tongyi.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(9)
        Me.Btn_tongyi.Size = New System.Drawing.Size(248, 128)
        Me.Btn_tongyi.TabIndex = 11485
        Me.Btn_tongyi.Text = "統一期貨 ｜ 中菲API ｜ x64"
        Me.Btn_tongyi.TextOffset = New System.Drawing.Point(0, 12)
        Me.Btn_tongyi.Visible = False
        '
        'Btn_huana
        '
        Me.Btn_huana.BackColor = System.Drawing.Color.Transparent
        Me.Btn_huana.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Btn_huana.BorderRadius = 6
        Me.Btn_huana.BorderThickness = 1
        Me.Btn_huana.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_huana.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_huana.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_huana.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_huana.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_huana.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_huana.FillColor = System.Drawing.Color.Transparent
        Me.Btn_huana.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_huana.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_huana.Image = CType(resources.GetObject("Btn_huana.Image"), System.Drawing.Image)
        Me.Btn_huana.ImageSize = New System.Drawing.Size(42, 42)
        Me.Btn_huana.Location = New System.Drawing.Point(948, 48)
        Me.Btn_huana.Margin = New System.Windows.Forms.Padding(26)
        Me.Btn_huana.Name = "Btn_huana"
        Me.Btn_huana.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_huana.ShadowDecoration.Depth = 12
        Me.Btn_huana.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(9)
        Me.Btn_huana.Size = New System.Drawing.Size(248, 128)
        Me.Btn_huana.TabIndex = 11486
        Me.Btn_huana.Text = "華南期貨 ｜ 中菲API ｜ 僅支援國内期貨"
        Me.Btn_huana.TextOffset = New System.Drawing.Point(0, 12)
        Me.Btn_huana.Visible = False
        '
        'Btn_KGI
        '
        Me.Btn_KGI.BackColor = System.Drawing.Color.Transparent
        Me.Btn_KGI.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Btn_KGI.BorderRadius = 6
        Me.Btn_KGI.BorderThickness = 1
        Me.Btn_KGI.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_KGI.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_KGI.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_KGI.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_KGI.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_KGI.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_KGI.FillColor = System.Drawing.Color.Transparent
        Me.Btn_KGI.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_KGI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_KGI.Image = CType(resources.GetObject("Btn_KGI.Image"), System.Drawing.Image)
        Me.Btn_KGI.ImageSize = New System.Drawing.Size(42, 42)
        Me.Btn_KGI.Location = New System.Drawing.Point(48, 228)
        Me.Btn_KGI.Margin = New System.Windows.Forms.Padding(26)
        Me.Btn_KGI.Name = "Btn_KGI"
        Me.Btn_KGI.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_KGI.ShadowDecoration.Depth = 12
        Me.Btn_KGI.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(9)
        Me.Btn_KGI.Size = New System.Drawing.Size(248, 128)
        Me.Btn_KGI.TabIndex = 11487
        Me.Btn_KGI.Text = "凱基期貨 ｜ TradeCom API ｜ x64"
        Me.Btn_KGI.TextOffset = New System.Drawing.Point(0, 12)
        Me.Btn_KGI.Visible = False
        '
        'Btn_Captial
        '
        Me.Btn_Captial.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Captial.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Btn_Captial.BorderRadius = 6
        Me.Btn_Captial.BorderThickness = 1
        Me.Btn_Captial.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Captial.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_Captial.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Captial.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Captial.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_Captial.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_Captial.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Captial.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Captial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_Captial.Image = CType(resources.GetObject("Btn_Captial.Image"), System.Drawing.Image)
        Me.Btn_Captial.ImageSize = New System.Drawing.Size(46, 46)
        Me.Btn_Captial.Location = New System.Drawing.Point(348, 228)
        Me.Btn_Captial.Margin = New System.Windows.Forms.Padding(26)
        Me.Btn_Captial.Name = "Btn_Captial"
        Me.Btn_Captial.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Captial.ShadowDecoration.Depth = 12
        Me.Btn_Captial.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(9)
        Me.Btn_Captial.Size = New System.Drawing.Size(248, 128)
        Me.Btn_Captial.TabIndex = 11488
        Me.Btn_Captial.Text = "群益期貨 ｜ CapitalAPI ｜ x64"
        Me.Btn_Captial.TextOffset = New System.Drawing.Point(0, 12)
        Me.Btn_Captial.Visible = False
        '
        'Btn_Sor
        '
        Me.Btn_Sor.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Sor.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Btn_Sor.BorderRadius = 6
        Me.Btn_Sor.BorderThickness = 1
        Me.Btn_Sor.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Sor.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_Sor.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Sor.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_Sor.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_Sor.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_Sor.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Sor.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Sor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_Sor.Image = CType(resources.GetObject("Btn_Sor.Image"), System.Drawing.Image)
        Me.Btn_Sor.ImageSize = New System.Drawing.Size(42, 42)
        Me.Btn_Sor.Location = New System.Drawing.Point(648, 228)
        Me.Btn_Sor.Margin = New System.Windows.Forms.Padding(26)
        Me.Btn_Sor.Name = "Btn_Sor"
        Me.Btn_Sor.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Sor.ShadowDecoration.Depth = 12
        Me.Btn_Sor.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(9)
        Me.Btn_Sor.Size = New System.Drawing.Size(248, 128)
        Me.Btn_Sor.TabIndex = 11489
        Me.Btn_Sor.Text = "永豐期貨 ｜ Sor API ｜ x64"
        Me.Btn_Sor.TextOffset = New System.Drawing.Point(0, 12)
        Me.Btn_Sor.Visible = False
        '
        'Btn_FubonNeo
        '
        Me.Btn_FubonNeo.BackColor = System.Drawing.Color.Transparent
        Me.Btn_FubonNeo.BorderColor = System.Drawing.Color.FromArgb(CType(CType(168, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Btn_FubonNeo.BorderRadius = 6
        Me.Btn_FubonNeo.BorderThickness = 1
        Me.Btn_FubonNeo.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_FubonNeo.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Btn_FubonNeo.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FubonNeo.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FubonNeo.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_FubonNeo.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_FubonNeo.FillColor = System.Drawing.Color.Transparent
        Me.Btn_FubonNeo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_FubonNeo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Btn_FubonNeo.Image = CType(resources.GetObject("Btn_FubonNeo.Image"), System.Drawing.Image)
        Me.Btn_FubonNeo.ImageSize = New System.Drawing.Size(42, 42)
        Me.Btn_FubonNeo.Location = New System.Drawing.Point(948, 228)
        Me.Btn_FubonNeo.Margin = New System.Windows.Forms.Padding(26)
        Me.Btn_FubonNeo.Name = "Btn_FubonNeo"
        Me.Btn_FubonNeo.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FubonNeo.ShadowDecoration.Depth = 12
        Me.Btn_FubonNeo.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(9)
        Me.Btn_FubonNeo.Size = New System.Drawing.Size(248, 128)
        Me.Btn_FubonNeo.TabIndex = 11490
        Me.Btn_FubonNeo.Text = "富邦期貨 ｜ FubonNeo API ｜ x64"
        Me.Btn_FubonNeo.TextOffset = New System.Drawing.Point(0, 12)
        Me.Btn_FubonNeo.Visible = False
        '
        'SelectBroker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(1264, 761)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Guna2Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SelectBroker"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "切換劵商"
        Me.Guna2Panel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents Guna2DragControl1 As Guna.UI2.WinForms.Guna2DragControl
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Btn_YuanFu As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_Concord As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_tongyi As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_huana As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_KGI As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_Captial As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Btn_Sor As Guna.UI2.WinForms.Guna2TileButton
    Friend WithEvents Guna2Panel1 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2GradientButton2 As Guna.UI2.WinForms.Guna2GradientButton
    Friend WithEvents Guna2HtmlLabel8 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel7 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_Close As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Btn_FubonNeo As Guna.UI2.WinForms.Guna2TileButton
End Class

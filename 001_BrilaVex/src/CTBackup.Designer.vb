<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CTBackup
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Animation1 As Guna.UI2.AnimatorNS.Animation = New Guna.UI2.AnimatorNS.Animation()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTBackup))
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2HtmlLabel30 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Guna2Transition1 = New Guna.UI2.WinForms.Guna2Transition()
        Me.Guna2Panel2 = New Guna.UI2.WinForms.Guna2Panel()
        Me.GroupBox_ReBackup = New Guna.UI2.WinForms.Guna2GroupBox()
        Me.ImgBtn_ReBackup = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Lab_ReBackup = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2Panel5 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2VSeparator3 = New Guna.UI2.WinForms.Guna2VSeparator()
        Me.TB_ReBackPath = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_ReBackup = New Guna.UI2.WinForms.Guna2Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Guna2ImageButton2 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Guna2Panel1 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel10 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2VSeparator1 = New Guna.UI2.WinForms.Guna2VSeparator()
        Me.TB_AutoBackPath = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Guna2Panel35 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Lab_AutoSwitch = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Switch_AutoBackup = New MaterialSkin.Controls.MaterialSwitch()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Guna2ImageButton1 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Guna2Panel26 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel9 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2VSeparator2 = New Guna.UI2.WinForms.Guna2VSeparator()
        Me.TB_OnceBackPath = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Guna2Panel6 = New Guna.UI2.WinForms.Guna2Panel()
        Me.TB_OnceBackName = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_OnceBackup = New Guna.UI2.WinForms.Guna2Button()
        Me.Lab_OnceBack_Title = New System.Windows.Forms.Label()
        Me.ImgBtn_TG = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox_OnceBack = New Guna.UI2.WinForms.Guna2GroupBox()
        Me.ImgBtn_OnecBack = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Lab_OnceBack = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_BackPage = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Guna2DragControl2 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2Panel2.SuspendLayout()
        Me.GroupBox_ReBackup.SuspendLayout()
        Me.Guna2Panel5.SuspendLayout()
        Me.Guna2Panel1.SuspendLayout()
        Me.Guna2Panel10.SuspendLayout()
        Me.Guna2Panel35.SuspendLayout()
        Me.Guna2Panel26.SuspendLayout()
        Me.Guna2Panel9.SuspendLayout()
        Me.Guna2Panel6.SuspendLayout()
        Me.GroupBox_OnceBack.SuspendLayout()
        Me.SuspendLayout()
        '
        'Guna2Elipse1
        '
        Me.Guna2Elipse1.BorderRadius = 22
        Me.Guna2Elipse1.TargetControl = Me
        '
        'Guna2HtmlLabel30
        '
        Me.Guna2HtmlLabel30.AutoSize = False
        Me.Guna2HtmlLabel30.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel30, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel30.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel30.IsSelectionEnabled = False
        Me.Guna2HtmlLabel30.Location = New System.Drawing.Point(18, 80)
        Me.Guna2HtmlLabel30.Name = "Guna2HtmlLabel30"
        Me.Guna2HtmlLabel30.Size = New System.Drawing.Size(249, 16)
        Me.Guna2HtmlLabel30.TabIndex = 845
        Me.Guna2HtmlLabel30.Text = "沒有Line Token帳號 & Telegram Chart ID ?"
        Me.Guna2HtmlLabel30.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label8, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label8.Font = New System.Drawing.Font("微軟正黑體", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(12, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(134, 31)
        Me.Label8.TabIndex = 844
        Me.Label8.Text = "設定檔備份"
        '
        'Guna2Transition1
        '
        Me.Guna2Transition1.AnimationType = Guna.UI2.AnimatorNS.AnimationType.Transparent
        Me.Guna2Transition1.Cursor = Nothing
        Animation1.AnimateOnlyDifferences = True
        Animation1.BlindCoeff = CType(resources.GetObject("Animation1.BlindCoeff"), System.Drawing.PointF)
        Animation1.LeafCoeff = 0!
        Animation1.MaxTime = 1.0!
        Animation1.MinTime = 0!
        Animation1.MosaicCoeff = CType(resources.GetObject("Animation1.MosaicCoeff"), System.Drawing.PointF)
        Animation1.MosaicShift = CType(resources.GetObject("Animation1.MosaicShift"), System.Drawing.PointF)
        Animation1.MosaicSize = 0
        Animation1.Padding = New System.Windows.Forms.Padding(0)
        Animation1.RotateCoeff = 0!
        Animation1.RotateLimit = 0!
        Animation1.ScaleCoeff = CType(resources.GetObject("Animation1.ScaleCoeff"), System.Drawing.PointF)
        Animation1.SlideCoeff = CType(resources.GetObject("Animation1.SlideCoeff"), System.Drawing.PointF)
        Animation1.TimeCoeff = 0!
        Animation1.TransparencyCoeff = 1.0!
        Me.Guna2Transition1.DefaultAnimation = Animation1
        '
        'Guna2Panel2
        '
        Me.Guna2Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel2.BackgroundImage = CType(resources.GetObject("Guna2Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel2.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel2.BorderRadius = 22
        Me.Guna2Panel2.Controls.Add(Me.GroupBox_ReBackup)
        Me.Guna2Panel2.Controls.Add(Me.Guna2Panel5)
        Me.Guna2Panel2.Controls.Add(Me.Btn_ReBackup)
        Me.Guna2Panel2.Controls.Add(Me.Label4)
        Me.Guna2Panel2.Controls.Add(Me.Guna2ImageButton2)
        Me.Guna2Panel2.Controls.Add(Me.Label2)
        Me.Guna2Panel2.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel2.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel2.Location = New System.Drawing.Point(699, 174)
        Me.Guna2Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel2.Name = "Guna2Panel2"
        Me.Guna2Panel2.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel2.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel2.Size = New System.Drawing.Size(326, 354)
        Me.Guna2Panel2.TabIndex = 11301
        '
        'GroupBox_ReBackup
        '
        Me.GroupBox_ReBackup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_ReBackup.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_ReBackup.BorderColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(6, Byte), Integer), CType(CType(5, Byte), Integer))
        Me.GroupBox_ReBackup.BorderRadius = 6
        Me.GroupBox_ReBackup.Controls.Add(Me.ImgBtn_ReBackup)
        Me.GroupBox_ReBackup.Controls.Add(Me.Lab_ReBackup)
        Me.GroupBox_ReBackup.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(6, Byte), Integer), CType(CType(5, Byte), Integer))
        Me.GroupBox_ReBackup.CustomizableEdges.BottomLeft = False
        Me.GroupBox_ReBackup.CustomizableEdges.TopRight = False
        Me.Guna2Transition1.SetDecoration(Me.GroupBox_ReBackup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.GroupBox_ReBackup.FillColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(6, Byte), Integer), CType(CType(5, Byte), Integer))
        Me.GroupBox_ReBackup.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.GroupBox_ReBackup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(149, Byte), Integer))
        Me.GroupBox_ReBackup.Location = New System.Drawing.Point(22, 140)
        Me.GroupBox_ReBackup.Name = "GroupBox_ReBackup"
        Me.GroupBox_ReBackup.ShadowDecoration.Enabled = True
        Me.GroupBox_ReBackup.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.GroupBox_ReBackup.Size = New System.Drawing.Size(280, 32)
        Me.GroupBox_ReBackup.TabIndex = 11275
        Me.GroupBox_ReBackup.UseTransparentBackground = True
        Me.GroupBox_ReBackup.Visible = False
        '
        'ImgBtn_ReBackup
        '
        Me.ImgBtn_ReBackup.BackColor = System.Drawing.Color.Transparent
        Me.ImgBtn_ReBackup.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.ImgBtn_ReBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.ImgBtn_ReBackup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ImgBtn_ReBackup.HoverState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Horizontal
        Me.ImgBtn_ReBackup.HoverState.ImageRotate = 4.0!
        Me.ImgBtn_ReBackup.HoverState.ImageSize = New System.Drawing.Size(22, 22)
        Me.ImgBtn_ReBackup.Image = CType(resources.GetObject("ImgBtn_ReBackup.Image"), System.Drawing.Image)
        Me.ImgBtn_ReBackup.ImageOffset = New System.Drawing.Point(0, 0)
        Me.ImgBtn_ReBackup.ImageRotate = 0!
        Me.ImgBtn_ReBackup.ImageSize = New System.Drawing.Size(18, 18)
        Me.ImgBtn_ReBackup.Location = New System.Drawing.Point(3, 3)
        Me.ImgBtn_ReBackup.Name = "ImgBtn_ReBackup"
        Me.ImgBtn_ReBackup.PressedState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Vertical
        Me.ImgBtn_ReBackup.PressedState.ImageRotate = 22.0!
        Me.ImgBtn_ReBackup.PressedState.ImageSize = New System.Drawing.Size(22, 22)
        Me.ImgBtn_ReBackup.Size = New System.Drawing.Size(26, 26)
        Me.ImgBtn_ReBackup.TabIndex = 726
        '
        'Lab_ReBackup
        '
        Me.Lab_ReBackup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_ReBackup.AutoSize = False
        Me.Lab_ReBackup.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_ReBackup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_ReBackup.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_ReBackup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.Lab_ReBackup.IsSelectionEnabled = False
        Me.Lab_ReBackup.Location = New System.Drawing.Point(29, 7)
        Me.Lab_ReBackup.Name = "Lab_ReBackup"
        Me.Lab_ReBackup.Size = New System.Drawing.Size(242, 17)
        Me.Lab_ReBackup.TabIndex = 1
        Me.Lab_ReBackup.Text = "你的資料已讀取完畢 !"
        '
        'Guna2Panel5
        '
        Me.Guna2Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel5.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Guna2Panel5.BorderRadius = 9
        Me.Guna2Panel5.BorderThickness = 1
        Me.Guna2Panel5.Controls.Add(Me.Guna2VSeparator3)
        Me.Guna2Panel5.Controls.Add(Me.TB_ReBackPath)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel5.FillColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Guna2Panel5.Location = New System.Drawing.Point(22, 176)
        Me.Guna2Panel5.Name = "Guna2Panel5"
        Me.Guna2Panel5.ShadowDecoration.BorderRadius = 9
        Me.Guna2Panel5.ShadowDecoration.Enabled = True
        Me.Guna2Panel5.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Guna2Panel5.Size = New System.Drawing.Size(280, 46)
        Me.Guna2Panel5.TabIndex = 11274
        '
        'Guna2VSeparator3
        '
        Me.Guna2VSeparator3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2VSeparator3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VSeparator3.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VSeparator3.Location = New System.Drawing.Point(235, 13)
        Me.Guna2VSeparator3.Name = "Guna2VSeparator3"
        Me.Guna2VSeparator3.Size = New System.Drawing.Size(10, 22)
        Me.Guna2VSeparator3.TabIndex = 11274
        '
        'TB_ReBackPath
        '
        Me.TB_ReBackPath.BackColor = System.Drawing.Color.Transparent
        Me.TB_ReBackPath.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_ReBackPath.BorderRadius = 9
        Me.TB_ReBackPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_ReBackPath.CustomizableEdges.BottomLeft = False
        Me.TB_ReBackPath.CustomizableEdges.TopRight = False
        Me.Guna2Transition1.SetDecoration(Me.TB_ReBackPath, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_ReBackPath.DefaultText = ""
        Me.TB_ReBackPath.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_ReBackPath.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_ReBackPath.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_ReBackPath.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_ReBackPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_ReBackPath.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_ReBackPath.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TB_ReBackPath.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_ReBackPath.ForeColor = System.Drawing.Color.Black
        Me.TB_ReBackPath.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_ReBackPath.IconRight = CType(resources.GetObject("TB_ReBackPath.IconRight"), System.Drawing.Image)
        Me.TB_ReBackPath.IconRightCursor = System.Windows.Forms.Cursors.Hand
        Me.TB_ReBackPath.IconRightOffset = New System.Drawing.Point(4, 0)
        Me.TB_ReBackPath.IconRightSize = New System.Drawing.Size(22, 22)
        Me.TB_ReBackPath.Location = New System.Drawing.Point(0, 0)
        Me.TB_ReBackPath.Name = "TB_ReBackPath"
        Me.TB_ReBackPath.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_ReBackPath.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_ReBackPath.PlaceholderText = "還原備份資料所在位置"
        Me.TB_ReBackPath.ReadOnly = True
        Me.TB_ReBackPath.SelectedText = ""
        Me.TB_ReBackPath.Size = New System.Drawing.Size(280, 46)
        Me.TB_ReBackPath.TabIndex = 11271
        '
        'Btn_ReBackup
        '
        Me.Btn_ReBackup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_ReBackup.BackColor = System.Drawing.Color.Transparent
        Me.Btn_ReBackup.BorderRadius = 9
        Me.Btn_ReBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_ReBackup.CustomizableEdges.BottomLeft = False
        Me.Btn_ReBackup.CustomizableEdges.TopRight = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_ReBackup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_ReBackup.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_ReBackup.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_ReBackup.ForeColor = System.Drawing.Color.White
        Me.Btn_ReBackup.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_ReBackup.Location = New System.Drawing.Point(22, 272)
        Me.Btn_ReBackup.Name = "Btn_ReBackup"
        Me.Btn_ReBackup.ShadowDecoration.BorderRadius = 9
        Me.Btn_ReBackup.ShadowDecoration.Enabled = True
        Me.Btn_ReBackup.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_ReBackup.Size = New System.Drawing.Size(280, 42)
        Me.Btn_ReBackup.TabIndex = 11273
        Me.Btn_ReBackup.Text = "還原"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Label4, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(7, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(311, 19)
        Me.Label4.TabIndex = 11272
        Me.Label4.Text = "選擇備份資料進行資料還原"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Guna2ImageButton2
        '
        Me.Guna2ImageButton2.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton2.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton2.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton2.Image = CType(resources.GetObject("Guna2ImageButton2.Image"), System.Drawing.Image)
        Me.Guna2ImageButton2.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton2.ImageRotate = 0!
        Me.Guna2ImageButton2.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton2.Location = New System.Drawing.Point(136, 27)
        Me.Guna2ImageButton2.Name = "Guna2ImageButton2"
        Me.Guna2ImageButton2.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton2.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton2.TabIndex = 11217
        Me.Guna2ImageButton2.UseTransparentBackground = True
        '
        'Label2
        '
        Me.Guna2Transition1.SetDecoration(Me.Label2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(7, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(310, 26)
        Me.Label2.TabIndex = 11214
        Me.Label2.Text = "還原備份"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.Guna2Panel1.Controls.Add(Me.Guna2Panel10)
        Me.Guna2Panel1.Controls.Add(Me.Label40)
        Me.Guna2Panel1.Controls.Add(Me.Guna2Panel35)
        Me.Guna2Panel1.Controls.Add(Me.Label3)
        Me.Guna2Panel1.Controls.Add(Me.Guna2ImageButton1)
        Me.Guna2Panel1.Controls.Add(Me.Label1)
        Me.Guna2Panel1.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel1.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel1.Location = New System.Drawing.Point(354, 174)
        Me.Guna2Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel1.Name = "Guna2Panel1"
        Me.Guna2Panel1.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel1.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel1.Size = New System.Drawing.Size(326, 354)
        Me.Guna2Panel1.TabIndex = 11300
        '
        'Guna2Panel10
        '
        Me.Guna2Panel10.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel10.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Guna2Panel10.BorderRadius = 9
        Me.Guna2Panel10.BorderThickness = 1
        Me.Guna2Panel10.Controls.Add(Me.Guna2VSeparator1)
        Me.Guna2Panel10.Controls.Add(Me.TB_AutoBackPath)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel10, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel10.FillColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Guna2Panel10.Location = New System.Drawing.Point(22, 176)
        Me.Guna2Panel10.Name = "Guna2Panel10"
        Me.Guna2Panel10.ShadowDecoration.BorderRadius = 9
        Me.Guna2Panel10.ShadowDecoration.Enabled = True
        Me.Guna2Panel10.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Guna2Panel10.Size = New System.Drawing.Size(280, 46)
        Me.Guna2Panel10.TabIndex = 11275
        '
        'Guna2VSeparator1
        '
        Me.Guna2VSeparator1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2VSeparator1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VSeparator1.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VSeparator1.Location = New System.Drawing.Point(235, 13)
        Me.Guna2VSeparator1.Name = "Guna2VSeparator1"
        Me.Guna2VSeparator1.Size = New System.Drawing.Size(10, 22)
        Me.Guna2VSeparator1.TabIndex = 11273
        '
        'TB_AutoBackPath
        '
        Me.TB_AutoBackPath.BackColor = System.Drawing.Color.Transparent
        Me.TB_AutoBackPath.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_AutoBackPath.BorderRadius = 9
        Me.TB_AutoBackPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_AutoBackPath.CustomizableEdges.BottomLeft = False
        Me.TB_AutoBackPath.CustomizableEdges.TopRight = False
        Me.Guna2Transition1.SetDecoration(Me.TB_AutoBackPath, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_AutoBackPath.DefaultText = ""
        Me.TB_AutoBackPath.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_AutoBackPath.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_AutoBackPath.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_AutoBackPath.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_AutoBackPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_AutoBackPath.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_AutoBackPath.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TB_AutoBackPath.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_AutoBackPath.ForeColor = System.Drawing.Color.Black
        Me.TB_AutoBackPath.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_AutoBackPath.IconRight = CType(resources.GetObject("TB_AutoBackPath.IconRight"), System.Drawing.Image)
        Me.TB_AutoBackPath.IconRightCursor = System.Windows.Forms.Cursors.Hand
        Me.TB_AutoBackPath.IconRightOffset = New System.Drawing.Point(4, 0)
        Me.TB_AutoBackPath.IconRightSize = New System.Drawing.Size(22, 22)
        Me.TB_AutoBackPath.Location = New System.Drawing.Point(0, 0)
        Me.TB_AutoBackPath.Name = "TB_AutoBackPath"
        Me.TB_AutoBackPath.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_AutoBackPath.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_AutoBackPath.PlaceholderText = "設定自動備份資料存放位置"
        Me.TB_AutoBackPath.ReadOnly = True
        Me.TB_AutoBackPath.SelectedText = ""
        Me.TB_AutoBackPath.Size = New System.Drawing.Size(280, 46)
        Me.TB_AutoBackPath.TabIndex = 11271
        '
        'Label40
        '
        Me.Guna2Transition1.SetDecoration(Me.Label40, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label40.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(71, 277)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(74, 21)
        Me.Label40.TabIndex = 11274
        Me.Label40.Text = "自動備份"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Guna2Panel35
        '
        Me.Guna2Panel35.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel35.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel35.BorderRadius = 6
        Me.Guna2Panel35.Controls.Add(Me.Lab_AutoSwitch)
        Me.Guna2Panel35.Controls.Add(Me.Switch_AutoBackup)
        Me.Guna2Panel35.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel35.CustomBorderThickness = New System.Windows.Forms.Padding(1)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel35, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel35.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel35.Location = New System.Drawing.Point(149, 269)
        Me.Guna2Panel35.Name = "Guna2Panel35"
        Me.Guna2Panel35.Size = New System.Drawing.Size(91, 38)
        Me.Guna2Panel35.TabIndex = 11273
        '
        'Lab_AutoSwitch
        '
        Me.Lab_AutoSwitch.AutoSize = False
        Me.Lab_AutoSwitch.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_AutoSwitch, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_AutoSwitch.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_AutoSwitch.ForeColor = System.Drawing.Color.Black
        Me.Lab_AutoSwitch.Location = New System.Drawing.Point(53, 9)
        Me.Lab_AutoSwitch.Name = "Lab_AutoSwitch"
        Me.Lab_AutoSwitch.Size = New System.Drawing.Size(55, 26)
        Me.Lab_AutoSwitch.TabIndex = 11276
        Me.Lab_AutoSwitch.Text = "OFF"
        '
        'Switch_AutoBackup
        '
        Me.Switch_AutoBackup.AutoSize = True
        Me.Switch_AutoBackup.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Switch_AutoBackup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Switch_AutoBackup.Depth = 0
        Me.Switch_AutoBackup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Switch_AutoBackup.Location = New System.Drawing.Point(0, 0)
        Me.Switch_AutoBackup.Margin = New System.Windows.Forms.Padding(0)
        Me.Switch_AutoBackup.MouseLocation = New System.Drawing.Point(-1, -1)
        Me.Switch_AutoBackup.MouseState = MaterialSkin.MouseState.HOVER
        Me.Switch_AutoBackup.Name = "Switch_AutoBackup"
        Me.Switch_AutoBackup.Ripple = True
        Me.Switch_AutoBackup.Size = New System.Drawing.Size(91, 38)
        Me.Switch_AutoBackup.TabIndex = 7
        Me.Switch_AutoBackup.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Label3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(7, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(311, 19)
        Me.Label3.TabIndex = 11272
        Me.Label3.Text = "每次開啟交易與整點，系統自動備份"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Guna2ImageButton1
        '
        Me.Guna2ImageButton1.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton1.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton1.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton1.Image = CType(resources.GetObject("Guna2ImageButton1.Image"), System.Drawing.Image)
        Me.Guna2ImageButton1.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton1.ImageRotate = 0!
        Me.Guna2ImageButton1.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton1.Location = New System.Drawing.Point(136, 27)
        Me.Guna2ImageButton1.Name = "Guna2ImageButton1"
        Me.Guna2ImageButton1.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton1.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton1.TabIndex = 11217
        Me.Guna2ImageButton1.UseTransparentBackground = True
        '
        'Label1
        '
        Me.Guna2Transition1.SetDecoration(Me.Label1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(7, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(310, 26)
        Me.Label1.TabIndex = 11214
        Me.Label1.Text = "自動備份"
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
        Me.Guna2Panel26.Controls.Add(Me.Guna2Panel9)
        Me.Guna2Panel26.Controls.Add(Me.Guna2Panel6)
        Me.Guna2Panel26.Controls.Add(Me.Btn_OnceBackup)
        Me.Guna2Panel26.Controls.Add(Me.Lab_OnceBack_Title)
        Me.Guna2Panel26.Controls.Add(Me.ImgBtn_TG)
        Me.Guna2Panel26.Controls.Add(Me.Label7)
        Me.Guna2Panel26.Controls.Add(Me.GroupBox_OnceBack)
        Me.Guna2Panel26.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel26, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel26.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel26.Location = New System.Drawing.Point(9, 174)
        Me.Guna2Panel26.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel26.Name = "Guna2Panel26"
        Me.Guna2Panel26.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel26.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel26.Size = New System.Drawing.Size(326, 354)
        Me.Guna2Panel26.TabIndex = 11299
        '
        'Guna2Panel9
        '
        Me.Guna2Panel9.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel9.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Guna2Panel9.BorderRadius = 9
        Me.Guna2Panel9.BorderThickness = 1
        Me.Guna2Panel9.Controls.Add(Me.Guna2VSeparator2)
        Me.Guna2Panel9.Controls.Add(Me.TB_OnceBackPath)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel9, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel9.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel9.Location = New System.Drawing.Point(20, 214)
        Me.Guna2Panel9.Name = "Guna2Panel9"
        Me.Guna2Panel9.ShadowDecoration.BorderRadius = 9
        Me.Guna2Panel9.ShadowDecoration.Enabled = True
        Me.Guna2Panel9.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Guna2Panel9.Size = New System.Drawing.Size(280, 46)
        Me.Guna2Panel9.TabIndex = 11274
        '
        'Guna2VSeparator2
        '
        Me.Guna2VSeparator2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2VSeparator2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VSeparator2.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VSeparator2.Location = New System.Drawing.Point(235, 13)
        Me.Guna2VSeparator2.Name = "Guna2VSeparator2"
        Me.Guna2VSeparator2.Size = New System.Drawing.Size(10, 22)
        Me.Guna2VSeparator2.TabIndex = 11272
        '
        'TB_OnceBackPath
        '
        Me.TB_OnceBackPath.BackColor = System.Drawing.Color.Transparent
        Me.TB_OnceBackPath.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_OnceBackPath.BorderRadius = 9
        Me.TB_OnceBackPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_OnceBackPath.CustomizableEdges.BottomLeft = False
        Me.TB_OnceBackPath.CustomizableEdges.TopRight = False
        Me.Guna2Transition1.SetDecoration(Me.TB_OnceBackPath, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_OnceBackPath.DefaultText = ""
        Me.TB_OnceBackPath.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_OnceBackPath.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_OnceBackPath.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_OnceBackPath.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_OnceBackPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_OnceBackPath.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_OnceBackPath.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TB_OnceBackPath.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_OnceBackPath.ForeColor = System.Drawing.Color.Black
        Me.TB_OnceBackPath.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_OnceBackPath.IconRight = CType(resources.GetObject("TB_OnceBackPath.IconRight"), System.Drawing.Image)
        Me.TB_OnceBackPath.IconRightCursor = System.Windows.Forms.Cursors.Hand
        Me.TB_OnceBackPath.IconRightOffset = New System.Drawing.Point(4, 0)
        Me.TB_OnceBackPath.IconRightSize = New System.Drawing.Size(22, 22)
        Me.TB_OnceBackPath.Location = New System.Drawing.Point(0, 0)
        Me.TB_OnceBackPath.Name = "TB_OnceBackPath"
        Me.TB_OnceBackPath.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_OnceBackPath.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_OnceBackPath.PlaceholderText = "設定單次備份資料存放位置"
        Me.TB_OnceBackPath.ReadOnly = True
        Me.TB_OnceBackPath.SelectedText = ""
        Me.TB_OnceBackPath.Size = New System.Drawing.Size(280, 46)
        Me.TB_OnceBackPath.TabIndex = 11271
        '
        'Guna2Panel6
        '
        Me.Guna2Panel6.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel6.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Guna2Panel6.BorderRadius = 9
        Me.Guna2Panel6.BorderThickness = 1
        Me.Guna2Panel6.Controls.Add(Me.TB_OnceBackName)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel6.FillColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Guna2Panel6.Location = New System.Drawing.Point(22, 156)
        Me.Guna2Panel6.Name = "Guna2Panel6"
        Me.Guna2Panel6.ShadowDecoration.BorderRadius = 9
        Me.Guna2Panel6.ShadowDecoration.Enabled = True
        Me.Guna2Panel6.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Guna2Panel6.Size = New System.Drawing.Size(280, 46)
        Me.Guna2Panel6.TabIndex = 11273
        '
        'TB_OnceBackName
        '
        Me.TB_OnceBackName.BackColor = System.Drawing.Color.Transparent
        Me.TB_OnceBackName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_OnceBackName.BorderRadius = 9
        Me.TB_OnceBackName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_OnceBackName.CustomizableEdges.BottomLeft = False
        Me.TB_OnceBackName.CustomizableEdges.TopRight = False
        Me.Guna2Transition1.SetDecoration(Me.TB_OnceBackName, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_OnceBackName.DefaultText = ""
        Me.TB_OnceBackName.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_OnceBackName.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_OnceBackName.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_OnceBackName.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_OnceBackName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_OnceBackName.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_OnceBackName.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(122, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.TB_OnceBackName.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_OnceBackName.ForeColor = System.Drawing.Color.Black
        Me.TB_OnceBackName.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_OnceBackName.Location = New System.Drawing.Point(0, 0)
        Me.TB_OnceBackName.Name = "TB_OnceBackName"
        Me.TB_OnceBackName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_OnceBackName.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_OnceBackName.PlaceholderText = "設定檔案名稱"
        Me.TB_OnceBackName.SelectedText = ""
        Me.TB_OnceBackName.Size = New System.Drawing.Size(280, 46)
        Me.TB_OnceBackName.TabIndex = 11271
        '
        'Btn_OnceBackup
        '
        Me.Btn_OnceBackup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_OnceBackup.BackColor = System.Drawing.Color.Transparent
        Me.Btn_OnceBackup.BorderRadius = 9
        Me.Btn_OnceBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_OnceBackup.CustomizableEdges.BottomLeft = False
        Me.Btn_OnceBackup.CustomizableEdges.TopRight = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_OnceBackup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_OnceBackup.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OnceBackup.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OnceBackup.ForeColor = System.Drawing.Color.White
        Me.Btn_OnceBackup.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_OnceBackup.Location = New System.Drawing.Point(22, 272)
        Me.Btn_OnceBackup.Name = "Btn_OnceBackup"
        Me.Btn_OnceBackup.ShadowDecoration.BorderRadius = 9
        Me.Btn_OnceBackup.ShadowDecoration.Enabled = True
        Me.Btn_OnceBackup.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_OnceBackup.Size = New System.Drawing.Size(280, 42)
        Me.Btn_OnceBackup.TabIndex = 11272
        Me.Btn_OnceBackup.Text = "備份"
        '
        'Lab_OnceBack_Title
        '
        Me.Lab_OnceBack_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Lab_OnceBack_Title, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_OnceBack_Title.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_OnceBack_Title.ForeColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Lab_OnceBack_Title.Location = New System.Drawing.Point(7, 120)
        Me.Lab_OnceBack_Title.Name = "Lab_OnceBack_Title"
        Me.Lab_OnceBack_Title.Size = New System.Drawing.Size(311, 19)
        Me.Lab_OnceBack_Title.TabIndex = 11271
        Me.Lab_OnceBack_Title.Text = "自訂備份檔案名稱與儲存位置，進行單次備份"
        Me.Lab_OnceBack_Title.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ImgBtn_TG
        '
        Me.ImgBtn_TG.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.ImgBtn_TG, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ImgBtn_TG.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.ImgBtn_TG.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImgBtn_TG.Image = CType(resources.GetObject("ImgBtn_TG.Image"), System.Drawing.Image)
        Me.ImgBtn_TG.ImageOffset = New System.Drawing.Point(0, 0)
        Me.ImgBtn_TG.ImageRotate = 0!
        Me.ImgBtn_TG.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImgBtn_TG.Location = New System.Drawing.Point(136, 27)
        Me.ImgBtn_TG.Name = "ImgBtn_TG"
        Me.ImgBtn_TG.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImgBtn_TG.Size = New System.Drawing.Size(49, 59)
        Me.ImgBtn_TG.TabIndex = 11217
        Me.ImgBtn_TG.UseTransparentBackground = True
        '
        'Label7
        '
        Me.Guna2Transition1.SetDecoration(Me.Label7, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label7.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(7, 86)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(310, 26)
        Me.Label7.TabIndex = 11214
        Me.Label7.Text = "單次備份"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox_OnceBack
        '
        Me.GroupBox_OnceBack.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_OnceBack.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox_OnceBack.BorderColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(6, Byte), Integer), CType(CType(5, Byte), Integer))
        Me.GroupBox_OnceBack.BorderRadius = 6
        Me.GroupBox_OnceBack.Controls.Add(Me.ImgBtn_OnecBack)
        Me.GroupBox_OnceBack.Controls.Add(Me.Lab_OnceBack)
        Me.GroupBox_OnceBack.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(6, Byte), Integer), CType(CType(5, Byte), Integer))
        Me.GroupBox_OnceBack.CustomizableEdges.BottomLeft = False
        Me.GroupBox_OnceBack.CustomizableEdges.TopRight = False
        Me.Guna2Transition1.SetDecoration(Me.GroupBox_OnceBack, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.GroupBox_OnceBack.FillColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(6, Byte), Integer), CType(CType(5, Byte), Integer))
        Me.GroupBox_OnceBack.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.GroupBox_OnceBack.ForeColor = System.Drawing.Color.FromArgb(CType(CType(125, Byte), Integer), CType(CType(137, Byte), Integer), CType(CType(149, Byte), Integer))
        Me.GroupBox_OnceBack.Location = New System.Drawing.Point(22, 115)
        Me.GroupBox_OnceBack.Name = "GroupBox_OnceBack"
        Me.GroupBox_OnceBack.ShadowDecoration.Enabled = True
        Me.GroupBox_OnceBack.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.GroupBox_OnceBack.Size = New System.Drawing.Size(280, 32)
        Me.GroupBox_OnceBack.TabIndex = 11275
        Me.GroupBox_OnceBack.UseTransparentBackground = True
        Me.GroupBox_OnceBack.Visible = False
        '
        'ImgBtn_OnecBack
        '
        Me.ImgBtn_OnecBack.BackColor = System.Drawing.Color.Transparent
        Me.ImgBtn_OnecBack.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.ImgBtn_OnecBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.ImgBtn_OnecBack, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ImgBtn_OnecBack.HoverState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Horizontal
        Me.ImgBtn_OnecBack.HoverState.ImageRotate = 4.0!
        Me.ImgBtn_OnecBack.HoverState.ImageSize = New System.Drawing.Size(22, 22)
        Me.ImgBtn_OnecBack.Image = CType(resources.GetObject("ImgBtn_OnecBack.Image"), System.Drawing.Image)
        Me.ImgBtn_OnecBack.ImageOffset = New System.Drawing.Point(0, 0)
        Me.ImgBtn_OnecBack.ImageRotate = 0!
        Me.ImgBtn_OnecBack.ImageSize = New System.Drawing.Size(18, 18)
        Me.ImgBtn_OnecBack.Location = New System.Drawing.Point(3, 3)
        Me.ImgBtn_OnecBack.Name = "ImgBtn_OnecBack"
        Me.ImgBtn_OnecBack.PressedState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Vertical
        Me.ImgBtn_OnecBack.PressedState.ImageRotate = 22.0!
        Me.ImgBtn_OnecBack.PressedState.ImageSize = New System.Drawing.Size(22, 22)
        Me.ImgBtn_OnecBack.Size = New System.Drawing.Size(26, 26)
        Me.ImgBtn_OnecBack.TabIndex = 726
        '
        'Lab_OnceBack
        '
        Me.Lab_OnceBack.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_OnceBack.AutoSize = False
        Me.Lab_OnceBack.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_OnceBack, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_OnceBack.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_OnceBack.ForeColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(163, Byte), Integer))
        Me.Lab_OnceBack.IsSelectionEnabled = False
        Me.Lab_OnceBack.Location = New System.Drawing.Point(29, 7)
        Me.Lab_OnceBack.Name = "Lab_OnceBack"
        Me.Lab_OnceBack.Size = New System.Drawing.Size(242, 17)
        Me.Lab_OnceBack.TabIndex = 1
        Me.Lab_OnceBack.Text = "你的資料已讀取完畢 !"
        '
        'Btn_BackPage
        '
        Me.Guna2Transition1.SetDecoration(Me.Btn_BackPage, Guna.UI2.AnimatorNS.DecorationType.None)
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
        'Guna2DragControl2
        '
        Me.Guna2DragControl2.ContainerControl = Me
        Me.Guna2DragControl2.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl2.TargetControl = Me
        Me.Guna2DragControl2.TransparentWhileDrag = False
        '
        'CTBackup
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1036, 740)
        Me.Controls.Add(Me.Guna2Panel2)
        Me.Controls.Add(Me.Guna2Panel1)
        Me.Controls.Add(Me.Guna2Panel26)
        Me.Controls.Add(Me.Btn_BackPage)
        Me.Controls.Add(Me.Guna2HtmlLabel30)
        Me.Controls.Add(Me.Label8)
        Me.Guna2Transition1.SetDecoration(Me, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1036, 740)
        Me.MinimumSize = New System.Drawing.Size(1036, 740)
        Me.Name = "CTBackup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "備份"
        Me.TopMost = True
        Me.Guna2Panel2.ResumeLayout(False)
        Me.GroupBox_ReBackup.ResumeLayout(False)
        Me.Guna2Panel5.ResumeLayout(False)
        Me.Guna2Panel1.ResumeLayout(False)
        Me.Guna2Panel10.ResumeLayout(False)
        Me.Guna2Panel35.ResumeLayout(False)
        Me.Guna2Panel35.PerformLayout()
        Me.Guna2Panel26.ResumeLayout(False)
        Me.Guna2Panel9.ResumeLayout(False)
        Me.Guna2Panel6.ResumeLayout(False)
        Me.GroupBox_OnceBack.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents Btn_BackPage As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Guna2HtmlLabel30 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label8 As Label
    Friend WithEvents Guna2Panel2 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents GroupBox_ReBackup As Guna.UI2.WinForms.Guna2GroupBox
    Friend WithEvents ImgBtn_ReBackup As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Guna2Transition1 As Guna.UI2.WinForms.Guna2Transition
    Friend WithEvents Lab_ReBackup As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2Panel5 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2VSeparator3 As Guna.UI2.WinForms.Guna2VSeparator
    Friend WithEvents TB_ReBackPath As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Btn_ReBackup As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Guna2ImageButton2 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Label2 As Label
    Friend WithEvents Guna2Panel1 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2Panel10 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2VSeparator1 As Guna.UI2.WinForms.Guna2VSeparator
    Friend WithEvents TB_AutoBackPath As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Label40 As Label
    Friend WithEvents Guna2Panel35 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Switch_AutoBackup As MaterialSkin.Controls.MaterialSwitch
    Friend WithEvents Label3 As Label
    Friend WithEvents Guna2ImageButton1 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Guna2Panel26 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2Panel9 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2VSeparator2 As Guna.UI2.WinForms.Guna2VSeparator
    Friend WithEvents TB_OnceBackPath As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Guna2Panel6 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents TB_OnceBackName As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Btn_OnceBackup As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Lab_OnceBack_Title As Label
    Friend WithEvents ImgBtn_TG As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Label7 As Label
    Friend WithEvents GroupBox_OnceBack As Guna.UI2.WinForms.Guna2GroupBox
    Friend WithEvents ImgBtn_OnecBack As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Lab_OnceBack As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Lab_AutoSwitch As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2DragControl2 As Guna.UI2.WinForms.Guna2DragControl
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CTFollowTrading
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTFollowTrading))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Guna2DragControl1 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2Panel2 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2HtmlLabel4 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_BackPage = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TB_SerachSymb = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2Panel1 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Panel_Add = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel5 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label_ErrorMasg3 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_Success = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2Panel10 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2VSeparator2 = New Guna.UI2.WinForms.Guna2VSeparator()
        Me.TB_AutoBackPath = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Label_ErrorMasg2 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label_ErrorMasg1 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2VSeparator1 = New Guna.UI2.WinForms.Guna2VSeparator()
        Me.Btn_Add = New Guna.UI2.WinForms.Guna2Button()
        Me.TB_MaxQty = New Guna.UI2.WinForms.Guna2TextBox()
        Me.TB_SymbName = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Guna2HtmlLabel1 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel11 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel2 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.TB_FollowName = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Guna2HtmlLabel3 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_DownUp = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2VScrollBar_FollowTrading = New Guna.UI2.WinForms.Guna2VScrollBar()
        Me.DataGridView_FollowTrading = New Guna.UI2.WinForms.Guna2DataGridView()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BindingSource_FollowList = New System.Windows.Forms.BindingSource(Me.components)
        Me.Guna2Panel21 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Timer_Seccuss = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_CheckFollow = New System.Windows.Forms.Timer(Me.components)
        Me.Guna2Panel2.SuspendLayout()
        Me.Guna2Panel1.SuspendLayout()
        Me.Panel_Add.SuspendLayout()
        Me.Guna2Panel5.SuspendLayout()
        Me.Guna2Panel10.SuspendLayout()
        CType(Me.DataGridView_FollowTrading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource_FollowList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Guna2DragControl1
        '
        Me.Guna2DragControl1.ContainerControl = Me
        Me.Guna2DragControl1.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl1.TargetControl = Me.Guna2Panel2
        Me.Guna2DragControl1.TransparentWhileDrag = False
        '
        'Guna2Panel2
        '
        Me.Guna2Panel2.Controls.Add(Me.Guna2HtmlLabel4)
        Me.Guna2Panel2.Controls.Add(Me.Btn_BackPage)
        Me.Guna2Panel2.Controls.Add(Me.Label8)
        Me.Guna2Panel2.Controls.Add(Me.TB_SerachSymb)
        Me.Guna2Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel2.Name = "Guna2Panel2"
        Me.Guna2Panel2.Size = New System.Drawing.Size(1036, 132)
        Me.Guna2Panel2.TabIndex = 11343
        '
        'Guna2HtmlLabel4
        '
        Me.Guna2HtmlLabel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2HtmlLabel4.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        Me.Guna2HtmlLabel4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel4.IsSelectionEnabled = False
        Me.Guna2HtmlLabel4.Location = New System.Drawing.Point(107, 52)
        Me.Guna2HtmlLabel4.Name = "Guna2HtmlLabel4"
        Me.Guna2HtmlLabel4.Size = New System.Drawing.Size(625, 18)
        Me.Guna2HtmlLabel4.TabIndex = 11337
        Me.Guna2HtmlLabel4.Text = "※本資料僅供參考，請依各交易所公告為主；投資人欲確定任一特定商品的最新相關訊息時，請向營業員或本公司查詢"
        Me.Guna2HtmlLabel4.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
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
        Me.Btn_BackPage.TabIndex = 11335
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("微軟正黑體", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(20, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(81, 31)
        Me.Label8.TabIndex = 11334
        Me.Label8.Text = "eToro"
        '
        'TB_SerachSymb
        '
        Me.TB_SerachSymb.BackColor = System.Drawing.Color.Transparent
        Me.TB_SerachSymb.BorderColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(33, Byte), Integer))
        Me.TB_SerachSymb.BorderRadius = 3
        Me.TB_SerachSymb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_SerachSymb.DefaultText = ""
        Me.TB_SerachSymb.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_SerachSymb.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_SerachSymb.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SerachSymb.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SerachSymb.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_SerachSymb.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_SerachSymb.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        Me.TB_SerachSymb.ForeColor = System.Drawing.Color.Black
        Me.TB_SerachSymb.HideSelection = False
        Me.TB_SerachSymb.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_SerachSymb.IconLeft = CType(resources.GetObject("TB_SerachSymb.IconLeft"), System.Drawing.Image)
        Me.TB_SerachSymb.IconLeftCursor = System.Windows.Forms.Cursors.Hand
        Me.TB_SerachSymb.IconRightCursor = System.Windows.Forms.Cursors.Hand
        Me.TB_SerachSymb.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TB_SerachSymb.Location = New System.Drawing.Point(24, 85)
        Me.TB_SerachSymb.Name = "TB_SerachSymb"
        Me.TB_SerachSymb.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_SerachSymb.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.TB_SerachSymb.PlaceholderText = "搜索關鍵字"
        Me.TB_SerachSymb.SelectedText = ""
        Me.TB_SerachSymb.ShadowDecoration.Depth = 25
        Me.TB_SerachSymb.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 2, 4, 4)
        Me.TB_SerachSymb.Size = New System.Drawing.Size(300, 36)
        Me.TB_SerachSymb.TabIndex = 11333
        '
        'Guna2Elipse1
        '
        Me.Guna2Elipse1.BorderRadius = 22
        Me.Guna2Elipse1.TargetControl = Me
        '
        'Guna2Panel1
        '
        Me.Guna2Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Guna2Panel1.Controls.Add(Me.Panel_Add)
        Me.Guna2Panel1.Controls.Add(Me.Guna2VScrollBar_FollowTrading)
        Me.Guna2Panel1.Controls.Add(Me.DataGridView_FollowTrading)
        Me.Guna2Panel1.Controls.Add(Me.Guna2Panel21)
        Me.Guna2Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel1.Location = New System.Drawing.Point(0, 132)
        Me.Guna2Panel1.Name = "Guna2Panel1"
        Me.Guna2Panel1.Size = New System.Drawing.Size(1036, 608)
        Me.Guna2Panel1.TabIndex = 11344
        '
        'Panel_Add
        '
        Me.Panel_Add.Controls.Add(Me.Guna2Panel5)
        Me.Panel_Add.Controls.Add(Me.Btn_DownUp)
        Me.Panel_Add.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Add.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Panel_Add.Location = New System.Drawing.Point(0, 388)
        Me.Panel_Add.Name = "Panel_Add"
        Me.Panel_Add.Size = New System.Drawing.Size(1036, 220)
        Me.Panel_Add.TabIndex = 11336
        '
        'Guna2Panel5
        '
        Me.Guna2Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Guna2Panel5.Controls.Add(Me.Label_ErrorMasg3)
        Me.Guna2Panel5.Controls.Add(Me.Btn_Success)
        Me.Guna2Panel5.Controls.Add(Me.Guna2Panel10)
        Me.Guna2Panel5.Controls.Add(Me.Label_ErrorMasg2)
        Me.Guna2Panel5.Controls.Add(Me.Label_ErrorMasg1)
        Me.Guna2Panel5.Controls.Add(Me.Guna2VSeparator1)
        Me.Guna2Panel5.Controls.Add(Me.Btn_Add)
        Me.Guna2Panel5.Controls.Add(Me.TB_MaxQty)
        Me.Guna2Panel5.Controls.Add(Me.TB_SymbName)
        Me.Guna2Panel5.Controls.Add(Me.Guna2HtmlLabel1)
        Me.Guna2Panel5.Controls.Add(Me.Guna2HtmlLabel11)
        Me.Guna2Panel5.Controls.Add(Me.Guna2HtmlLabel2)
        Me.Guna2Panel5.Controls.Add(Me.TB_FollowName)
        Me.Guna2Panel5.Controls.Add(Me.Guna2HtmlLabel3)
        Me.Guna2Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel5.FillColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Guna2Panel5.Location = New System.Drawing.Point(0, 42)
        Me.Guna2Panel5.Name = "Guna2Panel5"
        Me.Guna2Panel5.Size = New System.Drawing.Size(1036, 178)
        Me.Guna2Panel5.TabIndex = 11346
        '
        'Label_ErrorMasg3
        '
        Me.Label_ErrorMasg3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_ErrorMasg3.BackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Label_ErrorMasg3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label_ErrorMasg3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(14, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_ErrorMasg3.IsSelectionEnabled = False
        Me.Label_ErrorMasg3.Location = New System.Drawing.Point(100, 93)
        Me.Label_ErrorMasg3.Name = "Label_ErrorMasg3"
        Me.Label_ErrorMasg3.Size = New System.Drawing.Size(123, 18)
        Me.Label_ErrorMasg3.TabIndex = 11355
        Me.Label_ErrorMasg3.Text = "商品代碼資料不可為空"
        Me.Label_ErrorMasg3.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label_ErrorMasg3.Visible = False
        '
        'Btn_Success
        '
        Me.Btn_Success.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Btn_Success.FillColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(175, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Btn_Success.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Success.ForeColor = System.Drawing.Color.White
        Me.Btn_Success.Image = CType(resources.GetObject("Btn_Success.Image"), System.Drawing.Image)
        Me.Btn_Success.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_Success.Location = New System.Drawing.Point(0, 116)
        Me.Btn_Success.Name = "Btn_Success"
        Me.Btn_Success.Size = New System.Drawing.Size(1036, 62)
        Me.Btn_Success.TabIndex = 11347
        Me.Btn_Success.Text = "SUCCESS"
        Me.Btn_Success.Visible = False
        '
        'Guna2Panel10
        '
        Me.Guna2Panel10.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel10.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Guna2Panel10.BorderRadius = 9
        Me.Guna2Panel10.BorderThickness = 1
        Me.Guna2Panel10.Controls.Add(Me.Guna2VSeparator2)
        Me.Guna2Panel10.Controls.Add(Me.TB_AutoBackPath)
        Me.Guna2Panel10.FillColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Guna2Panel10.Location = New System.Drawing.Point(389, 117)
        Me.Guna2Panel10.Name = "Guna2Panel10"
        Me.Guna2Panel10.ShadowDecoration.BorderRadius = 9
        Me.Guna2Panel10.ShadowDecoration.Enabled = True
        Me.Guna2Panel10.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Guna2Panel10.Size = New System.Drawing.Size(335, 36)
        Me.Guna2Panel10.TabIndex = 11354
        '
        'Guna2VSeparator2
        '
        Me.Guna2VSeparator2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VSeparator2.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VSeparator2.Location = New System.Drawing.Point(292, 8)
        Me.Guna2VSeparator2.Name = "Guna2VSeparator2"
        Me.Guna2VSeparator2.Size = New System.Drawing.Size(10, 22)
        Me.Guna2VSeparator2.TabIndex = 11273
        '
        'TB_AutoBackPath
        '
        Me.TB_AutoBackPath.BackColor = System.Drawing.Color.Transparent
        Me.TB_AutoBackPath.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.TB_AutoBackPath.BorderRadius = 4
        Me.TB_AutoBackPath.Cursor = System.Windows.Forms.Cursors.IBeam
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
        Me.TB_AutoBackPath.PlaceholderText = "訊號文字檔輸出位置"
        Me.TB_AutoBackPath.ReadOnly = True
        Me.TB_AutoBackPath.SelectedText = ""
        Me.TB_AutoBackPath.Size = New System.Drawing.Size(335, 36)
        Me.TB_AutoBackPath.TabIndex = 11271
        '
        'Label_ErrorMasg2
        '
        Me.Label_ErrorMasg2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_ErrorMasg2.BackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Label_ErrorMasg2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label_ErrorMasg2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(14, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_ErrorMasg2.IsSelectionEnabled = False
        Me.Label_ErrorMasg2.Location = New System.Drawing.Point(455, 14)
        Me.Label_ErrorMasg2.Name = "Label_ErrorMasg2"
        Me.Label_ErrorMasg2.Size = New System.Drawing.Size(123, 18)
        Me.Label_ErrorMasg2.TabIndex = 11353
        Me.Label_ErrorMasg2.Text = "商品代碼資料不可為空"
        Me.Label_ErrorMasg2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label_ErrorMasg2.Visible = False
        '
        'Label_ErrorMasg1
        '
        Me.Label_ErrorMasg1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label_ErrorMasg1.BackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Label_ErrorMasg1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label_ErrorMasg1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(14, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label_ErrorMasg1.IsSelectionEnabled = False
        Me.Label_ErrorMasg1.Location = New System.Drawing.Point(106, 13)
        Me.Label_ErrorMasg1.Name = "Label_ErrorMasg1"
        Me.Label_ErrorMasg1.Size = New System.Drawing.Size(111, 18)
        Me.Label_ErrorMasg1.TabIndex = 11352
        Me.Label_ErrorMasg1.Text = "交易所資料不可為空"
        Me.Label_ErrorMasg1.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label_ErrorMasg1.Visible = False
        '
        'Guna2VSeparator1
        '
        Me.Guna2VSeparator1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Guna2VSeparator1.FillColor = System.Drawing.Color.Silver
        Me.Guna2VSeparator1.FillStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.Guna2VSeparator1.Location = New System.Drawing.Point(732, 76)
        Me.Guna2VSeparator1.Name = "Guna2VSeparator1"
        Me.Guna2VSeparator1.Size = New System.Drawing.Size(10, 35)
        Me.Guna2VSeparator1.TabIndex = 11351
        '
        'Btn_Add
        '
        Me.Btn_Add.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Add.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Add.BorderRadius = 4
        Me.Btn_Add.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Add.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_Add.CheckedState.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.Btn_Add.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Add.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Add.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Add.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Add.Image = CType(resources.GetObject("Btn_Add.Image"), System.Drawing.Image)
        Me.Btn_Add.Location = New System.Drawing.Point(753, 38)
        Me.Btn_Add.Name = "Btn_Add"
        Me.Btn_Add.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Add.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Add.Size = New System.Drawing.Size(243, 115)
        Me.Btn_Add.TabIndex = 11350
        Me.Btn_Add.Text = "新增"
        '
        'TB_MaxQty
        '
        Me.TB_MaxQty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TB_MaxQty.Animated = True
        Me.TB_MaxQty.BackColor = System.Drawing.Color.Transparent
        Me.TB_MaxQty.BorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.TB_MaxQty.BorderRadius = 4
        Me.TB_MaxQty.BorderStyle = System.Drawing.Drawing2D.DashStyle.Custom
        Me.TB_MaxQty.BorderThickness = 0
        Me.TB_MaxQty.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_MaxQty.DefaultText = ""
        Me.TB_MaxQty.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_MaxQty.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_MaxQty.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_MaxQty.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_MaxQty.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_MaxQty.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TB_MaxQty.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TB_MaxQty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.TB_MaxQty.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TB_MaxQty.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.TB_MaxQty.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TB_MaxQty.Location = New System.Drawing.Point(42, 117)
        Me.TB_MaxQty.MaxLength = 20
        Me.TB_MaxQty.Name = "TB_MaxQty"
        Me.TB_MaxQty.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_MaxQty.PlaceholderText = "跟單訊號下單上限"
        Me.TB_MaxQty.SelectedText = ""
        Me.TB_MaxQty.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.TB_MaxQty.Size = New System.Drawing.Size(335, 36)
        Me.TB_MaxQty.TabIndex = 11349
        Me.TB_MaxQty.TextOffset = New System.Drawing.Point(5, 0)
        '
        'TB_SymbName
        '
        Me.TB_SymbName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TB_SymbName.Animated = True
        Me.TB_SymbName.BackColor = System.Drawing.Color.Transparent
        Me.TB_SymbName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.TB_SymbName.BorderRadius = 4
        Me.TB_SymbName.BorderStyle = System.Drawing.Drawing2D.DashStyle.Custom
        Me.TB_SymbName.BorderThickness = 0
        Me.TB_SymbName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_SymbName.DefaultText = ""
        Me.TB_SymbName.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_SymbName.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_SymbName.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SymbName.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SymbName.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_SymbName.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TB_SymbName.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TB_SymbName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.TB_SymbName.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TB_SymbName.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.TB_SymbName.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TB_SymbName.Location = New System.Drawing.Point(389, 38)
        Me.TB_SymbName.MaxLength = 20
        Me.TB_SymbName.Name = "TB_SymbName"
        Me.TB_SymbName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_SymbName.PlaceholderText = "交易商品代碼 (詳請洽所屬劵商諮詢)"
        Me.TB_SymbName.SelectedText = ""
        Me.TB_SymbName.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.TB_SymbName.Size = New System.Drawing.Size(335, 36)
        Me.TB_SymbName.TabIndex = 11345
        Me.TB_SymbName.TextOffset = New System.Drawing.Point(5, 0)
        '
        'Guna2HtmlLabel1
        '
        Me.Guna2HtmlLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Guna2HtmlLabel1.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        Me.Guna2HtmlLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel1.IsSelectionEnabled = False
        Me.Guna2HtmlLabel1.Location = New System.Drawing.Point(43, 14)
        Me.Guna2HtmlLabel1.Name = "Guna2HtmlLabel1"
        Me.Guna2HtmlLabel1.Size = New System.Drawing.Size(59, 18)
        Me.Guna2HtmlLabel1.TabIndex = 11342
        Me.Guna2HtmlLabel1.Text = "跟單名稱 *"
        Me.Guna2HtmlLabel1.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel11
        '
        Me.Guna2HtmlLabel11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Guna2HtmlLabel11.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        Me.Guna2HtmlLabel11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel11.IsSelectionEnabled = False
        Me.Guna2HtmlLabel11.Location = New System.Drawing.Point(390, 15)
        Me.Guna2HtmlLabel11.Name = "Guna2HtmlLabel11"
        Me.Guna2HtmlLabel11.Size = New System.Drawing.Size(59, 18)
        Me.Guna2HtmlLabel11.TabIndex = 11258
        Me.Guna2HtmlLabel11.Text = "商品代碼 *"
        Me.Guna2HtmlLabel11.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.Guna2HtmlLabel11.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel2
        '
        Me.Guna2HtmlLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Guna2HtmlLabel2.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        Me.Guna2HtmlLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel2.IsSelectionEnabled = False
        Me.Guna2HtmlLabel2.Location = New System.Drawing.Point(389, 93)
        Me.Guna2HtmlLabel2.Name = "Guna2HtmlLabel2"
        Me.Guna2HtmlLabel2.Size = New System.Drawing.Size(56, 18)
        Me.Guna2HtmlLabel2.TabIndex = 11330
        Me.Guna2HtmlLabel2.Text = "輸出位置*"
        Me.Guna2HtmlLabel2.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.Guna2HtmlLabel2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'TB_FollowName
        '
        Me.TB_FollowName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TB_FollowName.Animated = True
        Me.TB_FollowName.BackColor = System.Drawing.Color.Transparent
        Me.TB_FollowName.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_FollowName.BorderRadius = 4
        Me.TB_FollowName.BorderStyle = System.Drawing.Drawing2D.DashStyle.Custom
        Me.TB_FollowName.BorderThickness = 0
        Me.TB_FollowName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_FollowName.DefaultText = ""
        Me.TB_FollowName.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_FollowName.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_FollowName.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_FollowName.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_FollowName.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_FollowName.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TB_FollowName.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TB_FollowName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.TB_FollowName.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TB_FollowName.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.TB_FollowName.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TB_FollowName.Location = New System.Drawing.Point(43, 38)
        Me.TB_FollowName.MaxLength = 20
        Me.TB_FollowName.Name = "TB_FollowName"
        Me.TB_FollowName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_FollowName.PlaceholderText = "跟單訊號名稱"
        Me.TB_FollowName.SelectedText = ""
        Me.TB_FollowName.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.TB_FollowName.Size = New System.Drawing.Size(335, 36)
        Me.TB_FollowName.TabIndex = 11343
        Me.TB_FollowName.TextOffset = New System.Drawing.Point(5, 0)
        '
        'Guna2HtmlLabel3
        '
        Me.Guna2HtmlLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(172, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.Guna2HtmlLabel3.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        Me.Guna2HtmlLabel3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel3.IsSelectionEnabled = False
        Me.Guna2HtmlLabel3.Location = New System.Drawing.Point(43, 93)
        Me.Guna2HtmlLabel3.Name = "Guna2HtmlLabel3"
        Me.Guna2HtmlLabel3.Size = New System.Drawing.Size(51, 18)
        Me.Guna2HtmlLabel3.TabIndex = 11332
        Me.Guna2HtmlLabel3.Text = "最大口數"
        Me.Guna2HtmlLabel3.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.Guna2HtmlLabel3.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_DownUp
        '
        Me.Btn_DownUp.BackColor = System.Drawing.Color.Transparent
        Me.Btn_DownUp.BorderRadius = 6
        Me.Btn_DownUp.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_DownUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_DownUp.CustomizableEdges.BottomLeft = False
        Me.Btn_DownUp.CustomizableEdges.TopLeft = False
        Me.Btn_DownUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.Btn_DownUp.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_DownUp.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_DownUp.ForeColor = System.Drawing.Color.White
        Me.Btn_DownUp.ImageSize = New System.Drawing.Size(22, 22)
        Me.Btn_DownUp.Location = New System.Drawing.Point(0, 0)
        Me.Btn_DownUp.Name = "Btn_DownUp"
        Me.Btn_DownUp.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_DownUp.Size = New System.Drawing.Size(1036, 42)
        Me.Btn_DownUp.TabIndex = 11338
        Me.Btn_DownUp.Text = "新增/編輯"
        '
        'Guna2VScrollBar_FollowTrading
        '
        Me.Guna2VScrollBar_FollowTrading.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_FollowTrading.BorderRadius = 9
        Me.Guna2VScrollBar_FollowTrading.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_FollowTrading.HighlightOnWheel = True
        Me.Guna2VScrollBar_FollowTrading.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_FollowTrading.InUpdate = False
        Me.Guna2VScrollBar_FollowTrading.LargeChange = 10
        Me.Guna2VScrollBar_FollowTrading.Location = New System.Drawing.Point(1038, 118)
        Me.Guna2VScrollBar_FollowTrading.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Guna2VScrollBar_FollowTrading.Name = "Guna2VScrollBar_FollowTrading"
        Me.Guna2VScrollBar_FollowTrading.ScrollbarSize = 18
        Me.Guna2VScrollBar_FollowTrading.Size = New System.Drawing.Size(18, 134)
        Me.Guna2VScrollBar_FollowTrading.TabIndex = 11301
        Me.Guna2VScrollBar_FollowTrading.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_FollowTrading.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Square
        Me.Guna2VScrollBar_FollowTrading.Value = 50
        '
        'DataGridView_FollowTrading
        '
        Me.DataGridView_FollowTrading.AllowUserToAddRows = False
        Me.DataGridView_FollowTrading.AllowUserToDeleteRows = False
        Me.DataGridView_FollowTrading.AllowUserToResizeColumns = False
        Me.DataGridView_FollowTrading.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_FollowTrading.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView_FollowTrading.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView_FollowTrading.AutoGenerateColumns = False
        Me.DataGridView_FollowTrading.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_FollowTrading.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView_FollowTrading.ColumnHeadersHeight = 36
        Me.DataGridView_FollowTrading.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column2, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.Column4, Me.DataGridViewTextBoxColumn4, Me.Column1, Me.Column3})
        Me.DataGridView_FollowTrading.DataSource = Me.BindingSource_FollowList
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_FollowTrading.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView_FollowTrading.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_FollowTrading.Location = New System.Drawing.Point(0, 24)
        Me.DataGridView_FollowTrading.Name = "DataGridView_FollowTrading"
        Me.DataGridView_FollowTrading.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_FollowTrading.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView_FollowTrading.RowHeadersVisible = False
        Me.DataGridView_FollowTrading.RowHeadersWidth = 26
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_FollowTrading.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView_FollowTrading.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_FollowTrading.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_FollowTrading.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DataGridView_FollowTrading.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_FollowTrading.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView_FollowTrading.RowTemplate.Height = 26
        Me.DataGridView_FollowTrading.Size = New System.Drawing.Size(1033, 581)
        Me.DataGridView_FollowTrading.TabIndex = 11255
        Me.DataGridView_FollowTrading.ThemeStyle.AlternatingRowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_FollowTrading.ThemeStyle.AlternatingRowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_FollowTrading.ThemeStyle.AlternatingRowsStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_FollowTrading.ThemeStyle.AlternatingRowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_FollowTrading.ThemeStyle.AlternatingRowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.DataGridView_FollowTrading.ThemeStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_FollowTrading.ThemeStyle.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_FollowTrading.ThemeStyle.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_FollowTrading.ThemeStyle.HeaderStyle.BorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView_FollowTrading.ThemeStyle.HeaderStyle.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_FollowTrading.ThemeStyle.HeaderStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.DataGridView_FollowTrading.ThemeStyle.HeaderStyle.HeaightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView_FollowTrading.ThemeStyle.HeaderStyle.Height = 36
        Me.DataGridView_FollowTrading.ThemeStyle.ReadOnly = True
        Me.DataGridView_FollowTrading.ThemeStyle.RowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_FollowTrading.ThemeStyle.RowsStyle.BorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView_FollowTrading.ThemeStyle.RowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_FollowTrading.ThemeStyle.RowsStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridView_FollowTrading.ThemeStyle.RowsStyle.Height = 26
        Me.DataGridView_FollowTrading.ThemeStyle.RowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_FollowTrading.ThemeStyle.RowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column2.DataPropertyName = "No"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column2.FillWeight = 50.0!
        Me.Column2.HeaderText = "No."
        Me.Column2.MinimumWidth = 50
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 50
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "跟單名稱"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn1.FillWeight = 65.65144!
        Me.DataGridViewTextBoxColumn1.HeaderText = "跟單名稱"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "商品代碼"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle8.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewTextBoxColumn2.FillWeight = 65.65144!
        Me.DataGridViewTextBoxColumn2.HeaderText = "商品代碼"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column4.DataPropertyName = "輸出位置"
        Me.Column4.HeaderText = "輸出位置"
        Me.Column4.MinimumWidth = 100
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "最大口數"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle9.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn4.FillWeight = 65.65144!
        Me.DataGridViewTextBoxColumn4.HeaderText = "最大口數"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column1.DataPropertyName = "刪除Img"
        Me.Column1.FillWeight = 50.0!
        Me.Column1.HeaderText = "刪除"
        Me.Column1.MinimumWidth = 50
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 50
        '
        'Column3
        '
        Me.Column3.DataPropertyName = "序號"
        Me.Column3.HeaderText = "序號"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Visible = False
        '
        'Guna2Panel21
        '
        Me.Guna2Panel21.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel21.BorderRadius = 6
        Me.Guna2Panel21.CustomizableEdges.BottomLeft = False
        Me.Guna2Panel21.CustomizableEdges.BottomRight = False
        Me.Guna2Panel21.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel21.Location = New System.Drawing.Point(0, 7)
        Me.Guna2Panel21.Name = "Guna2Panel21"
        Me.Guna2Panel21.Size = New System.Drawing.Size(1036, 50)
        Me.Guna2Panel21.TabIndex = 11254
        '
        'Timer_Seccuss
        '
        Me.Timer_Seccuss.Interval = 1500
        '
        'Timer_CheckFollow
        '
        Me.Timer_CheckFollow.Interval = 500
        '
        'CTFollowTrading
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1036, 740)
        Me.Controls.Add(Me.Guna2Panel1)
        Me.Controls.Add(Me.Guna2Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1036, 740)
        Me.MinimumSize = New System.Drawing.Size(1036, 740)
        Me.Name = "CTFollowTrading"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "跟單設定"
        Me.Guna2Panel2.ResumeLayout(False)
        Me.Guna2Panel2.PerformLayout()
        Me.Guna2Panel1.ResumeLayout(False)
        Me.Panel_Add.ResumeLayout(False)
        Me.Guna2Panel5.ResumeLayout(False)
        Me.Guna2Panel5.PerformLayout()
        Me.Guna2Panel10.ResumeLayout(False)
        CType(Me.DataGridView_FollowTrading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_FollowList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Guna2DragControl1 As Guna.UI2.WinForms.Guna2DragControl
    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents Guna2Panel2 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2HtmlLabel4 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_BackPage As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Label8 As Label
    Friend WithEvents TB_SerachSymb As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Guna2Panel1 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2VScrollBar_FollowTrading As Guna.UI2.WinForms.Guna2VScrollBar
    Friend WithEvents DataGridView_FollowTrading As Guna.UI2.WinForms.Guna2DataGridView
    Friend WithEvents Guna2Panel21 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Panel_Add As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2Panel5 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_Success As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Label_ErrorMasg2 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label_ErrorMasg1 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2VSeparator1 As Guna.UI2.WinForms.Guna2VSeparator
    Friend WithEvents Btn_Add As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents TB_MaxQty As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents TB_SymbName As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Guna2HtmlLabel1 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel11 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel2 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents TB_FollowName As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Guna2HtmlLabel3 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_DownUp As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents BindingSource_FollowList As BindingSource
    Friend WithEvents Timer_Seccuss As Timer
    Friend WithEvents Guna2Panel10 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2VSeparator2 As Guna.UI2.WinForms.Guna2VSeparator
    Friend WithEvents TB_AutoBackPath As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewImageColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Label_ErrorMasg3 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Timer_CheckFollow As Timer
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CTTradingViewErrorSignal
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
    '請勿使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Animation1 As Guna.UI2.AnimatorNS.Animation = New Guna.UI2.AnimatorNS.Animation()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTradingViewErrorSignal))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Guna2DragControl2 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2Transition1 = New Guna.UI2.WinForms.Guna2Transition()
        Me.ContextMenuStrip_StrategyList = New Guna.UI2.WinForms.Guna2ContextMenuStrip()
        Me.移除策略 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Btn_BackPage = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Lab_List_SelectQty = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label_GroupInfo = New System.Windows.Forms.Label()
        Me.Guna2Panel10 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel8 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_List_SelectAll = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Guna2VScrollBar_Strategy = New Guna.UI2.WinForms.Guna2VScrollBar()
        Me.DataGridView_StrategyList = New Guna.UI2.WinForms.Guna2DataGridView()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BindingSource_ErrorList = New System.Windows.Forms.BindingSource(Me.components)
        Me.ContextMenuStrip_StrategyList.SuspendLayout()
        Me.Guna2Panel10.SuspendLayout()
        Me.Guna2Panel8.SuspendLayout()
        CType(Me.DataGridView_StrategyList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource_ErrorList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Guna2DragControl2
        '
        Me.Guna2DragControl2.DockIndicatorTransparencyValue = 0.1R
        Me.Guna2DragControl2.DragStartTransparencyValue = 1R
        Me.Guna2DragControl2.TargetControl = Me
        Me.Guna2DragControl2.UseTransparentDrag = True
        '
        'Guna2Elipse1
        '
        Me.Guna2Elipse1.BorderRadius = 22
        Me.Guna2Elipse1.TargetControl = Me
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
        Animation1.TransparencyCoeff = 1!
        Me.Guna2Transition1.DefaultAnimation = Animation1
        Me.Guna2Transition1.SetDecoration(Me.ContextMenuStrip_StrategyList, Guna.UI2.AnimatorNS.DecorationType.None)
        '
        'ContextMenuStrip_StrategyList
        '
        Me.ContextMenuStrip_StrategyList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.移除策略})
        Me.ContextMenuStrip_StrategyList.Name = "Guna2ContextMenuStrip1"
        Me.ContextMenuStrip_StrategyList.RenderStyle.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ContextMenuStrip_StrategyList.RenderStyle.BorderColor = System.Drawing.Color.Gainsboro
        Me.ContextMenuStrip_StrategyList.RenderStyle.ColorTable = Nothing
        Me.ContextMenuStrip_StrategyList.RenderStyle.RoundedEdges = True
        Me.ContextMenuStrip_StrategyList.RenderStyle.SelectionArrowColor = System.Drawing.Color.White
        Me.ContextMenuStrip_StrategyList.RenderStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ContextMenuStrip_StrategyList.RenderStyle.SelectionForeColor = System.Drawing.Color.White
        Me.ContextMenuStrip_StrategyList.RenderStyle.SeparatorColor = System.Drawing.Color.Gainsboro
        Me.ContextMenuStrip_StrategyList.RenderStyle.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        Me.ContextMenuStrip_StrategyList.Size = New System.Drawing.Size(181, 48)
        '
        '移除策略
        '
        Me.移除策略.Name = "移除策略"
        Me.移除策略.Size = New System.Drawing.Size(180, 22)
        Me.移除策略.Text = "【刪除】移除策略"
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
        Me.Btn_BackPage.TabIndex = 11384
        '
        'Lab_List_SelectQty
        '
        Me.Lab_List_SelectQty.AutoSize = False
        Me.Lab_List_SelectQty.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_List_SelectQty, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_List_SelectQty.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_List_SelectQty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Lab_List_SelectQty.IsSelectionEnabled = False
        Me.Lab_List_SelectQty.Location = New System.Drawing.Point(26, 80)
        Me.Lab_List_SelectQty.MaximumSize = New System.Drawing.Size(608, 16)
        Me.Lab_List_SelectQty.MinimumSize = New System.Drawing.Size(608, 16)
        Me.Lab_List_SelectQty.Name = "Lab_List_SelectQty"
        Me.Lab_List_SelectQty.Size = New System.Drawing.Size(608, 16)
        Me.Lab_List_SelectQty.TabIndex = 11383
        Me.Lab_List_SelectQty.Text = "CT 文字檔欄位格式應為 9，若不符合，則表示文字檔的輸出資料存在錯誤。請檢查資料輸出端，確保格式" &
    "正確。"
        Me.Lab_List_SelectQty.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Label_GroupInfo
        '
        Me.Label_GroupInfo.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label_GroupInfo, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label_GroupInfo.Font = New System.Drawing.Font("微軟正黑體", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label_GroupInfo.ForeColor = System.Drawing.Color.Black
        Me.Label_GroupInfo.Location = New System.Drawing.Point(20, 43)
        Me.Label_GroupInfo.MaximumSize = New System.Drawing.Size(110, 31)
        Me.Label_GroupInfo.MinimumSize = New System.Drawing.Size(110, 31)
        Me.Label_GroupInfo.Name = "Label_GroupInfo"
        Me.Label_GroupInfo.Size = New System.Drawing.Size(110, 31)
        Me.Label_GroupInfo.TabIndex = 11382
        Me.Label_GroupInfo.Text = "錯誤清單"
        '
        'Guna2Panel10
        '
        Me.Guna2Panel10.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel10.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel10.BackgroundImage = CType(resources.GetObject("Guna2Panel10.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Guna2Panel10.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel10.BorderRadius = 9
        Me.Guna2Panel10.BorderThickness = 1
        Me.Guna2Panel10.Controls.Add(Me.Guna2Panel8)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel10, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel10.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel10.Location = New System.Drawing.Point(17, 102)
        Me.Guna2Panel10.MaximumSize = New System.Drawing.Size(1006, 634)
        Me.Guna2Panel10.MinimumSize = New System.Drawing.Size(1006, 634)
        Me.Guna2Panel10.Name = "Guna2Panel10"
        Me.Guna2Panel10.ShadowDecoration.BorderRadius = 12
        Me.Guna2Panel10.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel10.Size = New System.Drawing.Size(1006, 634)
        Me.Guna2Panel10.TabIndex = 11385
        '
        'Guna2Panel8
        '
        Me.Guna2Panel8.Controls.Add(Me.Btn_List_SelectAll)
        Me.Guna2Panel8.Controls.Add(Me.Guna2VScrollBar_Strategy)
        Me.Guna2Panel8.Controls.Add(Me.DataGridView_StrategyList)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel8, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel8.Location = New System.Drawing.Point(16, 15)
        Me.Guna2Panel8.Name = "Guna2Panel8"
        Me.Guna2Panel8.Size = New System.Drawing.Size(952, 561)
        Me.Guna2Panel8.TabIndex = 11376
        '
        'Btn_List_SelectAll
        '
        Me.Btn_List_SelectAll.BackColor = System.Drawing.Color.Transparent
        Me.Btn_List_SelectAll.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_List_SelectAll.CheckedState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_List_SelectAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_List_SelectAll, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_List_SelectAll.FillColor = System.Drawing.Color.Transparent
        Me.Btn_List_SelectAll.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_List_SelectAll.ForeColor = System.Drawing.Color.White
        Me.Btn_List_SelectAll.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.Btn_List_SelectAll.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_List_SelectAll.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_List_SelectAll.Location = New System.Drawing.Point(0, -1)
        Me.Btn_List_SelectAll.Name = "Btn_List_SelectAll"
        Me.Btn_List_SelectAll.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_List_SelectAll.Size = New System.Drawing.Size(42, 42)
        Me.Btn_List_SelectAll.TabIndex = 21
        Me.Btn_List_SelectAll.UseTransparentBackground = True
        '
        'Guna2VScrollBar_Strategy
        '
        Me.Guna2VScrollBar_Strategy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2VScrollBar_Strategy.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_Strategy.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2VScrollBar_Strategy, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VScrollBar_Strategy.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_Strategy.HighlightOnWheel = True
        Me.Guna2VScrollBar_Strategy.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Strategy.InUpdate = False
        Me.Guna2VScrollBar_Strategy.LargeChange = 10
        Me.Guna2VScrollBar_Strategy.Location = New System.Drawing.Point(958, 8)
        Me.Guna2VScrollBar_Strategy.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Guna2VScrollBar_Strategy.Name = "Guna2VScrollBar_Strategy"
        Me.Guna2VScrollBar_Strategy.ScrollbarSize = 21
        Me.Guna2VScrollBar_Strategy.Size = New System.Drawing.Size(21, 194)
        Me.Guna2VScrollBar_Strategy.TabIndex = 20
        Me.Guna2VScrollBar_Strategy.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_Strategy.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Broad
        Me.Guna2VScrollBar_Strategy.Value = 50
        '
        'DataGridView_StrategyList
        '
        Me.DataGridView_StrategyList.AllowUserToAddRows = False
        Me.DataGridView_StrategyList.AllowUserToDeleteRows = False
        Me.DataGridView_StrategyList.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_StrategyList.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView_StrategyList.AutoGenerateColumns = False
        Me.DataGridView_StrategyList.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_StrategyList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView_StrategyList.ColumnHeadersHeight = 40
        Me.DataGridView_StrategyList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn13, Me.Column27, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn18})
        Me.DataGridView_StrategyList.ContextMenuStrip = Me.ContextMenuStrip_StrategyList
        Me.DataGridView_StrategyList.DataSource = Me.BindingSource_ErrorList
        Me.Guna2Transition1.SetDecoration(Me.DataGridView_StrategyList, Guna.UI2.AnimatorNS.DecorationType.None)
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_StrategyList.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView_StrategyList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_StrategyList.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_StrategyList.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView_StrategyList.Name = "DataGridView_StrategyList"
        Me.DataGridView_StrategyList.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_StrategyList.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView_StrategyList.RowHeadersVisible = False
        Me.DataGridView_StrategyList.RowHeadersWidth = 30
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_StrategyList.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView_StrategyList.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_StrategyList.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_StrategyList.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DataGridView_StrategyList.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_StrategyList.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView_StrategyList.RowTemplate.Height = 30
        Me.DataGridView_StrategyList.Size = New System.Drawing.Size(952, 561)
        Me.DataGridView_StrategyList.TabIndex = 19
        Me.DataGridView_StrategyList.ThemeStyle.AlternatingRowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_StrategyList.ThemeStyle.AlternatingRowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_StrategyList.ThemeStyle.AlternatingRowsStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_StrategyList.ThemeStyle.AlternatingRowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_StrategyList.ThemeStyle.AlternatingRowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.DataGridView_StrategyList.ThemeStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_StrategyList.ThemeStyle.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_StrategyList.ThemeStyle.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_StrategyList.ThemeStyle.HeaderStyle.BorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView_StrategyList.ThemeStyle.HeaderStyle.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_StrategyList.ThemeStyle.HeaderStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_StrategyList.ThemeStyle.HeaderStyle.HeaightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView_StrategyList.ThemeStyle.HeaderStyle.Height = 40
        Me.DataGridView_StrategyList.ThemeStyle.ReadOnly = True
        Me.DataGridView_StrategyList.ThemeStyle.RowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_StrategyList.ThemeStyle.RowsStyle.BorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView_StrategyList.ThemeStyle.RowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_StrategyList.ThemeStyle.RowsStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridView_StrategyList.ThemeStyle.RowsStyle.Height = 30
        Me.DataGridView_StrategyList.ThemeStyle.RowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_StrategyList.ThemeStyle.RowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "No."
        Me.DataGridViewTextBoxColumn13.FillWeight = 35.0!
        Me.DataGridViewTextBoxColumn13.HeaderText = "No."
        Me.DataGridViewTextBoxColumn13.MinimumWidth = 35
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        Me.DataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn13.Width = 35
        '
        'Column27
        '
        Me.Column27.DataPropertyName = "選取"
        Me.Column27.HeaderText = "選取"
        Me.Column27.Name = "Column27"
        Me.Column27.ReadOnly = True
        Me.Column27.Visible = False
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn16.DataPropertyName = "商品"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn16.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn16.HeaderText = "商品"
        Me.DataGridViewTextBoxColumn16.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn14.DataPropertyName = "策略"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn14.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn14.FillWeight = 150.0!
        Me.DataGridViewTextBoxColumn14.HeaderText = "策略"
        Me.DataGridViewTextBoxColumn14.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "格式"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn15.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewTextBoxColumn15.HeaderText = "格式"
        Me.DataGridViewTextBoxColumn15.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn18.DataPropertyName = "CTMsg"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn18.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn18.HeaderText = "CTMsg"
        Me.DataGridViewTextBoxColumn18.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        '
        'CTTradingViewErrorSignal
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1036, 740)
        Me.Controls.Add(Me.Btn_BackPage)
        Me.Controls.Add(Me.Lab_List_SelectQty)
        Me.Controls.Add(Me.Label_GroupInfo)
        Me.Controls.Add(Me.Guna2Panel10)
        Me.Guna2Transition1.SetDecoration(Me, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1036, 740)
        Me.MinimumSize = New System.Drawing.Size(1036, 740)
        Me.Name = "CTTradingViewErrorSignal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CTTradingViewErrorSignal"
        Me.ContextMenuStrip_StrategyList.ResumeLayout(False)
        Me.Guna2Panel10.ResumeLayout(False)
        Me.Guna2Panel8.ResumeLayout(False)
        CType(Me.DataGridView_StrategyList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_ErrorList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Guna2DragControl2 As Guna.UI2.WinForms.Guna2DragControl
    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents Guna2Transition1 As Guna.UI2.WinForms.Guna2Transition
    Friend WithEvents ContextMenuStrip_StrategyList As Guna.UI2.WinForms.Guna2ContextMenuStrip
    Friend WithEvents 移除策略 As ToolStripMenuItem
    Friend WithEvents BindingSource_ErrorList As BindingSource
    Friend WithEvents Btn_BackPage As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Lab_List_SelectQty As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label_GroupInfo As Label
    Friend WithEvents Guna2Panel10 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2Panel8 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_List_SelectAll As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Guna2VScrollBar_Strategy As Guna.UI2.WinForms.Guna2VScrollBar
    Friend WithEvents DataGridView_StrategyList As Guna.UI2.WinForms.Guna2DataGridView
    Friend WithEvents DataGridViewTextBoxColumn13 As DataGridViewTextBoxColumn
    Friend WithEvents Column27 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As DataGridViewTextBoxColumn
End Class

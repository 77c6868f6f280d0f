<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTGroupStrategyList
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
        Dim Animation3 As Guna.UI2.AnimatorNS.Animation = New Guna.UI2.AnimatorNS.Animation()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTGroupStrategyList))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Guna2DragControl2 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2Transition1 = New Guna.UI2.WinForms.Guna2Transition()
        Me.Lab_List_SelectQty = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label_GroupInfo = New System.Windows.Forms.Label()
        Me.ContextMenuStrip_StrategyList = New Guna.UI2.WinForms.Guna2ContextMenuStrip()
        Me.恢復異常狀態 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.批量勾選策略 = New System.Windows.Forms.ToolStripMenuItem()
        Me.批量取消勾選策略 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.移除策略 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Btn_BackPage = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Guna2Panel10 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel8 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_List_SelectAll = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Guna2VScrollBar_Strategy = New Guna.UI2.WinForms.Guna2VScrollBar()
        Me.DataGridView_StrategyList = New Guna.UI2.WinForms.Guna2DataGridView()
        Me.Column25 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column28 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.BindingSource_StrateyList = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label1 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label3 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label2 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label4 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label5 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label6 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label8 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label7 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Label9 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2VSeparator1 = New Guna.UI2.WinForms.Guna2VSeparator()
        Me.Guna2VSeparator2 = New Guna.UI2.WinForms.Guna2VSeparator()
        Me.Guna2MessageDialog1 = New Guna.UI2.WinForms.Guna2MessageDialog()
        Me.ContextMenuStrip_StrategyList.SuspendLayout()
        Me.Guna2Panel10.SuspendLayout()
        Me.Guna2Panel8.SuspendLayout()
        CType(Me.DataGridView_StrategyList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource_StrateyList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Guna2DragControl2
        '
        Me.Guna2DragControl2.ContainerControl = Me
        Me.Guna2DragControl2.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl2.TargetControl = Me
        Me.Guna2DragControl2.TransparentWhileDrag = False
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
        Animation3.AnimateOnlyDifferences = True
        Animation3.BlindCoeff = CType(resources.GetObject("Animation3.BlindCoeff"), System.Drawing.PointF)
        Animation3.LeafCoeff = 0!
        Animation3.MaxTime = 1.0!
        Animation3.MinTime = 0!
        Animation3.MosaicCoeff = CType(resources.GetObject("Animation3.MosaicCoeff"), System.Drawing.PointF)
        Animation3.MosaicShift = CType(resources.GetObject("Animation3.MosaicShift"), System.Drawing.PointF)
        Animation3.MosaicSize = 0
        Animation3.Padding = New System.Windows.Forms.Padding(0)
        Animation3.RotateCoeff = 0!
        Animation3.RotateLimit = 0!
        Animation3.ScaleCoeff = CType(resources.GetObject("Animation3.ScaleCoeff"), System.Drawing.PointF)
        Animation3.SlideCoeff = CType(resources.GetObject("Animation3.SlideCoeff"), System.Drawing.PointF)
        Animation3.TimeCoeff = 0!
        Animation3.TransparencyCoeff = 1.0!
        Me.Guna2Transition1.DefaultAnimation = Animation3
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
        Me.Lab_List_SelectQty.Name = "Lab_List_SelectQty"
        Me.Lab_List_SelectQty.Size = New System.Drawing.Size(249, 16)
        Me.Lab_List_SelectQty.TabIndex = 11379
        Me.Lab_List_SelectQty.Text = "ｘｘｘｘｘｘｘｘｘｘｘ"
        Me.Lab_List_SelectQty.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Label_GroupInfo
        '
        Me.Label_GroupInfo.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label_GroupInfo, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label_GroupInfo.Font = New System.Drawing.Font("微軟正黑體", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label_GroupInfo.ForeColor = System.Drawing.Color.Black
        Me.Label_GroupInfo.Location = New System.Drawing.Point(20, 43)
        Me.Label_GroupInfo.Name = "Label_GroupInfo"
        Me.Label_GroupInfo.Size = New System.Drawing.Size(184, 31)
        Me.Label_GroupInfo.TabIndex = 11378
        Me.Label_GroupInfo.Text = "xx群組策略清單"
        '
        'ContextMenuStrip_StrategyList
        '
        Me.Guna2Transition1.SetDecoration(Me.ContextMenuStrip_StrategyList, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ContextMenuStrip_StrategyList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.恢復異常狀態, Me.ToolStripSeparator2, Me.批量勾選策略, Me.批量取消勾選策略, Me.ToolStripSeparator1, Me.ToolStripSeparator3, Me.移除策略})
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
        Me.ContextMenuStrip_StrategyList.Size = New System.Drawing.Size(219, 110)
        '
        '恢復異常狀態
        '
        Me.恢復異常狀態.Name = "恢復異常狀態"
        Me.恢復異常狀態.Size = New System.Drawing.Size(218, 22)
        Me.恢復異常狀態.Text = "【恢復】手動恢復異常狀態"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(215, 6)
        '
        '批量勾選策略
        '
        Me.批量勾選策略.Name = "批量勾選策略"
        Me.批量勾選策略.Size = New System.Drawing.Size(218, 22)
        Me.批量勾選策略.Text = "【勾選】批量勾選策略"
        '
        '批量取消勾選策略
        '
        Me.批量取消勾選策略.Name = "批量取消勾選策略"
        Me.批量取消勾選策略.Size = New System.Drawing.Size(218, 22)
        Me.批量取消勾選策略.Text = "【取消】批量取消勾選"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(215, 6)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(215, 6)
        '
        '移除策略
        '
        Me.移除策略.Name = "移除策略"
        Me.移除策略.Size = New System.Drawing.Size(218, 22)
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
        Me.Btn_BackPage.TabIndex = 11380
        '
        'Guna2Panel10
        '
        Me.Guna2Panel10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.Guna2Panel10.Name = "Guna2Panel10"
        Me.Guna2Panel10.ShadowDecoration.BorderRadius = 12
        Me.Guna2Panel10.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel10.Size = New System.Drawing.Size(1006, 634)
        Me.Guna2Panel10.TabIndex = 11381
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
        Me.Guna2VScrollBar_Strategy.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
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
        DataGridViewCellStyle2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_StrategyList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView_StrategyList.ColumnHeadersHeight = 40
        Me.DataGridView_StrategyList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column25, Me.DataGridViewTextBoxColumn13, Me.Column27, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn18, Me.Column26, Me.DataGridViewTextBoxColumn19, Me.DataGridViewTextBoxColumn20, Me.Column3, Me.DataGridViewTextBoxColumn21, Me.Column2, Me.Column1, Me.Column28, Me.Column4})
        Me.DataGridView_StrategyList.ContextMenuStrip = Me.ContextMenuStrip_StrategyList
        Me.DataGridView_StrategyList.DataSource = Me.BindingSource_StrateyList
        Me.Guna2Transition1.SetDecoration(Me.DataGridView_StrategyList, Guna.UI2.AnimatorNS.DecorationType.None)
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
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
        DataGridViewCellStyle4.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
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
        'Column25
        '
        Me.Column25.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column25.DataPropertyName = "選取Img"
        Me.Column25.FillWeight = 45.0!
        Me.Column25.HeaderText = ""
        Me.Column25.MinimumWidth = 45
        Me.Column25.Name = "Column25"
        Me.Column25.ReadOnly = True
        Me.Column25.Width = 45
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
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "進場日期"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn15.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewTextBoxColumn15.HeaderText = "進場日"
        Me.DataGridViewTextBoxColumn15.MinimumWidth = 150
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        Me.DataGridViewTextBoxColumn15.Visible = False
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn18.DataPropertyName = "進場均價"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn18.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn18.HeaderText = "均價"
        Me.DataGridViewTextBoxColumn18.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        '
        'Column26
        '
        Me.Column26.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column26.DataPropertyName = "當前部位"
        Me.Column26.HeaderText = "部位"
        Me.Column26.MinimumWidth = 50
        Me.Column26.Name = "Column26"
        Me.Column26.ReadOnly = True
        '
        'DataGridViewTextBoxColumn19
        '
        Me.DataGridViewTextBoxColumn19.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn19.DataPropertyName = "目前損益"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn19.DefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridViewTextBoxColumn19.HeaderText = "損益"
        Me.DataGridViewTextBoxColumn19.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn19.Name = "DataGridViewTextBoxColumn19"
        Me.DataGridViewTextBoxColumn19.ReadOnly = True
        '
        'DataGridViewTextBoxColumn20
        '
        Me.DataGridViewTextBoxColumn20.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn20.DataPropertyName = "報價"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn20.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewTextBoxColumn20.HeaderText = "報價"
        Me.DataGridViewTextBoxColumn20.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
        Me.DataGridViewTextBoxColumn20.ReadOnly = True
        Me.DataGridViewTextBoxColumn20.Visible = False
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column3.DataPropertyName = "績效值"
        Me.Column3.HeaderText = "評分"
        Me.Column3.MinimumWidth = 50
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.ToolTipText = "凱利值"
        Me.Column3.Visible = False
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn21.DataPropertyName = "最大口數"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn21.DefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewTextBoxColumn21.HeaderText = "上限"
        Me.DataGridViewTextBoxColumn21.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.ReadOnly = True
        Me.DataGridViewTextBoxColumn21.ToolTipText = "部位上限"
        Me.DataGridViewTextBoxColumn21.Visible = False
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.DataPropertyName = "Path"
        Me.Column2.HeaderText = "路徑"
        Me.Column2.MinimumWidth = 50
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.DataPropertyName = "狀態備註"
        Me.Column1.HeaderText = "備註"
        Me.Column1.MinimumWidth = 50
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column28
        '
        Me.Column28.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column28.DataPropertyName = "狀態Img"
        Me.Column28.FillWeight = 60.0!
        Me.Column28.HeaderText = "狀態"
        Me.Column28.MinimumWidth = 60
        Me.Column28.Name = "Column28"
        Me.Column28.ReadOnly = True
        Me.Column28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column28.ToolTipText = "狀態異常將不列入部位計算(不會下單)"
        Me.Column28.Width = 60
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column4.DataPropertyName = "刪除Img"
        Me.Column4.FillWeight = 60.0!
        Me.Column4.HeaderText = "刪除"
        Me.Column4.Image = Global.BrilaVex.My.Resources.Resources.delete_bin_fill_y
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 60
        '
        'Label1
        '
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Label1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label1.IsSelectionEnabled = False
        Me.Label1.Location = New System.Drawing.Point(404, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(598, 16)
        Me.Label1.TabIndex = 11382
        Me.Label1.Text = "交易所 : CNE"
        Me.Label1.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Label1.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label1.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Label3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label3.IsSelectionEnabled = False
        Me.Label3.Location = New System.Drawing.Point(341, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(174, 16)
        Me.Label3.TabIndex = 11383
        Me.Label3.Text = "交易代碼 : MYN2503"
        Me.Label3.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label3.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Label2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label2.IsSelectionEnabled = False
        Me.Label2.Location = New System.Drawing.Point(341, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(174, 16)
        Me.Label2.TabIndex = 11384
        Me.Label2.Text = "交易月份 : 202503"
        Me.Label2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label2.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = False
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Label4, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label4.IsSelectionEnabled = False
        Me.Label4.Location = New System.Drawing.Point(575, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(174, 16)
        Me.Label4.TabIndex = 11385
        Me.Label4.Text = "換倉時間 : 2025/03/19 15:30"
        Me.Label4.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = False
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Label5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label5.IsSelectionEnabled = False
        Me.Label5.Location = New System.Drawing.Point(575, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(174, 16)
        Me.Label5.TabIndex = 11386
        Me.Label5.Text = "次月合約 : 202506"
        Me.Label5.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label5.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = False
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Label6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label6.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label6.IsSelectionEnabled = False
        Me.Label6.Location = New System.Drawing.Point(575, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(174, 16)
        Me.Label6.TabIndex = 11387
        Me.Label6.Text = "次月代碼 : MYN"
        Me.Label6.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label6.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = False
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Label8, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label8.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label8.IsSelectionEnabled = False
        Me.Label8.Location = New System.Drawing.Point(811, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(174, 16)
        Me.Label8.TabIndex = 11390
        Me.Label8.Text = "委托方式 : 市價"
        Me.Label8.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label8.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = False
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Label7, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label7.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label7.IsSelectionEnabled = False
        Me.Label7.Location = New System.Drawing.Point(811, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(174, 16)
        Me.Label7.TabIndex = 11388
        Me.Label7.Text = "下單口數 : 一般"
        Me.Label7.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label7.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = False
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Label9, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label9.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Label9.IsSelectionEnabled = False
        Me.Label9.Location = New System.Drawing.Point(811, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(174, 16)
        Me.Label9.TabIndex = 11391
        Me.Label9.Text = "市價轉倉 : Y"
        Me.Label9.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label9.Visible = False
        '
        'Guna2VSeparator1
        '
        Me.Guna2Transition1.SetDecoration(Me.Guna2VSeparator1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VSeparator1.Location = New System.Drawing.Point(521, 35)
        Me.Guna2VSeparator1.Name = "Guna2VSeparator1"
        Me.Guna2VSeparator1.Size = New System.Drawing.Size(8, 39)
        Me.Guna2VSeparator1.TabIndex = 11393
        Me.Guna2VSeparator1.Visible = False
        '
        'Guna2VSeparator2
        '
        Me.Guna2Transition1.SetDecoration(Me.Guna2VSeparator2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VSeparator2.Location = New System.Drawing.Point(768, 35)
        Me.Guna2VSeparator2.Name = "Guna2VSeparator2"
        Me.Guna2VSeparator2.Size = New System.Drawing.Size(8, 39)
        Me.Guna2VSeparator2.TabIndex = 11394
        Me.Guna2VSeparator2.Visible = False
        '
        'Guna2MessageDialog1
        '
        Me.Guna2MessageDialog1.Buttons = Guna.UI2.WinForms.MessageDialogButtons.OK
        Me.Guna2MessageDialog1.Caption = Nothing
        Me.Guna2MessageDialog1.Icon = Guna.UI2.WinForms.MessageDialogIcon.None
        Me.Guna2MessageDialog1.Parent = Me
        Me.Guna2MessageDialog1.Style = Guna.UI2.WinForms.MessageDialogStyle.Default
        Me.Guna2MessageDialog1.Text = Nothing
        '
        'CTGroupStrategyList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1036, 740)
        Me.Controls.Add(Me.Guna2VSeparator2)
        Me.Controls.Add(Me.Guna2VSeparator1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_BackPage)
        Me.Controls.Add(Me.Lab_List_SelectQty)
        Me.Controls.Add(Me.Label_GroupInfo)
        Me.Controls.Add(Me.Guna2Panel10)
        Me.Guna2Transition1.SetDecoration(Me, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "CTGroupStrategyList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CTGroupStrategyList"
        Me.ContextMenuStrip_StrategyList.ResumeLayout(False)
        Me.Guna2Panel10.ResumeLayout(False)
        Me.Guna2Panel8.ResumeLayout(False)
        CType(Me.DataGridView_StrategyList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_StrateyList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Btn_BackPage As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Guna2Transition1 As Guna.UI2.WinForms.Guna2Transition
    Friend WithEvents BindingSource_StrateyList As BindingSource
    Friend WithEvents Guna2DragControl2 As Guna.UI2.WinForms.Guna2DragControl
    Friend WithEvents Lab_List_SelectQty As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label_GroupInfo As Label
    Friend WithEvents Guna2Panel10 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2Panel8 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_List_SelectAll As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Guna2VScrollBar_Strategy As Guna.UI2.WinForms.Guna2VScrollBar
    Friend WithEvents DataGridView_StrategyList As Guna.UI2.WinForms.Guna2DataGridView
    Friend WithEvents ContextMenuStrip_StrategyList As Guna.UI2.WinForms.Guna2ContextMenuStrip
    Friend WithEvents 恢復異常狀態 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents 批量勾選策略 As ToolStripMenuItem
    Friend WithEvents 批量取消勾選策略 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents 移除策略 As ToolStripMenuItem
    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents Label5 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label4 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label2 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label3 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label1 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label6 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label8 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label7 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2VSeparator2 As Guna.UI2.WinForms.Guna2VSeparator
    Friend WithEvents Guna2VSeparator1 As Guna.UI2.WinForms.Guna2VSeparator
    Friend WithEvents Label9 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Column25 As DataGridViewImageColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As DataGridViewTextBoxColumn
    Friend WithEvents Column27 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As DataGridViewTextBoxColumn
    Friend WithEvents Column26 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column28 As DataGridViewImageColumn
    Friend WithEvents Column4 As DataGridViewImageColumn
    Friend WithEvents Guna2MessageDialog1 As Guna.UI2.WinForms.Guna2MessageDialog
End Class

Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為設計工具所需的程序
    'Windows Form 設計工具使用此程序進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        Me.FlowLayoutPanel_Signal_Chart.Location = New System.Drawing.Point(3, 3)
        Me.FlowLayoutPanel_Signal_Chart.Name = "FlowLayoutPanel_Signal_Chart"
        Me.FlowLayoutPanel_Signal_Chart.Size = New System.Drawing.Size(726, 261)
        Me.FlowLayoutPanel_Signal_Chart.TabIndex = 16
        Me.Guna2VScrollBar_Signal_Chart.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_Signal_Chart.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2VScrollBar_Signal_Chart, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VScrollBar_Signal_Chart.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_Signal_Chart.HighlightOnWheel = True
        Me.Guna2VScrollBar_Signal_Chart.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Signal_Chart.InUpdate = False
        Me.Guna2VScrollBar_Signal_Chart.LargeChange = 10
        Me.Guna2VScrollBar_Signal_Chart.Location = New System.Drawing.Point(735, 8)
        Me.Guna2VScrollBar_Signal_Chart.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Guna2VScrollBar_Signal_Chart.Name = "Guna2VScrollBar_Signal_Chart"
        Me.Guna2VScrollBar_Signal_Chart.ScrollbarSize = 21
        Me.Guna2VScrollBar_Signal_Chart.Size = New System.Drawing.Size(21, 341)
        Me.Guna2VScrollBar_Signal_Chart.TabIndex = 15
        Me.Guna2VScrollBar_Signal_Chart.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_Signal_Chart.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2VScrollBar_Signal_Chart.Value = 50
        '
        '訊號明細
        '
        Me.訊號明細.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.訊號明細.Controls.Add(Me.Guna2HScrollBar_Signal_List)
        Me.訊號明細.Controls.Add(Me.DataGridView_Group_Signal)
        Me.訊號明細.Controls.Add(Me.Guna2VScrollBar_Signal_List)
        Me.Guna2Transition1.SetDecoration(Me.訊號明細, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.訊號明細.Location = New System.Drawing.Point(4, 5)
        Me.訊號明細.Name = "訊號明細"
        Me.訊號明細.Padding = New System.Windows.Forms.Padding(3)
        Me.訊號明細.Size = New System.Drawing.Size(732, 267)
        Me.訊號明細.TabIndex = 1
        '
        'Guna2HScrollBar_Signal_List
        '
        Me.Guna2HScrollBar_Signal_List.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2HScrollBar_Signal_List, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HScrollBar_Signal_List.FillColor = System.Drawing.Color.Transparent
        Me.Guna2HScrollBar_Signal_List.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2HScrollBar_Signal_List.InUpdate = False
        Me.Guna2HScrollBar_Signal_List.LargeChange = 10
        Me.Guna2HScrollBar_Signal_List.Location = New System.Drawing.Point(120, 274)
        Me.Guna2HScrollBar_Signal_List.Name = "Guna2HScrollBar_Signal_List"
        Me.Guna2HScrollBar_Signal_List.ScrollbarSize = 28
        Me.Guna2HScrollBar_Signal_List.Size = New System.Drawing.Size(255, 28)
        Me.Guna2HScrollBar_Signal_List.TabIndex = 20
        Me.Guna2HScrollBar_Signal_List.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HScrollBar_Signal_List.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2HScrollBar_Signal_List.Value = 50
        '
        'DataGridView_Group_Signal
        '
        Me.DataGridView_Group_Signal.AllowUserToAddRows = False
        Me.DataGridView_Group_Signal.AllowUserToDeleteRows = False
        Me.DataGridView_Group_Signal.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle11.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Group_Signal.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridView_Group_Signal.AutoGenerateColumns = False
        Me.DataGridView_Group_Signal.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle12.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Group_Signal.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridView_Group_Signal.ColumnHeadersHeight = 40
        Me.DataGridView_Group_Signal.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column23, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.部位, Me.倍數, Me.比例, Me.上限, Me.換倉日期顯示, Me.換倉時間, Me.次月合約, Me.次月代碼, Me.Column8, Me.Column20, Me.DataGridViewImageColumn1, Me.Column55, Me.Column16, Me.刪除})
        Me.DataGridView_Group_Signal.DataSource = Me.BindingSource_Group_Signal
        Me.Guna2Transition1.SetDecoration(Me.DataGridView_Group_Signal, Guna.UI2.AnimatorNS.DecorationType.None)
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle19.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_Group_Signal.DefaultCellStyle = DataGridViewCellStyle19
        Me.DataGridView_Group_Signal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_Group_Signal.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Group_Signal.Location = New System.Drawing.Point(3, 3)
        Me.DataGridView_Group_Signal.Name = "DataGridView_Group_Signal"
        Me.DataGridView_Group_Signal.ReadOnly = True
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle27.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle27.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle27.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle27.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle27.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Group_Signal.RowHeadersDefaultCellStyle = DataGridViewCellStyle27
        Me.DataGridView_Group_Signal.RowHeadersVisible = False
        Me.DataGridView_Group_Signal.RowHeadersWidth = 26
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle20.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Group_Signal.RowsDefaultCellStyle = DataGridViewCellStyle20
        Me.DataGridView_Group_Signal.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Group_Signal.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Group_Signal.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.DataGridView_Group_Signal.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Group_Signal.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView_Group_Signal.RowTemplate.Height = 26
        Me.DataGridView_Group_Signal.Size = New System.Drawing.Size(726, 261)
        Me.DataGridView_Group_Signal.TabIndex = 18
        Me.DataGridView_Group_Signal.ThemeStyle.AlternatingRowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Group_Signal.ThemeStyle.AlternatingRowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Group_Signal.ThemeStyle.AlternatingRowsStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Group_Signal.ThemeStyle.AlternatingRowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_Group_Signal.ThemeStyle.AlternatingRowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.DataGridView_Group_Signal.ThemeStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Group_Signal.ThemeStyle.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Group_Signal.ThemeStyle.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Group_Signal.ThemeStyle.HeaderStyle.BorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView_Group_Signal.ThemeStyle.HeaderStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Group_Signal.ThemeStyle.HeaderStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Group_Signal.ThemeStyle.HeaderStyle.HeaightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView_Group_Signal.ThemeStyle.HeaderStyle.Height = 40
        Me.DataGridView_Group_Signal.ThemeStyle.ReadOnly = True
        Me.DataGridView_Group_Signal.ThemeStyle.RowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Group_Signal.ThemeStyle.RowsStyle.BorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView_Group_Signal.ThemeStyle.RowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Group_Signal.ThemeStyle.RowsStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridView_Group_Signal.ThemeStyle.RowsStyle.Height = 26
        Me.DataGridView_Group_Signal.ThemeStyle.RowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_Group_Signal.ThemeStyle.RowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        '
        'Column23
        '
        Me.Column23.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column23.DataPropertyName = "No."
        Me.Column23.FillWeight = 35.0!
        Me.Column23.HeaderText = "No."
        Me.Column23.MinimumWidth = 35
        Me.Column23.Name = "Column23"
        Me.Column23.ReadOnly = True
        Me.Column23.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column23.Width = 35
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "群組"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle21.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle21
        Me.DataGridViewTextBoxColumn5.FillWeight = 110.0!
        Me.DataGridViewTextBoxColumn5.HeaderText = "策略群組"
        Me.DataGridViewTextBoxColumn5.MinimumWidth = 90
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "代碼"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle22.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle22
        Me.DataGridViewTextBoxColumn6.FillWeight = 65.65144!
        Me.DataGridViewTextBoxColumn6.HeaderText = "商品"
        Me.DataGridViewTextBoxColumn6.MinimumWidth = 70
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 70
        '
        '部位
        '
        Me.部位.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.部位.DataPropertyName = "Qty"
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle23.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.部位.DefaultCellStyle = DataGridViewCellStyle23
        Me.部位.FillWeight = 65.65144!
        Me.部位.HeaderText = "部位"
        Me.部位.MinimumWidth = 60
        Me.部位.Name = "部位"
        Me.部位.ReadOnly = True
        Me.部位.Width = 60
        '
        '倍數
        '
        Me.倍數.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.倍數.DataPropertyName = "倍數"
        Me.倍數.FillWeight = 65.65144!
        Me.倍數.HeaderText = "倍數"
        Me.倍數.MinimumWidth = 60
        Me.倍數.Name = "倍數"
        Me.倍數.ReadOnly = True
        Me.倍數.ToolTipText = "- **下單倍數功能**：指在下單時，系統會自動按照設定的倍數，將原本的下單口數進行放大。例" &
    "如，如果原本打算下單 1 口，但設置了下單倍數為 2，那麼系統會自動將訂單的口數倍增為 2 口。"
        Me.倍數.Width = 60
        '
        '比例
        '
        Me.比例.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.比例.DataPropertyName = "Ratio"
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.比例.DefaultCellStyle = DataGridViewCellStyle28
        Me.比例.FillWeight = 65.65144!
        Me.比例.HeaderText = "比例"
        Me.比例.MinimumWidth = 60
        Me.比例.Name = "比例"
        Me.比例.ReadOnly = True
        Me.比例.Width = 60
        '
        '上限
        '
        Me.上限.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.上限.DataPropertyName = "Max"
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.上限.DefaultCellStyle = DataGridViewCellStyle29
        Me.上限.FillWeight = 65.65144!
        Me.上限.HeaderText = "上限"
        Me.上限.MinimumWidth = 60
        Me.上限.Name = "上限"
        Me.上限.ReadOnly = True
        Me.上限.Width = 60
        '
        '換倉日期顯示
        '
        Me.換倉日期顯示.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.換倉日期顯示.DataPropertyName = "換倉日期顯示"
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.換倉日期顯示.DefaultCellStyle = DataGridViewCellStyle30
        Me.換倉日期顯示.HeaderText = "換倉日期"
        Me.換倉日期顯示.MinimumWidth = 78
        Me.換倉日期顯示.Name = "換倉日期顯示"
        Me.換倉日期顯示.ReadOnly = True
        Me.換倉日期顯示.Visible = False
        '
        '換倉時間
        '
        Me.換倉時間.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.換倉時間.DataPropertyName = "換倉時間"
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.換倉時間.DefaultCellStyle = DataGridViewCellStyle31
        Me.換倉時間.HeaderText = "換倉時間"
        Me.換倉時間.MinimumWidth = 78
        Me.換倉時間.Name = "換倉時間"
        Me.換倉時間.ReadOnly = True
        Me.換倉時間.Visible = False
        '
        '次月合約
        '
        Me.次月合約.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.次月合約.DataPropertyName = "次月合約"
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.次月合約.DefaultCellStyle = DataGridViewCellStyle32
        Me.次月合約.HeaderText = "次月合約"
        Me.次月合約.MinimumWidth = 78
        Me.次月合約.Name = "次月合約"
        Me.次月合約.ReadOnly = True
        Me.次月合約.Visible = False
        '
        '次月代碼
        '
        Me.次月代碼.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.次月代碼.DataPropertyName = "次月代碼"
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.次月代碼.DefaultCellStyle = DataGridViewCellStyle33
        Me.次月代碼.HeaderText = "次月代碼"
        Me.次月代碼.MinimumWidth = 78
        Me.次月代碼.Name = "次月代碼"
        Me.次月代碼.ReadOnly = True
        Me.次月代碼.Visible = False
        '
        'Column8
        '
        Me.Column8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column8.DataPropertyName = "訊號"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column8.DefaultCellStyle = DataGridViewCellStyle13
        Me.Column8.FillWeight = 65.0!
        Me.Column8.HeaderText = "訊號"
        Me.Column8.MinimumWidth = 60
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column8.Width = 60
        '
        'Column20
        '
        Me.Column20.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column20.DataPropertyName = "模擬Img"
        Me.Column20.HeaderText = "模"
        Me.Column20.MinimumWidth = 40
        Me.Column20.Name = "Column20"
        Me.Column20.ReadOnly = True
        Me.Column20.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column20.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column20.Width = 40
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewImageColumn1.DataPropertyName = "狀態Img"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.NullValue = resources.GetObject("DataGridViewCellStyle13.NullValue")
        Me.DataGridViewImageColumn1.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridViewImageColumn1.HeaderText = "狀"
        Me.DataGridViewImageColumn1.MinimumWidth = 45
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.ReadOnly = True
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewImageColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewImageColumn1.Visible = False
        Me.DataGridViewImageColumn1.Width = 45
        '
        'Column55
        '
        Me.Column55.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column55.DataPropertyName = "清單Img"
        Me.Column55.HeaderText = "清"
        Me.Column55.Image = My.Resources.Resources.file_list_2_fill1
        Me.Column55.MinimumWidth = 40
        Me.Column55.Name = "Column55"
        Me.Column55.ReadOnly = True
        Me.Column55.Width = 40
        '
        'Column16
        '
        Me.Column16.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column16.DataPropertyName = "設定Img"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.NullValue = resources.GetObject("DataGridViewCellStyle14.NullValue")
        Me.Column16.DefaultCellStyle = DataGridViewCellStyle15
        Me.Column16.HeaderText = "設"
        Me.Column16.MinimumWidth = 40
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column16.Width = 40
        '
        '刪除
        '
        Me.刪除.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.刪除.DataPropertyName = "刪除"
        Me.刪除.HeaderText = "刪"
        Me.刪除.Image = My.Resources.Resources.delete_bin_fill_y
        Me.刪除.MinimumWidth = 40
        Me.刪除.Name = "刪除"
        Me.刪除.ReadOnly = True
        Me.刪除.Width = 40
        '
        'Guna2VScrollBar_Signal_List
        '
        Me.Guna2VScrollBar_Signal_List.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_Signal_List.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2VScrollBar_Signal_List, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VScrollBar_Signal_List.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_Signal_List.HighlightOnWheel = True
        Me.Guna2VScrollBar_Signal_List.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Signal_List.InUpdate = False
        Me.Guna2VScrollBar_Signal_List.LargeChange = 10
        Me.Guna2VScrollBar_Signal_List.Location = New System.Drawing.Point(741, 5)
        Me.Guna2VScrollBar_Signal_List.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Guna2VScrollBar_Signal_List.Name = "Guna2VScrollBar_Signal_List"
        Me.Guna2VScrollBar_Signal_List.ScrollbarSize = 21
        Me.Guna2VScrollBar_Signal_List.Size = New System.Drawing.Size(21, 194)
        Me.Guna2VScrollBar_Signal_List.TabIndex = 17
        Me.Guna2VScrollBar_Signal_List.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Signal_List.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2VScrollBar_Signal_List.Value = 50
        '
        '訊號資控
        '
        Me.訊號資控.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.訊號資控, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.訊號資控.Location = New System.Drawing.Point(4, 5)
        Me.訊號資控.Name = "訊號資控"
        Me.訊號資控.Size = New System.Drawing.Size(732, 267)
        Me.訊號資控.TabIndex = 2
        '
        'Guna2HtmlLabel7
        '
        Me.Guna2HtmlLabel7.AutoSize = False
        Me.Guna2HtmlLabel7.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel7, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel7.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel7.IsSelectionEnabled = False
        Me.Guna2HtmlLabel7.Location = New System.Drawing.Point(23, 17)
        Me.Guna2HtmlLabel7.Name = "Guna2HtmlLabel7"
        Me.Guna2HtmlLabel7.Size = New System.Drawing.Size(48, 23)
        Me.Guna2HtmlLabel7.TabIndex = 11267
        Me.Guna2HtmlLabel7.Text = "策略區"
        Me.Guna2HtmlLabel7.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2Panel6
        '
        Me.Guna2Panel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel6.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel6.BackgroundImage = CType(resources.GetObject("Guna2Panel6.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel6.BorderRadius = 9
        Me.Guna2Panel6.BorderThickness = 1
        Me.Guna2Panel6.Controls.Add(Me.ShowBtn_Strategy_Connect)
        Me.Guna2Panel6.Controls.Add(Me.Btn_Broker_Cast)
        Me.Guna2Panel6.Controls.Add(Me.ShowBtn_Broker_Connect)
        Me.Guna2Panel6.Controls.Add(Me.Btn_Strategy_Connect)
        Me.Guna2Panel6.Controls.Add(Me.Btn_Broker_Connect)
        Me.Guna2Panel6.Controls.Add(Me.Guna2HtmlLabel4)
        Me.Guna2Panel6.Controls.Add(Me.Guna2HtmlLabel9)
        Me.Guna2Panel6.Controls.Add(Me.Cmb_Broker_Acc)
        Me.Guna2Panel6.Controls.Add(Me.CircleBtn_Broker)
        Me.Guna2Panel6.Controls.Add(Me.Guna2CirclePictureBox2)
        Me.Guna2Panel6.Controls.Add(Me.Guna2HtmlLabel2)
        Me.Guna2Panel6.Controls.Add(Me.Guna2HtmlLabel3)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel6.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel6.Location = New System.Drawing.Point(776, 71)
        Me.Guna2Panel6.Name = "Guna2Panel6"
        Me.Guna2Panel6.ShadowDecoration.BorderRadius = 12
        Me.Guna2Panel6.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel6.Size = New System.Drawing.Size(255, 298)
        Me.Guna2Panel6.TabIndex = 11269
        '
        'ShowBtn_Strategy_Connect
        '
        Me.ShowBtn_Strategy_Connect.AutoRoundedCorners = True
        Me.ShowBtn_Strategy_Connect.BackColor = System.Drawing.Color.Transparent
        Me.ShowBtn_Strategy_Connect.BorderRadius = 9
        Me.ShowBtn_Strategy_Connect.Checked = True
        Me.ShowBtn_Strategy_Connect.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ShowBtn_Strategy_Connect.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(14, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ShowBtn_Strategy_Connect.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Guna2Transition1.SetDecoration(Me.ShowBtn_Strategy_Connect, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ShowBtn_Strategy_Connect.FillColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ShowBtn_Strategy_Connect.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(14, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ShowBtn_Strategy_Connect.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ShowBtn_Strategy_Connect.ForeColor = System.Drawing.Color.White
        Me.ShowBtn_Strategy_Connect.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.ShowBtn_Strategy_Connect.ImageOffset = New System.Drawing.Point(-2, 0)
        Me.ShowBtn_Strategy_Connect.Location = New System.Drawing.Point(166, 208)
        Me.ShowBtn_Strategy_Connect.Name = "ShowBtn_Strategy_Connect"
        Me.ShowBtn_Strategy_Connect.ShadowDecoration.BorderRadius = 9
        Me.ShowBtn_Strategy_Connect.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ShowBtn_Strategy_Connect.ShadowDecoration.Depth = 12
        Me.ShowBtn_Strategy_Connect.ShadowDecoration.Enabled = True
        Me.ShowBtn_Strategy_Connect.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.ShowBtn_Strategy_Connect.Size = New System.Drawing.Size(62, 20)
        Me.ShowBtn_Strategy_Connect.TabIndex = 11358
        Me.ShowBtn_Strategy_Connect.Text = "已斷線"
        Me.ShowBtn_Strategy_Connect.TextOffset = New System.Drawing.Point(1, 0)
        Me.ShowBtn_Strategy_Connect.Visible = False
        '
        'Btn_Broker_Cast
        '
        Me.Btn_Broker_Cast.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Broker_Cast.Animated = True
        Me.Btn_Broker_Cast.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Broker_Cast.BorderRadius = 6
        Me.Btn_Broker_Cast.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Broker_Cast.Checked = True
        Me.Btn_Broker_Cast.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Broker_Cast.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Broker_Cast.CheckedState.Image = CType(resources.GetObject("resource.Image8"), System.Drawing.Image)
        Me.Btn_Broker_Cast.Cursor = System.Windows.Forms.Cursors.Default
        Me.Guna2Transition1.SetDecoration(Me.Btn_Broker_Cast, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Broker_Cast.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Broker_Cast.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Broker_Cast.ForeColor = System.Drawing.Color.FromArgb(185, 40, 24)
        Me.Btn_Broker_Cast.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Broker_Cast.Image = CType(resources.GetObject("Btn_Broker_Cast.Image"), System.Drawing.Image)
        Me.Btn_Broker_Cast.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_Broker_Cast.Location = New System.Drawing.Point(84, 239)
        Me.Btn_Broker_Cast.Name = "Btn_Broker_Cast"
        Me.Btn_Broker_Cast.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Broker_Cast.ShadowDecoration.Depth = 15
        Me.Btn_Broker_Cast.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Broker_Cast.Size = New System.Drawing.Size(151, 32)
        Me.Btn_Broker_Cast.TabIndex = 11283
        Me.Btn_Broker_Cast.Text = "正常"
        Me.Btn_Broker_Cast.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ShowBtn_Broker_Connect
        '
        Me.ShowBtn_Broker_Connect.AutoRoundedCorners = True
        Me.ShowBtn_Broker_Connect.BackColor = System.Drawing.Color.Transparent
        Me.ShowBtn_Broker_Connect.BorderRadius = 9
        Me.ShowBtn_Broker_Connect.Checked = True
        Me.ShowBtn_Broker_Connect.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ShowBtn_Broker_Connect.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(14, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ShowBtn_Broker_Connect.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Guna2Transition1.SetDecoration(Me.ShowBtn_Broker_Connect, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ShowBtn_Broker_Connect.FillColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ShowBtn_Broker_Connect.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(136, Byte), Integer), CType(CType(14, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ShowBtn_Broker_Connect.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ShowBtn_Broker_Connect.ForeColor = System.Drawing.Color.White
        Me.ShowBtn_Broker_Connect.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.ShowBtn_Broker_Connect.ImageOffset = New System.Drawing.Point(-2, 0)
        Me.ShowBtn_Broker_Connect.Location = New System.Drawing.Point(166, 170)
        Me.ShowBtn_Broker_Connect.Name = "ShowBtn_Broker_Connect"
        Me.ShowBtn_Broker_Connect.ShadowDecoration.BorderRadius = 9
        Me.ShowBtn_Broker_Connect.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.ShowBtn_Broker_Connect.ShadowDecoration.Depth = 12
        Me.ShowBtn_Broker_Connect.ShadowDecoration.Enabled = True
        Me.ShowBtn_Broker_Connect.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.ShowBtn_Broker_Connect.Size = New System.Drawing.Size(62, 20)
        Me.ShowBtn_Broker_Connect.TabIndex = 11357
        Me.ShowBtn_Broker_Connect.Text = "已斷線"
        Me.ShowBtn_Broker_Connect.TextOffset = New System.Drawing.Point(1, 0)
        '
        'Btn_Strategy_Connect
        '
        Me.Btn_Strategy_Connect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Strategy_Connect.Animated = True
        Me.Btn_Strategy_Connect.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Strategy_Connect.BorderRadius = 6
        Me.Btn_Strategy_Connect.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Strategy_Connect.Checked = True
        Me.Btn_Strategy_Connect.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_Connect.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Strategy_Connect.CheckedState.Image = CType(resources.GetObject("resource.Image9"), System.Drawing.Image)
        Me.Btn_Strategy_Connect.Cursor = System.Windows.Forms.Cursors.Default
        Me.Guna2Transition1.SetDecoration(Me.Btn_Strategy_Connect, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Strategy_Connect.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_Connect.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Strategy_Connect.ForeColor = System.Drawing.Color.FromArgb(185, 40, 24)
        Me.Btn_Strategy_Connect.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_Connect.Image = CType(resources.GetObject("Btn_Strategy_Connect.Image"), System.Drawing.Image)
        Me.Btn_Strategy_Connect.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_Strategy_Connect.Location = New System.Drawing.Point(84, 201)
        Me.Btn_Strategy_Connect.Name = "Btn_Strategy_Connect"
        Me.Btn_Strategy_Connect.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_Connect.ShadowDecoration.Depth = 15
        Me.Btn_Strategy_Connect.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Strategy_Connect.Size = New System.Drawing.Size(151, 32)
        Me.Btn_Strategy_Connect.TabIndex = 11282
        Me.Btn_Strategy_Connect.Text = "連線"
        Me.Btn_Strategy_Connect.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Btn_Broker_Connect
        '
        Me.Btn_Broker_Connect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Broker_Connect.Animated = True
        Me.Btn_Broker_Connect.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Broker_Connect.BorderRadius = 6
        Me.Btn_Broker_Connect.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Broker_Connect.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Broker_Connect.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Broker_Connect.CheckedState.Image = CType(resources.GetObject("resource.Image10"), System.Drawing.Image)
        Me.Btn_Broker_Connect.Cursor = System.Windows.Forms.Cursors.Default
        Me.Guna2Transition1.SetDecoration(Me.Btn_Broker_Connect, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Broker_Connect.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Broker_Connect.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Broker_Connect.ForeColor = System.Drawing.Color.FromArgb(185, 40, 24)
        Me.Btn_Broker_Connect.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Broker_Connect.Image = CType(resources.GetObject("Btn_Broker_Connect.Image"), System.Drawing.Image)
        Me.Btn_Broker_Connect.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_Broker_Connect.Location = New System.Drawing.Point(84, 163)
        Me.Btn_Broker_Connect.Name = "Btn_Broker_Connect"
        Me.Btn_Broker_Connect.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Broker_Connect.ShadowDecoration.Depth = 15
        Me.Btn_Broker_Connect.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Broker_Connect.Size = New System.Drawing.Size(151, 32)
        Me.Btn_Broker_Connect.TabIndex = 11281
        Me.Btn_Broker_Connect.Text = "連線"
        Me.Btn_Broker_Connect.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Guna2HtmlLabel4
        '
        Me.Guna2HtmlLabel4.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel4, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel4.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel4.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel4.IsSelectionEnabled = False
        Me.Guna2HtmlLabel4.Location = New System.Drawing.Point(17, 210)
        Me.Guna2HtmlLabel4.Name = "Guna2HtmlLabel4"
        Me.Guna2HtmlLabel4.Size = New System.Drawing.Size(61, 19)
        Me.Guna2HtmlLabel4.TabIndex = 11272
        Me.Guna2HtmlLabel4.Text = "訊號狀態 :"
        Me.Guna2HtmlLabel4.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel9
        '
        Me.Guna2HtmlLabel9.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel9, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel9.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel9.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel9.IsSelectionEnabled = False
        Me.Guna2HtmlLabel9.Location = New System.Drawing.Point(17, 134)
        Me.Guna2HtmlLabel9.Name = "Guna2HtmlLabel9"
        Me.Guna2HtmlLabel9.Size = New System.Drawing.Size(61, 19)
        Me.Guna2HtmlLabel9.TabIndex = 11271
        Me.Guna2HtmlLabel9.Text = "下單帳戶 :"
        Me.Guna2HtmlLabel9.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Cmb_Broker_Acc
        '
        Me.Cmb_Broker_Acc.BackColor = System.Drawing.Color.Transparent
        Me.Cmb_Broker_Acc.BorderColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Broker_Acc.BorderThickness = 0
        Me.Cmb_Broker_Acc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Cmb_Broker_Acc, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Cmb_Broker_Acc.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Cmb_Broker_Acc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Broker_Acc.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Cmb_Broker_Acc.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Broker_Acc.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Broker_Acc.Font = New System.Drawing.Font("微軟正黑體", 8.25!)
        Me.Cmb_Broker_Acc.ForeColor = System.Drawing.Color.Black
        Me.Cmb_Broker_Acc.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(233, Byte), Integer), CType(CType(181, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Cmb_Broker_Acc.ItemHeight = 22
        Me.Cmb_Broker_Acc.ItemsAppearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Cmb_Broker_Acc.ItemsAppearance.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Broker_Acc.ItemsAppearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Cmb_Broker_Acc.ItemsAppearance.SelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Cmb_Broker_Acc.ItemsAppearance.SelectedFont = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Broker_Acc.ItemsAppearance.SelectedForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Cmb_Broker_Acc.Location = New System.Drawing.Point(87, 129)
        Me.Cmb_Broker_Acc.Name = "Cmb_Broker_Acc"
        Me.Cmb_Broker_Acc.Size = New System.Drawing.Size(143, 28)
        Me.Cmb_Broker_Acc.TabIndex = 11270
        Me.Cmb_Broker_Acc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CircleBtn_Broker
        '
        Me.CircleBtn_Broker.BackColor = System.Drawing.Color.Transparent
        Me.CircleBtn_Broker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.CircleBtn_Broker, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.CircleBtn_Broker.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.CircleBtn_Broker.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CircleBtn_Broker.ForeColor = System.Drawing.Color.White
        Me.CircleBtn_Broker.ImageSize = New System.Drawing.Size(28, 28)
        Me.CircleBtn_Broker.Location = New System.Drawing.Point(143, 78)
        Me.CircleBtn_Broker.Name = "CircleBtn_Broker"
        Me.CircleBtn_Broker.ShadowDecoration.Depth = 10
        Me.CircleBtn_Broker.ShadowDecoration.Enabled = True
        Me.CircleBtn_Broker.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.CircleBtn_Broker.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.CircleBtn_Broker.Size = New System.Drawing.Size(32, 32)
        Me.CircleBtn_Broker.TabIndex = 11269
        Me.CircleBtn_Broker.Text = "元大"
        Me.CircleBtn_Broker.UseTransparentBackground = True
        '
        'Guna2CirclePictureBox2
        '
        Me.Guna2CirclePictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox2.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox2.Image = CType(resources.GetObject("Guna2CirclePictureBox2.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox2.ImageRotate = 0!
        Me.Guna2CirclePictureBox2.Location = New System.Drawing.Point(67, 17)
        Me.Guna2CirclePictureBox2.Name = "Guna2CirclePictureBox2"
        Me.Guna2CirclePictureBox2.ShadowDecoration.Color = System.Drawing.Color.WhiteSmoke
        Me.Guna2CirclePictureBox2.ShadowDecoration.Depth = 33
        Me.Guna2CirclePictureBox2.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox2.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox2.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.Guna2CirclePictureBox2.Size = New System.Drawing.Size(102, 102)
        Me.Guna2CirclePictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox2.TabIndex = 48
        Me.Guna2CirclePictureBox2.TabStop = False
        '
        'Guna2HtmlLabel2
        '
        Me.Guna2HtmlLabel2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel2.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel2.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel2.IsSelectionEnabled = False
        Me.Guna2HtmlLabel2.Location = New System.Drawing.Point(17, 247)
        Me.Guna2HtmlLabel2.Name = "Guna2HtmlLabel2"
        Me.Guna2HtmlLabel2.Size = New System.Drawing.Size(61, 19)
        Me.Guna2HtmlLabel2.TabIndex = 11265
        Me.Guna2HtmlLabel2.Text = "憑證狀態 :"
        Me.Guna2HtmlLabel2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel3
        '
        Me.Guna2HtmlLabel3.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel3.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel3.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel3.IsSelectionEnabled = False
        Me.Guna2HtmlLabel3.Location = New System.Drawing.Point(17, 171)
        Me.Guna2HtmlLabel3.Name = "Guna2HtmlLabel3"
        Me.Guna2HtmlLabel3.Size = New System.Drawing.Size(61, 19)
        Me.Guna2HtmlLabel3.TabIndex = 11266
        Me.Guna2HtmlLabel3.Text = "劵商狀態 :"
        Me.Guna2HtmlLabel3.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'PnAccount
        '
        Me.PnAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PnAccount.BackColor = System.Drawing.Color.Transparent
        Me.PnAccount.BackgroundImage = CType(resources.GetObject("PnAccount.BackgroundImage"), System.Drawing.Image)
        Me.PnAccount.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PnAccount.BorderColor = System.Drawing.Color.Transparent
        Me.PnAccount.BorderRadius = 9
        Me.PnAccount.BorderThickness = 1
        Me.PnAccount.Controls.Add(Me.FlowLayoutPanel3)
        Me.PnAccount.Controls.Add(Me.TabControl_Accont)
        Me.PnAccount.Controls.Add(Me.Dot_Account)
        Me.PnAccount.Controls.Add(Me.PnAccountTable)
        Me.Guna2Transition1.SetDecoration(Me.PnAccount, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.PnAccount.FillColor = System.Drawing.Color.Transparent
        Me.PnAccount.Location = New System.Drawing.Point(2, 71)
        Me.PnAccount.Name = "PnAccount"
        Me.PnAccount.ShadowDecoration.BorderRadius = 12
        Me.PnAccount.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.PnAccount.Size = New System.Drawing.Size(772, 298)
        Me.PnAccount.TabIndex = 831
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.Controls.Add(Me.Guna2Panel12)
        Me.FlowLayoutPanel3.Controls.Add(Me.Panel_TotalStatus)
        Me.FlowLayoutPanel3.Controls.Add(Me.Panel_CheckErrorListSymb)
        Me.Guna2Transition1.SetDecoration(Me.FlowLayoutPanel3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.FlowLayoutPanel3.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(403, 13)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(342, 47)
        Me.FlowLayoutPanel3.TabIndex = 11479
    End Sub

End Class

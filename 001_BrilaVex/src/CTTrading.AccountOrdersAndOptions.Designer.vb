Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為設計工具所需的程序
    '可以使用設計工具修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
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
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        '
        'CartesianChart1
        '
        Me.CartesianChart1.Text = "CartesianChart1"
        '
        '帳戶委託
        '
        Me.帳戶委託.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.帳戶委託.Controls.Add(Me.Guna2VScrollBar_Account_API)
        Me.帳戶委託.Controls.Add(Me.DataGridView_Account_API)
        Me.Guna2Transition1.SetDecoration(Me.帳戶委託, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.帳戶委託.Location = New System.Drawing.Point(4, 5)
        Me.帳戶委託.Name = "帳戶委託"
        Me.帳戶委託.Size = New System.Drawing.Size(732, 219)
        Me.帳戶委託.TabIndex = 2
        '
        'Guna2VScrollBar_Account_API
        '
        Me.Guna2VScrollBar_Account_API.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_Account_API.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2VScrollBar_Account_API, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VScrollBar_Account_API.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_Account_API.HighlightOnWheel = True
        Me.Guna2VScrollBar_Account_API.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Account_API.InUpdate = False
        Me.Guna2VScrollBar_Account_API.LargeChange = 10
        Me.Guna2VScrollBar_Account_API.Location = New System.Drawing.Point(739, 13)
        Me.Guna2VScrollBar_Account_API.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Guna2VScrollBar_Account_API.Name = "Guna2VScrollBar_Account_API"
        Me.Guna2VScrollBar_Account_API.ScrollbarSize = 21
        Me.Guna2VScrollBar_Account_API.Size = New System.Drawing.Size(21, 194)
        Me.Guna2VScrollBar_Account_API.TabIndex = 19
        Me.Guna2VScrollBar_Account_API.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Account_API.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2VScrollBar_Account_API.Value = 50
        '
        'DataGridView_Account_API
        '
        Me.DataGridView_Account_API.AllowUserToAddRows = False
        Me.DataGridView_Account_API.AllowUserToDeleteRows = False
        Me.DataGridView_Account_API.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Account_API.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView_Account_API.AutoGenerateColumns = False
        Me.DataGridView_Account_API.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Account_API.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView_Account_API.ColumnHeadersHeight = 40
        Me.DataGridView_Account_API.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.Column22, Me.DataGridViewTextBoxColumn4, Me.Column1, Me.Column3, Me.Column17, Me.Column18, Me.Column4, Me.Column21, Me.Column19, Me.Column6, Me.Column2, Me.DataGridViewTextBoxColumn1})
        Me.DataGridView_Account_API.DataSource = Me.BindingSource_OrderNO
        Me.Guna2Transition1.SetDecoration(Me.DataGridView_Account_API, Guna.UI2.AnimatorNS.DecorationType.None)
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_Account_API.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView_Account_API.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Account_API.Location = New System.Drawing.Point(3, 3)
        Me.DataGridView_Account_API.Name = "DataGridView_Account_API"
        Me.DataGridView_Account_API.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Account_API.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView_Account_API.RowHeadersVisible = False
        Me.DataGridView_Account_API.RowHeadersWidth = 26
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_API.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView_Account_API.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridView_Account_API.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_API.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Account_API.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.DataGridView_Account_API.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Account_API.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView_Account_API.RowTemplate.Height = 26
        Me.DataGridView_Account_API.Size = New System.Drawing.Size(726, 215)
        Me.DataGridView_Account_API.TabIndex = 2
        Me.DataGridView_Account_API.ThemeStyle.AlternatingRowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_API.ThemeStyle.AlternatingRowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Account_API.ThemeStyle.AlternatingRowsStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Account_API.ThemeStyle.AlternatingRowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_Account_API.ThemeStyle.AlternatingRowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.DataGridView_Account_API.ThemeStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_API.ThemeStyle.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Account_API.ThemeStyle.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_API.ThemeStyle.HeaderStyle.BorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView_Account_API.ThemeStyle.HeaderStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Account_API.ThemeStyle.HeaderStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Account_API.ThemeStyle.HeaderStyle.HeaightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView_Account_API.ThemeStyle.HeaderStyle.Height = 40
        Me.DataGridView_Account_API.ThemeStyle.ReadOnly = True
        Me.DataGridView_Account_API.ThemeStyle.RowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_API.ThemeStyle.RowsStyle.BorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView_Account_API.ThemeStyle.RowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Account_API.ThemeStyle.RowsStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridView_Account_API.ThemeStyle.RowsStyle.Height = 26
        Me.DataGridView_Account_API.ThemeStyle.RowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_Account_API.ThemeStyle.RowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "狀態"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn2.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn2.HeaderText = "狀態s"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 60
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Visible = False
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "商品"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn3.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn3.HeaderText = "商品名稱"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 86
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Visible = False
        '
        'Column22
        '
        Me.Column22.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column22.DataPropertyName = "代碼"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Column22.DefaultCellStyle = DataGridViewCellStyle8
        Me.Column22.FillWeight = 60.0!
        Me.Column22.HeaderText = "商品代碼"
        Me.Column22.MinimumWidth = 86
        Me.Column22.Name = "Column22"
        Me.Column22.ReadOnly = True
        Me.Column22.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "委託方式"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle9.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn4.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn4.HeaderText = "委託方式"
        Me.DataGridViewTextBoxColumn4.MinimumWidth = 66
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column1.DataPropertyName = "買賣別"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle10
        Me.Column1.FillWeight = 60.0!
        Me.Column1.HeaderText = "買賣"
        Me.Column1.MinimumWidth = 55
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 55
        '
        'Column3
        '
        Me.Column3.DataPropertyName = "委託書號"
        Me.Column3.HeaderText = "委託書號"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Visible = False
        '
        'Column17
        '
        Me.Column17.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column17.DataPropertyName = "委託價格"
        Me.Column17.FillWeight = 60.0!
        Me.Column17.HeaderText = "委託價"
        Me.Column17.MinimumWidth = 60
        Me.Column17.Name = "Column17"
        Me.Column17.ReadOnly = True
        Me.Column17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column18
        '
        Me.Column18.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column18.DataPropertyName = "委託數量"
        Me.Column18.FillWeight = 60.0!
        Me.Column18.HeaderText = "委託數"
        Me.Column18.MinimumWidth = 55
        Me.Column18.Name = "Column18"
        Me.Column18.ReadOnly = True
        Me.Column18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column4.DataPropertyName = "成交價格"
        Me.Column4.FillWeight = 60.0!
        Me.Column4.HeaderText = "成交價"
        Me.Column4.MinimumWidth = 60
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column21
        '
        Me.Column21.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column21.DataPropertyName = "成交數量"
        Me.Column21.FillWeight = 60.0!
        Me.Column21.HeaderText = "成交數"
        Me.Column21.MinimumWidth = 55
        Me.Column21.Name = "Column21"
        Me.Column21.ReadOnly = True
        Me.Column21.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column21.Width = 55
        '
        'Column19
        '
        Me.Column19.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column19.DataPropertyName = "交易平台"
        Me.Column19.FillWeight = 60.0!
        Me.Column19.HeaderText = "交易平台"
        Me.Column19.MinimumWidth = 65
        Me.Column19.Name = "Column19"
        Me.Column19.ReadOnly = True
        Me.Column19.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column6.DataPropertyName = "更新日期"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle11
        Me.Column6.HeaderText = "日期"
        Me.Column6.MinimumWidth = 60
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 60
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column2.DataPropertyName = "更新時間"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle12
        Me.Column2.FillWeight = 60.0!
        Me.Column2.HeaderText = "更新時間"
        Me.Column2.MinimumWidth = 60
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 60
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "狀態Img"
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle13.NullValue = CType(resources.GetObject("DataGridViewCellStyle27.NullValue"), Object)
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridViewTextBoxColumn1.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "狀態"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 60
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        '帳戶選擇權
        '
        Me.帳戶選擇權.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.帳戶選擇權.Controls.Add(Me.Guna2VScrollBar_Account_OP)
        Me.帳戶選擇權.Controls.Add(Me.Guna2HScrollBar_Account_OP)
        Me.帳戶選擇權.Controls.Add(Me.DataGridView_Account_OP)
        Me.Guna2Transition1.SetDecoration(Me.帳戶選擇權, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.帳戶選擇權.Location = New System.Drawing.Point(4, 5)
        Me.帳戶選擇權.Name = "帳戶選擇權"
        Me.帳戶選擇權.Size = New System.Drawing.Size(732, 219)
        Me.帳戶選擇權.TabIndex = 3
        '
        'Guna2VScrollBar_Account_OP
        '
        Me.Guna2VScrollBar_Account_OP.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_Account_OP.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2VScrollBar_Account_OP, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VScrollBar_Account_OP.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_Account_OP.HighlightOnWheel = True
        Me.Guna2VScrollBar_Account_OP.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Account_OP.InUpdate = False
        Me.Guna2VScrollBar_Account_OP.LargeChange = 10
        Me.Guna2VScrollBar_Account_OP.Location = New System.Drawing.Point(740, 13)
        Me.Guna2VScrollBar_Account_OP.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Guna2VScrollBar_Account_OP.Name = "Guna2VScrollBar_Account_OP"
        Me.Guna2VScrollBar_Account_OP.ScrollbarSize = 21
        Me.Guna2VScrollBar_Account_OP.Size = New System.Drawing.Size(21, 194)
        Me.Guna2VScrollBar_Account_OP.TabIndex = 22
        Me.Guna2VScrollBar_Account_OP.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_Account_OP.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2VScrollBar_Account_OP.Value = 50
        '
        'Guna2HScrollBar_Account_OP
        '
        Me.Guna2HScrollBar_Account_OP.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2HScrollBar_Account_OP, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HScrollBar_Account_OP.FillColor = System.Drawing.Color.Transparent
        Me.Guna2HScrollBar_Account_OP.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2HScrollBar_Account_OP.InUpdate = False
        Me.Guna2HScrollBar_Account_OP.LargeChange = 10
        Me.Guna2HScrollBar_Account_OP.Location = New System.Drawing.Point(460, 223)
        Me.Guna2HScrollBar_Account_OP.Name = "Guna2HScrollBar_Account_OP"
        Me.Guna2HScrollBar_Account_OP.ScrollbarSize = 28
        Me.Guna2HScrollBar_Account_OP.Size = New System.Drawing.Size(255, 28)
        Me.Guna2HScrollBar_Account_OP.TabIndex = 21
        Me.Guna2HScrollBar_Account_OP.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HScrollBar_Account_OP.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2HScrollBar_Account_OP.Value = 50
        '
        'DataGridView_Account_OP
        '
        Me.DataGridView_Account_OP.AllowUserToAddRows = False
        Me.DataGridView_Account_OP.AllowUserToDeleteRows = False
        Me.DataGridView_Account_OP.AllowUserToResizeRows = False
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle14.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Account_OP.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridView_Account_OP.AutoGenerateColumns = False
        Me.DataGridView_Account_OP.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle15.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Account_OP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridView_Account_OP.ColumnHeadersHeight = 40
        Me.DataGridView_Account_OP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column27, Me.DataGridViewTextBoxColumn13, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn24, Me.狀態, Me.DataGridViewImageColumn2, Me.Column24, Me.Column25, Me.Column26, Me.Column28})
        Me.DataGridView_Account_OP.DataSource = Me.BindingSource_Account_OP
        Me.Guna2Transition1.SetDecoration(Me.DataGridView_Account_OP, Guna.UI2.AnimatorNS.DecorationType.None)
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle16.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_Account_OP.DefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridView_Account_OP.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Account_OP.Location = New System.Drawing.Point(3, 2)
        Me.DataGridView_Account_OP.Name = "DataGridView_Account_OP"
        Me.DataGridView_Account_OP.ReadOnly = True
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle17.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle17.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Account_OP.RowHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridView_Account_OP.RowHeadersVisible = False
        Me.DataGridView_Account_OP.RowHeadersWidth = 26
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_OP.RowsDefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridView_Account_OP.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridView_Account_OP.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_OP.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Account_OP.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.DataGridView_Account_OP.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Account_OP.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView_Account_OP.RowTemplate.Height = 26
        Me.DataGridView_Account_OP.Size = New System.Drawing.Size(726, 215)
        Me.DataGridView_Account_OP.TabIndex = 3
        Me.DataGridView_Account_OP.ThemeStyle.AlternatingRowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_OP.ThemeStyle.AlternatingRowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Account_OP.ThemeStyle.AlternatingRowsStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Account_OP.ThemeStyle.AlternatingRowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_Account_OP.ThemeStyle.AlternatingRowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.DataGridView_Account_OP.ThemeStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_OP.ThemeStyle.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Account_OP.ThemeStyle.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_OP.ThemeStyle.HeaderStyle.BorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView_Account_OP.ThemeStyle.HeaderStyle.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Account_OP.ThemeStyle.HeaderStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Account_OP.ThemeStyle.HeaderStyle.HeaightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView_Account_OP.ThemeStyle.HeaderStyle.Height = 40
        Me.DataGridView_Account_OP.ThemeStyle.ReadOnly = True
        Me.DataGridView_Account_OP.ThemeStyle.RowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Account_OP.ThemeStyle.RowsStyle.BorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView_Account_OP.ThemeStyle.RowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Account_OP.ThemeStyle.RowsStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridView_Account_OP.ThemeStyle.RowsStyle.Height = 26
        Me.DataGridView_Account_OP.ThemeStyle.RowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_Account_OP.ThemeStyle.RowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        '
        'Column27
        '
        Me.Column27.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column27.DataPropertyName = "No."
        Me.Column27.FillWeight = 35.0!
        Me.Column27.HeaderText = "No."
        Me.Column27.MinimumWidth = 35
        Me.Column27.Name = "Column27"
        Me.Column27.ReadOnly = True
        Me.Column27.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column27.Width = 35
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn13.DataPropertyName = "商品"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle19.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn13.DefaultCellStyle = DataGridViewCellStyle19
        Me.DataGridViewTextBoxColumn13.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn13.HeaderText = "商品"
        Me.DataGridViewTextBoxColumn13.MinimumWidth = 60
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        Me.DataGridViewTextBoxColumn13.Visible = False
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn15.DataPropertyName = "代碼"
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle20.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn15.DefaultCellStyle = DataGridViewCellStyle20
        Me.DataGridViewTextBoxColumn15.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn15.HeaderText = "商品代碼"
        Me.DataGridViewTextBoxColumn15.MinimumWidth = 86
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        '
        'DataGridViewTextBoxColumn21
        '
        Me.DataGridViewTextBoxColumn21.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn21.DataPropertyName = "均價"
        Me.DataGridViewTextBoxColumn21.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn21.HeaderText = "成交均價"
        Me.DataGridViewTextBoxColumn21.MinimumWidth = 60
        Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
        Me.DataGridViewTextBoxColumn21.ReadOnly = True
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn16.DataPropertyName = "訊號"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle21.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn16.DefaultCellStyle = DataGridViewCellStyle21
        Me.DataGridViewTextBoxColumn16.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn16.HeaderText = "訊號口數"
        Me.DataGridViewTextBoxColumn16.MinimumWidth = 66
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn17.DataPropertyName = "庫存"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn17.DefaultCellStyle = DataGridViewCellStyle22
        Me.DataGridViewTextBoxColumn17.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn17.HeaderText = "帳戶庫存"
        Me.DataGridViewTextBoxColumn17.MinimumWidth = 60
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.ReadOnly = True
        '
        'DataGridViewTextBoxColumn24
        '
        Me.DataGridViewTextBoxColumn24.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn24.DataPropertyName = "更新時間"
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn24.DefaultCellStyle = DataGridViewCellStyle23
        Me.DataGridViewTextBoxColumn24.FillWeight = 90.0!
        Me.DataGridViewTextBoxColumn24.HeaderText = "更新時間"
        Me.DataGridViewTextBoxColumn24.MinimumWidth = 90
        Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
        Me.DataGridViewTextBoxColumn24.ReadOnly = True
        Me.DataGridViewTextBoxColumn24.Width = 90
        '
        '狀態
        '
        Me.狀態.DataPropertyName = "狀態"
        Me.狀態.HeaderText = "狀態s"
        Me.狀態.Name = "狀態"
        Me.狀態.ReadOnly = True
        Me.狀態.Visible = False
        '
        'DataGridViewImageColumn2
        '
        Me.DataGridViewImageColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewImageColumn2.DataPropertyName = "狀態Img"
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle24.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle24.NullValue = CType(resources.GetObject("DataGridViewCellStyle38.NullValue"), Object)
        Me.DataGridViewImageColumn2.DefaultCellStyle = DataGridViewCellStyle24
        Me.DataGridViewImageColumn2.FillWeight = 60.0!
        Me.DataGridViewImageColumn2.HeaderText = "狀態"
        Me.DataGridViewImageColumn2.MinimumWidth = 60
        Me.DataGridViewImageColumn2.Name = "DataGridViewImageColumn2"
        Me.DataGridViewImageColumn2.ReadOnly = True
        Me.DataGridViewImageColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewImageColumn2.Width = 60
        '
        'Column24
        '
        Me.Column24.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column24.DataPropertyName = "補單Img"
        Me.Column24.FillWeight = 55.0!
        Me.Column24.HeaderText = "補單"
        Me.Column24.MinimumWidth = 55
        Me.Column24.Name = "Column24"
        Me.Column24.ReadOnly = True
        Me.Column24.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column24.Width = 55
        '
        'Column25
        '
        Me.Column25.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column25.DataPropertyName = "清倉Img"
        Me.Column25.FillWeight = 55.0!
        Me.Column25.HeaderText = "清倉"
        Me.Column25.MinimumWidth = 55
        Me.Column25.Name = "Column25"
        Me.Column25.ReadOnly = True
        Me.Column25.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column25.Width = 55
        '
        'Column26
        '
        Me.Column26.DataPropertyName = "序號"
        Me.Column26.HeaderText = "序號"
        Me.Column26.Name = "Column26"
        Me.Column26.ReadOnly = True
        Me.Column26.Visible = False
        '
        'Column28
        '
        Me.Column28.DataPropertyName = "部位狀態"
        Me.Column28.HeaderText = "部位狀態"
        Me.Column28.Name = "Column28"
        Me.Column28.ReadOnly = True
        Me.Column28.Visible = False
        '
        'Dot_Account
        '
        Me.Dot_Account.BackColor = System.Drawing.Color.Transparent
        Me.Dot_Account.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Dot_Account, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Dot_Account.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Dot_Account.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Dot_Account.ForeColor = System.Drawing.Color.White
        Me.Dot_Account.ImageSize = New System.Drawing.Size(28, 28)
        Me.Dot_Account.Location = New System.Drawing.Point(185, 41)
        Me.Dot_Account.Name = "Dot_Account"
        Me.Dot_Account.ShadowDecoration.Depth = 16
        Me.Dot_Account.ShadowDecoration.Enabled = True
        Me.Dot_Account.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Dot_Account.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 0, 5, 6)
        Me.Dot_Account.Size = New System.Drawing.Size(8, 8)
        Me.Dot_Account.TabIndex = 11282
        Me.Dot_Account.UseTransparentBackground = True
        '
        'PnAccountTable
        '
        Me.PnAccountTable.Controls.Add(Me.Guna2HtmlLabel6)
        Me.PnAccountTable.Controls.Add(Me.Btn_Account_Chart)
        Me.PnAccountTable.Controls.Add(Me.Btn_Account_List)
        Me.PnAccountTable.Controls.Add(Me.Btn_Account_API)
        Me.PnAccountTable.Controls.Add(Me.Btn_Account_OP)
        Me.Guna2Transition1.SetDecoration(Me.PnAccountTable, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.PnAccountTable.Location = New System.Drawing.Point(16, 15)
        Me.PnAccountTable.Name = "PnAccountTable"
        Me.PnAccountTable.Size = New System.Drawing.Size(391, 26)
        Me.PnAccountTable.TabIndex = 11359
        '
        'Guna2HtmlLabel6
        '
        Me.Guna2HtmlLabel6.AutoSize = False
        Me.Guna2HtmlLabel6.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel6.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel6.IsSelectionEnabled = False
        Me.Guna2HtmlLabel6.Location = New System.Drawing.Point(3, 3)
        Me.Guna2HtmlLabel6.Name = "Guna2HtmlLabel6"
        Me.Guna2HtmlLabel6.Size = New System.Drawing.Size(48, 23)
        Me.Guna2HtmlLabel6.TabIndex = 11266
        Me.Guna2HtmlLabel6.Text = "帳戶區"
        Me.Guna2HtmlLabel6.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_Account_Chart
        '
        Me.Btn_Account_Chart.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Account_Chart.Checked = True
        Me.Btn_Account_Chart.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Account_Chart.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Account_Chart.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Account_Chart.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Account_Chart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Account_Chart, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Account_Chart.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Account_Chart.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Account_Chart.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Account_Chart.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Account_Chart.Location = New System.Drawing.Point(57, 3)
        Me.Btn_Account_Chart.Name = "Btn_Account_Chart"
        Me.Btn_Account_Chart.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Account_Chart.Size = New System.Drawing.Size(74, 23)
        Me.Btn_Account_Chart.TabIndex = 11268
        Me.Btn_Account_Chart.Text = "圖表"
        Me.Btn_Account_Chart.UseTransparentBackground = True
        '
        'Btn_Account_List
        '
        Me.Btn_Account_List.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Account_List.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Account_List.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Account_List.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Account_List.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Account_List.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Account_List, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Account_List.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Account_List.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Account_List.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Account_List.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Account_List.Location = New System.Drawing.Point(137, 3)
        Me.Btn_Account_List.Name = "Btn_Account_List"
        Me.Btn_Account_List.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Account_List.Size = New System.Drawing.Size(74, 23)
        Me.Btn_Account_List.TabIndex = 11273
        Me.Btn_Account_List.Text = "庫存"
        Me.Btn_Account_List.UseTransparentBackground = True
        '
        'Btn_Account_API
        '
        Me.Btn_Account_API.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Account_API.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Account_API.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Account_API.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Account_API.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Account_API.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Account_API, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Account_API.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Account_API.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Account_API.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Account_API.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Account_API.Location = New System.Drawing.Point(217, 3)
        Me.Btn_Account_API.Name = "Btn_Account_API"
        Me.Btn_Account_API.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Account_API.Size = New System.Drawing.Size(74, 23)
        Me.Btn_Account_API.TabIndex = 11270
        Me.Btn_Account_API.Text = "委託"
        Me.Btn_Account_API.UseTransparentBackground = True
        '
        'Btn_Account_OP
        '
        Me.Btn_Account_OP.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Account_OP.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Account_OP.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Account_OP.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Account_OP.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Account_OP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Account_OP, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Account_OP.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Account_OP.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Account_OP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Account_OP.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Account_OP.Location = New System.Drawing.Point(297, 3)
        Me.Btn_Account_OP.Name = "Btn_Account_OP"
        Me.Btn_Account_OP.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Account_OP.Size = New System.Drawing.Size(57, 23)
        Me.Btn_Account_OP.TabIndex = 11358
        Me.Btn_Account_OP.Text = "選擇權"
        Me.Btn_Account_OP.UseTransparentBackground = True
        '
        'Guna2ImageButton27
        '
        Me.Guna2ImageButton27.BackColor = System.Drawing.Color.Transparent
        Me.Guna2ImageButton27.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2ImageButton27.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton27, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton27.HoverState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Horizontal
        Me.Guna2ImageButton27.HoverState.ImageRotate = 4.0!
        Me.Guna2ImageButton27.HoverState.ImageSize = New System.Drawing.Size(18, 18)
        Me.Guna2ImageButton27.Image = Global.BrilaVex.My.Resources.Resources.error_warning_line_24_g
        Me.Guna2ImageButton27.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton27.ImageRotate = 0!
        Me.Guna2ImageButton27.ImageSize = New System.Drawing.Size(16, 16)
        Me.Guna2ImageButton27.Location = New System.Drawing.Point(54, 6)
        Me.Guna2ImageButton27.Name = "Guna2ImageButton27"
        Me.Guna2ImageButton27.PressedState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Vertical
        Me.Guna2ImageButton27.PressedState.ImageRotate = 22.0!
        Me.Guna2ImageButton27.PressedState.ImageSize = New System.Drawing.Size(22, 22)
        Me.Guna2ImageButton27.Size = New System.Drawing.Size(18, 18)
        Me.Guna2ImageButton27.TabIndex = 11498
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2ImageButton27, "點擊説明")
        '
        'Guna2Separator2
        '
        Me.Guna2Transition1.SetDecoration(Me.Guna2Separator2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Separator2.Location = New System.Drawing.Point(13, 61)
        Me.Guna2Separator2.Name = "Guna2Separator2"
        Me.Guna2Separator2.Size = New System.Drawing.Size(1010, 10)
        Me.Guna2Separator2.TabIndex = 11276
        '
        'Guna2HtmlLabel8
        '
        Me.Guna2HtmlLabel8.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel8, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel8.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel8.IsSelectionEnabled = False
        Me.Guna2HtmlLabel8.Location = New System.Drawing.Point(18, 35)
        Me.Guna2HtmlLabel8.MaximumSize = New System.Drawing.Size(51, 18)
    End Sub


End Class

Partial Class CTTradingModule2
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTradingModule2))
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DataGridView_Settlement.Name = "DataGridView_Settlement"
        Me.DataGridView_Settlement.ReadOnly = True
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle31.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Settlement.RowHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.DataGridView_Settlement.RowHeadersVisible = False
        Me.DataGridView_Settlement.RowHeadersWidth = 26
        DataGridViewCellStyle32.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Settlement.RowsDefaultCellStyle = DataGridViewCellStyle32
        Me.DataGridView_Settlement.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Settlement.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Settlement.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DataGridView_Settlement.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Settlement.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView_Settlement.RowTemplate.Height = 26
        Me.DataGridView_Settlement.Size = New System.Drawing.Size(923, 378)
        Me.DataGridView_Settlement.TabIndex = 11256
        Me.DataGridView_Settlement.ThemeStyle.AlternatingRowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Settlement.ThemeStyle.AlternatingRowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Settlement.ThemeStyle.AlternatingRowsStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Settlement.ThemeStyle.AlternatingRowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_Settlement.ThemeStyle.AlternatingRowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.DataGridView_Settlement.ThemeStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Settlement.ThemeStyle.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Settlement.ThemeStyle.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.DataGridView_Settlement.ThemeStyle.HeaderStyle.BorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView_Settlement.ThemeStyle.HeaderStyle.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Settlement.ThemeStyle.HeaderStyle.ForeColor = System.Drawing.Color.White
        Me.DataGridView_Settlement.ThemeStyle.HeaderStyle.HeaightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView_Settlement.ThemeStyle.HeaderStyle.Height = 36
        Me.DataGridView_Settlement.ThemeStyle.ReadOnly = True
        Me.DataGridView_Settlement.ThemeStyle.RowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Settlement.ThemeStyle.RowsStyle.BorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView_Settlement.ThemeStyle.RowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Settlement.ThemeStyle.RowsStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridView_Settlement.ThemeStyle.RowsStyle.Height = 26
        Me.DataGridView_Settlement.ThemeStyle.RowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_Settlement.ThemeStyle.RowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.Column59.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column59.DataPropertyName = "No."
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column59.DefaultCellStyle = DataGridViewCellStyle33
        Me.Column59.FillWeight = 50.0!
        Me.Column59.HeaderText = "No."
        Me.Column59.MinimumWidth = 50
        Me.Column59.Name = "Column59"
        Me.Column59.ReadOnly = True
        Me.Column59.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column59.Width = 50
        Me.Column62.DataPropertyName = "劵商"
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column62.DefaultCellStyle = DataGridViewCellStyle34
        Me.Column62.HeaderText = "劵商"
        Me.Column62.Name = "Column62"
        Me.Column62.ReadOnly = True
        Me.Column62.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column62.Visible = False
        Me.DataGridViewTextBoxColumn47.DataPropertyName = "群組名稱"
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn47.DefaultCellStyle = DataGridViewCellStyle35
        Me.DataGridViewTextBoxColumn47.HeaderText = "群組名稱"
        Me.DataGridViewTextBoxColumn47.Name = "DataGridViewTextBoxColumn47"
        Me.DataGridViewTextBoxColumn47.ReadOnly = True
        Me.DataGridViewTextBoxColumn47.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn47.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column61.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column61.DataPropertyName = "最後交易日"
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column61.DefaultCellStyle = DataGridViewCellStyle36
        Me.Column61.FillWeight = 65.32512!
        Me.Column61.HeaderText = "最後交易日"
        Me.Column61.MinimumWidth = 60
        Me.Column61.Name = "Column61"
        Me.Column61.ReadOnly = True
        Me.Column61.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column60.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column60.DataPropertyName = "提前天數"
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column60.DefaultCellStyle = DataGridViewCellStyle37
        Me.Column60.FillWeight = 65.28077!
        Me.Column60.HeaderText = "提前天數"
        Me.Column60.MinimumWidth = 50
        Me.Column60.Name = "Column60"
        Me.Column60.ReadOnly = True
        Me.Column60.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn48.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn48.DataPropertyName = "換倉日期"
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle38.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn48.DefaultCellStyle = DataGridViewCellStyle38
        Me.DataGridViewTextBoxColumn48.FillWeight = 66.0056!
        Me.DataGridViewTextBoxColumn48.HeaderText = "換倉日期"
        Me.DataGridViewTextBoxColumn48.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn48.Name = "DataGridViewTextBoxColumn48"
        Me.DataGridViewTextBoxColumn48.ReadOnly = True
        Me.DataGridViewTextBoxColumn48.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn48.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn49.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn49.DataPropertyName = "換倉時間"
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle39.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle39.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn49.DefaultCellStyle = DataGridViewCellStyle39
        Me.DataGridViewTextBoxColumn49.FillWeight = 65.30299!
        Me.DataGridViewTextBoxColumn49.HeaderText = "換倉時間"
        Me.DataGridViewTextBoxColumn49.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn49.Name = "DataGridViewTextBoxColumn49"
        Me.DataGridViewTextBoxColumn49.ReadOnly = True
        Me.DataGridViewTextBoxColumn49.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn49.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn50.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn50.DataPropertyName = "合約月份"
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle40.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn50.DefaultCellStyle = DataGridViewCellStyle40
        Me.DataGridViewTextBoxColumn50.FillWeight = 66.02433!
        Me.DataGridViewTextBoxColumn50.HeaderText = "合約月份"
        Me.DataGridViewTextBoxColumn50.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn50.Name = "DataGridViewTextBoxColumn50"
        Me.DataGridViewTextBoxColumn50.ReadOnly = True
        Me.DataGridViewTextBoxColumn50.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn50.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn51.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn51.DataPropertyName = "交易代碼"
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle41.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle41.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn51.DefaultCellStyle = DataGridViewCellStyle41
        Me.DataGridViewTextBoxColumn51.FillWeight = 65.31841!
        Me.DataGridViewTextBoxColumn51.HeaderText = "交易代碼"
        Me.DataGridViewTextBoxColumn51.Name = "DataGridViewTextBoxColumn51"
        Me.DataGridViewTextBoxColumn51.ReadOnly = True
        Me.DataGridViewTextBoxColumn51.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn51.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column1.DataPropertyName = "寫入狀態"
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle42
        Me.Column1.FillWeight = 50.0!
        Me.Column1.HeaderText = "備註"
        Me.Column1.MinimumWidth = 62
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.DataGridViewCheckBoxColumn1.DataPropertyName = "市價轉倉Boolean"
        Me.DataGridViewCheckBoxColumn1.HeaderText = "市價轉倉Boolean"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.ReadOnly = True
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewCheckBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewCheckBoxColumn1.Visible = False
        Me.DataGridViewCheckBoxColumn2.DataPropertyName = "狀態Boolean"
        Me.DataGridViewCheckBoxColumn2.HeaderText = "狀態Boolean"
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.ReadOnly = True
        Me.DataGridViewCheckBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewCheckBoxColumn2.Visible = False
        Me.DataGridViewImageColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewImageColumn5.DataPropertyName = "市價轉倉Img"
        Me.DataGridViewImageColumn5.HeaderText = "市價轉倉"
        Me.DataGridViewImageColumn5.Name = "DataGridViewImageColumn5"
        Me.DataGridViewImageColumn5.ReadOnly = True
        Me.DataGridViewImageColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewImageColumn5.Width = 70
        Me.DataGridViewImageColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewImageColumn7.DataPropertyName = "編輯Img"
        Me.DataGridViewImageColumn7.HeaderText = "編輯"
        Me.DataGridViewImageColumn7.Image = My.Resources.Resources.file_edit_fill
        Me.DataGridViewImageColumn7.Name = "DataGridViewImageColumn7"
        Me.DataGridViewImageColumn7.ReadOnly = True
        Me.DataGridViewImageColumn7.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewImageColumn7.Width = 50
        Me.DataGridViewImageColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewImageColumn6.DataPropertyName = "刪除Img"
        Me.DataGridViewImageColumn6.HeaderText = "刪除"
        Me.DataGridViewImageColumn6.Image = My.Resources.Resources.delete_bin_fill_y
        Me.DataGridViewImageColumn6.Name = "DataGridViewImageColumn6"
        Me.DataGridViewImageColumn6.ReadOnly = True
        Me.DataGridViewImageColumn6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewImageColumn6.Width = 50
        Me.Column2.DataPropertyName = "DateCode"
        Me.Column2.HeaderText = "DateCode"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Visible = False
        Me.Guna2Panel46.BorderRadius = 6
        Me.Guna2Panel46.CustomizableEdges.BottomLeft = False
        Me.Guna2Panel46.CustomizableEdges.BottomRight = False
        Me.Guna2Panel46.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel46.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Guna2Panel46.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel46.Name = "Guna2Panel46"
        Me.Guna2Panel46.Size = New System.Drawing.Size(925, 36)
        Me.Guna2Panel46.TabIndex = 11257
        Me.Btn_FProduct_Settlement.BackColor = System.Drawing.Color.Transparent
        Me.Btn_FProduct_Settlement.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_FProduct_Settlement.BorderRadius = 6
        Me.Btn_FProduct_Settlement.BorderThickness = 1
        Me.Btn_FProduct_Settlement.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_FProduct_Settlement.Checked = True
        Me.Btn_FProduct_Settlement.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct_Settlement.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct_Settlement.CheckedState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FProduct_Settlement.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FProduct_Settlement.CheckedState.Image = My.Resources.Resources.checkbox_circle_fill_y
        Me.Btn_FProduct_Settlement.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_FProduct_Settlement.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FProduct_Settlement.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FProduct_Settlement.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct_Settlement.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct_Settlement.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_FProduct_Settlement.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct_Settlement.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct_Settlement.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FProduct_Settlement.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_FProduct_Settlement.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FProduct_Settlement.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_FProduct_Settlement.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct_Settlement.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct_Settlement.HoverState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FProduct_Settlement.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FProduct_Settlement.Image = My.Resources.Resources.checkbox_blank_circle_line_g
        Me.Btn_FProduct_Settlement.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_FProduct_Settlement.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_FProduct_Settlement.Location = New System.Drawing.Point(28, 43)
        Me.Btn_FProduct_Settlement.Name = "Btn_FProduct_Settlement"
        Me.Btn_FProduct_Settlement.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct_Settlement.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FProduct_Settlement.ShadowDecoration.Depth = 12
        Me.Btn_FProduct_Settlement.ShadowDecoration.Enabled = True
        Me.Btn_FProduct_Settlement.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Btn_FProduct_Settlement.Size = New System.Drawing.Size(452, 42)
        Me.Btn_FProduct_Settlement.TabIndex = 11493
        Me.Btn_FProduct_Settlement.Tag = "Disabled"
        Me.Btn_FProduct_Settlement.Text = "國内期貨提前幾天換倉："
        Me.Btn_FProduct_Settlement.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_UpdateSymbSettList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_UpdateSymbSettList.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_UpdateSymbSettList.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_UpdateSymbSettList.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_UpdateSymbSettList.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_UpdateSymbSettList.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_UpdateSymbSettList.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_UpdateSymbSettList.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_UpdateSymbSettList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_UpdateSymbSettList.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_UpdateSymbSettList.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_UpdateSymbSettList.HoverState.Image = My.Resources.Resources.refresh_line3
        Me.Btn_UpdateSymbSettList.Image = My.Resources.Resources.refresh_line
        Me.Btn_UpdateSymbSettList.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_UpdateSymbSettList.Location = New System.Drawing.Point(763, 7)
        Me.Btn_UpdateSymbSettList.Name = "Btn_UpdateSymbSettList"
        Me.Btn_UpdateSymbSettList.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_UpdateSymbSettList.Size = New System.Drawing.Size(197, 28)
        Me.Btn_UpdateSymbSettList.TabIndex = 11492
        Me.Btn_UpdateSymbSettList.Text = "重新建立換倉明細"
        Me.Btn_FFProduct_Settlement.BackColor = System.Drawing.Color.Transparent
        Me.Btn_FFProduct_Settlement.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_FFProduct_Settlement.BorderRadius = 6
        Me.Btn_FFProduct_Settlement.BorderThickness = 1
        Me.Btn_FFProduct_Settlement.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_FFProduct_Settlement.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct_Settlement.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct_Settlement.CheckedState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FFProduct_Settlement.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FFProduct_Settlement.CheckedState.Image = My.Resources.Resources.checkbox_circle_fill_y
        Me.Btn_FFProduct_Settlement.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_FFProduct_Settlement.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FFProduct_Settlement.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FFProduct_Settlement.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct_Settlement.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct_Settlement.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_FFProduct_Settlement.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct_Settlement.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct_Settlement.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FFProduct_Settlement.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_FFProduct_Settlement.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FFProduct_Settlement.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_FFProduct_Settlement.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct_Settlement.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct_Settlement.HoverState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FFProduct_Settlement.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FFProduct_Settlement.Image = My.Resources.Resources.checkbox_blank_circle_line_g
        Me.Btn_FFProduct_Settlement.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_FFProduct_Settlement.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_FFProduct_Settlement.Location = New System.Drawing.Point(500, 43)
        Me.Btn_FFProduct_Settlement.Name = "Btn_FFProduct_Settlement"
        Me.Btn_FFProduct_Settlement.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct_Settlement.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FFProduct_Settlement.ShadowDecoration.Depth = 12
        Me.Btn_FFProduct_Settlement.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Btn_FFProduct_Settlement.Size = New System.Drawing.Size(452, 42)
        Me.Btn_FFProduct_Settlement.TabIndex = 11484
        Me.Btn_FFProduct_Settlement.Tag = "Disabled"
        Me.Btn_FFProduct_Settlement.Text = "海外期貨提前幾天換倉："
        Me.Btn_FFProduct_Settlement.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Guna2HtmlLabel96.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel96.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel96.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Guna2HtmlLabel96.IsSelectionEnabled = False
        Me.Guna2HtmlLabel96.Location = New System.Drawing.Point(30, 9)
        Me.Guna2HtmlLabel96.Name = "Guna2HtmlLabel96"
        Me.Guna2HtmlLabel96.Size = New System.Drawing.Size(260, 21)
        Me.Guna2HtmlLabel96.TabIndex = 11472
        Me.Guna2HtmlLabel96.Text = "交易市場（" & Global.Microsoft.VisualBasic.ChrW(10) & "futures trading market）"
        Me.Guna2HtmlLabel96.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2Separator18.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Separator18.FillStyle = System.Drawing.Drawing2D.DashStyle.DashDotDot
        Me.Guna2Separator18.Location = New System.Drawing.Point(5, 101)
        Me.Guna2Separator18.Name = "Guna2Separator18"
        Me.Guna2Separator18.Size = New System.Drawing.Size(1010, 10)
        Me.Guna2Separator18.TabIndex = 11473
        Me.Btn_BackPage.FillColor = System.Drawing.Color.Transparent
        Me.Btn_BackPage.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_BackPage.ForeColor = System.Drawing.Color.White
        Me.Btn_BackPage.Image = CType(resources.GetObject("Btn_BackPage.Image"), System.Drawing.Image)
        Me.Btn_BackPage.Location = New System.Drawing.Point(12, 2)
        Me.Btn_BackPage.Name = "Btn_BackPage"
        Me.Btn_BackPage.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_BackPage.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0)
        Me.Btn_BackPage.Size = New System.Drawing.Size(42, 42)
        Me.Btn_BackPage.TabIndex = 848
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1036, 740)
        Me.Controls.Add(Me.Lab_StrategyGroupName)
        Me.Controls.Add(Me.Guna2Panel38)
        Me.Controls.Add(Me.CircleBtn_OrderSetup)
        Me.Controls.Add(Me.Btn_OrderSetup_Settlement)
        Me.Controls.Add(Me.Btn_OrderSetup_Qty)
        Me.Controls.Add(Me.Btn_OrderSetup_Type)
        Me.Controls.Add(Me.Btn_OrderSetup_Symb)
        Me.Controls.Add(Me.Guna2Panel36)
        Me.Controls.Add(Me.Btn_BackPage)
        Me.Controls.Add(Me.Label8)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximumSize = New System.Drawing.Size(1036, 740)
        Me.MinimumSize = New System.Drawing.Size(1036, 740)
        Me.Name = "CTTradingModule2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "交易模組"
        Me.TopMost = True
        Me.Guna2Panel38.ResumeLayout(False)
        Me.Guna2Panel36.ResumeLayout(False)
        Me.TabControl_OrderSetup.ResumeLayout(False)
        Me.下單商品設定.ResumeLayout(False)
        Me.Pan_SymbSetup.ResumeLayout(False)
        Me.Pan_SymbSetup.PerformLayout()
        Me.Guna2Panel43.ResumeLayout(False)
        Me.下單口數設定.ResumeLayout(False)
        Me.下單口數設定.PerformLayout()
        CType(Me.UpDown_Max, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDown_RatioLimitQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel44.ResumeLayout(False)
        CType(Me.UpDown_ratio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDown_RatioSTQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.下單方式設定.ResumeLayout(False)
        Me.下單方式設定.PerformLayout()
        CType(Me.UpDown_Sec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDown_Price, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel45.ResumeLayout(False)
        Me.下單換倉設定.ResumeLayout(False)
        Me.下單換倉設定.PerformLayout()
        CType(Me.UpDown_earlyDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel47.ResumeLayout(False)
        CType(Me.DataGridView_Settlement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_Settlement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

Namespace ZALREREXFoundation.OrderUI
Partial Class TransactionGridControl
    Inherits System.Windows.Forms.UserControl

    Private WithEvents DgvTransaction As System.Windows.Forms.DataGridView
    Private WithEvents ColMatchTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ColUniqueKey As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ColMatchQty As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ColMatchPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ColSide As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ColCommodity As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents ColLocalCreate As System.Windows.Forms.DataGridViewCheckBoxColumn
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DgvTransaction = New System.Windows.Forms.DataGridView()
        Me.ColMatchTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColUniqueKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMatchQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMatchPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSide = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCommodity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColLocalCreate = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.DgvTransaction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvTransaction
        '
        Me.DgvTransaction.AllowUserToAddRows = False
        Me.DgvTransaction.AllowUserToDeleteRows = False
        Me.DgvTransaction.AllowUserToOrderColumns = True
        Me.DgvTransaction.AllowUserToResizeRows = False
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DgvTransaction.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgvTransaction.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DgvTransaction.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvTransaction.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColMatchTime, Me.ColUniqueKey, Me.ColMatchQty, Me.ColMatchPrice, Me.ColSide, Me.ColCommodity, Me.ColLocalCreate})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgvTransaction.DefaultCellStyle = DataGridViewCellStyle11
        Me.DgvTransaction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvTransaction.Location = New System.Drawing.Point(0, 0)
        Me.DgvTransaction.Margin = New System.Windows.Forms.Padding(4)
        Me.DgvTransaction.MultiSelect = False
        Me.DgvTransaction.Name = "dgvTransaction"
        Me.DgvTransaction.ReadOnly = True
        Me.DgvTransaction.RowHeadersVisible = False
        Me.DgvTransaction.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DgvTransaction.RowsDefaultCellStyle = DataGridViewCellStyle12
        Me.DgvTransaction.RowTemplate.Height = 24
        Me.DgvTransaction.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvTransaction.Size = New System.Drawing.Size(843, 513)
        Me.DgvTransaction.TabIndex = 4
        Me.DgvTransaction.VirtualMode = True
        '
        'ColMatchTime
        '
        Me.ColMatchTime.DataPropertyName = "MatchTime"
        Me.ColMatchTime.FillWeight = 120.0!
        Me.ColMatchTime.HeaderText = "成交時間"
        Me.ColMatchTime.Name = "colMatchTime"
        Me.ColMatchTime.ReadOnly = True
        '
        'ColUniqueKey
        '
        Me.ColUniqueKey.DataPropertyName = "UniqueKey"
        Me.ColUniqueKey.FillWeight = 160.0!
        Me.ColUniqueKey.HeaderText = "市場成交序號"
        Me.ColUniqueKey.Name = "colUniqueKey"
        Me.ColUniqueKey.ReadOnly = True
        Me.ColUniqueKey.Width = 148
        '
        'ColMatchQty
        '
        Me.ColMatchQty.DataPropertyName = "MatchQty"
        Me.ColMatchQty.FillWeight = 120.0!
        Me.ColMatchQty.HeaderText = "成交股數"
        Me.ColMatchQty.Name = "colMatchQty"
        Me.ColMatchQty.ReadOnly = True
        Me.ColMatchQty.Width = 72
        '
        'ColMatchPrice
        '
        Me.ColMatchPrice.DataPropertyName = "MatchPrice"
        Me.ColMatchPrice.FillWeight = 120.0!
        Me.ColMatchPrice.HeaderText = "成交價"
        Me.ColMatchPrice.MaxInputLength = 32
        Me.ColMatchPrice.Name = "colMatchPrice"
        Me.ColMatchPrice.ReadOnly = True
        '
        'ColSide
        '
        Me.ColSide.DataPropertyName = "Side"
        Me.ColSide.FillWeight = 60.0!
        Me.ColSide.HeaderText = "買賣"
        Me.ColSide.Name = "colSide"
        Me.ColSide.ReadOnly = True
        Me.ColSide.Width = 48
        '
        'ColCommodity
        '
        Me.ColCommodity.DataPropertyName = "ShortID"
        Me.ColCommodity.HeaderText = "商品碼"
        Me.ColCommodity.Name = "colCommodity"
        Me.ColCommodity.ReadOnly = True
        '
        'ColLocalCreate
        '
        Me.ColLocalCreate.DataPropertyName = "IsLocalCreate"
        Me.ColLocalCreate.FillWeight = 80.0!
        Me.ColLocalCreate.HeaderText = "自行產生"
        Me.ColLocalCreate.Name = "colLocalCreate"
        Me.ColLocalCreate.ReadOnly = True
        Me.ColLocalCreate.Width = 72
        '
        'TransactionGridControl
        '
        Me.Controls.Add(Me.DgvTransaction)
        Me.Name = "TransactionGridControl"
        Me.Size = New System.Drawing.Size(843, 513)
        CType(Me.DgvTransaction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace

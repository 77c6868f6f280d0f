Namespace ZALREREXFoundation.OrderUI
Partial Class OrderGridControl

    Private WithEvents ScHistory As SplitContainer
    Private WithEvents VsbOrder As VScrollBar
    Private WithEvents PnlScroll As Panel
    Private WithEvents ScOrderGrid As SplitContainer
    Private WithEvents DgvOrder As DataGridView
    Private WithEvents ColBroker As DataGridViewTextBoxColumn
    Private WithEvents ColAccount As DataGridViewTextBoxColumn
    Private WithEvents ColOrderNo As DataGridViewTextBoxColumn
    Private WithEvents ColTransTime As DataGridViewTextBoxColumn
    Private WithEvents ColOrderStatus As DataGridViewTextBoxColumn
    Private WithEvents ColSide As DataGridViewTextBoxColumn
    Private WithEvents ColOrderKind As DataGridViewTextBoxColumn
    Private WithEvents ColOrderQty As DataGridViewTextBoxColumn
    Private WithEvents ColCancelQty As DataGridViewTextBoxColumn
    Private WithEvents ColLeaves As DataGridViewTextBoxColumn
    Private WithEvents ColMatchQty As DataGridViewTextBoxColumn
    Private WithEvents ColSymbol As DataGridViewTextBoxColumn
    Private WithEvents ColOrderType As DataGridViewTextBoxColumn
    Private WithEvents ColPrice As DataGridViewTextBoxColumn
    Private WithEvents ColOrderCondition As DataGridViewTextBoxColumn
    Private WithEvents ColDayTrade As DataGridViewTextBoxColumn
    Private WithEvents ColEffect As DataGridViewTextBoxColumn
    Private WithEvents ColMessage As DataGridViewTextBoxColumn
    Private WithEvents ColUserDefine As DataGridViewTextBoxColumn
    Private WithEvents ColOrderID As DataGridViewTextBoxColumn
    Private WithEvents ColSegment As DataGridViewTextBoxColumn
    Private WithEvents ColOrderSource As DataGridViewTextBoxColumn
    Private WithEvents ColOrderIP As DataGridViewTextBoxColumn
    Private WithEvents PnlOrderTop As Panel

    Private Sub InitializeComponent()
        Dim dataGridViewCellStyle1 As New DataGridViewCellStyle()
        Dim dataGridViewCellStyle2 As New DataGridViewCellStyle()
        Dim dataGridViewCellStyle3 As New DataGridViewCellStyle()
        Dim dataGridViewCellStyle4 As New DataGridViewCellStyle()
        Me.ScHistory = New SplitContainer()
        Me.VsbOrder = New VScrollBar()
        Me.PnlScroll = New Panel()
        Me.ScOrderGrid = New SplitContainer()
        Me.DgvOrder = New DataGridView()
        Me.ColBroker = New DataGridViewTextBoxColumn()
        Me.ColAccount = New DataGridViewTextBoxColumn()
        Me.ColOrderNo = New DataGridViewTextBoxColumn()
        Me.ColTransTime = New DataGridViewTextBoxColumn()
        Me.ColOrderStatus = New DataGridViewTextBoxColumn()
        Me.ColSide = New DataGridViewTextBoxColumn()
        Me.ColOrderKind = New DataGridViewTextBoxColumn()
        Me.ColOrderQty = New DataGridViewTextBoxColumn()
        Me.ColCancelQty = New DataGridViewTextBoxColumn()
        Me.ColLeaves = New DataGridViewTextBoxColumn()
        Me.ColMatchQty = New DataGridViewTextBoxColumn()
        Me.ColSymbol = New DataGridViewTextBoxColumn()
        Me.ColOrderType = New DataGridViewTextBoxColumn()
        Me.ColPrice = New DataGridViewTextBoxColumn()
        Me.ColOrderCondition = New DataGridViewTextBoxColumn()
        Me.ColDayTrade = New DataGridViewTextBoxColumn()
        Me.ColEffect = New DataGridViewTextBoxColumn()
        Me.ColMessage = New DataGridViewTextBoxColumn()
        Me.ColUserDefine = New DataGridViewTextBoxColumn()
        Me.ColOrderID = New DataGridViewTextBoxColumn()
        Me.ColSegment = New DataGridViewTextBoxColumn()
        Me.ColOrderSource = New DataGridViewTextBoxColumn()
        Me.ColOrderIP = New DataGridViewTextBoxColumn()
        Me.PnlOrderTop = New Panel()
        CType(Me.ScHistory, ComponentModel.ISupportInitialize).BeginInit()
        Me.ScHistory.SuspendLayout()
        Me.PnlScroll.SuspendLayout()
        CType(Me.ScOrderGrid, ComponentModel.ISupportInitialize).BeginInit()
        Me.ScOrderGrid.Panel1.SuspendLayout()
        Me.ScOrderGrid.Panel2.SuspendLayout()
        Me.ScOrderGrid.SuspendLayout()
        CType(Me.DgvOrder, ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        ' 
        ' scHistory
        ' 
        Me.ScHistory.Dock = DockStyle.Fill
        Me.ScHistory.Location = New Point(0, 0)
        Me.ScHistory.Name = "scHistory"
        Me.ScHistory.Size = New Size(1029, 176)
        Me.ScHistory.SplitterDistance = 676
        Me.ScHistory.TabIndex = 1
        ' 
        ' vsbOrder
        ' 
        Me.VsbOrder.Dock = DockStyle.Fill
        Me.VsbOrder.Location = New Point(0, 0)
        Me.VsbOrder.Name = "vsbOrder"
        Me.VsbOrder.Size = New Size(20, 334)
        Me.VsbOrder.TabIndex = 0
        ' 
        ' pnlScroll
        ' 
        Me.PnlScroll.Controls.Add(Me.VsbOrder)
        Me.PnlScroll.Dock = DockStyle.Right
        Me.PnlScroll.Location = New Point(1009, 26)
        Me.PnlScroll.Name = "pnlScroll"
        Me.PnlScroll.Size = New Size(20, 334)
        Me.PnlScroll.TabIndex = 4
        Me.PnlScroll.Visible = False
        ' 
        ' scOrderGrid
        ' 
        Me.ScOrderGrid.Dock = DockStyle.Fill
        Me.ScOrderGrid.Location = New Point(0, 0)
        Me.ScOrderGrid.Name = "scOrderGrid"
        Me.ScOrderGrid.Orientation = Orientation.Horizontal
        ' 
        ' scOrderGrid.Panel1
        ' 
        Me.ScOrderGrid.Panel1.Controls.Add(Me.DgvOrder)
        Me.ScOrderGrid.Panel1.Controls.Add(Me.PnlScroll)
        Me.ScOrderGrid.Panel1.Controls.Add(Me.PnlOrderTop)
        ' 
        ' scOrderGrid.Panel2
        ' 
        Me.ScOrderGrid.Panel2.Controls.Add(Me.ScHistory)
        Me.ScOrderGrid.Size = New Size(1029, 540)
        Me.ScOrderGrid.SplitterDistance = 360
        Me.ScOrderGrid.TabIndex = 4
        ' 
        ' dgvOrder
        ' 
        Me.DgvOrder.AllowUserToAddRows = False
        Me.DgvOrder.AllowUserToDeleteRows = False
        Me.DgvOrder.AllowUserToOrderColumns = True
        Me.DgvOrder.AllowUserToResizeRows = False
        dataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle1.BackColor = Color.FromArgb(224, 224, 224)
        Me.DgvOrder.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1
        dataGridViewCellStyle2.Alignment = DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle2.BackColor = SystemColors.Control
        dataGridViewCellStyle2.Font = New Font("微軟正黑體", 9.0F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        dataGridViewCellStyle2.ForeColor = SystemColors.WindowText
        dataGridViewCellStyle2.SelectionBackColor = SystemColors.Highlight
        dataGridViewCellStyle2.SelectionForeColor = SystemColors.HighlightText
        dataGridViewCellStyle2.WrapMode = DataGridViewTriState.[False]
        Me.DgvOrder.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2
        Me.DgvOrder.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvOrder.Columns.AddRange(New DataGridViewColumn() {Me.ColBroker, Me.ColAccount, Me.ColOrderNo, Me.ColTransTime, Me.ColOrderStatus, Me.ColSide, Me.ColOrderKind, Me.ColOrderQty, Me.ColCancelQty, Me.ColLeaves, Me.ColMatchQty, Me.ColSymbol, Me.ColOrderType, Me.ColPrice, Me.ColOrderCondition, Me.ColDayTrade, Me.ColEffect, Me.ColMessage, Me.ColUserDefine, Me.ColOrderID, Me.ColSegment, Me.ColOrderSource, Me.ColOrderIP})
        dataGridViewCellStyle3.Alignment = DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle3.BackColor = SystemColors.Window
        dataGridViewCellStyle3.Font = New Font("微軟正黑體", 9.0F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        dataGridViewCellStyle3.ForeColor = SystemColors.ControlText
        dataGridViewCellStyle3.SelectionBackColor = SystemColors.Highlight
        dataGridViewCellStyle3.SelectionForeColor = SystemColors.HighlightText
        dataGridViewCellStyle3.WrapMode = DataGridViewTriState.[False]
        Me.DgvOrder.DefaultCellStyle = dataGridViewCellStyle3
        Me.DgvOrder.Dock = DockStyle.Fill
        Me.DgvOrder.Location = New Point(0, 26)
        Me.DgvOrder.Margin = New Padding(4)
        Me.DgvOrder.MultiSelect = False
        Me.DgvOrder.Name = "dgvOrder"
        Me.DgvOrder.ReadOnly = True
        Me.DgvOrder.RowHeadersVisible = False
        Me.DgvOrder.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dataGridViewCellStyle4.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.DgvOrder.RowsDefaultCellStyle = dataGridViewCellStyle4
        Me.DgvOrder.RowTemplate.Height = 24
        Me.DgvOrder.ScrollBars = ScrollBars.Horizontal
        Me.DgvOrder.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DgvOrder.Size = New Size(1009, 334)
        Me.DgvOrder.TabIndex = 2
        Me.DgvOrder.VirtualMode = True
        ' 
        ' colBroker
        ' 
        Me.ColBroker.DataPropertyName = "Broker"
        Me.ColBroker.FillWeight = 80.0F
        Me.ColBroker.HeaderText = "分公司"
        Me.ColBroker.Name = "colBroker"
        Me.ColBroker.ReadOnly = True
        Me.ColBroker.Width = 60
        ' 
        ' colAccount
        ' 
        Me.ColAccount.DataPropertyName = "IvacNo"
        Me.ColAccount.HeaderText = "客戶帳號"
        Me.ColAccount.Name = "colAccount"
        Me.ColAccount.ReadOnly = True
        Me.ColAccount.Width = 78
        ' 
        ' colOrderNo
        ' 
        Me.ColOrderNo.DataPropertyName = "OrdNo"
        Me.ColOrderNo.HeaderText = "委託書號"
        Me.ColOrderNo.Name = "colOrderNo"
        Me.ColOrderNo.ReadOnly = True
        Me.ColOrderNo.Width = 78
        ' 
        ' colTransTime
        ' 
        Me.ColTransTime.DataPropertyName = "TransTime"
        Me.ColTransTime.HeaderText = "委託時間"
        Me.ColTransTime.Name = "colTransTime"
        Me.ColTransTime.ReadOnly = True
        Me.ColTransTime.Width = 90
        ' 
        ' colOrderStatus
        ' 
        Me.ColOrderStatus.DataPropertyName = "OrderStatus"
        Me.ColOrderStatus.HeaderText = "委託狀態"
        Me.ColOrderStatus.Name = "colOrderStatus"
        Me.ColOrderStatus.ReadOnly = True
        ' 
        ' colSide
        ' 
        Me.ColSide.DataPropertyName = "Side"
        Me.ColSide.HeaderText = "買/賣"
        Me.ColSide.Name = "colSide"
        Me.ColSide.ReadOnly = True
        Me.ColSide.Width = 57
        ' 
        ' colOrderKind
        ' 
        Me.ColOrderKind.DataPropertyName = "OrderKind"
        Me.ColOrderKind.HeaderText = "委託類別"
        Me.ColOrderKind.Name = "colOrderKind"
        Me.ColOrderKind.ReadOnly = True
        Me.ColOrderKind.Width = 78
        ' 
        ' colOrderQty
        ' 
        Me.ColOrderQty.DataPropertyName = "QtyString"
        Me.ColOrderQty.HeaderText = "委託股數"
        Me.ColOrderQty.Name = "colOrderQty"
        Me.ColOrderQty.ReadOnly = True
        Me.ColOrderQty.Width = 78
        ' 
        ' colCancelQty
        ' 
        Me.ColCancelQty.DataPropertyName = "CancelQtyString"
        Me.ColCancelQty.HeaderText = "已刪股數"
        Me.ColCancelQty.Name = "colCancelQty"
        Me.ColCancelQty.ReadOnly = True
        Me.ColCancelQty.Width = 78
        ' 
        ' colLeaves
        ' 
        Me.ColLeaves.DataPropertyName = "LeavesQtyString"
        Me.ColLeaves.HeaderText = "剩餘股數"
        Me.ColLeaves.Name = "colLeaves"
        Me.ColLeaves.ReadOnly = True
        Me.ColLeaves.Width = 78
        ' 
        ' colMatchQty
        ' 
        Me.ColMatchQty.DataPropertyName = "CumQtyString"
        Me.ColMatchQty.HeaderText = "成交股數"
        Me.ColMatchQty.Name = "colMatchQty"
        Me.ColMatchQty.ReadOnly = True
        Me.ColMatchQty.Width = 78
        ' 
        ' colSymbol
        ' 
        Me.ColSymbol.DataPropertyName = "Symbol"
        Me.ColSymbol.FillWeight = 120.0F
        Me.ColSymbol.HeaderText = "商品代號"
        Me.ColSymbol.Name = "colSymbol"
        Me.ColSymbol.ReadOnly = True
        Me.ColSymbol.Width = 120
        ' 
        ' colOrderType
        ' 
        Me.ColOrderType.DataPropertyName = "OrderType"
        Me.ColOrderType.HeaderText = "價格類別"
        Me.ColOrderType.Name = "colOrderType"
        Me.ColOrderType.ReadOnly = True
        ' 
        ' colPrice
        ' 
        Me.ColPrice.DataPropertyName = "PriceString"
        Me.ColPrice.HeaderText = "委託價"
        Me.ColPrice.Name = "colPrice"
        Me.ColPrice.ReadOnly = True
        Me.ColPrice.Width = 66
        ' 
        ' colOrderCondition
        ' 
        Me.ColOrderCondition.DataPropertyName = "Condition"
        Me.ColOrderCondition.HeaderText = "委託條件"
        Me.ColOrderCondition.Name = "colOrderCondition"
        Me.ColOrderCondition.ReadOnly = True
        Me.ColOrderCondition.Width = 66
        ' 
        ' colDayTrade
        ' 
        Me.ColDayTrade.DataPropertyName = "DayTrade"
        Me.ColDayTrade.HeaderText = "當沖"
        Me.ColDayTrade.Name = "colDayTrade"
        Me.ColDayTrade.ReadOnly = True
        Me.ColDayTrade.Width = 54
        ' 
        ' colEffect
        ' 
        Me.ColEffect.DataPropertyName = "PositionEffectStr"
        Me.ColEffect.HeaderText = "開平倉"
        Me.ColEffect.Name = "colEffect"
        Me.ColEffect.ReadOnly = True
        Me.ColEffect.Width = 66
        ' 
        ' colMessage
        ' 
        Me.ColMessage.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.ColMessage.DataPropertyName = "Message"
        Me.ColMessage.FillWeight = 132.0F
        Me.ColMessage.HeaderText = "訊息"
        Me.ColMessage.MinimumWidth = 72
        Me.ColMessage.Name = "colMessage"
        Me.ColMessage.ReadOnly = True
        ' 
        ' colUserDefine
        ' 
        Me.ColUserDefine.DataPropertyName = "UserDefine"
        Me.ColUserDefine.HeaderText = "使用者定義"
        Me.ColUserDefine.Name = "colUserDefine"
        Me.ColUserDefine.ReadOnly = True
        ' 
        ' colOrderID
        ' 
        Me.ColOrderID.DataPropertyName = "OrderID"
        Me.ColOrderID.HeaderText = "網路單號"
        Me.ColOrderID.Name = "colOrderID"
        Me.ColOrderID.ReadOnly = True
        Me.ColOrderID.Width = 78
        ' 
        ' colSegment
        ' 
        Me.ColSegment.DataPropertyName = "Segment"
        Me.ColSegment.HeaderText = "交易時段"
        Me.ColSegment.Name = "colSegment"
        Me.ColSegment.ReadOnly = True
        Me.ColSegment.Width = 72
        ' 
        ' colOrderSource
        ' 
        Me.ColOrderSource.DataPropertyName = "OrderSourceUI"
        Me.ColOrderSource.HeaderText = "下單來源別"
        Me.ColOrderSource.Name = "colOrderSource"
        Me.ColOrderSource.ReadOnly = True
        Me.ColOrderSource.Width = 72
        ' 
        ' colOrderIP
        ' 
        Me.ColOrderIP.DataPropertyName = "OrderIP"
        Me.ColOrderIP.HeaderText = "客戶IP"
        Me.ColOrderIP.Name = "colOrderIP"
        Me.ColOrderIP.ReadOnly = True
        ' 
        ' pnlOrderTop
        ' 
        Me.PnlOrderTop.Dock = DockStyle.Top
        Me.PnlOrderTop.Location = New Point(0, 0)
        Me.PnlOrderTop.Name = "pnlOrderTop"
        Me.PnlOrderTop.Size = New Size(1029, 26)
        Me.PnlOrderTop.TabIndex = 3
        ' 
        ' OrderGridControl
        ' 
        Me.Controls.Add(Me.ScOrderGrid)
        Me.Name = "OrderGridControl"
        Me.Size = New Size(1029, 540)
        CType(Me.ScHistory, ComponentModel.ISupportInitialize).EndInit()
        Me.ScHistory.ResumeLayout(False)
        Me.PnlScroll.ResumeLayout(False)
        Me.ScOrderGrid.Panel1.ResumeLayout(False)
        Me.ScOrderGrid.Panel2.ResumeLayout(False)
        CType(Me.ScOrderGrid, ComponentModel.ISupportInitialize).EndInit()
        Me.ScOrderGrid.ResumeLayout(False)
        CType(Me.DgvOrder, ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace

Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        Me.Lab_StopLossMoney_USD.Location = New System.Drawing.Point(93, 311)
        Me.Lab_StopLossMoney_USD.Name = "Lab_StopLossMoney_USD"
        Me.Lab_StopLossMoney_USD.Size = New System.Drawing.Size(138, 18)
        Me.Lab_StopLossMoney_USD.TabIndex = 11306
        Me.Lab_StopLossMoney_USD.Text = "停用"
        Me.Lab_StopLossMoney_USD.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Lab_StopLossMoney_USD.Visible = False
        Me.Tag_StopLoss_USD.AutoSize = False
        Me.Tag_StopLoss_USD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Tag_StopLoss_USD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Tag_StopLoss_USD.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Tag_StopLoss_USD.ForeColor = System.Drawing.Color.Black
        Me.Tag_StopLoss_USD.IsSelectionEnabled = False
        Me.Tag_StopLoss_USD.Location = New System.Drawing.Point(16, 310)
        Me.Tag_StopLoss_USD.Name = "Tag_StopLoss_USD"
        Me.Tag_StopLoss_USD.Size = New System.Drawing.Size(74, 19)
        Me.Tag_StopLoss_USD.TabIndex = 11305
        Me.Tag_StopLoss_USD.Text = "預估停損 :"
        Me.Tag_StopLoss_USD.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Tag_StopLoss_USD.Visible = False
        Me.Lab_StopWinMoney_USD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_StopWinMoney_USD.AutoSize = False
        Me.Lab_StopWinMoney_USD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_StopWinMoney_USD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_StopWinMoney_USD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_StopWinMoney_USD.ForeColor = System.Drawing.Color.Black
        Me.Lab_StopWinMoney_USD.IsSelectionEnabled = False
        Me.Lab_StopWinMoney_USD.Location = New System.Drawing.Point(93, 285)
        Me.Lab_StopWinMoney_USD.Name = "Lab_StopWinMoney_USD"
        Me.Lab_StopWinMoney_USD.Size = New System.Drawing.Size(138, 18)
        Me.Lab_StopWinMoney_USD.TabIndex = 11304
        Me.Lab_StopWinMoney_USD.Text = "停用"
        Me.Lab_StopWinMoney_USD.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Lab_StopWinMoney_USD.Visible = False
        Me.Tag_StopWin_USD.AutoSize = False
        Me.Tag_StopWin_USD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Tag_StopWin_USD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Tag_StopWin_USD.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Tag_StopWin_USD.ForeColor = System.Drawing.Color.Black
        Me.Tag_StopWin_USD.IsSelectionEnabled = False
        Me.Tag_StopWin_USD.Location = New System.Drawing.Point(16, 285)
        Me.Tag_StopWin_USD.Name = "Tag_StopWin_USD"
        Me.Tag_StopWin_USD.Size = New System.Drawing.Size(74, 19)
        Me.Tag_StopWin_USD.TabIndex = 11303
        Me.Tag_StopWin_USD.Text = "停利金額 :"
        Me.Tag_StopWin_USD.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Tag_StopWin_USD.Visible = False
        Me.Lab_Acc_SumProfit_USD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_Acc_SumProfit_USD.AutoSize = False
        Me.Lab_Acc_SumProfit_USD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_Acc_SumProfit_USD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Acc_SumProfit_USD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Acc_SumProfit_USD.ForeColor = System.Drawing.Color.Black
        Me.Lab_Acc_SumProfit_USD.IsSelectionEnabled = False
        Me.Lab_Acc_SumProfit_USD.Location = New System.Drawing.Point(93, 261)
        Me.Lab_Acc_SumProfit_USD.Name = "Lab_Acc_SumProfit_USD"
        Me.Lab_Acc_SumProfit_USD.Size = New System.Drawing.Size(138, 18)
        Me.Lab_Acc_SumProfit_USD.TabIndex = 11302
        Me.Lab_Acc_SumProfit_USD.Text = "0"
        Me.Lab_Acc_SumProfit_USD.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Lab_Acc_SumProfit_USD.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Lab_Acc_SumProfit_USD, "非即時訊息，詳情請至劵商平台查詢")
        Me.Guna2HtmlLabel47.AutoSize = False
        Me.Guna2HtmlLabel47.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel47, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel47.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel47.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel47.IsSelectionEnabled = False
        Me.Guna2HtmlLabel47.Location = New System.Drawing.Point(16, 260)
        Me.Guna2HtmlLabel47.Name = "Guna2HtmlLabel47"
        Me.Guna2HtmlLabel47.Size = New System.Drawing.Size(74, 19)
        Me.Guna2HtmlLabel47.TabIndex = 11301
        Me.Guna2HtmlLabel47.Text = "累計盈虧 :"
        Me.Guna2HtmlLabel47.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2HtmlLabel47, "非即時訊息，詳情請至劵商平台查詢")
        Me.Lab_Acc_Profit_USD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_Acc_Profit_USD.AutoSize = False
        Me.Lab_Acc_Profit_USD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_Acc_Profit_USD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Acc_Profit_USD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Acc_Profit_USD.ForeColor = System.Drawing.Color.Black
        Me.Lab_Acc_Profit_USD.IsSelectionEnabled = False
        Me.Lab_Acc_Profit_USD.Location = New System.Drawing.Point(93, 236)
        Me.Lab_Acc_Profit_USD.Name = "Lab_Acc_Profit_USD"
        Me.Lab_Acc_Profit_USD.Size = New System.Drawing.Size(138, 18)
        Me.Lab_Acc_Profit_USD.TabIndex = 11300
        Me.Lab_Acc_Profit_USD.Text = "0"
        Me.Lab_Acc_Profit_USD.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Lab_Acc_Profit_USD.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Lab_Acc_Profit_USD, "非即時訊息，詳情請至劵商平台查詢")
        Me.Lab_Acc_Money_USD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_Acc_Money_USD.AutoSize = False
        Me.Lab_Acc_Money_USD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_Acc_Money_USD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Acc_Money_USD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Acc_Money_USD.ForeColor = System.Drawing.Color.Black
        Me.Lab_Acc_Money_USD.IsSelectionEnabled = False
        Me.Lab_Acc_Money_USD.Location = New System.Drawing.Point(93, 210)
        Me.Lab_Acc_Money_USD.Name = "Lab_Acc_Money_USD"
        Me.Lab_Acc_Money_USD.Size = New System.Drawing.Size(138, 18)
        Me.Lab_Acc_Money_USD.TabIndex = 11299
        Me.Lab_Acc_Money_USD.Text = "0"
        Me.Lab_Acc_Money_USD.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Lab_Acc_Money_USD.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Lab_Acc_Money_USD, "非即時訊息，詳情請至劵商平台查詢")
        Me.Guna2HtmlLabel52.AutoSize = False
        Me.Guna2HtmlLabel52.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel52, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel52.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel52.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel52.IsSelectionEnabled = False
        Me.Guna2HtmlLabel52.Location = New System.Drawing.Point(16, 210)
        Me.Guna2HtmlLabel52.Name = "Guna2HtmlLabel52"
        Me.Guna2HtmlLabel52.Size = New System.Drawing.Size(74, 19)
        Me.Guna2HtmlLabel52.TabIndex = 11297
        Me.Guna2HtmlLabel52.Text = "權益總數 :"
        Me.Guna2HtmlLabel52.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2HtmlLabel52, "非即時訊息，詳情請至劵商平台查詢")
        Me.Guna2HtmlLabel83.AutoSize = False
        Me.Guna2HtmlLabel83.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel83, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel83.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel83.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel83.IsSelectionEnabled = False
        Me.Guna2HtmlLabel83.Location = New System.Drawing.Point(16, 235)
        Me.Guna2HtmlLabel83.Name = "Guna2HtmlLabel83"
        Me.Guna2HtmlLabel83.Size = New System.Drawing.Size(74, 19)
        Me.Guna2HtmlLabel83.TabIndex = 11298
        Me.Guna2HtmlLabel83.Text = "未平損益 :"
        Me.Guna2HtmlLabel83.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2HtmlLabel83, "非即時訊息，詳情請至劵商平台查詢")
        Me.Lab_StopLossMoney_TWD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_StopLossMoney_TWD.AutoSize = False
        Me.Lab_StopLossMoney_TWD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_StopLossMoney_TWD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_StopLossMoney_TWD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_StopLossMoney_TWD.ForeColor = System.Drawing.Color.Black
        Me.Lab_StopLossMoney_TWD.IsSelectionEnabled = False
        Me.Lab_StopLossMoney_TWD.Location = New System.Drawing.Point(93, 144)
        Me.Lab_StopLossMoney_TWD.Name = "Lab_StopLossMoney_TWD"
        Me.Lab_StopLossMoney_TWD.Size = New System.Drawing.Size(138, 18)
        Me.Lab_StopLossMoney_TWD.TabIndex = 11296
        Me.Lab_StopLossMoney_TWD.Text = "停用"
        Me.Lab_StopLossMoney_TWD.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Lab_StopLossMoney_TWD.Visible = False
        Me.Tag_StopLoss_TWD.AutoSize = False
        Me.Tag_StopLoss_TWD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Tag_StopLoss_TWD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Tag_StopLoss_TWD.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Tag_StopLoss_TWD.ForeColor = System.Drawing.Color.Black
        Me.Tag_StopLoss_TWD.IsSelectionEnabled = False
        Me.Tag_StopLoss_TWD.Location = New System.Drawing.Point(17, 143)
        Me.Tag_StopLoss_TWD.Name = "Tag_StopLoss_TWD"
        Me.Tag_StopLoss_TWD.Size = New System.Drawing.Size(74, 19)
        Me.Tag_StopLoss_TWD.TabIndex = 11295
        Me.Tag_StopLoss_TWD.Text = "預估停損 :"
        Me.Tag_StopLoss_TWD.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Tag_StopLoss_TWD.Visible = False
        Me.Lab_StopWinMoney_TWD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_StopWinMoney_TWD.AutoSize = False
        Me.Lab_StopWinMoney_TWD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_StopWinMoney_TWD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_StopWinMoney_TWD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_StopWinMoney_TWD.ForeColor = System.Drawing.Color.Black
        Me.Lab_StopWinMoney_TWD.IsSelectionEnabled = False
        Me.Lab_StopWinMoney_TWD.Location = New System.Drawing.Point(93, 118)
        Me.Lab_StopWinMoney_TWD.Name = "Lab_StopWinMoney_TWD"
        Me.Lab_StopWinMoney_TWD.Size = New System.Drawing.Size(138, 18)
        Me.Lab_StopWinMoney_TWD.TabIndex = 11294
        Me.Lab_StopWinMoney_TWD.Text = "停用"
        Me.Lab_StopWinMoney_TWD.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Lab_StopWinMoney_TWD.Visible = False
        Me.Tag_StopWin_TWD.AutoSize = False
        Me.Tag_StopWin_TWD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Tag_StopWin_TWD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Tag_StopWin_TWD.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Tag_StopWin_TWD.ForeColor = System.Drawing.Color.Black
        Me.Tag_StopWin_TWD.IsSelectionEnabled = False
        Me.Tag_StopWin_TWD.Location = New System.Drawing.Point(17, 118)
        Me.Tag_StopWin_TWD.Name = "Tag_StopWin_TWD"
        Me.Tag_StopWin_TWD.Size = New System.Drawing.Size(74, 19)
        Me.Tag_StopWin_TWD.TabIndex = 11293
        Me.Tag_StopWin_TWD.Text = "停利金額 :"
        Me.Tag_StopWin_TWD.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Tag_StopWin_TWD.Visible = False
        Me.Lab_Acc_SumProfit_NTD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_Acc_SumProfit_NTD.AutoSize = False
        Me.Lab_Acc_SumProfit_NTD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_Acc_SumProfit_NTD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Acc_SumProfit_NTD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Acc_SumProfit_NTD.ForeColor = System.Drawing.Color.Black
        Me.Lab_Acc_SumProfit_NTD.IsSelectionEnabled = False
        Me.Lab_Acc_SumProfit_NTD.Location = New System.Drawing.Point(93, 94)
        Me.Lab_Acc_SumProfit_NTD.Name = "Lab_Acc_SumProfit_NTD"
        Me.Lab_Acc_SumProfit_NTD.Size = New System.Drawing.Size(138, 18)
        Me.Lab_Acc_SumProfit_NTD.TabIndex = 11292
        Me.Lab_Acc_SumProfit_NTD.Text = "0"
        Me.Lab_Acc_SumProfit_NTD.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Lab_Acc_SumProfit_NTD.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Lab_Acc_SumProfit_NTD, "非即時訊息，詳情請至劵商平台查詢")
        Me.Guna2HtmlLabel15.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel15, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel15.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel15.IsSelectionEnabled = False
        Me.Guna2HtmlLabel15.Location = New System.Drawing.Point(17, 186)
        Me.Guna2HtmlLabel15.Name = "Guna2HtmlLabel15"
        Me.Guna2HtmlLabel15.Size = New System.Drawing.Size(27, 18)
        Me.Guna2HtmlLabel15.TabIndex = 11291
        Me.Guna2HtmlLabel15.Text = "外幣"
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2HtmlLabel15, "美金、日圓、港幣.等外幣約當台幣之總和")
        Me.Guna2Transition1.SetDecoration(Me.Guna2Separator5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Separator5.Location = New System.Drawing.Point(10, 170)
        Me.Guna2Separator5.Name = "Guna2Separator5"
        Me.Guna2Separator5.Size = New System.Drawing.Size(232, 10)
        Me.Guna2Separator5.TabIndex = 11282
        Me.Guna2Separator5.UseTransparentBackground = True
        Me.Guna2HtmlLabel23.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel23, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel23.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel23.IsSelectionEnabled = False
        Me.Guna2HtmlLabel23.Location = New System.Drawing.Point(17, 19)
        Me.Guna2HtmlLabel23.Name = "Guna2HtmlLabel23"
        Me.Guna2HtmlLabel23.Size = New System.Drawing.Size(27, 18)
        Me.Guna2HtmlLabel23.TabIndex = 11281
        Me.Guna2HtmlLabel23.Text = "台幣"
        Me.Guna2HtmlLabel17.AutoSize = False
        Me.Guna2HtmlLabel17.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel17, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel17.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel17.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel17.IsSelectionEnabled = False
        Me.Guna2HtmlLabel17.Location = New System.Drawing.Point(17, 93)
        Me.Guna2HtmlLabel17.Name = "Guna2HtmlLabel17"
        Me.Guna2HtmlLabel17.Size = New System.Drawing.Size(74, 19)
        Me.Guna2HtmlLabel17.TabIndex = 11273
        Me.Guna2HtmlLabel17.Text = "累計盈虧 :"
        Me.Guna2HtmlLabel17.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2HtmlLabel17, "非即時訊息，詳情請至劵商平台查詢")
        Me.Lab_Acc_Profit_NTD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_Acc_Profit_NTD.AutoSize = False
        Me.Lab_Acc_Profit_NTD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_Acc_Profit_NTD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Acc_Profit_NTD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Acc_Profit_NTD.ForeColor = System.Drawing.Color.Black
        Me.Lab_Acc_Profit_NTD.IsSelectionEnabled = False
        Me.Lab_Acc_Profit_NTD.Location = New System.Drawing.Point(93, 69)
        Me.Lab_Acc_Profit_NTD.Name = "Lab_Acc_Profit_NTD"
        Me.Lab_Acc_Profit_NTD.Size = New System.Drawing.Size(138, 18)
        Me.Lab_Acc_Profit_NTD.TabIndex = 11272
        Me.Lab_Acc_Profit_NTD.Text = "0"
        Me.Lab_Acc_Profit_NTD.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Lab_Acc_Profit_NTD.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Lab_Acc_Profit_NTD, "非即時訊息，詳情請至劵商平台查詢")
        Me.Lab_Acc_Money_NTD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lab_Acc_Money_NTD.AutoSize = False
        Me.Lab_Acc_Money_NTD.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_Acc_Money_NTD, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Acc_Money_NTD.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Acc_Money_NTD.ForeColor = System.Drawing.Color.Black
        Me.Lab_Acc_Money_NTD.IsSelectionEnabled = False
        Me.Lab_Acc_Money_NTD.Location = New System.Drawing.Point(93, 43)
        Me.Lab_Acc_Money_NTD.Name = "Lab_Acc_Money_NTD"
        Me.Lab_Acc_Money_NTD.Size = New System.Drawing.Size(138, 18)
        Me.Lab_Acc_Money_NTD.TabIndex = 11271
        Me.Lab_Acc_Money_NTD.Text = "0"
        Me.Lab_Acc_Money_NTD.TextAlignment = System.Drawing.ContentAlignment.TopRight
        Me.Lab_Acc_Money_NTD.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Lab_Acc_Money_NTD, "非即時訊息，詳情請至劵商平台查詢")
        Me.Guna2HtmlLabel13.AutoSize = False
        Me.Guna2HtmlLabel13.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel13, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel13.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel13.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel13.IsSelectionEnabled = False
        Me.Guna2HtmlLabel13.Location = New System.Drawing.Point(17, 43)
        Me.Guna2HtmlLabel13.Name = "Guna2HtmlLabel13"
        Me.Guna2HtmlLabel13.Size = New System.Drawing.Size(74, 19)
        Me.Guna2HtmlLabel13.TabIndex = 11269
        Me.Guna2HtmlLabel13.Text = "權益總數 :"
        Me.Guna2HtmlLabel13.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2HtmlLabel13, "非即時訊息，詳情請至劵商平台查詢")
        Me.Guna2HtmlLabel14.AutoSize = False
        Me.Guna2HtmlLabel14.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel14, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel14.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel14.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel14.IsSelectionEnabled = False
        Me.Guna2HtmlLabel14.Location = New System.Drawing.Point(17, 68)
        Me.Guna2HtmlLabel14.Name = "Guna2HtmlLabel14"
        Me.Guna2HtmlLabel14.Size = New System.Drawing.Size(74, 19)
        Me.Guna2HtmlLabel14.TabIndex = 11270
        Me.Guna2HtmlLabel14.Text = "未平損益 :"
        Me.Guna2HtmlLabel14.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2HtmlLabel14, "非即時訊息，詳情請至劵商平台查詢")
        Me.Guna2Panel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel5.BackgroundImage = CType(resources.GetObject("Guna2Panel5.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel5.BorderRadius = 9
        Me.Guna2Panel5.BorderThickness = 1
        Me.Guna2Panel5.Controls.Add(Me.Guna2Panel11)
        Me.Guna2Panel5.Controls.Add(Me.Dot_Signal)
        Me.Guna2Panel5.Controls.Add(Me.Guna2Panel1)
        Me.Guna2Panel5.Controls.Add(Me.Btn_Signal_List)
        Me.Guna2Panel5.Controls.Add(Me.Btn_Signal_Chart)
        Me.Guna2Panel5.Controls.Add(Me.TabControl_Signal)
        Me.Guna2Panel5.Controls.Add(Me.Guna2HtmlLabel7)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel5.Location = New System.Drawing.Point(2, 371)
        Me.Guna2Panel5.Name = "Guna2Panel5"
        Me.Guna2Panel5.ShadowDecoration.BorderRadius = 12
        Me.Guna2Panel5.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel5.Size = New System.Drawing.Size(772, 346)
        Me.Guna2Panel5.TabIndex = 832
        Me.Guna2Panel11.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel11.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel11.BorderRadius = 6
        Me.Guna2Panel11.BorderThickness = 1
        Me.Guna2Panel11.Controls.Add(Me.Btn_SignalHaveQty)
        Me.Guna2Panel11.Controls.Add(Me.Btn_SignalNotQty)
        Me.Guna2Panel11.Controls.Add(Me.Cmb_SelectSymb)
        Me.Guna2Panel11.Controls.Add(Me.Guna2Button10)
        Me.Guna2Panel11.Controls.Add(Me.Guna2Button6)
        Me.Guna2Panel11.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel11, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel11.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel11.Location = New System.Drawing.Point(442, 17)
        Me.Guna2Panel11.Name = "Guna2Panel11"
        Me.Guna2Panel11.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Guna2Panel11.ShadowDecoration.Depth = 12
        Me.Guna2Panel11.ShadowDecoration.Enabled = True
        Me.Guna2Panel11.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.Guna2Panel11.Size = New System.Drawing.Size(303, 36)
        Me.Guna2Panel11.TabIndex = 11290
        Me.Btn_SignalHaveQty.BackColor = System.Drawing.Color.Transparent
        Me.Btn_SignalHaveQty.BorderRadius = 6
        Me.Btn_SignalHaveQty.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToogleButton
        Me.Btn_SignalHaveQty.Checked = True
        Me.Btn_SignalHaveQty.CheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.CheckedState.Image = CType(resources.GetObject("resource.Image5"), System.Drawing.Image)
        Me.Btn_SignalHaveQty.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_SignalHaveQty.CustomizableEdges.BottomLeft = False
        Me.Btn_SignalHaveQty.CustomizableEdges.BottomRight = False
        Me.Btn_SignalHaveQty.CustomizableEdges.TopLeft = False
        Me.Btn_SignalHaveQty.CustomizableEdges.TopRight = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_SignalHaveQty, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_SignalHaveQty.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.DisabledState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_SignalHaveQty.ForeColor = System.Drawing.Color.White
        Me.Btn_SignalHaveQty.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.HoverState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.Image = CType(resources.GetObject("Btn_SignalHaveQty.Image"), System.Drawing.Image)
        Me.Btn_SignalHaveQty.Location = New System.Drawing.Point(184, 1)
        Me.Btn_SignalHaveQty.Margin = New System.Windows.Forms.Padding(3, 3, 3, 5)
        Me.Btn_SignalHaveQty.Name = "Btn_SignalHaveQty"
        Me.Btn_SignalHaveQty.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalHaveQty.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.Btn_SignalHaveQty.Size = New System.Drawing.Size(38, 34)
        Me.Btn_SignalHaveQty.TabIndex = 11291
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_SignalHaveQty, "顯示有持倉策略")
        Me.Btn_SignalNotQty.BackColor = System.Drawing.Color.Transparent
        Me.Btn_SignalNotQty.BorderRadius = 6
        Me.Btn_SignalNotQty.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToogleButton
        Me.Btn_SignalNotQty.Checked = True
        Me.Btn_SignalNotQty.CheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.CheckedState.Image = CType(resources.GetObject("resource.Image6"), System.Drawing.Image)
        Me.Btn_SignalNotQty.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_SignalNotQty.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.CustomizableEdges.BottomLeft = False
        Me.Btn_SignalNotQty.CustomizableEdges.TopLeft = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_SignalNotQty, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_SignalNotQty.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.DisabledState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_SignalNotQty.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_SignalNotQty.ForeColor = System.Drawing.Color.White
        Me.Btn_SignalNotQty.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.HoverState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.Image = CType(resources.GetObject("Btn_SignalNotQty.Image"), System.Drawing.Image)
        Me.Btn_SignalNotQty.Location = New System.Drawing.Point(265, 0)
        Me.Btn_SignalNotQty.Margin = New System.Windows.Forms.Padding(3, 3, 3, 5)
        Me.Btn_SignalNotQty.Name = "Btn_SignalNotQty"
        Me.Btn_SignalNotQty.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_SignalNotQty.ShadowDecoration.BorderRadius = 4
        Me.Btn_SignalNotQty.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_SignalNotQty.Size = New System.Drawing.Size(38, 36)
        Me.Btn_SignalNotQty.TabIndex = 11290
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_SignalNotQty, "顯示無持倉策略")
        Me.Btn_SignalNotQty.UseTransparentBackground = True
        Me.Cmb_SelectSymb.BackColor = System.Drawing.Color.Transparent
        Me.Cmb_SelectSymb.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Cmb_SelectSymb.BorderThickness = 0
        Me.Guna2Transition1.SetDecoration(Me.Cmb_SelectSymb, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Cmb_SelectSymb.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Cmb_SelectSymb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_SelectSymb.DropDownWidth = 199
        Me.Cmb_SelectSymb.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Cmb_SelectSymb.FocusedColor = System.Drawing.Color.Empty
        Me.Cmb_SelectSymb.FocusedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Cmb_SelectSymb.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Cmb_SelectSymb.ForeColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(112, Byte), Integer))
        Me.Cmb_SelectSymb.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Cmb_SelectSymb.ItemHeight = 24
        Me.Cmb_SelectSymb.Items.AddRange(New Object() {"全部"})
        Me.Cmb_SelectSymb.ItemsAppearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Cmb_SelectSymb.Location = New System.Drawing.Point(3, 3)
        Me.Cmb_SelectSymb.Name = "Cmb_SelectSymb"
        Me.Cmb_SelectSymb.Size = New System.Drawing.Size(122, 30)
        Me.Cmb_SelectSymb.StartIndex = 0
        Me.Cmb_SelectSymb.TabIndex = 11289
        Me.Guna2Button10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Button10.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Button10, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Button10.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Guna2Button10.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Guna2Button10.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Guna2Button10.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Guna2Button10.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Button10.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Guna2Button10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Button10.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Button10.Location = New System.Drawing.Point(210, 1)
        Me.Guna2Button10.Name = "Guna2Button10"
        Me.Guna2Button10.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Button10.Size = New System.Drawing.Size(66, 34)
        Me.Guna2Button10.TabIndex = 11293
        Me.Guna2Button10.Text = "無部位"
        Me.Guna2Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Button6.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Button6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Button6.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Guna2Button6.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Guna2Button6.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Guna2Button6.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Guna2Button6.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Button6.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Guna2Button6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Button6.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Button6.Location = New System.Drawing.Point(132, 1)
        Me.Guna2Button6.Name = "Guna2Button6"
        Me.Guna2Button6.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Button6.Size = New System.Drawing.Size(66, 34)
        Me.Guna2Button6.TabIndex = 11291
        Me.Guna2Button6.Text = "有部位"
        Me.Dot_Signal.BackColor = System.Drawing.Color.Transparent
        Me.Dot_Signal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Dot_Signal, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Dot_Signal.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Dot_Signal.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dot_Signal.ForeColor = System.Drawing.Color.White
        Me.Dot_Signal.ImageSize = New System.Drawing.Size(28, 28)
        Me.Dot_Signal.Location = New System.Drawing.Point(106, 41)
        Me.Dot_Signal.Name = "Dot_Signal"
        Me.Dot_Signal.ShadowDecoration.Depth = 16
        Me.Dot_Signal.ShadowDecoration.Enabled = True
        Me.Dot_Signal.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Dot_Signal.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 0, 5, 6)
        Me.Dot_Signal.Size = New System.Drawing.Size(8, 8)
        Me.Dot_Signal.TabIndex = 11282
        Me.Dot_Signal.UseTransparentBackground = True
        Me.Guna2Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel1.BorderRadius = 6
        Me.Guna2Panel1.BorderThickness = 1
        Me.Guna2Panel1.Controls.Add(Me.Guna2HtmlLabel71)
        Me.Guna2Panel1.Controls.Add(Me.Btn_Add_Group)
        Me.Guna2Panel1.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel1.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel1.Location = New System.Drawing.Point(333, 17)
        Me.Guna2Panel1.Name = "Guna2Panel1"
        Me.Guna2Panel1.ShadowDecoration.Enabled = True
        Me.Guna2Panel1.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.Guna2Panel1.Size = New System.Drawing.Size(103, 36)
        Me.Guna2Panel1.TabIndex = 11286
        Me.Guna2Panel1.Visible = False
        Me.Guna2HtmlLabel71.AutoSize = False
        Me.Guna2HtmlLabel71.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel71, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel71.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel71.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2HtmlLabel71.IsSelectionEnabled = False
        Me.Guna2HtmlLabel71.Location = New System.Drawing.Point(7, 11)
        Me.Guna2HtmlLabel71.Name = "Guna2HtmlLabel71"
        Me.Guna2HtmlLabel71.Size = New System.Drawing.Size(52, 18)
        Me.Guna2HtmlLabel71.TabIndex = 11286
        Me.Guna2HtmlLabel71.Text = "新增策略"
        Me.Guna2HtmlLabel71.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel71.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Btn_Add_Group.BorderRadius = 6
        Me.Btn_Add_Group.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_Add_Group.CustomizableEdges.BottomLeft = False
        Me.Btn_Add_Group.CustomizableEdges.TopLeft = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_Add_Group, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Add_Group.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_Add_Group.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Add_Group.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_Add_Group.ForeColor = System.Drawing.Color.White
        Me.Btn_Add_Group.HoverState.Image = CType(resources.GetObject("resource.Image7"), System.Drawing.Image)
        Me.Btn_Add_Group.Image = CType(resources.GetObject("Btn_Add_Group.Image"), System.Drawing.Image)
        Me.Btn_Add_Group.Location = New System.Drawing.Point(65, 0)
        Me.Btn_Add_Group.Name = "Btn_Add_Group"
        Me.Btn_Add_Group.Size = New System.Drawing.Size(38, 36)
        Me.Btn_Add_Group.TabIndex = 11283
        Me.Btn_Signal_List.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Signal_List.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Signal_List.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Signal_List.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Signal_List.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Signal_List.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Signal_List, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Signal_List.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Signal_List.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Signal_List.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Signal_List.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Signal_List.Location = New System.Drawing.Point(75, 13)
        Me.Btn_Signal_List.Name = "Btn_Signal_List"
        Me.Btn_Signal_List.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Signal_List.Size = New System.Drawing.Size(74, 30)
        Me.Btn_Signal_List.TabIndex = 11277
        Me.Btn_Signal_List.Text = "清單1"
        Me.Btn_Signal_List.UseTransparentBackground = True
        Me.Btn_Signal_Chart.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Signal_Chart.Checked = True
        Me.Btn_Signal_Chart.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Signal_Chart.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Signal_Chart.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Signal_Chart.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Signal_Chart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Signal_Chart, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Signal_Chart.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Signal_Chart.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Signal_Chart.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Signal_Chart.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Signal_Chart.Location = New System.Drawing.Point(154, 13)
        Me.Btn_Signal_Chart.Name = "Btn_Signal_Chart"
        Me.Btn_Signal_Chart.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Signal_Chart.Size = New System.Drawing.Size(74, 30)
        Me.Btn_Signal_Chart.TabIndex = 11274
        Me.Btn_Signal_Chart.Text = "清單2"
        Me.Btn_Signal_Chart.UseTransparentBackground = True
        Me.TabControl_Signal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TabControl_Signal.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_Signal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_Signal.CloseBtnColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(36, Byte), Integer), CType(CType(36, Byte), Integer))
        Me.TabControl_Signal.Controls.Add(Me.訊號圖示)
        Me.TabControl_Signal.Controls.Add(Me.訊號明細)
        Me.TabControl_Signal.Controls.Add(Me.訊號資控)
        Me.Guna2Transition1.SetDecoration(Me.TabControl_Signal, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TabControl_Signal.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_Signal.HeadSelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_Signal.HeadSelectedBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_Signal.IsShowCloseBtn = False
        Me.TabControl_Signal.ItemSize = New System.Drawing.Size(0, 1)
        Me.TabControl_Signal.Location = New System.Drawing.Point(20, 55)
        Me.TabControl_Signal.Name = "TabControl_Signal"
        Me.TabControl_Signal.SelectedIndex = 0
        Me.TabControl_Signal.Size = New System.Drawing.Size(740, 276)
        Me.TabControl_Signal.TabIndex = 11268
        Me.TabControl_Signal.UncloseTabIndexs = Nothing
        Me.訊號圖示.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.訊號圖示.Controls.Add(Me.FlowLayoutPanel_Signal_Chart)
        Me.訊號圖示.Controls.Add(Me.Guna2VScrollBar_Signal_Chart)
        Me.Guna2Transition1.SetDecoration(Me.訊號圖示, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.訊號圖示.Location = New System.Drawing.Point(4, 5)
        Me.訊號圖示.Name = "訊號圖示"
        Me.訊號圖示.Padding = New System.Windows.Forms.Padding(3)
        Me.訊號圖示.Size = New System.Drawing.Size(732, 267)
        Me.訊號圖示.TabIndex = 0
        Me.FlowLayoutPanel_Signal_Chart.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.FlowLayoutPanel_Signal_Chart, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.FlowLayoutPanel_Signal_Chart.Dock = System.Windows.Forms.DockStyle.Fill

    End Sub

End Class

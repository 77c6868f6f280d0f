Partial Class CTTradingModule2
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為設計工具所需的程序
    '可以使用設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTradingModule2))
        '
        'Guna2Panel36
        '
        Me.Guna2Panel36.Controls.Add(Me.TabControl_OrderSetup)
        Me.Guna2Panel36.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel36.Location = New System.Drawing.Point(6, 122)
        Me.Guna2Panel36.Name = "Guna2Panel36"
        Me.Guna2Panel36.ShadowDecoration.BorderRadius = 12
        Me.Guna2Panel36.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel36.Size = New System.Drawing.Size(1024, 612)
        Me.Guna2Panel36.TabIndex = 11298
        '
        'TabControl_OrderSetup
        '
        Me.TabControl_OrderSetup.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_OrderSetup.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_OrderSetup.CloseBtnColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_OrderSetup.Controls.Add(Me.下單商品設定)
        Me.TabControl_OrderSetup.Controls.Add(Me.下單口數設定)
        Me.TabControl_OrderSetup.Controls.Add(Me.下單方式設定)
        Me.TabControl_OrderSetup.Controls.Add(Me.下單換倉設定)
        Me.TabControl_OrderSetup.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_OrderSetup.HeadSelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_OrderSetup.HeadSelectedBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_OrderSetup.IsShowCloseBtn = False
        Me.TabControl_OrderSetup.ItemSize = New System.Drawing.Size(0, 1)
        Me.TabControl_OrderSetup.Location = New System.Drawing.Point(10, 15)
        Me.TabControl_OrderSetup.Name = "TabControl_OrderSetup"
        Me.TabControl_OrderSetup.SelectedIndex = 0
        Me.TabControl_OrderSetup.Size = New System.Drawing.Size(1000, 576)
        Me.TabControl_OrderSetup.TabIndex = 15
        Me.TabControl_OrderSetup.UncloseTabIndexs = Nothing
        '
        '下單商品設定
        '
        Me.下單商品設定.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.下單商品設定.Controls.Add(Me.Guna2VScrollBar_Module)
        Me.下單商品設定.Controls.Add(Me.Pan_SymbSetup)
        Me.下單商品設定.Location = New System.Drawing.Point(4, 5)
        Me.下單商品設定.Name = "下單商品設定"
        Me.下單商品設定.Padding = New System.Windows.Forms.Padding(3)
        Me.下單商品設定.Size = New System.Drawing.Size(992, 567)
        Me.下單商品設定.TabIndex = 0
        '
        'Guna2VScrollBar_Module
        '
        Me.Guna2VScrollBar_Module.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Module.BorderRadius = 9
        Me.Guna2VScrollBar_Module.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_Module.HighlightOnWheel = True
        Me.Guna2VScrollBar_Module.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Module.InUpdate = False
        Me.Guna2VScrollBar_Module.LargeChange = 10
        Me.Guna2VScrollBar_Module.Location = New System.Drawing.Point(995, -87)
        Me.Guna2VScrollBar_Module.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Guna2VScrollBar_Module.Name = "Guna2VScrollBar_Module"
        Me.Guna2VScrollBar_Module.ScrollbarSize = 18
        Me.Guna2VScrollBar_Module.Size = New System.Drawing.Size(18, 714)
        Me.Guna2VScrollBar_Module.TabIndex = 11482
        Me.Guna2VScrollBar_Module.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Module.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2VScrollBar_Module.Value = 50
        '
        'Pan_SymbSetup
        '
        Me.Pan_SymbSetup.Controls.Add(Me.TB_SerachSymb)
        Me.Pan_SymbSetup.Controls.Add(Me.Btn_Del_symbCode)
        Me.Pan_SymbSetup.Controls.Add(Me.Btn_Del_exchangeCode)
        Me.Pan_SymbSetup.Controls.Add(Me.Btn_AddSymb)
        Me.Pan_SymbSetup.Controls.Add(Me.Guna2Panel43)
        Me.Pan_SymbSetup.Controls.Add(Me.Guna2Separator12)
        Me.Pan_SymbSetup.Controls.Add(Me.Guna2Separator15)
        Me.Pan_SymbSetup.Controls.Add(Me.Btn_UpdateSymbList)
        Me.Pan_SymbSetup.Controls.Add(Me.Btn_FFProduct)
        Me.Pan_SymbSetup.Controls.Add(Me.ComboBox_Product)
        Me.Pan_SymbSetup.Controls.Add(Me.Guna2HtmlLabel56)
        Me.Pan_SymbSetup.Controls.Add(Me.Guna2HtmlLabel54)
        Me.Pan_SymbSetup.Controls.Add(Me.ComboBox_Exchange)
        Me.Pan_SymbSetup.Controls.Add(Me.Btn_FProduct)
        Me.Pan_SymbSetup.Controls.Add(Me.Guna2HtmlLabel57)
        Me.Pan_SymbSetup.Controls.Add(Me.Guna2HtmlLabel55)
        Me.Pan_SymbSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pan_SymbSetup.Location = New System.Drawing.Point(3, 3)
        Me.Pan_SymbSetup.Name = "Pan_SymbSetup"
        Me.Pan_SymbSetup.Size = New System.Drawing.Size(986, 561)
        Me.Pan_SymbSetup.TabIndex = 11481
        '
        'TB_SerachSymb
        '
        Me.TB_SerachSymb.BackColor = System.Drawing.Color.Transparent
        Me.TB_SerachSymb.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_SerachSymb.BorderRadius = 6
        Me.TB_SerachSymb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_SerachSymb.DefaultText = ""
        Me.TB_SerachSymb.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_SerachSymb.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_SerachSymb.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SerachSymb.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_SerachSymb.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_SerachSymb.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TB_SerachSymb.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TB_SerachSymb.ForeColor = System.Drawing.Color.Black
        Me.TB_SerachSymb.HideSelection = False
        Me.TB_SerachSymb.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TB_SerachSymb.IconLeft = CType(resources.GetObject("TB_SerachSymb.IconLeft"), System.Drawing.Image)
        Me.TB_SerachSymb.IconLeftCursor = System.Windows.Forms.Cursors.Hand
        Me.TB_SerachSymb.IconLeftSize = New System.Drawing.Size(22, 22)
        Me.TB_SerachSymb.IconRightCursor = System.Windows.Forms.Cursors.Hand
        Me.TB_SerachSymb.Location = New System.Drawing.Point(420, 115)
        Me.TB_SerachSymb.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TB_SerachSymb.MaximumSize = New System.Drawing.Size(355, 34)
        Me.TB_SerachSymb.MaxLength = 8
        Me.TB_SerachSymb.MinimumSize = New System.Drawing.Size(13, 34)
        Me.TB_SerachSymb.Name = "TB_SerachSymb"
        Me.TB_SerachSymb.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_SerachSymb.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.TB_SerachSymb.PlaceholderText = "搜索關鍵字"
        Me.TB_SerachSymb.SelectedText = ""
        Me.TB_SerachSymb.ShadowDecoration.Depth = 25
        Me.TB_SerachSymb.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 2, 4, 4)
        Me.TB_SerachSymb.Size = New System.Drawing.Size(173, 34)
        Me.TB_SerachSymb.TabIndex = 11503
        '
        'Btn_AddSymb
        '
        Me.Btn_AddSymb.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_AddSymb.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_AddSymb.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_AddSymb.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_AddSymb.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_AddSymb.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_AddSymb.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_AddSymb.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_AddSymb.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_AddSymb.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_AddSymb.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_AddSymb.HoverState.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        Me.Btn_AddSymb.Image = CType(resources.GetObject("Btn_AddSymb.Image"), System.Drawing.Image)
        Me.Btn_AddSymb.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_AddSymb.Location = New System.Drawing.Point(765, 118)
        Me.Btn_AddSymb.Name = "Btn_AddSymb"
        Me.Btn_AddSymb.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_AddSymb.Size = New System.Drawing.Size(197, 28)
        Me.Btn_AddSymb.TabIndex = 11499
        Me.Btn_AddSymb.Text = "手動新增商品"
        Me.Btn_AddSymb.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Guna2Panel43
        '
        Me.Guna2Panel43.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel43.BorderRadius = 12
        Me.Guna2Panel43.BorderThickness = 1
        Me.Guna2Panel43.Controls.Add(Me.Guna2Button17)
        Me.Guna2Panel43.Controls.Add(Me.Guna2HtmlLabel59)
        Me.Guna2Panel43.FillColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2Panel43.Location = New System.Drawing.Point(25, 375)
        Me.Guna2Panel43.Name = "Guna2Panel43"
        Me.Guna2Panel43.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2Panel43.ShadowDecoration.Depth = 12
        Me.Guna2Panel43.ShadowDecoration.Enabled = True
        Me.Guna2Panel43.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Guna2Panel43.Size = New System.Drawing.Size(927, 152)
        Me.Guna2Panel43.TabIndex = 11488
        '
        'Guna2HtmlLabel59
        '
        Me.Guna2HtmlLabel59.AutoSize = False
        Me.Guna2HtmlLabel59.AutoSizeHeightOnly = True
        Me.Guna2HtmlLabel59.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2HtmlLabel59.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel59.ForeColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Guna2HtmlLabel59.IsSelectionEnabled = False
        Me.Guna2HtmlLabel59.Location = New System.Drawing.Point(44, 11)
        Me.Guna2HtmlLabel59.Name = "Guna2HtmlLabel59"
        Me.Guna2HtmlLabel59.Size = New System.Drawing.Size(724, 131)
        Me.Guna2HtmlLabel59.TabIndex = 11439
        Me.Guna2HtmlLabel59.Text = "警語：<br><br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 1. 變更交易商品時，換倉明細將自動同步更新，請務必確認換倉設定是否正確，以避免交易錯" &
    "誤。<br><br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " 2. 切換券商後需重新設定所有下單參數，確保下單操作符合新券商的交易規範。<br><br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "請在設定完成後仔細檢查，避免因設定不當影響交易執行。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel59.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2Separator12
        '
        Me.Guna2Separator12.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Separator12.FillStyle = System.Drawing.Drawing2D.DashStyle.DashDotDot
        Me.Guna2Separator12.Location = New System.Drawing.Point(5, 98)
        Me.Guna2Separator12.Name = "Guna2Separator12"
        Me.Guna2Separator12.Size = New System.Drawing.Size(978, 10)
        Me.Guna2Separator12.TabIndex = 11441
        '
        'Guna2Separator15
        '
        Me.Guna2Separator15.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Separator15.FillStyle = System.Drawing.Drawing2D.DashStyle.DashDotDot
        Me.Guna2Separator15.Location = New System.Drawing.Point(3, 342)
        Me.Guna2Separator15.Name = "Guna2Separator15"
        Me.Guna2Separator15.Size = New System.Drawing.Size(980, 10)
        Me.Guna2Separator15.TabIndex = 11467
        '
        'Btn_UpdateSymbList
        '
        Me.Btn_UpdateSymbList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_UpdateSymbList.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_UpdateSymbList.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_UpdateSymbList.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.Btn_UpdateSymbList.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_UpdateSymbList.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_UpdateSymbList.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_UpdateSymbList.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_UpdateSymbList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_UpdateSymbList.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_UpdateSymbList.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_UpdateSymbList.HoverState.Image = Global.BrilaVex.My.Resources.Resources.refresh_line3
        Me.Btn_UpdateSymbList.Image = Global.BrilaVex.My.Resources.Resources.refresh_line
        Me.Btn_UpdateSymbList.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_UpdateSymbList.Location = New System.Drawing.Point(765, 5)
        Me.Btn_UpdateSymbList.Name = "Btn_UpdateSymbList"
        Me.Btn_UpdateSymbList.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_UpdateSymbList.Size = New System.Drawing.Size(197, 28)
        Me.Btn_UpdateSymbList.TabIndex = 11480
        Me.Btn_UpdateSymbList.Text = "更新商品檔資訊"
        Me.Btn_UpdateSymbList.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Btn_FFProduct
        '
        Me.Btn_FFProduct.BackColor = System.Drawing.Color.Transparent
        Me.Btn_FFProduct.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_FFProduct.BorderRadius = 6
        Me.Btn_FFProduct.BorderThickness = 1
        Me.Btn_FFProduct.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_FFProduct.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.CheckedState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FFProduct.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FFProduct.CheckedState.Image = Global.BrilaVex.My.Resources.Resources.checkbox_circle_fill_y
        Me.Btn_FFProduct.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_FFProduct.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FFProduct.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FFProduct.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_FFProduct.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FFProduct.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_FFProduct.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FFProduct.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_FFProduct.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.HoverState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FFProduct.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FFProduct.Image = CType(resources.GetObject("Btn_FFProduct.Image"), System.Drawing.Image)
        Me.Btn_FFProduct.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_FFProduct.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_FFProduct.Location = New System.Drawing.Point(500, 40)
        Me.Btn_FFProduct.Name = "Btn_FFProduct"
        Me.Btn_FFProduct.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FFProduct.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FFProduct.ShadowDecoration.Depth = 12
        Me.Btn_FFProduct.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Btn_FFProduct.Size = New System.Drawing.Size(452, 42)
        Me.Btn_FFProduct.TabIndex = 11478
        Me.Btn_FFProduct.Text = "海外期貨"
        Me.Btn_FFProduct.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'ComboBox_Product
        '
        Me.ComboBox_Product.Animated = True
        Me.ComboBox_Product.BackColor = System.Drawing.Color.Transparent
        Me.ComboBox_Product.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ComboBox_Product.BorderRadius = 6
        Me.ComboBox_Product.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_Product.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Product.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ComboBox_Product.FocusedColor = System.Drawing.Color.Empty
        Me.ComboBox_Product.FocusedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ComboBox_Product.FocusedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Product.FocusedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_Product.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Product.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_Product.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ComboBox_Product.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Product.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_Product.IntegralHeight = False
        Me.ComboBox_Product.ItemHeight = 36
        Me.ComboBox_Product.ItemsAppearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ComboBox_Product.ItemsAppearance.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox_Product.ItemsAppearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_Product.ItemsAppearance.SelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_Product.ItemsAppearance.SelectedFont = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox_Product.ItemsAppearance.SelectedForeColor = System.Drawing.Color.White
        Me.ComboBox_Product.Location = New System.Drawing.Point(27, 278)
        Me.ComboBox_Product.MaxDropDownItems = 7
        Me.ComboBox_Product.Name = "ComboBox_Product"
        Me.ComboBox_Product.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.ComboBox_Product.Size = New System.Drawing.Size(925, 42)
        Me.ComboBox_Product.TabIndex = 11433
        '
        'Guna2HtmlLabel56
        '
        Me.Guna2HtmlLabel56.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel56.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel56.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Guna2HtmlLabel56.IsSelectionEnabled = False
        Me.Guna2HtmlLabel56.Location = New System.Drawing.Point(27, 6)
        Me.Guna2HtmlLabel56.Name = "Guna2HtmlLabel56"
        Me.Guna2HtmlLabel56.Size = New System.Drawing.Size(260, 21)
        Me.Guna2HtmlLabel56.TabIndex = 11438
        Me.Guna2HtmlLabel56.Text = "交易市場（" & Global.Microsoft.VisualBasic.ChrW(10) & "futures trading market）"
        Me.Guna2HtmlLabel56.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel54
        '
        Me.Guna2HtmlLabel54.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel54.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel54.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel54.IsSelectionEnabled = False
        Me.Guna2HtmlLabel54.Location = New System.Drawing.Point(29, 251)
        Me.Guna2HtmlLabel54.Name = "Guna2HtmlLabel54"
        Me.Guna2HtmlLabel54.Size = New System.Drawing.Size(63, 21)
        Me.Guna2HtmlLabel54.TabIndex = 11430
        Me.Guna2HtmlLabel54.Text = "商品代碼 "
        Me.Guna2HtmlLabel54.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.Guna2HtmlLabel54.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'ComboBox_Exchange
        '
        Me.ComboBox_Exchange.Animated = True
        Me.ComboBox_Exchange.BackColor = System.Drawing.Color.Transparent
        Me.ComboBox_Exchange.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ComboBox_Exchange.BorderRadius = 6
        Me.ComboBox_Exchange.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_Exchange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Exchange.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ComboBox_Exchange.FocusedColor = System.Drawing.Color.Empty
        Me.ComboBox_Exchange.FocusedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ComboBox_Exchange.FocusedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Exchange.FocusedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_Exchange.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Exchange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_Exchange.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ComboBox_Exchange.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold)
        Me.ComboBox_Exchange.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_Exchange.IntegralHeight = False
        Me.ComboBox_Exchange.ItemHeight = 36
        Me.ComboBox_Exchange.ItemsAppearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ComboBox_Exchange.ItemsAppearance.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox_Exchange.ItemsAppearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_Exchange.ItemsAppearance.SelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ComboBox_Exchange.ItemsAppearance.SelectedFont = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox_Exchange.ItemsAppearance.SelectedForeColor = System.Drawing.Color.White
        Me.ComboBox_Exchange.Location = New System.Drawing.Point(27, 193)
        Me.ComboBox_Exchange.MaxDropDownItems = 9
        Me.ComboBox_Exchange.Name = "ComboBox_Exchange"
        Me.ComboBox_Exchange.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.ComboBox_Exchange.Size = New System.Drawing.Size(925, 42)
        Me.ComboBox_Exchange.TabIndex = 11432
        '
        'Btn_FProduct
        '
        Me.Btn_FProduct.BackColor = System.Drawing.Color.Transparent
        Me.Btn_FProduct.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_FProduct.BorderRadius = 6
        Me.Btn_FProduct.BorderThickness = 1
        Me.Btn_FProduct.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_FProduct.Checked = True
        Me.Btn_FProduct.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.CheckedState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FProduct.CheckedState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FProduct.CheckedState.Image = CType(resources.GetObject("resource.Image3"), System.Drawing.Image)
        Me.Btn_FProduct.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_FProduct.DisabledState.BorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FProduct.DisabledState.CustomBorderColor = System.Drawing.Color.DarkGray
        Me.Btn_FProduct.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.DisabledState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.Btn_FProduct.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.FocusedColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FProduct.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_FProduct.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FProduct.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_FProduct.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.HoverState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.HoverState.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Btn_FProduct.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Btn_FProduct.Image = CType(resources.GetObject("Btn_FProduct.Image"), System.Drawing.Image)
        Me.Btn_FProduct.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_FProduct.ImageSize = New System.Drawing.Size(24, 24)
        Me.Btn_FProduct.Location = New System.Drawing.Point(25, 40)
        Me.Btn_FProduct.Name = "Btn_FProduct"
        Me.Btn_FProduct.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_FProduct.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_FProduct.ShadowDecoration.Depth = 12
        Me.Btn_FProduct.ShadowDecoration.Enabled = True
        Me.Btn_FProduct.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 5, 8, 8)
        Me.Btn_FProduct.Size = New System.Drawing.Size(452, 42)
        Me.Btn_FProduct.TabIndex = 11477
        Me.Btn_FProduct.Text = "國内期貨包含個股期貨"
        Me.Btn_FProduct.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        '
        'Guna2HtmlLabel57
        '
        Me.Guna2HtmlLabel57.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel57.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel57.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Guna2HtmlLabel57.IsSelectionEnabled = False
        Me.Guna2HtmlLabel57.Location = New System.Drawing.Point(27, 121)
        Me.Guna2HtmlLabel57.Name = "Guna2HtmlLabel57"
        Me.Guna2HtmlLabel57.Size = New System.Drawing.Size(393, 21)
        Me.Guna2HtmlLabel57.TabIndex = 11442
        Me.Guna2HtmlLabel57.Text = "交易與商品代碼（" & Global.Microsoft.VisualBasic.ChrW(10) & "Transaction and commodity codes）"
        Me.Guna2HtmlLabel57.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel55
        '
        Me.Guna2HtmlLabel55.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel55.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel55.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel55.IsSelectionEnabled = False
        Me.Guna2HtmlLabel55.Location = New System.Drawing.Point(27, 166)
        Me.Guna2HtmlLabel55.Name = "Guna2HtmlLabel55"
        Me.Guna2HtmlLabel55.Size = New System.Drawing.Size(48, 21)
        Me.Guna2HtmlLabel55.TabIndex = 11431
        Me.Guna2HtmlLabel55.Text = "交易所"
        Me.Guna2HtmlLabel55.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        '下單口數設定
        '
        Me.下單口數設定.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.下單口數設定.Controls.Add(Me.Guna2ImageButton21)
        Me.下單口數設定.Controls.Add(Me.Chk_Correction)
        Me.下單口數設定.Controls.Add(Me.Guna2ImageButton19)
        Me.下單口數設定.Controls.Add(Me.Guna2ImageButton18)
        Me.下單口數設定.Controls.Add(Me.Guna2ImageButton16)
        Me.下單口數設定.Controls.Add(Me.Guna2ImageButton17)
        Me.下單口數設定.Controls.Add(Me.Guna2ImageButton15)
        Me.下單口數設定.Controls.Add(Me.TB_RatioValue)
        Me.下單口數設定.Controls.Add(Me.UpDown_Max)
        Me.下單口數設定.Controls.Add(Me.Guna2HtmlLabel91)
        Me.下單口數設定.Controls.Add(Me.Guna2Separator14)
        Me.下單口數設定.Controls.Add(Me.UpDown_RatioLimitQty)
        Me.下單口數設定.Controls.Add(Me.Guna2Panel44)
        Me.下單口數設定.Controls.Add(Me.UpDown_ratio)
        Me.下單口數設定.Controls.Add(Me.UpDown_RatioSTQty)
        Me.下單口數設定.Controls.Add(Me.Guna2Separator13)
        Me.下單口數設定.Controls.Add(Me.Guna2HtmlLabel61)
        Me.下單口數設定.Controls.Add(Me.Guna2HtmlLabel72)
        Me.下單口數設定.Controls.Add(Me.Guna2HtmlLabel73)
        Me.下單口數設定.Controls.Add(Me.Guna2HtmlLabel63)
        Me.下單口數設定.Controls.Add(Me.MaxSwitch)
        Me.下單口數設定.Controls.Add(Me.Guna2HtmlLabel69)
        Me.下單口數設定.Controls.Add(Me.Guna2HtmlLabel64)
        Me.下單口數設定.Controls.Add(Me.Btn_Normal)
        Me.下單口數設定.Controls.Add(Me.Btn_Proportion)
        Me.下單口數設定.Location = New System.Drawing.Point(4, 5)
        Me.下單口數設定.Name = "下單口數設定"
        Me.下單口數設定.Padding = New System.Windows.Forms.Padding(3)
        Me.下單口數設定.Size = New System.Drawing.Size(992, 567)
        Me.下單口數設定.TabIndex = 1
        '
        'TB_RatioValue
        '
        Me.TB_RatioValue.BackColor = System.Drawing.Color.Transparent
        Me.TB_RatioValue.BorderRadius = 6
        Me.TB_RatioValue.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TB_RatioValue.DefaultText = "1"
        Me.TB_RatioValue.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_RatioValue.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_RatioValue.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_RatioValue.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_RatioValue.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TB_RatioValue.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_RatioValue.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_RatioValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TB_RatioValue.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.TB_RatioValue.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TB_RatioValue.Location = New System.Drawing.Point(238, 402)
        Me.TB_RatioValue.MaxLength = 12
        Me.TB_RatioValue.Name = "TB_RatioValue"
        Me.TB_RatioValue.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_RatioValue.PlaceholderText = ""
        Me.TB_RatioValue.SelectedText = ""
        Me.TB_RatioValue.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.TB_RatioValue.Size = New System.Drawing.Size(269, 30)
        Me.TB_RatioValue.TabIndex = 11472
        '
        'UpDown_Max
        '
        Me.UpDown_Max.BackColor = System.Drawing.Color.Transparent
        Me.UpDown_Max.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_Max.BorderRadius = 6
        Me.UpDown_Max.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UpDown_Max.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.UpDown_Max.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.UpDown_Max.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.UpDown_Max.DisabledState.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer))
        Me.UpDown_Max.DisabledState.UpDownButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.UpDown_Max.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_Max.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_Max.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.UpDown_Max.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UpDown_Max.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.UpDown_Max.Location = New System.Drawing.Point(238, 142)
        Me.UpDown_Max.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.UpDown_Max.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDown_Max.Name = "UpDown_Max"
        Me.UpDown_Max.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.UpDown_Max.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.UpDown_Max.Size = New System.Drawing.Size(269, 30)
        Me.UpDown_Max.TabIndex = 11483
        Me.UpDown_Max.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_Max.UseTransparentBackground = True
        Me.UpDown_Max.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Guna2HtmlLabel91
        '
        Me.Guna2HtmlLabel91.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel91.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel91.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel91.IsSelectionEnabled = False
        Me.Guna2HtmlLabel91.Location = New System.Drawing.Point(83, 406)
        Me.Guna2HtmlLabel91.Name = "Guna2HtmlLabel91"
        Me.Guna2HtmlLabel91.Size = New System.Drawing.Size(126, 21)
        Me.Guna2HtmlLabel91.TabIndex = 11469
        Me.Guna2HtmlLabel91.Text = " • 目前下單比例為 : "
        Me.Guna2HtmlLabel91.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2Separator14
        '
        Me.Guna2Separator14.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Separator14.FillStyle = System.Drawing.Drawing2D.DashStyle.DashDotDot
        Me.Guna2Separator14.Location = New System.Drawing.Point(3, 473)
        Me.Guna2Separator14.Name = "Guna2Separator14"
        Me.Guna2Separator14.Size = New System.Drawing.Size(1010, 10)
        Me.Guna2Separator14.TabIndex = 11473
        '
        'UpDown_RatioLimitQty
        '
        Me.UpDown_RatioLimitQty.BackColor = System.Drawing.Color.Transparent
        Me.UpDown_RatioLimitQty.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_RatioLimitQty.BorderRadius = 6
        Me.UpDown_RatioLimitQty.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UpDown_RatioLimitQty.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.UpDown_RatioLimitQty.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.UpDown_RatioLimitQty.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.UpDown_RatioLimitQty.DisabledState.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer))
        Me.UpDown_RatioLimitQty.DisabledState.UpDownButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.UpDown_RatioLimitQty.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_RatioLimitQty.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_RatioLimitQty.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.UpDown_RatioLimitQty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UpDown_RatioLimitQty.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.UpDown_RatioLimitQty.Location = New System.Drawing.Point(238, 314)
        Me.UpDown_RatioLimitQty.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.UpDown_RatioLimitQty.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDown_RatioLimitQty.Name = "UpDown_RatioLimitQty"
        Me.UpDown_RatioLimitQty.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.UpDown_RatioLimitQty.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.UpDown_RatioLimitQty.Size = New System.Drawing.Size(269, 30)
        Me.UpDown_RatioLimitQty.TabIndex = 11471
        Me.UpDown_RatioLimitQty.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_RatioLimitQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Guna2Panel44
        '
        Me.Guna2Panel44.BorderRadius = 12
        Me.Guna2Panel44.BorderThickness = 1
        Me.Guna2Panel44.Controls.Add(Me.Guna2Button18)
        Me.Guna2Panel44.Controls.Add(Me.Guna2HtmlLabel70)
        Me.Guna2Panel44.FillColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2Panel44.Location = New System.Drawing.Point(28, 484)
        Me.Guna2Panel44.Name = "Guna2Panel44"
        Me.Guna2Panel44.Size = New System.Drawing.Size(925, 68)
        Me.Guna2Panel44.TabIndex = 11467
        Me.Guna2Panel44.Visible = False
        '
        'Guna2HtmlLabel70
        '
        Me.Guna2HtmlLabel70.AutoSize = False
        Me.Guna2HtmlLabel70.AutoSizeHeightOnly = True
        Me.Guna2HtmlLabel70.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2HtmlLabel70.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel70.ForeColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Guna2HtmlLabel70.IsSelectionEnabled = False
        Me.Guna2HtmlLabel70.Location = New System.Drawing.Point(53, 13)
        Me.Guna2HtmlLabel70.Name = "Guna2HtmlLabel70"
        Me.Guna2HtmlLabel70.Size = New System.Drawing.Size(724, 39)
        Me.Guna2HtmlLabel70.TabIndex = 11439
        Me.Guna2HtmlLabel70.Text = "This is your default location. To change whether you fulfill online orders from th" &
    "is location, select another default location first." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel70.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'UpDown_ratio
        '
        Me.UpDown_ratio.BackColor = System.Drawing.Color.Transparent
        Me.UpDown_ratio.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_ratio.BorderRadius = 6
        Me.UpDown_ratio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UpDown_ratio.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.UpDown_ratio.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.UpDown_ratio.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.UpDown_ratio.DisabledState.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer))
        Me.UpDown_ratio.DisabledState.UpDownButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.UpDown_ratio.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_ratio.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_ratio.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.UpDown_ratio.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UpDown_ratio.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.UpDown_ratio.Location = New System.Drawing.Point(238, 94)
        Me.UpDown_ratio.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.UpDown_ratio.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDown_ratio.Name = "UpDown_ratio"
        Me.UpDown_ratio.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.UpDown_ratio.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.UpDown_ratio.Size = New System.Drawing.Size(269, 30)
        Me.UpDown_ratio.TabIndex = 11482
        Me.UpDown_ratio.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_ratio.UseTransparentBackground = True
        Me.UpDown_ratio.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'UpDown_RatioSTQty
        '
        Me.UpDown_RatioSTQty.BackColor = System.Drawing.Color.Transparent
        Me.UpDown_RatioSTQty.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_RatioSTQty.BorderRadius = 6
        Me.UpDown_RatioSTQty.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.UpDown_RatioSTQty.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.UpDown_RatioSTQty.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.UpDown_RatioSTQty.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.UpDown_RatioSTQty.DisabledState.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(177, Byte), Integer))
        Me.UpDown_RatioSTQty.DisabledState.UpDownButtonForeColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.UpDown_RatioSTQty.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_RatioSTQty.FocusedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.UpDown_RatioSTQty.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.UpDown_RatioSTQty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UpDown_RatioSTQty.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.UpDown_RatioSTQty.Location = New System.Drawing.Point(238, 358)
        Me.UpDown_RatioSTQty.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.UpDown_RatioSTQty.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDown_RatioSTQty.Name = "UpDown_RatioSTQty"
        Me.UpDown_RatioSTQty.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.UpDown_RatioSTQty.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.UpDown_RatioSTQty.Size = New System.Drawing.Size(269, 30)
        Me.UpDown_RatioSTQty.TabIndex = 11470
        Me.UpDown_RatioSTQty.UpDownButtonFillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UpDown_RatioSTQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Guna2Separator13
        '
        Me.Guna2Separator13.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Separator13.FillStyle = System.Drawing.Drawing2D.DashStyle.DashDotDot
        Me.Guna2Separator13.Location = New System.Drawing.Point(3, 245)
        Me.Guna2Separator13.Name = "Guna2Separator13"
        Me.Guna2Separator13.Size = New System.Drawing.Size(1010, 10)
        Me.Guna2Separator13.TabIndex = 11466
        '
        'Guna2HtmlLabel61
        '
        Me.Guna2HtmlLabel61.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel61.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel61.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Guna2HtmlLabel61.IsSelectionEnabled = False
        Me.Guna2HtmlLabel61.Location = New System.Drawing.Point(30, 9)
        Me.Guna2HtmlLabel61.Name = "Guna2HtmlLabel61"
        Me.Guna2HtmlLabel61.Size = New System.Drawing.Size(270, 21)
        Me.Guna2HtmlLabel61.TabIndex = 11450
        Me.Guna2HtmlLabel61.Text = "下單口數（" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Futures position setting）"
        Me.Guna2HtmlLabel61.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel72
        '
        Me.Guna2HtmlLabel72.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel72.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel72.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel72.IsSelectionEnabled = False
        Me.Guna2HtmlLabel72.Location = New System.Drawing.Point(83, 318)
        Me.Guna2HtmlLabel72.Name = "Guna2HtmlLabel72"
        Me.Guna2HtmlLabel72.Size = New System.Drawing.Size(149, 21)
        Me.Guna2HtmlLabel72.TabIndex = 11469
        Me.Guna2HtmlLabel72.Text = " •  帳戶最大持倉口數："
        Me.Guna2HtmlLabel72.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel73
        '
        Me.Guna2HtmlLabel73.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel73.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel73.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel73.IsSelectionEnabled = False
        Me.Guna2HtmlLabel73.Location = New System.Drawing.Point(83, 362)
        Me.Guna2HtmlLabel73.Name = "Guna2HtmlLabel73"
        Me.Guna2HtmlLabel73.Size = New System.Drawing.Size(149, 21)
        Me.Guna2HtmlLabel73.TabIndex = 11468
        Me.Guna2HtmlLabel73.Text = " • 策略最大持倉口數："
        Me.Guna2HtmlLabel73.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2HtmlLabel63
        '
        Me.Guna2HtmlLabel63.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2HtmlLabel63.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel63.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Guna2HtmlLabel63.IsSelectionEnabled = False
        Me.Guna2HtmlLabel63.Location = New System.Drawing.Point(83, 145)
        Me.Guna2HtmlLabel63.Name = "Guna2HtmlLabel63"
        Me.Guna2HtmlLabel63.Size = New System.Drawing.Size(123, 21)
        Me.Guna2HtmlLabel63.TabIndex = 11481
        Me.Guna2HtmlLabel63.Text = " • 最大持倉限制" & Global.Microsoft.VisualBasic.ChrW(10) & "："
        Me.Guna2HtmlLabel63.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'MaxSwitch
        '
        Me.MaxSwitch.CheckedState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.MaxSwitch.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.MaxSwitch.CheckedState.InnerBorderColor = System.Drawing.Color.White
        Me.MaxSwitch.CheckedState.InnerColor = System.Drawing.Color.White
        Me.MaxSwitch.Location = New System.Drawing.Point(79, 192)
    End Sub
End Class

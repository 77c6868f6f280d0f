Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為設計工具所需的程序
    '可以使用設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart12()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        Me.Guna2Transition1.SetDecoration(Me.Lab_CopyWebHookRRL2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_CopyWebHookRRL2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_CopyWebHookRRL2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Lab_CopyWebHookRRL2.IsSelectionEnabled = False
        Me.Lab_CopyWebHookRRL2.Location = New System.Drawing.Point(4, 10)
        Me.Lab_CopyWebHookRRL2.Name = "Lab_CopyWebHookRRL2"
        Me.Lab_CopyWebHookRRL2.Size = New System.Drawing.Size(114, 18)
        Me.Lab_CopyWebHookRRL2.TabIndex = 11286
        Me.Lab_CopyWebHookRRL2.Text = "複製 Webhook 2"
        Me.Lab_CopyWebHookRRL2.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_CopyWebHookRRL2.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Lab_CopyWebHookRRL2, "複製Webhook Server2")
        Me.Btn_CopyWebHookRRL2.BorderRadius = 6
        Me.Btn_CopyWebHookRRL2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_CopyWebHookRRL2.CustomizableEdges.BottomLeft = False
        Me.Btn_CopyWebHookRRL2.CustomizableEdges.TopLeft = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_CopyWebHookRRL2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_CopyWebHookRRL2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_CopyWebHookRRL2.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_CopyWebHookRRL2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_CopyWebHookRRL2.ForeColor = System.Drawing.Color.White
        Me.Btn_CopyWebHookRRL2.Image = CType(resources.GetObject("Btn_CopyWebHookRRL2.Image"), System.Drawing.Image)
        Me.Btn_CopyWebHookRRL2.Location = New System.Drawing.Point(123, 0)
        Me.Btn_CopyWebHookRRL2.Name = "Btn_CopyWebHookRRL2"
        Me.Btn_CopyWebHookRRL2.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_CopyWebHookRRL2.Size = New System.Drawing.Size(38, 36)
        Me.Btn_CopyWebHookRRL2.TabIndex = 11283
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_CopyWebHookRRL2, "複製Webhook Server2")
        Me.Guna2Panel42.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel42.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel42.BorderRadius = 6
        Me.Guna2Panel42.BorderThickness = 1
        Me.Guna2Panel42.Controls.Add(Me.Lab_CopyWebHookRRL)
        Me.Guna2Panel42.Controls.Add(Me.Btn_CopyWebHookRRL)
        Me.Guna2Panel42.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel42, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel42.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel42.Location = New System.Drawing.Point(669, 19)
        Me.Guna2Panel42.Name = "Guna2Panel42"
        Me.Guna2Panel42.ShadowDecoration.Enabled = True
        Me.Guna2Panel42.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.Guna2Panel42.Size = New System.Drawing.Size(161, 36)
        Me.Guna2Panel42.TabIndex = 11501
        Me.Lab_CopyWebHookRRL.AutoSize = False
        Me.Lab_CopyWebHookRRL.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_CopyWebHookRRL, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_CopyWebHookRRL.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_CopyWebHookRRL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Lab_CopyWebHookRRL.IsSelectionEnabled = False
        Me.Lab_CopyWebHookRRL.Location = New System.Drawing.Point(4, 10)
        Me.Lab_CopyWebHookRRL.Name = "Lab_CopyWebHookRRL"
        Me.Lab_CopyWebHookRRL.Size = New System.Drawing.Size(114, 18)
        Me.Lab_CopyWebHookRRL.TabIndex = 11286
        Me.Lab_CopyWebHookRRL.Text = "複製 Webhook"
        Me.Lab_CopyWebHookRRL.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_CopyWebHookRRL.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Lab_CopyWebHookRRL, "複製Webhook Server")
        Me.Btn_CopyWebHookRRL.BorderRadius = 6
        Me.Btn_CopyWebHookRRL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_CopyWebHookRRL.CustomizableEdges.BottomLeft = False
        Me.Btn_CopyWebHookRRL.CustomizableEdges.TopLeft = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_CopyWebHookRRL, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_CopyWebHookRRL.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_CopyWebHookRRL.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_CopyWebHookRRL.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_CopyWebHookRRL.ForeColor = System.Drawing.Color.White
        Me.Btn_CopyWebHookRRL.Image = CType(resources.GetObject("Btn_CopyWebHookRRL.Image"), System.Drawing.Image)
        Me.Btn_CopyWebHookRRL.Location = New System.Drawing.Point(123, 0)
        Me.Btn_CopyWebHookRRL.Name = "Btn_CopyWebHookRRL"
        Me.Btn_CopyWebHookRRL.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_CopyWebHookRRL.Size = New System.Drawing.Size(38, 36)
        Me.Btn_CopyWebHookRRL.TabIndex = 11283
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_CopyWebHookRRL, "複製Webhook Server")
        Me.Guna2Panel40.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel40.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel40.BorderRadius = 6
        Me.Guna2Panel40.BorderThickness = 1
        Me.Guna2Panel40.Controls.Add(Me.Lab_AddTVSignal)
        Me.Guna2Panel40.Controls.Add(Me.Btn_AddTVSignal)
        Me.Guna2Panel40.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel40, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel40.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel40.Location = New System.Drawing.Point(836, 19)
        Me.Guna2Panel40.Name = "Guna2Panel40"
        Me.Guna2Panel40.ShadowDecoration.Enabled = True
        Me.Guna2Panel40.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.Guna2Panel40.Size = New System.Drawing.Size(161, 36)
        Me.Guna2Panel40.TabIndex = 11481
        Me.Lab_AddTVSignal.AutoSize = False
        Me.Lab_AddTVSignal.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_AddTVSignal, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_AddTVSignal.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_AddTVSignal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Lab_AddTVSignal.IsSelectionEnabled = False
        Me.Lab_AddTVSignal.Location = New System.Drawing.Point(4, 10)
        Me.Lab_AddTVSignal.Name = "Lab_AddTVSignal"
        Me.Lab_AddTVSignal.Size = New System.Drawing.Size(114, 18)
        Me.Lab_AddTVSignal.TabIndex = 11286
        Me.Lab_AddTVSignal.Text = "建立一筆快訊策略"
        Me.Lab_AddTVSignal.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_AddTVSignal.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Btn_AddTVSignal.BorderRadius = 6
        Me.Btn_AddTVSignal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_AddTVSignal.CustomizableEdges.BottomLeft = False
        Me.Btn_AddTVSignal.CustomizableEdges.TopLeft = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_AddTVSignal, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_AddTVSignal.Dock = System.Windows.Forms.DockStyle.Right
        Me.Btn_AddTVSignal.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_AddTVSignal.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_AddTVSignal.ForeColor = System.Drawing.Color.White
        Me.Btn_AddTVSignal.Image = CType(resources.GetObject("Btn_AddTVSignal.Image"), System.Drawing.Image)
        Me.Btn_AddTVSignal.Location = New System.Drawing.Point(123, 0)
        Me.Btn_AddTVSignal.Name = "Btn_AddTVSignal"
        Me.Btn_AddTVSignal.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_AddTVSignal.Size = New System.Drawing.Size(38, 36)
        Me.Btn_AddTVSignal.TabIndex = 11283
        Me.Guna2Transition1.SetDecoration(Me.Guna2Separator8, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Separator8.Location = New System.Drawing.Point(13, 61)
        Me.Guna2Separator8.Name = "Guna2Separator8"
        Me.Guna2Separator8.Size = New System.Drawing.Size(1010, 10)
        Me.Guna2Separator8.TabIndex = 11377
        Me.Guna2HtmlLabel32.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel32, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel32.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel32.IsSelectionEnabled = False
        Me.Guna2HtmlLabel32.Location = New System.Drawing.Point(18, 35)
        Me.Guna2HtmlLabel32.Name = "Guna2HtmlLabel32"
        Me.Guna2HtmlLabel32.Size = New System.Drawing.Size(159, 18)
        Me.Guna2HtmlLabel32.TabIndex = 11376
        Me.Guna2HtmlLabel32.Text = "建立策略群組與下單商品設定"
        Me.Guna2HtmlLabel32.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Label17.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label17, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label17.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(9, 4)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(48, 24)
        Me.Label17.TabIndex = 11375
        Me.Label17.Text = "策略"
        Me.Guna2Panel27.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel27.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel27.BackgroundImage = CType(resources.GetObject("Guna2Panel27.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel27.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Guna2Panel27.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel27.BorderRadius = 9
        Me.Guna2Panel27.BorderThickness = 1
        Me.Guna2Panel27.Controls.Add(Me.Guna2PictureBox1)
        Me.Guna2Panel27.Controls.Add(Me.TabControl_SignalSetup)
        Me.Guna2Panel27.Controls.Add(Me.ProgressBar_Load)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel27, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel27.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel27.Location = New System.Drawing.Point(5, 70)
        Me.Guna2Panel27.MaximumSize = New System.Drawing.Size(1024, 660)
        Me.Guna2Panel27.MinimumSize = New System.Drawing.Size(1024, 660)
        Me.Guna2Panel27.Name = "Guna2Panel27"
        Me.Guna2Panel27.ShadowDecoration.BorderRadius = 12
        Me.Guna2Panel27.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel27.Size = New System.Drawing.Size(1024, 660)
        Me.Guna2Panel27.TabIndex = 11378
        Me.Guna2PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2PictureBox1.BorderRadius = 22
        Me.Guna2PictureBox1.CustomizableEdges.BottomLeft = False
        Me.Guna2PictureBox1.CustomizableEdges.BottomRight = False
        Me.Guna2Transition1.SetDecoration(Me.Guna2PictureBox1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2PictureBox1.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2PictureBox1.ImageRotate = 0!
        Me.Guna2PictureBox1.Location = New System.Drawing.Point(6, 7)
        Me.Guna2PictureBox1.Name = "Guna2PictureBox1"
        Me.Guna2PictureBox1.Size = New System.Drawing.Size(1001, 15)
        Me.Guna2PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2PictureBox1.TabIndex = 11375
        Me.Guna2PictureBox1.TabStop = False
        Me.TabControl_SignalSetup.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_SignalSetup.BorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_SignalSetup.CloseBtnColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_SignalSetup.Controls.Add(Me.訊號設定1)
        Me.TabControl_SignalSetup.Controls.Add(Me.訊號設定2)
        Me.TabControl_SignalSetup.Controls.Add(Me.設定完畢)
        Me.Guna2Transition1.SetDecoration(Me.TabControl_SignalSetup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TabControl_SignalSetup.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_SignalSetup.HeadSelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_SignalSetup.HeadSelectedBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControl_SignalSetup.IsShowCloseBtn = False
        Me.TabControl_SignalSetup.ItemSize = New System.Drawing.Size(0, 1)
        Me.TabControl_SignalSetup.Location = New System.Drawing.Point(18, 11)
        Me.TabControl_SignalSetup.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl_SignalSetup.Name = "TabControl_SignalSetup"
        Me.TabControl_SignalSetup.SelectedIndex = 0
        Me.TabControl_SignalSetup.Size = New System.Drawing.Size(984, 632)
        Me.TabControl_SignalSetup.TabIndex = 11374
        Me.TabControl_SignalSetup.UncloseTabIndexs = Nothing
        Me.訊號設定1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.訊號設定1.Controls.Add(Me.Guna2Separator11)
        Me.訊號設定1.Controls.Add(Me.Label_Exchange)
        Me.訊號設定1.Controls.Add(Me.Btn_SignalDirectUse)
        Me.訊號設定1.Controls.Add(Me.Btn_ErrorSignalSetup1)
        Me.訊號設定1.Controls.Add(Me.Btn_Strategy_Upload)
        Me.訊號設定1.Controls.Add(Me.Btn_Strategy_ReStart)
        Me.訊號設定1.Controls.Add(Me.Guna2Panel28)
        Me.訊號設定1.Controls.Add(Me.Lab_List_SelectQty)
        Me.訊號設定1.Controls.Add(Me.Btn_SignalSetup1_OK)
        Me.訊號設定1.Controls.Add(Me.TB_SignalPath)
        Me.Guna2Transition1.SetDecoration(Me.訊號設定1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.訊號設定1.Location = New System.Drawing.Point(4, 5)
        Me.訊號設定1.Name = "訊號設定1"
        Me.訊號設定1.Padding = New System.Windows.Forms.Padding(3)
        Me.訊號設定1.Size = New System.Drawing.Size(976, 623)
        Me.訊號設定1.TabIndex = 0
        Me.Guna2Separator11.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2Separator11, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Separator11.FillStyle = System.Drawing.Drawing2D.DashStyle.DashDot
        Me.Guna2Separator11.Location = New System.Drawing.Point(41, 87)
        Me.Guna2Separator11.Name = "Guna2Separator11"
        Me.Guna2Separator11.Size = New System.Drawing.Size(898, 10)
        Me.Guna2Separator11.TabIndex = 11408
        Me.Guna2Separator11.UseTransparentBackground = True
        Me.Label_Exchange.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Label_Exchange, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label_Exchange.Font = New System.Drawing.Font("微軟正黑體", 9.0!)
        Me.Label_Exchange.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(145, Byte), Integer))
        Me.Label_Exchange.IsSelectionEnabled = False
        Me.Label_Exchange.Location = New System.Drawing.Point(37, 12)
        Me.Label_Exchange.Name = "Label_Exchange"
        Me.Label_Exchange.Size = New System.Drawing.Size(111, 18)
        Me.Label_Exchange.TabIndex = 11387
        Me.Label_Exchange.Text = "策略訊號資料夾位置"
        Me.Label_Exchange.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Btn_SignalDirectUse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_SignalDirectUse.AutoRoundedCorners = True
        Me.Btn_SignalDirectUse.BackColor = System.Drawing.Color.Transparent
        Me.Btn_SignalDirectUse.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_SignalDirectUse.BorderRadius = 17
        Me.Btn_SignalDirectUse.BorderThickness = 1
        Me.Btn_SignalDirectUse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_SignalDirectUse, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_SignalDirectUse.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_SignalDirectUse.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_SignalDirectUse.ForeColor = System.Drawing.Color.White
        Me.Btn_SignalDirectUse.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_SignalDirectUse.HoverState.ForeColor = System.Drawing.Color.White
        Me.Btn_SignalDirectUse.Location = New System.Drawing.Point(635, 581)
        Me.Btn_SignalDirectUse.Name = "Btn_SignalDirectUse"
        Me.Btn_SignalDirectUse.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_SignalDirectUse.ShadowDecoration.BorderRadius = 17
        Me.Btn_SignalDirectUse.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_SignalDirectUse.ShadowDecoration.Depth = 12
        Me.Btn_SignalDirectUse.ShadowDecoration.Enabled = True
        Me.Btn_SignalDirectUse.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.Btn_SignalDirectUse.Size = New System.Drawing.Size(160, 36)
        Me.Btn_SignalDirectUse.TabIndex = 11386
        Me.Btn_SignalDirectUse.Text = "快速建立"
        Me.Btn_ErrorSignalSetup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_ErrorSignalSetup1.AutoRoundedCorners = True
        Me.Btn_ErrorSignalSetup1.BackColor = System.Drawing.Color.Transparent
        Me.Btn_ErrorSignalSetup1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.Btn_ErrorSignalSetup1.BorderRadius = 17
        Me.Btn_ErrorSignalSetup1.BorderThickness = 1
        Me.Btn_ErrorSignalSetup1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_ErrorSignalSetup1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_ErrorSignalSetup1.FillColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(59, Byte), Integer))
        Me.Btn_ErrorSignalSetup1.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_ErrorSignalSetup1.ForeColor = System.Drawing.Color.White
        Me.Btn_ErrorSignalSetup1.Location = New System.Drawing.Point(24, 572)
        Me.Btn_ErrorSignalSetup1.Name = "Btn_ErrorSignalSetup1"
        Me.Btn_ErrorSignalSetup1.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_ErrorSignalSetup1.ShadowDecoration.BorderRadius = 17
        Me.Btn_ErrorSignalSetup1.ShadowDecoration.Enabled = True
        Me.Btn_ErrorSignalSetup1.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_ErrorSignalSetup1.Size = New System.Drawing.Size(124, 36)
        Me.Btn_ErrorSignalSetup1.TabIndex = 11385
        Me.Btn_ErrorSignalSetup1.Text = "訊號異常"
        Me.Btn_ErrorSignalSetup1.Visible = False
        Me.Btn_Strategy_Upload.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Strategy_Upload.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_Upload.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Strategy_Upload, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Strategy_Upload.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Strategy_Upload.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_Strategy_Upload.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_Upload.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_Upload.HoverState.Image = CType(resources.GetObject("resource.Image34"), System.Drawing.Image)
        Me.Btn_Strategy_Upload.Image = CType(resources.GetObject("Btn_Strategy_Upload.Image"), System.Drawing.Image)
        Me.Btn_Strategy_Upload.Location = New System.Drawing.Point(888, 43)
        Me.Btn_Strategy_Upload.Name = "Btn_Strategy_Upload"
        Me.Btn_Strategy_Upload.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_Upload.Size = New System.Drawing.Size(26, 26)
        Me.Btn_Strategy_Upload.TabIndex = 11384
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_Strategy_Upload, "選擇訊號來源資料夾位置")
        Me.Btn_Strategy_ReStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Strategy_ReStart.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_ReStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Strategy_ReStart, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Strategy_ReStart.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Strategy_ReStart.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Btn_Strategy_ReStart.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_ReStart.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_ReStart.HoverState.Image = CType(resources.GetObject("resource.Image35"), System.Drawing.Image)
        Me.Btn_Strategy_ReStart.Image = CType(resources.GetObject("Btn_Strategy_ReStart.Image"), System.Drawing.Image)
        Me.Btn_Strategy_ReStart.Location = New System.Drawing.Point(916, 43)
        Me.Btn_Strategy_ReStart.Name = "Btn_Strategy_ReStart"
        Me.Btn_Strategy_ReStart.PressedColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_Strategy_ReStart.Size = New System.Drawing.Size(26, 26)
        Me.Btn_Strategy_ReStart.TabIndex = 11383
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_Strategy_ReStart, "刷新訊號來源資料夾")
        Me.Guna2Panel28.Controls.Add(Me.Btn_List_SelectAll)
        Me.Guna2Panel28.Controls.Add(Me.Guna2VScrollBar_SignalSetup)
        Me.Guna2Panel28.Controls.Add(Me.DataGridView_SignalSetup)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel28, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel28.Location = New System.Drawing.Point(24, 125)
        Me.Guna2Panel28.Name = "Guna2Panel28"
        Me.Guna2Panel28.Size = New System.Drawing.Size(937, 441)
        Me.Guna2Panel28.TabIndex = 11375
        Me.Btn_List_SelectAll.BackColor = System.Drawing.Color.Transparent
        Me.Btn_List_SelectAll.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_List_SelectAll.Checked = True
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
        Me.Guna2VScrollBar_SignalSetup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2VScrollBar_SignalSetup.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_SignalSetup.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2VScrollBar_SignalSetup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VScrollBar_SignalSetup.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_SignalSetup.HighlightOnWheel = True
        Me.Guna2VScrollBar_SignalSetup.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_SignalSetup.InUpdate = False
        Me.Guna2VScrollBar_SignalSetup.LargeChange = 10
        Me.Guna2VScrollBar_SignalSetup.Location = New System.Drawing.Point(943, 8)
        Me.Guna2VScrollBar_SignalSetup.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Guna2VScrollBar_SignalSetup.Name = "Guna2VScrollBar_SignalSetup"
        Me.Guna2VScrollBar_SignalSetup.ScrollbarSize = 21
        Me.Guna2VScrollBar_SignalSetup.Size = New System.Drawing.Size(21, 194)
        Me.Guna2VScrollBar_SignalSetup.TabIndex = 20
        Me.Guna2VScrollBar_SignalSetup.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_SignalSetup.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Inset
        Me.Guna2VScrollBar_SignalSetup.Value = 50
        Me.DataGridView_SignalSetup.AllowUserToAddRows = False
        Me.DataGridView_SignalSetup.AllowUserToDeleteRows = False
        Me.DataGridView_SignalSetup.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle1.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_SignalSetup.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView_SignalSetup.AutoGenerateColumns = False
        Me.DataGridView_SignalSetup.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_SignalSetup.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView_SignalSetup.ColumnHeadersHeight = 40
        Me.DataGridView_SignalSetup.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewImageColumn3, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn36, Me.DataGridViewTextBoxColumn39, Me.DataGridViewTextBoxColumn40, Me.DataGridViewTextBoxColumn41, Me.DataGridViewTextBoxColumn42, Me.DataGridViewTextBoxColumn43, Me.DataGridViewTextBoxColumn44, Me.DataGridViewTextBoxColumn45, Me.DataGridViewTextBoxColumn46, Me.Column57, Me.Column58, Me.DataGridViewImageColumn4, Me.Column5})
        Me.DataGridView_SignalSetup.ContextMenuStrip = Me.ContextMenuStrip_SignalSetup
        Me.DataGridView_SignalSetup.DataSource = Me.BindingSource_SignalSetup
        Me.Guna2Transition1.SetDecoration(Me.DataGridView_SignalSetup, Guna.UI2.AnimatorNS.DecorationType.None)
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle3.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_SignalSetup.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView_SignalSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView_SignalSetup.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_SignalSetup.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView_SignalSetup.Name = "DataGridView_SignalSetup"
        Me.DataGridView_SignalSetup.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_SignalSetup.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView_SignalSetup.RowHeadersVisible = False
        Me.DataGridView_SignalSetup.RowHeadersWidth = 30
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_SignalSetup.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView_SignalSetup.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_SignalSetup.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_SignalSetup.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.DataGridView_SignalSetup.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_SignalSetup.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView_SignalSetup.RowTemplate.Height = 30
        Me.DataGridView_SignalSetup.Size = New System.Drawing.Size(937, 441)
        Me.DataGridView_SignalSetup.TabIndex = 19
        Me.DataGridView_SignalSetup.ThemeStyle.AlternatingRowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_SignalSetup.ThemeStyle.AlternatingRowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_SignalSetup.ThemeStyle.AlternatingRowsStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_SignalSetup.ThemeStyle.AlternatingRowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_SignalSetup.ThemeStyle.AlternatingRowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.DataGridView_SignalSetup.ThemeStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_SignalSetup.ThemeStyle.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_SignalSetup.ThemeStyle.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.DataGridView_SignalSetup.ThemeStyle.HeaderStyle.BorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView_SignalSetup.ThemeStyle.HeaderStyle.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_SignalSetup.ThemeStyle.HeaderStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_SignalSetup.ThemeStyle.HeaderStyle.HeaightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView_SignalSetup.ThemeStyle.HeaderStyle.Height = 40
        Me.DataGridView_SignalSetup.ThemeStyle.ReadOnly = True
        Me.DataGridView_SignalSetup.ThemeStyle.RowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_SignalSetup.ThemeStyle.RowsStyle.BorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView_SignalSetup.ThemeStyle.RowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_SignalSetup.ThemeStyle.RowsStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridView_SignalSetup.ThemeStyle.RowsStyle.Height = 30
        Me.DataGridView_SignalSetup.ThemeStyle.RowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_SignalSetup.ThemeStyle.RowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.DataGridViewImageColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewImageColumn3.DataPropertyName = "選取Img"
        Me.DataGridViewImageColumn3.FillWeight = 45.0!
        Me.DataGridViewImageColumn3.HeaderText = ""
        Me.DataGridViewImageColumn3.Image = Global.BrilaVex.My.Resources.Resources.checkbox_blank_line
        Me.DataGridViewImageColumn3.MinimumWidth = 45
        Me.DataGridViewImageColumn3.Name = "DataGridViewImageColumn3"
        Me.DataGridViewImageColumn3.ReadOnly = True
        Me.DataGridViewImageColumn3.Width = 45
        Me.DataGridViewTextBoxColumn34.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn34.DataPropertyName = "No."
        Me.DataGridViewTextBoxColumn34.FillWeight = 35.0!
        Me.DataGridViewTextBoxColumn34.HeaderText = "No."
        Me.DataGridViewTextBoxColumn34.MinimumWidth = 35
        Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
        Me.DataGridViewTextBoxColumn34.ReadOnly = True
        Me.DataGridViewTextBoxColumn34.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn34.Width = 35
        Me.DataGridViewTextBoxColumn35.DataPropertyName = "選取"
        Me.DataGridViewTextBoxColumn35.HeaderText = "選取"
        Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
        Me.DataGridViewTextBoxColumn35.ReadOnly = True
        Me.DataGridViewTextBoxColumn35.Visible = False
        Me.DataGridViewTextBoxColumn36.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn36.DataPropertyName = "商品"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn36.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn36.HeaderText = "商品"
        Me.DataGridViewTextBoxColumn36.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        Me.DataGridViewTextBoxColumn36.ReadOnly = True
        Me.DataGridViewTextBoxColumn39.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn39.DataPropertyName = "策略"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn39.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn39.FillWeight = 150.0!
        Me.DataGridViewTextBoxColumn39.HeaderText = "策略"
        Me.DataGridViewTextBoxColumn39.MinimumWidth = 150
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        Me.DataGridViewTextBoxColumn39.ReadOnly = True
        Me.DataGridViewTextBoxColumn40.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn40.DataPropertyName = "進場日期"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn40.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewTextBoxColumn40.HeaderText = "進場日"
        Me.DataGridViewTextBoxColumn40.MinimumWidth = 120
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        Me.DataGridViewTextBoxColumn40.ReadOnly = True
        Me.DataGridViewTextBoxColumn40.Visible = False
        Me.DataGridViewTextBoxColumn41.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn41.DataPropertyName = "進場均價"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn41.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn41.HeaderText = "均價"
        Me.DataGridViewTextBoxColumn41.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        Me.DataGridViewTextBoxColumn41.ReadOnly = True
        Me.DataGridViewTextBoxColumn42.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn42.DataPropertyName = "當前部位"
        Me.DataGridViewTextBoxColumn42.HeaderText = "部位"
        Me.DataGridViewTextBoxColumn42.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        Me.DataGridViewTextBoxColumn42.ReadOnly = True
        Me.DataGridViewTextBoxColumn43.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn43.DataPropertyName = "目前損益"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn43.DefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridViewTextBoxColumn43.HeaderText = "損益"
        Me.DataGridViewTextBoxColumn43.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        Me.DataGridViewTextBoxColumn43.ReadOnly = True
        Me.DataGridViewTextBoxColumn44.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn44.DataPropertyName = "報價"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn44.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewTextBoxColumn44.HeaderText = "報價"
        Me.DataGridViewTextBoxColumn44.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        Me.DataGridViewTextBoxColumn44.ReadOnly = True
        Me.DataGridViewTextBoxColumn44.Visible = False
        Me.DataGridViewTextBoxColumn45.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn45.DataPropertyName = "績效值"
        Me.DataGridViewTextBoxColumn45.HeaderText = "評分"
        Me.DataGridViewTextBoxColumn45.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn45.Name = "DataGridViewTextBoxColumn45"
        Me.DataGridViewTextBoxColumn45.ReadOnly = True
        Me.DataGridViewTextBoxColumn45.ToolTipText = "策略的凱利值"
        Me.DataGridViewTextBoxColumn45.Visible = False
        Me.DataGridViewTextBoxColumn46.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn46.DataPropertyName = "最大口數"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn46.DefaultCellStyle = DataGridViewCellStyle12
        Me.DataGridViewTextBoxColumn46.HeaderText = "上限"
        Me.DataGridViewTextBoxColumn46.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn46.Name = "DataGridViewTextBoxColumn46"
        Me.DataGridViewTextBoxColumn46.ReadOnly = True
        Me.DataGridViewTextBoxColumn46.ToolTipText = "部位上限"
        Me.DataGridViewTextBoxColumn46.Visible = False
        Me.Column57.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column57.DataPropertyName = "測試"
        Me.Column57.HeaderText = "測試"
        Me.Column57.Image = Global.BrilaVex.My.Resources.Resources.file_text_line_gg
        Me.Column57.MinimumWidth = 50
        Me.Column57.Name = "Column57"
        Me.Column57.ReadOnly = True
        Me.Column57.Width = 50
        Me.Column58.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column58.HeaderText = "正式"
        Me.Column58.Image = Global.BrilaVex.My.Resources.Resources.file_text_line_gg
        Me.Column58.MinimumWidth = 50
        Me.Column58.Name = "Column58"
        Me.Column58.ReadOnly = True
        Me.Column58.Width = 50
        Me.DataGridViewImageColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewImageColumn4.DataPropertyName = "已使用"
        Me.DataGridViewImageColumn4.FillWeight = 55.0!
        Me.DataGridViewImageColumn4.HeaderText = "狀態"
        Me.DataGridViewImageColumn4.Image = Global.BrilaVex.My.Resources.Resources.toggle_line_g
        Me.DataGridViewImageColumn4.MinimumWidth = 55
        Me.DataGridViewImageColumn4.Name = "DataGridViewImageColumn4"
        Me.DataGridViewImageColumn4.ReadOnly = True
        Me.DataGridViewImageColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewImageColumn4.Width = 55
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column5.FillWeight = 40.0!
        Me.Column5.HeaderText = "刪除"
        Me.Column5.Image = Global.BrilaVex.My.Resources.Resources.delete_bin_fill_y
        Me.Column5.MinimumWidth = 40
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 40
        Me.Guna2Transition1.SetDecoration(Me.ContextMenuStrip_SignalSetup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.ContextMenuStrip_SignalSetup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.批量選取, Me.ToolStripSeparator5, Me.批量取消, Me.ToolStripSeparator6, Me.單筆刪除, Me.ToolStripSeparator7, Me.ToolStripSeparator8, Me.TV訊號同步})
        Me.ContextMenuStrip_SignalSetup.Name = "Guna2ContextMenuStrip1"
        Me.ContextMenuStrip_SignalSetup.RenderStyle.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ContextMenuStrip_SignalSetup.RenderStyle.BorderColor = System.Drawing.Color.Gainsboro
        Me.ContextMenuStrip_SignalSetup.RenderStyle.ColorTable = Nothing
        CType(Me.ContextMenuStrip_SignalSetup.RenderStyle, System.Windows.Forms.ToolStripProfessionalRenderer).RoundedEdges = True
        Me.ContextMenuStrip_SignalSetup.RenderStyle.SelectionArrowColor = System.Drawing.Color.White
        Me.ContextMenuStrip_SignalSetup.RenderStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.ContextMenuStrip_SignalSetup.RenderStyle.SelectionForeColor = System.Drawing.Color.White
        Me.ContextMenuStrip_SignalSetup.RenderStyle.SeparatorColor = System.Drawing.Color.Gainsboro
        Me.ContextMenuStrip_SignalSetup.RenderStyle.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        Me.ContextMenuStrip_SignalSetup.Size = New System.Drawing.Size(242, 116)
    End Sub
End Class

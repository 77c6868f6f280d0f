Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart7()
        Dim DataGridViewCellStyle80 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle81 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle82 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle83 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle84 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle85 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle86 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle87 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle88 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        Me.Guna2HtmlLabel8.MinimumSize = New System.Drawing.Size(51, 18)
        Me.Guna2HtmlLabel8.Name = "Guna2HtmlLabel8"
        Me.Guna2HtmlLabel8.Size = New System.Drawing.Size(51, 18)
        Me.Guna2HtmlLabel8.TabIndex = 11275
        Me.Guna2HtmlLabel8.Text = "監控總表"
        Me.Guna2HtmlLabel8.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label3, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(9, 4)
        Me.Label3.MaximumSize = New System.Drawing.Size(48, 22)
        Me.Label3.MinimumSize = New System.Drawing.Size(48, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 22)
        Me.Label3.TabIndex = 11274
        Me.Label3.Text = "首頁"
        '
        '日誌
        '
        Me.日誌.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.日誌.Controls.Add(Me.Btn_Log_Strategy)
        Me.日誌.Controls.Add(Me.Btn_Log_APP)
        Me.日誌.Controls.Add(Me.Btn_Log_API)
        Me.日誌.Controls.Add(Me.CircleBtn_Log)
        Me.日誌.Controls.Add(Me.Btn_Log_Deal)
        Me.日誌.Controls.Add(Me.Btn_Log_Error)
        Me.日誌.Controls.Add(Me.Btn_Log_Trust)
        Me.日誌.Controls.Add(Me.Btn_Log_System)
        Me.日誌.Controls.Add(Me.Btn_Log_Signal)
        Me.日誌.Controls.Add(Me.Btn_Log_ALL)
        Me.日誌.Controls.Add(Me.Guna2Separator1)
        Me.日誌.Controls.Add(Me.Guna2HtmlLabel12)
        Me.日誌.Controls.Add(Me.Label2)
        Me.日誌.Controls.Add(Me.DateTimePicker_Log)
        Me.日誌.Controls.Add(Me.Guna2ImageButton29)
        Me.日誌.Controls.Add(Me.Guna2Panel10)
        Me.日誌.Controls.Add(Me.Btn_LogUpload)
        Me.Guna2Transition1.SetDecoration(Me.日誌, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.日誌.Location = New System.Drawing.Point(4, 54)
        Me.日誌.Name = "日誌"
        Me.日誌.Padding = New System.Windows.Forms.Padding(3)
        Me.日誌.Size = New System.Drawing.Size(192, 670)
        Me.日誌.TabIndex = 1
        '
        'Btn_Log_Strategy
        '
        Me.Btn_Log_Strategy.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Strategy.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Log_Strategy.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_Strategy.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_Strategy.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_Strategy.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_Strategy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_Strategy, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_Strategy.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Strategy.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_Strategy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Log_Strategy.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Strategy.Location = New System.Drawing.Point(166, 75)
        Me.Btn_Log_Strategy.Name = "Btn_Log_Strategy"
        Me.Btn_Log_Strategy.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Strategy.Size = New System.Drawing.Size(74, 24)
        Me.Btn_Log_Strategy.TabIndex = 11501
        Me.Btn_Log_Strategy.Text = "策略"
        Me.Btn_Log_Strategy.UseTransparentBackground = True
        '
        'Btn_Log_APP
        '
        Me.Btn_Log_APP.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_APP.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Log_APP.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_APP.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_APP.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_APP.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_APP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_APP, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_APP.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_APP.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_APP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Log_APP.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_APP.Location = New System.Drawing.Point(609, 75)
        Me.Btn_Log_APP.Name = "Btn_Log_APP"
        Me.Btn_Log_APP.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Log_APP.Size = New System.Drawing.Size(74, 24)
        Me.Btn_Log_APP.TabIndex = 11500
        Me.Btn_Log_APP.Text = "APP"
        Me.Btn_Log_APP.UseTransparentBackground = True
        '
        'Btn_Log_API
        '
        Me.Btn_Log_API.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_API.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Log_API.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_API.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_API.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_API.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_API.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_API, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_API.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_API.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_API.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Log_API.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_API.Location = New System.Drawing.Point(536, 75)
        Me.Btn_Log_API.Name = "Btn_Log_API"
        Me.Btn_Log_API.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Log_API.Size = New System.Drawing.Size(74, 24)
        Me.Btn_Log_API.TabIndex = 11283
        Me.Btn_Log_API.Text = "API"
        Me.Btn_Log_API.UseTransparentBackground = True
        '
        'CircleBtn_Log
        '
        Me.CircleBtn_Log.BackColor = System.Drawing.Color.Transparent
        Me.CircleBtn_Log.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.CircleBtn_Log, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.CircleBtn_Log.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.CircleBtn_Log.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold)
        Me.CircleBtn_Log.ForeColor = System.Drawing.Color.White
        Me.CircleBtn_Log.ImageSize = New System.Drawing.Size(28, 28)
        Me.CircleBtn_Log.Location = New System.Drawing.Point(51, 103)
        Me.CircleBtn_Log.Name = "CircleBtn_Log"
        Me.CircleBtn_Log.ShadowDecoration.Depth = 16
        Me.CircleBtn_Log.ShadowDecoration.Enabled = True
        Me.CircleBtn_Log.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.CircleBtn_Log.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(5, 0, 5, 6)
        Me.CircleBtn_Log.Size = New System.Drawing.Size(8, 8)
        Me.CircleBtn_Log.TabIndex = 11281
        Me.CircleBtn_Log.UseTransparentBackground = True
        '
        'Btn_Log_Deal
        '
        Me.Btn_Log_Deal.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Deal.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Log_Deal.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_Deal.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_Deal.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_Deal.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_Deal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_Deal, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_Deal.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Deal.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_Deal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Log_Deal.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Deal.Location = New System.Drawing.Point(314, 75)
        Me.Btn_Log_Deal.Name = "Btn_Log_Deal"
        Me.Btn_Log_Deal.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Deal.Size = New System.Drawing.Size(74, 24)
        Me.Btn_Log_Deal.TabIndex = 11280
        Me.Btn_Log_Deal.Text = "成交"
        Me.Btn_Log_Deal.UseTransparentBackground = True
        '
        'Btn_Log_Error
        '
        Me.Btn_Log_Error.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Error.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Log_Error.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_Error.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_Error.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_Error.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_Error.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_Error, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_Error.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Error.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_Error.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Log_Error.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Error.Location = New System.Drawing.Point(462, 75)
        Me.Btn_Log_Error.Name = "Btn_Log_Error"
        Me.Btn_Log_Error.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Error.Size = New System.Drawing.Size(74, 24)
        Me.Btn_Log_Error.TabIndex = 11279
        Me.Btn_Log_Error.Text = "異常"
        Me.Btn_Log_Error.UseTransparentBackground = True
        '
        'Btn_Log_Trust
        '
        Me.Btn_Log_Trust.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Trust.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Log_Trust.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_Trust.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_Trust.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_Trust.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_Trust.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_Trust, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_Trust.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Trust.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_Trust.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Log_Trust.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Trust.Location = New System.Drawing.Point(388, 75)
        Me.Btn_Log_Trust.Name = "Btn_Log_Trust"
        Me.Btn_Log_Trust.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Trust.Size = New System.Drawing.Size(74, 24)
        Me.Btn_Log_Trust.TabIndex = 11278
        Me.Btn_Log_Trust.Text = "委託"
        Me.Btn_Log_Trust.UseTransparentBackground = True
        '
        'Btn_Log_System
        '
        Me.Btn_Log_System.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_System.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Log_System.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_System.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_System.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_System.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_System.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_System, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_System.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_System.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_System.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Log_System.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_System.Location = New System.Drawing.Point(92, 75)
        Me.Btn_Log_System.Name = "Btn_Log_System"
        Me.Btn_Log_System.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Log_System.Size = New System.Drawing.Size(74, 24)
        Me.Btn_Log_System.TabIndex = 11277
        Me.Btn_Log_System.Text = "系統"
        Me.Btn_Log_System.UseTransparentBackground = True
        '
        'Btn_Log_Signal
        '
        Me.Btn_Log_Signal.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Signal.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Log_Signal.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_Signal.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_Signal.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_Signal.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_Signal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_Signal, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_Signal.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Signal.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_Signal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Log_Signal.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Signal.Location = New System.Drawing.Point(240, 75)
        Me.Btn_Log_Signal.Name = "Btn_Log_Signal"
        Me.Btn_Log_Signal.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Signal.Size = New System.Drawing.Size(74, 24)
        Me.Btn_Log_Signal.TabIndex = 11275
        Me.Btn_Log_Signal.Text = "訊號"
        Me.Btn_Log_Signal.UseTransparentBackground = True
        '
        'Btn_Log_ALL
        '
        Me.Btn_Log_ALL.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_ALL.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Log_ALL.Checked = True
        Me.Btn_Log_ALL.CheckedState.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_ALL.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_ALL.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_ALL.CheckedState.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_ALL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_ALL, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_ALL.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_ALL.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Log_ALL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Btn_Log_ALL.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_ALL.Location = New System.Drawing.Point(18, 75)
        Me.Btn_Log_ALL.Name = "Btn_Log_ALL"
        Me.Btn_Log_ALL.PressedColor = System.Drawing.Color.Transparent
        Me.Btn_Log_ALL.Size = New System.Drawing.Size(74, 24)
        Me.Btn_Log_ALL.TabIndex = 11274
        Me.Btn_Log_ALL.Text = "全部"
        Me.Btn_Log_ALL.UseTransparentBackground = True
        '
        'Guna2Separator1
        '
        Me.Guna2Separator1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2Separator1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Separator1.Location = New System.Drawing.Point(13, 61)
        Me.Guna2Separator1.Name = "Guna2Separator1"
        Me.Guna2Separator1.Size = New System.Drawing.Size(1010, 6)
        Me.Guna2Separator1.TabIndex = 11272
        '
        'Guna2HtmlLabel12
        '
        Me.Guna2HtmlLabel12.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel12, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel12.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Guna2HtmlLabel12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel12.IsSelectionEnabled = False
        Me.Guna2HtmlLabel12.Location = New System.Drawing.Point(18, 34)
        Me.Guna2HtmlLabel12.Name = "Guna2HtmlLabel12"
        Me.Guna2HtmlLabel12.Size = New System.Drawing.Size(51, 18)
        Me.Guna2HtmlLabel12.TabIndex = 11271
        Me.Guna2HtmlLabel12.Text = "日誌紀錄"
        Me.Guna2HtmlLabel12.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Guna2Transition1.SetDecoration(Me.Label2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(9, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 22)
        Me.Label2.TabIndex = 11270
        Me.Label2.Text = "日誌"
        '
        'DateTimePicker_Log
        '
        Me.DateTimePicker_Log.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.DateTimePicker_Log.Animated = True
        Me.DateTimePicker_Log.BackColor = System.Drawing.Color.Transparent
        Me.DateTimePicker_Log.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.DateTimePicker_Log.BorderRadius = 6
        Me.DateTimePicker_Log.BorderThickness = 1
        Me.DateTimePicker_Log.Checked = True
        Me.Guna2Transition1.SetDecoration(Me.DateTimePicker_Log, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.DateTimePicker_Log.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.DateTimePicker_Log.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateTimePicker_Log.ForeColor = System.Drawing.Color.White
        Me.DateTimePicker_Log.Format = System.Windows.Forms.DateTimePickerFormat.[Long]
        Me.DateTimePicker_Log.HoverState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.DateTimePicker_Log.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.DateTimePicker_Log.Location = New System.Drawing.Point(344, -319)
        Me.DateTimePicker_Log.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0)
        Me.DateTimePicker_Log.MinDate = New Date(1753, 1, 1, 0, 0, 0, 0)
        Me.DateTimePicker_Log.Name = "DateTimePicker_Log"
        Me.DateTimePicker_Log.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.DateTimePicker_Log.ShadowDecoration.Depth = 12
        Me.DateTimePicker_Log.ShadowDecoration.Enabled = True
        Me.DateTimePicker_Log.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 4, 4)
        Me.DateTimePicker_Log.Size = New System.Drawing.Size(143, 36)
        Me.DateTimePicker_Log.TabIndex = 818
        Me.DateTimePicker_Log.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DateTimePicker_Log.UseTransparentBackground = True
        Me.DateTimePicker_Log.Value = New Date(2021, 7, 6, 0, 0, 0, 0)
        '
        'Guna2ImageButton29
        '
        Me.Guna2ImageButton29.BackColor = System.Drawing.Color.Transparent
        Me.Guna2ImageButton29.CheckedState.ImageSize = New System.Drawing.Size(24, 24)
        Me.Guna2ImageButton29.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton29, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton29.HoverState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Horizontal
        Me.Guna2ImageButton29.HoverState.ImageRotate = 4.0!
        Me.Guna2ImageButton29.HoverState.ImageSize = New System.Drawing.Size(18, 18)
        Me.Guna2ImageButton29.Image = My.Resources.Resources.error_warning_line_24_g
        Me.Guna2ImageButton29.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton29.ImageRotate = 0!
        Me.Guna2ImageButton29.ImageSize = New System.Drawing.Size(16, 16)
        Me.Guna2ImageButton29.Location = New System.Drawing.Point(54, 6)
        Me.Guna2ImageButton29.Name = "Guna2ImageButton29"
        Me.Guna2ImageButton29.PressedState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Vertical
        Me.Guna2ImageButton29.PressedState.ImageRotate = 22.0!
        Me.Guna2ImageButton29.PressedState.ImageSize = New System.Drawing.Size(22, 22)
        Me.Guna2ImageButton29.Size = New System.Drawing.Size(18, 18)
        Me.Guna2ImageButton29.TabIndex = 11499
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2ImageButton29, "點擊説明")
        '
        'Guna2Panel10
        '
        Me.Guna2Panel10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Guna2Panel10.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel10.BackgroundImage = CType(resources.GetObject("Guna2Panel10.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel10.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel10.BorderRadius = 9
        Me.Guna2Panel10.BorderThickness = 1
        Me.Guna2Panel10.Controls.Add(Me.Guna2VScrollBar_Log)
        Me.Guna2Panel10.Controls.Add(Me.DataGridView_Log)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel10, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel10.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel10.Location = New System.Drawing.Point(-414, -224)
        Me.Guna2Panel10.Name = "Guna2Panel10"
        Me.Guna2Panel10.ShadowDecoration.BorderRadius = 12
        Me.Guna2Panel10.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel10.Size = New System.Drawing.Size(1024, 612)
        Me.Guna2Panel10.TabIndex = 11269
        '
        'Guna2VScrollBar_Log
        '
        Me.Guna2VScrollBar_Log.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2VScrollBar_Log.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2VScrollBar_Log, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VScrollBar_Log.FillColor = System.Drawing.Color.Transparent
        Me.Guna2VScrollBar_Log.HighlightOnWheel = True
        Me.Guna2VScrollBar_Log.HoverState.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Log.InUpdate = False
        Me.Guna2VScrollBar_Log.LargeChange = 6
        Me.Guna2VScrollBar_Log.Location = New System.Drawing.Point(1028, 17)
        Me.Guna2VScrollBar_Log.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Guna2VScrollBar_Log.Name = "Guna2VScrollBar_Log"
        Me.Guna2VScrollBar_Log.ScrollbarSize = 21
        Me.Guna2VScrollBar_Log.Size = New System.Drawing.Size(21, 504)
        Me.Guna2VScrollBar_Log.TabIndex = 14
        Me.Guna2VScrollBar_Log.ThumbColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2VScrollBar_Log.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Rounded
        Me.Guna2VScrollBar_Log.Value = 50
        '
        'DataGridView_Log
        '
        Me.DataGridView_Log.AllowUserToAddRows = False
        Me.DataGridView_Log.AllowUserToDeleteRows = False
        Me.DataGridView_Log.AllowUserToResizeRows = False
        DataGridViewCellStyle80.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle80.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Log.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle80
        Me.DataGridView_Log.AutoGenerateColumns = False
        Me.DataGridView_Log.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle81.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle81.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle81.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle81.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle81.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle81.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle81.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Log.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle81
        Me.DataGridView_Log.ColumnHeadersHeight = 40
        Me.DataGridView_Log.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn37, Me.DataGridViewTextBoxColumn38})
        Me.DataGridView_Log.DataSource = Me.BindingSource_Log
        Me.Guna2Transition1.SetDecoration(Me.DataGridView_Log, Guna.UI2.AnimatorNS.DecorationType.None)
        DataGridViewCellStyle82.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle82.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle82.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle82.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle82.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle82.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle82.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView_Log.DefaultCellStyle = DataGridViewCellStyle82
        Me.DataGridView_Log.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Log.Location = New System.Drawing.Point(8, 21)
        Me.DataGridView_Log.Name = "DataGridView_Log"
        Me.DataGridView_Log.ReadOnly = True
        DataGridViewCellStyle83.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle83.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle83.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle83.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle83.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle83.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle83.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView_Log.RowHeadersDefaultCellStyle = DataGridViewCellStyle83
        Me.DataGridView_Log.RowHeadersVisible = False
        Me.DataGridView_Log.RowHeadersWidth = 26
        DataGridViewCellStyle84.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle84.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle84.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(92, Byte), Integer))
        DataGridViewCellStyle84.SelectionForeColor = System.Drawing.Color.White
        Me.DataGridView_Log.RowsDefaultCellStyle = DataGridViewCellStyle84
        Me.DataGridView_Log.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Log.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Log.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(24, Byte), Integer), CType(CType(24, Byte), Integer))
        Me.DataGridView_Log.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Log.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridView_Log.RowTemplate.Height = 26
        Me.DataGridView_Log.Size = New System.Drawing.Size(1007, 564)
        Me.DataGridView_Log.TabIndex = 0
        Me.DataGridView_Log.ThemeStyle.AlternatingRowsStyle.BackColor = System.Drawing.Color.White
        Me.DataGridView_Log.ThemeStyle.AlternatingRowsStyle.Font = Nothing
        Me.DataGridView_Log.ThemeStyle.AlternatingRowsStyle.ForeColor = System.Drawing.Color.Empty
        Me.DataGridView_Log.ThemeStyle.AlternatingRowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_Log.ThemeStyle.AlternatingRowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        Me.DataGridView_Log.ThemeStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Log.ThemeStyle.GridColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.DataGridView_Log.ThemeStyle.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Log.ThemeStyle.HeaderStyle.BorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView_Log.ThemeStyle.HeaderStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Log.ThemeStyle.HeaderStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGridView_Log.ThemeStyle.HeaderStyle.HeaightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView_Log.ThemeStyle.HeaderStyle.Height = 40
        Me.DataGridView_Log.ThemeStyle.ReadOnly = True
        Me.DataGridView_Log.ThemeStyle.RowsStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridView_Log.ThemeStyle.RowsStyle.BorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.DataGridView_Log.ThemeStyle.RowsStyle.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridView_Log.ThemeStyle.RowsStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridView_Log.ThemeStyle.RowsStyle.Height = 26
        Me.DataGridView_Log.ThemeStyle.RowsStyle.SelectionBackColor = System.Drawing.Color.Empty
        Me.DataGridView_Log.ThemeStyle.RowsStyle.SelectionForeColor = System.Drawing.Color.Empty
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "日期"
        DataGridViewCellStyle85.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle85.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle85
        Me.DataGridViewTextBoxColumn7.FillWeight = 65.65144!
        Me.DataGridViewTextBoxColumn7.HeaderText = "日期"
        Me.DataGridViewTextBoxColumn7.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn7.Width = 50
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "時間"
        DataGridViewCellStyle86.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle86.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle86.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = DataGridViewCellStyle86
        Me.DataGridViewTextBoxColumn8.FillWeight = 65.65144!
        Me.DataGridViewTextBoxColumn8.HeaderText = "時間"
        Me.DataGridViewTextBoxColumn8.MinimumWidth = 100
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn37
        '
        Me.DataGridViewTextBoxColumn37.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells
        Me.DataGridViewTextBoxColumn37.DataPropertyName = "類別"
        DataGridViewCellStyle87.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle87.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn37.DefaultCellStyle = DataGridViewCellStyle87
        Me.DataGridViewTextBoxColumn37.FillWeight = 65.65144!
        Me.DataGridViewTextBoxColumn37.HeaderText = "類別"
        Me.DataGridViewTextBoxColumn37.MinimumWidth = 50
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        Me.DataGridViewTextBoxColumn37.ReadOnly = True
        Me.DataGridViewTextBoxColumn37.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn37.Width = 50
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn38.DataPropertyName = "訊息"
        DataGridViewCellStyle88.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle88.BackColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        DataGridViewCellStyle88.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGridViewTextBoxColumn38.DefaultCellStyle = DataGridViewCellStyle88
        Me.DataGridViewTextBoxColumn38.FillWeight = 300.0!
        Me.DataGridViewTextBoxColumn38.HeaderText = ""
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        Me.DataGridViewTextBoxColumn38.ReadOnly = True
        Me.DataGridViewTextBoxColumn38.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Btn_LogUpload
        '
        Me.Btn_LogUpload.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_LogUpload.BackColor = System.Drawing.Color.Transparent
        Me.Btn_LogUpload.BorderRadius = 6
        Me.Btn_LogUpload.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_LogUpload, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_LogUpload.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LogUpload.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_LogUpload.ForeColor = System.Drawing.Color.Black
        Me.Btn_LogUpload.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Btn_LogUpload.Image = CType(resources.GetObject("Btn_LogUpload.Image"), System.Drawing.Image)
        Me.Btn_LogUpload.Location = New System.Drawing.Point(493, -319)
        Me.Btn_LogUpload.Name = "Btn_LogUpload"
        Me.Btn_LogUpload.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_LogUpload.ShadowDecoration.Depth = 12
        Me.Btn_LogUpload.ShadowDecoration.Enabled = True
        Me.Btn_LogUpload.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_LogUpload.Size = New System.Drawing.Size(103, 36)
        Me.Btn_LogUpload.TabIndex = 11268
        Me.Btn_LogUpload.Text = "上傳Log"
        '
        '設定
        '
        Me.設定.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.設定.Controls.Add(Me.FlowLayoutPanel_Setup)
        Me.設定.Controls.Add(Me.Guna2VScrollBar_Setup)
        Me.設定.Controls.Add(Me.Guna2Separator6)
        Me.設定.Controls.Add(Me.Guna2HtmlLabel19)
        Me.設定.Controls.Add(Me.Label1)
        Me.Guna2Transition1.SetDecoration(Me.設定, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.設定.Location = New System.Drawing.Point(4, 54)
        Me.設定.Name = "設定"
        Me.設定.Size = New System.Drawing.Size(192, 670)
        Me.設定.TabIndex = 2
        '
        'FlowLayoutPanel_Setup
        '
        Me.FlowLayoutPanel_Setup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel37)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel26)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel16)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel17)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel18)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel32)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel2)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel30)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel19)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel15)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel7)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel3)
        Me.FlowLayoutPanel_Setup.Controls.Add(Me.Guna2Panel33)
        Me.Guna2Transition1.SetDecoration(Me.FlowLayoutPanel_Setup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.FlowLayoutPanel_Setup.Location = New System.Drawing.Point(18, 76)
        Me.FlowLayoutPanel_Setup.Name = "FlowLayoutPanel_Setup"
        Me.FlowLayoutPanel_Setup.Size = New System.Drawing.Size(176, 644)
        Me.FlowLayoutPanel_Setup.TabIndex = 41
        '
        'Guna2Panel37
        '
        Me.Guna2Panel37.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel37.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel37.BackgroundImage = CType(resources.GetObject("Guna2Panel37.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel37.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel37.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel37.BorderRadius = 22
        Me.Guna2Panel37.Controls.Add(Me.Guna2ImageButton12)
        Me.Guna2Panel37.Controls.Add(Me.Guna2RatingStar7)
        Me.Guna2Panel37.Controls.Add(Me.Label34)
        Me.Guna2Panel37.Controls.Add(Me.Guna2HtmlLabel27)
        Me.Guna2Panel37.Controls.Add(Me.Btn_Setup_tradingview)
        Me.Guna2Panel37.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel37, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel37.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel37.Location = New System.Drawing.Point(2, 2)
        Me.Guna2Panel37.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel37.Name = "Guna2Panel37"
        Me.Guna2Panel37.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel37.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel37.Size = New System.Drawing.Size(326, 314)
        Me.Guna2Panel37.TabIndex = 670
        '
        'Guna2ImageButton12
        '
        Me.Guna2ImageButton12.CheckedState.ImageSize = New System.Drawing.Size(24, 24)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton12, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton12.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton12.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton12.Image = CType(resources.GetObject("Guna2ImageButton12.Image"), System.Drawing.Image)
        Me.Guna2ImageButton12.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton12.ImageRotate = 0!
        Me.Guna2ImageButton12.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton12.Location = New System.Drawing.Point(138, 14)
        Me.Guna2ImageButton12.Name = "Guna2ImageButton12"
        Me.Guna2ImageButton12.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton12.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton12.TabIndex = 11216
        Me.Guna2ImageButton12.UseTransparentBackground = True
        '
        'Guna2RatingStar7
        '
        Me.Guna2Transition1.SetDecoration(Me.Guna2RatingStar7, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2RatingStar7.Location = New System.Drawing.Point(120, 110)
        Me.Guna2RatingStar7.Name = "Guna2RatingStar7"
        Me.Guna2RatingStar7.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Guna2RatingStar7.Size = New System.Drawing.Size(85, 14)
        Me.Guna2RatingStar7.TabIndex = 11215
        Me.Guna2RatingStar7.Value = 5.0!
        '
        'Label34
        '
        Me.Guna2Transition1.SetDecoration(Me.Label34, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label34.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(7, 76)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(310, 26)
        Me.Label34.TabIndex = 11214
        Me.Label34.Text = "TradingView快訊"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Guna2HtmlLabel27
        '
        Me.Guna2HtmlLabel27.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel27.AutoSize = False
        Me.Guna2HtmlLabel27.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel27, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel27.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel27.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel27.IsSelectionEnabled = False
        Me.Guna2HtmlLabel27.Location = New System.Drawing.Point(40, 138)
        Me.Guna2HtmlLabel27.Name = "Guna2HtmlLabel27"
        Me.Guna2HtmlLabel27.Size = New System.Drawing.Size(240, 115)
        Me.Guna2HtmlLabel27.TabIndex = 38
        Me.Guna2HtmlLabel27.Text = "TradingView的快訊是一個非常重要的功能。透過CT，串接，可快速搭建台灣交易所國內外期貨、個股期貨、股票、加密貨幣等商品下單交易，業界首創w" &
    "ebhook微服務，友善的設定，讓交易夠簡單！。"
        Me.Guna2HtmlLabel27.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel27.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_Setup_tradingview
        '
        Me.Btn_Setup_tradingview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Setup_tradingview.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Setup_tradingview.BorderRadius = 6
        Me.Btn_Setup_tradingview.CheckedState.Image = CType(resources.GetObject("resource.Image23"), System.Drawing.Image)
        Me.Btn_Setup_tradingview.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Setup_tradingview, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Setup_tradingview.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Setup_tradingview.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Setup_tradingview.ForeColor = System.Drawing.Color.White
        Me.Btn_Setup_tradingview.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
    End Sub

End Class

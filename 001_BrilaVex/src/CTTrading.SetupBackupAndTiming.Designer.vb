Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart9()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        Me.Guna2ImageButton5.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton5.Image = CType(resources.GetObject("Guna2ImageButton5.Image"), System.Drawing.Image)
        Me.Guna2ImageButton5.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton5.ImageRotate = 0!
        Me.Guna2ImageButton5.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton5.Location = New System.Drawing.Point(138, 14)
        Me.Guna2ImageButton5.Name = "Guna2ImageButton5"
        Me.Guna2ImageButton5.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton5.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton5.TabIndex = 11216
        Me.Guna2ImageButton5.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.RatingStar_Backup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.RatingStar_Backup.Location = New System.Drawing.Point(120, 110)
        Me.RatingStar_Backup.Name = "RatingStar_Backup"
        Me.RatingStar_Backup.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RatingStar_Backup.Size = New System.Drawing.Size(85, 14)
        Me.RatingStar_Backup.TabIndex = 11215
        Me.RatingStar_Backup.Value = 4.0!
        Me.Guna2Transition1.SetDecoration(Me.Label8, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label8.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(7, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(310, 26)
        Me.Label8.TabIndex = 11214
        Me.Label8.Text = "設定檔備份"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Guna2HtmlLabel81.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel81.AutoSize = False
        Me.Guna2HtmlLabel81.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel81, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel81.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel81.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel81.IsSelectionEnabled = False
        Me.Guna2HtmlLabel81.Location = New System.Drawing.Point(40, 138)
        Me.Guna2HtmlLabel81.Name = "Guna2HtmlLabel81"
        Me.Guna2HtmlLabel81.Size = New System.Drawing.Size(240, 115)
        Me.Guna2HtmlLabel81.TabIndex = 38
        Me.Guna2HtmlLabel81.Text = "系統關閉前會將所有設定儲存備份，當異常當機或作業系統被強制更新導致資料" &
    "遺失，都可以使用還原功能來重置所有設定。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel81.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel81.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Btn_Setup_Backup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Setup_Backup.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Setup_Backup.BorderRadius = 6
        Me.Btn_Setup_Backup.CheckedState.Image = CType(resources.GetObject("resource.Image28"), System.Drawing.Image)
        Me.Btn_Setup_Backup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Setup_Backup, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Setup_Backup.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Setup_Backup.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Setup_Backup.ForeColor = System.Drawing.Color.White
        Me.Btn_Setup_Backup.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_Setup_Backup.Location = New System.Drawing.Point(92, 258)
        Me.Btn_Setup_Backup.Name = "Btn_Setup_Backup"
        Me.Btn_Setup_Backup.ShadowDecoration.Enabled = True
        Me.Btn_Setup_Backup.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Setup_Backup.Size = New System.Drawing.Size(136, 32)
        Me.Btn_Setup_Backup.TabIndex = 822
        Me.Btn_Setup_Backup.Text = "設定備份"
        Me.Guna2Panel32.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel32.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel32.BackgroundImage = CType(resources.GetObject("Guna2Panel32.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel32.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel32.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel32.BorderRadius = 22
        Me.Guna2Panel32.Controls.Add(Me.TrackBar_ScanTime)
        Me.Guna2Panel32.Controls.Add(Me.Btn_08)
        Me.Guna2Panel32.Controls.Add(Me.Lab_ReadSeconds)
        Me.Guna2Panel32.Controls.Add(Me.Guna2ImageButton10)
        Me.Guna2Panel32.Controls.Add(Me.Guna2RatingStar5)
        Me.Guna2Panel32.Controls.Add(Me.Label30)
        Me.Guna2Panel32.Controls.Add(Me.Guna2HtmlLabel38)
        Me.Guna2Panel32.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel32, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel32.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel32.Location = New System.Drawing.Point(2, 1592)
        Me.Guna2Panel32.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel32.Name = "Guna2Panel32"
        Me.Guna2Panel32.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel32.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel32.Size = New System.Drawing.Size(326, 314)
        Me.Guna2Panel32.TabIndex = 11398
        Me.TrackBar_ScanTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TrackBar_ScanTime.DcimalDigits = 0
        Me.Guna2Transition1.SetDecoration(Me.TrackBar_ScanTime, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TrackBar_ScanTime.IsShowTips = True
        Me.TrackBar_ScanTime.LineColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.TrackBar_ScanTime.LineWidth = 10.0!
        Me.TrackBar_ScanTime.Location = New System.Drawing.Point(51, 251)
        Me.TrackBar_ScanTime.MaxValue = 100.0!
        Me.TrackBar_ScanTime.MinValue = 10.0!
        Me.TrackBar_ScanTime.Name = "TrackBar_ScanTime"
        Me.TrackBar_ScanTime.Size = New System.Drawing.Size(203, 37)
        Me.TrackBar_ScanTime.TabIndex = 11218
        Me.TrackBar_ScanTime.Text = "UcTrackBar1"
        Me.TrackBar_ScanTime.TipsFormat = Nothing
        Me.TrackBar_ScanTime.Value = 20.0!
        Me.TrackBar_ScanTime.ValueColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_08.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_08.AutoRoundedCorners = True
        Me.Btn_08.BackColor = System.Drawing.Color.Transparent
        Me.Btn_08.BorderColor = System.Drawing.Color.Transparent
        Me.Btn_08.BorderRadius = 14
        Me.Btn_08.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_08.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_08.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_08.CheckedState.Image = CType(resources.GetObject("resource.Image29"), System.Drawing.Image)
        Me.Btn_08.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_08.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Btn_08, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_08.FillColor = System.Drawing.Color.Empty
        Me.Btn_08.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.Btn_08.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_08.ForeColor = System.Drawing.Color.White
        Me.Btn_08.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Btn_08.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.Btn_08.Image = CType(resources.GetObject("Btn_08.Image"), System.Drawing.Image)
        Me.Btn_08.Location = New System.Drawing.Point(17, 16)
        Me.Btn_08.Name = "Btn_08"
        Me.Btn_08.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_08.Size = New System.Drawing.Size(30, 30)
        Me.Btn_08.TabIndex = 11408
        Me.Btn_08.TextOffset = New System.Drawing.Point(-1, 0)
        Me.Btn_08.Visible = False
        Me.Lab_ReadSeconds.AutoSize = False
        Me.Lab_ReadSeconds.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_ReadSeconds, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_ReadSeconds.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_ReadSeconds.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Lab_ReadSeconds.IsSelectionEnabled = False
        Me.Lab_ReadSeconds.Location = New System.Drawing.Point(252, 261)
        Me.Lab_ReadSeconds.Name = "Lab_ReadSeconds"
        Me.Lab_ReadSeconds.Size = New System.Drawing.Size(58, 16)
        Me.Lab_ReadSeconds.TabIndex = 11217
        Me.Lab_ReadSeconds.Text = "0.5秒"
        Me.Guna2ImageButton10.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton10, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton10.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton10.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton10.Image = CType(resources.GetObject("Guna2ImageButton10.Image"), System.Drawing.Image)
        Me.Guna2ImageButton10.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton10.ImageRotate = 0!
        Me.Guna2ImageButton10.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton10.Location = New System.Drawing.Point(138, 14)
        Me.Guna2ImageButton10.Name = "Guna2ImageButton10"
        Me.Guna2ImageButton10.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton10.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton10.TabIndex = 11216
        Me.Guna2ImageButton10.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.Guna2RatingStar5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2RatingStar5.Location = New System.Drawing.Point(120, 110)
        Me.Guna2RatingStar5.Name = "Guna2RatingStar5"
        Me.Guna2RatingStar5.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Guna2RatingStar5.Size = New System.Drawing.Size(85, 14)
        Me.Guna2RatingStar5.TabIndex = 11215
        Me.Guna2RatingStar5.Value = 5.0!
        Me.Guna2Transition1.SetDecoration(Me.Label30, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label30.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(7, 76)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(310, 26)
        Me.Label30.TabIndex = 11214
        Me.Label30.Text = "更新策略時間"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Guna2HtmlLabel38.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel38.AutoSize = False
        Me.Guna2HtmlLabel38.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel38, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel38.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel38.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel38.IsSelectionEnabled = False
        Me.Guna2HtmlLabel38.Location = New System.Drawing.Point(40, 138)
        Me.Guna2HtmlLabel38.Name = "Guna2HtmlLabel38"
        Me.Guna2HtmlLabel38.Size = New System.Drawing.Size(240, 117)
        Me.Guna2HtmlLabel38.TabIndex = 38
        Me.Guna2HtmlLabel38.Text = "Multicharts專屬功能-設定更新策略時間，時間越短偵測頻率越高，越快速更新訊號變化" & "，相對耗用資源越大，可從每0.01秒到最長1秒，預設0.5秒"
        Me.Guna2HtmlLabel38.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel2.BackgroundImage = CType(resources.GetObject("Guna2Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel2.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel2.BorderRadius = 22
        Me.Guna2Panel2.Controls.Add(Me.UcTrackBar_APISeconds)
        Me.Guna2Panel2.Controls.Add(Me.Lab_APISeconds)
        Me.Guna2Panel2.Controls.Add(Me.Guna2ImageButton4)
        Me.Guna2Panel2.Controls.Add(Me.Guna2RatingStar1)
        Me.Guna2Panel2.Controls.Add(Me.Label11)
        Me.Guna2Panel2.Controls.Add(Me.Guna2HtmlLabel10)
        Me.Guna2Panel2.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel2, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel2.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel2.Location = New System.Drawing.Point(2, 1910)
        Me.Guna2Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel2.Name = "Guna2Panel2"
        Me.Guna2Panel2.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel2.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel2.Size = New System.Drawing.Size(326, 314)
        Me.Guna2Panel2.TabIndex = 23
        Me.UcTrackBar_APISeconds.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.UcTrackBar_APISeconds.DcimalDigits = 0
        Me.Guna2Transition1.SetDecoration(Me.UcTrackBar_APISeconds, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.UcTrackBar_APISeconds.IsShowTips = True
        Me.UcTrackBar_APISeconds.LineColor = System.Drawing.Color.FromArgb(CType(CType(228, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.UcTrackBar_APISeconds.LineWidth = 10.0!
        Me.UcTrackBar_APISeconds.Location = New System.Drawing.Point(51, 251)
        Me.UcTrackBar_APISeconds.MaxValue = 30.0!
        Me.UcTrackBar_APISeconds.MinValue = 0.0!
        Me.UcTrackBar_APISeconds.Name = "UcTrackBar_APISeconds"
        Me.UcTrackBar_APISeconds.Size = New System.Drawing.Size(203, 37)
        Me.UcTrackBar_APISeconds.TabIndex = 11218
        Me.UcTrackBar_APISeconds.Text = "UcTrackBar1"
        Me.UcTrackBar_APISeconds.TipsFormat = Nothing
        Me.UcTrackBar_APISeconds.Value = 10.0!
        Me.UcTrackBar_APISeconds.ValueColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Lab_APISeconds.AutoSize = False
        Me.Lab_APISeconds.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Lab_APISeconds, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_APISeconds.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_APISeconds.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Lab_APISeconds.IsSelectionEnabled = False
        Me.Lab_APISeconds.Location = New System.Drawing.Point(252, 261)
        Me.Lab_APISeconds.Name = "Lab_APISeconds"
        Me.Lab_APISeconds.Size = New System.Drawing.Size(27, 16)
        Me.Lab_APISeconds.TabIndex = 11217
        Me.Lab_APISeconds.Text = "10秒"
        Me.Lab_APISeconds.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2ImageButton4.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton4, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton4.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton4.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton4.Image = CType(resources.GetObject("Guna2ImageButton4.Image"), System.Drawing.Image)
        Me.Guna2ImageButton4.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton4.ImageRotate = 0!
        Me.Guna2ImageButton4.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton4.Location = New System.Drawing.Point(138, 14)
        Me.Guna2ImageButton4.Name = "Guna2ImageButton4"
        Me.Guna2ImageButton4.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton4.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton4.TabIndex = 11216
        Me.Guna2ImageButton4.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.Guna2RatingStar1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2RatingStar1.Location = New System.Drawing.Point(120, 110)
        Me.Guna2RatingStar1.Name = "Guna2RatingStar1"
        Me.Guna2RatingStar1.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Guna2RatingStar1.Size = New System.Drawing.Size(85, 14)
        Me.Guna2RatingStar1.TabIndex = 11215
        Me.Guna2RatingStar1.Value = 5.0!
        Me.Guna2Transition1.SetDecoration(Me.Label11, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label11.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(7, 76)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(310, 26)
        Me.Label11.TabIndex = 11214
        Me.Label11.Text = "劵商API更新權益頻度"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Guna2HtmlLabel10.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel10.AutoSize = False
        Me.Guna2HtmlLabel10.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel10, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel10.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel10.IsSelectionEnabled = False
        Me.Guna2HtmlLabel10.Location = New System.Drawing.Point(40, 138)
        Me.Guna2HtmlLabel10.Name = "Guna2HtmlLabel10"
        Me.Guna2HtmlLabel10.Size = New System.Drawing.Size(240, 117)
        Me.Guna2HtmlLabel10.TabIndex = 38
        Me.Guna2HtmlLabel10.Text = "使用劵商API取得即時權益，作為資金管理運算依據，秒數越低，頻度越高，較高的頻" & "度可能會出現網路逾時堵塞問題，請自行評估調整。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel10.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel10.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2Panel30.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel30.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel30.BackgroundImage = CType(resources.GetObject("Guna2Panel30.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel30.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel30.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel30.BorderRadius = 22
        Me.Guna2Panel30.Controls.Add(Me.Label_Switch)
        Me.Guna2Panel30.Controls.Add(Me.Btn_07)
        Me.Guna2Panel30.Controls.Add(Me.Guna2Panel31)
        Me.Guna2Panel30.Controls.Add(Me.Guna2ImageButton9)
        Me.Guna2Panel30.Controls.Add(Me.Guna2RatingStar4)
        Me.Guna2Panel30.Controls.Add(Me.Label28)
        Me.Guna2Panel30.Controls.Add(Me.Guna2HtmlLabel33)
        Me.Guna2Panel30.Controls.Add(Me.Label29)
        Me.Guna2Panel30.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel30, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel30.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel30.Location = New System.Drawing.Point(2, 2228)
        Me.Guna2Panel30.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel30.Name = "Guna2Panel30"
        Me.Guna2Panel30.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel30.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel30.Size = New System.Drawing.Size(326, 314)
        Me.Guna2Panel30.TabIndex = 11397
        Me.Guna2Transition1.SetDecoration(Me.Label_Switch, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label_Switch.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Switch.ForeColor = System.Drawing.Color.Black
        Me.Label_Switch.Location = New System.Drawing.Point(223, 260)
        Me.Label_Switch.Name = "Label_Switch"
        Me.Label_Switch.Size = New System.Drawing.Size(52, 21)
        Me.Label_Switch.TabIndex = 11221
        Me.Label_Switch.Text = "ON"
        Me.Btn_07.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_07.AutoRoundedCorners = True
        Me.Btn_07.BackColor = System.Drawing.Color.Transparent
        Me.Btn_07.BorderColor = System.Drawing.Color.Transparent
        Me.Btn_07.BorderRadius = 14
        Me.Btn_07.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_07.CheckedState.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_07.CheckedState.ForeColor = System.Drawing.Color.White
        Me.Btn_07.CheckedState.Image = CType(resources.GetObject("resource.Image30"), System.Drawing.Image)
        Me.Btn_07.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_07.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Btn_07, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_07.FillColor = System.Drawing.Color.Empty
        Me.Btn_07.FillColor2 = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.Btn_07.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_07.ForeColor = System.Drawing.Color.White
        Me.Btn_07.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Btn_07.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.Btn_07.Image = CType(resources.GetObject("Btn_07.Image"), System.Drawing.Image)
        Me.Btn_07.Location = New System.Drawing.Point(17, 14)
        Me.Btn_07.Name = "Btn_07"
        Me.Btn_07.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_07.Size = New System.Drawing.Size(30, 30)
        Me.Btn_07.TabIndex = 11409
        Me.Btn_07.TextOffset = New System.Drawing.Point(-1, 0)
        Me.Btn_07.Visible = False
        Me.Guna2Panel31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel31.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel31.BorderRadius = 6
        Me.Guna2Panel31.Controls.Add(Me.Switch_DLL)
        Me.Guna2Panel31.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel31.CustomBorderThickness = New System.Windows.Forms.Padding(1)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel31, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel31.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel31.Location = New System.Drawing.Point(166, 252)
        Me.Guna2Panel31.Name = "Guna2Panel31"
        Me.Guna2Panel31.Size = New System.Drawing.Size(58, 38)
        Me.Guna2Panel31.TabIndex = 11219
        Me.Switch_DLL.AutoSize = True
        Me.Switch_DLL.Checked = True
        Me.Switch_DLL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Guna2Transition1.SetDecoration(Me.Switch_DLL, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Switch_DLL.Depth = 0
        Me.Switch_DLL.Dock = System.Windows.Forms.DockStyle.Left
        Me.Switch_DLL.Location = New System.Drawing.Point(0, 0)
        Me.Switch_DLL.Margin = New System.Windows.Forms.Padding(0)
        Me.Switch_DLL.MouseLocation = New System.Drawing.Point(-1, -1)
        Me.Switch_DLL.MouseState = MaterialSkin.MouseState.HOVER
        Me.Switch_DLL.Name = "Switch_DLL"
        Me.Switch_DLL.Ripple = True
        Me.Switch_DLL.Size = New System.Drawing.Size(58, 38)
        Me.Switch_DLL.TabIndex = 7
        Me.Switch_DLL.UseVisualStyleBackColor = True
        Me.Guna2ImageButton9.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton9, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton9.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton9.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton9.Image = CType(resources.GetObject("Guna2ImageButton9.Image"), System.Drawing.Image)
        Me.Guna2ImageButton9.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton9.ImageRotate = 0!
        Me.Guna2ImageButton9.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton9.Location = New System.Drawing.Point(138, 14)
        Me.Guna2ImageButton9.Name = "Guna2ImageButton9"
        Me.Guna2ImageButton9.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton9.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton9.TabIndex = 11216
        Me.Guna2ImageButton9.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.Guna2RatingStar4, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2RatingStar4.Location = New System.Drawing.Point(120, 110)
        Me.Guna2RatingStar4.Name = "Guna2RatingStar4"
        Me.Guna2RatingStar4.RatingColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Guna2RatingStar4.Size = New System.Drawing.Size(85, 14)
        Me.Guna2RatingStar4.TabIndex = 11215
        Me.Guna2RatingStar4.Value = 5.0!
        Me.Guna2Transition1.SetDecoration(Me.Label28, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label28.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(7, 76)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(310, 26)
        Me.Label28.TabIndex = 11214
        Me.Label28.Text = "動態鏈接庫傳輸(dll)"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Guna2HtmlLabel33.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel33.AutoSize = False
        Me.Guna2HtmlLabel33.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel33, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel33.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel33.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel33.IsSelectionEnabled = False
        Me.Guna2HtmlLabel33.Location = New System.Drawing.Point(40, 138)
        Me.Guna2HtmlLabel33.Name = "Guna2HtmlLabel33"
        Me.Guna2HtmlLabel33.Size = New System.Drawing.Size(240, 86)
        Me.Guna2HtmlLabel33.TabIndex = 38
        Me.Guna2HtmlLabel33.Text = "動態鏈接庫技術取代I/O文檔傳訊，克服讀取文檔所有問題，並能以極快的速度與效能，" & "傳送每筆重要訊號。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel33.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel33.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2Transition1.SetDecoration(Me.Label29, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label29.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(71, 261)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(97, 21)
        Me.Label29.TabIndex = 11220
        Me.Label29.Text = "開啟此功能"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Guna2Panel19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel19.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel19.BackgroundImage = CType(resources.GetObject("Guna2Panel19.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel19.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel19.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel19.BorderRadius = 22
        Me.Guna2Panel19.Controls.Add(Me.Btn_Privacy)
        Me.Guna2Panel19.Controls.Add(Me.Lab_Diagnosis)
        Me.Guna2Panel19.Controls.Add(Me.Guna2Panel51)
        Me.Guna2Panel19.Controls.Add(Me.Guna2HtmlLabel84)
        Me.Guna2Panel19.Controls.Add(Me.Guna2ImageButton6)
        Me.Guna2Panel19.Controls.Add(Me.RatingStar_Service)
        Me.Guna2Panel19.Controls.Add(Me.Label9)
        Me.Guna2Panel19.Controls.Add(Me.Guna2HtmlLabel82)
        Me.Guna2Panel19.Controls.Add(Me.Label19)
        Me.Guna2Panel19.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel19, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel19.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel19.Location = New System.Drawing.Point(2, 2546)
        Me.Guna2Panel19.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel19.Name = "Guna2Panel19"
        Me.Guna2Panel19.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel19.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel19.Size = New System.Drawing.Size(326, 314)
        Me.Guna2Panel19.TabIndex = 22
        Me.Btn_Privacy.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Privacy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_Privacy, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Privacy.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Privacy.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Privacy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Privacy.HoverState.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Privacy.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Privacy.ImageAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Btn_Privacy.Location = New System.Drawing.Point(201, 177)
        Me.Btn_Privacy.Name = "Btn_Privacy"
        Me.Btn_Privacy.PressedColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Btn_Privacy.PressedDepth = 1
        Me.Btn_Privacy.Size = New System.Drawing.Size(88, 19)
        Me.Btn_Privacy.TabIndex = 11222
        Me.Btn_Privacy.Text = "隱私權政策"
        Me.Btn_Privacy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_Privacy.TextOffset = New System.Drawing.Point(-6, 0)
        Me.Btn_Privacy.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.Lab_Diagnosis, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Diagnosis.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lab_Diagnosis.ForeColor = System.Drawing.Color.Black
        Me.Lab_Diagnosis.Location = New System.Drawing.Point(258, 260)
        Me.Lab_Diagnosis.Name = "Lab_Diagnosis"
        Me.Lab_Diagnosis.Size = New System.Drawing.Size(52, 21)
        Me.Lab_Diagnosis.TabIndex = 11221
        Me.Lab_Diagnosis.Text = "ON"
        Me.Guna2Panel51.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel51.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel51.BorderRadius = 6
        Me.Guna2Panel51.Controls.Add(Me.Switch_Diagnosis)
        Me.Guna2Panel51.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel51.CustomBorderThickness = New System.Windows.Forms.Padding(1)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel51, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel51.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Panel51.Location = New System.Drawing.Point(201, 252)
        Me.Guna2Panel51.Name = "Guna2Panel51"
        Me.Guna2Panel51.Size = New System.Drawing.Size(58, 38)
        Me.Guna2Panel51.TabIndex = 11219
        Me.Switch_Diagnosis.AutoSize = True
        Me.Switch_Diagnosis.Checked = True
        Me.Switch_Diagnosis.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Guna2Transition1.SetDecoration(Me.Switch_Diagnosis, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Switch_Diagnosis.Depth = 0
        Me.Switch_Diagnosis.Dock = System.Windows.Forms.DockStyle.Left
        Me.Switch_Diagnosis.Location = New System.Drawing.Point(0, 0)
        Me.Switch_Diagnosis.Margin = New System.Windows.Forms.Padding(0)
        Me.Switch_Diagnosis.MouseLocation = New System.Drawing.Point(-1, -1)
        Me.Switch_Diagnosis.MouseState = MaterialSkin.MouseState.HOVER
        Me.Switch_Diagnosis.Name = "Switch_Diagnosis"
        Me.Switch_Diagnosis.Ripple = True
        Me.Switch_Diagnosis.Size = New System.Drawing.Size(58, 38)
        Me.Switch_Diagnosis.TabIndex = 7
        Me.Switch_Diagnosis.UseVisualStyleBackColor = True
        Me.Guna2HtmlLabel84.AutoSize = False
        Me.Guna2HtmlLabel84.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel84, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel84.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel84.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel84.IsSelectionEnabled = False
        Me.Guna2HtmlLabel84.Location = New System.Drawing.Point(69, 179)
        Me.Guna2HtmlLabel84.Name = "Guna2HtmlLabel84"
        Me.Guna2HtmlLabel84.Size = New System.Drawing.Size(138, 16)
        Me.Guna2HtmlLabel84.TabIndex = 11217
        Me.Guna2HtmlLabel84.Text = "深入了解 WelviTix 的"
        Me.Guna2HtmlLabel84.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2ImageButton6.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton6.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton6.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton6.Image = CType(resources.GetObject("Guna2ImageButton6.Image"), System.Drawing.Image)
        Me.Guna2ImageButton6.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton6.ImageRotate = 0!
        Me.Guna2ImageButton6.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton6.Location = New System.Drawing.Point(138, 14)
        Me.Guna2ImageButton6.Name = "Guna2ImageButton6"
        Me.Guna2ImageButton6.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton6.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton6.TabIndex = 11216
        Me.Guna2ImageButton6.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.RatingStar_Service, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.RatingStar_Service.Location = New System.Drawing.Point(120, 110)
        Me.RatingStar_Service.Name = "RatingStar_Service"
        Me.RatingStar_Service.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RatingStar_Service.Size = New System.Drawing.Size(85, 14)
        Me.RatingStar_Service.TabIndex = 11215
        Me.RatingStar_Service.Value = 5.0!
        Me.Guna2Transition1.SetDecoration(Me.Label9, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label9.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(7, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(310, 26)
        Me.Label9.TabIndex = 11214
        Me.Label9.Text = "診斷異常回傳設定"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Guna2HtmlLabel82.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2HtmlLabel82.AutoSize = False
        Me.Guna2HtmlLabel82.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel82, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel82.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel82.ForeColor = System.Drawing.Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Guna2HtmlLabel82.IsSelectionEnabled = False
        Me.Guna2HtmlLabel82.Location = New System.Drawing.Point(40, 138)
        Me.Guna2HtmlLabel82.Name = "Guna2HtmlLabel82"
        Me.Guna2HtmlLabel82.Size = New System.Drawing.Size(240, 43)
        Me.Guna2HtmlLabel82.TabIndex = 38
        Me.Guna2HtmlLabel82.Text = "透過自動傳送異常診斷資料，以協助 WelviTix 改善其品質與服務" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel82.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel82.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Me.Guna2Transition1.SetDecoration(Me.Label19, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Label19.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(35, 261)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(182, 21)
        Me.Label19.TabIndex = 11220
        Me.Label19.Text = "協助改進其產品與服務"
        Me.Guna2Panel15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Guna2Panel15.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel15.BackgroundImage = CType(resources.GetObject("Guna2Panel15.BackgroundImage"), System.Drawing.Image)
        Me.Guna2Panel15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Guna2Panel15.BorderColor = System.Drawing.Color.Transparent
        Me.Guna2Panel15.BorderRadius = 22
        Me.Guna2Panel15.Controls.Add(Me.Guna2ImageButton1)
        Me.Guna2Panel15.Controls.Add(Me.RatingStar_MoneyManage)
        Me.Guna2Panel15.Controls.Add(Me.Label4)
        Me.Guna2Panel15.Controls.Add(Me.Guna2HtmlLabel68)
        Me.Guna2Panel15.Controls.Add(Me.Btn_Setup_MoneyManage)
        Me.Guna2Panel15.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel15, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel15.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Panel15.Location = New System.Drawing.Point(2, 2864)
        Me.Guna2Panel15.Margin = New System.Windows.Forms.Padding(2)
        Me.Guna2Panel15.Name = "Guna2Panel15"
        Me.Guna2Panel15.ShadowDecoration.BorderRadius = 25
        Me.Guna2Panel15.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(2, 0, 2, 3)
        Me.Guna2Panel15.Size = New System.Drawing.Size(326, 314)
        Me.Guna2Panel15.TabIndex = 18
        Me.Guna2Panel15.Visible = False
        Me.Guna2ImageButton1.CheckedState.ImageSize = New System.Drawing.Size(64, 64)
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton1.HoverState.ImageOffset = New System.Drawing.Point(0, -10)
        Me.Guna2ImageButton1.HoverState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton1.Image = CType(resources.GetObject("Guna2ImageButton1.Image"), System.Drawing.Image)
        Me.Guna2ImageButton1.ImageOffset = New System.Drawing.Point(0, 0)
        Me.Guna2ImageButton1.ImageRotate = 0!
        Me.Guna2ImageButton1.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton1.Location = New System.Drawing.Point(138, 14)
        Me.Guna2ImageButton1.Name = "Guna2ImageButton1"
        Me.Guna2ImageButton1.PressedState.ImageSize = New System.Drawing.Size(48, 48)
        Me.Guna2ImageButton1.Size = New System.Drawing.Size(49, 59)
        Me.Guna2ImageButton1.TabIndex = 11216
        Me.Guna2ImageButton1.UseTransparentBackground = True
        Me.Guna2Transition1.SetDecoration(Me.RatingStar_MoneyManage, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.RatingStar_MoneyManage.Location = New System.Drawing.Point(120, 110)
        Me.RatingStar_MoneyManage.Name = "RatingStar_MoneyManage"
        Me.RatingStar_MoneyManage.RatingColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RatingStar_MoneyManage.Size = New System.Drawing.Size(85, 14)
        Me.RatingStar_MoneyManage.TabIndex = 11215
        Me.RatingStar_MoneyManage.Value = 5.0!
        Me.Guna2Transition1.SetDecoration(Me.Label4, Guna.UI2.AnimatorNS.DecorationType.None)

    End Sub

End Class

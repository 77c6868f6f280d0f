Imports MaterialSkin

Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart8()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        Btn_Setup_tradingview.Location = New Point(92, 258)
        Btn_Setup_tradingview.Name = "Btn_Setup_tradingview"
        Btn_Setup_tradingview.ShadowDecoration.Enabled = True
        Btn_Setup_tradingview.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Btn_Setup_tradingview.Size = New Size(136, 32)
        Btn_Setup_tradingview.TabIndex = 822
        Btn_Setup_tradingview.Text = "快訊設定"
        Guna2Panel26.Anchor = CType(((AnchorStyles.Bottom Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Guna2Panel26.BackColor = Color.Transparent
        Guna2Panel26.BackgroundImage = CType(resources.GetObject("Guna2Panel26.BackgroundImage"), Image)
        Guna2Panel26.BackgroundImageLayout = ImageLayout.Center
        Guna2Panel26.BorderColor = Color.Transparent
        Guna2Panel26.BorderRadius = 22
        Guna2Panel26.Controls.Add(ImgBtn_Line)
        Guna2Panel26.Controls.Add(ImgBtn_TG)
        Guna2Panel26.Controls.Add(RatingStar_Notify)
        Guna2Panel26.Controls.Add(Label7)
        Guna2Panel26.Controls.Add(Guna2HtmlLabel67)
        Guna2Panel26.Controls.Add(Btn_Setup_Notify)
        Guna2Panel26.CustomBorderColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2Transition1.SetDecoration(Guna2Panel26, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel26.FillColor = Color.Transparent
        Guna2Panel26.Location = New Point(2, 320)
        Guna2Panel26.Margin = New Padding(2)
        Guna2Panel26.Name = "Guna2Panel26"
        Guna2Panel26.ShadowDecoration.BorderRadius = 25
        Guna2Panel26.ShadowDecoration.Shadow = New Padding(2, 0, 2, 3)
        Guna2Panel26.Size = New Size(326, 314)
        Guna2Panel26.TabIndex = 17
        ImgBtn_Line.CheckedState.ImageSize = New Size(64, 64)
        Guna2Transition1.SetDecoration(ImgBtn_Line, Guna.UI2.AnimatorNS.DecorationType.None)
        ImgBtn_Line.HoverState.ImageOffset = New Point(0, -10)
        ImgBtn_Line.HoverState.ImageSize = New Size(48, 48)
        ImgBtn_Line.Image = My.Resources.Resources.Google_Plus_48_y2
        ImgBtn_Line.ImageOffset = New Point(0, 0)
        ImgBtn_Line.ImageRotate = 0!
        ImgBtn_Line.ImageSize = New Size(48, 48)
        ImgBtn_Line.Location = New Point(122, 14)
        ImgBtn_Line.Name = "ImgBtn_Line"
        ImgBtn_Line.PressedState.ImageSize = New Size(48, 48)
        ImgBtn_Line.Size = New Size(49, 59)
        ImgBtn_Line.TabIndex = 11216
        ImgBtn_Line.UseTransparentBackground = True
        ImgBtn_TG.CheckedState.ImageSize = New Size(64, 64)
        Guna2Transition1.SetDecoration(ImgBtn_TG, Guna.UI2.AnimatorNS.DecorationType.None)
        ImgBtn_TG.HoverState.ImageOffset = New Point(0, -10)
        ImgBtn_TG.HoverState.ImageSize = New Size(48, 48)
        ImgBtn_TG.Image = CType(resources.GetObject("ImgBtn_TG.Image"), Image)
        ImgBtn_TG.ImageOffset = New Point(0, 0)
        ImgBtn_TG.ImageRotate = 0!
        ImgBtn_TG.ImageSize = New Size(48, 48)
        ImgBtn_TG.Location = New Point(156, 14)
        ImgBtn_TG.Name = "ImgBtn_TG"
        ImgBtn_TG.PressedState.ImageSize = New Size(48, 48)
        ImgBtn_TG.Size = New Size(49, 59)
        ImgBtn_TG.TabIndex = 11217
        ImgBtn_TG.UseTransparentBackground = True
        Guna2Transition1.SetDecoration(RatingStar_Notify, Guna.UI2.AnimatorNS.DecorationType.None)
        RatingStar_Notify.Location = New Point(120, 110)
        RatingStar_Notify.Name = "RatingStar_Notify"
        RatingStar_Notify.RatingColor = Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        RatingStar_Notify.Size = New Size(85, 14)
        RatingStar_Notify.TabIndex = 11215
        RatingStar_Notify.Value = 5.0!
        Guna2Transition1.SetDecoration(Label7, Guna.UI2.AnimatorNS.DecorationType.None)
        Label7.Font = New Font("微軟正黑體", 14.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Label7.ForeColor = Color.Black
        Label7.Location = New Point(7, 76)
        Label7.Name = "Label7"
        Label7.Size = New Size(310, 26)
        Label7.TabIndex = 11214
        Label7.Text = "簡訊推播"
        Label7.TextAlign = ContentAlignment.MiddleCenter
        Guna2HtmlLabel67.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Guna2HtmlLabel67.AutoSize = False
        Guna2HtmlLabel67.BackColor = Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel67, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel67.Font = New Font("微軟正黑體", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel67.ForeColor = Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Guna2HtmlLabel67.IsSelectionEnabled = False
        Guna2HtmlLabel67.Location = New Point(40, 138)
        Guna2HtmlLabel67.Name = "Guna2HtmlLabel67"
        Guna2HtmlLabel67.Size = New Size(240, 115)
        Guna2HtmlLabel67.TabIndex = 38
        Guna2HtmlLabel67.Text = "簡訊功能，可以在您的行動裝置或平板取得即時監控狀況，當報價異常、訊號異常可第一時間獲得通知，支援2大通訊平台，不限帳戶數量還可設定個人或群組接收。"
        Guna2HtmlLabel67.TextAlignment = ContentAlignment.TopCenter
        Guna2HtmlLabel67.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Btn_Setup_Notify.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)
        Btn_Setup_Notify.BackColor = Color.Transparent
        Btn_Setup_Notify.BorderRadius = 6
        Btn_Setup_Notify.CheckedState.Image = CType(resources.GetObject("resource.Image24"), Image)
        Btn_Setup_Notify.Cursor = Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_Setup_Notify, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_Setup_Notify.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_Setup_Notify.Font = New Font("微軟正黑體", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Btn_Setup_Notify.ForeColor = Color.White
        Btn_Setup_Notify.ImageAlign = HorizontalAlignment.Right
        Btn_Setup_Notify.Location = New Point(92, 258)
        Btn_Setup_Notify.Name = "Btn_Setup_Notify"
        Btn_Setup_Notify.ShadowDecoration.Enabled = True
        Btn_Setup_Notify.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Btn_Setup_Notify.Size = New Size(136, 32)
        Btn_Setup_Notify.TabIndex = 822
        Btn_Setup_Notify.Text = "設定推播帳號"
        Guna2Panel16.Anchor = CType(((AnchorStyles.Bottom Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Guna2Panel16.BackColor = Color.Transparent
        Guna2Panel16.BackgroundImage = CType(resources.GetObject("Guna2Panel16.BackgroundImage"), Image)
        Guna2Panel16.BackgroundImageLayout = ImageLayout.Center
        Guna2Panel16.BorderColor = Color.Transparent
        Guna2Panel16.BorderRadius = 22
        Guna2Panel16.Controls.Add(progressBindingQr)
        Guna2Panel16.Controls.Add(Setup_DeviceBroker)
        Guna2Panel16.Controls.Add(Setup_DeviceName)
        Guna2Panel16.Controls.Add(Setup_WebBindingStatus)
        Guna2Panel16.Controls.Add(Guna2HtmlLabel26)
        Guna2Panel16.Controls.Add(Setup_DeviceStatus)
        Guna2Panel16.Controls.Add(btnCreateBindingCode)
        Guna2Panel16.Controls.Add(Setup_DeviceStatusLab)
        Guna2Panel16.Controls.Add(Guna2ImageButton2)
        Guna2Panel16.Controls.Add(RatingStar_Module)
        Guna2Panel16.Controls.Add(Label5)
        Guna2Panel16.Controls.Add(Guna2HtmlLabel79)
        Guna2Panel16.CustomBorderColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2Transition1.SetDecoration(Guna2Panel16, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel16.FillColor = Color.Transparent
        Guna2Panel16.Location = New Point(2, 638)
        Guna2Panel16.Margin = New Padding(2)
        Guna2Panel16.Name = "Guna2Panel16"
        Guna2Panel16.ShadowDecoration.BorderRadius = 25
        Guna2Panel16.ShadowDecoration.Shadow = New Padding(2, 0, 2, 3)
        Guna2Panel16.Size = New Size(326, 314)
        Guna2Panel16.TabIndex = 19
        progressBindingQr.BorderRadius = 6
        Guna2Transition1.SetDecoration(progressBindingQr, Guna.UI2.AnimatorNS.DecorationType.None)
        progressBindingQr.FillColor = Color.Transparent
        progressBindingQr.Location = New Point(21, 301)
        progressBindingQr.Name = "progressBindingQr"
        progressBindingQr.ProgressColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        progressBindingQr.ProgressColor2 = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer))
        progressBindingQr.Size = New Size(282, 8)
        progressBindingQr.TabIndex = 11533
        progressBindingQr.Text = "0"
        progressBindingQr.TextRenderingHint = Drawing.Text.TextRenderingHint.SystemDefault
        progressBindingQr.UseTransparentBackground = True
        progressBindingQr.Value = 26
        progressBindingQr.Visible = False
        Setup_DeviceBroker.AutoRoundedCorners = True
        Setup_DeviceBroker.BackColor = Color.Transparent
        Setup_DeviceBroker.BorderColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceBroker.BorderRadius = 15
        Setup_DeviceBroker.CheckedState.FillColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer))
        Setup_DeviceBroker.CheckedState.ForeColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2Transition1.SetDecoration(Setup_DeviceBroker, Guna.UI2.AnimatorNS.DecorationType.None)
        Setup_DeviceBroker.DisabledState.BorderColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceBroker.DisabledState.CustomBorderColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceBroker.DisabledState.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceBroker.DisabledState.ForeColor = Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Setup_DeviceBroker.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceBroker.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Setup_DeviceBroker.ForeColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Setup_DeviceBroker.HoverState.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceBroker.Image = CType(resources.GetObject("Setup_DeviceBroker.Image"), Image)
        Setup_DeviceBroker.ImageAlign = HorizontalAlignment.Left
        Setup_DeviceBroker.ImageSize = New Size(18, 18)
        Setup_DeviceBroker.Location = New Point(43, 228)
        Setup_DeviceBroker.Name = "Setup_DeviceBroker"
        Setup_DeviceBroker.PressedColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceBroker.ShadowDecoration.BorderRadius = 12
        Setup_DeviceBroker.ShadowDecoration.Color = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Setup_DeviceBroker.ShadowDecoration.Depth = 12
        Setup_DeviceBroker.ShadowDecoration.Enabled = True
        Setup_DeviceBroker.ShadowDecoration.Shadow = New Padding(0, 5, 5, 5)
        Setup_DeviceBroker.Size = New Size(240, 32)
        Setup_DeviceBroker.TabIndex = 11532
        Setup_DeviceBroker.Text = "目前帳號：xx期貨 xxxx-x'x'x'x"
        Setup_DeviceBroker.TextAlign = HorizontalAlignment.Left
        Setup_DeviceBroker.TextOffset = New Point(4, 0)
        Setup_DeviceBroker.UseTransparentBackground = True
        Setup_DeviceName.AutoRoundedCorners = True
        Setup_DeviceName.BackColor = Color.Transparent
        Setup_DeviceName.BorderColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceName.BorderRadius = 15
        Setup_DeviceName.CheckedState.FillColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer))
        Setup_DeviceName.CheckedState.ForeColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2Transition1.SetDecoration(Setup_DeviceName, Guna.UI2.AnimatorNS.DecorationType.None)
        Setup_DeviceName.DisabledState.BorderColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceName.DisabledState.CustomBorderColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceName.DisabledState.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceName.DisabledState.ForeColor = Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Setup_DeviceName.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceName.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Setup_DeviceName.ForeColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Setup_DeviceName.HoverState.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceName.Image = CType(resources.GetObject("Setup_DeviceName.Image"), Image)
        Setup_DeviceName.ImageAlign = HorizontalAlignment.Left
        Setup_DeviceName.ImageSize = New Size(18, 18)
        Setup_DeviceName.Location = New Point(43, 192)
        Setup_DeviceName.Name = "Setup_DeviceName"
        Setup_DeviceName.PressedColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Setup_DeviceName.ShadowDecoration.BorderRadius = 12
        Setup_DeviceName.ShadowDecoration.Color = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Setup_DeviceName.ShadowDecoration.Depth = 12
        Setup_DeviceName.ShadowDecoration.Enabled = True
        Setup_DeviceName.ShadowDecoration.Shadow = New Padding(0, 5, 5, 5)
        Setup_DeviceName.Size = New Size(240, 32)
        Setup_DeviceName.TabIndex = 11531
        Setup_DeviceName.Text = "下單機：xxx-PC-x'x"
        Setup_DeviceName.TextAlign = HorizontalAlignment.Left
        Setup_DeviceName.TextOffset = New Point(4, 0)
        Setup_DeviceName.UseTransparentBackground = True
        Setup_WebBindingStatus.AutoRoundedCorners = True
        Setup_WebBindingStatus.BackColor = Color.Transparent
        Setup_WebBindingStatus.BorderColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer))
        Setup_WebBindingStatus.BorderRadius = 11
        Setup_WebBindingStatus.CheckedState.FillColor = Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(237, Byte), Integer))
        Setup_WebBindingStatus.CheckedState.ForeColor = Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(86, Byte), Integer))
        Guna2Transition1.SetDecoration(Setup_WebBindingStatus, Guna.UI2.AnimatorNS.DecorationType.None)
        Setup_WebBindingStatus.DisabledState.BorderColor = Color.DarkGray
        Setup_WebBindingStatus.DisabledState.CustomBorderColor = Color.DarkGray
        Setup_WebBindingStatus.DisabledState.FillColor = Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Setup_WebBindingStatus.DisabledState.ForeColor = Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Setup_WebBindingStatus.FillColor = Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(237, Byte), Integer))
        Setup_WebBindingStatus.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Setup_WebBindingStatus.ForeColor = Color.FromArgb(CType(CType(61, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(58, Byte), Integer))
        Setup_WebBindingStatus.HoverState.FillColor = Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(237, Byte), Integer))
        Setup_WebBindingStatus.ImageAlign = HorizontalAlignment.Left
        Setup_WebBindingStatus.ImageSize = New Size(12, 12)
        Setup_WebBindingStatus.Location = New Point(184, 166)
        Setup_WebBindingStatus.Name = "Setup_WebBindingStatus"
        Setup_WebBindingStatus.PressedColor = Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(237, Byte), Integer))
        Setup_WebBindingStatus.ShadowDecoration.BorderRadius = 12
        Setup_WebBindingStatus.ShadowDecoration.Color = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Setup_WebBindingStatus.ShadowDecoration.Depth = 12
        Setup_WebBindingStatus.ShadowDecoration.Enabled = True
        Setup_WebBindingStatus.ShadowDecoration.Shadow = New Padding(0, 5, 5, 5)
        Setup_WebBindingStatus.Size = New Size(82, 24)
        Setup_WebBindingStatus.TabIndex = 11530
        Setup_WebBindingStatus.Text = "尚未綁定"
        Setup_WebBindingStatus.TextOffset = New Point(2, 0)
        Setup_WebBindingStatus.UseTransparentBackground = True
        Guna2HtmlLabel26.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Guna2HtmlLabel26.AutoSize = False
        Guna2HtmlLabel26.BackColor = Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel26, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel26.Font = New Font("微軟正黑體", 9.75!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel26.ForeColor = Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Guna2HtmlLabel26.IsSelectionEnabled = False
        Guna2HtmlLabel26.Location = New Point(169, 169)
        Guna2HtmlLabel26.Name = "Guna2HtmlLabel26"
        Guna2HtmlLabel26.Size = New Size(17, 20)
        Guna2HtmlLabel26.TabIndex = 11529
        Guna2HtmlLabel26.Text = "/"
        Guna2HtmlLabel26.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Setup_DeviceStatus.AutoRoundedCorners = True
        Setup_DeviceStatus.BackColor = Color.Transparent
        Setup_DeviceStatus.BorderColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(237, Byte), Integer))
        Setup_DeviceStatus.BorderRadius = 11
        Setup_DeviceStatus.CheckedState.FillColor = Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(237, Byte), Integer))
        Setup_DeviceStatus.CheckedState.ForeColor = Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(86, Byte), Integer))
        Setup_DeviceStatus.CheckedState.Image = CType(resources.GetObject("resource.Image25"), Image)
        Guna2Transition1.SetDecoration(Setup_DeviceStatus, Guna.UI2.AnimatorNS.DecorationType.None)
        Setup_DeviceStatus.DisabledState.BorderColor = Color.DarkGray
        Setup_DeviceStatus.DisabledState.CustomBorderColor = Color.DarkGray
        Setup_DeviceStatus.DisabledState.FillColor = Color.FromArgb(CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(169, Byte), Integer))
        Setup_DeviceStatus.DisabledState.ForeColor = Color.FromArgb(CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(141, Byte), Integer))
        Setup_DeviceStatus.FillColor = Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Setup_DeviceStatus.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Setup_DeviceStatus.ForeColor = Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(31, Byte), Integer))
        Setup_DeviceStatus.Image = CType(resources.GetObject("Setup_DeviceStatus.Image"), Image)
        Setup_DeviceStatus.ImageAlign = HorizontalAlignment.Left
        Setup_DeviceStatus.ImageSize = New Size(12, 12)
        Setup_DeviceStatus.Location = New Point(86, 166)
        Setup_DeviceStatus.Name = "Setup_DeviceStatus"
        Setup_DeviceStatus.ShadowDecoration.BorderRadius = 12
        Setup_DeviceStatus.ShadowDecoration.Color = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Setup_DeviceStatus.ShadowDecoration.Depth = 12
        Setup_DeviceStatus.ShadowDecoration.Enabled = True
        Setup_DeviceStatus.ShadowDecoration.Shadow = New Padding(0, 5, 5, 5)
        Setup_DeviceStatus.Size = New Size(78, 24)
        Setup_DeviceStatus.TabIndex = 11528
        Setup_DeviceStatus.Text = "未連綫"
        Setup_DeviceStatus.TextOffset = New Point(6, 0)
        Setup_DeviceStatus.UseTransparentBackground = True
        btnCreateBindingCode.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)
        btnCreateBindingCode.BackColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        btnCreateBindingCode.BorderColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        btnCreateBindingCode.BorderRadius = 6
        btnCreateBindingCode.CheckedState.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        btnCreateBindingCode.CheckedState.Image = CType(resources.GetObject("resource.Image26"), Image)
        btnCreateBindingCode.Cursor = Cursors.Hand
        Guna2Transition1.SetDecoration(btnCreateBindingCode, Guna.UI2.AnimatorNS.DecorationType.None)
        btnCreateBindingCode.DisabledState.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        btnCreateBindingCode.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        btnCreateBindingCode.Font = New Font("微軟正黑體", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        btnCreateBindingCode.ForeColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        btnCreateBindingCode.HoverState.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        btnCreateBindingCode.ImageAlign = HorizontalAlignment.Right
        btnCreateBindingCode.Location = New Point(20, 261)
        btnCreateBindingCode.Name = "btnCreateBindingCode"
        btnCreateBindingCode.PressedColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        btnCreateBindingCode.ShadowDecoration.Color = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        btnCreateBindingCode.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        btnCreateBindingCode.Size = New Size(290, 28)
        btnCreateBindingCode.TabIndex = 11527
        btnCreateBindingCode.Text = "產生綁定碼"
        Setup_DeviceStatusLab.Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Setup_DeviceStatusLab.AutoSize = False
        Setup_DeviceStatusLab.BackColor = Color.Transparent
        Guna2Transition1.SetDecoration(Setup_DeviceStatusLab, Guna.UI2.AnimatorNS.DecorationType.None)
        Setup_DeviceStatusLab.Font = New Font("微軟正黑體", 9.75!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Setup_DeviceStatusLab.ForeColor = Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Setup_DeviceStatusLab.IsSelectionEnabled = False
        Setup_DeviceStatusLab.Location = New Point(51, 170)
        Setup_DeviceStatusLab.Name = "Setup_DeviceStatusLab"
        Setup_DeviceStatusLab.Size = New Size(67, 20)
        Setup_DeviceStatusLab.TabIndex = 11526
        Setup_DeviceStatusLab.Text = "狀態"
        Setup_DeviceStatusLab.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Guna2ImageButton2.CheckedState.ImageSize = New Size(64, 64)
        Guna2Transition1.SetDecoration(Guna2ImageButton2, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2ImageButton2.HoverState.ImageOffset = New Point(0, -10)
        Guna2ImageButton2.HoverState.ImageSize = New Size(48, 48)
        Guna2ImageButton2.Image = CType(resources.GetObject("Guna2ImageButton2.Image"), Image)
        Guna2ImageButton2.ImageOffset = New Point(0, 0)
        Guna2ImageButton2.ImageRotate = 0!
        Guna2ImageButton2.ImageSize = New Size(48, 48)
        Guna2ImageButton2.Location = New Point(139, 13)
        Guna2ImageButton2.Name = "Guna2ImageButton2"
        Guna2ImageButton2.PressedState.ImageSize = New Size(48, 48)
        Guna2ImageButton2.Size = New Size(49, 59)
        Guna2ImageButton2.TabIndex = 11525
        Guna2ImageButton2.UseTransparentBackground = True
        Guna2Transition1.SetDecoration(RatingStar_Module, Guna.UI2.AnimatorNS.DecorationType.None)
        RatingStar_Module.Location = New Point(121, 97)
        RatingStar_Module.Name = "RatingStar_Module"
        RatingStar_Module.RatingColor = Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        RatingStar_Module.Size = New Size(85, 14)
        RatingStar_Module.TabIndex = 11524
        RatingStar_Module.Value = 5.0!
        Guna2Transition1.SetDecoration(Label5, Guna.UI2.AnimatorNS.DecorationType.None)
        Label5.Font = New Font("微軟正黑體", 14.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Label5.ForeColor = Color.Black
        Label5.Location = New Point(8, 69)
        Label5.Name = "Label5"
        Label5.Size = New Size(310, 26)
        Label5.TabIndex = 11523
        Label5.Text = "手機 Web 綁定 "
        Label5.TextAlign = ContentAlignment.MiddleCenter
        Guna2HtmlLabel79.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Guna2HtmlLabel79.AutoSize = False
        Guna2HtmlLabel79.BackColor = Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel79, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel79.Font = New Font("微軟正黑體", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel79.ForeColor = Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Guna2HtmlLabel79.IsSelectionEnabled = False
        Guna2HtmlLabel79.Location = New Point(48, 117)
        Guna2HtmlLabel79.Name = "Guna2HtmlLabel79"
        Guna2HtmlLabel79.Size = New Size(221, 40)
        Guna2HtmlLabel79.TabIndex = 11522
        Guna2HtmlLabel79.Text = "讓手機綁定這台下單機，查看帳務、庫存、委託與接收手機指令。"
        Guna2HtmlLabel79.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Guna2Panel17.Anchor = CType(((AnchorStyles.Bottom Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Guna2Panel17.BackColor = Color.Transparent
        Guna2Panel17.BackgroundImage = CType(resources.GetObject("Guna2Panel17.BackgroundImage"), Image)
        Guna2Panel17.BackgroundImageLayout = ImageLayout.Center
        Guna2Panel17.BorderColor = Color.Transparent
        Guna2Panel17.BorderRadius = 22
        Guna2Panel17.Controls.Add(Guna2Panel20)
        Guna2Panel17.Controls.Add(Guna2ImageButton3)
        Guna2Panel17.Controls.Add(RatingStar_Ring)
        Guna2Panel17.Controls.Add(Label6)
        Guna2Panel17.Controls.Add(Guna2HtmlLabel80)
        Guna2Panel17.Controls.Add(Btn_Setup_Ring)
        Guna2Panel17.CustomBorderColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2Transition1.SetDecoration(Guna2Panel17, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel17.FillColor = Color.Transparent
        Guna2Panel17.Location = New Point(2, 956)
        Guna2Panel17.Margin = New Padding(2)
        Guna2Panel17.Name = "Guna2Panel17"
        Guna2Panel17.ShadowDecoration.BorderRadius = 25
        Guna2Panel17.ShadowDecoration.Shadow = New Padding(2, 0, 2, 3)
        Guna2Panel17.Size = New Size(326, 314)
        Guna2Panel17.TabIndex = 20
        Guna2Panel20.Anchor = CType(((AnchorStyles.Bottom Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Guna2Panel20.BackColor = Color.Transparent
        Guna2Panel20.BackgroundImage = CType(resources.GetObject("Guna2Panel20.BackgroundImage"), Image)
        Guna2Panel20.BackgroundImageLayout = ImageLayout.Center
        Guna2Panel20.BorderColor = Color.Transparent
        Guna2Panel20.BorderRadius = 22
        Guna2Panel20.Controls.Add(Lab_UseStrategyReader)
        Guna2Panel20.Controls.Add(Guna2Panel21)
        Guna2Panel20.Controls.Add(Guna2ImageButton15)
        Guna2Panel20.Controls.Add(Guna2RatingStar8)
        Guna2Panel20.Controls.Add(Label18)
        Guna2Panel20.Controls.Add(Guna2HtmlLabel30)
        Guna2Panel20.Controls.Add(Label20)
        Guna2Panel20.CustomBorderColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2Transition1.SetDecoration(Guna2Panel20, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel20.FillColor = Color.Transparent
        Guna2Panel20.Location = New Point(0, 0)
        Guna2Panel20.Margin = New Padding(2)
        Guna2Panel20.Name = "Guna2Panel20"
        Guna2Panel20.ShadowDecoration.BorderRadius = 25
        Guna2Panel20.ShadowDecoration.Shadow = New Padding(2, 0, 2, 3)
        Guna2Panel20.Size = New Size(326, 314)
        Guna2Panel20.TabIndex = 43
        Guna2Transition1.SetDecoration(Lab_UseStrategyReader, Guna.UI2.AnimatorNS.DecorationType.None)
        Lab_UseStrategyReader.Font = New Font("微軟正黑體", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Lab_UseStrategyReader.ForeColor = Color.Black
        Lab_UseStrategyReader.Location = New Point(258, 260)
        Lab_UseStrategyReader.Name = "Lab_UseStrategyReader"
        Lab_UseStrategyReader.Size = New Size(52, 21)
        Lab_UseStrategyReader.TabIndex = 11221
        Lab_UseStrategyReader.Text = "ON"
        Guna2Panel21.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        Guna2Panel21.BackColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Guna2Panel21.BorderRadius = 6
        Guna2Panel21.Controls.Add(Switch_UseStrategyReader)
        Guna2Panel21.CustomBorderColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Guna2Panel21.CustomBorderThickness = New Padding(1)
        Guna2Transition1.SetDecoration(Guna2Panel21, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel21.FillColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Guna2Panel21.Location = New Point(201, 252)
        Guna2Panel21.Name = "Guna2Panel21"
        Guna2Panel21.Size = New Size(58, 38)
        Guna2Panel21.TabIndex = 11219
        Switch_UseStrategyReader.AutoSize = True
        Switch_UseStrategyReader.Checked = True
        Switch_UseStrategyReader.CheckState = CheckState.Checked
        Guna2Transition1.SetDecoration(Switch_UseStrategyReader, Guna.UI2.AnimatorNS.DecorationType.None)
        Switch_UseStrategyReader.Depth = 0
        Switch_UseStrategyReader.Dock = DockStyle.Left
        Switch_UseStrategyReader.Location = New Point(0, 0)
        Switch_UseStrategyReader.Margin = New Padding(0)
        Switch_UseStrategyReader.MouseLocation = New Point(-1, -1)
        Switch_UseStrategyReader.MouseState = MouseState.HOVER
        Switch_UseStrategyReader.Name = "Switch_UseStrategyReader"
        Switch_UseStrategyReader.Ripple = True
        Switch_UseStrategyReader.Size = New Size(58, 38)
        Switch_UseStrategyReader.TabIndex = 7
        Switch_UseStrategyReader.UseVisualStyleBackColor = True
        Guna2ImageButton15.CheckedState.ImageSize = New Size(64, 64)
        Guna2Transition1.SetDecoration(Guna2ImageButton15, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2ImageButton15.HoverState.ImageOffset = New Point(0, -10)
        Guna2ImageButton15.HoverState.ImageSize = New Size(40, 40)
        Guna2ImageButton15.Image = CType(resources.GetObject("Guna2ImageButton15.Image"), Image)
        Guna2ImageButton15.ImageOffset = New Point(0, 0)
        Guna2ImageButton15.ImageRotate = 0!
        Guna2ImageButton15.ImageSize = New Size(40, 40)
        Guna2ImageButton15.Location = New Point(138, 14)
        Guna2ImageButton15.Name = "Guna2ImageButton15"
        Guna2ImageButton15.PressedState.ImageSize = New Size(40, 40)
        Guna2ImageButton15.Size = New Size(49, 59)
        Guna2ImageButton15.TabIndex = 11216
        Guna2ImageButton15.UseTransparentBackground = True
        Guna2Transition1.SetDecoration(Guna2RatingStar8, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2RatingStar8.Location = New Point(120, 110)
        Guna2RatingStar8.Name = "Guna2RatingStar8"
        Guna2RatingStar8.RatingColor = Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        Guna2RatingStar8.Size = New Size(85, 14)
        Guna2RatingStar8.TabIndex = 11215
        Guna2RatingStar8.Value = 5.0!
        Guna2Transition1.SetDecoration(Label18, Guna.UI2.AnimatorNS.DecorationType.None)
        Label18.Font = New Font("微軟正黑體", 14.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Label18.ForeColor = Color.Black
        Label18.Location = New Point(7, 76)
        Label18.Name = "Label18"
        Label18.Size = New Size(310, 26)
        Label18.TabIndex = 11214
        Label18.Text = "XQ訊號設定"
        Label18.TextAlign = ContentAlignment.MiddleCenter
        Guna2HtmlLabel30.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Guna2HtmlLabel30.AutoSize = False
        Guna2HtmlLabel30.BackColor = Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel30, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel30.Font = New Font("微軟正黑體", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel30.ForeColor = Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Guna2HtmlLabel30.IsSelectionEnabled = False
        Guna2HtmlLabel30.Location = New Point(40, 138)
        Guna2HtmlLabel30.Name = "Guna2HtmlLabel30"
        Guna2HtmlLabel30.Size = New Size(240, 87)
        Guna2HtmlLabel30.TabIndex = 38
        Guna2HtmlLabel30.Text = "支援 XQ 文字檔讀取模式，並每日自動監控檔案大小；若檔案異常肥大，系統將自動執行瘦身清理，避免影響讀取效能。"
        Guna2HtmlLabel30.TextAlignment = ContentAlignment.TopCenter
        Guna2HtmlLabel30.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Guna2Transition1.SetDecoration(Label20, Guna.UI2.AnimatorNS.DecorationType.None)
        Label20.Font = New Font("微軟正黑體", 12.0!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Label20.ForeColor = Color.Black
        Label20.Location = New Point(55, 261)
        Label20.Name = "Label20"
        Label20.Size = New Size(146, 21)
        Label20.TabIndex = 11220
        Label20.Text = "XQ讀取檔案模式"
        Guna2ImageButton3.CheckedState.ImageSize = New Size(64, 64)
        Guna2Transition1.SetDecoration(Guna2ImageButton3, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2ImageButton3.HoverState.ImageOffset = New Point(0, -10)
        Guna2ImageButton3.HoverState.ImageSize = New Size(48, 48)
        Guna2ImageButton3.Image = CType(resources.GetObject("Guna2ImageButton3.Image"), Image)
        Guna2ImageButton3.ImageOffset = New Point(0, 0)
        Guna2ImageButton3.ImageRotate = 0!
        Guna2ImageButton3.ImageSize = New Size(48, 48)
        Guna2ImageButton3.Location = New Point(138, 14)
        Guna2ImageButton3.Name = "Guna2ImageButton3"
        Guna2ImageButton3.PressedState.ImageSize = New Size(48, 48)
        Guna2ImageButton3.Size = New Size(49, 59)
        Guna2ImageButton3.TabIndex = 11216
        Guna2ImageButton3.UseTransparentBackground = True
        Guna2Transition1.SetDecoration(RatingStar_Ring, Guna.UI2.AnimatorNS.DecorationType.None)
        RatingStar_Ring.Location = New Point(120, 110)
        RatingStar_Ring.Name = "RatingStar_Ring"
        RatingStar_Ring.RatingColor = Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(0, Byte), Integer))
        RatingStar_Ring.Size = New Size(85, 14)
        RatingStar_Ring.TabIndex = 11215
        RatingStar_Ring.Value = 3.0!
        Guna2Transition1.SetDecoration(Label6, Guna.UI2.AnimatorNS.DecorationType.None)
        Label6.Font = New Font("微軟正黑體", 14.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Label6.ForeColor = Color.Black
        Label6.Location = New Point(7, 76)
        Label6.Name = "Label6"
        Label6.Size = New Size(310, 26)
        Label6.TabIndex = 11214
        Label6.Text = "鈴聲音效設定"
        Label6.TextAlign = ContentAlignment.MiddleCenter
        Guna2HtmlLabel80.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Guna2HtmlLabel80.AutoSize = False
        Guna2HtmlLabel80.BackColor = Color.Transparent
        Guna2Transition1.SetDecoration(Guna2HtmlLabel80, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2HtmlLabel80.Font = New Font("微軟正黑體", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Guna2HtmlLabel80.ForeColor = Color.FromArgb(CType(CType(116, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(129, Byte), Integer))
        Guna2HtmlLabel80.IsSelectionEnabled = False
        Guna2HtmlLabel80.Location = New Point(40, 138)
        Guna2HtmlLabel80.Name = "Guna2HtmlLabel80"
        Guna2HtmlLabel80.Size = New Size(240, 115)
        Guna2HtmlLabel80.TabIndex = 38
        Guna2HtmlLabel80.Text = "鈴聲音效功能可以在報價異常、訊號異常等狀況以播放鈴聲方式提醒用戶。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Guna2HtmlLabel80.TextAlignment = ContentAlignment.TopCenter
        Guna2HtmlLabel80.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Btn_Setup_Ring.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Left), AnchorStyles)
        Btn_Setup_Ring.BackColor = Color.Transparent
        Btn_Setup_Ring.BorderRadius = 6
        Btn_Setup_Ring.CheckedState.Image = CType(resources.GetObject("resource.Image27"), Image)
        Btn_Setup_Ring.Cursor = Cursors.Hand
        Guna2Transition1.SetDecoration(Btn_Setup_Ring, Guna.UI2.AnimatorNS.DecorationType.None)
        Btn_Setup_Ring.FillColor = Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Btn_Setup_Ring.Font = New Font("微軟正黑體", 11.25!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Btn_Setup_Ring.ForeColor = Color.White
        Btn_Setup_Ring.ImageAlign = HorizontalAlignment.Right
        Btn_Setup_Ring.Location = New Point(92, 258)
        Btn_Setup_Ring.Name = "Btn_Setup_Ring"
        Btn_Setup_Ring.ShadowDecoration.Enabled = True
        Btn_Setup_Ring.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Btn_Setup_Ring.Size = New Size(136, 32)
        Btn_Setup_Ring.TabIndex = 822
        Btn_Setup_Ring.Text = "設定鈴聲"
        Guna2Panel18.Anchor = CType(((AnchorStyles.Bottom Or AnchorStyles.Left) _
                Or AnchorStyles.Right), AnchorStyles)
        Guna2Panel18.BackColor = Color.Transparent
        Guna2Panel18.BackgroundImage = CType(resources.GetObject("Guna2Panel18.BackgroundImage"), Image)
        Guna2Panel18.BackgroundImageLayout = ImageLayout.Center
        Guna2Panel18.BorderColor = Color.Transparent
        Guna2Panel18.BorderRadius = 22
        Guna2Panel18.Controls.Add(Guna2ImageButton5)
        Guna2Panel18.Controls.Add(RatingStar_Backup)
        Guna2Panel18.Controls.Add(Label8)
        Guna2Panel18.Controls.Add(Guna2HtmlLabel81)
        Guna2Panel18.Controls.Add(Btn_Setup_Backup)
        Guna2Panel18.CustomBorderColor = Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Guna2Transition1.SetDecoration(Guna2Panel18, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2Panel18.FillColor = Color.Transparent
        Guna2Panel18.Location = New Point(2, 1274)
        Guna2Panel18.Margin = New Padding(2)
        Guna2Panel18.Name = "Guna2Panel18"
        Guna2Panel18.ShadowDecoration.BorderRadius = 25
        Guna2Panel18.ShadowDecoration.Shadow = New Padding(2, 0, 2, 3)
        Guna2Panel18.Size = New Size(326, 314)
        Guna2Panel18.TabIndex = 21
        Guna2Panel18.Visible = False
        Guna2ImageButton5.CheckedState.ImageSize = New Size(64, 64)
        Guna2Transition1.SetDecoration(Guna2ImageButton5, Guna.UI2.AnimatorNS.DecorationType.None)
        Guna2ImageButton5.HoverState.ImageOffset = New Point(0, -10)

    End Sub


End Class

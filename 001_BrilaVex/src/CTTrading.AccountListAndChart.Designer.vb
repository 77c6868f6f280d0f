Partial Class CTTrading
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為設計工具所需的程序
    '可以使用設計工具修改它。
    '請不要使用程式碼編輯器進行修改。

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        ' 
        ' Guna2Panel12
        ' 
        Me.Guna2Panel12.BackColor = Color.Transparent
        Me.Guna2Panel12.BorderColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        Me.Guna2Panel12.BorderRadius = 6
        Me.Guna2Panel12.BorderThickness = 1
        Me.Guna2Panel12.Controls.Add(Me.WinProgress_UpdateAcc)
        Me.Guna2Panel12.Controls.Add(Me.Guna2HtmlLabel65)
        Me.Guna2Panel12.Controls.Add(Me.Btn_Update_Acc)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel12, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel12.FillColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.Guna2Panel12.Location = New Point(236, 3)
        Me.Guna2Panel12.Name = "Guna2Panel12"
        Me.Guna2Panel12.ShadowDecoration.Color = Color.FromArgb(CByte(215), CByte(191), CByte(140))
        Me.Guna2Panel12.ShadowDecoration.Depth = 12
        Me.Guna2Panel12.ShadowDecoration.Enabled = True
        Me.Guna2Panel12.ShadowDecoration.Shadow = New Padding(0, 0, 1, 1)
        Me.Guna2Panel12.Size = New Size(103, 36)
        Me.Guna2Panel12.TabIndex = 11287
        ' 
        ' WinProgress_UpdateAcc
        ' 
        Me.WinProgress_UpdateAcc.AnimationSpeed = 70
        Me.WinProgress_UpdateAcc.BackColor = Color.Transparent
        Me.WinProgress_UpdateAcc.CircleSize = 1F
        Me.Guna2Transition1.SetDecoration(Me.WinProgress_UpdateAcc, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.WinProgress_UpdateAcc.Location = New Point(65, 0)
        Me.WinProgress_UpdateAcc.Name = "WinProgress_UpdateAcc"
        Me.WinProgress_UpdateAcc.NumberOfCircles = 6
        Me.WinProgress_UpdateAcc.ProgressColor = Color.FromArgb(CByte(202), CByte(164), CByte(82))
        Me.WinProgress_UpdateAcc.Size = New Size(38, 36)
        Me.WinProgress_UpdateAcc.TabIndex = 11358
        Me.WinProgress_UpdateAcc.Visible = False
        ' 
        ' Guna2HtmlLabel65
        ' 
        Me.Guna2HtmlLabel65.AutoSize = False
        Me.Guna2HtmlLabel65.BackColor = Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel65, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel65.Font = New Font("微軟正黑體", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Guna2HtmlLabel65.ForeColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Guna2HtmlLabel65.IsSelectionEnabled = False
        Me.Guna2HtmlLabel65.Location = New Point(7, 11)
        Me.Guna2HtmlLabel65.Name = "Guna2HtmlLabel65"
        Me.Guna2HtmlLabel65.Size = New Size(52, 18)
        Me.Guna2HtmlLabel65.TabIndex = 11286
        Me.Guna2HtmlLabel65.Text = "更新庫存"
        Me.Guna2HtmlLabel65.TextAlignment = ContentAlignment.TopCenter
        Me.Guna2HtmlLabel65.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        ' 
        ' Btn_Update_Acc
        ' 
        Me.Btn_Update_Acc.BorderRadius = 6
        Me.Btn_Update_Acc.Cursor = Cursors.Hand
        Me.Btn_Update_Acc.CustomizableEdges.BottomLeft = False
        Me.Btn_Update_Acc.CustomizableEdges.TopLeft = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_Update_Acc, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Update_Acc.Dock = DockStyle.Right
        Me.Btn_Update_Acc.FillColor = Color.FromArgb(CByte(202), CByte(164), CByte(82))
        Me.Btn_Update_Acc.Font = New Font("Segoe UI", 9F)
        Me.Btn_Update_Acc.ForeColor = Color.White
        Me.Btn_Update_Acc.Image = CType(resources.GetObject("Btn_Update_Acc.Image"), Image)
        Me.Btn_Update_Acc.Location = New Point(65, 0)
        Me.Btn_Update_Acc.Name = "Btn_Update_Acc"
        Me.Btn_Update_Acc.Size = New Size(38, 36)
        Me.Btn_Update_Acc.TabIndex = 11283
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_Update_Acc, "更新帳戶庫存與權益數")
        ' 
        ' Panel_TotalStatus
        ' 
        Me.Panel_TotalStatus.BackColor = Color.Transparent
        Me.Panel_TotalStatus.BorderColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        Me.Panel_TotalStatus.BorderRadius = 6
        Me.Panel_TotalStatus.BorderThickness = 1
        Me.Panel_TotalStatus.Controls.Add(Me.Lab_TotalStatus)
        Me.Panel_TotalStatus.Controls.Add(Me.Btn_TotalStatus)
        Me.Guna2Transition1.SetDecoration(Me.Panel_TotalStatus, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Panel_TotalStatus.FillColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.Panel_TotalStatus.Location = New Point(127, 3)
        Me.Panel_TotalStatus.Name = "Panel_TotalStatus"
        Me.Panel_TotalStatus.ShadowDecoration.Color = Color.FromArgb(CByte(215), CByte(191), CByte(140))
        Me.Panel_TotalStatus.ShadowDecoration.Depth = 12
        Me.Panel_TotalStatus.ShadowDecoration.Shadow = New Padding(0, 0, 3, 3)
        Me.Panel_TotalStatus.Size = New Size(103, 36)
        Me.Panel_TotalStatus.TabIndex = 11357
        ' 
        ' Lab_TotalStatus
        ' 
        Me.Lab_TotalStatus.AutoSize = False
        Me.Lab_TotalStatus.BackColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.Guna2Transition1.SetDecoration(Me.Lab_TotalStatus, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_TotalStatus.Font = New Font("微軟正黑體", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Lab_TotalStatus.ForeColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Lab_TotalStatus.IsSelectionEnabled = False
        Me.Lab_TotalStatus.Location = New Point(7, 11)
        Me.Lab_TotalStatus.Name = "Lab_TotalStatus"
        Me.Lab_TotalStatus.Size = New Size(52, 18)
        Me.Lab_TotalStatus.TabIndex = 11286
        Me.Lab_TotalStatus.Text = "部位正常"
        Me.Lab_TotalStatus.TextAlignment = ContentAlignment.TopCenter
        Me.Lab_TotalStatus.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        ' 
        ' Btn_TotalStatus
        ' 
        Me.Btn_TotalStatus.BorderRadius = 6
        Me.Btn_TotalStatus.Checked = True
        Me.Btn_TotalStatus.CheckedState.FillColor = Color.FromArgb(CByte(202), CByte(164), CByte(82))
        Me.Btn_TotalStatus.CheckedState.Image = CType(resources.GetObject("resource.Image11"), Image)
        Me.Btn_TotalStatus.Cursor = Cursors.Default
        Me.Btn_TotalStatus.CustomizableEdges.BottomLeft = False
        Me.Btn_TotalStatus.CustomizableEdges.TopLeft = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_TotalStatus, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_TotalStatus.Dock = DockStyle.Right
        Me.Btn_TotalStatus.FillColor = Color.FromArgb(CByte(255), CByte(77), CByte(59))
        Me.Btn_TotalStatus.Font = New Font("Segoe UI", 9F)
        Me.Btn_TotalStatus.ForeColor = Color.White
        Me.Btn_TotalStatus.Image = CType(resources.GetObject("Btn_TotalStatus.Image"), Image)
        Me.Btn_TotalStatus.Location = New Point(65, 0)
        Me.Btn_TotalStatus.Name = "Btn_TotalStatus"
        Me.Btn_TotalStatus.Size = New Size(38, 36)
        Me.Btn_TotalStatus.TabIndex = 11283
        ' 
        ' Panel_CheckErrorListSymb
        ' 
        Me.Panel_CheckErrorListSymb.BackColor = Color.Transparent
        Me.Panel_CheckErrorListSymb.BorderColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        Me.Panel_CheckErrorListSymb.BorderRadius = 6
        Me.Panel_CheckErrorListSymb.Controls.Add(Me.Lab_AccErrorListFun)
        Me.Panel_CheckErrorListSymb.Controls.Add(Me.Btn_AccErrorListFun)
        Me.Guna2Transition1.SetDecoration(Me.Panel_CheckErrorListSymb, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Panel_CheckErrorListSymb.FillColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.Panel_CheckErrorListSymb.Location = New Point(18, 3)
        Me.Panel_CheckErrorListSymb.Name = "Panel_CheckErrorListSymb"
        Me.Panel_CheckErrorListSymb.ShadowDecoration.Enabled = True
        Me.Panel_CheckErrorListSymb.ShadowDecoration.Shadow = New Padding(0, 0, 1, 1)
        Me.Panel_CheckErrorListSymb.Size = New Size(103, 36)
        Me.Panel_CheckErrorListSymb.TabIndex = 11361
        Me.Panel_CheckErrorListSymb.Visible = False
        ' 
        ' Lab_AccErrorListFun
        ' 
        Me.Lab_AccErrorListFun.AutoSize = False
        Me.Lab_AccErrorListFun.BackColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.Guna2Transition1.SetDecoration(Me.Lab_AccErrorListFun, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_AccErrorListFun.Font = New Font("微軟正黑體", 9F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Lab_AccErrorListFun.ForeColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Lab_AccErrorListFun.IsSelectionEnabled = False
        Me.Lab_AccErrorListFun.Location = New Point(7, 11)
        Me.Lab_AccErrorListFun.Name = "Lab_AccErrorListFun"
        Me.Lab_AccErrorListFun.Size = New Size(52, 18)
        Me.Lab_AccErrorListFun.TabIndex = 11286
        Me.Lab_AccErrorListFun.Text = "檢視異常"
        Me.Lab_AccErrorListFun.TextAlignment = ContentAlignment.TopCenter
        Me.Lab_AccErrorListFun.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        ' 
        ' Btn_AccErrorListFun
        ' 
        Me.Btn_AccErrorListFun.BorderRadius = 6
        Me.Btn_AccErrorListFun.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
        Me.Btn_AccErrorListFun.CheckedState.FillColor = Color.FromArgb(CByte(255), CByte(77), CByte(59))
        Me.Btn_AccErrorListFun.CheckedState.Image = CType(resources.GetObject("resource.Image12"), Image)
        Me.Btn_AccErrorListFun.Cursor = Cursors.Hand
        Me.Btn_AccErrorListFun.CustomizableEdges.BottomLeft = False
        Me.Btn_AccErrorListFun.CustomizableEdges.TopLeft = False
        Me.Guna2Transition1.SetDecoration(Me.Btn_AccErrorListFun, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_AccErrorListFun.Dock = DockStyle.Right
        Me.Btn_AccErrorListFun.FillColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        Me.Btn_AccErrorListFun.Font = New Font("Segoe UI", 9F)
        Me.Btn_AccErrorListFun.ForeColor = Color.White
        Me.Btn_AccErrorListFun.Image = CType(resources.GetObject("Btn_AccErrorListFun.Image"), Image)
        Me.Btn_AccErrorListFun.Location = New Point(65, 0)
        Me.Btn_AccErrorListFun.Name = "Btn_AccErrorListFun"
        Me.Btn_AccErrorListFun.Size = New Size(38, 36)
        Me.Btn_AccErrorListFun.TabIndex = 11283
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Btn_AccErrorListFun, "顯示部位不一致的所有商品清單")
        ' 
        ' TabControl_Accont
        ' 
        Me.TabControl_Accont.BackColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.TabControl_Accont.BorderColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.TabControl_Accont.CloseBtnColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.TabControl_Accont.Controls.Add(Me.帳戶明細)
        Me.TabControl_Accont.Controls.Add(Me.帳戶圖表)
        Me.TabControl_Accont.Controls.Add(Me.帳戶委託)
        Me.TabControl_Accont.Controls.Add(Me.帳戶選擇權)
        Me.Guna2Transition1.SetDecoration(Me.TabControl_Accont, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TabControl_Accont.HeaderBackColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.TabControl_Accont.HeadSelectedBackColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.TabControl_Accont.HeadSelectedBorderColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.TabControl_Accont.IsShowCloseBtn = False
        Me.TabControl_Accont.ItemSize = New Size(0, 1)
        Me.TabControl_Accont.Location = New Point(15, 54)
        Me.TabControl_Accont.Name = "TabControl_Accont"
        Me.TabControl_Accont.SelectedIndex = 0
        Me.TabControl_Accont.Size = New Size(740, 228)
        Me.TabControl_Accont.TabIndex = 11267
        Me.TabControl_Accont.UncloseTabIndexs = Nothing
        ' 
        ' 帳戶明細
        ' 
        Me.帳戶明細.BackColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.帳戶明細.Controls.Add(Me.Guna2Panel13)
        Me.帳戶明細.Controls.Add(Me.FlowLayoutPanel_Account_List)
        Me.帳戶明細.Controls.Add(Me.Guna2VScrollBar_Account_List)
        Me.Guna2Transition1.SetDecoration(Me.帳戶明細, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.帳戶明細.ForeColor = Color.Black
        Me.帳戶明細.Location = New Point(4, 5)
        Me.帳戶明細.Name = "帳戶明細"
        Me.帳戶明細.Padding = New Padding(3)
        Me.帳戶明細.Size = New Size(732, 219)
        Me.帳戶明細.TabIndex = 1
        ' 
        ' Guna2Panel13
        ' 
        Me.Guna2Panel13.BackColor = Color.Transparent
        Me.Guna2Panel13.BackgroundImage = CType(resources.GetObject("Guna2Panel13.BackgroundImage"), Image)
        Me.Guna2Panel13.BackgroundImageLayout = ImageLayout.Center
        Me.Guna2Panel13.BorderRadius = 6
        Me.Guna2Panel13.Controls.Add(Me.Guna2ImageButton14)
        Me.Guna2Panel13.Controls.Add(Me.Btn_更新時間_Dn)
        Me.Guna2Panel13.Controls.Add(Me.Btn_更新時間_Up)
        Me.Guna2Panel13.Controls.Add(Me.Btn_庫存_Dn)
        Me.Guna2Panel13.Controls.Add(Me.Btn_庫存_Up)
        Me.Guna2Panel13.Controls.Add(Me.Btn_訊號_Dn)
        Me.Guna2Panel13.Controls.Add(Me.Btn_訊號_Up)
        Me.Guna2Panel13.Controls.Add(Me.Btn_均價_Dn)
        Me.Guna2Panel13.Controls.Add(Me.Btn_均價_Up)
        Me.Guna2Panel13.Controls.Add(Me.Btn_代碼_Dn)
        Me.Guna2Panel13.Controls.Add(Me.Btn_代碼_Up)
        Me.Guna2Panel13.Controls.Add(Me.Guna2HtmlLabel31)
        Me.Guna2Panel13.Controls.Add(Me.Guna2HtmlLabel1)
        Me.Guna2Panel13.Controls.Add(Me.Guna2HtmlLabel51)
        Me.Guna2Panel13.Controls.Add(Me.Guna2HtmlLabel37)
        Me.Guna2Panel13.Controls.Add(Me.Guna2HtmlLabel50)
        Me.Guna2Panel13.Controls.Add(Me.Guna2HtmlLabel35)
        Me.Guna2Panel13.Controls.Add(Me.Guna2HtmlLabel36)
        Me.Guna2Panel13.Controls.Add(Me.Guna2HtmlLabel34)
        Me.Guna2Panel13.Controls.Add(Me.Guna2HtmlLabel53)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel13, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel13.Location = New Point(7, 0)
        Me.Guna2Panel13.Margin = New Padding(3, 0, 3, 0)
        Me.Guna2Panel13.Name = "Guna2Panel13"
        Me.Guna2Panel13.ShadowDecoration.Depth = 6
        Me.Guna2Panel13.ShadowDecoration.Shadow = New Padding(0, 0, 5, 5)
        Me.Guna2Panel13.Size = New Size(702, 54)
        Me.Guna2Panel13.TabIndex = 21
        ' 
        ' Guna2ImageButton14
        ' 
        Me.Guna2ImageButton14.BackColor = Color.Transparent
        Me.Guna2ImageButton14.CheckedState.ImageSize = New Size(64, 64)
        Me.Guna2ImageButton14.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Guna2ImageButton14, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2ImageButton14.HoverState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Horizontal
        Me.Guna2ImageButton14.HoverState.ImageRotate = 4F
        Me.Guna2ImageButton14.HoverState.ImageSize = New Size(18, 18)
        Me.Guna2ImageButton14.Image = CType(resources.GetObject("Guna2ImageButton14.Image"), Image)
        Me.Guna2ImageButton14.ImageOffset = New Point(0, 0)
        Me.Guna2ImageButton14.ImageRotate = 0F
        Me.Guna2ImageButton14.ImageSize = New Size(16, 16)
        Me.Guna2ImageButton14.Location = New Point(565, 17)
        Me.Guna2ImageButton14.Name = "Guna2ImageButton14"
        Me.Guna2ImageButton14.PressedState.ImageFlip = Guna.UI2.WinForms.Enums.FlipOrientation.Vertical
        Me.Guna2ImageButton14.PressedState.ImageRotate = 22F
        Me.Guna2ImageButton14.PressedState.ImageSize = New Size(22, 22)
        Me.Guna2ImageButton14.Size = New Size(18, 18)
        Me.Guna2ImageButton14.TabIndex = 11480
        Me.Guna2HtmlToolTip1.SetToolTip(Me.Guna2ImageButton14, "點擊説明")
        ' 
        ' Btn_更新時間_Dn
        ' 
        Me.Btn_更新時間_Dn.BackColor = Color.Transparent
        Me.Btn_更新時間_Dn.CheckedState.FillColor = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_更新時間_Dn.CheckedState.FillColor2 = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_更新時間_Dn.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_更新時間_Dn, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_更新時間_Dn.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_更新時間_Dn.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_更新時間_Dn.Font = New Font("Segoe UI", 9F)
        Me.Btn_更新時間_Dn.ForeColor = Color.White
        Me.Btn_更新時間_Dn.HoverState.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_更新時間_Dn.HoverState.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_更新時間_Dn.HoverState.Image = CType(resources.GetObject("resource.Image13"), Image)
        Me.Btn_更新時間_Dn.Image = CType(resources.GetObject("Btn_更新時間_Dn.Image"), Image)
        Me.Btn_更新時間_Dn.ImageOffset = New Point(0, 12)
        Me.Btn_更新時間_Dn.Location = New Point(497, 24)
        Me.Btn_更新時間_Dn.Name = "Btn_更新時間_Dn"
        Me.Btn_更新時間_Dn.PressedColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_更新時間_Dn.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_更新時間_Dn.Size = New Size(24, 10)
        Me.Btn_更新時間_Dn.TabIndex = 11380
        Me.Btn_更新時間_Dn.Text = "Guna2GradientCircleButton2"
        Me.Btn_更新時間_Dn.UseTransparentBackground = True
        ' 
        ' Btn_更新時間_Up
        ' 
        Me.Btn_更新時間_Up.BackColor = Color.Transparent
        Me.Btn_更新時間_Up.CheckedState.FillColor = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_更新時間_Up.CheckedState.FillColor2 = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_更新時間_Up.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_更新時間_Up, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_更新時間_Up.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_更新時間_Up.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_更新時間_Up.Font = New Font("Segoe UI", 9F)
        Me.Btn_更新時間_Up.ForeColor = Color.White
        Me.Btn_更新時間_Up.HoverState.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_更新時間_Up.HoverState.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_更新時間_Up.HoverState.Image = CType(resources.GetObject("resource.Image14"), Image)
        Me.Btn_更新時間_Up.Image = CType(resources.GetObject("Btn_更新時間_Up.Image"), Image)
        Me.Btn_更新時間_Up.ImageOffset = New Point(0, 12)
        Me.Btn_更新時間_Up.Location = New Point(497, 17)
        Me.Btn_更新時間_Up.Name = "Btn_更新時間_Up"
        Me.Btn_更新時間_Up.PressedColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_更新時間_Up.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_更新時間_Up.Size = New Size(24, 10)
        Me.Btn_更新時間_Up.TabIndex = 11379
        Me.Btn_更新時間_Up.Text = "Guna2GradientCircleButton1"
        Me.Btn_更新時間_Up.UseTransparentBackground = True
        ' 
        ' Btn_庫存_Dn
        ' 
        Me.Btn_庫存_Dn.BackColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Dn.CheckedState.FillColor = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_庫存_Dn.CheckedState.FillColor2 = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_庫存_Dn.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_庫存_Dn, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_庫存_Dn.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Dn.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Dn.Font = New Font("Segoe UI", 9F)
        Me.Btn_庫存_Dn.ForeColor = Color.White
        Me.Btn_庫存_Dn.HoverState.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Dn.HoverState.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Dn.HoverState.Image = CType(resources.GetObject("resource.Image15"), Image)
        Me.Btn_庫存_Dn.Image = CType(resources.GetObject("Btn_庫存_Dn.Image"), Image)
        Me.Btn_庫存_Dn.ImageOffset = New Point(0, 12)
        Me.Btn_庫存_Dn.Location = New Point(392, 24)
        Me.Btn_庫存_Dn.Name = "Btn_庫存_Dn"
        Me.Btn_庫存_Dn.PressedColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Dn.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_庫存_Dn.Size = New Size(24, 10)
        Me.Btn_庫存_Dn.TabIndex = 11378
        Me.Btn_庫存_Dn.Text = "Guna2GradientCircleButton2"
        ' 
        ' Btn_庫存_Up
        ' 
        Me.Btn_庫存_Up.BackColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Up.CheckedState.FillColor = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_庫存_Up.CheckedState.FillColor2 = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_庫存_Up.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_庫存_Up, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_庫存_Up.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Up.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Up.Font = New Font("Segoe UI", 9F)
        Me.Btn_庫存_Up.ForeColor = Color.White
        Me.Btn_庫存_Up.HoverState.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Up.HoverState.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Up.HoverState.Image = CType(resources.GetObject("resource.Image16"), Image)
        Me.Btn_庫存_Up.Image = CType(resources.GetObject("Btn_庫存_Up.Image"), Image)
        Me.Btn_庫存_Up.ImageOffset = New Point(0, 12)
        Me.Btn_庫存_Up.Location = New Point(392, 17)
        Me.Btn_庫存_Up.Name = "Btn_庫存_Up"
        Me.Btn_庫存_Up.PressedColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_庫存_Up.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_庫存_Up.Size = New Size(24, 10)
        Me.Btn_庫存_Up.TabIndex = 11377
        Me.Btn_庫存_Up.Text = "Guna2GradientCircleButton1"
        ' 
        ' Btn_訊號_Dn
        ' 
        Me.Btn_訊號_Dn.BackColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Dn.CheckedState.FillColor = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_訊號_Dn.CheckedState.FillColor2 = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_訊號_Dn.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_訊號_Dn, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_訊號_Dn.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Dn.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Dn.Font = New Font("Segoe UI", 9F)
        Me.Btn_訊號_Dn.ForeColor = Color.White
        Me.Btn_訊號_Dn.HoverState.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Dn.HoverState.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Dn.HoverState.Image = CType(resources.GetObject("resource.Image17"), Image)
        Me.Btn_訊號_Dn.Image = CType(resources.GetObject("Btn_訊號_Dn.Image"), Image)
        Me.Btn_訊號_Dn.ImageOffset = New Point(0, 12)
        Me.Btn_訊號_Dn.Location = New Point(298, 24)
        Me.Btn_訊號_Dn.Name = "Btn_訊號_Dn"
        Me.Btn_訊號_Dn.PressedColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Dn.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_訊號_Dn.Size = New Size(24, 10)
        Me.Btn_訊號_Dn.TabIndex = 11376
        Me.Btn_訊號_Dn.Text = "Guna2GradientCircleButton2"
        ' 
        ' Btn_訊號_Up
        ' 
        Me.Btn_訊號_Up.BackColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Up.CheckedState.FillColor = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_訊號_Up.CheckedState.FillColor2 = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_訊號_Up.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_訊號_Up, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_訊號_Up.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Up.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Up.Font = New Font("Segoe UI", 9F)
        Me.Btn_訊號_Up.ForeColor = Color.White
        Me.Btn_訊號_Up.HoverState.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Up.HoverState.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Up.HoverState.Image = CType(resources.GetObject("resource.Image18"), Image)
        Me.Btn_訊號_Up.Image = CType(resources.GetObject("Btn_訊號_Up.Image"), Image)
        Me.Btn_訊號_Up.ImageOffset = New Point(0, 12)
        Me.Btn_訊號_Up.Location = New Point(298, 17)
        Me.Btn_訊號_Up.Name = "Btn_訊號_Up"
        Me.Btn_訊號_Up.PressedColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_訊號_Up.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_訊號_Up.Size = New Size(24, 10)
        Me.Btn_訊號_Up.TabIndex = 11375
        Me.Btn_訊號_Up.Text = "Guna2GradientCircleButton1"
        ' 
        ' Btn_均價_Dn
        ' 
        Me.Btn_均價_Dn.BackColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Dn.CheckedState.FillColor = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_均價_Dn.CheckedState.FillColor2 = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_均價_Dn.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_均價_Dn, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_均價_Dn.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Dn.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Dn.Font = New Font("Segoe UI", 9F)
        Me.Btn_均價_Dn.ForeColor = Color.White
        Me.Btn_均價_Dn.HoverState.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Dn.HoverState.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Dn.HoverState.Image = CType(resources.GetObject("resource.Image19"), Image)
        Me.Btn_均價_Dn.Image = CType(resources.GetObject("Btn_均價_Dn.Image"), Image)
        Me.Btn_均價_Dn.ImageOffset = New Point(0, 12)
        Me.Btn_均價_Dn.Location = New Point(203, 24)
        Me.Btn_均價_Dn.Name = "Btn_均價_Dn"
        Me.Btn_均價_Dn.PressedColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Dn.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_均價_Dn.Size = New Size(24, 10)
        Me.Btn_均價_Dn.TabIndex = 11374
        Me.Btn_均價_Dn.Text = "Guna2GradientCircleButton2"
        ' 
        ' Btn_均價_Up
        ' 
        Me.Btn_均價_Up.BackColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Up.CheckedState.FillColor = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_均價_Up.CheckedState.FillColor2 = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_均價_Up.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_均價_Up, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_均價_Up.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Up.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Up.Font = New Font("Segoe UI", 9F)
        Me.Btn_均價_Up.ForeColor = Color.White
        Me.Btn_均價_Up.HoverState.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Up.HoverState.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Up.HoverState.Image = CType(resources.GetObject("resource.Image20"), Image)
        Me.Btn_均價_Up.Image = CType(resources.GetObject("Btn_均價_Up.Image"), Image)
        Me.Btn_均價_Up.ImageOffset = New Point(0, 12)
        Me.Btn_均價_Up.Location = New Point(203, 17)
        Me.Btn_均價_Up.Name = "Btn_均價_Up"
        Me.Btn_均價_Up.PressedColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_均價_Up.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_均價_Up.Size = New Size(24, 10)
        Me.Btn_均價_Up.TabIndex = 11373
        Me.Btn_均價_Up.Text = "Guna2GradientCircleButton1"
        ' 
        ' Btn_代碼_Dn
        ' 
        Me.Btn_代碼_Dn.BackColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Dn.CheckedState.FillColor = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_代碼_Dn.CheckedState.FillColor2 = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_代碼_Dn.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_代碼_Dn, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_代碼_Dn.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Dn.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Dn.Font = New Font("Segoe UI", 9F)
        Me.Btn_代碼_Dn.ForeColor = Color.White
        Me.Btn_代碼_Dn.HoverState.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Dn.HoverState.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Dn.HoverState.Image = CType(resources.GetObject("resource.Image21"), Image)
        Me.Btn_代碼_Dn.Image = CType(resources.GetObject("Btn_代碼_Dn.Image"), Image)
        Me.Btn_代碼_Dn.ImageOffset = New Point(0, 12)
        Me.Btn_代碼_Dn.Location = New Point(109, 24)
        Me.Btn_代碼_Dn.Name = "Btn_代碼_Dn"
        Me.Btn_代碼_Dn.PressedColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Dn.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_代碼_Dn.Size = New Size(24, 10)
        Me.Btn_代碼_Dn.TabIndex = 11372
        Me.Btn_代碼_Dn.Text = "Guna2GradientCircleButton2"
        ' 
        ' Btn_代碼_Up
        ' 
        Me.Btn_代碼_Up.BackColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Up.CheckedState.FillColor = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_代碼_Up.CheckedState.FillColor2 = Color.FromArgb(CByte(55), CByte(37), CByte(37))
        Me.Btn_代碼_Up.Cursor = Cursors.Hand
        Me.Guna2Transition1.SetDecoration(Me.Btn_代碼_Up, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_代碼_Up.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Up.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Up.Font = New Font("Segoe UI", 9F)
        Me.Btn_代碼_Up.ForeColor = Color.White
        Me.Btn_代碼_Up.HoverState.FillColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Up.HoverState.FillColor2 = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Up.HoverState.Image = CType(resources.GetObject("resource.Image22"), Image)
        Me.Btn_代碼_Up.Image = CType(resources.GetObject("Btn_代碼_Up.Image"), Image)
        Me.Btn_代碼_Up.ImageOffset = New Point(0, 12)
        Me.Btn_代碼_Up.Location = New Point(109, 17)
        Me.Btn_代碼_Up.Name = "Btn_代碼_Up"
        Me.Btn_代碼_Up.PressedColor = Color.FromArgb(CByte(35), CByte(48), CByte(68))
        Me.Btn_代碼_Up.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Btn_代碼_Up.Size = New Size(24, 10)
        Me.Btn_代碼_Up.TabIndex = 11371
        Me.Btn_代碼_Up.Text = "Guna2GradientCircleButton1"
        ' 
        ' Guna2HtmlLabel31
        ' 
        Me.Guna2HtmlLabel31.BackColor = Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel31, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel31.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Me.Guna2HtmlLabel31.ForeColor = Color.White
        Me.Guna2HtmlLabel31.IsSelectionEnabled = False
        Me.Guna2HtmlLabel31.Location = New Point(18, 16)
        Me.Guna2HtmlLabel31.Name = "Guna2HtmlLabel31"
        Me.Guna2HtmlLabel31.Size = New Size(25, 19)
        Me.Guna2HtmlLabel31.TabIndex = 11346
        Me.Guna2HtmlLabel31.Text = "No."
        Me.Guna2HtmlLabel31.TextAlignment = ContentAlignment.MiddleCenter
        ' 
        ' Guna2HtmlLabel1
        ' 
        Me.Guna2HtmlLabel1.AutoSize = False
        Me.Guna2HtmlLabel1.BackColor = Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel1.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Guna2HtmlLabel1.ForeColor = Color.White
        Me.Guna2HtmlLabel1.IsSelectionEnabled = False
        Me.Guna2HtmlLabel1.Location = New Point(412, 16)
        Me.Guna2HtmlLabel1.Name = "Guna2HtmlLabel1"
        Me.Guna2HtmlLabel1.Size = New Size(98, 21)
        Me.Guna2HtmlLabel1.TabIndex = 11275
        Me.Guna2HtmlLabel1.Text = "更新時間"
        Me.Guna2HtmlLabel1.TextAlignment = ContentAlignment.TopCenter
        ' 
        ' Guna2HtmlLabel51
        ' 
        Me.Guna2HtmlLabel51.AutoSize = False
        Me.Guna2HtmlLabel51.BackColor = Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel51, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel51.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Guna2HtmlLabel51.ForeColor = Color.White
        Me.Guna2HtmlLabel51.IsSelectionEnabled = False
        Me.Guna2HtmlLabel51.Location = New Point(627, 16)
        Me.Guna2HtmlLabel51.Name = "Guna2HtmlLabel51"
        Me.Guna2HtmlLabel51.Size = New Size(68, 21)
        Me.Guna2HtmlLabel51.TabIndex = 11273
        Me.Guna2HtmlLabel51.Text = "清倉"
        Me.Guna2HtmlLabel51.TextAlignment = ContentAlignment.TopCenter
        ' 
        ' Guna2HtmlLabel37
        ' 
        Me.Guna2HtmlLabel37.AutoSize = False
        Me.Guna2HtmlLabel37.BackColor = Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel37, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel37.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Guna2HtmlLabel37.ForeColor = Color.White
        Me.Guna2HtmlLabel37.IsSelectionEnabled = False
        Me.Guna2HtmlLabel37.Location = New Point(575, 16)
        Me.Guna2HtmlLabel37.Name = "Guna2HtmlLabel37"
        Me.Guna2HtmlLabel37.Size = New Size(68, 21)
        Me.Guna2HtmlLabel37.TabIndex = 11272
        Me.Guna2HtmlLabel37.Text = "補單"
        Me.Guna2HtmlLabel37.TextAlignment = ContentAlignment.TopCenter
        ' 
        ' Guna2HtmlLabel50
        ' 
        Me.Guna2HtmlLabel50.AutoSize = False
        Me.Guna2HtmlLabel50.BackColor = Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel50, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel50.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Guna2HtmlLabel50.ForeColor = Color.White
        Me.Guna2HtmlLabel50.IsSelectionEnabled = False
        Me.Guna2HtmlLabel50.Location = New Point(515, 16)
        Me.Guna2HtmlLabel50.Name = "Guna2HtmlLabel50"
        Me.Guna2HtmlLabel50.Size = New Size(68, 21)
        Me.Guna2HtmlLabel50.TabIndex = 11271
        Me.Guna2HtmlLabel50.Text = "狀態"
        Me.Guna2HtmlLabel50.TextAlignment = ContentAlignment.TopCenter
        ' 
        ' Guna2HtmlLabel35
        ' 
        Me.Guna2HtmlLabel35.AutoSize = False
        Me.Guna2HtmlLabel35.BackColor = Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel35, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel35.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Guna2HtmlLabel35.ForeColor = Color.White
        Me.Guna2HtmlLabel35.IsSelectionEnabled = False
        Me.Guna2HtmlLabel35.Location = New Point(321, 16)
        Me.Guna2HtmlLabel35.Name = "Guna2HtmlLabel35"
        Me.Guna2HtmlLabel35.Size = New Size(98, 21)
        Me.Guna2HtmlLabel35.TabIndex = 11270
        Me.Guna2HtmlLabel35.Text = "庫存"
        Me.Guna2HtmlLabel35.TextAlignment = ContentAlignment.TopCenter
        ' 
        ' Guna2HtmlLabel36
        ' 
        Me.Guna2HtmlLabel36.AutoSize = False
        Me.Guna2HtmlLabel36.BackColor = Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel36, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel36.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Guna2HtmlLabel36.ForeColor = Color.White
        Me.Guna2HtmlLabel36.IsSelectionEnabled = False
        Me.Guna2HtmlLabel36.Location = New Point(227, 16)
        Me.Guna2HtmlLabel36.Name = "Guna2HtmlLabel36"
        Me.Guna2HtmlLabel36.Size = New Size(98, 21)
        Me.Guna2HtmlLabel36.TabIndex = 11269
        Me.Guna2HtmlLabel36.Text = "訊號"
        Me.Guna2HtmlLabel36.TextAlignment = ContentAlignment.TopCenter
        ' 
        ' Guna2HtmlLabel34
        ' 
        Me.Guna2HtmlLabel34.AutoSize = False
        Me.Guna2HtmlLabel34.BackColor = Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel34, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel34.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Guna2HtmlLabel34.ForeColor = Color.White
        Me.Guna2HtmlLabel34.IsSelectionEnabled = False
        Me.Guna2HtmlLabel34.Location = New Point(131, 16)
        Me.Guna2HtmlLabel34.Name = "Guna2HtmlLabel34"
        Me.Guna2HtmlLabel34.Size = New Size(98, 21)
        Me.Guna2HtmlLabel34.TabIndex = 11268
        Me.Guna2HtmlLabel34.Text = "均價"
        Me.Guna2HtmlLabel34.TextAlignment = ContentAlignment.TopCenter
        ' 
        ' Guna2HtmlLabel53
        ' 
        Me.Guna2HtmlLabel53.AutoSize = False
        Me.Guna2HtmlLabel53.BackColor = Color.Transparent
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel53, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel53.Font = New Font("微軟正黑體", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(136))
        Me.Guna2HtmlLabel53.ForeColor = Color.White
        Me.Guna2HtmlLabel53.IsSelectionEnabled = False
        Me.Guna2HtmlLabel53.Location = New Point(39, 16)
        Me.Guna2HtmlLabel53.Name = "Guna2HtmlLabel53"
        Me.Guna2HtmlLabel53.Size = New Size(98, 21)
        Me.Guna2HtmlLabel53.TabIndex = 11267
        Me.Guna2HtmlLabel53.Text = "商品"
        Me.Guna2HtmlLabel53.TextAlignment = ContentAlignment.TopCenter
        ' 
        ' FlowLayoutPanel_Account_List
        ' 
        Me.Guna2Transition1.SetDecoration(Me.FlowLayoutPanel_Account_List, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.FlowLayoutPanel_Account_List.Location = New Point(3, 54)
        Me.FlowLayoutPanel_Account_List.Margin = New Padding(3, 0, 3, 0)
        Me.FlowLayoutPanel_Account_List.Name = "FlowLayoutPanel_Account_List"
        Me.FlowLayoutPanel_Account_List.Size = New Size(726, 157)
        Me.FlowLayoutPanel_Account_List.TabIndex = 20
        ' 
        ' Guna2VScrollBar_Account_List
        ' 
        Me.Guna2VScrollBar_Account_List.BackColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.Guna2VScrollBar_Account_List.BorderRadius = 9
        Me.Guna2Transition1.SetDecoration(Me.Guna2VScrollBar_Account_List, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2VScrollBar_Account_List.FillColor = Color.Transparent
        Me.Guna2VScrollBar_Account_List.HighlightOnWheel = True
        Me.Guna2VScrollBar_Account_List.HoverState.ThumbColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        Me.Guna2VScrollBar_Account_List.InUpdate = False
        Me.Guna2VScrollBar_Account_List.LargeChange = 10
        Me.Guna2VScrollBar_Account_List.Location = New Point(740, 13)
        Me.Guna2VScrollBar_Account_List.Margin = New Padding(3, 5, 3, 5)
        Me.Guna2VScrollBar_Account_List.Name = "Guna2VScrollBar_Account_List"
        Me.Guna2VScrollBar_Account_List.ScrollbarSize = 21
        Me.Guna2VScrollBar_Account_List.Size = New Size(21, 194)
        Me.Guna2VScrollBar_Account_List.TabIndex = 18
        Me.Guna2VScrollBar_Account_List.ThumbColor = Color.FromArgb(CByte(212), CByte(215), CByte(224))
        Me.Guna2VScrollBar_Account_List.ThumbStyle = Guna.UI2.WinForms.Enums.ThumbStyle.Resize
        Me.Guna2VScrollBar_Account_List.Value = 50
        ' 
        ' 帳戶圖表
        ' 
        Me.帳戶圖表.BackColor = Color.FromArgb(CByte(241), CByte(245), CByte(254))
        Me.帳戶圖表.Controls.Add(Me.CartesianChart1)
        Me.Guna2Transition1.SetDecoration(Me.帳戶圖表, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.帳戶圖表.Location = New Point(4, 5)
        Me.帳戶圖表.Name = "帳戶圖表"
        Me.帳戶圖表.Padding = New Padding(3)
        Me.帳戶圖表.Size = New Size(732, 219)
        Me.帳戶圖表.TabIndex = 0
        ' 
        ' CartesianChart1
        ' 
        Me.Guna2Transition1.SetDecoration(Me.CartesianChart1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.CartesianChart1.Dock = DockStyle.Fill
        Me.CartesianChart1.Location = New Point(3, 3)
        Me.CartesianChart1.Name = "CartesianChart1"
        Me.CartesianChart1.Size = New Size(726, 213)
        Me.CartesianChart1.TabIndex = 0
    End Sub

End Class

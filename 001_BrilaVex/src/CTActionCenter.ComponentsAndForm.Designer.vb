Partial Class CTActionCenter
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Dim Animation3 As Guna.UI2.AnimatorNS.Animation = New Guna.UI2.AnimatorNS.Animation()
        Dim Animation4 As Guna.UI2.AnimatorNS.Animation = New Guna.UI2.AnimatorNS.Animation()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTActionCenter))
        '
        'Guna2HtmlLabel4
        '
        Me.Guna2HtmlLabel4.Name = "Guna2HtmlLabel4"
        Me.Guna2HtmlLabel4.Size = New System.Drawing.Size(361, 19)
        Me.Guna2HtmlLabel4.TabIndex = 7
        Me.Guna2HtmlLabel4.Text = "請用手機 App 掃描下方 QR Code 完成綁定"
        Me.Guna2HtmlLabel4.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel4.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2Elipse1
        '
        Me.Guna2Elipse1.BorderRadius = 22
        Me.Guna2Elipse1.TargetControl = Me
        '
        'Guna2DragControl1
        '
        Me.Guna2DragControl1.ContainerControl = Me
        Me.Guna2DragControl1.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl1.TransparentWhileDrag = False
        '
        'Guna2Transition1
        '
        Me.Guna2Transition1.AnimationType = Guna.UI2.AnimatorNS.AnimationType.Transparent
        Me.Guna2Transition1.Cursor = Nothing
        Animation3.AnimateOnlyDifferences = True
        Animation3.BlindCoeff = CType(resources.GetObject("Animation2.BlindCoeff"), System.Drawing.PointF)
        Animation3.LeafCoeff = 0!
        Animation3.MaxTime = 1.0!
        Animation3.MinTime = 0!
        Animation3.MosaicCoeff = CType(resources.GetObject("Animation2.MosaicCoeff"), System.Drawing.PointF)
        Animation3.MosaicShift = CType(resources.GetObject("Animation2.MosaicShift"), System.Drawing.PointF)
        Animation3.MosaicSize = 0
        Animation3.Padding = New System.Windows.Forms.Padding(0)
        Animation3.RotateCoeff = 0!
        Animation3.RotateLimit = 0!
        Animation3.ScaleCoeff = CType(resources.GetObject("Animation2.ScaleCoeff"), System.Drawing.PointF)
        Animation3.SlideCoeff = CType(resources.GetObject("Animation2.SlideCoeff"), System.Drawing.PointF)
        Animation3.TimeCoeff = 0!
        Animation3.TransparencyCoeff = 1.0!
        Me.Guna2Transition1.DefaultAnimation = Animation3
        '
        'Guna2Panel21
        '
        Me.Guna2Panel21.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Panel21.BorderRadius = 16
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel21, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel21, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel21.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel21.Location = New System.Drawing.Point(326, 3)
        Me.Guna2Panel21.Name = "Guna2Panel21"
        Me.Guna2Panel21.Size = New System.Drawing.Size(53, 4)
        Me.Guna2Panel21.TabIndex = 819
        '
        'Guna2Transition2
        '
        Me.Guna2Transition2.AnimationType = Guna.UI2.AnimatorNS.AnimationType.Scale
        Me.Guna2Transition2.Cursor = Nothing
        Animation4.AnimateOnlyDifferences = True
        Animation4.BlindCoeff = CType(resources.GetObject("Animation1.BlindCoeff"), System.Drawing.PointF)
        Animation4.LeafCoeff = 0!
        Animation4.MaxTime = 1.0!
        Animation4.MinTime = 0!
        Animation4.MosaicCoeff = CType(resources.GetObject("Animation1.MosaicCoeff"), System.Drawing.PointF)
        Animation4.MosaicShift = CType(resources.GetObject("Animation1.MosaicShift"), System.Drawing.PointF)
        Animation4.MosaicSize = 0
        Animation4.Padding = New System.Windows.Forms.Padding(0)
        Animation4.RotateCoeff = 0!
        Animation4.RotateLimit = 0!
        Animation4.ScaleCoeff = CType(resources.GetObject("Animation1.ScaleCoeff"), System.Drawing.PointF)
        Animation4.SlideCoeff = CType(resources.GetObject("Animation1.SlideCoeff"), System.Drawing.PointF)
        Animation4.TimeCoeff = 0!
        Animation4.TransparencyCoeff = 0!
        Me.Guna2Transition2.DefaultAnimation = Animation4
        '
        'Guna2DragControl2
        '
        Me.Guna2DragControl2.ContainerControl = Me
        Me.Guna2DragControl2.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2DragControl2.TransparentWhileDrag = False
        '
        'Guna2BorderlessForm1
        '
        Me.Guna2BorderlessForm1.AnimateWindow = True
        Me.Guna2BorderlessForm1.AnimationInterval = 200
        Me.Guna2BorderlessForm1.BorderRadius = 30
        Me.Guna2BorderlessForm1.ContainerControl = Me
        Me.Guna2BorderlessForm1.DockIndicatorTransparencyValue = 0.6R
        Me.Guna2BorderlessForm1.DragForm = False
        Me.Guna2BorderlessForm1.DragStartTransparencyValue = 1.0R
        Me.Guna2BorderlessForm1.HasFormShadow = False
        Me.Guna2BorderlessForm1.TransparentWhileDrag = True
        '
        'Guna2MessageDialog1
        '
        Me.Guna2MessageDialog1.Buttons = Guna.UI2.WinForms.MessageDialogButtons.OK
        Me.Guna2MessageDialog1.Caption = Nothing
        Me.Guna2MessageDialog1.Icon = Guna.UI2.WinForms.MessageDialogIcon.None
        Me.Guna2MessageDialog1.Parent = Me
        Me.Guna2MessageDialog1.Style = Guna.UI2.WinForms.MessageDialogStyle.Default
        Me.Guna2MessageDialog1.Text = Nothing
        '
        'Timer_QRcode
        '
        Me.Timer_QRcode.Interval = 1000
        '
        'CTActionCenter
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(386, 444)
        Me.Controls.Add(Me.Guna2Panel21)
        Me.Controls.Add(Me.TabControlExt_ActionCenter)
        Me.Guna2Transition2.SetDecoration(Me, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(386, 444)
        Me.MinimumSize = New System.Drawing.Size(386, 444)
        Me.Name = "CTActionCenter"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "訊息中心"
        Me.TopMost = True
        Me.TabControlExt_ActionCenter.ResumeLayout(False)
        Me.日誌上傳.ResumeLayout(False)
        Me.Guna2Panel5.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.問題回報.ResumeLayout(False)
        Me.Guna2Panel6.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.軟體更新.ResumeLayout(False)
        Me.Guna2Panel7.ResumeLayout(False)
        Me.Guna2Panel10.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.還原備份.ResumeLayout(False)
        Me.Guna2Panel8.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.刪除訊號.ResumeLayout(False)
        Me.Guna2Panel11.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Guna2CirclePictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.免責聲明.ResumeLayout(False)
        Me.Panel_TradSwitch.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.同步補單.ResumeLayout(False)
        Me.Guna2Panel16.ResumeLayout(False)
        Me.Guna2Panel16.PerformLayout()
        Me.查無訊號.ResumeLayout(False)
        Me.Guna2Panel17.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.查無庫存.ResumeLayout(False)
        Me.Guna2Panel18.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.同步清倉.ResumeLayout(False)
        Me.Guna2Panel19.ResumeLayout(False)
        Me.Guna2Panel19.PerformLayout()
        Me.系統登出.ResumeLayout(False)
        Me.Guna2Panel20.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        Me.批量刪除群組.ResumeLayout(False)
        Me.Guna2Panel23.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Guna2CirclePictureBox18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.批量刪除策略.ResumeLayout(False)
        Me.Guna2Panel15.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Guna2CirclePictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TV同步訊號.ResumeLayout(False)
        Me.Guna2Panel24.ResumeLayout(False)
        Me.Guna2Panel25.ResumeLayout(False)
        CType(Me.NumericUpDown_CustomQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Guna2CirclePictureBox21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.刪除報表.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Guna2CirclePictureBox23, System.ComponentModel.ISupportInitialize).EndInit()
        Me.設定完畢.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox24, System.ComponentModel.ISupportInitialize).EndInit()
        Me.新增商品.ResumeLayout(False)
        Me.Guna2Panel1.ResumeLayout(False)
        Me.Guna2Panel1.PerformLayout()
        CType(Me.Guna2CirclePictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.新增換倉.ResumeLayout(False)
        Me.Guna2Panel2.ResumeLayout(False)
        Me.Guna2Panel2.PerformLayout()
        Me.TelegramChatID.ResumeLayout(False)
        Me.TelegramChatID.PerformLayout()
        CType(Me.Guna2CirclePictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.手機QRcode.ResumeLayout(False)
        Me.Panel_QRcode.ResumeLayout(False)
        CType(Me.BindingSource_GroupSignal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

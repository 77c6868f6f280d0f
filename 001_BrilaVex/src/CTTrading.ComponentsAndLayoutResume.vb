Imports System.IO.Ports
Imports System.Management
Imports Microsoft.Win32
Imports System.Timers
Imports Newtonsoft.Json
Imports System.Runtime.Remoting.Messaging
Imports MasterFutTradeCS
Imports Guna.UI2.WinForms
Imports QRCoder
Imports System.Net.Mail
Imports MLApi_Fut_GWQrySSO
Imports MLApi_Fut_SpdySSO
Imports System.Net.Http
Imports HZH_Controls
Imports HZH_Controls.Controls
Imports HZH_Controls.Enums
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports System.Media
Imports WebSocket4Net
Imports System.Net.Sockets
Imports MaterialSkin.Controls
Imports MaterialSkin
Imports LiveCharts.WinForms
Imports LiveCharts
Imports LiveCharts.Wpf
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Media.SoundPlayer
Imports LiveCharts.Helpers
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient.SqlDataReader
Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart15()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTTrading))
        NotificationPaint_OPCount.Visible = False
        Timer_SaveAccQty.Interval = 5000
        Timer_UpdateStrategy.Interval = 3000
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        Guna2Transition1.AnimationType = Guna.UI2.AnimatorNS.AnimationType.Transparent
        Guna2Transition1.Cursor = Nothing
        Dim Animation1 As Guna.UI2.AnimatorNS.Animation = New Guna.UI2.AnimatorNS.Animation() With {
            .AnimateOnlyDifferences = True,
            .BlindCoeff = CType(resources.GetObject("Animation1.BlindCoeff"), System.Drawing.PointF),
            .LeafCoeff = 0!,
            .MaxTime = 1.0!,
            .MinTime = 0!,
            .MosaicCoeff = CType(resources.GetObject("Animation1.MosaicCoeff"), System.Drawing.PointF),
            .MosaicShift = CType(resources.GetObject("Animation1.MosaicShift"), System.Drawing.PointF),
            .MosaicSize = 0,
            .Padding = New System.Windows.Forms.Padding(0),
            .RotateCoeff = 0!,
            .RotateLimit = 0!,
            .ScaleCoeff = CType(resources.GetObject("Animation1.ScaleCoeff"), System.Drawing.PointF),
            .SlideCoeff = CType(resources.GetObject("Animation1.SlideCoeff"), System.Drawing.PointF),
            .TimeCoeff = 0!,
            .TransparencyCoeff = 1.0!
        }
        Guna2Transition1.DefaultAnimation = Animation1
        Timer_Runing.Interval = 1000
        Guna2MessageDialog1.Buttons = Guna.UI2.WinForms.MessageDialogButtons.OK
        Guna2MessageDialog1.Caption = Nothing
        Guna2MessageDialog1.Icon = Guna.UI2.WinForms.MessageDialogIcon.None
        Guna2MessageDialog1.Parent = Me
        Guna2MessageDialog1.Style = Guna.UI2.WinForms.MessageDialogStyle.[Default]
        Guna2MessageDialog1.Text = Nothing
        Timer_LiteAddSignal.Interval = 800
        Timer_LOGtoAPP.Interval = 5000
        Timer_OpenLastSwitch.Interval = 3000
        Timer_API_Capital_Open.Interval = 8000
        Timer_API_Capital_Close.Interval = 2000
        Guna2DragControl1.ContainerControl = Me
        Guna2DragControl1.DockIndicatorTransparencyValue = 0.6R
        Guna2DragControl1.TargetControl = Me.pnMenu
        Guna2DragControl1.TransparentWhileDrag = False
        Guna2DragControl2.ContainerControl = Me
        Guna2DragControl2.DockIndicatorTransparencyValue = 0.6R
        Guna2DragControl2.TargetControl = Me.Lab_CheckTrading
        Guna2DragControl2.TransparentWhileDrag = False
        Timer_CheckBrokerSymbCode.Interval = 200
        Timer_OrderNotSyncToNotice2.Interval = 1500
        Timer_UpdateAccQty.Interval = 5000
        NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        NotifyIcon1.Text = "BrilaVex"
        TmrMobileLogSync.Interval = 3000
        Timer_Sev2Keeplive.Interval = 25000
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1280, 800)
        Me.Controls.Add(Me.pnHome)
        Me.Guna2Transition1.SetDecoration(Me, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1280, 800)
        Me.MinimumSize = New System.Drawing.Size(1280, 800)
        Me.Name = "CTTrading"
        Me.Opacity = 0%
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BrilaVex"
        Me.pnHeader.ResumeLayout(False)
        Me.pnHome.ResumeLayout(False)
        Me.pnBody.ResumeLayout(False)
        Me.pnBody_IM.ResumeLayout(False)
        Me.TabControl_Home.ResumeLayout(False)
        Me.首頁.ResumeLayout(False)
        Me.首頁.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.Guna2Panel9.ResumeLayout(False)
        Me.Guna2Panel9.PerformLayout()
        Me.Guna2Panel5.ResumeLayout(False)
        Me.Guna2Panel11.ResumeLayout(False)
        Me.Guna2Panel1.ResumeLayout(False)
        Me.TabControl_Signal.ResumeLayout(False)
        Me.訊號圖示.ResumeLayout(False)
        Me.訊號明細.ResumeLayout(False)
        CType(Me.DataGridView_Group_Signal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_Group_Signal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel6.ResumeLayout(False)
        Me.Guna2Panel6.PerformLayout()
        CType(Me.Guna2CirclePictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnAccount.ResumeLayout(False)
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.Guna2Panel12.ResumeLayout(False)
        Me.Panel_TotalStatus.ResumeLayout(False)
        Me.Panel_CheckErrorListSymb.ResumeLayout(False)
        Me.TabControl_Accont.ResumeLayout(False)
        Me.帳戶明細.ResumeLayout(False)
        Me.Guna2Panel13.ResumeLayout(False)
        Me.Guna2Panel13.PerformLayout()
        Me.帳戶圖表.ResumeLayout(False)
        Me.帳戶委託.ResumeLayout(False)
        CType(Me.DataGridView_Account_API, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_OrderNO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.帳戶選擇權.ResumeLayout(False)
        CType(Me.DataGridView_Account_OP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_Account_OP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnAccountTable.ResumeLayout(False)
        Me.日誌.ResumeLayout(False)
        Me.日誌.PerformLayout()
        Me.Guna2Panel10.ResumeLayout(False)
        CType(Me.DataGridView_Log, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_Log, System.ComponentModel.ISupportInitialize).EndInit()
        Me.設定.ResumeLayout(False)
        Me.設定.PerformLayout()
        Me.FlowLayoutPanel_Setup.ResumeLayout(False)
        Me.Guna2Panel37.ResumeLayout(False)
        Me.Guna2Panel26.ResumeLayout(False)
        Me.Guna2Panel16.ResumeLayout(False)
        Me.Guna2Panel17.ResumeLayout(False)
        Me.Guna2Panel20.ResumeLayout(False)
        Me.Guna2Panel21.ResumeLayout(False)
        Me.Guna2Panel21.PerformLayout()
        Me.Guna2Panel18.ResumeLayout(False)
        Me.Guna2Panel32.ResumeLayout(False)
        Me.Guna2Panel2.ResumeLayout(False)
        Me.Guna2Panel30.ResumeLayout(False)
        Me.Guna2Panel31.ResumeLayout(False)
        Me.Guna2Panel31.PerformLayout()
        Me.Guna2Panel19.ResumeLayout(False)
        Me.Guna2Panel51.ResumeLayout(False)
        Me.Guna2Panel51.PerformLayout()
        Me.Guna2Panel15.ResumeLayout(False)
        Me.Guna2Panel7.ResumeLayout(False)
        Me.Guna2Panel8.ResumeLayout(False)
        Me.Guna2Panel8.PerformLayout()
        Me.Guna2Panel3.ResumeLayout(False)
        Me.Guna2Panel33.ResumeLayout(False)
        Me.Guna2Panel34.ResumeLayout(False)
        Me.Guna2Panel34.PerformLayout()
        Me.版本.ResumeLayout(False)
        Me.版本.PerformLayout()
        Me.Guna2Panel14.ResumeLayout(False)
        Me.淨值.ResumeLayout(False)
        Me.淨值.PerformLayout()
        Me.Guna2Panel39.ResumeLayout(False)
        Me.Guna2Panel22.ResumeLayout(False)
        Me.prPanel.ResumeLayout(False)
        Me.Guna2Panel23.ResumeLayout(False)
        Me.Panel_AccDataDay.ResumeLayout(False)
        Me.prPanel_1.ResumeLayout(False)
        Me.prPanel_1.PerformLayout()
        CType(Me.DataGridView_AccReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_AccReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.策略.ResumeLayout(False)
        Me.策略.PerformLayout()
        Me.Guna2Panel35.ResumeLayout(False)
        Me.Guna2Panel42.ResumeLayout(False)
        Me.Guna2Panel40.ResumeLayout(False)
        Me.Guna2Panel27.ResumeLayout(False)
        CType(Me.Guna2PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl_SignalSetup.ResumeLayout(False)
        Me.訊號設定1.ResumeLayout(False)
        Me.訊號設定1.PerformLayout()
        Me.Guna2Panel28.ResumeLayout(False)
        CType(Me.DataGridView_SignalSetup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_SignalSetup.ResumeLayout(False)
        CType(Me.BindingSource_SignalSetup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.訊號設定2.ResumeLayout(False)
        Me.Guna2Panel29.ResumeLayout(False)
        Me.TabControl_群組建立條件.ResumeLayout(False)
        Me.建立群組.ResumeLayout(False)
        Me.加入群組.ResumeLayout(False)
        Me.設定完畢.ResumeLayout(False)
        CType(Me.Guna2CirclePictureBox16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.新增快訊.ResumeLayout(False)
        Me.新增快訊.PerformLayout()
        Me.Guna2Panel41.ResumeLayout(False)
        CType(Me.UpDown_OrderQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDown_OrderMax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnMenu.ResumeLayout(False)
        Me.pnMenu.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.Pan_CheckTrading.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnLogo.ResumeLayout(False)
        Me.pnLogo.PerformLayout()
        CType(Me.Guna2CirclePictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_GroupList.ResumeLayout(False)
        Me.ConMenuStrip_StrategyList.ResumeLayout(False)
        CType(Me.BindingSource_Settlement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_StrategyList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_Acc_List, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_Log_Filter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource_SignalError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

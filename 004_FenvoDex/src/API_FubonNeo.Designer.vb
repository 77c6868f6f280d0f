Imports System.Threading
Imports FubonNeo.Sdk

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class API_FubonNeo
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Timer_ReconnectWatchdog As System.Windows.Forms.Timer

    ''' <summary>
    ''' 建立富邦 API 視窗：計時器、鎖、帳務連線狀態與重連間隔都在第一次使用前備妥。
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        BrokerName = "富邦"
        reloginLock = New Object()
        accountingConnectionState = New FubonAccountingConnectionState()
        accountingRecoveryPolicy = New FubonAccountingRecoveryPolicy(Function() DateTime.UtcNow)
        tradingActivityGuard = New FubonPositionSnapshotGuard(Function() DateTime.UtcNow.Ticks \ TimeSpan.TicksPerMillisecond)
        ' 自動重新登入七次的等待（毫秒）；超過陣列長度的次數沿用最後一個。
        ReLoginRetryDelays = New Integer() {3000, 5000, 10000, 20000, 30000, 60000, 60000}
        BeginNewAccountingSessionLocked()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer_Disconnection = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_ReturnProfit = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_ReconnectWatchdog = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Timer_Disconnection
        '
        Me.Timer_Disconnection.Interval = 1200000
        '
        'Timer_ReturnProfit
        '
        Me.Timer_ReturnProfit.Interval = 1000
        '
        'Timer_ReconnectWatchdog
        '
        Me.Timer_ReconnectWatchdog.Interval = 9000
        '
        'API_FubonNeo
        '
        ' 背景 API 視窗：要有視窗代碼才能 BeginInvoke，但不擋在 CTTrading 前面。
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(240, 80)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "API_FubonNeo"
        Me.Opacity = 0R
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "富邦API"
        Me.ResumeLayout(False)
    End Sub

End Class

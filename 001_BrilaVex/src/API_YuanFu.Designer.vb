<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class API_YuanFu
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Timer_ReturnProfit = New Timer(components)
        Timer_Disconnection = New Timer(components)
        SuspendLayout()
        ' 
        ' Timer_ReturnProfit
        ' 
        Timer_ReturnProfit.Interval = 30000
        ' 
        ' Timer_Disconnection
        ' 
        Timer_Disconnection.Interval = 30000
        ' 
        ' API_YuanFu
        ' 
        AutoScaleDimensions = New SizeF(6F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = SystemColors.ActiveCaptionText
        ClientSize = New Size(64, 43)
        FormBorderStyle = FormBorderStyle.None
        Name = "API_YuanFu"
        Opacity = 0R
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Text = "API_YuanFu"
        ResumeLayout(False)
    End Sub

    Friend WithEvents Timer_ReturnProfit As Timer
    Friend WithEvents Timer_Disconnection As Timer
End Class

''' <summary>
''' TradingView 設定視窗（設定頁 Btn_Setup_tradingview 開啟）：快訊訊息產生器與說明兩頁，顯示策略路徑。
''' </summary>
Public Class CTTradingView
    Inherits Form

    Friend WithEvents TabControlExt_TradingView As New TabControl With {.Dock = DockStyle.Fill}
    Friend WithEvents TB_tradingviewPath As New TextBox With {.Dock = DockStyle.Top, .ReadOnly = True}
    Friend WithEvents Btn_tradingview_Msg As New Guna.UI2.WinForms.Guna2Button With {.Text = "快訊訊息產生器", .Dock = DockStyle.Left, .Width = 160}
    Friend WithEvents Btn_tradingview_info As New Guna.UI2.WinForms.Guna2Button With {.Text = "快訊說明", .Dock = DockStyle.Left, .Width = 160}
    Friend WithEvents Btn_Close As New Guna.UI2.WinForms.Guna2Button With {.Text = "關閉", .Dock = DockStyle.Right, .Width = 80}

    Dim MoveStatus As Boolean = False   '位置搬移狀態

    Public Sub New()
        Me.Name = "CTTradingView"
        Me.Text = "TradingView"
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        Me.Size = New Size(1000, 680)
        TabControlExt_TradingView.TabPages.Add("快訊訊息產生器", "快訊訊息產生器")
        TabControlExt_TradingView.TabPages.Add("快訊說明", "快訊說明")
        Dim header As New Panel With {.Dock = DockStyle.Top, .Height = 40}
        header.Controls.AddRange(New Control() {Btn_Close, Btn_tradingview_info, Btn_tradingview_Msg})
        Controls.Add(TabControlExt_TradingView)
        Controls.Add(TB_tradingviewPath)
        Controls.Add(header)
    End Sub

    Private Sub Btn_tradingview_Click(sender As Object, e As EventArgs) Handles Btn_tradingview_Msg.Click, Btn_tradingview_info.Click
        Btn_tradingview_Msg.Checked = sender Is Btn_tradingview_Msg
        Btn_tradingview_info.Checked = sender Is Btn_tradingview_info
        TabControlExt_TradingView.SelectTab(If(sender Is Btn_tradingview_Msg, "快訊訊息產生器", "快訊說明"))
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        CTOpacityScreen.Hide()
        Me.Hide()
        CTTrading.SetBringToFront()
    End Sub

    Private Sub CTTradingView_Move(sender As Object, e As EventArgs) Handles Me.Move
        '搬動子視窗，連同遮罩-子視窗，【交易視窗】一起移動
        If Not MoveStatus Then Exit Sub
        CTOpacityScreen.Location = New System.Drawing.Point(Location.X - (CTTrading.pnMenu.Width + 6), Location.Y - (CTTrading.pnHeader.Height + 3))
        CTTrading.Location = CTOpacityScreen.Location
    End Sub

    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub
End Class

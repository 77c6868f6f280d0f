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
    ' 快訊訊息產生器：選擇TV訊號，複製 Webhook URL 與正式/測試訊息（CTTrading 的 CreatOKdata / CreatTestdata）
    Friend WithEvents Cmb_TVSignal As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(20, 20), .Width = 560}
    Friend WithEvents Btn_CopyWebHook As New Guna.UI2.WinForms.Guna2Button With {.Text = "複製 Webhook URL", .Location = New Point(20, 60), .Size = New Size(180, 36)}
    Friend WithEvents Btn_CopyOKMsg As New Guna.UI2.WinForms.Guna2Button With {.Text = "複製正式訊息", .Location = New Point(210, 60), .Size = New Size(180, 36)}
    Friend WithEvents Btn_CopyTestMsg As New Guna.UI2.WinForms.Guna2Button With {.Text = "複製測試訊息", .Location = New Point(400, 60), .Size = New Size(180, 36)}
    Friend WithEvents TB_tradingviewMsg As New TextBox With {.Location = New Point(20, 110), .Size = New Size(940, 440), .Multiline = True, .ReadOnly = True}
    ' 快訊說明
    Friend WithEvents TB_tradingviewInfo As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .Text = String.Join(vbCrLf, {
        "1. 在「快訊訊息產生器」選擇TV訊號。",
        "2. TradingView 建立快訊（Alert）→「通知」勾選 Webhook URL，貼上「複製 Webhook URL」的網址。",
        "3.「訊息」欄貼上「複製正式訊息」的內容；{{strategy.position_size}} 與 {{strategy.order.price}} 由 TradingView 發出快訊時填入。",
        "4.「複製測試訊息」的內容可先貼入快訊測試，確認策略部位有變動後再改用正式訊息。",
        "5. 收到的快訊寫入上方的策略路徑。"})}

    ''' <summary>
    ''' The Move handler only drags the overlay and main form along while this is True; it is
    ''' changed only through SetMoveStatus.
    ''' </summary>
    Dim MoveStatus As Boolean = False   '位置搬移狀態

    Public Sub New()
        Me.Name = "CTTradingView"
        Me.Text = "TradingView"
        Me.FormBorderStyle = FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        Me.Size = New Size(1000, 680)
        ' These page keys are the names that TabPages(...) and SelectTab look up later, so
        ' renaming one breaks those lookups.
        TabControlExt_TradingView.TabPages.Add("快訊訊息產生器", "快訊訊息產生器")
        TabControlExt_TradingView.TabPages.Add("快訊說明", "快訊說明")
        TabControlExt_TradingView.TabPages("快訊訊息產生器").Controls.AddRange(New Control() {Cmb_TVSignal, Btn_CopyWebHook, Btn_CopyOKMsg, Btn_CopyTestMsg, TB_tradingviewMsg})
        TabControlExt_TradingView.TabPages("快訊說明").Controls.Add(TB_tradingviewInfo)
        Dim header As New Panel With {.Dock = DockStyle.Top, .Height = 40}
        header.Controls.AddRange(New Control() {Btn_Close, Btn_tradingview_info, Btn_tradingview_Msg})
        ' Docked controls are laid out from the last one added to the first, so the header claims
        ' the top edge first. The read-only path box sits below it, and the tab control fills
        ' whatever space remains.
        Controls.Add(TabControlExt_TradingView)
        Controls.Add(TB_tradingviewPath)
        Controls.Add(header)
    End Sub

    ''' <summary>
    ''' Both header buttons share this handler, so exactly one of them shows as checked and the
    ''' matching page is selected.
    ''' </summary>
    Private Sub Btn_tradingview_Click(sender As Object, e As EventArgs) Handles Btn_tradingview_Msg.Click, Btn_tradingview_info.Click
        Btn_tradingview_Msg.Checked = sender Is Btn_tradingview_Msg
        Btn_tradingview_info.Checked = sender Is Btn_tradingview_info
        TabControlExt_TradingView.SelectTab(If(sender Is Btn_tradingview_Msg, "快訊訊息產生器", "快訊說明"))
    End Sub

    Private Sub CTTradingView_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' 每次開啟重新列出程式目前的TV訊號，保留原本的選擇
        If Not Visible Then Exit Sub
        ' The current text is saved before Clear, which would otherwise lose the selection.
        Dim picked = Cmb_TVSignal.Text
        Cmb_TVSignal.Items.Clear()
        For Each row As DataRow In GetSignalSetup().Rows
            Cmb_TVSignal.Items.Add(row("策略").ToString())
        Next
        ' The earlier choice is reselected if it is still listed. Otherwise the first item is
        ' chosen, or -1 (no selection) when the signal table is empty.
        Cmb_TVSignal.SelectedIndex = If(Cmb_TVSignal.Items.Contains(picked), Cmb_TVSignal.Items.IndexOf(picked), If(Cmb_TVSignal.Items.Count > 0, 0, -1))
    End Sub

    Private Function GetSignalSetup() As DataTable
        ' This assumes the main form's signal binding source holds a DataTable; the Rows.Find
        ' below also needs that table to have a primary key.
        Return CTTrading.BindingSource_SignalSetup.DataSource
    End Function

    Private Sub Btn_CopyWebHook_Click(sender As Object, e As EventArgs) Handles Btn_CopyWebHook.Click
        ' The main form's copy handler does the work, and the text box then shows whatever the
        ' clipboard holds afterwards.
        CTTrading.Btn_CopyWebHookRRL_Click(sender, e)
        TB_tradingviewMsg.Text = Clipboard.GetText()
    End Sub

    Private Sub Btn_CopyMsg_Click(sender As Object, e As EventArgs) Handles Btn_CopyOKMsg.Click, Btn_CopyTestMsg.Click
        Try
            ' Find matches the chosen strategy name against the table's primary key. An empty or
            ' stale selection gives Nothing and shows the prompt instead.
            Dim row As DataRow = GetSignalSetup().Rows.Find(Cmb_TVSignal.Text)
            If row Is Nothing Then CTTrading.SetMessageDialog("TradingView", "請先選擇TV訊號！") : Exit Sub
            ' The clicked button decides which builder runs: the real message or the test message.
            If sender Is Btn_CopyOKMsg Then CTTrading.CreatOKdata(row) Else CTTrading.CreatTestdata(row)
            ' 顯示剛複製到剪貼簿的訊息
            TB_tradingviewMsg.Text = Clipboard.GetText()
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"快訊訊息產生失敗:{ex.Message}", False, False)
        End Try
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        ' The overlay is hidden along with this window, and the main trading form is then brought
        ' to the front again.
        CTOpacityScreen.Hide()
        Me.Hide()
        CTTrading.SetBringToFront()
    End Sub

    Private Sub CTTradingView_Move(sender As Object, e As EventArgs) Handles Me.Move
        '搬動子視窗，連同遮罩-子視窗，【交易視窗】一起移動
        If Not MoveStatus Then Exit Sub
        ' The overlay is placed left by the menu width plus 6 and up by the header height plus 3.
        ' For example, a location of (300,200) with a 200-wide menu and 50-high header gives
        ' (94,147), and the main form moves to the same point.
        CTOpacityScreen.Location = New System.Drawing.Point(Location.X - (CTTrading.pnMenu.Width + 6), Location.Y - (CTTrading.pnHeader.Height + 3))
        CTTrading.Location = CTOpacityScreen.Location
    End Sub

    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub
End Class

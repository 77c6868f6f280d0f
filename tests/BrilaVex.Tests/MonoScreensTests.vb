Imports System.Threading
Imports System.Windows.Forms
Imports BrilaVex
Imports Xunit

''' <summary>
''' Mono 畫面上看不到或點不準的地方：券商連線燈號（單選按鈕）與 30 秒權益輪詢、群組表的圖片欄點擊、訊號清單的整列選取、設定頁的捲動。
''' </summary>
<Collection("CTTrading")>
Public Class MonoScreensTests

    ' 登入台新後，權益由 API_YuanFu 的 30 秒輪詢自行更新（只在 Btn_Broker_Connect 亮著時查詢）
    <Fact>
    Public Sub Equity_RefreshesByItselfEachPollingPeriod()
        ' The 8 uppercase hex characters from a new GUID give each run its own login ID.
        Dim id = "YF" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant()
        CTTradingUi.OpenTaishin(id)
        ' The test waits until both the query connection and the form's broker status report
        ' connected.
        Assert.True(CTTradingUi.WaitFor(Function(f) CTTradingUi.Forms.API_YuanFu.GWQryConn AndAlso f.GetBrokerConnectStatus(), 20))
        ' 券商連線與策略連線燈號各自保持
        Assert.True(CTTradingUi.Run(Function(f) f.Btn_Broker_Connect.Checked AndAlso f.Btn_Strategy_Connect.Checked))
        ' During the holiday period the test returns without checking equity.
        If CTTradingUi.Run(Function(f) CTTradingUi.Forms.API_YuanFu.GetHoliday()) Then Return ' 休市時段不輪詢
        ' 不呼叫任何查詢：下一個輪詢週期（30 秒）自行帶回模擬帳戶的權益
        Assert.True(CTTradingUi.WaitFor(Function(f) f.Lab_Acc_Money_NTD.Text = "1000000", 50))
    End Sub
    ' 滑鼠在格子上按下、放開（Mono 由視窗訊息依序呼叫的 OnMouseDown、OnMouseClick、OnMouseUp）
    Private Shared Sub Press(grid As DataGridView, column As Integer, row As Integer)
        ' With cutOverflow False the full cell bounds are returned in grid coordinates; the event
        ' is placed at the cell centre using integer halves.
        Dim r = grid.GetCellDisplayRectangle(column, row, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        For Each m In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            GetType(DataGridView).GetMethod(m, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {e})
            ' DoEvents after each call lets messages queued by one handler run before the next
            ' event.
            Application.DoEvents()
        Next
    End Sub

    ' 真實的點擊：X 伺服器在螢幕上的點送出按下、放開（xdotool，key 為同時按住的鍵），等到 UI 執行緒處理後 done 成立；
    ' 剛關閉置頂視窗後 X 偶爾未送達點擊（什麼都沒發生），此時再點一次。
    ' xdotool 的結束最多等 10 秒：不限時的 WaitForExit 等不到結束時，整個測試主機就停住
    Private Shared Sub RealClick(p As Drawing.Point, done As Func(Of CTTrading, Boolean), Optional key As String = "", Optional button As Integer = 1)
        ' Button 1 is left and 3 is right. With a key, the key is held down around the click, as
        ' in "keydown ctrl click 1 keyup ctrl".
        Dim press = If(key = "", $"click {button}", $"keydown {key} click {button} keyup {key}")
        For attempt = 1 To 2
            ' The 0.2 s pause after moving lets the pointer settle before the click.
            Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("xdotool", $"mousemove {p.X} {p.Y} sleep 0.2 {press}") With {.UseShellExecute = False}).WaitForExit(10000)
            ' A second click is sent only if done stays false. After two failures the method
            ' returns silently, and the caller's own assertion reports it.
            If CTTradingUi.WaitFor(done, 15) Then Return
        Next
    End Sub

    ' 格子中央在螢幕上的點
    Private Shared Function OnScreen(grid As DataGridView, column As Integer, row As Integer) As Drawing.Point
        Dim r = grid.GetCellDisplayRectangle(column, row, False)
        ' PointToScreen turns the grid-relative centre into the screen coordinates xdotool needs.
        Return grid.PointToScreen(New Drawing.Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
    End Function

    ' 群組表第二列（非目前列）的「設」：開啟該列群組的下單參數
    <Fact>
    Public Sub GroupGrid_SetOnSecondRow_OpensThatRowsParameters()
        Dim opened = CTTradingUi.Run(Function(f)
                                         ' Each pass creates one group holding one signal, by the
                                         ' same steps as the group-creation test.
                                         For Each g In {"點擊甲", "點擊乙"}
                                             f.SetAddSignal(False, ("TXF," & g & "(TXF),2024/01/02 09:00:00,17000,1,0,0,3,0").Split(","c))
                                             f.SetSelectField_Release()
                                             f.SetDateTableAction("選取", g & "(TXF)")
                                             f.Btn_CreatGroup.Checked = True
                                             f.TB_CreateSingleGroupName.Text = g
                                             f.Add_GroupData()
                                         Next
                                         CTTradingUi.Click(f.Btn_HomePage)
                                         Application.DoEvents()
                                         Dim grid = f.DataGridView_Group_Signal
                                         ' The row is found by name in column 1, since groups from
                                         ' other tests may come first.
                                         Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "點擊乙").Index
                                         ' The current cell is put on the other row, so the result
                                         ' shows the press acts on the pressed row, not the
                                         ' current one.
                                         grid.CurrentCell = grid.Rows(If(row = 0, 1, 0)).Cells(1)
                                         ' Column 15 is the 設 button.
                                         Press(grid, 15, row)
                                         Dim m2 = CTTradingUi.Forms.CTTradingModule2
                                         Dim result = m2.Visible & m2.Lab_StrategyGroupName.Text
                                         ' The dialogs are hidden, so later tests on the shared
                                         ' form start without them.
                                         m2.Hide() : CTTradingUi.Forms.CTOpacityScreen.Hide()
                                         For Each a In Application.OpenForms.OfType(Of CTActionCenter)().ToList() : a.Hide() : Next
                                         Return result
                                     End Function)
        Assert.Equal("True點擊乙", opened)
    End Sub

    ' 訊號設定清單：按下一列（整列反白）後【選取】批量選取，勾選該列
    <Fact>
    Public Sub SignalSetup_PressedRow_BatchSelectTicksIt()
        Dim result = CTTradingUi.Run(Function(f)
                                         f.SetAddSignal(False, "TXF,批量甲(TXF),2024/01/02 09:00:00,17000,1,0,0,3,0".Split(","c))
                                         f.SetSelectField_Release()
                                         f.UpdateList()   ' 讀取清單完成時的繫結（選取圖示）
                                         CTTradingUi.Click(f.Btn_StrategyPage)
                                         Application.DoEvents()
                                         Dim grid = f.DataGridView_SignalSetup
                                         ' Column 4 holds the strategy name.
                                         Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(4).Value) = "批量甲(TXF)").Index
                                         ' The row is scrolled into view first.
                                         ' GetCellDisplayRectangle returns an empty rectangle for
                                         ' a row not displayed, which would put the press at the
                                         ' grid's corner.
                                         grid.FirstDisplayedScrollingRowIndex = row
                                         Press(grid, 3, row)
                                         ' The menu item is clicked directly, without opening the
                                         ' menu.
                                         f.批量選取.PerformClick()
                                         Return f.Lab_List_SelectQty.Text & CStr(CType(CTTradingUi.Field(f, "dt_SignalSetup"), DataTable).Rows.Find("批量甲(TXF)")("選取"))
                                     End Function)
        ' The expected value is the selected-count label followed by the row's 選取 value "1".
        Assert.Equal("選取1個項目1", result)
    End Sub

    ' 設定頁：捲軸出現；滾輪（Mono 交給面板的 OnMouseWheel）捲到最後一列卡片（隱私權政策），捲軸拖回頂端
    <Fact>
    Public Sub SetupPage_WheelAndBar_ReachLastCard()
        Dim result = CTTradingUi.Run(Function(f)
                                         CTTradingUi.Click(f.Btn_SetupPage)
                                         Application.DoEvents()
                                         Dim panel = f.FlowLayoutPanel_Setup
                                         ' The last card counts as shown when its parent's bottom
                                         ' fits within the panel's client height.
                                         Dim shown = Function() f.Btn_Privacy.Parent.Bottom <= panel.ClientSize.Height
                                         ' Before scrolling, the bar must be visible and the card
                                         ' hidden, which gives "True False".
                                         Dim r = f.Guna2VScrollBar_Setup.Visible & " " & shown()
                                         For i = 1 To 5
                                             ' These are five wheel notches downward, each with
                                             ' delta −120.
                                             GetType(Control).GetMethod("OnMouseWheel", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(panel, {New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120)})
                                         Next
                                         ' AutoScrollPosition.Y is negative when scrolled, so a
                                         ' bar in step with the panel holds its negation.
                                         r &= " " & shown() & " " & (f.Guna2VScrollBar_Setup.Value = -panel.AutoScrollPosition.Y)
                                         f.Guna2VScrollBar_Setup.Value = 0
                                         ' Setting the bar to 0 must scroll the panel back, so Y
                                         ' reads 0.
                                         Return r & " " & panel.AutoScrollPosition.Y
                                     End Function)
        Assert.Equal("True False True True 0", result)
    End Sub

    ' 群組表：按下一列的「設」後表格留在原處（Mono 會把完整顯示的格子也橫向捲動），依按下前畫面上的位置真實點擊設/清/刪，各自作用在所點的列與欄
    <Fact>
    Public Sub GroupGrid_AfterPressOnSet_RealClicksActOnCellsAsShown()
        ' 表格的頭兩列（其他測試加的群組在前時也完整顯示；底下被切掉的一列按下時會捲動）
        Dim names = {"橫捲甲", "橫捲乙"}
        ' Only screen points come back from Run. The real clicks are sent from the test thread, so
        ' the UI thread is free to receive them.
        Dim points = CTTradingUi.Run(Function(f)
                                         For Each g In names : CTTradingUi.AddGroup(f, g) : Next
                                         CTTradingUi.Click(f.Btn_HomePage)
                                         Application.DoEvents()
                                         Dim grid = f.DataGridView_Group_Signal
                                         Dim rows = {0, 1}
                                         ' names is replaced with the groups actually in rows 0
                                         ' and 1, since groups from other tests may sit before
                                         ' them.
                                         names = rows.Select(Function(r) CStr(grid.Rows(r).Cells(1).Value)).ToArray()
                                         grid.FirstDisplayedScrollingRowIndex = 0
                                         grid.CurrentCell = grid.Rows(rows(0)).Cells(1)
                                         ' 設(15)、清(14)、刪(16)
                                         Return rows.Select(Function(r) {15, 14, 16}.Select(Function(c) OnScreen(grid, c, r)).ToArray()).ToArray()
                                     End Function)
        Dim seen As New List(Of String)
        ' The order is 設 on row 1, 設 on row 0, 清 on row 0, then 刪 on row 1. All points were taken
        ' before the first press, so later clicks only hit if the grid did not scroll.
        For Each p In {points(1)(0), points(0)(0), points(0)(1), points(1)(2)}
            ' Each click counts as handled once any of the three dialogs is visible.
            RealClick(p, Function(f) CTTradingUi.Forms.CTTradingModule2.Visible OrElse CTTradingUi.Forms.CTGroupStrategyList.Visible OrElse CTTradingUi.Forms.CTActionCenter.Visible)
            seen.Add(CTTradingUi.Run(Function(f)
                                         With CTTradingUi.Forms
                                             ' Only the visible dialog contributes text. Hiding
                                             ' all of them afterwards leaves the next click facing
                                             ' the grid.
                                             Dim r = If(.CTTradingModule2.Visible, "設" & .CTTradingModule2.Lab_StrategyGroupName.Text, "") &
                                                     If(.CTGroupStrategyList.Visible, .CTGroupStrategyList.Label_GroupInfo.Text, "") &
                                                     If(.CTActionCenter.Visible, .CTActionCenter.Lab_Del_Signal.Text, "")
                                             .CTTradingModule2.Hide() : .CTGroupStrategyList.Hide() : .CTActionCenter.Hide() : .CTOpacityScreen.Hide()
                                             Return r
                                         End With
                                     End Function))
        Next
        ' Each click must open the dialog for the row and column clicked, in click order.
        Assert.Equal({"設" & names(1), "設" & names(0), "【" & names(0) & "】群組策略清單", "選取【" & names(1) & "】群組訊號<p>從系統中移除該群組<p>確定刪除?"}, seen)
    End Sub

    ' 訊號設定清單：點一列、Ctrl 點另一列，右鍵開啟選單再點【選取】批量選取（真實點擊），兩列都勾選
    <Fact>
    Public Sub SignalSetup_ClickCtrlClickThenMenu_BatchSelectTicksBoth()
        Dim names = {"多選甲(TXF)", "多選乙(TXF)"}
        Dim points = CTTradingUi.Run(Function(f)
                                         For Each s In names
                                             f.SetAddSignal(False, ("TXF," & s & ",2024/01/02 09:00:00,17000,1,0,0,3,0").Split(","c))
                                         Next
                                         f.SetSelectField_Release()
                                         f.UpdateList()   ' 讀取清單完成時的繫結（選取圖示）
                                         CTTradingUi.Click(f.Btn_StrategyPage)
                                         Application.DoEvents()
                                         Dim grid = f.DataGridView_SignalSetup
                                         ' Row indices are looked up by name, since other tests'
                                         ' signals may come before these.
                                         Dim rows = names.Select(Function(s) grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(4).Value) = s).Index).ToArray()
                                         ' The first of the two rows is scrolled to the top, so
                                         ' its cell has a real screen position.
                                         grid.FirstDisplayedScrollingRowIndex = rows.Min()
                                         Return rows.Select(Function(r) OnScreen(grid, 3, r)).ToArray()
                                     End Function)
        Dim selected = Function(f As CTTrading, s As String) f.DataGridView_SignalSetup.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(4).Value) = s).Selected
        ' The plain click selects the first row, and the ctrl-click adds the second without
        ' clearing the first.
        RealClick(points(0), Function(f) selected(f, names(0)))
        RealClick(points(1), Function(f) selected(f, names(1)), "ctrl")
        ' A right click (button 3) on the first row opens the context menu.
        RealClick(points(0), Function(f) f.ContextMenuStrip_SignalSetup.Visible, button:=3)
        ' The target is 20 px into the menu item and vertically centred, converted through its
        ' owning strip.
        RealClick(CTTradingUi.Run(Function(f) f.批量選取.Owner.PointToScreen(New Drawing.Point(f.批量選取.Bounds.X + 20, f.批量選取.Bounds.Y + f.批量選取.Bounds.Height \ 2))),
                  Function(f) Not f.ContextMenuStrip_SignalSetup.Visible)
        Dim ticked = CTTradingUi.Run(Function(f) names.Select(Function(s) CStr(CType(CTTradingUi.Field(f, "dt_SignalSetup"), DataTable).Rows.Find(s)("選取"))).ToArray())
        ' Both rows' 選取 values must be "1".
        Assert.Equal({"1", "1"}, ticked)
    End Sub
End Class

Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports BrilaVex
Imports Xunit

''' <summary>
''' CTTrading 登入後的設定工作：策略檔讀取（10）、訊號與群組設定（11）、群組策略清單與群組清單（13）、
''' 日誌日期與上傳（18）、下單設定的分頁按鈕（19）、診斷 / OP 跟訊開關、評分、說明視窗（28），經由主視窗自己的按鈕、選單與計時器執行。
''' </summary>
<Collection("CTTrading")>
Public Class CTTradingSetupTests

    ''' <summary>
    ''' Casts whatever CTTradingUi.Field returns for the named member of the form to a DataTable.
    ''' </summary>
    Private Shared Function Table(f As CTTrading, name As String) As DataTable
        Return CType(CTTradingUi.Field(f, name), DataTable)
    End Function

    Private Shared Function NewFolder() As String
        ' Each call creates a new GUID-named temporary folder. The returned path ends with a
        ' separator, so callers join file names with & alone.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexSetup-" & Guid.NewGuid().ToString("N"))).FullName & Path.DirectorySeparatorChar
    End Function

    ' 策略檔的一行：商品,策略,進場日期,進場均價,當前部位,目前損益,報價,最大口數,績效值
    Private Shared Function Line(strategy As String, position As Integer) As String
        ' Builds nine comma-separated fields with the position in field 4. For example,
        ' Line("A(TXF)", 2) gives "TXF,A(TXF),2024/01/02 09:00:00,17000,2,0,0,3,0".
        Return "TXF," & strategy & ",2024/01/02 09:00:00,17000," & position & ",0,0,3,0"
    End Function

    ' 讀取清單的背景工作完成（RunWorkerCompleted 已在 UI 執行緒執行）
    Private Shared Sub WaitWorker(f As CTTrading)
        ' Waits for BackgroundWorker1 for at most 10 seconds.
        Dim deadline = Date.Now.AddSeconds(10)
        ' The body runs at least once, pumping messages and sleeping 10 ms per pass so the loop
        ' does not spin.
        Do
            Application.DoEvents() : Thread.Sleep(10)
        Loop While f.BackgroundWorker1.IsBusy AndAlso Date.Now < deadline
        ' Extra pumps after the worker stops let any work it posted to the message queue run
        ' before the tables are checked.
        For i = 1 To 10 : Application.DoEvents() : Next
    End Sub

    ''' <summary>
    ''' Uses the first row whose keyColumn cell equals key. The signal grids default to column 4,
    ''' the strategy name, while the group grid passes column 1. Reflection then raises
    ''' CellContentClick as a real click would.
    ''' </summary>
    Private Shared Sub CellClick(grid As DataGridView, column As Integer, key As String, Optional keyColumn As Integer = 4)
        Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(keyColumn).Value) = key)
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(column, row.Index)})
    End Sub

    ''' <summary>下一個強制回應視窗（資料夾選取、訊息框）出現時交給 answer 處理；answer 負責關閉它。</summary>
    Private Shared Sub OnModal(answer As Action(Of Form))
        ' 之前已開著的強制回應視窗（其他流程留下的）不算，只回應這之後開啟的
        Dim before = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToList()
        ' The dialog has to be answered from inside its own modal loop, because the click that
        ' opens it does not return until it closes. A Windows Forms timer is used because it ticks
        ' on the UI thread during that loop.
        Dim t As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' Takes the first visible modal form that was not already open when
                               ' OnModal was called.
                               Dim m = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso Not before.Contains(x))
                               If m Is Nothing Then Return
                               ' The timer is stopped and disposed once a dialog is found, so each
                               ' OnModal call answers only one dialog.
                               t.Stop() : t.Dispose()
                               ' Waiting is raised when the handler is armed and lowered just
                               ' before the dialog is handed to answer.
                               MessageBoxCloser.Waiting -= 1
                               answer(m)
                           End Sub
        MessageBoxCloser.Waiting += 1
        t.Start()
    End Sub

    ' 訊息框：標題與內文，然後按確定關閉
    Private Shared Sub ReadAndClose(m As Form, seen As List(Of String))
        ' Records "title|body"; when MessageBoxCloser.MessageText gives Nothing, an empty body is
        ' recorded.
        seen.Add(m.Text & "|" & If(MessageBoxCloser.MessageText(m), ""))
        m.Close()
    End Sub

    ' 資料夾選取視窗：path 為 Nothing 時取消，否則以 path 為所選資料夾按確定
    Private Shared Sub AnswerFolder(m As Form, path As String)
        If path IsNot Nothing Then
            ' Reads the non-public field parentDialog from the tree control in the dialog window
            ' to reach the FolderBrowserDialog, then sets SelectedPath before the window closes
            ' with OK.
            Dim tree = m.Controls.OfType(Of TreeView)().First()
            Dim dialog = tree.GetType().GetField("parentDialog", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(tree)
            CType(dialog, FolderBrowserDialog).SelectedPath = path
        End If
        ' Setting DialogResult on a modal form closes it: Cancel when path is Nothing, OK
        ' otherwise.
        m.DialogResult = If(path Is Nothing, DialogResult.Cancel, DialogResult.OK)
    End Sub

    ' 10. 策略檔：資料夾選取（取消時不變）、重新讀取、掃描計時器與頻率、讀取方式切換（讀最後一行 / 整檔須為一行）
    <Fact>
    Public Sub StrategyFiles_FolderPicker_ReStart_ScanTimer_ReaderSwitch()
        Dim folder = NewFolder()
        Dim strategy = "掃描A(TXF)"
        ' The initial file has position 0, so the later reads of 2 and 3 can only come from the
        ' rewritten files.
        File.WriteAllText(folder & strategy & ".txt", Line(strategy, 0))
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim r As New List(Of String)
                                         Dim before = f.TB_SignalPath.Text
                                         ' The saved folder config entry is put back at the end so
                                         ' other tests keep their signal folder.
                                         Dim savedPath = f.GetUserConfig("訊號位置")
                                         ' The first picker is cancelled, so the path box must
                                         ' keep its old text.
                                         OnModal(Sub(m) AnswerFolder(m, Nothing))
                                         CTTradingUi.Click(f.Btn_Strategy_Upload)
                                         r.Add((f.TB_SignalPath.Text = before).ToString())
                                         ' The folder is given without its trailing separator. The
                                         ' check below expects the app to add "\" back and to
                                         ' store that same path in the user config and in
                                         ' AddStrategy_Path.
                                         OnModal(Sub(m) AnswerFolder(m, folder.TrimEnd(Path.DirectorySeparatorChar)))
                                         CTTradingUi.Click(f.Btn_Strategy_Upload)
                                         WaitWorker(f)
                                         r.Add(f.TB_SignalPath.Text = folder.TrimEnd(Path.DirectorySeparatorChar) & "\" AndAlso f.GetUserConfig("訊號位置") = f.TB_SignalPath.Text AndAlso BrilaVex.My.MySettings.Default.AddStrategy_Path = f.TB_SignalPath.Text)
                                         ' 重新讀取：訊號資料夾內的策略檔列入清單
                                         f.TB_SignalPath.Text = folder
                                         BrilaVex.My.MySettings.Default.AddStrategy_Path = folder
                                         CTTradingUi.Click(f.Btn_Strategy_ReStart)
                                         WaitWorker(f)
                                         r.Add((Table(f, "dt_SignalSetup").Rows.Find(strategy) IsNot Nothing).ToString())
                                         ' 建立群組後由掃描計時器讀檔；頻率 50 = 0.5 秒
                                         f.SetDateTableAction("選取", strategy)
                                         f.Btn_CreatGroup.Checked = True
                                         f.TB_CreateSingleGroupName.Text = "掃描群組"
                                         f.Add_GroupData()
                                         Dim scanTime = f.TrackBar_ScanTime.Value
                                         ' A trackbar value of 50 gives an interval of 500 ms and
                                         ' the label "0.5秒", so each step is 10 ms.
                                         f.TrackBar_ScanTime.Value = 50
                                         r.Add(f.Timer_Runing.Interval & " " & f.Lab_ReadSeconds.Text)
                                         f.TrackBar_ScanTime.Value = scanTime
                                         ' Invoking the non-public OnTick runs the Timer_Runing
                                         ' handler once, at once, without waiting for the
                                         ' interval.
                                         Dim tick = Sub() GetType(Windows.Forms.Timer).GetMethod("OnTick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.Timer_Runing, {EventArgs.Empty})
                                         Dim position = Function() CInt(Table(f, "dt_Strategy").Rows.Find(strategy)("當前部位")).ToString()
                                         ' The file is rewritten with position 2 and read by one
                                         ' tick, so dt_Strategy must show 2.
                                         File.WriteAllText(folder & strategy & ".txt", Line(strategy, 2))
                                         tick()
                                         r.Add(position())
                                         ' 讀取方式 ON：只讀最後一行；OFF：整檔多於一行時不採用
                                         f.Switch_UseStrategyReader.Checked = True
                                         r.Add(f.Lab_UseStrategyReader.Text & BrilaVex.My.MySettings.Default.Setup_UseStrategyReader.ToString())
                                         File.WriteAllText(folder & strategy & ".txt", Line(strategy, 2) & vbCrLf & Line(strategy, 3) & vbCrLf)
                                         tick()
                                         r.Add(position())
                                         ' With the reader off, a file of more than one line is
                                         ' not used: the 1 on its last line is ignored and the
                                         ' position stays 3.
                                         f.Switch_UseStrategyReader.Checked = False
                                         File.WriteAllText(folder & strategy & ".txt", Line(strategy, 3) & vbCrLf & Line(strategy, 1) & vbCrLf)
                                         tick()
                                         r.Add(position() & " " & f.Lab_UseStrategyReader.Text)
                                         f.SetUserConfig("訊號位置", savedPath)
                                         Return r
                                     End Function)
        Assert.Equal({"True", "True", "True", "500 0.5秒", "2", "ONTrue", "3", "3 OFF"}, result)
    End Sub

    ' 11. 訊號與群組設定：未選取、快速建立多選、重複名稱、未選群組皆被拒；選取、快速建立、建立群組、加入群組、批量選取、單筆刪除、異常訊號清單
    <Fact>
    Public Sub SignalSetup_Select_QuickCreate_CreateJoin_BatchDelete_ErrorList()
        Dim folder = NewFolder()
        Dim names = {"設定甲(TXF)", "設定乙(TXF)", "設定丙(TXF)", "設定丁(TXF)"}
        For Each s In names
            File.WriteAllText(folder & s & ".txt", Line(s, 1))
        Next
        ' This file has only three fields and is expected to be the single entry in the
        ' error-signal list.
        File.WriteAllText(folder & "設定壞.txt", "TXF,設定壞,1")
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim r As New List(Of String)
                                         Dim msg = Function() f.Btn_AddStrategyMsg.Text
                                         Dim grid = f.DataGridView_SignalSetup
                                         Dim setup = Table(f, "dt_SignalSetup")
                                         ' dt_Strategy has one column per group. A strategy
                                         ' belongs to group g when exactly one row has 策略 equal to
                                         ' s and the g column equal to g.
                                         Dim inGroup = Function(s As String, g As String) Table(f, "dt_Strategy").Columns.Contains(g) AndAlso Table(f, "dt_Strategy").Select($"策略='{s}' AND {g}='{g}'").Length = 1
                                         CTTradingUi.Click(f.Btn_StrategyPage)
                                         f.TB_SignalPath.Text = folder
                                         BrilaVex.My.MySettings.Default.AddStrategy_Path = folder
                                         CTTradingUi.Click(f.Btn_Strategy_ReStart)
                                         WaitWorker(f)
                                         ' 未選取
                                         CTTradingUi.Click(f.Btn_SignalSetup1_OK)
                                         r.Add(msg())
                                         ' 選取兩個後快速建立被拒；取消一個後快速建立
                                         CellClick(grid, 0, names(0)) : CellClick(grid, 0, names(1))
                                         r.Add(f.Lab_List_SelectQty.Text)
                                         CTTradingUi.Click(f.Btn_SignalDirectUse)
                                         ' Only the first 14 characters of the rejection are
                                         ' compared.
                                         r.Add(msg().Substring(0, 14))
                                         ' With one strategy left selected, quick create makes a
                                         ' group named after the strategy without its symbol
                                         ' suffix: "設定甲(TXF)" gives group "設定甲".
                                         CellClick(grid, 0, names(1))
                                         CTTradingUi.Click(f.Btn_SignalDirectUse)
                                         r.Add(inGroup(names(0), "設定甲").ToString())
                                         ' 以同名建立群組被拒
                                         CTTradingUi.Click(f.Btn_SignalSetup1_OK)
                                         CTTradingUi.Click(f.Btn_CreatGroup)
                                         CTTradingUi.Click(f.Btn_SignalSetup2_OK)
                                         r.Add(msg())
                                         ' 建立群組
                                         CTTradingUi.Click(f.Btn_List_SelectAll)
                                         CellClick(grid, 0, names(1))
                                         CTTradingUi.Click(f.Btn_SignalSetup1_OK)
                                         ' The suggested name is derived from the selected
                                         ' strategy before it is replaced with "組合乙".
                                         Dim suggested = f.TB_CreateSingleGroupName.Text
                                         f.TB_CreateSingleGroupName.Text = "組合乙"
                                         CTTradingUi.Click(f.Btn_CreatGroup)
                                         CTTradingUi.Click(f.Btn_SignalSetup2_OK)
                                         r.Add(suggested & " " & inGroup(names(1), "組合乙").ToString())
                                         ' 加入群組：未選群組被拒，選定後加入
                                         CTTradingUi.Click(f.Btn_List_SelectAll)
                                         CellClick(grid, 0, names(2))
                                         CTTradingUi.Click(f.Btn_SignalSetup1_OK)
                                         CTTradingUi.Click(f.Btn_JoinGroup)
                                         ' Clearing the group combo makes joining fail with the
                                         ' "no group chosen" message; choosing "組合乙" then
                                         ' succeeds.
                                         f.Cmb_StrategyGroup.SelectedIndex = -1
                                         CTTradingUi.Click(f.Btn_SignalSetup2_OK)
                                         r.Add(msg())
                                         f.Cmb_StrategyGroup.SelectedItem = "組合乙"
                                         CTTradingUi.Click(f.Btn_SignalSetup2_OK)
                                         r.Add(inGroup(names(2), "組合乙").ToString())
                                         ' 批量選取（反白的列）後單筆刪除：清單與策略檔一併移除
                                         CTTradingUi.Click(f.Btn_List_SelectAll)
                                         ' Batch select works on highlighted rows, not on
                                         ' checkboxes, so the selection is cleared and only
                                         ' names(2) and names(3) are highlighted.
                                         grid.ClearSelection()
                                         For Each row As DataGridViewRow In grid.Rows
                                             If CStr(row.Cells(4).Value) = names(2) OrElse CStr(row.Cells(4).Value) = names(3) Then row.Selected = True
                                         Next
                                         f.批量選取.PerformClick()
                                         r.Add(f.Lab_List_SelectQty.Text)
                                         ' Single delete must remove the rows of both marked
                                         ' strategies and names(3)'s file, while names(0) keeps
                                         ' its row and file.
                                         f.單筆刪除.PerformClick()
                                         r.Add((setup.Rows.Find(names(2)) Is Nothing AndAlso setup.Rows.Find(names(3)) Is Nothing AndAlso setup.Rows.Find(names(0)) IsNot Nothing AndAlso
                                                Not File.Exists(folder & names(3) & ".txt") AndAlso File.Exists(folder & names(0) & ".txt")).ToString())
                                         ' 異常訊號清單：開啟、移除策略（刪檔）、返回後按鈕隱藏
                                         f.TabControl_SignalSetup.SelectTab("訊號設定1")
                                         r.Add(f.Btn_ErrorSignalSetup1.Visible.ToString())
                                         CTTradingUi.Click(f.Btn_ErrorSignalSetup1)
                                         Dim errors = CTTradingUi.Forms.CTTradingViewErrorSignal
                                         ' One row is expected, from the malformed 設定壞.txt;
                                         ' removing it deletes that file, and after going back the
                                         ' error button is hidden.
                                         r.Add(errors.Visible.ToString() & " " & errors.DataGridView_StrategyList.Rows.Count)
                                         errors.移除策略.PerformClick()
                                         CTTradingUi.Click(errors.Btn_BackPage)
                                         r.Add((Not File.Exists(folder & "設定壞.txt") AndAlso Not errors.Visible AndAlso Not f.Btn_ErrorSignalSetup1.Visible).ToString())
                                         Return r
                                     End Function)
        Assert.Equal({"尚未選取任何策略，無法完成串接作業", "選取2個項目", "快速建立一次只能選 1 個策", "True", "群組名稱不可重複！",
                      "設定乙 True", "尚未選擇投資組合名稱，無法完成加入作業", "True", "選取2個項目", "True", "True", "True 1", "True"}, result)
    End Sub

    ' 13. 群組策略清單（恢復異常、交易中拒絕刪除、移除）、設置參數、經確認視窗刪除群組（取消不刪）、部位篩選與搜尋
    <Fact>
    Public Sub GroupLists_RestoreRemove_EditParameters_ConfirmDelete_FilterSearch()
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim r As New List(Of String)
                                         Dim strategies = {"清單甲(TXF)", "清單乙(TXF)"}
                                         For Each s In strategies
                                             ' Strategies are added straight from split field
                                             ' arrays, so no folder or file is needed.
                                             f.SetAddSignal(False, Line(s, 1).Split(","c))
                                         Next
                                         f.SetSelectField_Release()
                                         For Each s In strategies
                                             f.SetDateTableAction("選取", s)
                                         Next
                                         f.Btn_CreatGroup.Checked = True
                                         f.TB_CreateSingleGroupName.Text = "篩選群組"
                                         f.Add_GroupData()
                                         Dim st = Table(f, "dt_Strategy")
                                         Dim grid = f.DataGridView_Group_Signal
                                         ' 查看策略 → 恢復異常狀態
                                         st.Rows.Find(strategies(0))("狀態Status") = False : st.Rows.Find(strategies(0))("狀態備註") = "連續下單"
                                         ' In the group grid, column 14 opens the group's strategy
                                         ' list and column 1 holds the key.
                                         CellClick(grid, 14, "篩選群組", 1)
                                         Dim list = CTTradingUi.Forms.CTGroupStrategyList
                                         CellClick(list.DataGridView_StrategyList, 0, strategies(0))
                                         r.Add(list.Lab_List_SelectQty.Text)
                                         list.恢復異常狀態.PerformClick()
                                         r.Add(CBool(st.Rows.Find(strategies(0))("狀態Status")) & st.Rows.Find(strategies(0))("狀態備註").ToString())
                                         ' 交易進行中不可刪除；停止後移除勾選的策略
                                         Dim seen As New List(Of String)
                                         ' Btn_Start2 is checked to make trading look active.
                                         ' Deleting a strategy through column 15 must then only
                                         ' show the reminder and leave its group membership
                                         ' unchanged.
                                         f.Btn_Start2.Checked = True
                                         OnModal(Sub(m) ReadAndClose(m, seen))
                                         CellClick(list.DataGridView_StrategyList, 15, strategies(1))
                                         f.Btn_Start2.Checked = False
                                         r.Add(String.Join(",", seen) & " " & st.Rows.Find(strategies(1))("篩選群組").ToString())
                                         ' The first strategy is still checked from the earlier
                                         ' cell click, so remove clears its group column and the
                                         ' bracketed value is empty.
                                         list.移除策略.PerformClick()
                                         r.Add("[" & st.Rows.Find(strategies(0))("篩選群組").ToString() & "]")
                                         CTTradingUi.Click(list.Btn_BackPage)
                                         ' 設置參數：下單參數視窗開在該群組
                                         CellClick(grid, 15, "篩選群組", 1)
                                         r.Add(CTTradingUi.Forms.CTTradingModule2.Visible & CTTradingUi.Forms.CTTradingModule2.Lab_StrategyGroupName.Text)
                                         CTTradingUi.Forms.CTTradingModule2.Hide() : CTTradingUi.Forms.CTOpacityScreen.Hide()
                                         ' 篩選：有部位 / 無部位；搜尋群組名稱
                                         f.Btn_SignalHaveQty.Checked = False : f.Btn_SignalNotQty.Checked = False
                                         CTTradingUi.Click(f.Btn_SignalNotQty)
                                         r.Add(f.BindingSource_Group_Signal.Filter)
                                         CTTradingUi.Click(f.Btn_SignalNotQty)
                                         r.Add(If(f.BindingSource_Group_Signal.Filter, ""))
                                         f.Cmb_Search.SelectedItem = "群組"
                                         f.TB_SerachStrategy.Text = "篩選"
                                         ' KeyUp is raised through reflection so that the search
                                         ' handler runs; only "篩選群組" should match the text "篩選".
                                         GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.TB_SerachStrategy, {New KeyEventArgs(Keys.A)})
                                         r.Add(String.Join(",", f.BindingSource_Group_Signal.Cast(Of DataRowView).Select(Function(v) v("群組").ToString())))
                                         f.TB_SerachStrategy.Text = ""
                                         GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.TB_SerachStrategy, {New KeyEventArgs(Keys.Back)})
                                         ' 刪除：確認視窗，取消不刪、確定刪除
                                         Dim center = CTTradingUi.Forms.CTActionCenter
                                         ' Column 16 asks through the action center. Cancel must
                                         ' keep the group, and a second ask confirmed with OK
                                         ' removes it.
                                         CellClick(grid, 16, "篩選群組", 1)
                                         r.Add(center.TabControlExt_ActionCenter.SelectedTab.Name & center.Lab_Del_Signal.Text.Contains("篩選群組"))
                                         CTTradingUi.Click(center.Btn_Del_Signal_Cancel)
                                         r.Add((Table(f, "dt_Group_Signal").Rows.Find("篩選群組") IsNot Nothing).ToString())
                                         CellClick(grid, 16, "篩選群組", 1)
                                         CTTradingUi.Click(center.Btn_Del_Signal_OK)
                                         r.Add((Table(f, "dt_Group_Signal").Rows.Find("篩選群組") Is Nothing).ToString())
                                         Return r
                                     End Function)
        Assert.Equal({"選取1個項目", "True", "提醒|請先關閉交易開關。 篩選群組", "[]", "True篩選群組", "訊號=0", "", "篩選群組", "刪除訊號True", "True", "True"}, result)
    End Sub

    ' 18. 日誌日期：過去日期讀該日存檔、無檔為空、今天回到即時日誌；日誌上傳確認視窗帶所選日期，不上傳時轉到問題回報
    <Fact>
    Public Sub LogDate_ShowsSavedDay_AndUploadAsksWithThatDate()
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim r As New List(Of String)
                                         Dim past = Date.Today.AddDays(-1)
                                         ' Clone copies only the schema of the log table, so the
                                         ' saved file holds just the one row added here.
                                         Dim saved = Table(f, "dt_Log").Clone()
                                         f.Log_Add("系統", "今日即時日誌")
                                         Dim row = saved.NewRow()
                                         ' String columns are set to empty text so that none stays
                                         ' DBNull; columns of other types are left as they are.
                                         For Each c As DataColumn In saved.Columns
                                             If c.DataType Is GetType(String) Then row(c) = ""
                                         Next
                                         row("類別") = "【系統】" : row("訊息") = "昨日存檔日誌"
                                         saved.Rows.Add(row)
                                         Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Log"))
                                         ' The saved log is named by date as yyyyMMdd under Log
                                         ' beside the executable, and the schema is written too so
                                         ' the file reads back with its column types.
                                         saved.WriteXml(Path.Combine(Application.StartupPath, "Log", past.ToString("yyyyMMdd")), XmlWriteMode.WriteSchema)
                                         CTTradingUi.Click(f.Btn_LogPage)
                                         Dim shown = Function() String.Join(",", CType(f.DataGridView_Log.DataSource, BindingSource).Cast(Of DataRowView).Select(Function(v) v("訊息").ToString()))
                                         ' Changing the picker value loads that day's saved file.
                                         ' Four hundred days back there is no file, so the grid
                                         ' must be empty.
                                         f.DateTimePicker_Log.Value = past
                                         r.Add(shown())
                                         f.DateTimePicker_Log.Value = past.AddDays(-400)
                                         r.Add("[" & shown() & "]")
                                         f.DateTimePicker_Log.Value = past
                                         CTTradingUi.Click(f.Btn_LogUpload)
                                         Dim center = CTTradingUi.Forms.CTActionCenter
                                         ' The upload prompt must show the selected date as
                                         ' yyyy/MM/dd.
                                         r.Add(center.TabControlExt_ActionCenter.SelectedTab.Name & center.Lab_Log_Upload.Text.Contains(past.ToString("yyyy/MM/dd")))
                                         CTTradingUi.Click(center.Btn_Log_Upload_Cancel)
                                         ' Cancelling the upload switches to the problem-report
                                         ' tab, and the non-public UploadStatus field then reads
                                         ' False.
                                         r.Add(center.TabControlExt_ActionCenter.SelectedTab.Name & GetType(CTActionCenter).GetField("UploadStatus", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(center).ToString())
                                         CTTradingUi.Click(center.Btn_Log_ProblemUpload_Cancel)
                                         f.DateTimePicker_Log.Value = Date.Today
                                         ' Going back to today must rebind the grid to
                                         ' BindingSource_Log, which still holds the live message,
                                         ' and the action center must be closed.
                                         r.Add((f.DataGridView_Log.DataSource Is f.BindingSource_Log) & "," & shown().Contains("今日即時日誌") & "," & Not center.Visible)
                                         Return r
                                     End Function)
        Assert.Equal({"昨日存檔日誌", "[]", "日誌上傳True", "問題回報False", "True,True,True"}, result)
    End Sub

    ' 19. 下單設定：群組的「設」開啟下單設定，四個分頁按鈕各自開啟自己的分頁；按鈕是其位置上最上層的控制項（可點到），標記在所按的按鈕上方
    <Fact>
    Public Sub OrderSetup_TabButtons_OpenTheirTabs()
        Dim result = CTTradingUi.Run(Function(f)
                                         f.SetAddSignal(False, Line("分頁甲(TXF)", 1).Split(","c))
                                         f.SetSelectField_Release()
                                         f.SetDateTableAction("選取", "分頁甲(TXF)")
                                         f.Btn_CreatGroup.Checked = True
                                         f.TB_CreateSingleGroupName.Text = "分頁群組"
                                         f.Add_GroupData()
                                         CellClick(f.DataGridView_Group_Signal, 15, "分頁群組", 1)
                                         Dim m = CTTradingUi.Forms.CTTradingModule2
                                         Dim r As New List(Of String)
                                         ' Each of the four buttons must select its own tab by
                                         ' name.
                                         For Each b In {m.Btn_OrderSetup_Qty, m.Btn_OrderSetup_Type, m.Btn_OrderSetup_Settlement, m.Btn_OrderSetup_Symb}
                                             CTTradingUi.Click(b)
                                             Dim marker = m.CircleBtn_OrderSetup.Bounds
                                             ' GetChildAtPoint at the button's centre must return
                                             ' the button itself, so no other control covers it.
                                             ' The marker must also sit above the button and
                                             ' within its left and right edges.
                                             r.Add(m.TabControl_OrderSetup.SelectedTab.Name & " " & (m.GetChildAtPoint(New Drawing.Point(b.Left + b.Width \ 2, b.Top + b.Height \ 2)) Is b) &
                                                   (m.ClientRectangle.Contains(b.Bounds) AndAlso marker.Top < b.Top AndAlso marker.Left > b.Left AndAlso marker.Right < b.Right))
                                         Next
                                         m.Hide() : CTTradingUi.Forms.CTOpacityScreen.Hide()
                                         Return r
                                     End Function)
        Assert.Equal({"下單口數設定 TrueTrue", "下單方式設定 TrueTrue", "下單換倉設定 TrueTrue", "下單商品設定 TrueTrue"}, result)
    End Sub

    ' 28. 診斷與 OP 跟訊開關（關閉時回到帳戶明細）、評分固定值、說明視窗
    <Fact>
    Public Sub Switches_Rating_HelpDialogs()
        ' seen is declared outside Run because it is asserted after Run returns.
        Dim seen As New List(Of String)
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim r As New List(Of String)
                                         CTTradingUi.Click(f.Btn_HomePage)
                                         ' Each switch is unchecked first and then clicked, so
                                         ' every click turns it on.
                                         For Each sw In {f.Switch_Diagnosis, f.Switch_OPCopyTrading}
                                             sw.Checked = False
                                             CTTradingUi.Click(sw)
                                         Next
                                         r.Add(f.Lab_Diagnosis.Text & BrilaVex.My.MySettings.Default.Setup_Diagnosis_Switch & f.Lab_OPCopyTrading.Text & BrilaVex.My.MySettings.Default.Switch_OPCopyTradingSwitch & f.Btn_Account_OP.Visible & f.ComboBox_OpMultiple.Enabled)
                                         ' Opening the OP account tab first means the later
                                         ' switch-off can be seen sending the view back to "帳戶明細".
                                         CTTradingUi.Click(f.Btn_Account_OP)
                                         For Each sw In {f.Switch_Diagnosis, f.Switch_OPCopyTrading}
                                             CTTradingUi.Click(sw)
                                         Next
                                         r.Add(f.Lab_Diagnosis.Text & BrilaVex.My.MySettings.Default.Setup_Diagnosis_Switch & f.Lab_OPCopyTrading.Text & BrilaVex.My.MySettings.Default.Switch_OPCopyTradingSwitch & f.Btn_Account_OP.Visible & f.ComboBox_OpMultiple.Enabled & f.TabControl_Accont.SelectedTab.Name)
                                         For Each star In {f.RatingStar_Backup, f.RatingStar_Ring, f.RatingStar_Service}
                                             ' Each star is set to 2 and then clicked; the
                                             ' expected values 4, 1 and 5 are fixed per star and
                                             ' do not depend on that 2.
                                             star.Value = 2
                                             CTTradingUi.Click(star)
                                             r.Add(star.Value.ToString())
                                         Next
                                         ' 說明視窗：主視窗的訊息框出現後讀取並關閉
                                         For Each help In {f.Guna2ImageButton27, f.Guna2ImageButton23, f.Guna2ImageButton14, f.Guna2ImageButton28, f.Guna2ImageButton29}
                                             ' A new handler is armed before each click because
                                             ' the help message box blocks the click until the
                                             ' handler closes it.
                                             OnModal(Sub(m) ReadAndClose(m, seen))
                                             CTTradingUi.Click(help)
                                         Next
                                         Return r
                                     End Function)
        Assert.Equal({"ONTrueONTrueTrueTrue", "OFFFalseOFFFalseFalseFalse帳戶明細", "4", "1", "5"}, result)
        Assert.Equal(5, seen.Count)
        ' All five help boxes must have the title "説明" and a body starting with the same marker.
        Assert.All(seen, Sub(s) Assert.StartsWith("説明|📌", s))
    End Sub
End Class

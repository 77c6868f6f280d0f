Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports BrilaVex
Imports Xunit

''' <summary>
''' CTTrading 登入後的工作（交易開關、快訊、群組清單、帳戶卡片、換倉、連續下單、定時維護），
''' 經由主視窗自己的按鈕、計時器與方法執行。UI 執行緒與登入流程見 ProgramUi.vb 的 CTTradingUi。
''' </summary>
<Collection("CTTrading")>
Public Class CTTradingJobsTests

    ''' <summary>
    ''' Casts whatever CTTradingUi.Field returns for the named member of the form to a DataTable, so
    ''' the tests can read and edit the form's tables directly.
    ''' </summary>
    Private Shared Function Table(f As CTTrading, name As String) As DataTable
        Return CType(CTTradingUi.Field(f, name), DataTable)
    End Function

    Private Shared Function Logged(f As CTTrading, text As String) As Boolean
        ' Select() with no filter returns every row of dt_Log, so this is True when any message
        ' contains text as a plain substring.
        Return Table(f, "dt_Log").Select().Any(Function(r) r("訊息").ToString().Contains(text))
    End Function

    ' 新群組（CTTradingUi.AddGroup），設定合約並建立帳戶卡片
    Private Shared Function NewGroup(f As CTTrading, groupName As String, code As String) As DataRow
        ' After CTTradingUi.AddGroup the row is fetched by primary key, so if the group was not
        ' added g is Nothing and the next line throws.
        CTTradingUi.AddGroup(f, groupName)
        ' 下單參數設定的合約（本月），並建立其帳戶卡片
        Dim g = Table(f, "dt_Group_Signal").Rows.Find(groupName)
        ' The month and code are set before Add_Acc_List so that the card and the dt_Acc_List row
        ' are built for this code; later steps find both by g("代碼").
        g("合約月份") = "202401" : g("代碼") = code
        f.Add_Acc_List(g, False)
        Return g
    End Function

    ' 9. 交易開關：開啟經免責聲明確認，計時器啟動並記住狀態；關閉時記住關閉；系統匣圖示
    <Fact>
    Public Sub TradingSwitch_OpensAfterDisclaimer_AndCloses()
        ' Each check is collected into one Boolean array, so a single Assert reports all seven at
        ' once and a failing step does not hide the rest.
        Dim result = CTTradingUi.Run(Function(f)
                                         CTTradingUi.Click(f.Btn_Start2)
                                         ' Pumps messages so that the action center is shown
                                         ' before its visibility and selected tab are read.
                                         Application.DoEvents()
                                         ' The click has to stop at the disclaimer tab while
                                         ' Btn_Start2 is still unchecked; trading only opens once
                                         ' the dialog is confirmed.
                                         Dim asked = CTTradingUi.Forms.CTActionCenter.Visible AndAlso CTTradingUi.Forms.CTActionCenter.TabControlExt_ActionCenter.SelectedTab.Name = "免責聲明" AndAlso Not f.Btn_Start2.Checked
                                         CTTradingUi.Click(CTTradingUi.Forms.CTActionCenter.Btn_TradSwitch_OK)
                                         ' These values are captured now because the second click
                                         ' on Btn_Start2 switches the same text, timer and config
                                         ' entry off again.
                                         Dim opened = {f.Btn_Start2.Text = "交易進行中", f.Timer_Runing.Enabled, f.GetUserConfig("交易開關") = "True"}
                                         CTTradingUi.Click(f.Btn_Start2)
                                         Return {asked, opened(0), opened(1), opened(2), f.Btn_Start2.Text = "已停止交易", f.GetUserConfig("交易開關") = "False",
                                                 f.NotifyIcon1.Visible AndAlso NotifyManager.TrayIcon Is f.NotifyIcon1}
                                     End Function)
        Assert.Equal({True, True, True, True, True, True, True}, result)
    End Sub

    ' 12. 新增快訊：策略檔寫入訊號資料夾；WebHook URL 複製到剪貼簿
    <Fact>
    Public Sub TVSignal_CreateWritesStrategyFile_AndWebhookIsCopied()
        ' A GUID makes the folder unique to each run, so a file left by an earlier run cannot
        ' satisfy the existence check; a trailing separator is added to the path that goes into
        ' the setting.
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexTV-" & Guid.NewGuid().ToString("N"))).FullName & Path.DirectorySeparatorChar
        CTTradingUi.Run(Function(f)
                            ' The setting is changed before the create button is pressed, so the
                            ' strategy file is written into the temporary folder.
                            BrilaVex.My.MySettings.Default.AddStrategy_Path = folder
                            CTTradingUi.Click(f.Btn_AddTVSignal)
                            f.Tb_StName.Text = "快訊A"
                            f.Tb_StSymb.Text = "TXF"
                            f.UpDown_OrderQty.Value = 2
                            CTTradingUi.Click(f.Btn_CreateTVsignal)
                            Return True
                        End Function, 500)
        ' The file is named from the strategy name followed by the symbol in parentheses: "快訊A"
        ' and "TXF" give "快訊A(TXF).txt".
        Dim file = Path.Combine(folder, "快訊A(TXF).txt")
        Assert.True(IO.File.Exists(file))
        ' Only the last line is parsed; fields 0, 1 and 4 must hold the symbol, the full strategy
        ' name and the quantity set on UpDown_OrderQty (2).
        Dim fields = IO.File.ReadAllLines(file).Last().Split(","c)
        Assert.Equal({"TXF", "快訊A(TXF)", "2"}, {fields(0), fields(1), fields(4)})
        ' This second Run reads the form state left by the first: the name box cleared and the
        ' home tab moved to "策略".
        Dim after = CTTradingUi.Run(Function(f)
                                        Dim cleared = f.Tb_StName.Text = "" AndAlso f.TabControl_Home.SelectedTab.Name = "策略"
                                        ' The server setting is chosen before the copy, and the
                                        ' clipboard must then hold the webhook address for that
                                        ' server.
                                        BrilaVex.My.MySettings.Default.tradingview_server = "sv1"
                                        CTTradingUi.Click(f.Btn_CopyWebHookRRL)
                                        Return {cleared.ToString(), Clipboard.GetText()}
                                    End Function)
        Assert.Equal({"True", "https://relay1.example/webhook"}, after)
    End Sub

    ' 13. 群組清單：模擬切換、查看群組策略、欄位顯示
    <Fact>
    Public Sub GroupList_SimulationToggle_StrategyList_ColumnVisibility()
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim g = NewGroup(f, "清單群組", "TXFA4")
                                         Dim grid = f.DataGridView_Group_Signal
                                         ' Column 1 of the group grid holds the group name; First
                                         ' throws if no row matches.
                                         Dim rowIndex = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(1).Value.ToString() = "清單群組").Index
                                         Dim before = CBool(g("模擬Check"))
                                         ' OnCellContentClick is non-public, so it is called
                                         ' through reflection to raise CellContentClick the way a
                                         ' real click on the cell content does.
                                         Dim raise = GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                         ' Column 12 is the simulation toggle. The result is
                                         ' compared with the value read before the click, so the
                                         ' check passes whatever the starting state is.
                                         raise.Invoke(grid, {New DataGridViewCellEventArgs(12, rowIndex)})
                                         Dim toggled = CBool(g("模擬Check")) <> before
                                         ' Column 14 opens the group strategy list, whose label
                                         ' must name the group.
                                         raise.Invoke(grid, {New DataGridViewCellEventArgs(14, rowIndex)})
                                         Dim listShown = CTTradingUi.Forms.CTGroupStrategyList.Visible AndAlso CTTradingUi.Forms.CTGroupStrategyList.Label_GroupInfo.Text.Contains("清單群組")
                                         ' Hidden again so that later tests in the shared
                                         ' "CTTrading" collection start without the list window
                                         ' open.
                                         CTTradingUi.Forms.CTGroupStrategyList.Hide()
                                         Return {toggled, listShown}
                                     End Function)
        Assert.Equal({True, True}, result)
    End Sub

    ' 14. 帳戶卡片：補單 / 清倉 經確認視窗送往路由；略過券商 API 時不送單
    <Fact>
    Public Sub AccountCard_FillAndCloseOut_GoThroughConfirm_SkipApiSendsNothing()
        Dim result = CTTradingUi.Run(Function(f)
                                         f.Timer_UpdateAccQty.Stop() ' a pending holdings refresh (roll-over test) would reset 庫存 inside the dialog
                                         Dim g = NewGroup(f, "卡片群組", "MXFA4")
                                         ' dt_Acc_List is keyed by contract code, the same value
                                         ' NewGroup wrote into the group row.
                                         Dim acc = Table(f, "dt_Acc_List").Rows.Find(g("代碼"))
                                         ' Signal and holdings are set to different values so that
                                         ' both card actions reach the order step, where skip-API
                                         ' mode logs instead of sending.
                                         acc("訊號") = 2 : acc("庫存") = 1
                                         ' Skip mode stays on only for this test and is switched
                                         ' back off before returning.
                                         CTTradingUi.Forms.CTLogin.CheckBox_SkipAPI.Checked = True
                                         ' Find searches all nested controls; the fill card is
                                         ' named "AccReOrder_" plus the contract code.
                                         Dim card = f.FlowLayoutPanel_Account_List.Controls.Find("AccReOrder_" & g("代碼"), True).First()
                                         CTTradingUi.Click(card)
                                         Dim center = CTTradingUi.Forms.CTActionCenter
                                         Dim asked = center.TabControlExt_ActionCenter.SelectedTab.Name
                                         CTTradingUi.Click(center.Btn_OrderSync_OK)
                                         ' The count is re-read on each call. The fill may log one
                                         ' or more lines, while the close-out must add exactly one
                                         ' more.
                                         Dim skips = Function() Table(f, "dt_Log").Select().Count(Function(r) r("訊息").ToString().Contains("略過劵商API模式，不送委託單"))
                                         Dim filled = skips()
                                         CTTradingUi.Click(f.FlowLayoutPanel_Account_List.Controls.Find("AccCloseOrder_" & g("代碼"), True).First())
                                         Dim askedClose = center.TabControlExt_ActionCenter.SelectedTab.Name
                                         CTTradingUi.Click(center.Btn_OrderClose_OK)
                                         CTTradingUi.Forms.CTLogin.CheckBox_SkipAPI.Checked = False
                                         Return {asked, (filled >= 1).ToString(), askedClose, (skips() = filled + 1).ToString()}
                                     End Function)
        Assert.Equal({"同步補單", "True", "同步清倉", "True"}, result)
    End Sub

    ' 16. 換倉：到期的群組切換到次月代碼並記錄換倉通知
    <Fact>
    Public Sub Rollover_DueGroup_SwitchesToNextContract()
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim g = NewGroup(f, "換倉群組", "TMFA4")
                                         ' With yesterday as the rollover date, the group is
                                         ' already due whatever the time of day.
                                         g("換倉日期") = Date.Today.AddDays(-1)
                                         g("換倉時間") = "13:30"
                                         g("次月合約") = "202402"
                                         g("次月代碼") = "TMFB4"
                                         g("市價轉倉Boolean") = False
                                         Dim old = g("代碼").ToString()
                                         ' The rollover routine is called directly instead of
                                         ' waiting for a timer to run it.
                                         f.SetChangeSettlementNew2()
                                         ' Expected results: the group code replaced by the
                                         ' next-month code, a notice logged with the old code, and
                                         ' a new dt_Acc_List row keyed by "TMFB4".
                                         Return {old, g("代碼").ToString(), Logged(f, "【換倉通知】換倉群組 - TMFA4").ToString(), (Table(f, "dt_Acc_List").Rows.Find("TMFB4") IsNot Nothing).ToString()}
                                     End Function)
        Assert.Equal({"TMFA4", "TMFB4", "True", "True"}, result)
    End Sub

    ' 20. 連續下單上限：筆數內連續更新的策略被停用；筆數 1 被拒絕
    <Fact>
    Public Sub ContinuousLimit_StopsStrategy_AndRefusesCountOfOne()
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim g = NewGroup(f, "連續群組", "TXFA4")
                                         Dim strategy = "連續群組策略(TXF)"
                                         ' OnKeyUp is non-public. Raising it through reflection
                                         ' runs the text box handler that takes in the new count,
                                         ' which setting Text alone does not do.
                                         Dim keyUp = GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                         ' The switch is turned off while the count is changed and
                                         ' on again afterwards, so the new count of 3 takes effect
                                         ' when it is enabled.
                                         f.Switch_ContinuousSwitch.Checked = False
                                         f.TB_Continuous.Text = "3"
                                         keyUp.Invoke(f.TB_Continuous, {New KeyEventArgs(Keys.D3)})
                                         f.Switch_ContinuousSwitch.Checked = True
                                         ' Three updates of one strategy reach the limit of 3, so
                                         ' the strategy should be disabled with the remark "連續下單".
                                         For i = 1 To 3
                                             f.SetContinuous(strategy)
                                         Next
                                         Dim s = Table(f, "dt_Strategy").Rows.Find(strategy)
                                         ' The state is captured here because the second half of
                                         ' the test changes the settings again.
                                         Dim stopped = {CBool(s("狀態Status")).ToString(), s("狀態備註").ToString()}
                                         f.Switch_ContinuousSwitch.Checked = False
                                         ' A count of 1 must be refused: after enabling with it,
                                         ' the switch has to end up unchecked again.
                                         f.TB_Continuous.Text = "1"
                                         f.Switch_ContinuousSwitch.Checked = True
                                         ' A few message pumps let any work the switch handler
                                         ' posted finish before the switch state is read.
                                         For i = 1 To 5 : Application.DoEvents() : Next
                                         Return {stopped(0), stopped(1), f.Switch_ContinuousSwitch.Checked.ToString()}
                                     End Function)
        Assert.Equal({"False", "連續下單", "False"}, result)
    End Sub

    ' 25. 定時維護：到期前 7 天內顯示期限；使用權過期時登出回登入畫面
    <Fact>
    Public Sub Housekeeping_ShowsDueDay_AndExpiredLicenceLogsOut()
        ' Finally re-runs the login-success path because the expired licence below logs the user
        ' out. That keeps the shared window usable for the other tests, even if the assertion
        ' fails.
        Try
            Dim result = CTTradingUi.Run(Function(f)
                                             ' Three days ahead falls inside the 7-day window, so
                                             ' the due-day button should become visible.
                                             BrilaVex.My.MySettings.Default.Licens_Dueday = Date.Today.AddDays(3).ToString("yyyy/MM/dd")
                                             ' An interval of 1 ms makes the housekeeping tick
                                             ' fire almost at once. The loop below waits until the
                                             ' tick has put the interval back to 60000, or until 5
                                             ' seconds have passed.
                                             f.Timer_ClearMemory.Interval = 1
                                             f.Timer_ClearMemory.Start()
                                             Dim deadline = Date.Now.AddSeconds(5)
                                             Do Until f.Timer_ClearMemory.Interval = 60000 OrElse Date.Now > deadline
                                                 Application.DoEvents()
                                             Loop
                                             Dim soon = f.Btn_ShowDueday.Visible
                                             ' Yesterday's date makes the licence expired; the
                                             ' timer is still running, so only the interval needs
                                             ' to be shortened again.
                                             BrilaVex.My.MySettings.Default.Licens_Dueday = Date.Today.AddDays(-1).ToString("yyyy/MM/dd")
                                             f.Timer_ClearMemory.Interval = 1
                                             deadline = Date.Now.AddSeconds(5)
                                             Do Until f.Timer_ClearMemory.Interval = 60000 OrElse Date.Now > deadline
                                                 Application.DoEvents()
                                             Loop
                                             ' Logged out means a log line about the expired
                                             ' licence, the main window hidden, and the login
                                             ' window shown.
                                             Return {soon, Logged(f, "使用權限已過期"), Not f.Visible, CTTradingUi.Forms.CTLogin.Visible}
                                         End Function)
            Assert.Equal({True, True, True, True}, result)
        Finally
            ' 再走一次驗證成功後的流程（期限回到主機給的 30 天）
            CTTradingUi.OnUi(Sub() CTTradingUi.Forms.CTLogin.LoginSuccess_EXE())
        End Try
    End Sub

    ' 26. 暱稱：清空後按 Enter，按鈕回到「暱稱」，系統匣提示不再帶舊暱稱
    <Fact>
    Public Sub Nickname_ClearedWithEnter_ResetsButtonAndTrayTip()
        Dim result = CTTradingUi.Run(Function(f)
                                         ' The old nickname is stored and applied first, so the
                                         ' button text and tray tip both start out carrying it.
                                         f.SetUserConfig("系統暱稱", "舊暱稱")
                                         f.ApplyNickname()
                                         CTTradingUi.Click(f.Btn_NickName)
                                         f.Txt_NickName.Text = ""
                                         ' OnKeyDown is looked up on the text box's runtime type
                                         ' and raised with Enter, which commits the empty
                                         ' nickname.
                                         f.Txt_NickName.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.Txt_NickName, {New KeyEventArgs(Keys.Enter)})
                                         Return {f.GetUserConfig("系統暱稱"), f.Btn_NickName.Text, f.NotifyIcon1.Text.Contains("舊暱稱").ToString()}
                                     End Function)
        Assert.Equal({"", "暱稱", "False"}, result)
    End Sub

    ' 日誌搜尋：關鍵字含 *（例如口數 2*3），按下類別按鈕後只列出含這段文字的訊息
    <Fact>
    Public Sub LogSearch_KeywordWithAsterisk_FiltersCategory()
        Dim result = CTTradingUi.Run(Function(f)
                                         ' "*" is a wildcard in DataView LIKE patterns, so this
                                         ' checks that the search matches the literal text "2*3".
                                         ' Exactly one message may remain in the result.
                                         f.Log_Add("系統", "搜尋測試 口數 2*3 已更新")
                                         f.TB_SerachStrategy.Text = "2*3"
                                         ' The search box is cleared and the All button pressed in
                                         ' Finally, so later tests see the full log whatever
                                         ' happens here.
                                         Try
                                             CTTradingUi.Click(f.Btn_Log_System)
                                             ' Enumerating BindingSource_Log yields only the rows
                                             ' that pass its current filter.
                                             Return f.BindingSource_Log.Cast(Of DataRowView)().Select(Function(r) r("訊息").ToString()).ToArray()
                                         Finally
                                             f.TB_SerachStrategy.Text = ""
                                             CTTradingUi.Click(f.Btn_Log_ALL)
                                         End Try
                                     End Function)
        Assert.Equal({"搜尋測試 口數 2*3 已更新"}, result)
    End Sub
End Class

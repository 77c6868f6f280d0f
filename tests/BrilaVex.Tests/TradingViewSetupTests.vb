Imports System.IO
Imports System.Net.Http
Imports System.Threading
Imports System.Windows.Forms
Imports BrilaVex
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>
''' TradingView 設定視窗（快訊訊息產生器、快訊說明）經中繼替身移動策略；新增快訊後的口數、TV同步後的策略檔；
''' 淨值報表的勝率；異常訊號清單的欄位。都從主視窗自己的按鈕執行（UI 執行緒見 ProgramUi.vb）。
''' </summary>
<Collection("CTTrading")>
Public Class TradingViewSetupTests

    ''' <summary>
    ''' The trailing separator is needed because callers append file names straight onto the folder,
    ''' as in folder &amp; name &amp; "(TXF).txt".
    ''' </summary>
    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexTvSetup-" & Guid.NewGuid().ToString("N"))).FullName & Path.DirectorySeparatorChar
    End Function

    Private Shared Function Table(f As CTTrading, name As String) As DataTable
        ' The cast throws if the named member does not hold a DataTable.
        Return CType(CTTradingUi.Field(f, name), DataTable)
    End Function

    ' 新增快訊頁建立訊號（最大口數 3），再以「重新讀取」讀入訊號清單
    Private Shared Sub CreateTvSignal(f As CTTrading, folder As String, name As String)
        ' The saved setting and the text box both point at the temp folder, so the new signal file
        ' is written there.
        BrilaVex.My.MySettings.Default.AddStrategy_Path = folder
        CTTradingUi.Click(f.Btn_StrategyPage)
        f.TB_SignalPath.Text = folder
        CTTradingUi.Click(f.Btn_AddTVSignal)
        f.Tb_StName.Text = name
        f.Tb_StSymb.Text = "TXF"
        f.UpDown_OrderQty.Value = 2
        f.UpDown_OrderMax.Value = 3
        CTTradingUi.Click(f.Btn_CreateTVsignal)
        ' About 200 ms of pumping (20 × 10 ms) lets the creation's queued UI work finish before
        ' the reload. The caller runs on the UI thread, so nothing else pumps messages.
        For i = 1 To 20 : Application.DoEvents() : Thread.Sleep(10) : Next
        ReStartSignals(f)
    End Sub

    ' 重新讀取訊號資料夾：讀取中（剛啟動的主視窗仍在讀）按下會被略過，所以等讀取結束再按，並等這次讀完
    Private Shared Sub ReStartSignals(f As CTTrading)
        ' Each wait is capped at 10 seconds. On timeout the method carries on instead of failing.
        Dim deadline = Date.Now.AddSeconds(10)
        Do While f.BackgroundWorker1.IsBusy AndAlso Date.Now < deadline : Application.DoEvents() : Thread.Sleep(10) : Loop
        CTTradingUi.Click(f.Btn_Strategy_ReStart)
        deadline = Date.Now.AddSeconds(10)
        ' A post-test loop pumps at least once after the click, so the read can start before
        ' IsBusy is checked. A pre-test loop could see IsBusy False too early and return at once.
        Do
            Application.DoEvents() : Thread.Sleep(10)
        Loop While f.BackgroundWorker1.IsBusy AndAlso Date.Now < deadline
        ' These extra passes let completion work posted at the end of the read run.
        For i = 1 To 10 : Application.DoEvents() : Next
    End Sub

    ' 淨值報表回到登入時的測試資料（TV同步確定時程式會重置報表），再走程式讀淨值檔的流程
    Private Shared Sub RestoreReport(f As CTTrading)
        ' Overwrite is True, so the program's DB copy is replaced by the TestData copy next to the
        ' test assembly.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", "UserAccReport"), Path.Combine(Application.StartupPath, "DB", "UserAccReport"), True)
        f.CreateAccReportTable()
    End Sub

    Private Shared Sub CellClick(grid As DataGridView, column As Integer, key As String)
        ' Cell 4 holds the signal key. First throws if no row matches, which fails the test.
        Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(4).Value) = key)
        ' OnCellContentClick is protected, so reflection calls it to raise CellContentClick as a
        ' user's click on that cell would.
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(column, row.Index)})
    End Sub

    ' 1、7. 設定 → TradingView：選TV訊號，複製 Webhook URL 與測試訊息；把訊息貼到該網址（中繼）後策略部位移動；說明頁有內容
    <Fact>
    Public Sub TradingViewWindow_CopiedMessage_MovesStrategyThroughRelay()
        Dim folder = NewFolder()
        ' The random suffix (1000–9999) keeps this signal apart from signals other tests create in
        ' the shared program.
        Dim name = "TV" & New Random().Next(1000, 9999)
        Dim copied = CTTradingUi.Run(Function(f)
                                         CreateTvSignal(f, folder, name)
                                         ' The quantity is set to 3 after creation. The asserts
                                         ' then expect Qty 3 in the message, while the trailing
                                         ' CtMsg field comes from the signal's stored maximum.
                                         f.UpDown_OrderQty.Value = 3
                                         CTTradingUi.Click(f.Btn_Setup_tradingview)
                                         Dim view = CTTradingUi.Forms.CTTradingView
                                         ' "name(TXF)" is the same key used for the dt_SignalSetup
                                         ' row and the strategy file name.
                                         view.Cmb_TVSignal.SelectedItem = name & "(TXF)"
                                         ' Both copy buttons write into TB_tradingviewMsg, so each
                                         ' value is read right after its own click. The clipboard
                                         ' keeps the last copy, the test message, which copied(3)
                                         ' checks.
                                         CTTradingUi.Click(view.Btn_CopyWebHook)
                                         Dim url = view.TB_tradingviewMsg.Text
                                         CTTradingUi.Click(view.Btn_CopyTestMsg)
                                         Dim msg = view.TB_tradingviewMsg.Text
                                         CTTradingUi.Click(view.Btn_tradingview_info)
                                         ' The result joins the selected tab's name with whether
                                         ' the help text mentions "Webhook URL", so the expected
                                         ' value is "快訊說明 True".
                                         Dim help = view.TabControlExt_TradingView.SelectedTab.Name & " " & view.TB_tradingviewInfo.Text.Contains("Webhook URL")
                                         CTTradingUi.Click(view.Btn_Close)
                                         Return {url, msg, help, Clipboard.GetText()}
                                     End Function)
        Assert.Equal("https://relay1.example/webhook", copied(0))
        Assert.Equal(copied(1), copied(3))
        Assert.Equal("快訊說明 True", copied(2))
        Dim message = JObject.Parse(copied(1))
        Assert.Equal("3", message.Value(Of String)("Qty"))
        Assert.StartsWith("test@example.com|" & name & "|TXF|", message.Value(Of String)("CtMsg"))
        Assert.EndsWith("|3", message.Value(Of String)("CtMsg"))   ' 訊號自己的最大口數，不是重設後的新增欄位

        ' This waits up to 20 s for the program's WebSocket. A timeout ends the loop quietly and
        ' leaves the relay assertion to fail.
        Dim deadline = Date.UtcNow.AddSeconds(20)
        Do Until CTTradingUi.Run(Function(f) f.GetWebSocketStatus()) OrElse Date.UtcNow > deadline
            Thread.Sleep(200)
        Loop
        Using http As New HttpClient()
            ' The message is posted as JSON to the copied URL, blocking on .Result. The relay's
            ' reply must report at least one delivery.
            Dim posted = JObject.Parse(http.PostAsync(copied(0), New StringContent(copied(1), Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result)
            Assert.True(posted.Value(Of Integer)("delivered") >= 1, posted.ToString())
        End Using
        Dim moved = False
        deadline = Date.UtcNow.AddSeconds(15)
        Do Until moved OrElse Date.UtcNow > deadline
            Thread.Sleep(200)
            ' Rows.Find needs a primary key on dt_SignalSetup. The loop polls every 200 ms, for up
            ' to 15 s, until 當前部位 reads "3".
            moved = CTTradingUi.Run(Function(f) Table(f, "dt_SignalSetup").Rows.Find(name & "(TXF)")("當前部位").ToString() = "3")
        Loop
        Assert.True(moved, "貼上的快訊訊息沒有移動策略")
    End Sub

    ' 5. 新增快訊後口數回到 1，策略檔的時間是 24 小時制的現在；TV同步後策略檔仍讀得到（讀取器關閉時整檔讀作一筆）
    <Fact>
    Public Sub TVSignal_QtyResetsToOne_AndFileReadsAfterSync()
        Dim folder = NewFolder()
        Dim name = "同步" & New Random().Next(1000, 9999)
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim r As New List(Of String)
                                         ' The reader is switched off before the signal is
                                         ' created, so the read after sync takes the whole file as
                                         ' one record.
                                         f.Switch_UseStrategyReader.Checked = False
                                         CreateTvSignal(f, folder, name)
                                         r.Add(f.UpDown_OrderQty.Value.ToString())
                                         ' The third comma field is the write time, parsed with a
                                         ' 24-hour pattern. A 12-hour afternoon time would be 12
                                         ' hours off and fail the one-minute check.
                                         Dim written = Date.ParseExact(File.ReadAllText(folder & name & "(TXF).txt").Split(","c)(2), "yyyy/MM/dd HH:mm:ss.fff", Nothing)
                                         r.Add((Math.Abs((Date.Now - written).TotalMinutes) < 1).ToString())
                                         ' 建立群組（同步更新群組中的策略）
                                         Dim grid = f.DataGridView_SignalSetup
                                         CellClick(grid, 0, name & "(TXF)")
                                         CTTradingUi.Click(f.Btn_SignalSetup1_OK)
                                         ' Substring(2) drops the two-character prefix 同步, so the
                                         ' group is named after the four-digit suffix.
                                         f.TB_CreateSingleGroupName.Text = "同步組" & name.Substring(2)
                                         CTTradingUi.Click(f.Btn_CreatGroup)
                                         CTTradingUi.Click(f.Btn_SignalSetup2_OK)
                                         CTTradingUi.Click(f.Btn_SignalSetup_Leave)
                                         ' 勾選訊號 → TV訊號同步 → 口數 3 → 確定
                                         CellClick(grid, 0, name & "(TXF)")
                                         f.TV訊號同步.PerformClick()
                                         CTTradingUi.Forms.CTActionCenter.NumericUpDown_CustomQty.Value = 3
                                         CTTradingUi.Click(CTTradingUi.Forms.CTActionCenter.Btn_TV_Sync_OK)
                                         For i = 1 To 20 : Application.DoEvents() : Thread.Sleep(10) : Next
                                         Dim info = f.GetStrategyInfo2(name & "(TXF)", folder)
                                         ' The guard keeps an empty result from throwing on index
                                         ' 4. The empty string then reaches the assertion instead.
                                         r.Add(If(info = "", "", info.Split(","c)(4)))
                                         ' The report is restored in the same UI call, because
                                         ' confirming the sync resets it.
                                         RestoreReport(f)
                                         Return r
                                     End Function)
        Assert.Equal({"1", "True", "3"}, result)
    End Sub

    ' 5. 淨值報表：5 天中 3 天獲利，勝率 0.6
    <Fact>
    Public Sub ProfitReport_WinRate_ThreeWinsOfFive()
        Dim report = CTTradingUi.Run(Function(f) Path.Combine(Application.StartupPath, "DB", "UserAccReport"))
        ' Each value is one day's change from a 100000 start: 100, -50, 80, 30, -20. Three are
        ' positive, so the win rate is 3 / 5 = 0.6.
        Dim days = {100, -50, 80, 30, -20}
        Dim xml As New Text.StringBuilder("<?xml version=""1.0"" standalone=""yes""?><DocumentElement>")
        For i = 0 To days.Length - 1
            ' i = 0..4 gives dates 2024/01/02 to 01/06. The "0{i+2}" form stays valid only while i
            ' + 2 is below 10. The current balance is 100000 + days(i), for example 99950 for -50.
            xml.Append($"<UserAccReport><紀錄日期>2024/01/0{i + 2} 13:45:00</紀錄日期><日期>2024-01-0{i + 2}T00:00:00</日期><時間>2024-01-0{i + 2}T13:45:00</時間><起始餘額>100000</起始餘額><當前餘額>{100000 + days(i)}</當前餘額></UserAccReport>")
        Next
        File.WriteAllText(report, xml.Append("</DocumentElement>").ToString())
        Try
            Dim rate = CTTradingUi.Run(Function(f)
                                           ' 程式啟動時讀淨值檔的流程，再開啟淨值報表
                                           f.CreateAccReportTable()
                                           CTTradingUi.Click(f.Btn_ProfitReport)
                                           Return Table(f, "dt_AccReport").Rows(0)("勝率")
                                       End Function)
            ' CDec converts whatever type the 勝率 column stores, so the comparison is decimal to
            ' decimal.
            Assert.Equal(0.6D, CDec(rate))
        Finally
            ' Restoring in Finally puts the original report back even when the win-rate assertion
            ' fails.
            CTTradingUi.Run(Function(f)
                                RestoreReport(f)
                                Return True
                            End Function)
        End Try
    End Sub

    ' 交易時段2 以 24:00 起算（如 24:00~05:00）：只在午夜到結束時間之間為真，不是整天
    <Fact>
    Public Sub RunTime_SecondWindowFromMidnight_EndsAtEndTime()
        Dim notDisturb = BrilaVex.My.MySettings.Default.ShortCut_NotDisturb_Holiday
        BrilaVex.My.MySettings.Default.ShortCut_NotDisturb_Holiday = False
        Try
            ' 結束時間取五分鐘前：午夜後五分鐘內執行時回到前一天的時刻，此時應為真
            Dim result = CTTradingUi.Run(Function(f)
                                             ' Zero-padded "HH:mm" strings sort like times. At
                                             ' 14:30 the end is "14:25", the comparison is False,
                                             ' and GetRunTime must also be False. At 00:03 the end
                                             ' is "23:58" and both must be True.
                                             Dim endText = Date.Now.AddMinutes(-5).ToString("HH:mm")
                                             Return {Date.Now.ToString("HH:mm") <= endText, f.GetRunTime(False, True, False, "", "24:00~" & endText, "")}
                                         End Function)
            Assert.Equal(result(0), result(1))
        Finally
            BrilaVex.My.MySettings.Default.ShortCut_NotDisturb_Holiday = notDisturb
        End Try
    End Sub

    ' 6. 異常訊號清單的欄位顯示值
    <Fact>
    Public Sub ErrorSignalList_ShowsCellValues()
        Dim folder = NewFolder()
        ' The file holds three comma fields. The test expects it to appear in the error list with
        ' TXF in cell 2 and its name in cell 3.
        File.WriteAllText(folder & "格式錯.txt", "TXF,格式錯,1")
        Dim cells = CTTradingUi.Run(Function(f)
                                        f.Switch_UseStrategyReader.Checked = False
                                        BrilaVex.My.MySettings.Default.AddStrategy_Path = folder
                                        CTTradingUi.Click(f.Btn_StrategyPage)
                                        f.TB_SignalPath.Text = folder
                                        ReStartSignals(f)
                                        ' 讀取方式切換可能另排了一次讀取：等異常清單列出這個檔案，沒有就再按一次重新讀取
                                        For attempt = 1 To 2
                                            Dim until = Date.Now.AddSeconds(5)
                                            ' The error table is keyed by the file name without
                                            ' its extension.
                                            Do Until f.GetErrorStrategyDate().Rows.Find("格式錯") IsNot Nothing OrElse Date.Now > until : Application.DoEvents() : Thread.Sleep(10) : Loop
                                            If f.GetErrorStrategyDate().Rows.Find("格式錯") IsNot Nothing Then Exit For
                                            ReStartSignals(f)
                                        Next
                                        f.TabControl_SignalSetup.SelectTab("訊號設定1")
                                        CTTradingUi.Click(f.Btn_ErrorSignalSetup1)
                                        Dim grid = CTTradingUi.Forms.CTTradingViewErrorSignal.DataGridView_StrategyList
                                        ' FirstOrDefault yields "" when the row is missing, so the
                                        ' assertion reports the miss instead of throwing inside
                                        ' the UI call.
                                        Dim row = grid.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(x) CStr(x.Cells(3).Value) = "格式錯")
                                        Dim values = If(row Is Nothing, "", CStr(row.Cells(2).Value) & " " & CStr(row.Cells(3).Value))
                                        CTTradingUi.Click(CTTradingUi.Forms.CTTradingViewErrorSignal.Btn_BackPage)
                                        Return values
                                    End Function)
        Assert.Equal("TXF 格式錯", cells)
    End Sub
End Class

' Keeps an in-memory daily account-balance report, loads it from XML and fills the balance labels,
' summary figures and profit chart from it. It also resets signal rows whose broker differs from
' the selected one. CreateAccReportTable drives loading. LoadAccReportFile tries the main file
' with retries, falls back to the .last-good copy and records a load-failed copy, and it returns
' an outcome that sets the shared load-state and keep-on-close fields. The UpdateAccMoney
' overloads compare the new balance with the label text, then update today's row in dt_AccReport
' through UpdateAccReport, which refreshes UpdateWinRatio and, when the form is visible,
' Update_AccChart2.
Imports System.IO
Imports System.Threading
Imports Guna.UI2.WinForms

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    Public Sub CheckBrokerSymbCode()
        Try
            Dim OldBroker As String = ""
            Dim sBroker As String = CircleBtn_Broker.Text
            ' Every signal row whose Broker differs from the broker button's text is collected; if
            ' none differ, the method exits before touching settings or showing a message.
            Dim rows = (From row In dt_Group_Signal Where Not row.Item("Broker").Equals(sBroker)).ToList()

            If rows.Count = 0 Then Exit Sub
            For Each r As DataRow In rows
                ' OldBroker is overwritten on each pass, so the message names the broker of the
                ' last reset row.
                OldBroker = r.Item("Broker").ToString
                r.Item("Broker") = sBroker
                r.Item("代碼") = "未設定"
                r.Item("市場") = "TF"
                r.Item("交易所") = "TAIFEX"
                r.Item("商品") = ""
            Next
            ' The symbol combos are reloaded and the settlement data is removed only after every
            ' mismatched row has been reset.
            CmbSymbItemINI()
            CTTradingModule2.DelUserSettlementNew()
            Dim msg As String = $"從【{OldBroker}切換{sBroker}劵商】，請重新設定設定商品代碼與換倉資訊"
            SetMessageDialog("通知", msg)
            Log_Add("系統", msg, False, True)
        Catch ex As Exception
            Log_Add("異常", $"檢查交易代碼時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    ' --------------------------------------------------------------------------
    ' 既有損益資料的安全讀取設計
    '
    ' 設計目標：
    ' 1. 永不讀取 .tmp，也永不用 .tmp 取代 .last-good。
    ' 2. 成功讀過的主檔會複製成 .last-good；主檔讀取失敗後暫時改用
    '    .last-good 顯示/傳送，不把空報表寫回主檔。
    ' 3. 無論主檔是空檔、壞檔或檔案鎖定，讀取流程都不刪除或覆蓋主檔。
    '
    ' 此檔位於執行檔同層資料夾的 DB/ 底下，檔名由 TextXML_AccRepoort 控制。
    ' --------------------------------------------------------------------------

    ' 主檔讀取重試次數固定為 3 次。
    ' 三次已足以涵蓋短暫 file lock，同時不會遇到真正壞檔就長時間卡住讀取流程。

    ' 淨值資料載入狀態；供同步與關閉流程判斷可否用主檔寫回。
    Private Enum AccReportLoadState
        ''' <summary>
        ''' CreateAccReportTable sets Loaded for the NoFile, MainFile and LastGood outcomes, and
        ''' MemoryOnly only for Failed; NotLoaded is not assigned here.
        ''' </summary>
        NotLoaded
        Loaded
        MemoryOnly
    End Enum

    ' 主檔載入結果；每一個值都對應不同的 UI/同步/關閉行為。
    Private Enum AccReportFileOutcome
        NoFile      ' 主檔不存在，應建立新的空表。
        MainFile    ' 已完整讀取主檔，可視為最新的記憶體表。
        LastGood    ' 主檔載入失敗，暫時使用上次成功副本。
        Failed      ' 主檔與 .last-good 都不可用，只能記憶體表加保留舊檔。
    End Enum

    ' 載入狀態旗標：用來判斷是否允許寫 XML / 輸出手機快照。
    ' 是否在關閉寫回時保留既有主檔（載入失敗且原檔無法另存備份時為 True）。

    Private Function AccReportFilePath() As String
        ' The path is the startup folder, then DB/, then the configured file name; every read,
        ' copy and reset in this file goes through this location.
        Return Application.StartupPath & "/DB/" & TextXML_AccRepoort
    End Function

    ' 共用的淨值資料表結構；計算欄依賴前面的欄位，建立順序不可變動。
    Private Shared Function NewAccReportTable() As DataTable
        Dim table As New DataTable("UserAccReport")
        With table
            .Columns.Add("紀錄日期", Type.GetType("System.String"))
            .Columns.Add("日期", Type.GetType("System.DateTime"))
            .Columns.Add("時間", Type.GetType("System.DateTime"))
            .Columns.Add("起始餘額", Type.GetType("System.Decimal"))
            .Columns.Add("當前餘額", Type.GetType("System.Decimal"))
            ' Example: 起始餘額 1000 and 當前餘額 1050 give 當日損益 50, and 損益 is then 50/1000*100 = 5.
            .Columns.Add(New DataColumn("當日損益", GetType(Decimal), "當前餘額-起始餘額"))
            ' Sum over the whole table has no row filter, so every row carries the same total of
            ' all daily profits.
            .Columns.Add(New DataColumn("累計損益", GetType(Decimal), "Sum(當日損益)"))
            .Columns.Add(New DataColumn("損益", GetType(Decimal), "(當日損益/起始餘額)*100"))
            ' A day with exactly zero profit counts as a loss (-1), because only values above 0
            ' map to 1.
            .Columns.Add(New DataColumn("勝負", GetType(Int16), "IIF(當日損益>0,1,-1)"))
            ' Wins are (Count + Sum) / 2. Example: flags +1, +1, -1 give (3 + 1) / (2 * 3) ≈ 0.667.
            .Columns.Add(New DataColumn("勝率", GetType(Decimal), "(Count(勝負)+Sum(勝負))/(2*Count(勝負))"))
            ' Expression Substring is 1-based, so position 12 of a "yyyy/MM/dd HH:mm:ss" record
            ' value is the first hour digit, which leaves the time part.
            .Columns.Add(New DataColumn("時間轉換", GetType(String), "Substring(紀錄日期,12,10)"))
            ' With 日期 as the key, Rows.Find can locate a day's row, and only one row per date is
            ' allowed.
            .PrimaryKey = New DataColumn() {.Columns("日期")}
        End With
        Return table
    End Function

    ' 集中處理主檔讀取失敗、.last-good 備援、以及 load-failed 診斷檔保存。
    ' 關鍵約束：讀取失敗時一定本次不覆蓋原 XML，因此呼叫端不應自行重寫主檔。
    Private Shared Function LoadAccReportFile(ByVal reportPath As String,
                                              ByRef table As DataTable,
                                              ByRef originalPreserved As Boolean,
                                              ByVal diagnostics As List(Of String)) As AccReportFileOutcome
        ' originalPreserved stays True unless the load-failed copy is attempted and fails, so the
        ' NoFile and MainFile paths always report True.
        originalPreserved = True

        If Not File.Exists(reportPath) Then
            ' 主檔不存在時只建立空白記憶體表，不需要做 last-good 校驗。
            table = NewAccReportTable()
            Return AccReportFileOutcome.NoFile
        End If

        ' 主檔存在才進入安全讀取流程；此流程不會為了建立空表而改寫磁碟。
        Dim lastError As Exception = Nothing
        table = ReadAccReportWithRetry(reportPath, AccReportReadAttempts, AccReportReadRetryDelayMilliseconds, lastError)
        If table IsNot Nothing Then
            ' 主檔可被完整讀出，才把它複製為"上次正常"。只有可載入的檔案
            ' 會進入 last-good，不讓壞檔或鎖定中的不完整檔案污染備援。
            UpdateAccReportLastGood(reportPath, diagnostics)
            Return AccReportFileOutcome.MainFile
        End If

        ' 走到這段代表主檔反覆讀取失敗，多半是檔案鎖定或寫入中的瞬時錯誤。
        ' 先把診斷資訊記到 diagnostics，讓日誌告訴使用者原因。
        diagnostics.Add("主檔讀取失敗（已讀 " & 3 & " 次）：" & DescribeAccReportError(lastError))

        ' 無論主檔是空檔、壞檔還是被鎖，都不刪除也不覆蓋，
        ' 只複製成 load-failed 診斷檔，讓使用者知道當次未能載入但保留原 XML。
        originalPreserved = PreserveFailedAccReport(reportPath, DateTime.Now, diagnostics)
        Dim lastGoodPath As String = reportPath & AccReportLastGoodSuffix
        If File.Exists(lastGoodPath) Then
            ' 嘗試讀取 last-good（只讀不改），作為可繼續顯示的資料基礎。
            Dim lastGoodError As Exception = Nothing
            ' The backup gets a single attempt with no delay, because the main file's retries have
            ' already been spent.
            table = ReadAccReportWithRetry(lastGoodPath, 1, 0, lastGoodError)
            If table IsNot Nothing Then
                Return AccReportFileOutcome.LastGood
            End If

            diagnostics.Add(".last-good 讀取失敗：" & DescribeAccReportError(lastGoodError))
        Else
            diagnostics.Add("沒有 .last-good 可用")
        End If

        ' 主檔與 last-good 都不可用時，僅使用記憶體空表顯示目前交易狀態，
        ' 不進行任何檔案刪除或空表寫出。
        table = NewAccReportTable()
        Return AccReportFileOutcome.Failed
    End Function

    Private Shared Function ReadAccReportWithRetry(ByVal path As String,
                                                   ByVal attempts As Integer,
                                                   ByVal delayMilliseconds As Integer,
                                                   ByRef lastError As Exception) As DataTable
        ' Math.Max guarantees at least one read even when attempts is zero or negative.
        Dim attemptCount As Integer = Math.Max(1, attempts)
        ' 依 attempts 次數重試；最後一次仍失敗時停止，不無限等。
        For attempt = 1 To attemptCount
            ' A new table is built for every attempt, so rows left by a failed partial ReadXml
            ' never carry into the next try.
            Dim table As DataTable = NewAccReportTable()
            Try
                table.ReadXml(path)
                ' 讀取成功時立刻返回。
                Return table
            Catch ex As Exception
                lastError = ex
                If attempt < attempts AndAlso delayMilliseconds > 0 Then
                    ' 仍有下次嘗試時，短暫等待再試。
                    Thread.Sleep(delayMilliseconds)
                End If
            End Try
        Next
        ' Nothing tells LoadAccReportFile that every attempt failed, and lastError then holds the
        ' exception from the final attempt.
        Return Nothing
    End Function

    Private Shared Function PreserveFailedAccReport(ByVal reportPath As String,
                                                    ByVal failedAt As DateTime,
                                                    ByVal diagnostics As List(Of String)) As Boolean
        ' 主檔無法完整載入時，一律保留原檔，只複製成診斷用 load-failed 檔。
        ' 這樣可以留下故障檔供排查，但不會改動原始交易資料。
        Dim failedPath As String = reportPath & AccReportLoadFailedSuffix &
            failedAt.ToString("yyyyMMddHHmmss", Globalization.CultureInfo.InvariantCulture)
        ' Example: if the timestamped name exists, the loop tries "-2", "-3" and so on up to
        ' "-10". If all of those are taken, File.Copy without overwrite throws and the method
        ' returns False.
        Dim uniquePath As String = failedPath
        ' load-failed 可能在一秒內多次失敗，加上序號避免覆蓋前一個診斷檔。
        Dim suffix As Integer = 1
        While File.Exists(uniquePath) AndAlso suffix < 10
            suffix += 1
            uniquePath = failedPath & "-" & suffix
        End While

        Try
            ' overwrite=False：只複製不移動，原檔維持原狀。
            File.Copy(reportPath, uniquePath, False)
            diagnostics.Add("主檔已另存為 " & Path.GetFileName(uniquePath) & "（原檔不刪）")
            Return True
        Catch ex As Exception
            ' 另存診斷檔失敗仍不刪原檔。
            diagnostics.Add("主檔另存失敗：" & DescribeAccReportError(ex))
            Return False
        End Try
    End Function

    Private Shared Function UpdateAccReportLastGood(ByVal reportPath As String,
                                                    ByVal diagnostics As List(Of String)) As Boolean
        ' 把主檔內容複製成 .last-good；此動作只是複製，不改寫主檔。
        Dim lastGoodPath As String = reportPath & AccReportLastGoodSuffix
        ' The copy goes to a .tmp file first, so .last-good is only replaced by a file that was
        ' fully copied.
        Dim tempPath As String = lastGoodPath & ".tmp"

        Try
            File.Copy(reportPath, tempPath, True)
            If File.Exists(lastGoodPath) Then
                ' File.Replace is called with no backup file name, so the previous .last-good
                ' content is discarded once the swap succeeds.
                File.Replace(tempPath, lastGoodPath, Nothing)
            Else
                File.Move(tempPath, lastGoodPath)
            End If
            Return True
        Catch ex As Exception
            diagnostics.Add(".last-good 更新失敗：" & DescribeAccReportError(ex))
            ' After a failed update, the old copy is removed, so a later fallback finds no
            ' .last-good rather than one older than the main file that was just read.
            Try
                ' 刪除舊 last-good 仍是安全的，因為它只是一份可重建副本，不是原始交易 XML。
                If File.Exists(lastGoodPath) Then File.Delete(lastGoodPath)
            Catch delEx As Exception
                diagnostics.Add("舊 .last-good 刪除失敗：" & DescribeAccReportError(delEx))
            End Try
            Try
                ' 臨時檔由此處產生，刪除不牽涉來源交易檔案。
                If File.Exists(tempPath) Then File.Delete(tempPath)
            Catch
            End Try
            Return False
        End Try
    End Function

    Private Shared Function DescribeAccReportError(ByVal ex As Exception) As String
        ' A missing exception, as when a read fails without recording one, still yields readable
        ' diagnostic text.
        If ex Is Nothing Then Return "（沒有例外資訊）"
        ' 只回報型別與訊息，避免把完整 stack/路徑大量寫入使用者記錄檔。
        Return ex.GetType().Name & "：" & ex.Message
    End Function

    Private Sub WriteAccReportDiagnostics(ByVal diagnostics As List(Of String))
        For Each line In diagnostics
            ' Diagnostics go only to the backup log with a fixed prefix; the user-facing log gets
            ' the summary from LogAccReportLoadResult.
            WriteLogBackup("淨值檔：" & line)
        Next
    End Sub

    Private Sub LogAccReportLoadResult(ByVal outcome As AccReportFileOutcome,
                                       ByVal originalPreserved As Boolean)
        ' NoFile and MainFile log nothing; only the two fallback outcomes produce a message,
        ' worded by whether the load-failed copy was saved.
        Select Case outcome
            Case AccReportFileOutcome.LastGood
                If originalPreserved Then
                    Log_Add("系統", "淨值資料讀取失敗，原檔已另存備份，已改用上次正常的淨值資料。", False, False)
                Else
                    Log_Add("系統", "淨值資料讀取失敗，原檔無法另存備份，已保留原檔不覆蓋，並改用上次正常的淨值資料。", False, False)
                End If
            Case AccReportFileOutcome.Failed
                If originalPreserved Then
                    Log_Add("系統", "淨值資料讀取失敗，原檔已另存備份；手機淨值暫停同步，下次啟動讀取成功後恢復。", False, False)
                Else
                    Log_Add("系統", "淨值資料讀取失敗，原檔無法另存備份，已保留原檔不覆蓋；手機淨值暫停同步，下次啟動讀取成功後恢復。", False, False)
                End If
        End Select
    End Sub

    Private Sub RefreshAccReportLastGood()
        Dim diagnostics As New List(Of String)
        ' 主檔寫出後更新 last-good；失敗只寫 log，不阻止正常流程。
        UpdateAccReportLastGood(AccReportFilePath(), diagnostics)
        WriteAccReportDiagnostics(diagnostics)
    End Sub

    Private Sub LogPerformanceSnapshotSkippedOnce()
        ' Only the first call logs; while the flag stays set, later calls return at once, so
        ' repeated snapshot skips don't flood the log.
        If _accReportSnapshotSkipLogged Then Exit Sub
        _accReportSnapshotSkipLogged = True
        Log_Add("系統", "淨值資料未載入，手機淨值暫停同步。", False, False)
    End Sub
    Public Sub CreateAccReportTable()
        Dim diagnostics As New List(Of String)
        ' 建立/讀取淨值資料：讀取流程不刪除或覆蓋主檔，讀取失敗時改用 last-good。
        ' 主檔讀取失敗時只另存診斷副本。
        Dim table As DataTable = Nothing
        Dim originalPreserved As Boolean = True
        ' Failed is the default, so an exception thrown out of LoadAccReportFile leaves the state
        ' as MemoryOnly.
        Dim outcome As AccReportFileOutcome = AccReportFileOutcome.Failed

        Try
            outcome = LoadAccReportFile(AccReportFilePath(), table, originalPreserved, diagnostics)
        Catch ex As Exception
            diagnostics.Add("讀取淨值檔發生非預期錯誤：" & DescribeAccReportError(ex))
            outcome = AccReportFileOutcome.Failed
            ' An unexpected exception means the preserve step cannot be trusted to have run, so it
            ' counts as not preserved and keep-on-close becomes True.
            originalPreserved = False
            table = Nothing
        End Try

        If table Is Nothing Then
            ' 發生異常時仍給 UI/後續流程一個安全的空表，不讓 dt_AccReport 變 Nothing。
            table = NewAccReportTable()
        End If

        dt_AccReport = table
        _accReportLoadState = If(outcome = AccReportFileOutcome.Failed,
                                 AccReportLoadState.MemoryOnly,
                                 AccReportLoadState.Loaded)
        ' 只有在載入失敗（last-good 或完全失敗）且原檔無法另存備份時，關閉時才保留原 XML。
        _accReportKeepMainFileOnClose = (outcome = AccReportFileOutcome.LastGood OrElse
                                         outcome = AccReportFileOutcome.Failed) AndAlso
                                         Not originalPreserved
        WriteAccReportDiagnostics(diagnostics)
        LogAccReportLoadResult(outcome, originalPreserved)

        Try
            ' 後續排版/畫圖失敗只寫 log，淨值資料維持不變。
            BindingSource_AccReport.DataSource = dt_AccReport
            ' The saved day range is restored before searching, because SearchMyReport,
            ' UpdateWinRatio and the chart all read the combo's text.
            Cmb_Datedays.StartIndex = Cmb_Datedays.Items.IndexOf(My.Settings.AccDataDay)
            SearchMyReport()
            UpdateWinRatio()
            Update_AccChart2()
        Catch ex As Exception
            WriteLogBackup("淨值表整理或畫圖失敗，已保留淨值資料：" & DescribeAccReportError(ex))
        End Try
    End Sub

    Private Sub Btn_resetReport_Click(sender As Object, e As EventArgs) Handles Btn_resetReport.Click
        CTActionCenter.SetActionCenter("刪除報表", "", "")
    End Sub

    Public Sub ReSetReport()
        ' 重置報表：清空淨值表並寫回主檔，再更新 last-good 與重新載入。
        Try
            ' The steps run in this order because the empty table must be on disk before
            ' RefreshAccReportLastGood copies it; CreateAccReportTable then re-reads that empty
            ' file. Any exception is swallowed and the later steps are skipped.
            dt_AccReport.Clear()

            dt_AccReport.WriteXml(Application.StartupPath & "/DB/" & TextXML_AccRepoort)
            RefreshAccReportLastGood()
            CreateAccReportTable()
            SchedulePublishPerformanceSnapshot()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cmb_Datedays_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Datedays.SelectedIndexChanged
        ' Changes made before the form is shown are ignored, which keeps CreateAccReportTable's
        ' own StartIndex assignment from running the refresh twice.
        If Not ShownStatus Then Exit Sub
        SearchMyReport()
        UpdateWinRatio()
        Update_AccChart2()
        SetSelectLast_AccMoney()
    End Sub

    Public Sub SearchMyReport()
        BindingSource_AccReport.Sort = "日期 ASC"
        ' With an empty table the sort is still set but the filter is left untouched.
        If dt_AccReport.Select().Count < 1 Then
            Exit Sub
        End If
        If Not Cmb_Datedays.Text = "Total" Then
            ' Example: the text "30天" splits to "30", giving a filter of dates from 30 days ago
            ' onward, built as a string from the current culture's DateTime format.
            Dim DateDays As Int16 = Cmb_Datedays.Text.Split("天")(0)
            BindingSource_AccReport.Filter = "日期>='" & Now.AddDays(-DateDays) & "'"
        Else
            BindingSource_AccReport.RemoveFilter()
        End If
    End Sub

    Public Sub SetSelectLast_AccMoney()
        With DataGridView_AccReport
            .CurrentCell = Nothing
            .ClearSelection()
        End With
    End Sub

    Public Sub UpdateAccMoney(ByVal DR As DataRow)
        '帳戶資訊資金顯示
        Dim sAllMoney As Decimal = Math.Round(DR.Item("全倉帳戶餘額"), 4)
        '帳戶資訊報酬率顯示
        Dim sProfit As Decimal = Math.Round(DR.Item("全倉未實現盈虧"), 4)
        LogAccOpenProfit = sProfit
        ' The report row is updated only when the balance text changes. This check must come
        ' before the label assignment, because setting the label first would make both conditions
        ' false.
        If Not Lab_MyACC_AccMoney.Text = "可用餘額 : " & sAllMoney Then
            UpdateAccReport(DR)
        End If

        If Not Lab_MyACC_AccMoney.Text = "可用餘額 : " & sAllMoney Then
            Lab_MyACC_AccMoney.Text = "可用餘額 : " & sAllMoney
        End If

        If Not Lab_MyACC_OpenProfit.Text = "庫存損益 : " & DR.Item("全倉未實現盈虧") Then
            ' "DR.Item("全倉未實現盈虧") 無法動態取得顏色，故於此處動態
            Lab_MyACC_OpenProfit.Text = "庫存損益 : " & SetOpenProfitShowColor(sProfit, Lab_MyACC_OpenProfit)
            UpdateWinRatio()
            ' UpdateWinRatio and ToAPP_report run only when the unrealized-profit text changes,
            ' not on every call.
            ToAPP_report()
        End If
    End Sub

    Public Function SetOpenProfitShowColor(ByVal value As Decimal, ByVal myLabel As System.Windows.Forms.Label) As Decimal
        Dim ProfitSum As Decimal = value
        Dim sColor As Color = Color.FromArgb(30, 35, 41)
        ' Colors are written only when they differ from the current ones; zero is checked by
        ' BackColor and the other two cases by ForeColor.
        If value = 0 Then
            If Not myLabel.BackColor = Color.Transparent Then
                myLabel.BackColor = Color.Transparent
                myLabel.ForeColor = sColor
            End If
        ElseIf value > 0 Then
            If Not myLabel.ForeColor = WinForeColor Then
                myLabel.BackColor = WinFillColor
                myLabel.ForeColor = WinForeColor
            End If
        ElseIf value < 0 Then
            If Not myLabel.ForeColor = LossForeColor Then
                myLabel.BackColor = LossFillColor
                myLabel.ForeColor = LossForeColor
            End If
        End If
        ' The value is returned unchanged, so callers can set the colors and build the label text
        ' in one expression.
        Return ProfitSum
    End Function

    Public Sub UpdateAccMoney(ByVal sAllMoney As Decimal, ByVal sProfit As Decimal)
        '取得帳戶資金 及 報酬率

        Try
            LogAccOpenProfit = sProfit
            If Not Lab_MyACC_AccMoney.Text = "可用餘額 : " & sAllMoney Then
                ' Here the report receives balance plus unrealized profit as equity, unlike the
                ' DataRow overload, which records the balance alone.
                UpdateAccReport(sAllMoney, sProfit)
            End If

            If Not Lab_MyACC_AccMoney.Text = "可用餘額 : " & sAllMoney Then
                Lab_MyACC_AccMoney.Text = "可用餘額 : " & sAllMoney
            End If

            If Not Lab_MyACC_OpenProfit.Text = "庫存損益 : " & sProfit Then
                ' "sProfit" 無法動態取得顏色，故於此處動態
                Lab_MyACC_OpenProfit.Text = "庫存損益 : " & SetOpenProfitShowColor(sProfit, Lab_MyACC_OpenProfit)
                UpdateWinRatio()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Public Sub UpdateAccReport(ByVal DR As DataRow)
        ' 新增不存在的日期、更新同一天的值，並重建圖表。
        Dim sDateValue As String = Now().ToString("yyyy/MM/dd")
        ' Today's "yyyy/MM/dd" string is the key lookup, so every update on the same day reuses
        ' one row.
        Dim IsAdd As Boolean = (dt_AccReport.Rows.Find(sDateValue) Is Nothing)
        ' A day's first row at zero balance would get 起始餘額 0, and 損益 divides by that value.
        If IsAdd AndAlso DR.Item("全倉帳戶餘額") = 0 Then Exit Sub
        Dim newRow As DataRow = If(IsAdd, dt_AccReport.NewRow, dt_AccReport.Rows.Find(sDateValue))
        newRow.Item("日期") = sDateValue
        newRow.Item("時間") = Now().ToString("HH:mm:ss")
        newRow.Item("紀錄日期") = Now().ToString("yyyy/MM/dd HH:mm:ss")
        newRow.Item("當前餘額") = DR.Item("全倉帳戶餘額")
        ' 起始餘額 is set only when the row is created. Example: the first update at 1000 fixes the
        ' start, and a later 1020 changes only 當前餘額, giving 當日損益 20.
        If IsAdd Then newRow.Item("起始餘額") = DR.Item("全倉帳戶餘額")
        If IsAdd Then dt_AccReport.Rows.Add(newRow)
        If Me.Visible Then
            Update_AccChart2()
        End If
        UpdateWinRatio()
        ' 此處不寫主檔，只更新記憶體表。
    End Sub

    Public Sub UpdateAccReport(ByVal sAllMoney As Decimal, ByVal sProfit As Decimal)
        ' 帳戶權益為 0 時不更新
        Try
            ' Example: balance 1000 with unrealized -50 records equity 950; a total of exactly 0
            ' is not recorded.
            Dim CEquity As Decimal = sAllMoney + sProfit
            If CEquity = 0 Then Exit Sub
            Dim sDateValue As String = Now().ToString("yyyy/MM/dd")
            Dim IsAdd As Boolean = (dt_AccReport.Rows.Find(sDateValue) Is Nothing)
            Dim newRow As DataRow = If(IsAdd, dt_AccReport.NewRow, dt_AccReport.Rows.Find(sDateValue))

            newRow.Item("日期") = sDateValue
            newRow.Item("時間") = Now().ToString("HH:mm:ss")
            newRow.Item("紀錄日期") = Now().ToString("yyyy/MM/dd HH:mm:ss")
            newRow.Item("當前餘額") = CEquity
            ' Example: if the last row in table order ended at 980, today's row starts at 980, so
            ' overnight changes count toward today's 當日損益.
            If IsAdd Then newRow.Item("起始餘額") = If(dt_AccReport.Rows.Count > 0, dt_AccReport.Select().Last.Item("當前餘額"), CEquity) ' 當天第一筆資料時，起始金額取上一筆的當前餘額，無資料則用帳戶金額
            If IsAdd Then dt_AccReport.Rows.Add(newRow)
            ' The chart is redrawn only when the sixth tab (index 5) is selected and the form is
            ' visible; the win-ratio labels are updated every time.
            If TabControl_Home.SelectedIndex = 5 Then
                If Me.Visible Then
                    Update_AccChart2()
                End If
            End If
            UpdateWinRatio()
            ' 此處不寫主檔，只更新記憶體表。
        Catch ex As Exception

        End Try
    End Sub
    Public Sub UpdateWinRatio()
        Try
            Dim sProfitr As Decimal = 0
            ' The same "N天" filter as SearchMyReport is built here, and an empty result skips both
            ' Compute calls, so the labels show 0.
            Dim noData As Boolean = (dt_AccReport.Select(If(Cmb_Datedays.Text <> "Total",
                "日期>='" & Now().AddDays(-CDbl(Cmb_Datedays.Text.Split("天")(0))) & "'", "")).Count = 0)
            If Not noData Then
                ' Daily percentages are added, not compounded. Example: days of 5% and -2% show
                ' 3%.
                sProfitr = Math.Round(GetNullChange(dt_AccReport.Compute("Sum(損益)", If(Cmb_Datedays.Text = "Total", "", "日期>='" & Now().AddDays(-CDbl(Cmb_Datedays.Text.Split("天")(0))) & "'").ToString)), 2)
            End If
            Lab_AccSumProfit.Text = "累計損益 : " & Math.Round(sProfitr, 2) & "%"
            SetOpenProfitShowColor(sProfitr, Lab_AccSumProfit)

            Dim sProfit As Decimal = 0
            If Not noData Then
                ' This sums currency amounts over the same date range. Any exception, such as
                ' non-numeric combo text, leaves both labels as they were.
                sProfit = Math.Round(GetNullChange(dt_AccReport.Compute("Sum(當日損益)", If(Cmb_Datedays.Text = "Total", "", "日期>='" & Now().AddDays(-CDbl(Cmb_Datedays.Text.Split("天")(0))) & "'").ToString)), 6)
            End If
            Lab_AccSumMoney.Text = "累計金額 : " & Math.Round(sProfit, 4)
            SetOpenProfitShowColor(sProfit, Lab_AccSumMoney)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Update_AccChart2()
        Try
            ' Rows come in the order Select returns them, not sorted by date, and the cumulative
            ' line follows that order.
            Dim dr As DataRow() = If(Cmb_Datedays.Text <> "Total", dt_AccReport.Select("日期>='" & Now().AddDays(-CDbl(Cmb_Datedays.Text.Split("天")(0))) & "'"), dt_AccReport.Select())
            If dr.Count = 0 Then
                ' An empty selection resets the chart instead of passing zero-length arrays to
                ' SetProfitChart.
                DDChart_Reset(True)
                Exit Sub
            End If
            Dim sXLabelInfo(dr.Count - 1) As String '橫軸
            Dim sYValueInfo(dr.Count - 1) As Decimal '縱軸
            Dim sProfit(sXLabelInfo.Length - 1) As Decimal '縱軸損益
            Dim sCount As Decimal = 0
            For i As Integer = 0 To sXLabelInfo.Length - 1
                ' A date already placed in the label array is skipped, and that slot stays
                ' Nothing/0.
                If Array.IndexOf(sXLabelInfo, dr(i).Item("日期")) < 0 Then
                    sXLabelInfo(i) = dr(i).Item("日期")
                    sCount += dr(i).Item("當日損益")
                    ' sProfit holds a running total. Example: daily values 50, -20 and 30 plot as
                    ' 50, 30 and 60.
                    sProfit(i) = sCount
                End If
            Next
            SetProfitChart(sXLabelInfo, sProfit)
        Catch ex As Exception
            Log_Add("異常", "更新部位圖表程序，" & ex.Message, False, True)
        End Try
    End Sub

End Class

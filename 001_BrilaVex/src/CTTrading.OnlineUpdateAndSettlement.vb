' Handles the version button, launching an external updater, licence and subscription expiry
' checks, local XML backups, and the monthly contract rollover for strategy groups in
' dt_Group_Signal. An update launch always ends in TryStartOfficialUpdaterCore, which can record a
' required attempt, build arguments, make sure the updater exists, close overlay forms, start the
' process, release the broker API and exit the application. The rollover pass
' SetChangeSettlementNew2 checks each due group, queues close and open quantities in
' dt_ChangeSettlement, and then refreshes orders, quantities and saved data. dt_ChangeSettlement
' must already have been built by CreatChangeSettlementData. Settlementing marks a pass in
' progress, and rollover failures are logged once per day, scope and exception type through
' settlementFailureLogKeys.
Partial Public Class CTTrading
    Inherits Form

    Private Sub Btn_OnlineUpdate_Click(sender As Object, e As EventArgs) Handles Btn_OnlineUpdate.Click

        ' 按下版本按鈕後，⛩⛩⛩【V4.1.7.(01)】⛩⛩⛩取得版本號 V4.1.7.01 ，檢查是否可透過Official Updater進行更新，若不行則以彈跳通知框提醒需透過官網安裝更新。

        Dim Ver_Code As String = String.Copy(NotificationPaint_Ver.Text).Trim '⛩⛩⛩【V4.1.7.(01)】⛩⛩⛩

        ' Splits on every dot: for text "V4.1.25" the parts are "V4", "1" and "25", so index 2
        ' holds "25".
        Dim Ver_Code_Sline = Ver_Code.Split(".") '將版號拆成三個部分，將所有部分逐一存入ver_Code_Sline1陣列。

        Dim Ver_Code_SB As String '如果陣列有第3部分，將第3部分賦值給Ver_Code_SB。
        If Ver_Code_Sline.Length >= 3 Then
            Ver_Code_SB = String.Copy(Ver_Code_Sline(2))
        Else
            ' With fewer than three parts the value falls back to "0", which lands below 20 and
            ' always leads to the website-install message.
            Ver_Code_SB = "0"
        End If

        Dim Ver_Code_Fix As String = String.Copy(Ver_Code_SB) '將Ver_Code_SB賦值給Ver_Code_Fix。
        ' Keeps only digit characters, so "25b" becomes "25". A segment with no digits becomes
        ' empty, TryParse then fails, and Ver_Code_INF stays 0.
        Ver_Code_SB = New String(Ver_Code_Fix.Where(Function(c) Char.IsDigit(c)).ToArray()) '將ver_Code_Fix的資料丟到轉換陣列動作，如果陣列的資料有數字運算列放入ver_Code_SB中。
        Dim Ver_Code_INF As Integer
        Integer.TryParse(Ver_Code_SB, Ver_Code_INF) '∴ver_Code_SB將數字放入 Ver_Code_INF 。

        ' Values from 20 up open the action center on its "軟體更新" page instead of starting the
        ' updater from here.
        If Ver_Code_INF < 20 Then '如果 Ver_Code_INF 的數字小於 20，直接進入彈出警示視窗消息SetMessageDialog(提醒，請透過官網(V4.1.7.(01))進行更新)
            SetMessageDialog("提醒", Ver_Code & " 需透過官網下載主程式升級安裝")
        Else
            CTActionCenter.SetActionCenter("軟體更新", "", "")
        End If

    End Sub

    Private Sub Lab_OnlineUpdate_Click(sender As Object, e As EventArgs) Handles Lab_OnlineUpdate.Click
        ' The label click reuses the button's handler, so both controls follow one path.
        Btn_OnlineUpdate.PerformClick()
    End Sub

    Sub UpdatetOnline()

        ' A manual update targets the version text on Btn_Versino_New. On failure only a dialog
        ' appears and the application keeps running.
        If Not TryStartOfficialUpdater(Btn_Versino_New.Text) Then
            SetMessageDialog("更新失敗", "無法啟動 ElvaLia.exe，請確認更新程式存在後再試一次。")
        End If

    End Sub

    Function TryStartOfficialUpdater(targetVersion As String) As Boolean

        ' The failure message is discarded here. This call uses the "manual" policy with no
        ' attempt tracking, which also sends an empty target version.
        Dim failureMessage As String = String.Empty
        Return TryStartOfficialUpdaterCore(targetVersion, String.Empty, False, False, "manual", failureMessage)

    End Function

    Function TryStartOfficialUpdater(targetVersion As String,
                                     minimumVersion As String,
                                     trackRequiredAttempt As Boolean,
                                     allowExistingRequiredRetry As Boolean,
                                     ByRef failureMessage As String) As Boolean

        ' The policy follows the tracking flag: "required" when attempts are tracked, otherwise
        ' "advisory".
        Return TryStartOfficialUpdaterCore(targetVersion, minimumVersion, trackRequiredAttempt, allowExistingRequiredRetry, If(trackRequiredAttempt, "required", "advisory"), failureMessage)

    End Function

    Private Function TryStartOfficialUpdaterCore(targetVersion As String,
                                                 minimumVersion As String,
                                                 trackRequiredAttempt As Boolean,
                                                 allowExistingRequiredRetry As Boolean,
                                                 policy As String,
                                                 ByRef failureMessage As String) As Boolean

        ' Cleared first so a success path never hands back a stale message.
        failureMessage = String.Empty
        Dim currentVersion As String = NotificationPaint_Ver.Text.Trim()
        ' With tracking on, the attempt store must accept the start before any updater work. A
        ' refusal returns False with the message the store filled in.
        If trackRequiredAttempt AndAlso
           Not ElvaLiaAttemptStore.TryBeginRequiredAttempt(currentVersion, targetVersion, minimumVersion, allowExistingRequiredRetry, failureMessage) Then
            Log_Add("異常", "required 更新未啟動：" & failureMessage, True, True)
            Return False
        End If

        Dim arguments As String
        Dim updaterPath As String
        Try
            ' The arguments carry the executable name, current version, startup folder, this
            ' process id, the installation identity id, the policy, the target version (blank for
            ' "manual") and the minimum version.
            arguments = FenvodexOfficialUpdaterArguments.Build(
                IO.Path.GetFileName(Application.ExecutablePath),
                currentVersion,
                Application.StartupPath,
                Process.GetCurrentProcess().Id,
                FenvodexHostInstallationIdentityStore.Current.Id,
                policy,
                If(policy = "manual", String.Empty, targetVersion),
                minimumVersion)
            ' Any exception from argument building or from preparing the updater path marks a
            ' tracked attempt "updater_prepare_failed" and returns False without closing the
            ' program.
            updaterPath = ElvaLiarProvisioner.EnsureCurrentUpdater(Application.StartupPath)
        Catch ex As Exception
            If trackRequiredAttempt Then
                ElvaLiaAttemptStore.MarkLaunchFailed(currentVersion, targetVersion, minimumVersion, "updater_prepare_failed")
            End If
            failureMessage = "無法準備正式更新程式，請重新建置完整 FenvoDex 後再試一次。"
            Log_Add("異常", failureMessage & "未結束目前程式：" & ex.Message, True, True)
            Return False
        End Try

        Dim updaterProcess As System.Diagnostics.Process = Nothing
        Try
            ' 啟動 ElvaLia.exe，傳入佈署工具需要的元件資訊與版號（不要重複加引號，Process.Start 會自動處理）
            SetUpdateStatus("執行更新")
            ' The prepared path is the program to run, and the startup folder is its working
            ' directory.
            Dim ProInfo As New ProcessStartInfo With {
                .FileName = updaterPath,
                .Arguments = arguments,
                .WorkingDirectory = Application.StartupPath,
                .UseShellExecute = True
            }

            ' Overlay forms are closed before the updater process starts.
            CloseUpdaterOverlayFormsBeforeStart()
            updaterProcess = Process.Start(ProInfo)

            ' Process.Start can return Nothing when no new process resource is created. That case
            ' is thrown into the catch below and handled like any other start failure.
            If updaterProcess Is Nothing Then
                Throw New InvalidOperationException("ElvaLia.exe 未建立處理程序。")
            End If
        Catch ex As Exception
            ' On a start failure the status shows a failure, a tracked attempt is marked
            ' "process_start_failed", False is returned, and the program stays open.
            SetUpdateStatus("啟動失敗")
            If trackRequiredAttempt Then
                ElvaLiaAttemptStore.MarkLaunchFailed(currentVersion, targetVersion, minimumVersion, "process_start_failed")
            End If
            failureMessage = "ElvaLia.exe 無法建立更新程序。"
            Log_Add("異常", "X86 版本更新程式啟動失敗，未結束目前程式：" & ex.Message, True, True)
            Return False
        End Try

        ' Once the process is running, a failure to record its identity is only logged; shutdown
        ' still continues.
        If trackRequiredAttempt AndAlso
           Not ElvaLiaAttemptStore.MarkUpdaterStarted(currentVersion, targetVersion, minimumVersion, updaterProcess, updaterPath) Then
            Log_Add("異常", "X86 更新器已啟動，但無法補寫程序識別；下次啟動仍會使用 prepared 紀錄阻止自動重試。", True, True)
        End If

        If policy = "manual" Then
            Log_Add("系統", "手動強制更新：目前 " & currentVersion & "，官網 stable；版本頁顯示 " & targetVersion, True, True)
        Else
            Log_Add("系統", "執行 X86 線上軟體更新，更新版號 : " & targetVersion, True, True)
        End If

        ' The updater is already running at this point, so broker API shutdown errors are logged
        ' and do not stop the exit.
        Try
            ' 關閉交易結構物件，釋放資源
            With CTLogin
                .SetCloseAPI()
                .SetDelFROM(My.Settings.Broker_Name)
            End With
        Catch ex As Exception
            Log_Add("異常", "更新器已啟動，但關閉券商 API 時發生異常：" & ex.Message, True, True)
        End Try

        ' 最後關閉本身，釋出記憶體
        Me.Hide()
        ' The form is hidden and closed, then the whole application exits. True is still returned
        ' to the caller.
        Me.Close()
        Application.Exit()
        Return True

    End Function

    Private Sub CloseUpdaterOverlayFormsBeforeStart()

        ' Calls from another thread are re-run on the form's UI thread, so the forms are
        ' enumerated and closed on the thread that owns them.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf CloseUpdaterOverlayFormsBeforeStart))
            Return
        End If

        ' Matching forms go into a separate list first, because closing a form while looping over
        ' Application.OpenForms would change that collection.
        Dim overlayForms As New List(Of Form)
        For Each openForm As Form In Application.OpenForms
            If TypeOf openForm Is CTActionCenter OrElse
               TypeOf openForm Is CTOpacityScreen Then
                overlayForms.Add(openForm)
            End If
        Next

        For Each overlayForm In overlayForms
            ' Forms already disposed or being disposed are skipped.
            If overlayForm.IsDisposed OrElse
               overlayForm.Disposing Then
                Continue For
            End If

            overlayForm.Hide()
            overlayForm.Close()
        Next

    End Sub

    Sub GetDueday()
        Try
            ' If the settings value cannot be parsed, the empty catch ends the method and the
            ' reminder button keeps its current visibility.
            Dim LicensDate As Date = CDate(My.Settings.Licens_Dueday) '使用權截止日
            ' Today is cut to midnight, so DateDiff counts whole calendar days against the due
            ' date.
            Dim DateNow As Date = CDate(Format(Date.Now, "yyyy/MM/dd")) '設定今日

            '使用權到期日，關閉交易程式
            If Now.ToString("yyyy/MM/dd") > LicensDate Then
                Log_Add("異常", "使用權限已過期，請至官網選購續延方案", True, True)
                ' An expired licence calls SetExit and skips the reminder update.
                SetExit()
                Exit Sub
            End If

            '距離使用權到期天數小於等於7天，顯示提醒
            Btn_ShowDueday.Visible = Int(DateDiff(DateInterval.Day, DateNow, LicensDate)) <= 7 '會期到期日，前一週通知顯示到期日
        Catch ex As Exception
        End Try
    End Sub

    Sub SetShowDueday()
        Dim DateNow As Date
        Dim LicensDate As Date
        Dim DaysTotal As Int32
        Try
            DateNow = CDate(Format(Date.Now, "yyyy/MM/dd"))
            LicensDate = CDate(My.Settings.Licens_Dueday)
            ' Whole days left: a due date three days ahead gives 3 and shows the button; eight
            ' days ahead gives 8 and hides it. A past due date gives a negative number and still
            ' shows it.
            DaysTotal = Int(DateDiff(DateInterval.Day, DateNow, LicensDate))
            If DaysTotal <= 7 Then
                Dim Text_Show = "使用權限即將到期，剩餘天數 : " & DaysTotal
                Btn_ShowDueday.Text = Text_Show
                Log_Add("系統", Text_Show, True, False)
            End If
            '會期到期日，前一週通知顯示到期日
            Btn_ShowDueday.Visible = DaysTotal <= 7
        Catch ex As Exception
            ' Errors here are logged, unlike the silent catch in GetDueday.
            Log_Add("異常", "確認會期事件，" & ex.Message, False, True)
        End Try
    End Sub

    '檢查訂閱訊號商品到期日
    Sub GetSignalDueday()

        Try

            ' Returns quietly while the subscription table has not been loaded.
            If dt_SubSignal Is Nothing Then
                Exit Sub
            End If

            Dim drows() As DataRow = dt_SubSignal.Select() '取出所有訊號
            ' Walks the rows from last to first. Delete only marks a row, so the array keeps its
            ' length during the loop.
            For i As Integer = drows.Count - 1 To 0 Step -1
                ' The "yyyy/MM/dd" strings are fixed-width, so comparing them as text follows date
                ' order; a plan expires on the day after its 到期日.
                Dim parsedDateTime As DateTime = CDate(drows(i)("到期日"))
                '判斷使用權，到期關閉所有群組
                If Now.ToString("yyyy/MM/dd") > parsedDateTime.ToString("yyyy/MM/dd") Then
                    Dim e_dr As DataRow = dt_Group_Signal.Rows.Find(drows(i)("訂閱方案"))
                    ' A plan with no matching row in dt_Group_Signal is skipped and its row is
                    ' kept.
                    If e_dr Is Nothing Then
                        Continue For
                    End If
                    Log_Add("異常", "【訂閱方案 : " & drows(i)("訂閱方案") & "】使用期限已過期，請至官網選購續延方案", True, True)
                    ' Signal actions for the plan are removed before its row is marked deleted.
                    Del_Signal_Action(drows(i)("訂閱方案"))
                    drows(i).Delete()
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub

    '自動備份
    Sub SetAutoBackup()
        ' CheckHour keeps the last hour seen as "HH". Calls at 09:05 and 09:40 back up once, and
        ' the first call at 10:xx backs up again.
        If Not (CheckHour = Now.ToString("HH")) Then
            CheckHour = Now.ToString("HH")
            CTBackup.SaveAutoBackup()
        End If
    End Sub

    '寫入本地檔案
    '使用權限檔、
    '委託紀錄檔、
    '訂單編號檔、
    '選用設定檔
    '記錄備份檔
    Sub SetImBackup()
        ' Each failing write is logged and skipped, and the remaining writes still run.
        WriteBackupXml(dt_Acc_List, Application.StartupPath & "/DB/" & TextXML_Acc_List)
        ' All files are written under the DB folder inside the startup path.
        WriteBackupXml(dt_Acc_ListOP, Application.StartupPath & "/DB/" & TextXML_Acc_ListOP)
        WriteBackupXml(dt_Group_Signal, Application.StartupPath & "/DB/GroupSignalNew")
        WriteBackupXml(dt_Acc_ListOP, Application.StartupPath & "/DB/" & TextXML_Acc_ListOP)
        WriteBackupXml(dt_OrderNo, Application.StartupPath & "/DB/UserOrderNO")
        WriteBackupXml(dt_Strategy, Application.StartupPath & "/DB/" & TextXML_Strategy)
    End Sub

    Private Sub WriteBackupXml(table As DataTable, path As String)
        Try
            ' WriteXml writes the table's rows to the given path. Any exception stays inside this
            ' helper.
            table.WriteXml(path)
        Catch ex As Exception
            ' The failing path is included in the log so the missing file can be found.
            Log_Add("異常", "備份檔寫入失敗：" & path & "，" & ex.Message, True, True)
        End Try
    End Sub

    Sub CreatChangeSettlementData()

        ' A new table replaces the old one, so any rows queued earlier are dropped.
        dt_ChangeSettlement = New DataTable("ChangeSettlement")
        With dt_ChangeSettlement
            .Columns.Add("市場", GetType(String))
            .Columns.Add("商品", GetType(String))
            .Columns.Add("交易所", Type.GetType("System.String"))
            .Columns.Add("舊倉月份", Type.GetType("System.String"))
            .Columns.Add("舊倉代碼", Type.GetType("System.String"))
            .Columns.Add("平倉口數", Type.GetType("System.Decimal"))
            .Columns.Add("新倉月份", Type.GetType("System.String"))
            .Columns.Add("新倉代碼", Type.GetType("System.String"))
            .Columns.Add("建倉口數", Type.GetType("System.Decimal"))
            .Columns.Add("代碼", Type.GetType("System.String"))
            .Columns.Add("合約月份", Type.GetType("System.String"))
            ' Keyed on 舊倉代碼, so only one queued rollover can exist per old contract code;
            ' AddChangeSettlementList checks Find before adding.
            .PrimaryKey = New DataColumn() {.Columns("舊倉代碼")}
        End With

    End Sub


    Sub SetChangeSettlementNew2()
        Try
            Dim hasDueRow As Boolean = False
            ' Groups with an unset code are cleaned first. Any removal counts as a change even
            ' when no group is due.
            Dim hasRemovedRows As Boolean = RemoveExpiredRowsForUnsetGroups()
            ' Due groups are picked by the rollover rules using the code, rollover date and time,
            ' next contract and next code, checked against Now.
            Dim groupRows As DataRow() = dt_Group_Signal.
                AsEnumerable().
                Where(Function(r) IsSettlementGroupDue(r)).
                ToArray()

            ' Nothing is due and nothing was removed, so there is no refresh or save.
            If groupRows.Length = 0 AndAlso Not hasRemovedRows Then
                Return
            End If

            For Each groupRow In groupRows
                Try
                    ' A group runs only when GetGoChangeDay accepts its rollover date and time.
                    If Not GetGoChangeDay(groupRow("換倉日期"), groupRow("換倉時間")) Then
                        Continue For
                    End If

                    ' If earlier settled rows were removed for this group, that counts as a change
                    ' and the group waits for a later pass.
                    If CTTradingModule2.RemoveSettledRowsBeforeCurrent(
                        Convert.ToString(groupRow("群組")),
                        Convert.ToString(groupRow("代碼"))) Then
                        hasRemovedRows = True
                        Continue For
                    End If

                    '判斷目前是否為舊月，避免換日(次日)重新再次執行
                    If groupRow("代碼") = groupRow("次月代碼") Then
                        ' When the current code already equals the next-month code, the rollover
                        ' has already run, so it is not repeated.
                        Continue For
                    End If

                    ' The flag stays True until the refresh after the loop, or until the outer
                    ' catch clears it.
                    Settlementing = True
                    hasDueRow = True

                    SetChangeSettlementLog(groupRow)
                    ' These steps run before UpdateSettlementRow because they read the group's old
                    ' 代碼 and 次月代碼 before the row is changed.
                    AddChangeSettlementList(groupRow)

                    Add_Acc_List(groupRow, True)

                    '換倉前，先新增次月代碼，保留最後一筆換倉資料，方便記錄
                    CTTradingModule2.SetSettlementDel(groupRow("群組"), groupRow("代碼"))
                    CTTradingModule2.CreateSettlementOnlyLastOne(groupRow)

                    '換倉後，更新原倉群組代碼，換成新倉代碼
                    UpdateSettlementRow(groupRow)

                Catch ex As Exception
                    ' A failing group is logged and the loop moves on to the next group.
                    LogSettlementFailureOnce(Convert.ToString(groupRow("群組")), ex)
                End Try
            Next

            If hasDueRow Then
                ' After at least one rollover: orders, held quantities, the contract combo box,
                ' saved data and next-code checks are refreshed, then the timers restart.
                SetChangeOrder()
                '計算庫存口數
                Update_Acc_SignalQty()
                '刷新轉倉合約月份
                CmbSymbItemINI()
                SaveSettlementData()
                SetCheckNextSymbCodeIsOK()
                SetchangeSymbdate()

                Settlementing = False
                Timer_Create_Check.Start()
                Timer_UpdateAccQty.Start()
            ElseIf hasRemovedRows Then
                ' When rows were only removed, no orders are placed; checks and saved data are
                ' still refreshed.
                SetCheckNextSymbCodeIsOK()
                SetchangeSymbdate()
                SaveSettlementData()
            End If
        Catch ex As Exception
            ' An outer failure clears the in-progress flag so later passes are not blocked.
            Settlementing = False
            LogSettlementFailureOnce("全部群組", ex)
        End Try
    End Sub

    Private Function IsSettlementGroupDue(groupRow As DataRow) As Boolean

        Return FenvodexRolloverRules.IsGroupDue(
            Convert.ToString(groupRow("代碼")),
            Convert.ToString(groupRow("換倉日期")),
            Convert.ToString(groupRow("換倉時間")),
            Convert.ToString(groupRow("次月合約")),
            Convert.ToString(groupRow("次月代碼")),
            Now)

    End Function

    Private Function RemoveExpiredRowsForUnsetGroups() As Boolean

        Dim hasRemovedRows As Boolean = False
        For Each groupRow As DataRow In dt_Group_Signal.Select()
            Try
                ' Only groups whose code counts as unset are cleaned here.
                If Not FenvodexRolloverRules.IsUnsetCode(Convert.ToString(groupRow("代碼"))) Then
                    Continue For
                End If

                If CTTradingModule2.RemoveExpiredSettlementRows(Convert.ToString(groupRow("群組")), True) Then
                    hasRemovedRows = True
                End If
            Catch ex As Exception
                LogSettlementFailureOnce(Convert.ToString(groupRow("群組")), ex)
            End Try
        Next

        Return hasRemovedRows

    End Function

    Private Sub LogSettlementFailureOnce(scope As String, ex As Exception)

        ' Key example: the same exception type for group A twice on one day logs once, and again
        ' on the next day; a different type logs separately.
        Dim logKey As String = $"{Now:yyyyMMdd}|{scope}|{ex.GetType().FullName}"
        If settlementFailureLogKeys.Add(logKey) Then
            Log_Add("異常", $"換倉檢查失敗（{scope}）：{ex.Message}", False, True)
        End If

    End Sub

    Private Function IsBlankSettlementField(value As Object) As Boolean

        ' DBNull and Nothing both convert to an empty string and count as blank.
        Return String.IsNullOrWhiteSpace(Convert.ToString(value))

    End Function

    Private Function SafeDate(row As DataRow, columnName As String) As Date?
        ' Nothing falls back to ""; DBNull turns into an empty string, TryParse fails, and the
        ' result is a null Date?.
        Dim valueText = If(row(columnName), "").ToString().Trim()
        Dim parsed As Date
        If Date.TryParse(valueText, parsed) Then Return parsed
        Return Nothing
    End Function


    Sub SetChangeSettlementLog(dr As DataRow)
        Try
            ' "無" is used when the next code is DBNull or blank, and the notice then adds the note
            ' that no removal was done.
            Dim nextSymb As String = If(Not IsDBNull(dr("次月代碼")) AndAlso Not String.IsNullOrWhiteSpace(dr("次月代碼").ToString()),
                                        dr("次月代碼").ToString(),
                                        "無")
            Dim Text As String = String.Format("【換倉通知】{0} - {1} - {2} 已於 {3} {4} 結算，系統已自動切換至次月合約({5})。{6}",
                                               dr("群組"),
                                               dr("代碼"),
                                               dr("合約月份"),
                                               CDate(dr("換倉日期")).ToString("yyyy/MM/dd"),
                                               CDate(dr("換倉時間")).ToString("HH:mm"),
                                               nextSymb,
                                               If(nextSymb = "無", "因無次月合約資料，未執行換倉移除。", ""))

            ' Adds the trading switch, the market rollover flag, the simulation flag and the
            ' signal quantity to the notice.
            Dim CTText As String = String.Format("{0}【交易開關:{1}，市價轉倉:{2}，模擬:{3}，訊號口數:{4}】",
                                               Text, Btn_Start2.Checked, dr("市價轉倉Boolean"), dr("模擬Check"), dr("訊號"))

            Log_Add("系統", CTText, True, False)


        Catch ex As Exception
        End Try
    End Sub

    Sub AddChangeSettlementList(groupDR As DataRow)
        Try
            '停止市價轉倉功能，不下單
            If Not groupDR("市價轉倉Boolean") Then
                Log_Add("系統", String.Format("{0} - 合約月份：{1}，市價轉倉功能關閉，無需執行換倉委托。",
                                          groupDR("代碼"), groupDR("合約月份")), True, False)
                Exit Sub
            End If

            If groupDR("模擬Check") Then
                Log_Add("系統", String.Format("{0} - 合約月份：{1}，模擬功能已開啓，無需執行換倉委托。",
                                          groupDR("代碼"), groupDR("合約月份")), True, False)
                Exit Sub
            End If

            '次月代碼已有庫存時，表示策略已轉倉，不再換倉
            If dt_Acc_List.Rows.Find(groupDR("次月代碼")) IsNot Nothing And GetAccHandQty(groupDR("次月代碼")) <> 0 Then
                Log_Add("系統", String.Format("{0} - 合約月份：{1}，次月代碼已有策略轉倉，不執行換倉委托。",
                                          groupDR("代碼"), groupDR("合約月份")), True, False)
                Exit Sub
            End If

            '只有目前月份有庫存時，才可進行換倉，否則不用換倉
            Dim _accQty As Int16 = GetAccHandQty(groupDR("代碼"))
            If _accQty = 0 Then
                Log_Add("系統", String.Format("{0} - 合約月份：{1}，無庫存，無需執行換倉。",
                                          groupDR("代碼"), groupDR("合約月份")), True, False)
                Exit Sub
            End If

            If dt_ChangeSettlement.Rows.Find(groupDR("代碼")) Is Nothing Then
                Dim dr As DataRow = dt_ChangeSettlement.NewRow()
                dr("市場") = groupDR("市場")
                dr("商品") = groupDR("商品")
                dr("交易所") = groupDR("交易所")
                dr("舊倉月份") = groupDR("合約月份")
                dr("舊倉代碼") = groupDR("代碼")
                ' The close quantity is the negative of the stock and the open quantity equals it:
                ' stock 3 gives -3 and 3, stock -2 gives 2 and -2.
                dr("平倉口數") = -_accQty
                dr("新倉月份") = groupDR("次月合約")
                dr("新倉代碼") = groupDR("次月代碼")
                dr("建倉口數") = _accQty
                ' 代碼 and 合約月份 are left empty in queued rows.
                dr("代碼") = ""
                dr("合約月份") = ""
                dt_ChangeSettlement.Rows.Add(dr)

            Else
                Log_Add("系統", String.Format("{0} - 合約月份：{1}，同一次換倉已排入，不重複下單。",
                                          groupDR("代碼"), groupDR("合約月份")), True, False)
            End If
        Catch ex As Exception
            ' If reading the group name also fails, the fixed label keeps the log key usable.
            Dim groupText = "換倉暫存"
            Try
                groupText = Convert.ToString(groupDR("群組"))
            Catch
            End Try
            LogSettlementFailureOnce(groupText, ex)
        End Try

    End Sub

    Function GetAccHandQty(symb As String) As Int16
        Try
            ' Looks up dt_Acc_List by symbol. A missing row, a non-numeric 庫存 or any exception
            ' returns 0.
            Dim dr As DataRow = dt_Acc_List.Rows.Find(symb)
            If dr IsNot Nothing Then
                If IsNumeric(dr("庫存")) Then
                    Return dr("庫存")
                End If
            End If
        Catch
        End Try
        Return 0
    End Function


    Function GetAccsignalQty(symb As String) As Int16
        Try
            ' Same lookup as GetAccHandQty but reads the 訊號 column, with 0 for any missing or bad
            ' value.
            Dim dr As DataRow = dt_Acc_List.Rows.Find(symb)
            If dr IsNot Nothing Then
                If IsNumeric(dr("訊號")) Then
                    Return dr("訊號")
                End If
            End If
        Catch
        End Try
        Return 0
    End Function

    Function IsAccQtyMatched(symb As String) As Boolean
        Try
            Dim dr As DataRow = dt_Acc_List.Rows.Find(symb)
            If dr IsNot Nothing Then
                ' Compares stock with signal quantity for the symbol. A missing row or an
                ' exception gives False.
                Return dr("庫存") = dr("訊號")
            End If
        Catch
        End Try
        Return False
    End Function

End Class

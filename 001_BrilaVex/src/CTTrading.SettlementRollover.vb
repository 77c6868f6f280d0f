' Rolls futures positions from the current contract to the next month's contract on a Windows
' Forms trading form, and keeps the related tables in sync. SetChangeSettlementN picks the signal
' rows whose rollover moment has passed. For each one, ProcessSettlement asks
' SetChangeSettlement_StringNew whether real market orders are due, closes the old contract, moves
' the row's codes forward with UpdateSettlementRow, then opens the new contract, and the whole
' batch is then saved to XML. SetChangeOrder separately works through the dt_ChangeSettlement
' queue, sending a close and then an open for each row. The sync routines copy the rollover date,
' time, flag and next-contract fields from GetNextsymbDate entries into dt_Group_Signal, and copy
' contract months from signal rows into account rows, while the connection routines keep the
' strategy-link button up to date.
Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 執行換倉，自動設定下個月商品代碼
    ''' </summary>
    Public Sub SetChangeOrder()
        ' Every exit path, including the exception path, empties dt_ChangeSettlement, so queued
        ' rows are acted on at most once and are not kept for a later call.
        Try

            ' Select with no filter returns all rows, so this is an empty-queue check.
            If dt_ChangeSettlement.Select.Count = 0 Then
                Exit Sub
            End If

            If Not Btn_Start2.Checked Then
                Log_Add("系統", "【交易開關未開啟，不執行市價轉倉作業】", True, False)
                dt_ChangeSettlement.Clear()
                Exit Sub
            End If


            If CTLogin.CheckBox_SkipAPI.Checked Then
                Log_Add("系統", "【略過劵商API模式，不執行市價轉倉作業】", False, False)
                dt_ChangeSettlement.Clear()
                Exit Sub
            End If

            ' Each row carries its own close and open quantities, and both are passed as given:
            ' 平倉口數 3 and 建倉口數 2 send a close of 3 old lots, then an open of 2 new lots.
            For Each ws As DataRow In dt_ChangeSettlement.Rows

                Log_Add("系統", String.Format(
                                "【平舊倉，商品代碼:{0}、 部位: {1} 口】 【市價平倉已送出】",
                                ws("舊倉代碼"), ws("平倉口數")), True, False)

                '模式2:市價平舊倉->市價建新倉
                SetSendBorkerOrder_ChangeNew(False, ws, ws("平倉口數"))

                ' Pauses the calling thread 800 ms between the close and the open of each row, so
                ' n rows block for at least 0.8·n seconds.
                Threading.Thread.Sleep(800)

                Log_Add("系統", String.Format(
                                "【建新倉，商品代碼:{0}、部位: {1} 口】 【市價轉倉已送出】",
                                ws("新倉代碼"), ws("建倉口數")), True, False)

                '模式2:市價平舊倉->市價建新倉
                SetSendBorkerOrder_ChangeNew(True, ws, ws("建倉口數"))

            Next

            dt_ChangeSettlement.Clear()


        Catch ex As Exception
            Log_Add("異常", $"執行市價轉倉作業時發生錯誤: {ex.Message}", False, True)
            dt_ChangeSettlement.Clear()
        End Try


    End Sub

    Private Sub Timer_UpdateAccQty_Tick(sender As Object, e As EventArgs) Handles Timer_UpdateAccQty.Tick
        ' The timer is stopped before the Try, so each Start gives exactly one run and an
        ' exception below cannot leave it firing again.
        Timer_UpdateAccQty.Stop()
        Try

            SetAccListINI()
            Restart_Acc_Qty(True)
            ' This follow-up timer is started only after the account reload succeeds; on an
            ' exception it is not started here.
            Timer_OrderNotSyncToNotice.Start()
            Log_Add("系統", "換倉完成後，已透過券商 API 重新取得帳戶庫存資料", False, False)

        Catch ex As Exception
            Log_Add("異常", $"重新取得帳戶庫存資料時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' 換倉日期檢查，代表開始換倉
    ''' </summary>
    Public Sub SetChangeSettlementN()
        Try

            Dim Checked_AutoSettlement As Boolean = False
            ' The filter literal holds only today's date, so it picks rows whose rollover day is
            ' today or earlier and whose next contract is set; the time of day is checked per row
            ' by GetGoChangeDay.
            Dim FindSymbdateRow() As DataRow = dt_Group_Signal.Select(String.Format("換倉日期 <= #{0:yyyy/MM/dd}# AND 次月合約<>'待設定'", Now))

            If FindSymbdateRow.Length = 0 Then
                Exit Sub
            End If

            ' 在方法開始時複製資料
            Dim accListData As DataTable = dt_Acc_List.Copy()

            ' Holdings are read from accListData, a copy taken before the loop, because
            ' ProcessSettlement adds and deletes dt_Acc_List rows; later groups therefore see
            ' holdings as they stood when the method began.
            For Each ws As DataRow In FindSymbdateRow

                If GetGoChangeDay(ws("換倉日期"), ws("換倉時間")) = False Then
                    Continue For
                End If

                ' A row whose next code already equals its current code has nothing to roll, so it
                ' is skipped.
                If ws("代碼") = ws("次月代碼") Then
                    Continue For
                End If

                '該商品是否有庫存
                Dim AccHaveQty As Boolean = GetAccOnHandQty(accListData, ws("代碼"))
                Settlementing = True

                Checked_AutoSettlement = True
                ProcessSettlement(ws, AccHaveQty)

            Next

            ' The follow-up work runs once per call, not once per row: signal quantities, symbol
            ' list, XML save, rollover dates, then the check timer and an account refresh through
            ' the broker API.
            If Checked_AutoSettlement Then

                Update_Acc_SignalQty()
                CmbSymbItemINI()
                ' Saved only after every row is processed, so the XML files hold all rollovers of
                ' this call together.
                SaveSettlementData()
                SetchangeSymbdate()

                Settlementing = False

                Timer_Create_Check.Start()
                SetUpdateAccFun("換倉完成後，已透過券商 API 重新取得帳戶庫存資料")
            End If

            If Settlementing = False Then
                Settlementing = True
            End If

        Catch ex As Exception
            Log_Add("異常", $"執行換倉作業時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' 該成分股有庫存
    ''' </summary>
    ''' <param name="symb"></param>
    ''' <returns></returns>
    Function GetAccOnHandQty(accList As DataTable, symb As String) As Boolean
        Try
            ' Rows.Find needs a primary key on the copied table; when there is none (the exception
            ' is caught) or no row matches, the method returns False.
            Dim row As DataRow = accList.Rows.Find(symb)
            If row IsNot Nothing Then
                Dim qty As Integer
                If Integer.TryParse(row("庫存").ToString(), qty) Then
                    ' Any nonzero quantity counts, so -2 and 2 both give True, while 0 or text
                    ' that is not an integer gives False.
                    Return Math.Abs(qty) > 0
                End If
            End If
            Return False

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 處理換倉的主邏輯
    ''' </summary>
    Private Sub ProcessSettlement(dr As DataRow, accHaveQty As Boolean)
        Try
            '換倉日期檢查，有庫存，或無庫存判斷
            Dim ExecuteStatus As Boolean = SetChangeSettlement_StringNew(dr, accHaveQty)

            '有庫存才下市價單
            If ExecuteStatus Then
                '優先執行訊號的平倉單
                ExecuteSettlement_Old(dr)
            End If

            ' These account and settlement updates run whether or not orders were sent, so the
            ' group rolls forward even when only a notice was logged.
            Add_Acc_List(dr, True)
            CTTradingModule2.SetSettlementDel(dr("群組"), dr("代碼"))
            CTTradingModule2.CreateSettlementOnlyLastOne(dr)

            '更新訊號行
            UpdateSettlementRow(dr)

            '有庫存才下市價單
            If ExecuteStatus Then
                '執行建倉的新倉單
                ExecuteSettlement_New(dr)
            End If


        Catch ex As Exception
            ' An exception stops the remaining steps for this row only, and the caller's loop goes
            ' on to the next group.
            Log_Add("異常", $"換倉處理時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    Private Sub UpdateSettlementRow(ByRef dr As DataRow)
        Try
            ' 取得當前換倉資料
            Dim symbDate As DataRow = CTTradingModule2.GetNextsymbDate(dr("群組"), 1)
            ' 取得下月換倉資料
            Dim symbDateNext As DataRow = CTTradingModule2.GetNextsymbDate(dr("群組"), 2)

            ' Entry 1 supplies the rollover date, time and flag, and entry 2 supplies the next
            ' code and month. For example, a group on code A with next code B becomes code B, and
            ' its next code becomes entry 2's 交易代碼, or 待設定, which keeps SetChangeSettlementN from
            ' selecting it again.
            dr.BeginEdit()

            ' The old code is kept so its account rows can be removed after the edit.
            Dim oldSym As Object = dr("代碼")

            ' 更新當前資料
            dr("代碼") = dr("次月代碼")
            dr("合約月份") = dr("次月合約")

            ' 更新下月資料
            dr("次月代碼") = If(symbDateNext IsNot Nothing, symbDateNext("交易代碼"), "待設定")
            dr("次月合約") = If(symbDateNext IsNot Nothing, symbDateNext("合約月份"), "待設定")

            ' 更新換倉時間
            If symbDateNext IsNot Nothing Then
                dr("換倉日期") = symbDate("換倉日期")
                dr("換倉時間") = symbDate("換倉時間")
                dr("市價轉倉Boolean") = symbDate("市價轉倉Boolean")
            Else
                ' Without a following entry, the schedule is cleared and market rollover is turned
                ' off, so the row waits for new rollover data.
                dr("換倉日期") = DBNull.Value
                dr("換倉時間") = DBNull.Value
                dr("市價轉倉Boolean") = False
            End If

            dr.EndEdit()

            ' Account rows for the old code are deleted only after EndEdit, once the signal row
            ' holds its new code.
            Del_Acc_Data(oldSym)


        Catch ex As Exception
            Log_Add("異常", $"更新換倉 DataRow 失敗:{ex.Message}", False, True)
        End Try
    End Sub

    Private Sub SaveSettlementData()
        Try
            ' Both tables are written to files under the DB folder beside the executable, and each
            ' write replaces the file with the table's current rows.
            dt_Acc_List.WriteXml(Application.StartupPath() & "/DB/" & TextXML_Acc_List)
            dt_Group_Signal.WriteXml(Application.StartupPath() & "/DB/" & TextXML_Group_Signal)
        Catch ex As Exception
            Log_Add("異常", $"存儲 XML 資料時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' 是否要換倉
    ''' </summary>
    ''' <param name="ChangeDay"></param>
    ''' <returns></returns>
    Function GetGoChangeDay(ChangeDay As Date, ChangeTime As Date) As Boolean

        Try
            Dim CheckDay As Date = Now.Date
            Dim CheckTime As TimeSpan = Now.TimeOfDay
            ' ChangeTime's date part is ignored and only its time of day is added to ChangeDay; a
            ' ChangeDay at midnight plus a ChangeTime of 13:45 gives that day at 13:45, and the
            ' method returns True from then on.
            Dim SettlementDateTime As DateTime = ChangeDay.Add(ChangeTime.TimeOfDay)
            Return Now >= SettlementDateTime

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' 設定 <換倉> 標籤 顯示
    ''' </summary>
    ''' <param name="GroupDr"></param>
    ''' <returns></returns>
    Function SetChangeSettlement_StringNew(GroupDr As DataRow, accHaveQty As Boolean) As Boolean

        ' A null or blank next code shows as 無 in the notice, and the notice then adds the
        ' no-next-contract remark.
        Dim secondterm As String = If(Not IsDBNull(GroupDr("次月代碼")) AndAlso
                          Not String.IsNullOrWhiteSpace(GroupDr("次月代碼").ToString()),
                          GroupDr("次月代碼").ToString(),
                          "無")

        ' CDate runs outside any Try, so a null date or time throws to ProcessSettlement, which
        ' then skips the rest of that row's rollover.
        Dim notifyMsg As String = $"【換倉通知】{GroupDr("群組")} - {GroupDr("代碼")} - {GroupDr("合約月份")} 已於 {CDate(GroupDr("換倉日期")).ToString("yyyy/MM/dd")} {CDate(GroupDr("換倉時間")).ToString("HH:mm")} 結算，系統已自動切換至次月合約({secondterm})。{If(secondterm = "無", "因無次月合約資料，未執行換倉移除。", "")}"

        Dim Signal As Integer = GroupDr("訊號")
        '保證金檢查是否有庫存
        Dim ChageCheck As Boolean = (GroupDr("市價轉倉Boolean") And Signal <> 0)
        Dim OpenOrderCheck As Boolean = Btn_Start2.Checked
        Dim Simulation As Boolean = GroupDr("模擬Check")

        ' Returns True only when trading is on, the group is not simulated, market rollover
        ' applies and the account holds the contract; every other case logs and returns False.
        If OpenOrderCheck And Not Simulation And ChageCheck Then

            '有庫存才處理換倉及市價單
            If accHaveQty Then
                Log_Add("系統", notifyMsg, True, False)
                Return True
            Else
                ' 跳過僅紀錄訊息的情況
                Log_Add("系統", $"{notifyMsg} 【商品代碼對應的倉位為零，無需轉移口數】", True, False)
                Return False
            End If

        ElseIf Not OpenOrderCheck AndAlso ChageCheck Then
            '2024/08/21 修正 ==========================================================================
            Log_Add("系統", $"{notifyMsg} 【市價轉倉失敗，未開啟交易】", True, False)
            Return False
        Else
            ' The remaining cases, such as simulated groups or a zero signal, log the inputs that
            ' held back the orders.
            Log_Add("系統", $"{notifyMsg}【交易開關:{OpenOrderCheck}，市價轉倉:{GroupDr("市價轉倉Boolean")}，模擬:{Simulation}，訊號口數:{Signal}】", True, False)
            Return False
        End If

    End Function

    ''' <summary>
    ''' 執行舊倉平倉，新倉開倉
    ''' </summary>
    ''' <param name="GroupDr"></param>
    ''' <param name="signalQty"></param>
    Private Sub ExecuteSettlement(GroupDr As DataRow, signalQty As Integer)
        ' Exceptions are swallowed here with no log entry.
        Try

            Log_Add("系統", $"【{GroupDr("群組")} - 平舊倉，部位: {signalQty} 口】 【市價平倉已送出】", True, False)
            ' The close is sent with the negated quantity and the open with the quantity as given,
            ' so a signal of 2 sends -2 and then 2.
            SetSendBorkerOrder_Change(False, GroupDr, -signalQty)

            ' 等待平倉完成
            Threading.Thread.Sleep(2000)

            Log_Add("系統", $"【{GroupDr("群組")} - 建新倉，部位: {signalQty} 口】 【市價轉倉已送出】", True, False)
            SetSendBorkerOrder_Change(True, GroupDr, signalQty)

        Catch ex As Exception
            ' 處理可能的異常
        End Try
    End Sub

    Private Sub ExecuteSettlement_Old(GroupDr As DataRow)
        Try

            ' ProcessSettlement calls this before the row is updated, so 代碼 still names the old
            ' contract.
            Dim signalQty As Integer = GroupDr("訊號")
            Log_Add("系統", $"【{GroupDr("群組")} - 平舊倉，商品代碼:{GroupDr("代碼")}、 部位: {signalQty} 口】 【市價平倉已送出】", True, False)
            SetSendBorkerOrder_Change(False, GroupDr, -signalQty)

            ' 等待平倉完成
            Threading.Thread.Sleep(2000)

        Catch ex As Exception
            ' 處理可能的異常
        End Try
    End Sub

    Private Sub ExecuteSettlement_New(GroupDr As DataRow)
        Try

            ' Called after UpdateSettlementRow, so 代碼 and 訊號 are read from the already-rolled row.
            Dim signalQty As Integer = GroupDr("訊號")
            Log_Add("系統", $"【{GroupDr("群組")} - 建新倉，商品代碼:{GroupDr("代碼")}、部位: {signalQty} 口】 【市價轉倉已送出】", True, False)
            SetSendBorkerOrder_Change(True, GroupDr, signalQty)

        Catch ex As Exception
            ' 處理可能的異常
        End Try
    End Sub

    ''' <summary>
    ''' 設定 <換倉> 標籤 顯示
    ''' </summary>
    ''' <param name="SettlemenList"></param>
    ''' <returns></returns>
    Function SetChangeSettlement(SettlemenList() As DataRow) As Boolean

        Dim SetSettlemented As Boolean = False
        ' Only the first element is read, so SettlemenList must hold at least one row; every
        ' signal row of that module is then processed.
        Dim SettlemenDrs() As DataRow = dt_Group_Signal.Select("模組='" & SettlemenList(0)("模組名稱") & "'")

        For i As Integer = 0 To SettlemenDrs.Count - 1

            '換倉資料檢查
            If SettlemenDrs(i)("代碼") <> SettlemenList(0)("交易代碼") Then
                ' SetChangeSettlement_String returns the new code, which is written into the row,
                ' so the code changes only when it differed.
                SettlemenDrs(i)("代碼") = SetChangeSettlement_String("換倉", SettlemenDrs(i)("代碼"), SettlemenList(0)("交易代碼"), SettlemenList(0)("市價轉倉Boolean"), SettlemenDrs(i)("訊號"), SettlemenList(0)("模組名稱"), SettlemenDrs(i)("群組"), SettlemenDrs(i)("模擬Check"))
            End If

            '訊號資料新增
            Update_Signal_Object(SettlemenDrs(i))

            '帳務資料新增(刪除沒有訂閱的資料 > 對照訊號資料帳務有無 > 新增訊號帳務資料)
            CheckAccSymb_for_Add2(SettlemenDrs(i)("代碼"), SettlemenDrs(i))
            ' These account updates run once per matched signal row, inside the loop.
            CheckAccSymb_for_Del()
            Update_Acc_SignalQty()

            ' Ends True when the module has at least one signal row.
            SetSettlemented = True

        Next

        Return SetSettlemented

    End Function
    ''' <summary>
    ''' 換倉訊息及市價轉倉
    ''' </summary>
    ''' <param name="item"></param>
    ''' <param name="sOldSymb"></param>
    ''' <param name="sNewSymb"></param>
    ''' <param name="SendOrder"></param>
    ''' <param name="ChangeQty"></param>
    ''' <returns></returns>
    Function SetChangeSettlement_String(item As String, sOldSymb As String, sNewSymb As String, SendOrder As Boolean, ChangeQty As Short, ModuleName As String, Group As String, simulation As Boolean) As String


        ' The new code is returned whichever order path runs below, so the caller always receives
        ' it.
        Dim sString As String = sNewSymb

        ' Str is a shared builder; it is cleared at the end so the next call starts empty.
        Str.Append("【 " & item & " : " & sOldSymb & " → " & sNewSymb & " 】" &
                   "【 群組 : " & Group & " 】" &
                   "【 模組 : " & ModuleName & " 】")

        '實單換倉
        If simulation = False And Btn_Start2.Checked = True Then

            ' Orders go out only for a real group with trading on, market rollover set and a
            ' nonzero quantity; ChangeQty is a Short, so the caller's signal must fit that range.
            If SendOrder And ChangeQty <> 0 Then
                Log_Add("系統", Str.ToString & "【 平舊倉，部位 : " & ChangeQty & " 口 】" & "【 市價平倉已送出 】", True, False)
                SetSendBorkerOrder_Close(sOldSymb, ChangeQty, ModuleName)

                Threading.Thread.Sleep(2000)

                Log_Add("系統", Str.ToString & "【 建新倉，部位 : " & ChangeQty & " 口 】" & "【 市價轉倉已送出 】", True, False)
            End If

        End If

        '未開啟開關
        If Not Btn_Start2.Checked And SendOrder And ChangeQty <> 0 Then
            Log_Add("系統", Str.ToString & "【 市價轉倉失敗，未開啟交易 】", True, False)
        End If

        ' Without market rollover, only the code change is logged.
        If Not SendOrder Then
            Log_Add("系統", Str.ToString, True, False)
        End If

        Str.Clear()
        Return sString

    End Function

    ''' <summary>
    ''' 不正常現象自動修正
    ''' </summary>
    Public Sub SetCheckNextSymbCo()

        ' There is no Try here, so an exception ends the whole pass.
        Dim Drs() As DataRow = dt_Group_Signal.Select

        For Each dr As DataRow In Drs
            If IsDBNull(dr("換倉日期")) OrElse IsDBNull(dr("換倉時間")) Then
                ' GoTo NextGroup acts as a continue for this row.
                Log_Add("系統", $"{dr("群組")} - 無次月換倉時間,請盡速建立換倉資訊", False, True)
                GoTo NextGroup
            End If

            Dim symbDate As DataRow = CTTradingModule2.GetNextsymbDate(dr("群組"), 1)      '取得換倉資料
            Dim nextsymbDate As DataRow = CTTradingModule2.GetNextsymbDate(dr("群組"), 2)  '取得下月換倉資料

            ' Rows are corrected only when a following entry exists; the date, time and flag are
            ' then taken from entry 1.
            If nextsymbDate Is Nothing Then GoTo NextGroup

            '自動校正換倉日期
            If dr("換倉日期") <> symbDate("換倉日期") Then dr("換倉日期") = symbDate("換倉日期")
            If dr("換倉時間") <> symbDate("換倉時間") Then dr("換倉時間") = symbDate("換倉時間")
            If dr("市價轉倉Boolean") <> symbDate("市價轉倉Boolean") Then dr("市價轉倉Boolean") = symbDate("市價轉倉Boolean")

NextGroup:

        Next

    End Sub

    ''' <summary>
    ''' 手動或庫存更正設定後，同步到換倉設定 
    ''' </summary>
    Public Sub SetCheckNextSymbCodeIsOK()
        Try


            ' Each row has its own Try, so one failing group does not stop the others.
            For Each dr As DataRow In dt_Group_Signal.Select()
                Try

                    Dim groupName As String = dr("群組").ToString()

                    Dim symbDate As DataRow = CTTradingModule2.GetNextsymbDate(groupName, 1)       '取得換倉資料
                    Dim nextsymbDate As DataRow = CTTradingModule2.GetNextsymbDate(groupName, 2)   '取得下月換倉資料

                    If nextsymbDate Is Nothing Then
                        Log_Add("系統", $"{groupName} - 無法取得次月換倉資料，請盡速建立換倉資訊", False, False)
                        Continue For
                    End If

                    Dim updated As Boolean = False

                    ' The call comes before OrElse so it always runs; written the other way,
                    ' short-circuiting would skip later fields once one had changed, and updated
                    ' ends True if any of the five changed.
                    updated = UpdateFieldIfDifferent(dr, "換倉日期", symbDate) OrElse updated
                    updated = UpdateFieldIfDifferent(dr, "換倉時間", symbDate) OrElse updated
                    ' The date, time and market-rollover flag come from the current month's
                    ' entry, but the contract month and code always come from the following
                    ' month's entry.
                    updated = UpdateFieldIfDifferent(dr, "次月合約", "合約月份", nextsymbDate) OrElse updated
                    updated = UpdateFieldIfDifferent(dr, "次月代碼", "交易代碼", nextsymbDate) OrElse updated
                    updated = UpdateFieldIfDifferent(dr, "市價轉倉Boolean", symbDate) OrElse updated

                    '自動校正換倉
                    If updated Then
                        ' SetchangeSymbdate runs once for each group that changed.
                        SetchangeSymbdate()
                        Log_Add("系統", $"{groupName} - 已自動同步換倉設定，" &
                        $"換倉日期:{CDate(symbDate("換倉日期")).ToString("yyyy/MM/dd")} - " &
                        $"換倉時間:{symbDate("換倉時間")} - " &
                        $"次月合約:{nextsymbDate("合約月份")} - " &
                        $"次月代碼:{nextsymbDate("交易代碼")} - " &
                        $"市價轉倉:{symbDate("市價轉倉Boolean")}", False, False)
                    End If
                Catch ex As Exception
                    '2024/07/30
                    LogSettlementFailureOnce(Convert.ToString(dr("群組")), ex)
                End Try
            Next

            '更新交易庫存合約月份
            CheckAccSymbMonth()

        Catch ex As Exception

        End Try
    End Sub


    Private Function UpdateFieldIfDifferent(dr As DataRow, columnName As String, sourceRow As DataRow) As Boolean
        ' OrElse skips the comparison when the field is blank, and a blank field is always
        ' overwritten.
        If IsBlankSettlementField(dr(columnName)) OrElse dr(columnName) <> sourceRow(columnName) Then
            dr(columnName) = sourceRow(columnName)
            Return True
        End If
        Return False
    End Function

    Private Function UpdateFieldIfDifferent(dr As DataRow, columnName1 As String, columnName2 As String, sourceRow As DataRow) As Boolean
        ' Same rule, but the value comes from a differently named column, so 次月代碼 takes the
        ' source's 交易代碼.
        If IsBlankSettlementField(dr(columnName1)) OrElse dr(columnName1) <> sourceRow(columnName2) Then
            dr(columnName1) = sourceRow(columnName2)
            Return True
        End If
        Return False
    End Function

    Public Sub CheckAccSymbMonth()

        Try

            ' One exception silently ends the whole pass and leaves later rows unchecked.
            For Each dr As DataRow In dt_Acc_List.Select()

                Dim AccSymb As Object = dr("代碼")
                Dim AccMonth As Object = dr("合約月份")
                ' Only the first signal row with the same code is used, and account rows with no
                ' matching code keep their month.
                Dim SignalRow As DataRow = dt_Group_Signal.Select($"代碼='{AccSymb}'").FirstOrDefault()
                If SignalRow Is Nothing Then Continue For
                Dim SignalMonth As Object = SignalRow("合約月份")

                If AccMonth <> SignalMonth Then
                    dr("合約月份") = SignalMonth
                    Log_Add("系統", $"{AccSymb} - 已自動同步合約月份， 合約月份: {SignalMonth}", False, False)
                End If

            Next

        Catch ex As Exception

        End Try

    End Sub

    Public Sub SetConnect_Strategy(Status As Boolean)

        Try
            ' The separate indicator is shown only while the link is disconnected.
            Me.ShowBtn_Strategy_Connect.Visible = Not Status
            ' Exits when the button already shows this state, so a repeated status causes no
            ' update and no log.
            If Btn_Strategy_Connect.Checked = Status Then Exit Sub

            ' 更新 UI 元素
            Btn_Strategy_Connect.Checked = Status
            Btn_Strategy_Connect.Text = If(Status, "連線", "斷線")

            ' 記錄日誌（根據 CTLogin.Visible 決定是否記錄）
            If CTLogin.Visible Then Exit Sub
            If Not OnceSignal Then Exit Sub

            Log_Add("異常",
                    If(Status, "CT策略訂閱平台恢復連線", "CT策略訂閱平台連線失敗!"),
                    True, False
                )


        Catch ex As Exception
            ' 處理可能的異常
        End Try
    End Sub

    Public Sub SetStrategyConnect()
        Try
            ' 查詢未連線的狀態
            Dim FindStasus() As DataRow = dt_Strategy.Select("狀態Status='False'")

            ' Connected means no strategy row has 狀態Status 'False'; otherwise the button text
            ' shows the first such row's 狀態備註.
            Dim connected As Boolean = FindStasus.Count = 0
            Dim status As Object = If(FindStasus.Count = 0, "", FindStasus(0)("狀態備註"))

            With Btn_Strategy_Connect
                ' 更新按鈕狀態
                If .Checked <> connected Then
                    .Checked = connected
                End If
                If .Text <> If(connected, "連線", status) Then
                    .Text = If(connected, "連線", status)
                End If
            End With


        Catch ex As Exception
            ' 處理可能的異常
        End Try
    End Sub

    Public Sub SetStrategyConnect2()

        Try
            Dim currentStatus As Boolean = GetWebSocketStatus()
            ' 只在連線狀態改變時執行操作
            If currentStatus = LastWebSocketStatus Then Exit Sub

            SetConnect_Strategy(currentStatus)
            Dim statusMsg As String = If(
                currentStatus,
                "已成功連線至 TradingView 伺服器",
                "TradingView 伺服器已恢復連線"
            )
            Log_Add("系統", statusMsg, False, False)
            ' A new connection sends the stored mail setting through SetReturn_Str, while a lost
            ' one starts Timer_Disconnect.
            If currentStatus Then
                SetReturn_Str(My.Settings.Apply_Mail)
            Else
                Timer_Disconnect.Start()
            End If

            ' Stored last, so an exception above keeps the old value and the next call treats the
            ' status as changed again.
            LastWebSocketStatus = currentStatus

        Catch ex As Exception
            ' 處理可能的異常
        End Try
    End Sub


End Class

' Applies broker fill and cancel reports to the in-memory order table (dt_OrderNo) and to account
' positions. SetUpdateOrderbyNO looks up the order row and builds a new cumulative matched
' quantity through Update_Acc_DealQty and GetSumModelQty. GetOrderStatus then derives the new
' status, and the method logs, saves the tables to XML and publishes snapshots. Two work tables
' drive follow-up checks, each with its own timer. dt_OrderQtyStatus flags symbols whose position
' looks abnormal, and Timer_CheckOrderQty turns each flag older than 2 seconds into an account
' refresh. dt_OrderSendStatus holds market orders not yet fully matched, and Timer_CheckSendOrder
' forces a refresh if any entry outlives one timer interval.
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports System.Threading
Imports MasterFutTradeCS
Imports Newtonsoft.Json.Linq

Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' If no row is found, the report is logged as "MatchLoss" and dropped. Any exception is
    ''' logged, and column changes made before it remain on the row.
    ''' </summary>
    Sub SetUpdateOrderbyNO(ByVal Status As String, ByVal Symb As String, ByVal OrderNO As String, ByVal OK_Price As String, ByVal OK_Qty As String, ByVal msg As String)
        Try
            SetAddOrderNO_byOtherStation(OrderNO, 0, 0, OK_Price, OK_Qty, Symb, False)

            ' GetOrderID tries an exact order number first, then a substring match limited to this
            ' symbol. Rows whose number starts with "[已結束]" are never returned.
            Dim DR = GetOrderID(OrderNO, Symb)
            If DR.Count = 0 Then
                Call Log_Add("系統", $"MatchLoss-{Status}、{Symb}、{OrderNO}、{OK_Price}、{OK_Qty}", False)
                Exit Sub
            End If

            Dim ImageConverter As New ImageConverter '轉換圖片格式
            ' The status is read before any column is overwritten, so GetOrderStatus compares
            ' against the state the order had before this report.
            Dim OrigStatus = DR(0)("狀態").ToString '先記住原狀態,作比對
            Dim MatchQty = GetNullChange(DR(0)("成交數量").ToString)
            Dim OrigQty = GetNullChange(DR(0)("委託數量").ToString)
            ' NeedUpdate stays True while the order is not fully matched. This lets
            ' Update_Acc_DealQty act even when the reported quantity equals the stored one, e.g.
            ' stored 2, reported 2, ordered 5.
            Dim NeedUpdate = Not (OrigQty = MatchQty)

            ' An order that is already fully matched (both quantities nonzero and equal) treats
            ' any further report as a duplicate. It only schedules an account refresh after 3000
            ' ms and returns, so a later cancel report for it is ignored as well.
            If MatchQty <> 0 AndAlso OrigQty <> 0 AndAlso MatchQty = OrigQty Then
                Call Log_Add("API", $"委託書號:{OrderNO}，商品:{Symb}，價格:{OK_Price}，數量({OrigQty})已全部成交，忽略重複回報。", False)
                Call DelayThenUpdateAcc("", 3000, Symb) '重新取得帳戶庫存資料
                Exit Sub
            End If

            DR(0)("代碼") = Symb
            DR(0)("成交價格") = OK_Price
            ' The return value becomes the new cumulative matched quantity, and the account
            ' position moves by the difference. This must run before MatchQtyNow is read back
            ' below.
            DR(0)("成交數量") = Update_Acc_DealQty(Status, DR(0)("代碼"), OK_Price, DR(0)("成交數量"), OK_Qty, NeedUpdate)
            DR(0)("更新日期") = Now.ToString("MM/dd")
            DR(0)("更新時間") = Now.ToString("HH:mm:ss")

            'Update Order Status
            Dim MatchQtyNow As Double = GetNullChange(DR(0)("成交數量").ToString)
            ' The status is derived from the matched quantity after this report against the
            ' ordered quantity.
            DR(0)("狀態") = GetOrderStatus(OrigStatus, Status, MatchQtyNow, OrigQty)

            ' The status image is rebuilt from the new status, the order type and the row, then
            ' stored as a byte array.
            DR(0)("狀態Img") = ImageConverter.ConvertTo(GetBitmap(DR(0)("狀態"), DR(0)("委託方式").ToString, DR(0)), Type.GetType("System.Byte[]")) '更新 狀態圖片

            Select Case DR(0)("狀態")
                Case "成交", "部份成交", "成功"
                    Call Log_Add("成交",
                    $"【交易商品 : {DR(0)("代碼")}】【委託成交】" &
                    $"【委託方式 : {DR(0)("委託方式")}、成交價格 : {OK_Price}、成交數量 : {OK_Qty}】" &
                    $"【交易平台 : {DR(0)("交易平台")}】【委託書號 : {OrderNO}】" _
                   , True)

                    ' Only market-type orders are tracked in dt_OrderSendStatus. A full match
                    ' removes the entry; otherwise the entry is added if missing and
                    ' Timer_CheckSendOrder starts.
                    If GetOrderIsMarketType(DR(0)("委託方式").ToString) Then SetOrderSendTable(DR(0), MatchQtyNow = OrigQty) '更新委託回補暫存表 ;市價類型才寫入緩存避免確認帳戶庫存次數過多

                    If DR(0)("狀態").ToString = "部份成交" Then
                        ' A partial match triggers a delayed mismatch notice. Any other fill
                        ' status rechecks the symbol's position row at once.
                        Call DelayThenNoticeAccMismatch($"【委託書號 : {OrderNO}】部份成交重新取得賬戶資訊", 3000, Symb) '重新取得帳戶庫存資料
                    Else
                        SetOrderNotSyncToNotice(DR(0)("代碼").ToString)
                    End If

                Case "刪單"
                    ' Example: ordered 5 and matched 2 gives 3 cancelled. The result is converted
                    ' to Short.
                    Dim CanceledQty As Short = OrigQty - MatchQtyNow
                    Call Log_Add("委託",
                    $"【交易商品 : {DR(0)("代碼")}】【刪單成功】" &
                    $"【委託方式 : {DR(0)("委託方式")}、委託價格 : {DR(0)("委託價格")}、刪減數量 : {CanceledQty}】" &
                    $"【交易平台 : {DR(0)("交易平台")}】【委託書號 : {OrderNO}】" _
                   , True)
            End Select

            ' Both tables are written on every processed report, and the snapshots are published
            ' for the account currently chosen in Cmb_Broker_Acc.
            dt_OrderNo.WriteXml(Application.StartupPath & "/DB/UserOrderNO") '更新委託資料庫
            dt_Acc_List.WriteXml(Application.StartupPath & "/DB/" & TextXML_Acc_List) '紀錄帳戶庫存
            SchedulePublishOrdersSnapshot()
            SchedulePublishPositionsSnapshot(Cmb_Broker_Acc.Text.Trim())
            BuildAccountSummaryPayload()

            ' Receives the cumulative matched quantity, not OK_Qty from this single report.
            ReportOrderFillBackground(
                MatchQtyNow,
                OrderNO,
                CStr(DR(0)("交易平台")),
                CStr(DR(0)("市場")),
                CStr(DR(0)("商品"))
            )

        Catch ex As Exception
            Call Log_Add("異常", "更新成交事件，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' The rules run in sequence and later ones win. Example: original "委託", new "成交", matched 2 of
    ''' 5 gives "部份成交". Equal quantities, including both zero, give "成交". If the original is already
    ''' a fill status and matched is 0 but differs from ordered, the result stays "". A "刪單" report
    ''' always wins.
    ''' </summary>
    Public Function GetOrderStatus(ByVal origStatus As String, ByVal newOrigstatus As String, ByVal matchQty As Double, ByVal orderQty As Double) As String
        Try
            Dim StatusRe As String = ""
            If origStatus <> "成交" AndAlso origStatus <> "部份成交" Then StatusRe = newOrigstatus
            If matchQty = orderQty Then StatusRe = "成交"
            If matchQty <> orderQty AndAlso matchQty <> 0 Then StatusRe = "部份成交"
            If newOrigstatus = "刪單" AndAlso StatusRe <> "刪單" Then StatusRe = "刪單" '確認刪單

            Return StatusRe
        Catch ex As Exception
            ' On an exception, the incoming status is returned unchanged.
            Return newOrigstatus
        End Try
    End Function

    ''' <summary>
    ''' Only the three exact strings count as market type; every other value returns False.
    ''' </summary>
    Public Function GetOrderIsMarketType(ByVal msg As String) As Boolean
        Dim result As Boolean = False
        Try
            Select Case msg
                Case "市價", "範圍市價", "MARKET"
                    result = True
                Case Else
                    result = False
            End Select
        Catch ex As Exception

        End Try
        Return result
    End Function


    ''' <summary>
    ''' The exact-match result is assigned to the function name and returned if nothing else is
    ''' returned. Otherwise it matches the last six characters of OrderNO anywhere in the number,
    ''' limited to this symbol; e.g. "A00123456" searches '%123456%'.
    ''' </summary>
    Public Function GetOrderID2(ByVal OrderNO As String, ByVal Symb As String) As DataRow()

        GetOrderID2 = dt_OrderNo.Select("委託書號='" & OrderNO & "'")

        Try
            If dt_OrderNo.Select("委託書號='" & OrderNO & "'").Length = 0 Then '用後六碼比對委託書號
                Return dt_OrderNo.Select($"委託書號 LIKE '%{Strings.Right(OrderNO, 6)}%' AND 代碼='{Symb}'")
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' In DataTable LIKE, '[[]' escapes the bracket, so '[[]已結束]%' excludes numbers that begin with
    ''' the literal "[已結束]". On an exception an empty array is returned, which the caller treats as
    ''' not found.
    ''' </summary>
    Public Function GetOrderID(ByVal OrderNO As String, ByVal Symb As String) As DataRow()
        Try
            Dim DRF = dt_OrderNo.Select($"委託書號 = '{OrderNO}' AND NOT 委託書號 LIKE '[[]已結束]%'")
            If DRF.Length = 0 Then
                Return dt_OrderNo.Select($"委託書號 LIKE '%{OrderNO}%' AND 代碼 = '{Symb}' AND NOT 委託書號 LIKE '[[]已結束]%'")
            End If
            Return DRF
        Catch ex As Exception
            Return {}
        End Try
    End Function


    ''' <summary>
    ''' Logs the row as correct or abnormal from 狀態. It then registers the result with goCheck True,
    ''' so an abnormal row starts the confirmation timer, and refreshes the overall status.
    ''' </summary>
    Sub SetOrderNotSyncToNotice(ByVal DR As DataRow)
        Try
            If DR("狀態") = True Then
                Log_Add("系統", "【交易商品 : " & DR("代碼") & "、訊號 : " & DR("訊號") & "、庫存 : " & DR("庫存") & "、均價 : " & DR("均價") & "】" & "【部位正確】", False)
            End If
            If DR("狀態") = False Then
                Log_Add("異常", "【交易商品 : " & DR("代碼") & "、訊號 : " & DR("訊號") & "、庫存 : " & DR("庫存") & "、均價 : " & DR("均價") & "】" & "【部位異常】", False)
            End If

            SetCheckOrderQty(DR("代碼"), DR("狀態"), True)
            SetTotalStatus()

        Catch ex As Exception
            Log_Add("異常", "部位異常通知事件1，" & ex.Message, False, True)
        End Try
    End Sub

    Sub SetOrderNotSyncToNotice(ByVal sSymbCode As String)
        Try
            ' Finds the row by dt_Acc_List's primary key (the symbol); an unknown symbol does
            ' nothing.
            Dim DR = dt_Acc_List.Rows.Find(sSymbCode)
            If DR Is Nothing Then Exit Sub

            If DR("狀態") = True Then
                Log_Add("系統", "【交易商品 : " & DR("代碼") & "、訊號 : " & DR("訊號") & "、庫存 : " & DR("庫存") & "、均價 : " & DR("均價") & "】" & "【部位正確】", False)
            End If
            If DR("狀態") = False Then
                Log_Add("異常", "【交易商品 : " & DR("代碼") & "、訊號 : " & DR("訊號") & "、庫存 : " & DR("庫存") & "、均價 : " & DR("均價") & "】" & "【部位異常】", False)
            End If

            SetCheckOrderQty(DR("代碼"), DR("狀態"), True)
            SetTotalStatus()

        Catch ex As Exception
            Log_Add("異常", "部位異常通知事件2，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Upserts the row keyed by symbol. 執行確認 is the inverse of the position status, so only
    ''' abnormal symbols are picked up by Timer_CheckOrderQty. The timer starts only when goCheck is
    ''' True and the status is abnormal.
    ''' </summary>
    Sub SetCheckOrderQty(ByVal symbCode As String, ByVal QtyStatus As Boolean, ByVal goCheck As Boolean) '部位是否異常 偵測新增
        Try
            Dim DR = dt_OrderQtyStatus.Rows.Find(symbCode)
            If DR Is Nothing Then
                DR = dt_OrderQtyStatus.NewRow

                DR("代碼") = symbCode
                DR("部位狀態") = QtyStatus
                DR("時間戳記") = DateTime.Now
                DR("執行確認") = Not QtyStatus '部位異常為需確認執行 True

                dt_OrderQtyStatus.Rows.Add(DR)

                If goCheck And Not QtyStatus Then Timer_CheckOrderQty.Start()

            Else
                DR("部位狀態") = QtyStatus
                DR("時間戳記") = DateTime.Now
                DR("執行確認") = Not QtyStatus '部位異常為需確認執行 True

                If goCheck And Not QtyStatus Then Timer_CheckOrderQty.Start()

            End If

        Catch ex As Exception
            Log_Add("異常", "偵測部位異常事件，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Unconditionally marks the symbol abnormal and pending, then starts the timer. Symbols with
    ''' no row are ignored.
    ''' </summary>
    Sub SetCheckOrderQty(ByVal symbCode As String) '部位是否異常 偵測修改
        Dim DR = dt_OrderQtyStatus.Rows.Find(symbCode)
        If DR Is Nothing Then Exit Sub

        DR("部位狀態") = False
        DR("時間戳記") = DateTime.Now
        DR("執行確認") = True

        Timer_CheckOrderQty.Start()
    End Sub

    ''' <summary>
    ''' Each pending row whose timestamp is at least 2 seconds old is cleared. One account update is
    ''' run for the whole tick, and only when Btn_Start2 is checked; when it is unchecked, rows are
    ''' still cleared without a refresh.
    ''' </summary>
    Private Sub Timer_CheckOrderQty_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_CheckOrderQty.Tick
        Try
            Dim RandomUpAcc As Boolean = False

            Dim DRs As DataRow() = dt_OrderQtyStatus.Select("執行確認 = 'True'")

            If DRs.Length = 0 Then
                Timer_CheckOrderQty.Stop()
                Exit Sub
            End If

            For i = DRs.Length - 1 To 0 Step -1

                Dim DRt As DateTime = Convert.ToDateTime(DRs(i)("時間戳記"))
                Dim timeSince = DateTime.Now - DRt

                If timeSince.TotalSeconds >= 2 Then '2秒更新
                    DRs(i)("執行確認") = False
                    RandomUpAcc = True
                End If

            Next

            If RandomUpAcc = True AndAlso Btn_Start2.Checked = True Then
                ' Counts account rows marked 'False'. A count of zero sends an empty message to
                ' SetUpdateAccFun.
                Dim accFailCount As Short = GetNullChange(dt_Acc_List.Compute("Count(狀態)", "狀態='False'").ToString)
                SetUpdateAccFun(If(accFailCount = 0, "", "【偵測到部位異常，執行帳戶庫存確認】"))
            End If

            ' Younger rows stay pending, so the timer keeps running until every flag has aged out.
            If dt_OrderQtyStatus.Select("執行確認 = 'True'").Length = 0 Then
                Timer_CheckOrderQty.Stop()
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A one-shot timer: it stops itself, re-reports every symbol, then runs
    ''' DoubleCheck_AccOrderQty.
    ''' </summary>
    Private Sub Timer_OrderNotSyncToNotice_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_OrderNotSyncToNotice.Tick
        Timer_OrderNotSyncToNotice.Stop()
        SetOrderNotSyncToNotice()
        DoubleCheck_AccOrderQty()       '部位確認後更新跟單輸出檔
    End Sub

    Private Sub Timer_OrderNotSyncToNotice2_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer_OrderNotSyncToNotice2.Tick
        Timer_OrderNotSyncToNotice2.Stop()
        SetTotalStatus()
    End Sub

    ''' <summary>
    ''' goCheck is False here, so this pass never starts Timer_CheckOrderQty. Abnormal rows are
    ''' still flagged 執行確認 and are handled the next time that timer runs.
    ''' </summary>
    Sub SetOrderNotSyncToNotice()
        Try
            Dim DRs = dt_Acc_List.Select()
            For i = 0 To DRs.Count - 1

                If DRs(i)("狀態") = True Then
                    Log_Add("系統", "【更新商品 : " & DRs(i)("代碼") & "、訊號 : " & DRs(i)("訊號") & "、庫存 : " & DRs(i)("庫存") & "、均價 : " & DRs(i)("均價") & "】" & "【部位正確】", My.Settings.ShortCut_QtyErrorNotice, False)
                End If
                If DRs(i)("狀態") = False Then
                    Log_Add("異常", "【更新商品 : " & DRs(i)("代碼") & "、訊號 : " & DRs(i)("訊號") & "、庫存 : " & DRs(i)("庫存") & "、均價 : " & DRs(i)("均價") & "】" & "【部位異常】", My.Settings.ShortCut_QtyErrorNotice, False)
                End If

                SetCheckOrderQty(DRs(i)("代碼"), DRs(i)("狀態"), False)

            Next

            SetTotalStatus()

        Catch ex As Exception
            Log_Add("異常", "部位異常通知事件3，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' dt_OrderSendStatus is keyed by order number. Adding an entry that already exists keeps its
    ''' first timestamp, so repeated partial fills do not postpone the timeout.
    ''' </summary>
    Sub SetOrderSendTable(ByVal DRt As DataRow, ByVal goDel As Boolean) '新增委託單暫存
        Try
            Dim orderNo As String = DRt("委託書號").ToString()
            Dim DR = dt_OrderSendStatus.Rows.Find(orderNo)

            If goDel Then
                If DR IsNot Nothing Then dt_OrderSendStatus.Rows.Remove(DR)
            Else
                If DR Is Nothing Then
                    DR = dt_OrderSendStatus.NewRow
                    DR("代碼") = DRt("代碼")
                    DR("委託方式") = DRt("委託方式")
                    DR("委託書號") = orderNo
                    DR("時間戳記") = DateTime.Now
                    dt_OrderSendStatus.Rows.Add(DR)
                    Timer_CheckSendOrder.Start()
                End If
            End If
        Catch ex As Exception
            Log_Add("異常", $"SetOrderSendTable 發生錯誤：{ex.Message}", False, True)
        End Try
    End Sub

    Public Sub SetDelOrderSendStatus(ByVal symb As String)
        Try
            ' The filter is built by concatenating the symbol into the expression.
            For Each dr As DataRow In dt_OrderSendStatus.Select("代碼='" & symb & "'")
                dr.Delete()
            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The timer stops first. If entries exist but none has reached one interval in age, it
    ''' restarts and waits. Otherwise it refreshes the account (unless Btn_TotalStatus is checked)
    ''' and clears every entry, e.g. with a 5000 ms interval, entries aged 6 s and 1 s are both
    ''' cleared.
    ''' </summary>
    Private Sub Timer_CheckSendOrder_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_CheckSendOrder.Tick
        Timer_CheckSendOrder.Stop()
        Try
            Dim TotalDr = dt_OrderSendStatus.Select()
            ' 計時器由較早的委託啟動：只剩未滿一個間隔的委託時，等下一次檢查，不當成沒收到回報
            If TotalDr.Count > 0 AndAlso Not TotalDr.Any(Function(r) (DateTime.Now - CDate(r("時間戳記"))).TotalMilliseconds >= Timer_CheckSendOrder.Interval) Then
                Timer_CheckSendOrder.Start()
                Exit Sub
            End If
            If TotalDr.Count > 0 Then
                If Not Btn_TotalStatus.Checked Then SetUpdateAccFun("【尚未收到成交回報或部分成交，執行更新庫存確認】")
                dt_OrderSendStatus.Clear()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True when any market order is still awaiting a full match.
    ''' </summary>
    Function GetSendOrderCount() As Boolean
        Dim result As Boolean = False
        Try
            Dim drs = dt_OrderSendStatus.Select()
            result = drs.Count > 0
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Logs when the symbol has pending entries, telling callers to skip position correction for
    ''' it.
    ''' </summary>
    Function GetSendOrderCount(ByVal symb As String) As Boolean
        Dim result As Boolean = False
        Try
            Dim drs = dt_OrderSendStatus.Select("代碼='" & symb & "'")
            If drs.Count > 0 Then Log_Add("系統", "【交易商品 : " & symb & "】【部分委托單尚未收到成交回報資料,不執行部位校正偵測 】", False)
            result = drs.Count > 0
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' A cancel report leaves the matched quantity unchanged. Otherwise, a nonzero report is merged
    ''' by GetSumModelQty, and the difference is applied to the position. Example: old 2, merged 5
    ''' moves the position by 3 at Price.
    ''' </summary>
    Function Update_Acc_DealQty(ByVal Status As String, ByVal symb As String, ByVal Price As String, ByVal OQty As Short, ByVal NQty As Short, ByVal NeedUpdate As Boolean) As Short
        Dim Result As Short = OQty

        If Status = "刪單" Then
            Return Result
        End If

        If NQty <> 0 AndAlso (NQty <> OQty Or NeedUpdate) Then

            '不同商品累加
            NQty = GetSumModelQty(OQty, NQty)

            Result = NQty
            Update_Acc_Qty(symb, Price, NQty - OQty, True)

        End If

        Return Result
    End Function

    ''' <summary>
    ''' For the four broker labels listed, the reported quantity is added to the stored one (2 + 3 =
    ''' 5). For any other label, the reported value replaces it (5 stays 5).
    ''' </summary>
    Function GetSumModelQty(ByVal OQty As Short, ByVal NQty As Short) As Short
        Dim Result As Short = NQty
        Select Case CircleBtn_Broker.Text
            Case "華南", "統一", "群益", "康和"
                Result = OQty + NQty
            Case Else
                Result = NQty
        End Select
        Return Result
    End Function

End Class

' Keeps the form's order table, dt_OrderNo, in step with broker activity. It picks status icons
' for rows and runs the ROD countdown: when a row's wait expires, the unfilled quantity is
' cancelled, or cancelled and re-sent as a market order. It drops 建置 rows that get no report in
' time and cancels a symbol's 預掛 rows on request. It also ages rows out across days and colours
' the 交易平台 cell in the account grid. Two timers drive the ROD and 建置 checks, and each stops itself
' once no matching rows remain.
Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts from the 處理 icon, so any status not listed below also returns it. OrderNo_DR is read
    ''' only in the 成功 case.
    ''' </summary>
    Public Function GetBitmap(ByVal status As String, ByVal priceType As String, ByVal OrderNo_DR As DataRow) As Bitmap
        Dim resultBitmap = My.Resources.處理

        Select Case status
            Case "成交"
                resultBitmap = My.Resources.成交
            Case "部份成交"
                resultBitmap = My.Resources.部分成交
            Case "成功"
                ' For 成功, the three flags are tested in order and a later true flag overrides an
                ' earlier one, so 同步補單 wins over 市價轉倉, which wins over 資控清倉.
                If OrderNo_DR("資控清倉") Then resultBitmap = My.Resources.清倉
                If OrderNo_DR("市價轉倉") Then resultBitmap = My.Resources.轉倉
                If OrderNo_DR("同步補單") Then resultBitmap = My.Resources.補單
                ' The plain 成功 icon is used only when none of the three flags is set.
                If OrderNo_DR("資控清倉") = False And OrderNo_DR("市價轉倉") = False And OrderNo_DR("同步補單") = False Then resultBitmap = My.Resources.成功
            Case "處理"
                resultBitmap = My.Resources.處理
            Case "失敗"
                resultBitmap = My.Resources.失敗
            Case "刪單"
                resultBitmap = My.Resources.刪單
            Case "預掛"
                resultBitmap = My.Resources.預掛

        End Select

        Return resultBitmap

    End Function

    ''' <summary>
    ''' Each tick runs SetDelOrderNO, which stops this timer once no row still has ROD確認 set.
    ''' </summary>
    Private Sub Timer_ROD_Check_Tick(sender As Object, e As EventArgs) Handles Timer_ROD_Check.Tick
        SetDelOrderNO()
    End Sub

    Public Sub SetDelOrderNO2()
        Try
            ' Only rows still flagged ROD確認 take part; clearing the flag takes a row out of later
            ' ticks.
            Dim Rows = dt_OrderNo.Select("ROD確認='True'")

            '更新時間判斷
            For i = 0 To Rows.Count - 1
                If Rows(i)("更新時間").ToString = "" Then
                    Rows(i)("更新時間") = Now.ToString("HH:mm:ss")
                End If
                Dim d1 As Date = Rows(i)("更新時間")
                ' Both times come from HH:mm:ss text, so they get the same date, and this variant
                ' does no midnight adjustment.
                Dim d2 As Date = Date.Now.ToString("HH:mm:ss")
                Dim ts As TimeSpan = d2 - d1
                If ts.TotalSeconds > Rows(i)("ROD秒數") Then '超過秒數
                    Rows(i)("ROD確認") = False
                    If Rows(i)("狀態").ToString = "預掛" Or Rows(i)("狀態").ToString = "部份成交" Then '非建置狀態
                        If GetNullChange(Rows(i)("委託數量")) <> GetNullChange(Rows(i)("成交數量")) Then '未全成交
                            Dim OrderQty = GetNullChange(Rows(i)("委託數量")) - GetNullChange(Rows(i)("成交數量"))
                            If Rows(i)("ROD方式").ToString = "2" Then '取消
                                Log_Add("系統", "【交易商品 : " & Rows(i)("代碼") & "】【ROD" & Rows(i)("ROD秒數") & "秒】【委託方式 : " & Rows(i)("委託方式") & "、委託價格 : " & Rows(i)("委託價格") & "、委託數量 : " & Rows(i)("委託數量") & "、成交數量 : " & Rows(i)("成交數量") & "】沒成交，刪除預掛單", True, False)
                            End If
                            If Rows(i)("ROD方式").ToString = "3" Then '改以市價單成交
                                Log_Add("系統", "【交易商品 : " & Rows(i)("代碼") & "】【ROD" & Rows(i)("ROD秒數") & "秒】【委託方式 : " & Rows(i)("委託方式") & "、委託價格 : " & Rows(i)("委託價格") & "、委託數量 : " & Rows(i)("委託數量") & "、成交數量 : " & Rows(i)("成交數量") & "】沒成交，轉市價單", True, False)
                            End If

                            ' The cancel is sent for any ROD方式 value once the row has timed out
                            ' with quantity left, not only for 2 and 3.
                            SetSendBorkerOrder_CloseOrder(Rows(i), OrderQty)
                            SetCheckOrderQty(Rows(i)("代碼")) '建立完成更新該商品部位數與預掛單數
                        End If
                    End If
                Else
                    If Rows(i)("ROD方式").ToString = "2" Then '取消
                        Log_Add("系統", "【非預掛或部分成交狀態不執行刪除預掛單】【交易商品 : " & Rows(i)("代碼") & "】【ROD" & Rows(i)("ROD秒數") & "秒】【委託方式 : " & Rows(i)("委託方式") & "、委託價格 : " & Rows(i)("委託價格") & "、委託數量 : " & Rows(i)("委託數量") & "、成交數量 : " & Rows(i)("成交數量") & "】沒成交，刪除預掛單", True, False)
                    End If
                    If Rows(i)("ROD方式").ToString = "3" Then '改以市價單成交
                        Log_Add("系統", "【非預掛或部分成交狀態不執行轉市價單】【交易商品 : " & Rows(i)("代碼") & "】【ROD" & Rows(i)("ROD秒數") & "秒】【委託方式 : " & Rows(i)("委託方式") & "、委託價格 : " & Rows(i)("委託價格") & "、委託數量 : " & Rows(i)("委託數量") & "、成交數量 : " & Rows(i)("成交數量") & "】沒成交，轉市價單", True, False)
                    End If
                End If
            Next

            ' Once no flagged rows remain, the timer is stopped, so whatever sets ROD確認 must also
            ' start Timer_ROD_Check.
            If dt_OrderNo.Select("ROD確認='True'").Count = 0 Then Timer_ROD_Check.Stop()

        Catch ex As Exception
            Log_Add("異常", "ROD確認程序，" & ex.Message, False, True)
        End Try
    End Sub


    '優化點2
    Public Sub SetDelOrderNO()
        Try
            Dim Rows = dt_OrderNo.Select("ROD確認='True'")

            For Each row As DataRow In Rows
                ' A row with no 更新時間 is stamped with the current time, so its countdown starts at
                ' the first tick that sees it.
                UpdateTimeIfNeeded(row)

                ' Both sides are time-of-day values turned into today's date.
                Dim elapsed As TimeSpan = CDate(Date.Now.ToString("HH:mm:ss")) - CDate(row("更新時間").ToString)
                ' This corrects a wait that crosses midnight: 更新時間 23:59:50 and now 00:00:05 give
                ' -86385 s, and adding a day gives 15 s.
                If elapsed.TotalSeconds < 0 Then elapsed = elapsed.Add(TimeSpan.FromDays(1))
                ' The check is a strict greater-than, so with ROD秒數 10 a row waits until 11 whole
                ' seconds have passed before it is acted on.
                If elapsed.TotalSeconds > Convert.ToInt32(row("ROD秒數")) Then
                    ProcessUnexecutedOrders(row)
                End If
            Next

            If dt_OrderNo.Select("ROD確認='True'").Length = 0 Then
                Timer_ROD_Check.Stop()
            End If

        Catch ex As Exception
            Log_Add("異常", "ROD確認程序，" & ex.Message, False, True)
        End Try
    End Sub

    Private Sub UpdateTimeIfNeeded(ByRef row As DataRow)
        If row("更新時間").ToString = "" Then
            row("更新時間") = Now.ToString("HH:mm:ss")
        End If
    End Sub

    Private Sub ProcessUnexecutedOrders(ByRef row As DataRow)
        Try
            ' The flag is cleared before acting, so a row is handled at most once even when the
            ' action throws.
            row("ROD確認") = False

            ' Rows in any other status only lose the flag; nothing is sent for them.
            Select Case row("狀態").ToString
                Case "預掛", "部份成交"
                    ' Blank quantities pass through GetNullChange before conversion. For example,
                    ' 委託數量 5 and 成交數量 2 leave 3 to cancel.
                    Dim remainingQty = Convert.ToInt32(GetNullChange(row("委託數量"))) - Convert.ToInt32(GetNullChange(row("成交數量")))
                    ' A fully filled row gives zero, so no cancel is sent and the position counts
                    ' are not refreshed.
                    If remainingQty <> 0 Then
                        ExecuteRODAction(row, remainingQty)
                        SetCheckOrderQty(row("代碼")) '建立完成更新該商品部位數與預掛單數
                    End If
            End Select

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only ROD方式 2 and 3 act; any other mode leaves the row untouched after its flag was cleared.
    ''' </summary>
    Private Sub ExecuteRODAction(ByRef row As DataRow, remainingQty As Integer)
        Try
            Dim logMessage = $"【交易商品 : {row("代碼")}】【ROD{row("ROD秒數")}秒】" & $"【委託方式 : {row("委託方式")}、委託價格 : {row("委託價格")}、委託數量 : {row("委託數量")}】"

            Select Case row("ROD方式").ToString
                Case "2" ' Delete
                    Log_Add("系統", logMessage & "沒成交，刪除預掛單", True, False)
                    SetSendBorkerOrder_CloseOrder(row, remainingQty)
                Case "3" ' Change to Market Order
                    ' Arms CanSendChangOrder and _waitChangOrder before the cancel, so
                    ' CancelChangOrder can veto the market order during the delay below.
                    SetChangOrderINI()
                    Log_Add("系統", logMessage & "沒成交，刪除預掛單並轉市價單", True, False)
                    SetSendBorkerOrder_CloseOrder(row, remainingQty)
                    SetDelOrderSendStatus(row("代碼"))
                    ' The replacement order goes out only after the delay, following the cancel
                    ' and SetDelOrderSendStatus for this symbol.
                    DelayThenSetSendBorkerOrder(row, 1000)
            End Select

        Catch ex As Exception
            Log_Add("異常", "ROD執行程序，" & ex.Message, False, True)
        End Try
    End Sub


    Public Sub CancelChangOrder()
        ' Does nothing unless SetChangOrderINI has set _waitChangOrder.
        If _waitChangOrder Then CanSendChangOrder = False
    End Sub

    Public Sub SetChangOrderINI()
        CanSendChangOrder = True
        _waitChangOrder = True
    End Sub

    Public Sub SetCloseZeroCorrectionOrderNo(ByVal symbCode As String)
        Try
            '檢查是否把商品倉位失效的委託單取消，沒取消就取消
            If dt_OrderNo.Select().Count = 0 Then Exit Sub
            ' Every 預掛 row of the symbol is marked 刪單 even when no cancel is sent for it.
            Dim Rows = dt_OrderNo.Select("狀態='預掛' and 代碼='" & symbCode & "'")

            For i = 0 To Rows.Count - 1
                Rows(i)("狀態") = "刪單"
                ' A cancel goes to the broker only for rows that already have a 委託書號.
                If Rows(i)("委託書號").ToString <> "" Then
                    ' Quantities are compared as text here, unlike the numeric remainder in
                    ' SetCloseCurrentOrderNO.
                    If Rows(i)("委託數量").ToString <> Rows(i)("成交數量").ToString Then '未全成交
                        Log_Add("訊號", "【交易商品 : " & symbCode & "】【取消掛單】【委託方式 : " & Rows(i)("委託方式").ToString & "、委託價格 : " & Rows(i)("委託價格").ToString & "、委託數量 : " & Rows(i)("委託數量").ToString & "】校正歸零取消掛單", True, False)
                        SetSendBorkerOrder_CloseOrder(Rows(i), Convert.ToInt32(GetNullChange(Rows(i)("委託數量"))) - Convert.ToInt32(GetNullChange(Rows(i)("成交數量"))))
                    End If
                End If
            Next
        Catch ex As Exception
            Log_Add("異常", "校正歸零取消掛單事件，" & ex.Message, False, True)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Does the same as SetCloseZeroCorrectionOrderNo but decides on the numeric remainder and puts
    ''' StatusName into the log lines.
    ''' </summary>
    Public Sub SetCloseCurrentOrderNO(ByVal StatusName As String, ByVal symbCode As String)
        Try
            '檢查是否把商品倉位失效的委託單取消，沒取消就取消
            Log_Add("訊號", StatusName & "前先取消該商品所有預掛單", False, False)
            If dt_OrderNo.Select().Count = 0 Then Exit Sub
            Dim Rows = dt_OrderNo.Select("狀態='預掛' and 代碼='" & symbCode & "'")
            For i = 0 To Rows.Count - 1
                Rows(i)("狀態") = "刪單"
                If Rows(i)("委託書號").ToString <> "" Then
                    Dim remainingQty As Integer = Convert.ToInt32(GetNullChange(Rows(i)("委託數量"))) - Convert.ToInt32(GetNullChange(Rows(i)("成交數量")))
                    If remainingQty <> 0 Then '未全成交
                        Log_Add("訊號", "【交易商品 : " & symbCode & "】【取消掛單】【委託方式 : " & Rows(i)("委託方式") & "、委託價格 : " & Rows(i)("委託價格") & "、委託數量 : " & Rows(i)("委託數量") & "】" & StatusName & "前取消預掛單", True, False)
                        SetSendBorkerOrder_CloseOrder(Rows(i), remainingQty)
                    End If
                End If
            Next
        Catch ex As Exception
            Log_Add("異常", "補單前取消預掛單事件，" & ex.Message, False, True)
            Exit Sub
        End Try
    End Sub


    Private Sub Timer_Create_Check_Tick(sender As Object, e As EventArgs) Handles Timer_Create_Check.Tick
        ' The timer keeps ticking while 建置 rows remain (SetDelCreateNO stops it when none is
        ' left), so a row that gets no report is dropped once it is old enough.
        If Settlementing Then Exit Sub
        SetDelCreateNO()
    End Sub

    Public Sub SetDelCreateNO()
        Try
            Dim Rows = dt_OrderNo.Select("狀態='建置'")
            ' Rows time out after 1 second when Btn_eToro is visible or any follow account exists,
            ' and after 5 seconds otherwise.
            Dim Second As Int16 = If(Btn_eToro.Visible = True Or CTFollowTrading.GetFollowCount > 0, 1, 5)
            Dim OrderSendFaile As Boolean = False

            ' The empty check comes before deletion, so when the last rows time out the timer
            ' stops on the next tick.
            If Rows.Count = 0 Then Timer_Create_Check.Stop()

            ' Walks backwards while deleting. For example, a row stamped 10:00:00 and checked at
            ' 10:00:03 is dropped with the 1-second limit but kept with the 5-second one.
            For i = Rows.Count - 1 To 0 Step -1
                Dim d1 = CType(Rows(i)("時間戳記"), DateTime)
                Dim d2 = DateTime.Now
                Dim ts As TimeSpan = d2 - d1
                If ts.TotalSeconds >= Second Then '秒數逾時或到成交時間未成交
                    Log_Add("異常", Rows(i)("代碼") & "【委託時間 : " & Format(d1, "yyyy/MM/dd HH:mm:ss") & "】" & "委託時間>" & Second & "秒，已逾時，委託失敗", False, False)
                    Rows(i).Delete()
                    OrderSendFaile = True
                End If
            Next

            ' One account check runs per pass, however many rows timed out.
            If OrderSendFaile Then SetUpdateAccFun("【委託逾時】執行帳戶庫存確認")

        Catch ex As Exception
        End Try
    End Sub


    Public Sub SetSelectLast_ROD_Table()
        With DataGridView_Account_API
            .ClearSelection()
            ' Clearing CurrentCell first makes the selection move even when the grid is empty.
            .CurrentCell = Nothing
            If .Rows.Count > 0 Then .CurrentCell = .Rows(.Rows.Count - 1).Cells(2)
        End With
    End Sub

    Public Sub SetOrderTableClear()
        ' Deletes every row except 預掛 ones, so live limit orders survive the reset.
        Dim rows = dt_OrderNo.Select("狀態<>'預掛'")
        For i = rows.Count - 1 To 0 Step -1
            rows(i).Delete()
        Next
        Log_Add("系統", "跨日初始化委託明細清單", False, False)
    End Sub

    Public Sub SetOrderTableClear2()
        Try
            ' 預掛 rows are renamed 限價單失效 first, so afterwards they fall under the same age rules as
            ' other rows.
            UpdateLimitOrderStatus()
            RemoveBuildOrders()
            RemoveExpiredOrders()

            Log_Add("系統", "跨日初始化委託明細清單", False, False)

        Catch ex As Exception
            Log_Add("異常", $"跨日初始化委託明細時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    Private Sub UpdateLimitOrderStatus()
        Dim converter As New ImageConverter()
        Dim rows = dt_OrderNo.Select("狀態='預掛'")
        For Each row As DataRow In rows
            row("狀態") = "限價單失效"
            ' 狀態Img holds the icon as a byte array produced by ImageConverter, not as an image
            ' object.
            row("狀態Img") = converter.ConvertTo(My.Resources.Limitorderexpires, Type.GetType("System.Byte[]"))
        Next
    End Sub

    Private Sub RemoveBuildOrders()
        Dim rows = dt_OrderNo.Select("狀態='建置'")
        For Each row As DataRow In rows
            row.Delete()
        Next
    End Sub

    Private Sub RemoveExpiredOrders1()
        Dim rows = dt_OrderNo.Select()
        For Each row As DataRow In rows
            If Not IsDBNull(row("時間戳記")) Then
                Dim orderTimestamp As DateTime = DateTime.Parse(row("時間戳記").ToString())
                ' Days is truncated, so a row 47 hours old counts as 1 day and is kept.
                Dim daysDifference As Integer = (DateTime.Now - orderTimestamp).Days
                If daysDifference >= 2 Then
                    row.Delete()
                End If
            End If
        Next
    End Sub

    Private Sub RemoveExpiredOrders()
        Dim rows = dt_OrderNo.Select()
        For Each row As DataRow In rows
            ' Rows with no 時間戳記 are never aged out.
            If Not IsDBNull(row("時間戳記")) Then
                Dim orderTimestamp As DateTime = DateTime.Parse(row("時間戳記").ToString())
                Dim hoursDifference As Double = (DateTime.Now - orderTimestamp).TotalHours

                ' Between 24 and 48 hours a row is marked [已結束] rather than removed. The
                ' StartsWith check keeps repeated runs from stacking the prefix. For example, 30
                ' hours gets marked and 50 hours gets deleted.
                If hoursDifference >= 24 AndAlso hoursDifference < 48 Then
                    Dim orderNumber As String = row("委託書號").ToString()
                    If Not orderNumber.StartsWith("[已結束]") Then
                        row("委託書號") = "[已結束]" & orderNumber
                    End If
                End If

                If hoursDifference >= 48 Then
                    row.Delete()
                End If
            End If
        Next
    End Sub


    Private Sub DataGridView_Account_API_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView_Account_API.CellFormatting
        Try
            '設定字型顏色
            Dim 是手機 As Boolean = (DataGridView_Account_API.Rows(e.RowIndex).Cells(10).Value = "其他平台")
            ' Only rows whose column 10 reads 其他平台 are styled, so past this line 是手機 is true and
            ' GetFontColor always gets 1.
            If Not 是手機 Then Exit Sub
            Dim ColumnName = DataGridView_Account_API.Columns(e.ColumnIndex).DataPropertyName

            Select Case ColumnName
                Case "交易平台"
                    ' The colour is compared before it is set, so repeated formatting events do
                    ' not rewrite an unchanged style.
                    If DataGridView_Account_API.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor <> GetFontColor(If(是手機, 1, 0)) Then
                        DataGridView_Account_API.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = GetFontColor(If(是手機, 1, 0))
                    End If
            End Select
        Catch
        End Try
    End Sub

End Class

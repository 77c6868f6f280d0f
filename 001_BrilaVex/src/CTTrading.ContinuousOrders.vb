' Holds position correction, quote-age checks, a guard that disables a strategy which fires too
' often in a short window, strategy deletion, the scan-interval setting and registration of
' strategy text files with a file-snapshot reader. Position correction sums signal and holdings
' per code from dt_Acc_List, sorts the target into flip, reverse, reduce or close, and hands a
' recomputed quantity to SetSendBorkerOrder. The guard keeps one row per strategy in
' dt_Continuous, which SetCreatContinuous must build before SetContinuous or SetContinuous2 can
' find rows. Status changes on dt_Strategy rows are followed by SetStrategyConnect. Reader methods
' build each path from the AddStrategy_Path setting plus the strategy name and ".txt".
Imports BrilaVex.MLAdapter
Imports MLSignalAPIV55
Imports System.IO

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

#Region "校正部位計算"

    ''' <summary>
    ''' Returns True only when the order step is reached, whether an order is sent or DifQty ends up
    ''' 0. Every early exit and any exception return False. vOld and vNew only appear in the log
    ''' message; vprice is passed on to the order.
    ''' </summary>
    Public Function SetZeroCorrectionNew(GroupDt As DataRow, DifQty As Int16, vOld As Int16, vNew As Int16, vprice As Double) As Boolean
        Dim corrected As Boolean = False
        Try

            ' A missing or empty switch is written back as True, so correction is on by default
            ' and later calls see an explicit value.
            If GroupDt("校正部位Switch") Is System.DBNull.Value OrElse GroupDt("校正部位Switch").ToString() = "" Then
                GroupDt("校正部位Switch") = True
            End If
            If GroupDt("校正部位Switch") = False Then
                Exit Try
            End If

            ' Both sums below cover every account row with this code, so correction works on the
            ' total over all accounts.
            Dim CorrectionSymbcode As String = CType(GroupDt("代碼"), String)

            '計算訊號差
            Dim CorrectionSignQty As Int16 = CType(GetNullChange(dt_Acc_List.Compute("Sum(訊號)", "代碼='" & CorrectionSymbcode & "'")), Int16)

            '計算庫存 (應該是全戶數庫存總和)
            Dim CorrectionSQty As Int16 = CType(GetNullChange(dt_Acc_List.Compute("Sum(庫存)", "代碼='" & CorrectionSymbcode & "'")), Int16)


            '計算 目標量
            Dim vTarget As Decimal = CorrectionSignQty + DifQty

            '檢查各類型訂單
            Dim FlipOrder As Boolean = GetFlipOrder(CorrectionSignQty, CType(vTarget, Short))       '多空翻單
            Dim ReverseOrder As Boolean = GetReverseOrder(vTarget, CorrectionSQty)               '反向單
            Dim ReduceQty As Boolean = GetReduceQty(CType(vTarget, Short), DifQty, CorrectionSQty)         '減碼單
            ' The target is the summed signal plus the change, e.g. signal 2 and DifQty -3 give a
            ' target of -1.
            Dim Settlement As Boolean = vTarget = 0

            '如果訊號與庫存相同時
            If CorrectionSignQty = CorrectionSQty Then
                ' The flags above are computed first, but nothing is corrected when total holdings
                ' already equal the total signal.
                Exit Try
            End If

            '檢查是否可繼續處理校正
            If GetCheckNoOrderCreatTime(CorrectionSymbcode) = True Then
                Exit Try
            End If

            '檢查有無未處理訊號
            If GetSendOrderCount(CorrectionSymbcode) = True Then
                Exit Try
            End If

            '多單減碼後依舊是多單
            If ReduceQty And CorrectionSQty > 0 And CorrectionSQty + DifQty >= 0 Then
                Log_Add("系統", "【交易商品 : " & CorrectionSymbcode & "】【多單減碼後庫存依舊多單，不執行部位校正偵測 】", False)
                Exit Try
            End If

            '空單減碼後依舊是空單
            If ReduceQty And CorrectionSQty < 0 And CorrectionSQty + DifQty <= 0 Then
                Log_Add("系統", "【交易商品 : " & CorrectionSymbcode & "】【空單減碼後庫存依舊空單，不執行部位校正偵測 】", False)
                Exit Try
            End If

            '判斷是否為翻單或反轉單or減碼單 or 平倉單
            If Not Settlement And Not FlipOrder And Not ReverseOrder And Not ReduceQty Then
                Log_Add("系統", "【交易商品 : " & CorrectionSymbcode & "】【翻單、反向、減碼皆不成立，不執行部位校正偵測 】", False)
                Exit Try
            End If

            '重新計算差異量
            If vTarget = 0 Then DifQty = -CorrectionSQty
            If FlipOrder Then DifQty = vTarget - CorrectionSQty
            If ReverseOrder Then DifQty = vTarget - CorrectionSQty
            ' A reduce with no holdings becomes 0, which sends the empty message below instead of
            ' an order.
            If ReduceQty And CorrectionSQty = 0 Then DifQty = 0
            If ReduceQty And CorrectionSQty > 0 And CorrectionSQty + DifQty < 0 Then DifQty = -CorrectionSQty
            If ReduceQty And CorrectionSQty < 0 And CorrectionSQty + DifQty > 0 Then DifQty = -CorrectionSQty

            '增加單號紀錄處理次數
            '更新2022/4/7，先記錄後抓取單號-原因為發單後庫存立即更新，但單號可能存在非同步問題而為空白，導致次數計算失敗
            SetCloseZeroCorrectionOrderNo(CorrectionSymbcode)

            ' The correction text shows holdings going to 0 for a reduce, otherwise to the target.
            Dim OrderMsgString As String = "【交易商品 : " & CorrectionSymbcode & "】【委託方式 : " & GetOrderType(CType(GroupDt("委託方式"), String)) & "、" & GetentryOrderStatus(vNew, vOld) & " : " & vOld & " → " & vNew & "、觸發價格 : " & vprice & "】【校正部位 : " & CorrectionSQty & " → " & If(ReduceQty, 0, vTarget) & "】"
            SetSendNewOrderMsg(2, OrderMsgString)

            '呼叫下單處理
            If DifQty = 0 Then
                SetSendNewOrderMsg(0, "")
            Else
                ' The order uses the recomputed DifQty, not the value the caller passed in.
                SetSendBorkerOrder(GroupDt, DifQty, vprice, True)
            End If
            corrected = True
        Catch ex As Exception
            Log_Add("異常", "校正部位，" & ex.Message, False)
        End Try
        Return corrected
    End Function

#End Region

#Region "取台股判斷"
    ''' <summary>
    ''' Takes the first dt_Group_Signal row for the code, returns its exchange through the ByRef
    ''' argument, and returns True when 市場 is "TF". With no row, the exchange becomes "" and the
    ''' result is False. On an exception the ByRef value is left untouched.
    ''' </summary>
    Public Function GetTaiwanSymb(symbName As String, ByRef reEhangeName As String) As Boolean
        Try
            Dim rows = dt_Group_Signal.Select(String.Format("代碼='{0}'", symbName))
            If rows.Length > 0 Then
                reEhangeName = rows(0)("交易所").ToString
                Return (rows(0)("市場").ToString = "TF") '台股時間
            Else
                reEhangeName = ""
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region


#Region "更新時間檢查"
    ''' <summary>
    ''' 檢測報價異常 （當策略持續 N分鐘沒有更新資料即更新為異常）
    ''' </summary>
    ''' <remarks></remarks>
    Sub SetQuoteError()
        ' Work happens only while the clock's seconds read "11", once a minute, and more than once
        ' within that second if the timer ticks faster than once a second.
        If Format(Date.Now, "ss") = "11" Then
            '檢查報價異常
            Dim DR_Strategy() As DataRow = dt_Strategy.Select
            For i As Int32 = 0 To DR_Strategy.Count - 1
                GetPriceUpdateTime(DR_Strategy(i))
            Next
            GetPriceError()
        End If
    End Sub

    ''' <summary>
    ''' 取得各策略更新時間並設置於資料表
    ''' </summary>
    ''' <param name="DR"></param>
    ''' <remarks></remarks>
    Public Sub GetPriceUpdateTime(ByVal DR As DataRow)
        Try
            ' Path and name are joined without a separator, so the Path column must already end
            ' with one.
            Dim time_updated As Date = My.Computer.FileSystem.GetFileInfo(DR("Path") & DR("策略") & ".txt").LastWriteTime
            Dim time_now As Date = Date.Now
            Dim time_waited As TimeSpan = time_now - time_updated
            Dim waitedMinutes As Integer = CInt(Math.Floor(time_waited.TotalMinutes))
            ' The file age is floored to whole minutes and capped at 99, e.g. 125.7 minutes gives
            ' 125, stored as 99.
            DR("更新時間") = If(waitedMinutes > 99, 99, waitedMinutes)
            DR.EndEdit()
            ' AcceptChanges marks the row unchanged so the age update does not count as a pending
            ' edit.
            DR.AcceptChanges()
        Catch ex As Exception
            ' Any failure stores 11, without EndEdit or AcceptChanges.
            DR("更新時間") = 11
        End Try
    End Sub

    ''' <summary>
    ''' 更新檢查報價是否異常
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetPriceError()
        Dim DR_Strategy() As DataRow = dt_Group_Signal.Select
        For i As Int32 = 0 To DR_Strategy.Count - 1
        Next
    End Sub

    ''' <summary>
    ''' 設置報價異常
    ''' </summary>
    ''' <param name="DR"></param>
    ''' <remarks></remarks>
    Public Sub SetPriceError(ByVal DR() As DataRow)
        ' Only rows not already marked 策略報價異常 are rewritten. SetStrategyConnect runs once after
        ' the loop, and exceptions are swallowed.
        Try
            Dim imgUpdate As New ImageConverter()
            For i As Int32 = 0 To DR.Count - 1
                If DR(i)("狀態備註") <> "策略報價異常" Then
                    DR(i)("狀態備註") = "策略報價異常"
                    DR(i)("狀態Status") = False
                    DR(i)("狀態Img") = imgUpdate.ConvertTo(My.Resources.error_warning_fill2, Type.GetType("System.Byte[]"))
                End If
            Next
            SetStrategyConnect()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 設置策略為正常
    ''' </summary>
    ''' <param name="SelModule"></param>
    ''' <remarks></remarks>
    Public Sub SetReturnPriceOK(ByVal SelModule As DataRow)
        Dim imgUpdate As New ImageConverter()
        ' Selects strategies whose age in minutes is at most the given row's 監控分鐘. Only rows with
        ' a non-empty note are reset, and SetStrategyConnect runs only when some row matched.
        Dim DR() As DataRow = dt_Strategy.Select("更新時間 <='" & SelModule("監控分鐘") & "'", "")
        If DR.Count > 0 Then
            For i As Int32 = 0 To DR.Count - 1
                If DR(i)("狀態備註") <> "" Then
                    DR(i)("狀態備註") = ""
                    DR(i)("狀態Status") = True
                    DR(i)("狀態Img") = imgUpdate.ConvertTo(My.Resources.checkbox_circle_fill_y, Type.GetType("System.Byte[]"))
                End If
            Next
            SetStrategyConnect()
        End If
    End Sub
#End Region

#Region "連續下單設定"

    Private Sub TB_Continuous_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TB_Continuous.KeyPress
        ' Only digits and backspace (code 8) get through; the 0/1 result converts to Handled =
        ' False/True.
        e.Handled = If(Char.IsDigit(e.KeyChar) Or (AscW(e.KeyChar) = 8), 0, 1)
    End Sub
    Private Sub TB_Continuous_TextChanged(sender As Object, e As EventArgs)
        Try
            My.Settings.Setup_Continuous = TB_Continuous.Text
        Catch ex As Exception
            ' If the text cannot be stored in the setting, the count falls back to 10.
            My.Settings.Setup_Continuous = 10
        End Try
    End Sub
    Private Sub TB_Continuous_KeyDown(sender As Object, e As KeyEventArgs) Handles TB_Continuous.KeyDown
        If Switch_ContinuousSwitch.Checked Then
            e.Handled = False
        End If
    End Sub
    Private Sub TB_Continuous_KeyUp(sender As Object, e As KeyEventArgs) Handles TB_Continuous.KeyUp
        Try
            My.Settings.Setup_Continuous = TB_Continuous.Text
        Catch ex As Exception
            My.Settings.Setup_Continuous = 10
        End Try
    End Sub

    ''' <summary>
    ''' 連續下單切換
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Switch_ContinuousSwitch_CheckedChanged(sender As Object, e As EventArgs) Handles Switch_ContinuousSwitch.CheckedChanged
        ' Changes are neither saved nor checked until ShownStatus is True.
        If Not ShownStatus Then
            Exit Sub
        End If
        ' The count box is locked while the guard is on; 0/1 converts to Enabled = False/True.
        TB_Continuous.Enabled = If(Switch_ContinuousSwitch.Checked, 0, 1)
        My.Settings.Setup_ContinuousSwitch = Switch_ContinuousSwitch.Checked
        If Switch_ContinuousSwitch.Checked Then
            '檢查
            SetCheckContinuousQty()
        End If
    End Sub
    ''' <summary>
    ''' 檢查筆數設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetCheckContinuousQty()
        ' Only empty text and counts below 2 are rejected here.
        Select Case TB_Continuous.Text
            Case Is = ""
                SetMessageDialog("監控設定", "筆數欄位不可空格")
                ' Both changes are queued with BeginInvoke so they run after the current
                ' CheckedChanged handler returns. Unchecking raises CheckedChanged again, which
                ' re-enables the box and saves the switch as False.
                Me.BeginInvoke(Sub() TB_Continuous.Enabled = True)
                Me.BeginInvoke(Sub() Switch_ContinuousSwitch.Checked = False)
            Case Else
                If Val(TB_Continuous.Text) < 2 Then
                    SetMessageDialog("監控設定", "筆數欄位數值不可小於2")
                    Me.BeginInvoke(Sub() TB_Continuous.Enabled = True)
                    Me.BeginInvoke(Sub() Switch_ContinuousSwitch.Checked = False)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' 開啟連續下單處理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetCreatContinuous()
        Try
            ' Rebuilds the table and drops all counts; the primary key on 策略 is what lets
            ' Rows.Find locate a strategy's row.
            dt_Continuous = New DataTable("Continuous")
            With dt_Continuous
                .Columns.Add("策略", Type.GetType("System.String"))
                .Columns.Add("時間", Type.GetType("System.DateTime"))
                .Columns.Add("次數", Type.GetType("System.Int32"))
                .PrimaryKey = New DataColumn() {.Columns("策略")}
            End With
        Catch ex As Exception
            Log_Add("異常", "初始化連續下單元件，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' 設置連續下單
    ''' </summary>
    ''' <param name="strategyName"></param>
    ''' <remarks></remarks>
    Public Sub SetContinuous(strategyName As String)
        Try
            ' With the guard off nothing is counted; any exception is swallowed.
            If Not My.Settings.Setup_ContinuousSwitch Then Exit Sub
            Dim DR2 As DataRow = dt_Continuous.Rows.Find(strategyName)
            If DR2 Is Nothing Then
                AddContinuousRow(strategyName)
            Else
                UpdateContinuousRow(DR2, strategyName)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 新增策略
    ''' </summary>
    ''' <param name="strategyName"></param>
    ''' <remarks></remarks>
    Private Sub AddContinuousRow(strategyName As String)
        Dim DR2 As DataRow = dt_Continuous.NewRow()
        DR2("策略") = strategyName
        DR2("時間") = Date.Now
        DR2("次數") = 1
        dt_Continuous.Rows.Add(DR2)
    End Sub

    ''' <summary>
    ''' 已存在 更新
    ''' </summary>
    ''' <param name="row"></param>
    ''' <param name="strategyName"></param>
    ''' <remarks></remarks>
    Private Sub UpdateContinuousRow(row As DataRow, strategyName As String)
        ' The window starts at 時間, which only ResetContinuousRow and AddContinuousRow set, not at
        ' each hit. Example with Setup_Continuous 3: the first hit adds the row with count 1, two
        ' more hits within the window bring it to 3 and trigger. A hit after 8 seconds restarts
        ' the count at 1.
        If GetTimeSpan(CDate(row("時間"))).TotalSeconds <= 8.0 Then
            row("次數") += 1
            If row("次數") >= My.Settings.Setup_Continuous Then
                ' Further hits in the same window keep triggering, but TriggerContinuous returns
                ' at once for a strategy already disabled.
                TriggerContinuous(row, strategyName)
            End If
        Else
            ResetContinuousRow(row)
        End If
    End Sub

    ''' <summary>
    ''' 重設條件
    ''' </summary>
    ''' <param name="row"></param>
    ''' <remarks></remarks>
    Private Sub ResetContinuousRow(row As DataRow)
        row("時間") = Date.Now
        row("次數") = 1
    End Sub

    ''' <summary>
    ''' 觸發條件
    ''' </summary>
    ''' <param name="row"></param>
    ''' <param name="strategyName"></param>
    ''' <remarks></remarks>
    Private Sub TriggerContinuous(row As DataRow, strategyName As String)
        Dim DR2 As DataRow = dt_Strategy.Rows.Find(strategyName)
        ' An unknown strategy or one already disabled is left alone, so the log entry and
        ' reconnect happen once per disablement.
        If DR2 Is Nothing OrElse Not DR2("狀態Status") Then Exit Sub

        ' 設置策略為停用
        DR2("狀態Status") = False
        DR2("狀態備註") = "連續下單"
        DR2("狀態Img") = ConvertToImage(My.Resources.error_warning_fill2)
        Log_Add("異常", $"連續下單啟動防呆機制 - 停用策略: {GetBridgeStrategyDisplayName(strategyName)}", True, False)

        SetStrategyConnect()
    End Sub

    ''' <summary>
    ''' 設置圖片
    ''' </summary>
    ''' <param name="resource"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertToImage(resource As Object) As Byte()
        ' Turns an image resource into the byte array stored in the 狀態Img column.
        Return CType(New ImageConverter().ConvertTo(resource, GetType(Byte())), Byte())
    End Function


    ''' <summary>
    ''' 設置連續下單
    ''' </summary>
    ''' <param name="sName"></param>
    ''' <remarks></remarks>
    Public Sub SetContinuous2(ByVal sName As String)
        ' Same counting as SetContinuous, but with a 1-second window. Every hit inside the window
        ' goes to ContinuousOut, which checks the limit itself.
        If Not My.Settings.Setup_ContinuousSwitch Then
            Exit Sub
        End If

        Dim DR2 As DataRow = dt_Continuous.Rows.Find(sName)
        Select Case DR2 Is Nothing

            '存在
            Case Is = False

                If GetTimeSpan(CDate(DR2("時間"))).TotalSeconds <= 1 Then
                    DR2("次數") += 1
                    '執行連續下單
                    ContinuousOut(DR2, sName)
                Else
                    DR2("時間") = Date.Now
                    DR2("次數") = 1
                End If

                '不存在
            Case Is = True

                Dim DR As DataRow = dt_Continuous.NewRow
                DR("策略") = sName
                DR("時間") = Date.Now
                DR("次數") = 1
                dt_Continuous.Rows.Add(DR)

        End Select

    End Sub

    ''' <summary>
    ''' 執行
    ''' </summary>
    ''' <param name="DR"></param>
    ''' <remarks></remarks>
    Public Sub ContinuousOut(DR As DataRow, StName As String)

        Try
            ' The >= is evaluated before = False, so this exits while the count is below the
            ' setting, e.g. 2 against 3 gives False = False, which is True.
            If CType(DR("次數"), Int16) >= My.Settings.Setup_Continuous = False Then
                Exit Sub
            End If
            Dim imgUpdate As New ImageConverter()
            Dim DR2 As DataRow = dt_Strategy.Rows.Find(StName)
            ' An already disabled strategy is not logged again.
            If DR2("狀態Status") = False Then
                Exit Try
            End If
            DR2("狀態Status") = False
            DR2("狀態備註") = "連續下單"
            DR2("狀態Img") = imgUpdate.ConvertTo(My.Resources.error_warning_fill2, Type.GetType("System.Byte[]"))
            Log_Add("異常", "連續下單啟動防呆機制-【停用策略 : " & GetBridgeStrategyDisplayName(DR("策略").ToString) & "】", True)
            SetStrategyConnect()
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Restores a strategy by hand regardless of its current state. The old note is read before it
    ''' is cleared so it can appear in the log.
    ''' </summary>
    Sub SetReStartContinuousError(Name As String)
        Dim DR_Strategy As DataRow = dt_Strategy.Rows.Find(Name)
        Dim imgUpdate As New ImageConverter()
        Dim StrategyErrorStatus As String = DR_Strategy("狀態備註")
        DR_Strategy("狀態Status") = True
        DR_Strategy("狀態備註") = ""
        DR_Strategy("狀態Img") = imgUpdate.ConvertTo(My.Resources.checkbox_circle_fill_y, Type.GetType("System.Byte[]"))
        Log_Add("系統", "手動恢復策略異常狀態-【恢復策略 : " & GetBridgeStrategyDisplayName(Name) & " 、 異常狀態為 : " & StrategyErrorStatus & "】", True)
        SetStrategyConnect()
    End Sub
#End Region

#Region "刪除策略"
    ''' <summary>
    ''' 刪除策略
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <remarks></remarks>
    Sub SetDelStarategy(ByVal Name As String)
        ' Delete marks an existing row as Deleted until AcceptChanges, while a row still in the
        ' Added state is removed at once. If the name is not found, the exception is swallowed and
        ' nothing is logged.
        Try
            Dim DR_Strategy As DataRow = dt_Strategy.Rows.Find(Name)
            DR_Strategy.Delete()
            DR_Strategy.EndEdit()

            Log_Add("系統", "手動刪除了一個策略，【策略名稱 : " & GetBridgeStrategyDisplayName(Name) & "】", True, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This overload keeps the row and only blanks the given column, committing the change at once.
    ''' </summary>
    Sub SetDelStarategy(ByVal Name As String, Group As String)
        Try
            Dim DR_Strategy As DataRow = dt_Strategy.Rows.Find(Name)
            DR_Strategy(Group) = ""
            DR_Strategy.EndEdit()
            DR_Strategy.AcceptChanges()

            Log_Add("系統", "手動刪除了一個策略，【策略名稱 : " & GetBridgeStrategyDisplayName(Name) & "】", True, True)
        Catch ex As Exception
        End Try
    End Sub

    Sub SetDelStrategyALL(ByVal Gname As String)
        ' The strategy table, account table and account panel are cleared only when
        ' dt_Group_Signal has no rows left.
        If dt_Group_Signal.Select.Count = 0 Then
            dt_Strategy.Clear()
            dt_Acc_List.Clear()
            FlowLayoutPanel_Account_List.Controls.Clear()
        End If
    End Sub
#End Region

#Region "更新頻率設定"
    Private Sub TrackBar_ScanTime_ValueChanged(sender As Object, e As EventArgs) Handles TrackBar_ScanTime.ValueChanged
        Try
            If Not ShownStatus Then
                Exit Sub
            End If
            ' The track bar value is in hundredths of a second: 50 shows "0.5秒" and sets a 500 ms
            ' interval.
            My.Settings.Setup_ScanTime = TrackBar_ScanTime.Value
            Lab_ReadSeconds.Text = My.Settings.Setup_ScanTime * 0.01 & "秒"
            Timer_Runing.Interval = My.Settings.Setup_ScanTime * 10
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "讀取其他策略資料"

    ''' <summary>
    ''' Runs only when the setting is on. The poll interval is copied from Timer_Runing.Interval
    ''' once, so the track bar handler does not change it later. Each strategy file is registered
    ''' with IsValidStrategyData as its validator.
    ''' </summary>
    Private Sub InitializeStrategyReader()
        If Not My.Settings.Setup_UseStrategyReader Then Exit Sub
        UseStrategyReader = True

        ' 直接傳入 Timer 的 Interval
        FastStrategyMemoryReaderV55.PollIntervalMilliseconds = Timer_Runing.Interval

        ' 停用逾時檢查時不再用得到檢查秒數
        FastStrategyMemoryReaderV55.MaxStaleSeconds = 0

        ' 4096 × 4 = 16384 bytes.
        Const maxTailBytes As Int32 = 4096 * 4
        FastStrategyMemoryReaderV55.MaxTailBytes = maxTailBytes

        Const maxParallelism As Int32 = 4
        FastStrategyMemoryReaderV55.MaxParallelism = maxParallelism


        Dim myPath = My.Settings.AddStrategy_Path

        For Each row As DataRow In dt_Strategy.Rows
            Dim strategy = row("策略")
            Dim filePath = System.IO.Path.Combine(myPath, strategy & ".txt")

            Dim strategyReg = FastStrategyMemoryReaderV55.RegisterFile(filePath, AddressOf IsValidStrategyData)
            If Not strategyReg Then
            End If

            Dim snap = FastStrategyMemoryReaderV55.GetSnapshot(filePath)
            If snap IsNot Nothing Then
            End If
        Next
    End Sub

    ''' <summary>
    ''' 關閉其他程式策略讀取
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClosingStrategyReader()
        ' Shutdown is called only if the reader was turned on in this session, with 5000 as its
        ' argument.
        If UseStrategyReader Then
            If Not FastStrategyMemoryReaderV55.Shutdown(5000) Then
            End If
        End If
    End Sub


    ''' <summary>
    ''' 其他程式策略讀取
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetStrategyReader(strategyName As String, myPath As String) As String
        ' Returns file content only for a snapshot that exists, has Current health, is not stale
        ' and is not blank. Every other case, including an exception, yields String.Empty.
        Try
            ' 組出完整檔案路徑
            Dim filePath As String = System.IO.Path.Combine(myPath, strategyName & ".txt")
            Dim snap As StrategyDataSnapshot = FastStrategyMemoryReaderV55.GetSnapshot(filePath)

            If snap Is Nothing Then Return String.Empty
            If snap.Health <> StrategyDataHealth.Current Then Return String.Empty
            If snap.IsStale Then Return String.Empty
            If String.IsNullOrWhiteSpace(snap.Data) Then Return String.Empty

            Return snap.Data

        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Turning the switch on sets the flag but registers no files here, and turning it off leaves
    ''' UseStrategyReader as it was. When off, the error-signal button shows only if dt_SignalError
    ''' has rows.
    ''' </summary>
    Private Sub Switch_UseStrategyReader_CheckedChanged(sender As Object, e As EventArgs) Handles Switch_UseStrategyReader.CheckedChanged

        Try
            If Not ShownStatus Then
                Exit Sub
            End If
            My.Settings.Setup_UseStrategyReader = Switch_UseStrategyReader.Checked
            Lab_UseStrategyReader.Text = If(Switch_UseStrategyReader.Checked, "ON", "OFF")

            If Switch_UseStrategyReader.Checked Then
                UseStrategyReader = True
            End If

            If Not My.Settings.Setup_UseStrategyReader Then
                Btn_ErrorSignalSetup1.Visible = dt_SignalError.Rows.Count > 0
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Registers a single strategy file, logs a failed registration, and logs the first snapshot's
    ''' health as text. Exceptions are swallowed.
    ''' </summary>
    Public Sub SetRegisterFile(strategyName As String)
        Try
            Dim myPath = My.Settings.AddStrategy_Path
            Dim filePath As String = System.IO.Path.Combine(myPath, strategyName & ".txt")

            Dim strategyReg = FastStrategyMemoryReaderV55.RegisterFile(filePath, AddressOf IsValidStrategyData)
            If Not strategyReg Then
                Log_Add("異常", "策略註冊失敗：" & filePath, False, False)
            End If

            Dim snap = FastStrategyMemoryReaderV55.GetSnapshot(filePath)
            If snap IsNot Nothing Then
                Log_Add("策略", GetBridgeStrategyDisplayName(strategyName) & "：已開始讀取策略檔（" & GetStrategyReadStatusText(snap.Health) & "）。", False, False)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Any health value not listed maps to 狀態不明.
    ''' </summary>
    Private Shared Function GetStrategyReadStatusText(health As StrategyDataHealth) As String
        Select Case health
            Case StrategyDataHealth.Current
                Return "正常"
            Case StrategyDataHealth.Uninitialized
                Return "尚未讀到資料"
            Case StrategyDataHealth.Missing
                Return "找不到檔案"
            Case StrategyDataHealth.LockedOrUnavailable
                Return "檔案被占用"
            Case StrategyDataHealth.InvalidData
                Return "內容格式不正確"
            Case StrategyDataHealth.AccessDenied
                Return "沒有讀取權限"
            Case StrategyDataHealth.Error
                Return "讀取錯誤"
            Case StrategyDataHealth.Stopped
                Return "已停止"
            Case Else
                Return "狀態不明"
        End Select
    End Function

    ''' <summary>
    ''' Builds the same path as registration, so the strategy name must match the one used when the
    ''' file was registered.
    ''' </summary>
    Public Sub SetRemoveFile(strategyName As String)
        Try
            Dim myPath = My.Settings.AddStrategy_Path
            Dim filePath As String = System.IO.Path.Combine(myPath, strategyName & ".txt")
            FastStrategyMemoryReaderV55.RemoveFile(filePath)

        Catch
        End Try
    End Sub

    Public Sub SetyFileMaintenance()
        Try
            Dim myPath = My.Settings.AddStrategy_Path
            For Each row As DataRow In dt_Strategy.Rows
                Dim strategyName = row("策略")
                Dim filePath As String = System.IO.Path.Combine(myPath, strategyName & ".txt")
                ' 10485760 is 10 × 1024 × 1024, passed as a byte count; the result is not used.
                Dim ok = StrategyFileMaintenance.CompactIfNeeded(filePath, AddressOf IsValidStrategyData, 10485760)
            Next
        Catch
        End Try
    End Sub

#End Region

    Private Sub Timer_CheckBrokerSymbCode_Tick(sender As Object, e As EventArgs) Handles Timer_CheckBrokerSymbCode.Tick
        ' The timer is stopped first, so each Start produces one call to CheckBrokerSymbCode.
        Timer_CheckBrokerSymbCode.Stop()
        CheckBrokerSymbCode()
    End Sub

End Class

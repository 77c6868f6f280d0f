' Keeps a table of strategy positions in sync with per-strategy text files and rolls those
' positions up into group trading signals. A timer tick drives Runing2, which reads each
' strategy's latest comma-separated line, copies its fields into dt_Strategy and, when a position
' changes, stamps the row and checks for abnormal patterns; Runing3 applies the same position
' update from values passed in. Both then call UpdateGroupData2, which recomputes every group in
' dt_Group_Signal from the sum of its member strategies' positions, scaled by multiplier and ratio
' and capped by Max. When a group's signal changes, the old value still in 訊號 is used to log the
' change and to send or skip an order before 訊號 is overwritten. SetCreatStrategyTable must run
' after dt_Group_Signal is loaded, because it adds one membership column per group.
Imports System.Text

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ' 策略群組數據表
    ' 策略數據表

    Public Sub SetCreatStrategyTable()
        ' 創建策略數據表，用來儲存讀取到的數據
        dt_Strategy = New DataTable("ST_Strategy")
        ' The schema is built before ReadXml so loaded values are converted to these column types.
        ' 更新時間 holds an MMddHHmmss stamp as an Integer; the largest possible stamp, 1231235959,
        ' still fits below Int32's 2147483647.
        Dim targetTable As DataTable = dt_Strategy
        targetTable.Columns.Add("選取Img", GetType(System.Byte()))
        targetTable.Columns.Add("NO.", GetType(Integer))
        targetTable.Columns.Add("選取", GetType(Integer))
        targetTable.Columns.Add("商品", GetType(String))
        targetTable.Columns.Add("策略", GetType(String))
        targetTable.Columns.Add("進場日期", GetType(String))
        targetTable.Columns.Add("進場均價", GetType(Decimal))
        targetTable.Columns.Add("當前部位", GetType(Decimal))
        targetTable.Columns.Add("目前損益", GetType(Decimal))
        targetTable.Columns.Add("報價", GetType(Decimal))
        targetTable.Columns.Add("最大口數", GetType(Decimal))
        targetTable.Columns.Add("Path", GetType(String))
        targetTable.Columns.Add("績效值", GetType(Decimal))
        targetTable.Columns.Add("狀態Status", GetType(Boolean))
        targetTable.Columns.Add("狀態備註", GetType(String))
        targetTable.Columns.Add("狀態Img", GetType(System.Byte()))
        targetTable.Columns.Add("更新時間", GetType(Integer))

        ' 為每個策略組創建列
        Dim strategyRows() As DataRow = dt_Group_Signal.Select("", "序號 ASC")
        ' Each group adds a String column named after the group plus an Integer "<group>Ranking"
        ' column. A strategy belongs to a group when its cell in that group's column equals the
        ' group name, which is what GroupFilter tests. Two groups with the same name would make
        ' Columns.Add throw a duplicate-column error.
        For i As Integer = 0 To strategyRows.Count - 1
            ' 添加群組名稱列
            targetTable.Columns.Add(strategyRows(i)("群組"), GetType(String))
            ' 添加群組排名列
            targetTable.Columns.Add(strategyRows(i)("群組") & "Ranking", GetType(Integer))
        Next

        ' 設置主鍵為"策略"列，用於唯一識別每一行
        targetTable.PrimaryKey = New DataColumn() {targetTable.Columns("策略")}
        targetTable = Nothing

        ' A missing file simply leaves the table empty. The path is built by plain concatenation
        ' under the startup folder.
        If My.Computer.FileSystem.FileExists(Application.StartupPath + "/DB/" + TextXML_Strategy) Then
            dt_Strategy.ReadXml(Application.StartupPath + "/DB/" + TextXML_Strategy)    '讀取策略
        End If
    End Sub

    ''' <summary>
    ''' Single-column list of strategy names, created and loaded from XML the same way as
    ''' dt_Strategy.
    ''' </summary>
    Public Sub SetCreatStrategyUsedTable()
        dt_StrategyUsed = New DataTable("ST_StrategyUsed")
        Dim targetTable As DataTable = dt_StrategyUsed
        targetTable.Columns.Add("策略", GetType(String))
        targetTable = Nothing
        If My.Computer.FileSystem.FileExists(Application.StartupPath + "/DB/" + TextXML_StrategyUsed) Then
            dt_StrategyUsed.ReadXml(Application.StartupPath + "/DB/" + TextXML_StrategyUsed)    '讀取策略
        End If
    End Sub

    Public Sub SetAutoSwitch()
        '自動開啟交易
        If My.Settings.ShortCut_AutoTrading = True Then
            ' Auto-start needs both the saved shortcut setting and SelfSwitch to be True.
            If SelfSwitch = True Then
                SetTradingSwitch(True, "登入後自動開啟交易")
            End If
        End If
    End Sub

    Private Sub Timer_Runing_Tick(sender As Object, e As EventArgs) Handles Timer_Runing.Tick
        '運行SendMsg訊號
        Runing2()
    End Sub

    ''' <summary>
    ''' Applies a pushed update whose array uses the same positions as a strategy file line: 2 entry
    ''' date, 3 average price, 4 position, 6 quote. Only a position change stamps the row and
    ''' triggers a full group recalculation; any failure, including an unknown strategy name where
    ''' Find returns Nothing, is silently swallowed.
    ''' </summary>
    Public Sub Runing3(strategyNamea As String, UpdateValues As String())
        ' 檢查策略是否可以處理 BridgeQuery 事件，若不可處理則直接返回
        If Not CanProcessBridgeStrategy(strategyNamea) Then Exit Sub

        Try
            ' 查找對應的策略資料行
            Dim GroupDt As DataRow = dt_Strategy.Rows.Find(strategyNamea)

            Dim new部位 As Decimal = CType(UpdateValues(4), Decimal)

            ' 更新資料列中的各項數據
            UpdateField(GroupDt, "進場日期", UpdateValues(2))
            UpdateField(GroupDt, "進場均價", UpdateValues(3))
            UpdateField(GroupDt, "報價", UpdateValues(6))

            ' 檢查「當前部位」是否有更新
            If GroupDt("當前部位") <> new部位 Then
                Dim old部位 As Decimal = GroupDt("當前部位")
                ' 更新「當前部位」欄位
                GroupDt("當前部位") = new部位
                GroupDt("更新時間") = Now.ToString("MMddHHmmss")

                ' 更新群組數據
                UpdateGroupData2(False)
            End If
        Catch ex As Exception
            ' 捕捉所有例外狀況
        End Try
    End Sub

    ''' <summary>
    ''' Values are compared with late binding, so a string such as "123.5" is checked against the
    ''' Decimal cell and converted on assignment; a value that cannot convert throws to the caller's
    ''' Try.
    ''' </summary>
    Private Sub UpdateField(row As DataRow, fieldName As String, newValue As Object)
        ' 檢查指定欄位的值是否變更，如果有變更則更新該欄位的值
        If row(fieldName) <> newValue Then
            row(fieldName) = newValue
        End If
    End Sub

    ''' <summary>
    ''' Every tick revisits all strategy rows. Field layout of a line: 0 product, 2 entry date, 3
    ''' average price, 4 position, 5 profit/loss, 6 quote, 7 maximum lots, 8 performance value.
    ''' </summary>
    Public Sub Runing2()
        '運行SendMsg訊號
        Try
            '走遍dt_Strategy的每一行
            For Each dr As DataRow In dt_Strategy.Rows
                Dim UpdateValues = GetStrategyInfo2(dr("策略"), My.Settings.AddStrategy_Path)  '單一策略資料

                If String.IsNullOrEmpty(UpdateValues) Then
                    Continue For  ' 跳過空資料
                End If

                ' A strategy that was stopped with the note 連續下單 is left untouched until its
                ' status is reset, so its file no longer moves its position.
                If dr("狀態Status") = False And dr("狀態備註") = "連續下單" Then
                    Continue For
                End If

                Dim splitValue = UpdateValues.Split(",")
                Dim new部位 As Decimal = CType(splitValue(4), Decimal)
                Dim isupdate As Boolean = False

                UpdateField(dr, "商品", splitValue(0))
                UpdateField(dr, "進場日期", splitValue(2))
                UpdateField(dr, "進場均價", splitValue(3))
                UpdateField(dr, "目前損益", splitValue(5))
                UpdateField(dr, "報價", splitValue(6))
                UpdateField(dr, "最大口數", splitValue(7))
                UpdateField(dr, "績效值", splitValue(8))
                UpdateField(dr, "Path", My.Settings.AddStrategy_Path)

                '檢查「當前部位」是否有更新
                If dr("當前部位") <> new部位 Then
                    Dim old部位 As Decimal = dr("當前部位")

                    dr("當前部位") = new部位
                    dr("更新時間") = Now.ToString("MMddHHmmss")
                    isupdate = True

                    Log_Add("策略", String.Format("策略[讀檔]:{0}，價格:{1} ，部位:{2}", GetBridgeStrategyDisplayName(dr("策略").ToString), splitValue(3), new部位), False, False)

                    SetContinuous(dr("策略"))

                    '檢查策略異常
                    Dim strategyName As String = dr("策略")
                    Dim resultMsg As String = ""

                    ' When the detector reports an abnormal position sequence for this strategy,
                    ' the message is logged and TriggerContinuous is called on the row.
                    If StrategyPositionPatternDetector.CheckPattern(strategyName, Convert.ToInt32(new部位), resultMsg) Then
                        Log_Add("異常", resultMsg, True, True)
                        TriggerContinuous(dr, strategyName)
                    End If
                End If

            Next
            ' Groups are recalculated once per tick, after all strategies have been read, so a
            ' group summing several strategies sees all their new positions together.
            UpdateGroupData2(False)
            RunErrorCount = 0
        Catch ex As Exception
            ' Any exception abandons the rest of this pass. The counter resets on the next clean
            ' tick; once more than 100 ticks in a row fail, the warning is logged on every further
            ' failure.
            RunErrorCount += 1
            If RunErrorCount > 100 Then
                Log_Add("異常", "讀取策略發生異常，請移除所有策略重新設定", False, False)
            End If

        End Try
    End Sub

    Public Function IsDateValue(value As String) As Boolean
        Dim dateValue As DateTime
        ' Parsing follows the current culture's date formats.
        Return DateTime.TryParse(value, dateValue)
    End Function

    ''' <summary>
    ''' Reads the whole file and accepts it only when splitting on commas yields exactly
    ''' StrategyDateCount parts; otherwise, or on any error, the result is an empty string.
    ''' </summary>
    Public Function GetStrategyInfo(StrategyName As String, myPath As String) As String
        '依照策略名稱與策略檔案內容的口數均符合的檔案才讀，否則回傳空值
        Dim IsFile As Boolean = True
        Dim StrategyInfo As String = ""
        If Not CanProcessBridgeStrategy(StrategyName) Then
            Return ""
        End If
        Try
            IsFile = My.Computer.FileSystem.FileExists(myPath + StrategyName + ".txt")

            If Not IsFile Then

            Else
                If IsFile = True Then
                    If StrategyInfo = "" Or StrategyInfo.Split(",").Count <> StrategyDateCount Then StrategyInfo = My.Computer.FileSystem.ReadAllText(myPath + StrategyName + ".txt")
                    If StrategyInfo.Split(",").Count <> StrategyDateCount Then StrategyInfo = ""
                End If
            End If
        Catch ex As Exception
        End Try
        Return StrategyInfo
    End Function

    Public Function GetStrategyInfo2(strategyName As String, myPath As String) As String
        ' 檢查是否可以處理該策略名稱
        If Not CanProcessBridgeStrategy(strategyName) Then
            Return ""
        End If

        Try
            ' myPath is joined directly to the name, so it must end with a path separator.
            Dim fullPath As String = $"{myPath}{strategyName}.txt"

            ' 檢查檔案是否存在
            If Not My.Computer.FileSystem.FileExists(fullPath) Then
                Return ""
            End If

            Dim strategyInfo As String = ""  ' 確保初始為空
            Dim bReaded As Boolean = False

            ' 選擇讀檔方式
            If My.Settings.Setup_UseStrategyReader Then
                ' 使用高效讀取最後一行的方法
                strategyInfo = FastLastLineReader.ReadLastLine(fullPath)
            Else
                ' 使用標準文件讀取方法
                strategyInfo = My.Computer.FileSystem.ReadAllText(fullPath)
            End If

            ' 檢查數據完整性
            Return If(IsValidStrategyData(strategyInfo), strategyInfo, "")

        Catch ex As Exception
            ' 處理例外狀況
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' A partial last line caught mid-write has too few fields and is rejected. With ReadAllText a
    ''' file holding several lines is split as one text, so extra lines add fields and fail the
    ''' count. For example, a line with eight commas gives nine parts and passes only when
    ''' StrategyDateCount is 9.
    ''' </summary>
    Private Function IsValidStrategyData(data As String) As Boolean
        ' 檢查數據是否有效（例如：FastLastLineReader未能讀到完整的行，或數據不符合預期則無效）
        Return Not String.IsNullOrEmpty(data) AndAlso data.Split(",").Length = StrategyDateCount

    End Function

    ''' <summary>
    ''' Group update that uses the raw summed position as the signal, with no multiplier, ratio or
    ''' Max applied. Rows.Find requires dt_Group_Signal to have a primary key on the group name.
    ''' </summary>
    Public Sub Update_GroupSignalNew(GroupName As String)
        Dim IsingUpdate = False
        Dim GroupDt As DataRow = dt_Group_Signal.Rows.Find(GroupName)  '策略表的某行
        If GroupDt Is Nothing Then Exit Sub
        If GroupDt("代碼").ToString = "" Then Exit Sub
        ' Rows are sorted by 更新時間, so the last one is the member strategy whose position changed
        ' most recently; its quote becomes the group quote.
        Dim GroupStrategyDt As DataRow = dt_Strategy.Select(GroupFilter(GroupName), "更新時間 ASC").LastOrDefault '資料表的某行 
        If GroupStrategyDt IsNot Nothing AndAlso GroupDt("報價") <> GroupStrategyDt("報價") Then GroupDt("報價") = GroupStrategyDt("報價")

        '--------------- 群組信號新舊對比，若有不同追蹤報價
        Dim SignalQty = GetNullChange(dt_Strategy.Compute("Sum(當前部位)", GroupFilter(GroupName)).ToString)
        If GroupDt("Qty") <> SignalQty Then GroupDt("Qty") = SignalQty : IsingUpdate = True

        '對比之前的信號口數，若有變化才觸發播單
        If GroupDt("訊號") <> SignalQty Then
            ' SetQtyChangeLog and SetQtyChange both read the old 訊號, so they must run before the
            ' assignment overwrites it.
            SetQtyChangeLog(GroupDt, SignalQty)
            GroupDt("訊號") = SetQtyChange(GroupDt, SignalQty) '委託訊息更新到app

            IsingUpdate = True
            ToAPP_all()
        End If

        '更新帳戶持倉
        If IsingUpdate Then BeginInvoke(New UiAction(AddressOf Update_Acc_SignalQty))

        GroupDt.EndEdit()
        GroupDt.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Recomputes every group row using UpdateGroupSignal2.
    ''' </summary>
    Public Sub UpdateGroupData2(reset As Boolean)
        ' 更新每個群組的數據
        For Each groupRow As DataRow In dt_Group_Signal.Rows
            UpdateGroupSignal2(groupRow)
        Next
    End Sub

    ''' <summary>
    ''' 更新單一筆群組訊號
    ''' </summary>
    ''' <param name="groupRow"></param>
    Public Sub UpdateGroupSignal(groupRow As DataRow)
        Try
            Dim GroupName As String = groupRow("群組").ToString
            ' 檢查群組數據是否為空
            If groupRow Is Nothing OrElse String.IsNullOrEmpty(groupRow("代碼").ToString) Then
                Exit Sub
            End If

            If groupRow("代碼").ToString = "未設定" Then
                Exit Sub
            End If

            ' 獲取群組的最新策略數據
            Dim groupStrategyDataRow As DataRow = dt_Strategy.Select(GroupFilter(GroupName), "更新時間 ASC").LastOrDefault

            If groupStrategyDataRow Is Nothing Then Exit Sub

            ' 更新群組報價
            UpdateFieldIfChanged(groupRow, "報價", groupStrategyDataRow("報價"))

            ' 計算新的實單信號總口數
            Dim signalQty As Decimal = GetNullChange(dt_Strategy.Compute("Sum(當前部位)", GroupFilter(GroupName)).ToString)
            ' Worked example: sum 3, 倍數 2, Ratio 0.25 gives 1.5, rounded away from zero to 2; -3
            ' gives -2. With Max 1 these clamp to 1 and -1.
            groupRow("Qty") = signalQty

            ' 應用倍數、比例和最大部位
            signalQty = Math.Round(CDec(signalQty * Int(groupRow("倍數")) * If(groupRow("Ratio").ToString = "N", 1D, CDec(groupRow("Ratio")))), 0, MidpointRounding.AwayFromZero)

            If groupRow("Max").ToString <> "N" Then
                Dim maxQty As Decimal = Convert.ToDecimal(groupRow("Max"))
                signalQty = If(signalQty > 0, Math.Min(signalQty, maxQty), Math.Max(signalQty, -maxQty))
            End If

            ' 更新訊號數量並處理變更
            If UpdateFieldIfChanged(groupRow, "訊號", signalQty) Then
                LogQtyChange(groupRow, Convert.ToInt16(signalQty))
                groupRow("訊號") = SetQtyChange(groupRow, Convert.ToInt16(signalQty))

                ' 更新帳戶持倉
                BeginInvoke(New UiAction(AddressOf Update_Acc_SignalQty))
                ToAPP_orderandstrategy()

                ' Started only when idle, so a burst of changes does not keep restarting its
                ' interval.
                If Not Timer_SaveAccQty.Enabled Then Timer_SaveAccQty.Start()
            End If

            If groupRow.RowState = DataRowState.Modified Or groupRow.RowState = DataRowState.Added Then groupRow.AcceptChanges()

        Catch ex As Exception
            ' 記錄錯誤
            Log_Add("異常", $"更新群組數據時發生錯誤: {ex.Message}", False, False)
        End Try
    End Sub

    Public Sub UpdateGroupSignal2(groupRow As DataRow)
        Try
            ' Reading fields of a Deleted row throws, hence the check before any access.
            If groupRow Is Nothing OrElse groupRow.RowState = DataRowState.Deleted Then Exit Sub  '若groupRow無效，提早退出

            Dim groupName As String = groupRow("群組").ToString

            If String.IsNullOrEmpty(groupRow("代碼").ToString) OrElse groupRow("代碼").ToString = "未設定" Then Exit Sub  '檢查代碼是否為空或"未設定"

            Dim groupStrategyDataRow As DataRow = dt_Strategy.Select(GroupFilter(groupName), "更新時間 ASC").LastOrDefault
            If groupStrategyDataRow Is Nothing OrElse groupStrategyDataRow.RowState = DataRowState.Deleted Then Exit Sub  ' 若groupStrategyDataRow無效，提早退出

            UpdateFieldIfChanged(groupRow, "報價", groupStrategyDataRow("報價"))

            Dim currentQty As Decimal = CType(groupRow("訊號"), Decimal)
            Dim signalQty As Decimal = GetNullChange(dt_Strategy.Compute("Sum(當前部位)", GroupFilter(groupName)).ToString)
            Dim ratio As Double = If(groupRow("Ratio").ToString = "N", 1, CType(groupRow("Ratio"), Double))
            Dim multiplier As Integer = Int(groupRow("倍數"))
            ' True when the raw summed position differs from the one stored on the last pass; it
            ' only decides whether the scaling is logged below.
            Dim alarm As Object = groupRow("Qty") <> signalQty

            groupRow("Qty") = signalQty

            '計算比例後
            Dim ratioQty As Double = Convert.ToDouble(signalQty * multiplier) * ratio
            ' Example: sum 3, multiplier 2, ratio 0.25 gives ratioQty 1.5, rounded away from zero
            ' to 2; a sum of -3 gives -2.
            Dim finalQty As Decimal = CInt(Math.Round(ratioQty, 0, MidpointRounding.AwayFromZero))

            Dim reasons As String = ""

            ' 只有在有設定比例或上限時才限制
            If groupRow("Max").ToString <> "N" OrElse ratio <> 1 Then

                ' 嘗試解析 Max 限制
                Dim maxAllowed As Decimal
                If Decimal.TryParse(groupRow("Max").ToString(), maxAllowed) Then

                    ' The cap is symmetric: with Max 3, a value of 4 becomes 3 and -5 becomes -3,
                    ' and the reason text records which limit was hit.
                    If finalQty > maxAllowed Then
                        finalQty = maxAllowed
                        reasons = $"（已達上限：{maxAllowed}）"
                    ElseIf finalQty < -maxAllowed Then
                        finalQty = -maxAllowed
                        reasons = $"（已達下限：-{maxAllowed}）"
                    End If

                End If

                '四捨五入
                finalQty = Math.Round(finalQty)

                If alarm Then
                    If ratio <> 1 Then
                        Dim msg As String = $"{groupName}({groupRow("代碼").ToString}) ➜ " &
                        $"最新部位:{signalQty}、倍數:{multiplier}、比例:{ratio} ➜ " &
                        $"比例口數:{ratioQty:N2}（四捨五入→{finalQty}） ➜ " &
                        $"最終口數:{finalQty} {reasons}"

                        Log_Add("策略", msg, False, False)
                    Else

                        Dim msg As String = $"{groupName}({groupRow("代碼").ToString}) ➜ " &
                                        $"最新部位:{signalQty}、倍數:{multiplier} ➜ " &
                                        $"最終口數:{finalQty} {reasons}"

                        Log_Add("策略", msg, False, False)
                    End If
                End If
            End If

            signalQty = finalQty

            ' Same old-value-first order as UpdateGroupSignal; in addition the app is notified and
            ' a full app refresh is queued. Convert.ToInt16 throws above 32767, which lands in the
            ' Catch and is logged.
            If UpdateFieldIfChanged(groupRow, "訊號", signalQty) Then

                LogQtyChange(groupRow, Convert.ToInt16(signalQty))
                groupRow("訊號") = SetQtyChange(groupRow, Convert.ToInt16(signalQty))
                BeginInvoke(New UiAction(AddressOf Update_Acc_SignalQty))

                ' 傳送通知並處理 APP
                ToAPPNotify(groupRow, Convert.ToInt16(signalQty))
                BeginInvoke(New UiAction(AddressOf ToAPP_all))

                If Not Timer_SaveAccQty.Enabled Then
                    Timer_SaveAccQty.Start()
                End If
            End If

            ' Accepting changes clears the Modified state so the row does not stay flagged as
            ' edited.
            If groupRow.RowState = DataRowState.Modified OrElse groupRow.RowState = DataRowState.Added Then groupRow.AcceptChanges()

        Catch ex As Exception
            ' 處理異常
            Log_Add("異常", $"更新群組數據時發生錯誤: {ex.Message}", False, False)
        End Try
    End Sub


    Private Function GroupFilter(groupName As String) As String
        ' Builds a DataTable filter comparing the group's column with the group name. Brackets
        ' escape \ and ] in the column name, and quotes are doubled in the value, e.g. A]'B
        ' becomes [A\]'B]='A]''B'.
        Return $"[{groupName.Replace("\", "\\").Replace("]", "\]")}]='{groupName.Replace("'", "''")}'"
    End Function

    ''' <summary>
    ''' The prefix follows a fixed priority: simulated first, then trading switched off, then
    ''' SkipAPI; a live send has no prefix. Failures are ignored.
    ''' </summary>
    Public Sub ToAPPNotify(groupRow As DataRow, newQty As Int16)
        Try
            ' 構建交易實況資訊
            Dim APPText As String = $"{groupRow("代碼")} 、 {groupRow("報價")} 、 {newQty} 、 {groupRow("群組")}"

            ' 檢查交易狀態並更新實況字符串
            If True = groupRow("模擬Check") Then
                ' 模擬交易中
                APPText = "(擬) " & APPText
            ElseIf True = Not Btn_Start2.Checked Then
                ' 未開啟交易
                APPText = "(未) " & APPText
            ElseIf True = SkipAPI Then
                ' 略過交易
                APPText = "(略) " & APPText
            End If

            ' 發送 App 實況
            Log_Add2("APP", APPText, Now.ToString("yyyy/MM/dd"), Now.ToString("HH:mm:ss.fff"))
            Timer_LOGtoAPP.Start()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True on any difference, but writes every field except 訊號; callers set 訊號 themselves
    ''' once the order step has used the previous value.
    ''' </summary>
    Public Function UpdateFieldIfChanged(row As DataRow, fieldName As String, newValue As Object) As Boolean
        ' 檢查欄位值是否有變更
        If Not row(fieldName) = newValue Then
            ' 更新欄位值，如果不是訊號欄位
            If fieldName <> "訊號" Then row(fieldName) = newValue
            Return True ' 表示欄位值有更新
        End If
        Return False ' 欄位值未變更
    End Function

    ''' <summary>
    ''' The message reads old 訊號 to the new quantity, appending the multiplier only when 倍數 is not
    ''' 1. The group header is inserted at the front of Str2 and the order text is passed to
    ''' SetSendNewOrderMsg with mode 1.
    ''' </summary>
    Public Sub LogQtyChange(groupRow As DataRow, newQty As Int16)
        Try
            ' 獲取策略倍數
            Dim unit As String = If(groupRow("倍數").ToString = "1", "", $" ({groupRow("倍數")}倍)")
            Dim changeQty As Int16 = newQty - CShort(groupRow("訊號"))
            Dim code As String = groupRow("代碼")

            ' 構建SendMsg訊息字串
            Dim strBuy As String = $"【交易商品 : {code}】【委託方式 : {GetOrderType(groupRow("委託方式"))}、買賣狀態 : {GetentryOrderStatus(newQty, CShort(groupRow("訊號")))}、口數變化 : {CShort(groupRow("訊號"))} → {newQty}{unit}、觸發價格 : {groupRow("報價")}】"
            Dim Groupinfo As String = $"【策略群組 : {groupRow("群組")}、交易所 : {groupRow("交易所")}】{If(groupRow("模擬Check"), "【模擬交易】", If(Not Btn_Start2.Checked, "【未開啟交易】", ""))}"

            '前置插入股帳戶名稱
            Str2.Insert(0, Groupinfo)

            SetSendNewOrderMsg(1, strBuy)
        Catch ex As Exception
            ' 捕捉例外狀況並記錄例外訊息
            Log_Add("異常", $"記錄訊號變化時發生錯誤: {ex.Message}", False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same kind of change message as LogQtyChange but has no Try block, so a bad cell
    ''' value throws to Update_GroupSignalNew.
    ''' </summary>
    Public Sub SetQtyChangeLog(Dt As DataRow, vNewQty As Short)
        ' 設置變數
        Dim sUnit As String
        Dim sChangeQty As Short
        Dim vCode As String

        ' 如果群組訊號設置中的倍數為1，則設置單位為空字符串；否則設置為倍數
        sUnit = If(Dt("倍數") = 1, "", $" ({Dt("倍數")}倍)")

        ' 計算變化的數量
        sChangeQty = vNewQty - Int(Dt("訊號"))

        ' 獲取交易商品代碼
        vCode = CType(Dt("代碼"), String)

        ' 組合委託訊息文字
        Dim strBuy = "【交易商品 : " & vCode & "】【委託方式 : " & GetOrderType(Dt("委託方式")) & "、" & GetentryOrderStatus(vNewQty, Int(Dt("訊號"))) & " : " & Int(Dt("訊號")) & " → " & vNewQty & sUnit & "、觸發價格 : " & Dt("報價") & "】"

        '訊息文字
        Dim Groupinfo = "【群組名稱 : " & Dt("群組") & "、交易所碼 : " & Dt("交易所") & "】" & If(Dt("模擬Check"), "【模擬交易】", If(Btn_Start2.Checked = False, "【未開啟交易】", ""))

        '前置插入股帳戶名稱
        Str2.Insert(0, Groupinfo)

        ' SendMsg LOG
        SetSendNewOrderMsg(1, strBuy)
    End Sub

    ''' <summary>
    ''' Known codes M, P and L map to display labels; any other value is returned unchanged.
    ''' </summary>
    Public Function GetOrderType(StrValue As String) As String
        Dim Str As String = StrValue
        Try
            Select Case StrValue
                Case "M" : Str = "市價"
                Case "P" : Str = "範圍市價"
                Case "L" : Str = "限價"
                Case Else : Str = StrValue
            End Select
        Catch ex As Exception

        End Try
        Return Str
    End Function

    ''' <summary>
    ''' When both switches are on, the market-conversion setting wins because it is checked first.
    ''' </summary>
    Public Function GetRODType(未成轉市價Switch As Boolean, 未成刪單Switch As Boolean) As Short
        '03:取消未成交,02:行情到價出動,01立即成交否則取消 - v1.1.0.0490
        If 未成轉市價Switch = True Then
            Return 3
        ElseIf 未成刪單Switch = True Then
            Return 2
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' The change is new minus old signal; for example 訊號 2 and new -1 give -3. Live orders go out
    ''' only when the group is not simulated and trading is switched on, and SetZeroCorrectionNew
    ''' may end that path without an order. Every path returns vNewQty, so callers store the new
    ''' signal whether or not an order was sent.
    ''' </summary>
    Public Function SetQtyChange(GroupDt As DataRow, vNewQty As Short) As Short '設定新口數

        Dim sReturn As Short = vNewQty
        Dim sChangeQty As Short = vNewQty - Int(GroupDt("訊號"))

        '當「模擬Check」為False 且 下單開關Btn_Start(.Checked)為True時
        If GroupDt("模擬Check") = False And Btn_Start2.Checked Then
            If SetZeroCorrectionNew(GroupDt, sChangeQty, GroupDt("訊號"), vNewQty, GroupDt("報價")) Then Return sReturn '判斷是否為歸零免下單
            SetSendBorkerOrder(GroupDt, sChangeQty, GroupDt("報價"), GetCloseStatus(GroupDt("訊號"), vNewQty))
        Else
            SetSendNewOrderMsg(0, "")
        End If

        Return sReturn
    End Function

End Class

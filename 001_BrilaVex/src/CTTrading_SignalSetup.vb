' Builds a new signal group, or joins an existing one, from the strategies ticked in
' dt_SignalSetup, and keeps group icons and account signal counts in step with the tables.
' Add_GroupData drives the flow. On create it validates the name, copies ticked strategies into
' dt_Strategy, adds that group's name and ranking columns, binds the strategies, saves the XML and
' then adds a default dt_Group_Signal row. On join it only copies and binds. Group signals feed
' GetSignalQty, which the account updaters use to compare each account's 庫存 with what the groups
' call for.
Imports System.IO
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Web.Script.Serialization
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports BrilaVex.MLTickData
Imports BrilaVex.MLTradeQueue
Imports BrilaVex.MLTradeRequest
Imports BrilaVex.WSProfit
Imports Guna
Imports MaterialSkin
Imports MaterialSkin.Controls
Imports Telegram.Bot.Types.ReplyMarkups
Imports Telegram.Bot.Types
Imports TFTDB

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' quickCreate is passed through to the name-character rules, and on a rejected name it reopens
    ''' the quick-create screen. The steps after the If block run only when the create or join path
    ''' succeeds, because each failure returns early.
    ''' </summary>
    Public Sub Add_GroupData(Optional quickCreate As Boolean = False)

        Try
            ' Spaces are removed here and again inside Add_NewStrategyList and Add_NewGroupSignal,
            ' so all three read the same name. For example, " My Group " becomes "MyGroup".
            TB_CreateSingleGroupName.Text = RemoveSpecialCharacters(TB_CreateSingleGroupName.Text.Trim().Replace(" ", ""))
            If Btn_CreatGroup.Checked Then
                If Not SetCheckCreatName(quickCreate) Then
                    If quickCreate Then ShowQuickCreateNameScreen()
                    Return
                End If

                ' OrElse stops at the first failure, so no group row is added if copying
                ' strategies fails. Each of these helpers already shows its own message and
                ' removes the group name before returning False.
                If Not Add_NewStrategyList() OrElse Not Add_NewGroupSignal() Then Return
            Else
                ' The join path takes the group name straight from the combo box and runs none of
                ' the name checks.
                If Not SetJoinList(Cmb_StrategyGroup.Text) Then Return
            End If

            SetImBackup()
            CmbSymbItemINI()
            SetCheckSignallistStatus()
            TabControl_SignalSetup.SelectTab("設定完畢")
            SetSignalSetupMsg(True, "")
            Lab_Strategy_CreateOK.Text = If(Btn_CreatGroup.Checked, "你已成功創建了一個投資組合訊號完畢OK", "你已成功加入了一個投資組合訊號完畢OK")

        Catch ex As Exception
            Log_Add("異常", $"建立或加入群組時發生錯誤: {ex.Message}", False, True)
        End Try

    End Sub

    ''' <summary>
    ''' Select Case True tests the cases top to bottom and the first true case wins. An empty name
    ''' is therefore reported before the character, reserved-word, duplicate, column-clash and
    ''' leading-digit checks. Both rule messages are computed before any case is tested, even for an
    ''' empty name.
    ''' </summary>
    Public Function SetCheckCreatName(Optional quickCreate As Boolean = False) As Boolean

        TB_CreateSingleGroupName.Text = TB_CreateSingleGroupName.Text.Trim()
        Dim strNameLeft As String = Strings.Left(TB_CreateSingleGroupName.Text, 1)
        Dim invalidCharacterMessage As String = FenvodexGroupNameRules.GetInvalidCharacterMessage(Me.TB_CreateSingleGroupName.Text, quickCreate)
        Dim reservedWordMessage As String = FenvodexGroupNameRules.GetReservedWordMessage(Me.TB_CreateSingleGroupName.Text)
        Select Case True
            Case TB_CreateSingleGroupName.Text = ""
                Return ShowErrorMessage("群組名稱不可空白！")
            Case invalidCharacterMessage <> ""
                Return ShowErrorMessage(invalidCharacterMessage)
            Case reservedWordMessage <> ""
                Return ShowErrorMessage(reservedWordMessage)
            ' Rows.Find matches against dt_Group_Signal's primary key, so a taken group name is
            ' rejected here. A lookup error counts as not found.
            Case GetSearchGroup(TB_CreateSingleGroupName.Text)
                Return ShowErrorMessage("群組名稱不可重複！")
            Case GetColumnsName(TB_CreateSingleGroupName.Text)
                Return ShowErrorMessage("與內建欄位命名衝突！")
            ' Only the first character is tested, so "1abc" fails here while "abc1" passes.
            Case IsNumeric(strNameLeft)
                Return ShowErrorMessage("群組名稱第一個字元不可為數字！")
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Posts the failure message and returns False, so each validation case can reject in one
    ''' statement.
    ''' </summary>
    Private Function ShowErrorMessage(msg As String) As Boolean
        SetSignalSetupMsg(False, msg)
        Return False
    End Function

    ''' <summary>
    ''' Scans every group for an empty strategy list. It logs only when UpdateSignalListIcon reports
    ''' that the icon actually changed, so a message appears once per switch between empty and
    ''' non-empty, not on every pass.
    ''' </summary>
    Public Sub SetCheckSignallistStatus()
        Try
            Dim 檢查DRs = dt_Group_Signal.Select()
            For i = 0 To 檢查DRs.Count - 1
                ' The per-row Try lets one bad group be logged without stopping the others. Errors
                ' outside the loop are swallowed.
                Try
                    Dim groupName As String = 檢查DRs(i)("群組")
                    Dim nothingList As Boolean = dt_Strategy.Select(GroupFilter(groupName)).Count() = 0
                    Dim isNotificationNeeded As Boolean = UpdateSignalListIcon(groupName, nothingList)
                    If isNotificationNeeded Then
                        Dim EmptyMessage As String = $"系統偵測到{groupName}群組内無策略清單，請盡速前往確認！"
                        Dim NoEmptyMessage As String = $"系統偵測到{groupName}群組内策略清單已恢復。"
                        Log_Add("異常", If(nothingList, EmptyMessage, NoEmptyMessage), True, False)
                        ' isDialogOpen keeps repeated detections from stacking dialogs. This
                        ' method sets it but never clears it.
                        If nothingList AndAlso Not isDialogOpen Then
                            isDialogOpen = True
                            SetMessageDialog("群組異常", EmptyMessage)
                        End If
                    End If
                Catch ex As Exception
                    Log_Add("異常", $"檢查群組策略清單時發生錯誤【{檢查DRs(i)("群組")}】: {ex.Message}", False, True)
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the stored 清單Img bytes differ from the icon for the current state,
    ''' and then writes the new icon. It returns False when the group is missing, when nothing
    ''' changed, or when any step throws, for example when 清單Img is not a byte array.
    ''' </summary>
    Public Function UpdateSignalListIcon(groupName As String, nothingList As Boolean) As Boolean
        Try
            Dim orderDRs() As DataRow = dt_Group_Signal.Select($"群組='{groupName}'")

            If orderDRs.Length = 0 Then
                Return False
            End If
            Dim currentImgBytes As Byte() = DirectCast(orderDRs(0)("清單Img"), Byte())
            Dim newImgBytes As Byte() = GetSignalListIconBytes(nothingList)
            If Not currentImgBytes.SequenceEqual(newImgBytes) Then
                ' A clone is stored so the row never shares the array held in the icon cache.
                orderDRs(0)("清單Img") = CType(newImgBytes.Clone(), Byte())
                Return True
            End If

        Catch ex As Exception
            Log_Add("錯誤", $"在 UpdateSignalListIcon 中發生異常: {ex.Message}", False, False)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Converts each of the two icons to bytes once and caches the result per state. Later calls
    ''' return the same array.
    ''' </summary>
    Private Function GetSignalListIconBytes(nothingList As Boolean) As Byte()
        Dim cachedIconBytes As Byte() = If(nothingList, SignalListEmptyIconBytes, SignalListFilledIconBytes)
        If cachedIconBytes IsNot Nothing Then
            Return cachedIconBytes
        End If

        Dim iconBytes As Byte()
        Try
            ' The resource image is disposed once its bytes are taken.
            Using icon = If(nothingList, My.Resources.file_text_line_gg, My.Resources.file_list_2_fill)
                iconBytes = CType(New ImageConverter().ConvertTo(icon, GetType(Byte())), Byte())
            End Using
        Catch
            WriteResourceSnapshot("清單圖示轉換失敗")
            Throw
        End Try

        If nothingList Then
            SignalListEmptyIconBytes = iconBytes
        Else
            SignalListFilledIconBytes = iconBytes
        End If

        Return iconBytes
    End Function

    ''' <summary>
    ''' Timer_Runing is stopped while dt_Strategy gains columns and rows, and Finally restarts it
    ''' even when this fails. On failure the half-made group name is removed and False is returned.
    ''' </summary>
    Public Function Add_NewStrategyList() As Boolean
        Dim groupName As String = TB_CreateSingleGroupName.Text.Trim().Replace(" ", "")
        Timer_Runing.Stop()

        Try
            SetCreatNew_Columns(groupName)

            Dim selectedDRs = dt_SignalSetup.Select("選取 ='1'")
            For Each tRow As DataRow In selectedDRs
                ' Strategies already in dt_Strategy are not copied again, but they are still bound
                ' to the group later, because binding walks every ticked row.
                If dt_Strategy.Rows.Find(tRow("策略")) IsNot Nothing Then Continue For

                Dim newDR = CreateStrategyRow(tRow)
                dt_Strategy.Rows.InsertAt(newDR, 0)

                ' The count includes skipped strategies. With 120 ticked there are no per-strategy
                ' lines, only the single summary below. With 5 ticked there are up to 5 lines and
                ' no summary.
                If selectedDRs.Count < 99 Then Log_Add("策略", $"新增了一個策略【{GetBridgeStrategyDisplayName(newDR("策略").ToString())}】", False, False)
                AddStrategyUsed(tRow("策略"))
            Next


            SetCreatNew_BindStrategy(groupName)
            If selectedDRs.Count >= 99 Then Log_Add("策略", $"一共新增了【{selectedDRs.Count}筆策略】", False, False)


            ' Saves the whole table, including the new group columns, so the group survives a
            ' restart.
            dt_Strategy.WriteXml($"{Application.StartupPath}/DB/{TextXML_Strategy}")

            Return True
        Catch ex As Exception
            Log_Add("異常", $"新增策略失敗: {ex.Message}", False, True)
            SetSignalSetupMsg(False, "群組建立失敗，請換一個群組名稱再試一次；如果仍然失敗，請聯繫客服。")
            SetDelStrategyGroupName(groupName)
            Return False
        Finally
            Timer_Runing.Start()
        End Try
    End Function

    ''' <summary>
    ''' Skipped when the group already exists in dt_Group_Signal. Otherwise, for "Alpha" it adds a
    ''' String column "Alpha" and an Integer column "AlphaRanking". Errors are only logged, so the
    ''' caller carries on.
    ''' </summary>
    Public Sub SetCreatNew_Columns(GroupName As String)
        Try
            If GetSearchGroup(GroupName) Then Return

            If Not dt_Strategy.Columns.Contains(GroupName) Then
                dt_Strategy.Columns.Add(GroupName, GetType(String))
            End If

            Dim rankColumnName As String = GroupName & "Ranking"
            If Not dt_Strategy.Columns.Contains(rankColumnName) Then
                dt_Strategy.Columns.Add(rankColumnName, GetType(Integer))
            End If

        Catch ex As Exception
            Log_Add("異常", $"新增群組欄位時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    Public Function GetSearchGroup(name As String) As Boolean
        Try
            Return dt_Group_Signal.Rows.Find(name) IsNot Nothing
        Catch ex As Exception
            Log_Add("異常", $"檢查群組名稱是否重複時發生錯誤: {ex.Message}", False, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a row that is not yet attached to dt_Strategy. It starts unticked and active, with
    ''' 更新時間 0 and 當前部位 capped by 最大口數.
    ''' </summary>
    Private Function CreateStrategyRow(strategyRow As DataRow) As DataRow
        Dim ImgConvert As New ImageConverter()
        Dim newDR As DataRow = dt_Strategy.NewRow()


        With newDR
            .Item("選取Img") = ImgConvert.ConvertTo(My.Resources.checkbox_blank_line, GetType(Byte()))
            .Item("選取") = 0
            .Item("商品") = strategyRow("商品")
            .Item("策略") = strategyRow("策略")
            .Item("進場日期") = strategyRow("進場日期")
            .Item("進場均價") = strategyRow("進場均價")
            ' Math.Min caps only from above. For example, 5 with a maximum of 3 gives 3, while -5
            ' with a maximum of 3 stays -5.
            .Item("當前部位") = GetOrderQtyIsOK(strategyRow("當前部位"), strategyRow("最大口數"))
            .Item("目前損益") = strategyRow("目前損益")
            .Item("報價") = strategyRow("報價")
            .Item("最大口數") = strategyRow("最大口數")
            .Item("績效值") = strategyRow("績效值")
            .Item("Path") = My.Settings.AddStrategy_Path
            .Item("狀態Status") = True
            .Item("狀態備註") = ""
            .Item("狀態Img") = ImgConvert.ConvertTo(My.Resources.checkbox_circle_fill_y, GetType(Byte()))
            .Item("更新時間") = 0
        End With

        Return newDR
    End Function

    ''' <summary>
    ''' Records a strategy name at the top of dt_StrategyUsed unless the name is already there.
    ''' Errors are logged, not thrown.
    ''' </summary>
    Public Sub AddStrategyUsed(Name As String)
        Try
            If dt_StrategyUsed.Select(String.Format("策略 = '{0}'", Name)).Length > 0 Then Exit Sub
            Dim newDR As DataRow = dt_StrategyUsed.NewRow
            newDR.Item("策略") = Name
            dt_StrategyUsed.Rows.InsertAt(newDR, 0)
        Catch ex As Exception
            Log_Add("異常", $"紀錄新增策略使用狀態時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Marks membership by writing the group name into the group's own column. Ranking is the
    ''' ticked row's position plus one, counted even when a row is not found. For example, if the
    ''' second of three ticked rows is missing, the ranks are 1 and 3.
    ''' </summary>
    Public Sub SetCreatNew_BindStrategy(GroupName As String)
        Try
            Dim selectedDRs = dt_SignalSetup.Select("選取 = '1'")
            For i = 0 To selectedDRs.Length - 1
                Dim strategyDR = dt_Strategy.Rows.Find(selectedDRs(i)("策略"))
                If strategyDR IsNot Nothing Then
                    strategyDR(GroupName) = GroupName
                    strategyDR($"{GroupName}Ranking") = i + 1
                    strategyDR.EndEdit()
                End If
            Next
        Catch ex As Exception
            Log_Add("異常", $"綁定群組名稱與排序時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' An existing group is refreshed through Update_GroupSignalNew rather than duplicated. A new
    ''' group also starts Timer_SaveAccQty if it is not already running.
    ''' </summary>
    Public Function Add_NewGroupSignal() As Boolean
        Dim groupName = TB_CreateSingleGroupName.Text.Trim().Replace(" ", "")
        Try
            If dt_Group_Signal.Rows.Find(groupName) IsNot Nothing Then
                Update_GroupSignalNew(groupName)
                Return True
            End If

            Dim newDR = CreateGroupSignalRow(groupName)
            dt_Group_Signal.Rows.Add(newDR)
            Log_Add("訊號", $"新增了一個群組訊號，【群組名稱 : {newDR("群組")} 】", False, False)

            ToAPP_orderandstrategy()


            If Not Timer_SaveAccQty.Enabled Then Timer_SaveAccQty.Start()

            Return True
        Catch ex As Exception
            Log_Add("異常", $"新增群組訊號失敗: {ex.Message}", False, True)
            SetDelStrategyGroupName(groupName)
            SetSignalSetupMsg(False, "群組建立失敗，請換一個群組名稱再試一次；如果仍然失敗，請聯繫客服。")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Group defaults are MXF on TAIFEX, code "未設定", one lot and no cap. The quote comes from the
    ''' most recently updated member strategy, or 0 when the group has none. Qty is the sum of the
    ''' members' 當前部位.
    ''' </summary>
    Private Function CreateGroupSignalRow(groupName As String) As DataRow
        Dim imgConverter As New ImageConverter()
        Dim strategyRows = dt_Strategy.Select(GroupFilter(groupName), "更新時間 DESC")
        Dim strategesDR As DataRow = strategyRows.FirstOrDefault() ' 單行數據
        Dim 群組DR As DataRow = dt_Group_Signal.NewRow
        With 群組DR
            .Item("群組") = groupName
            .Item("Qty") = GetNullChange(dt_Strategy.Compute("Sum(當前部位)", GroupFilter(groupName)))
            .Item("報價") = If(strategesDR IsNot Nothing, strategesDR("報價"), 0)
            .Item("市場") = "TF"
            .Item("交易所") = "TAIFEX"
            .Item("商品") = "MXF"
            .Item("合約月份") = ""
            .Item("代碼") = "未設定"
            .Item("下單類別") = "N"
            .Item("倍數") = 1
            .Item("Max") = "N"
            .Item("UseMax") = False
            .Item("STQty") = 1
            .Item("Ratio") = 1
            .Item("委託方式") = "P"
            .Item("校正部位Switch") = True
            .Item("當沖減半Switch") = False
            .Item("範圍市價Switch") = True
            .Item("市價平倉Switch") = False
            .Item("讓點Switch") = False
            .Item("未成刪單Switch") = False
            .Item("未成轉市價Switch") = False
            .Item("讓點") = 1
            .Item("秒數") = 5
            .Item("提前天數") = 1
            ' With Max "N" the signal equals Qty. Under a numeric cap, a Qty of 7 with a Max of 5
            ' would give 5.
            .Item("訊號") = If(.Item("Max") = "N", .Item("Qty"), If(.Item("Qty") > .Item("Max"), .Item("Max"), .Item("Qty")))
            .Item("模擬Check") = False
            .Item("狀態Check") = False
            .Item("模擬Img") = imgConverter.ConvertTo(If(CBool(.Item("模擬Check")), My.Resources.checkbox_circle_fill_y, My.Resources.checkbox_blank_circle_line_g), Type.GetType("System.Byte[]"))
            ' This image is overwritten below, and the later TradingON_y assignment is the one the
            ' row keeps.
            .Item("狀態Img") = imgConverter.ConvertTo(If(.Item("代碼").ToString() <> "", My.Resources.TradingON_y, My.Resources.TradingOFF_y), Type.GetType("System.Byte[]"))
            .Item("清單Img") = imgConverter.ConvertTo(My.Resources.file_list_2_fill, Type.GetType("System.Byte[]"))
            .Item("設定Img") = imgConverter.ConvertTo(My.Resources.settings_4_fill_y, Type.GetType("System.Byte[]"))
            .Item("序號") = Now().ToString("yyyyMMddHHmmss")
            .Item("狀態Img") = imgConverter.ConvertTo(My.Resources.TradingON_y, GetType(Byte()))
            .Item("模擬Check") = False
        End With
        Return 群組DR
    End Function

    ''' <summary>
    ''' This is the join counterpart of Add_NewStrategyList. It adds no columns, so the group must
    ''' already have them, and it does not stop the timer or remove the group on failure. It logs
    ''' every added strategy and shows the raw exception text.
    ''' </summary>
    Public Function SetJoinList(GroupName As String) As Boolean
        Try
            Dim selectedDRs = dt_SignalSetup.Select("選取 = '1'")
            For Each tRow As DataRow In selectedDRs
                If dt_Strategy.Rows.Find(tRow("策略")) IsNot Nothing Then Continue For

                Dim newDR = dt_Strategy.NewRow
                PopulateStrategyRow(newDR, tRow)
                dt_Strategy.Rows.InsertAt(newDR, 0)
                Log_Add("訊號", $"新增了一個策略【{GetBridgeStrategyDisplayName(newDR("策略").ToString())}】", True, False)
                AddStrategyUsed(tRow("策略"))

            Next
            SetCreatNew_BindStrategy(GroupName)
            If selectedDRs.Length >= 99 Then Log_Add("策略", $"一共新增了【{selectedDRs.Length}筆策略】", False, False)
            dt_Strategy.WriteXml($"{Application.StartupPath}/DB/{TextXML_Strategy}")
            Return True
        Catch ex As Exception
            Log_Add("異常", $"加入策略事件發生錯誤: {ex.Message}", False, True)
            SetSignalSetupMsg(False, ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the same fields as CreateStrategyRow. It rethrows after logging so that SetJoinList's
    ''' handler also reports the failure.
    ''' </summary>
    Public Sub PopulateStrategyRow(newRow As DataRow, sourceRow As DataRow)
        Try
            Dim ImgConvert As New ImageConverter()
            With newRow
                .Item("選取Img") = ImgConvert.ConvertTo(My.Resources.checkbox_blank_line, GetType(Byte()))
                .Item("選取") = 0
                .Item("商品") = sourceRow("商品")
                .Item("策略") = sourceRow("策略")
                .Item("進場日期") = sourceRow("進場日期")
                .Item("進場均價") = sourceRow("進場均價")
                .Item("當前部位") = GetOrderQtyIsOK(sourceRow("當前部位"), sourceRow("最大口數"))
                .Item("目前損益") = sourceRow("目前損益")
                .Item("報價") = sourceRow("報價")
                .Item("最大口數") = sourceRow("最大口數")
                .Item("績效值") = sourceRow("績效值")
                .Item("Path") = My.Settings.AddStrategy_Path
                .Item("狀態Status") = True
                .Item("狀態備註") = ""
                .Item("狀態Img") = ImgConvert.ConvertTo(My.Resources.checkbox_circle_fill_y, GetType(Byte()))
                .Item("更新時間") = 0
            End With
        Catch ex As Exception
            Log_Add("異常", $"填充策略資料行時發生錯誤: {ex.Message}", False, True)
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' For every account it refreshes 狀態 as whether 庫存 equals the summed group signal. It writes 訊號
    ''' only when that value differs, then redraws the chart and totals.
    ''' </summary>
    Public Sub Update_Acc_SignalQty2()
        Try
            Dim selectedDRs As DataRow() = dt_Acc_List.Select()
            Dim signalDRs = dt_Group_Signal.Select()
            For Each ACCDR In selectedDRs
                Dim signalQty = GetSignalQty(ACCDR("代碼"))
                ACCDR("狀態") = (ACCDR("庫存") = signalQty)
                If ACCDR("訊號") <> signalQty Then ACCDR("訊號") = signalQty
            Next
            Update_Acc_Chart()
            SetTotalStatus()
        Catch ex As Exception
            Log_Add("異常", $"更新帳戶訊號數量失敗: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Update_Acc_SignalQty2, it touches only accounts whose signal changed, pushing each
    ''' one through Update_Acc_Object. It returns before redrawing when there are no accounts.
    ''' </summary>
    Public Sub Update_Acc_SignalQty()
        Try
            Dim selectedDRs As DataRow() = dt_Acc_List.Select()
            If selectedDRs.Length = 0 Then Return
            Dim isDataChanged As Boolean = False
            For Each ACCDR In selectedDRs
                Dim signalQty = GetSignalQty(ACCDR("代碼"))
                If ACCDR("訊號") <> signalQty Then
                    ACCDR("訊號") = signalQty
                    ACCDR("狀態") = (ACCDR("庫存") = signalQty)
                    Update_Acc_Object(ACCDR)
                    isDataChanged = True
                End If
            Next
            Update_Acc_Chart()
            SetTotalStatus()
        Catch ex As Exception
            Log_Add("異常", $"更新帳戶訊號數量失敗: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Sums 訊號 over groups with this code. When SimulationSwitch is off, simulated groups are left
    ''' out. For example, take code X with a group at 2 and not simulated, and a group at 3 that is
    ''' simulated. This gives 5 with the switch on and 2 with it off. Any failure, including a sum
    ''' outside Int16 range, yields 0.
    ''' </summary>
    Public Function GetSignalQty(symb As String) As Short
        Try
            Dim strCondition As String = If(My.Settings.SimulationSwitch, $"代碼='{symb}'", $"模擬Check='False' AND 代碼='{symb}'")
            Return Convert.ToInt16(GetNullChange(dt_Group_Signal.Compute("Sum(訊號)", strCondition).ToString()))
        Catch ex As Exception
            Log_Add("異常", $"計算訊號數量失敗: {ex.Message}", False, False)
            Return 0
        End Try

    End Function

    Public Function GetOrderQtyIsOK(OrderQty As Decimal, MaxQty As Decimal) As Decimal
        Return Math.Min(OrderQty, MaxQty)
    End Function

    ''' <summary>
    ''' Empty strings count as 0, and a zero value or count returns 0. The count is floored by Int.
    ''' For example, "10" with "3" gives 3.33, and "10" with "2.5" divides by 2 to give 5.
    ''' </summary>
    Public Function SumWeights(sValue As String, sCount As String) As Double
        sValue = If(sValue = "", 0, sValue)
        sCount = If(sCount = "", 0, sCount)
        Dim nWeight As Double = Convert.ToDouble(sValue)
        Dim nCount As Double = Int(sCount)
        If CDbl(sValue) = 0 Or CDbl(sCount) = 0 Then Return 0
        Return Math.Round(nWeight / nCount, 2)
    End Function

    ''' <summary>
    ''' An empty 狀態Check, which is what DBNull gives as text, is first normalised to False. A change
    ''' from False to True logs an opening notice and True to False logs a closing one, each only
    ''' when its setting is on. The row is not updated here; the caller stores the returned
    ''' NewStatus.
    ''' </summary>
    Public Function GetTradingTimeStatusNotify(DR As DataRow, NewStatus As Boolean) As Boolean
        If DR("狀態Check").ToString() = "" Then
            DR("狀態Check") = False
        End If
        If DR("狀態Check") = False And NewStatus Then
            If My.Settings.ShortCut_OpenTime Then
                Log_Add("系統", "開盤通知" & "【" & "群組名稱 : " & DR("群組") & "、交易商品 : " & DR("商品") & "】", True, False)
            End If
        ElseIf DR("狀態Check") = True And Not NewStatus Then
            If My.Settings.ShortCut_CloseTime Then
                Log_Add("系統", "收盤通知" & "【" & "群組名稱 : " & DR("群組") & "、交易商品 : " & DR("商品") & "】", True, False)
            End If
        End If
        Return NewStatus
    End Function

End Class

' Saves one strategy group's order settings from this form into CTTrading's group-signal table,
' and maintains the product and settlement tables the form reads. The batch methods merge product
' lists into dt_FFProduct; some also write it out as XML. A save runs Btn_Save_Click, then
' CheckSaveSymb, then Save_NewGroupSignal, which prunes settled rows from dt_Settlement, fills the
' group row through UpdateGroupRow and then makes a fixed series of CTTrading refresh calls. A
' group's settlement rows are ordered by 換倉日期 and then 換倉時間, and the second row in that order
' supplies the next contract.
Imports Guna.UI2.WinForms
Imports HZH_Controls
Imports MasterFutTradeCS
Imports Newtonsoft.Json
Imports System.Drawing.Drawing2D
Imports System.Net.Http
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.TextBox

Partial Public Class CTTradingModule2
    Inherits Form

    ''' <summary>
    ''' Merges in memory only and does not write the XML file, unlike the PFCF and KGI variants.
    ''' Errors are logged and not rethrown, so the caller cannot tell that a merge failed.
    ''' </summary>
    Public Sub SetSymbList_CapitalBatch(productList As DataTable) '新增商品 群益
        Try
            ' 路徑2：海外期貨
            MergeProductData(dt_FFProduct, productList)
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"{My.Settings.Broker_Name}批次新增海外商品時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub
    Public Sub SetSymbList_ConcordBatch(productList As List(Of Tuple(Of String, String, String, String))) '新增商品 康和
        Try
            ' Each tuple is read as (exchange code, exchange name, product code, product name). A
            ' product whose code is already in the table is skipped. If a code appears twice in
            ' the list, the second copy is skipped too, because the first was added to the table
            ' by then.
            For Each item In productList
                ' Single quotes are doubled so that a code containing an apostrophe does not break
                ' the Select filter string.
                Dim productCode As String = item.Item3.Replace("'", "''")
                If dt_FFProduct.Select($"ProductCode = '{productCode}'").Length = 0 Then
                    Dim dr As DataRow = dt_FFProduct.NewRow()
                    dr("ExchangeCode") = item.Item1
                    dr("ExchangeName") = item.Item2
                    dr("ProductCode") = item.Item3
                    dr("ProductName") = item.Item4
                    dt_FFProduct.Rows.Add(dr)
                End If
            Next
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"{My.Settings.Broker_Name}批次新增海外商品時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub
    Public Sub SetSymbList_PFCFBatch(productList As DataTable) '新增商品
        Try
            MergeProductData(dt_FFProduct, productList)

            ' The file name includes the broker API name, so each broker keeps its own overseas
            ' product file.
            dt_FFProduct.WriteXml(Application.StartupPath & $"/DB/FFProduct_{GetBrokerAPIName()}")
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"{My.Settings.Broker_Name}批次新增海外商品時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub
    Public Sub SetSymbList_KGIBatch(productList As DataTable) '新增商品 凱基
        Try
            MergeProductData(dt_FFProduct, productList)
            dt_FFProduct.WriteXml(Application.StartupPath & $"/DB/FFProduct_{GetBrokerAPIName()}")
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"{My.Settings.Broker_Name}批次新增海外商品時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub
    Public Sub SetSymbList_YuantaBatch(productList As DataTable) '新增商品 元大
        Try
            ' 路徑2：海外期貨
            MergeProductData(dt_FFProduct, productList)
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"{My.Settings.Broker_Name}批次新增海外商品時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub
    Public Sub SetSymbList_SinoPacBatch(productList As DataTable) '新增商品 永豐
        Try
            MergeProductData(dt_FFProduct, productList)
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"{My.Settings.Broker_Name}批次新增海外商品時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary> 儲存下單資料 </summary>
    Private Sub Btn_Save_Click(sender As Object, e As EventArgs) Handles Btn_Save.Click, Guna2HtmlLabel58.Click
        ' A failed check stops the save before any table is touched.
        If Not CheckSaveSymb() Then
            SetMessageDialog("訊息", "下單商品與換倉商品不一致!")
            Exit Sub
        End If
        Save_NewGroupSignal()

    End Sub
    ''' <summary>
    ''' Returns True only when the group's first settlement row has a product code that starts with
    ''' the code part of the product combo. For example, combo text "ABC - name" gives "ABC", which
    ''' matches a settlement code "ABC1". A missing row, an empty code or any exception gives False.
    ''' </summary>
    Public Function CheckSaveSymb() As Boolean
        Try
            Dim strategyGroup As String = Lab_StrategyGroupName.Text.Trim()
            Dim settlementSymbCode As String = dt_Settlement.Select($"群組名稱='{strategyGroup}'").FirstOrDefault()?("商品代碼")?.ToString()
            Dim currentSymbCode As String = ComboBox_Product.Text.Split("-")(0).Trim()
            Return Not String.IsNullOrEmpty(settlementSymbCode) AndAlso settlementSymbCode.StartsWith(currentSymbCode)
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"比對商品代碼時出錯:{ex.Message}", False, True)
            Return False
        End Try

    End Function
    ''' <summary> 儲存策略配置並初始化相關設定 </summary>
    Public Function Save_NewGroupSignal() As Boolean '儲存帳號部位資料結構
        Dim OK As Boolean = True
        ' All spaces are removed for the primary-key lookup, while UpdateGroupRow writes the label
        ' text with only its outer spaces trimmed.
        Dim strategyGroupName As String = Lab_StrategyGroupName.Text.Trim().Replace(" ", "")
        Try
            ' 驗證群組是否存在
            Dim groupRow As DataRow = CTTrading.GetGroupSignalDataTable().Rows.Find(strategyGroupName)
            If groupRow Is Nothing Then
                CTTrading.Log_Add("異常", "群組不存在，無法儲存設定。", False, True)
                Return False
            End If
            '檢查Settlement換倉日期是否小於今天
            SetCheckSettlemetNeedDEL(strategyGroupName)
            ' The filter uses the group name as both column name and value. Sorting by 更新時間
            ' ascending and taking the last row picks the most recently updated match.
            Dim strategyRow As DataRow = CTTrading.GetStrategyDate().Select($"{strategyGroupName}='{strategyGroupName}'", "更新時間 ASC").LastOrDefault()
            If strategyRow Is Nothing Then
                CTTrading.Log_Add("異常", "找不到相關策略資料，無法儲存設定。", False, True)
                Return False
            End If
            ' 更新並寫入資料表
            UpdateGroupRow(groupRow, strategyRow)
            CTTrading.CmbSymbItemINI()
            CTTrading.Add_Acc_List(groupRow, False) '寫資料進UD
            CTTrading.SetAccSymbSortNo()
            CTTrading.Update_Acc_SignalQty()
            CTTrading.CheckAccSymb()
            CTTrading.SetchangeSymbdate()
            CTTrading.SetCheckNextSymbCodeIsOK()
            ' Starts the quantity-saving timer only when it is not already running, so an active
            ' schedule is not restarted.
            If Not CTTrading.Timer_SaveAccQty.Enabled Then CTTrading.Timer_SaveAccQty.Start()
            CTTrading.Log_Add("訊號", $"群組設定已成功儲存:{strategyGroupName}", False, False)
            SaveDataTable()
            CloseFrom(True)
            CTTrading.SetUpdateAccFun2()
            CTActionCenter.SetActionCenter("設定完畢", strategyGroupName, "")
            CTTrading.ToAPP_all()
        Catch ex As Exception
            OK = False
            CTTrading.Log_Add("異常", $"儲存群組設定失敗: {ex.Message}", False, True)
        End Try
        Return OK

    End Function
    ''' <summary> 更新群組資料行 </summary>
    Private Sub UpdateGroupRow(ByRef groupRow As DataRow, strategyRow As DataRow)
        SetActionGo(False)
        Dim imgConverter As New ImageConverter
        groupRow("群組") = Lab_StrategyGroupName.Text.Trim()
        ' Sums 當前部位 over the matching strategy rows. The result goes through GetNullChange before
        ' it is stored as the group quantity.
        groupRow("Qty") = CTTrading.GetNullChange(CTTrading.GetStrategyDate.Compute("Sum(當前部位)", $"{Lab_StrategyGroupName.Text}='{Lab_StrategyGroupName.Text}'"))
        groupRow("報價") = strategyRow("報價")
        groupRow("Broker") = CTTrading.CircleBtn_Broker.Text
        groupRow("市場") = If(Btn_FProduct.Checked, "TF", "OF")
        groupRow("交易所") = ComboBox_Exchange.Text.Split("-")(0).Trim()
        groupRow("商品") = ComboBox_Product.Text.Split("-")(0).Trim()
        ' FirstOrDefault takes the first matching settlement row in table order. With no match, ?.
        ' yields Nothing instead of throwing.
        groupRow("合約月份") = dt_Settlement.Select($"群組名稱='{Lab_StrategyGroupName.Text}'").FirstOrDefault()?("合約月份")
        groupRow("代碼") = dt_Settlement.Select($"群組名稱='{Lab_StrategyGroupName.Text}'").FirstOrDefault()?("交易代碼")
        groupRow("下單類別") = If(Btn_Normal.Checked, "N", "P")
        ' In proportion mode the multiplier is fixed at 1, and the ratio field carries the
        ' scaling.
        groupRow("倍數") = If(Btn_Proportion.Checked, 1D, UpDown_ratio.Value)
        groupRow("UseMax") = MaxSwitch.Checked
        ' Proportion mode uses the ratio limit quantity. Normal mode without the max switch stores
        ' "N", which CalculateSignal treats as having no cap. Every other case uses UpDown_Max.
        groupRow("Max") = If(
            Btn_Proportion.Checked,
            UpDown_RatioLimitQty.Value,
            If(Btn_Normal.Checked And Not MaxSwitch.Checked, "N", UpDown_Max.Value)
        )
        groupRow("STQty") = UpDown_RatioSTQty.Value
        groupRow("Ratio") = If(Btn_Normal.Checked, "N", Convert.ToDouble(TB_RatioValue.Text))
        ' Market orders store "P" when the range-market switch is on and "M" otherwise. All
        ' non-market orders store "L".
        groupRow("委託方式") = If(
            Btn_Market.Checked,
            If(Switch_PMarket.Checked, "P", "M"),
            "L"
        )
        groupRow("校正部位Switch") = Chk_Correction.Checked
        groupRow("當沖減半Switch") = Chk_DayTrad.Checked
        groupRow("範圍市價Switch") = Switch_PMarket.Checked
        groupRow("市價平倉Switch") = Switch_MarketClosing.Checked
        groupRow("讓點Switch") = Switch_PriceIncrease.Checked
        groupRow("未成刪單Switch") = Switch_OrderDeletion.Checked
        groupRow("未成轉市價Switch") = Switch_UnsoldToMarket.Checked
        groupRow("讓點") = UpDown_Price.Value
        groupRow("秒數") = UpDown_Sec.Value
        groupRow("換倉日期") = dt_Settlement.Select($"群組名稱='{Lab_StrategyGroupName.Text}'").FirstOrDefault()?("換倉日期")
        groupRow("換倉時間") = dt_Settlement.Select($"群組名稱='{Lab_StrategyGroupName.Text}'").FirstOrDefault()?("換倉時間")
        groupRow("次月合約") = GetNextMonthContract(Lab_StrategyGroupName.Text)
        groupRow("次月代碼") = GetNextsymbCode(Lab_StrategyGroupName.Text)
        groupRow("提前天數") = UpDown_earlyDay.Value
        groupRow("市價轉倉Boolean") = dt_Settlement.Select($"群組名稱='{Lab_StrategyGroupName.Text}'").FirstOrDefault()?("市價轉倉Boolean")
        ' Runs after Qty, 倍數, Ratio and Max are set above, so the signal reflects the values just
        ' written.
        groupRow("訊號") = CalculateSignal(CInt(groupRow("Qty")), CInt(groupRow("倍數")), groupRow("Ratio"), groupRow("Max"))
        ' Keeps an existing simulation flag, and defaults it to False when the column is DBNull or
        ' empty so that the CBool below does not fail.
        groupRow("模擬Check") = If(IsDBNull(groupRow("模擬Check")) OrElse String.IsNullOrEmpty(groupRow("模擬Check").ToString()), False, groupRow("模擬Check"))
        groupRow("狀態Check") = True
        ' ImageConverter turns each resource image into a byte array so it can be stored in the
        ' row's image columns.
        groupRow("模擬Img") = imgConverter.ConvertTo(If(CBool(groupRow("模擬Check")), My.Resources.checkbox_circle_fill_y, My.Resources.checkbox_blank_circle_line_g), GetType(Byte()))
        ' A group with no trading code gets the OFF icon.
        groupRow("狀態Img") = imgConverter.ConvertTo(If(String.IsNullOrEmpty(groupRow("代碼").ToString()), My.Resources.TradingOFF_y, My.Resources.TradingON_y), GetType(Byte()))
        groupRow("清單Img") = imgConverter.ConvertTo(My.Resources.file_list_2_fill, GetType(Byte()))
        groupRow("設定Img") = imgConverter.ConvertTo(My.Resources.settings_4_fill_y, GetType(Byte()))
        groupRow.EndEdit()
        ' Commits the edits, so the row is counted as unchanged afterwards and is not returned by
        ' GetChanges.
        groupRow.AcceptChanges()
        SetActionGo(True)
    End Sub

    ''' <summary>
    ''' Refreshes only the settlement-derived fields of the group row and then calls
    ''' SetchangeSymbdate. It does not recompute signals or call AcceptChanges.
    ''' </summary>
    Public Sub UpdateGroupRowOnlydate()
        Dim strategyGroupName As String = Lab_StrategyGroupName.Text.Trim().Replace(" ", "")
        ' 驗證群組是否存在
        Dim groupRow As DataRow = CTTrading.GetGroupSignalDataTable().Rows.Find(strategyGroupName)
        If groupRow Is Nothing Then
            CTTrading.Log_Add("異常", "群組不存在，無法儲存設定。", False, True)
            Exit Sub
        End If

        groupRow("換倉日期") = dt_Settlement.Select($"群組名稱='{Lab_StrategyGroupName.Text}'").FirstOrDefault()?("換倉日期")
        groupRow("換倉時間") = dt_Settlement.Select($"群組名稱='{Lab_StrategyGroupName.Text}'").FirstOrDefault()?("換倉時間")
        groupRow("次月合約") = GetNextMonthContract(Lab_StrategyGroupName.Text)
        groupRow("次月代碼") = GetNextsymbCode(Lab_StrategyGroupName.Text)
        groupRow("市價轉倉Boolean") = dt_Settlement.Select($"群組名稱='{Lab_StrategyGroupName.Text}'").FirstOrDefault()?("市價轉倉Boolean")
        CTTrading.SetchangeSymbdate()
    End Sub
    Public Function GetNextMonthContract(groupName As String) As String
        Try
            ' The rows are sorted by date and then time. Index 0 is the current contract and index
            ' 1 is the next one, so a group with one row or none gets the placeholder "待設定".
            Dim rows = dt_Settlement.Select($"群組名稱='{groupName}'", "換倉日期 ASC, 換倉時間 ASC")
            If rows.Length > 1 Then
                Return rows(1)("合約月份").ToString
            Else
                Return "待設定"
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function GetNextsymbCode(groupName As String) As String
        Try
            Dim rows = dt_Settlement.Select($"群組名稱='{groupName}'", "換倉日期 ASC, 換倉時間 ASC")
            If rows.Length > 1 Then
                Return rows(1)("交易代碼").ToString
            Else
                Return "待設定"
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' With at least two rows, returns the row at position shotNo - 1 in date and time order. An
    ''' index outside the array throws, and the catch returns Nothing.
    ''' </summary>
    Public Function GetNextsymbDate(groupName As String, shotNo As Int16) As DataRow
        Try
            Dim rows = dt_Settlement.Select($"群組名稱='{groupName}'", "換倉日期 ASC, 換倉時間 ASC")
            If rows.Length >= 2 Then
                Return rows(shotNo - 1)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary> 計算訊號數量 </summary>
    Public Function CalculateSignal(qty As Integer, multiplier As Integer, ratio As Object, max As Object) As Integer
        Try
            ' A ratio of "N" counts as 1. For example, qty 3, multiplier 2 and ratio "N" give 6,
            ' and a Max of 5 then caps the result at 5.
            Dim ratioValue As Double = If(ratio.ToString() = "N", 1, Convert.ToDouble(ratio))
            ' CInt uses banker's rounding: qty 3 × 1 × 0.5 = 1.5 becomes 2, and 2.5 also becomes
            ' 2.
            Dim signal As Integer = CInt(qty * multiplier * ratioValue)
            ' A non-numeric max such as "N", or a max of zero or less, leaves the signal uncapped.
            Return If(IsNumeric(max) AndAlso Convert.ToInt32(max) > 0, Math.Min(signal, Convert.ToInt32(max)), signal)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Removes a group's settlement rows for which GetGoChangeDay returns True, provided at least
    ''' one row of the group would remain.
    ''' </summary>
    Public Sub SetCheckSettlemetNeedDEL(groupName As String)
        Try
            ' 查找符合條件的資料列
            Dim RowsToDelete = dt_Settlement.Select($"群組名稱='{groupName}'").ToList()
            ' A single row is never removed.
            If RowsToDelete.Count <= 1 Then Exit Sub
            ' 篩選出符合條件的資料列
            Dim validRows = RowsToDelete.Where(Function(row) CTTrading.GetGoChangeDay(CDate(row("換倉日期")), CDate(row("換倉時間")))).ToList()
            ' 若剩餘資料列數小於 1，則不執行刪除邏輯
            If RowsToDelete.Count - validRows.Count < 1 Then Exit Sub

            ' 執行刪除操作
            For Each row As DataRow In validRows
                ' Select skips rows already marked Deleted, so each pass reads the next code from
                ' the rows that remain. When fewer than two remain, the result is "待設定", and the
                ' log message adds the note about missing next-month data.
                Dim name = GetNextsymbCode(groupName)
                CTTrading.Log_Add("系統", $"【換倉通知】{row("商品代碼")} - {row("合約月份")} 已於 {CDate(row("換倉日期")).ToString("yyyy/MM/dd")} {CDate(row("換倉時間")).ToString("HH:mm")} 結算，系統已自動切換至次月合約({name})。" + If(name = "待設定", " 因無次月合約資料，未執行換倉移除。", ""), False, True)
                row.Delete()
                CreateSettlementOnlyLastOne(groupName)
            Next
            ' 接受變更
            dt_Settlement.AcceptChanges()
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"檢查並刪除過期換倉資料失敗:{ex.Message}", False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the pruning condition in SetCheckSettlemetNeedDEL. It returns False only when some,
    ''' but not all, of the group's rows pass GetGoChangeDay, which is exactly the case where that
    ''' method would delete rows.
    ''' </summary>
    Public Function CheckChangeDateTimeNeedSave() As Boolean
        Dim RowsToDelete = dt_Settlement.Select($"群組名稱='{Lab_StrategyGroupName.Text}'").ToList()
        If RowsToDelete.Count <= 1 Then Return True
        Dim validRows = RowsToDelete.Where(Function(row) CTTrading.GetGoChangeDay(CDate(row("換倉日期")), CDate(row("換倉時間")))).ToList()
        ' 若剩餘資料列數小於 1，則不執行刪除邏輯
        If validRows.Count = 0 Then Return True
        If RowsToDelete.Count - validRows.Count < 1 Then Return True
        Return False
    End Function

    ''' <summary> 按下自訂商品新增按鈕時 </summary>
    Private Sub Btn_AddSymb_Click(sender As Object, e As EventArgs) Handles Btn_AddSymb.Click
        CTActionCenter.SetActionCenter("新增商品", "", "")
    End Sub

    ''' <summary> 刪除選中的交易所和商品 </summary>
    Private Sub Btn_Del_exchangeCode_Click(sender As Object, e As EventArgs) Handles Btn_Del_exchangeCode.Click
        Try
            ' 選擇 DataTable
            Dim dt As DataTable = If(Btn_FProduct.Checked, dt_FProduct, dt_FFProduct)

            ' 取得選中交易所代碼
            Dim exchangeCode As String = ComboBox_Exchange.Text?.Split("-")(0).Trim()
            If String.IsNullOrEmpty(exchangeCode) Then Exit Sub

            '刪除資料
            Dim rowsToDelete = dt.Select($"ExchangeCode='{exchangeCode}'")
            If rowsToDelete.Length = 0 Then Exit Sub

            For Each row As DataRow In rowsToDelete
                row.Delete()
            Next
            ' The deletions must be committed before the tables are written to XML, so that the
            ' removed rows are not saved.
            dt.AcceptChanges()

            ' 重新初始化 ComboBox
            lastIsDomestic = Not Btn_FProduct.Checked
            InitializeExchangeComboBox(Btn_FProduct.Checked)

            ' 更新 XML 文件
            If Btn_FProduct.Checked Then
                dt_FProduct.WriteXml(Application.StartupPath & "/DB/FProduct")
            Else
                dt_FFProduct.WriteXml(Application.StartupPath & $"/DB/FFProduct_{GetBrokerAPIName()}")
            End If

            ' 日誌記錄
            SetMessageDialog("成功", $"{exchangeCode}交易所刪除成功！")
            CTTrading.Log_Add("系統", $"{exchangeCode}交易所刪除成功！", False, True)
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"刪除交易所代碼時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the exchange delete button, but matches rows on ProductCode. It then reloads the
    ''' exchange combo box and rewrites the XML file for the selected market.
    ''' </summary>
    Private Sub Btn_Del_symbCode_Click(sender As Object, e As EventArgs) Handles Btn_Del_symbCode.Click
        Try
            ' 選擇 DataTable
            Dim dt As DataTable = If(Btn_FProduct.Checked, dt_FProduct, dt_FFProduct)

            ' 取得選中商品代碼
            Dim productCode As String = ComboBox_Product.Text?.Split("-")(0).Trim()
            If String.IsNullOrEmpty(productCode) Then Exit Sub

            ' 刪除資料
            Dim rowsToDelete = dt.Select($"ProductCode='{productCode}'")
            ' No matching rows means no file write and no success message.
            If rowsToDelete.Length = 0 Then Exit Sub

            For Each row As DataRow In rowsToDelete
                row.Delete()
            Next
            dt.AcceptChanges()

            ' 重新初始化 ComboBox
            lastIsDomestic = Not Btn_FProduct.Checked
            InitializeExchangeComboBox(Btn_FProduct.Checked)

            ' 更新 XML 文件
            If Btn_FProduct.Checked Then
                dt_FProduct.WriteXml(Application.StartupPath & "/DB/FProduct")
            Else
                dt_FFProduct.WriteXml(Application.StartupPath & $"/DB/FFProduct_{GetBrokerAPIName()}")
            End If

            ' 日誌記錄
            SetMessageDialog("成功", $"{productCode}商品代碼刪除成功！")
            CTTrading.Log_Add("系統", $"{productCode}商品代碼刪除成功！", False, True)
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"刪除商品代碼時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

End Class

' Keeps a strategy group's rollover schedule in the shared table dt_Settlement in step with the
' form's controls. HandleSettlementData selects a group, loads its settings through
' SetGroupCondition, filters the grid to that group, and builds a twelve-month list when the group
' has no rows. The product combo's change handler rebuilds the list when the chosen symbol no
' longer matches the stored trading code. Each schedule row gets its dates from
' GetNewSettlementDate and its order code from GetSymbCode. ClearSettlement and
' AddNewSettlementOnlyLastOne save the table as XML under the DB folder.
Imports System.IO
Imports System.Media
Imports Guna.UI2.WinForms
Imports MaterialSkin

Partial Public Class CTTradingModule2
    Inherits System.Windows.Forms.Form

#Region "控制項的事件"

    ''' <summary>
    ''' Runs only after the form is shown and only when the symbol really changed;
    ''' previousSelectedSymb drops repeated events for the same value.
    ''' </summary>
    Private Sub ComboBox_Product_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox_Product.SelectedIndexChanged
        Try
            If Not isFormShown Then Exit Sub

            Dim sGroup As String = Me.Lab_StrategyGroupName.Text
            Dim sSymb As String = ComboBox_Product.SelectedValue?.ToString()

            If String.IsNullOrEmpty(sSymb) OrElse sSymb = previousSelectedSymb Then Exit Sub
            previousSelectedSymb = sSymb

            Dim currentExchange As String = CStr(ComboBox_Exchange.SelectedValue)

            ' Uses the first row that Select returns for the group. If its trading code starts
            ' with the new symbol, the existing list is kept as it is.
            Dim settlementRow As DataRow = dt_Settlement.Select($"群組名稱='{sGroup}'").FirstOrDefault()
            Dim settlementSymbCode As String = settlementRow?("交易代碼")?.ToString()

            If Not String.IsNullOrEmpty(settlementSymbCode) AndAlso settlementSymbCode.StartsWith(sSymb) Then
            Else
                ' The list is rebuilt only while ActionGo is set. TAIFEX gets the third-Wednesday
                ' list and other exchanges get CreateSettlementList_OF.
                If ActionGo Then
                    ClearSettlement(sGroup)
                    If currentExchange = "TAIFEX" Then
                        CreateSettlementList(3, 3)
                    Else
                        CreateSettlementList_OF(sSymb)
                    End If
                    RemoveExpiredSettlementRows(sGroup, False)
                End If
            End If

            SelectCount += 1

            SetDelImg2()
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"處理商品選擇變更時出錯:{ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every schedule row of the group and then saves the whole table to
    ''' DB/UserSettlementNew under the startup path.
    ''' </summary>
    Public Sub ClearSettlement(ByVal groupName As String)
        Dim drArray As DataRow() = CTTrading.GetGroupSignalDataTable().Select()

        ' When the group-signal table has no rows, the entire schedule table is cleared, not only
        ' this group's rows.
        If drArray.Count <= 0 Then dt_Settlement.Clear()

        For Each dr As DataRow In dt_Settlement.Select($"群組名稱='{groupName}'")
            dr.Delete()
        Next
        ' AcceptChanges takes the deleted rows out of the Rows collection, so they do not stay in
        ' Deleted state for later Select calls, counts and bindings.
        dt_Settlement.AcceptChanges()

        dt_Settlement.WriteXml(Path.Combine(Application.StartupPath, "DB", "UserSettlementNew"))
    End Sub

    Public Sub SetDelImg()
        Dim sSelect As String = ComboBox_Exchange.Text
        ' The delete button shows only for entries whose text ends with the manual-add marker. A
        ' null text lifts to Nothing, which converts to False.
        Dim SHow As Boolean = sSelect?.EndsWith("(手動新增)")

        Btn_Del_exchangeCode.Visible = SHow
    End Sub

    Public Sub SetDelImg2()
        Dim sSelect As String = ComboBox_Product.Text
        Dim SHow As Boolean = sSelect?.EndsWith("(手動新增)")

        Btn_Del_symbCode.Visible = SHow
    End Sub

    ''' <summary>
    ''' 處理指定群組的換倉資料
    ''' </summary>
    Public Sub HandleSettlementData(ByVal groupName As String)
        ' 更新群組名稱並重置按鈕和標籤狀態
        If Me.Lab_StrategyGroupName.Text <> groupName Then
            ' The tab is reset only when the group actually changes, so calling this again for the
            ' same group keeps the current tab.
            Me.Lab_StrategyGroupName.Text = groupName
            Btn_OrderSetup_Symb.Checked = True  ' 重置為第一個 Tab 的按鈕
            SwitchTab(Btn_OrderSetup_Symb)      ' 初始化所有 Tab
        End If

        ' The second line keeps the first line's result unless the broker is 富邦, so the button is
        ' disabled for 華南 and 富邦 and enabled for any other broker.
        Btn_FFProduct.Enabled = If(CTTrading.CircleBtn_Broker.Text = "華南", False, True)
        Btn_FFProduct.Enabled = If(CTTrading.CircleBtn_Broker.Text = "富邦", False, Btn_FFProduct.Enabled)

        ' 設置群組設定
        SetGroupCondition(groupName)

        ' 綁定資料來源
        BindingSource_Settlement.DataSource = dt_Settlement
        ' The shared table stays bound while the filter limits the grid to this group's rows.
        BindingSource_Settlement.Filter = $"群組名稱='{groupName}'"

        ' 檢查是否已有指定群組的換倉資料
        Dim drArray As DataRow() = dt_Settlement.Select($"群組名稱='{groupName}'")
        ' A group with no rows gets a fresh list: third-Wednesday settlements for TAIFEX, the
        ' symbol's own list for other exchanges.
        If drArray.Count() <= 0 Then
            ' Clearing first also writes the emptied table to disk before the new rows are added.
            ClearSettlement(groupName)
            If CStr(ComboBox_Exchange.SelectedValue) = "TAIFEX" Then
                CreateSettlementList(3, 3) ' 建立新的換倉清單
            Else
                CreateSettlementList_OF(ComboBox_Product.SelectedValue?.ToString())
            End If
            ApplyButtonShadow(Btn_Normal)
        End If

        ' Runs on every call, whether or not a list was just built.
        RemoveExpiredSettlementRows(groupName, False)
    End Sub

    ''' <summary>
    ''' Copies one group-signal row into the form's controls. Exchange and product must be set in
    ''' this order, because the product list depends on the market and exchange chosen above it.
    ''' </summary>
    Public Sub SetGroupCondition(ByVal groupName As String)
        ' Paired with SetActionGo(True) at the end. The early exit for a missing group skips that
        ' second call.
        SetActionGo(False)

        Dim groupDR As DataRow
        ' Rows.Find looks the group up by the table's primary key, so groupName must be the key
        ' value.
        groupDR = CTTrading.GetGroupSignalDataTable().Rows.Find(groupName)

        If groupDR Is Nothing Then
            CTTrading.Log_Add("異常", "群組不存在，無法儲存設定。", False, True)
            Exit Sub
        End If

        ' 設置範圍
        Btn_FProduct.Checked = If(groupDR("市場") = "OF", False, True)
        ' Market "OF" checks the FF buttons, and every other market value checks the F buttons, so
        ' each pair always has exactly one button on.
        Btn_FFProduct.Checked = If(Not groupDR("市場") = "OF", False, True)

        Btn_FProduct_Settlement.Checked = If(groupDR("市場") = "OF", False, True)

        Btn_FFProduct_Settlement.Checked = If(Not groupDR("市場") = "OF", False, True)

        ' 初始化交易所下拉選單
        InitializeExchangeComboBox(If(groupDR("市場") = "OF", False, True))

        ' 設置提早天數
        SuppressEarlyDaysUpdate = True
        ' The suppress flag wraps the value change and is cleared in Finally, so a failed
        ' conversion cannot leave it set.
        Try
            UpDown_earlyDay.Value = CDec(groupDR("提前天數"))
            PreviousEarlyDays = Convert.ToInt32(UpDown_earlyDay.Value)
            UpdateEarlyDaysColor()
        Finally
            SuppressEarlyDaysUpdate = False
        End Try

        ' 設置交易所
        Dim exchangeName As String = groupDR("交易所").ToString().Trim()
        ' For OF the text is built as "code - name" so it can match what the exchange combo
        ' displays.
        If groupDR("市場") = "OF" Then
            exchangeName = $"{exchangeName} - {GetExchangeName(exchangeName)}"
        End If

        With ComboBox_Exchange
            ' Tries an exact match first and then a prefix match. If neither is found it falls
            ' back to the first item.
            Dim exchangeIndex As Integer = .FindStringExact(exchangeName)
            If exchangeIndex = -1 Then exchangeIndex = .FindString(exchangeName)
            .SelectedIndex = If(exchangeIndex = -1, 0, exchangeIndex)
        End With

        ' 設置商品
        Dim productName As String = groupDR("商品").ToString().Trim()

        With ComboBox_Product
            Dim productIndex As Integer = .FindStringExact(productName)

            ' Matches when the item starts with the stored product plus a space, ignoring case.
            ' For example, "abc" matches "ABC - name" but not "ABCD - name".
            If productIndex = -1 Then
                ' 嘗試不區分大小寫的部分匹配，比對資料前面，精確定位
                For i As Integer = 0 To .Items.Count - 1
                    Dim itemText As String = .GetItemText(.Items(i))
                    If itemText.ToUpper().StartsWith(productName.ToUpper() & " ") Then
                        productIndex = i
                        Exit For
                    End If
                Next
            End If

            .SelectedIndex = If(productIndex = -1, 0, productIndex)

            SelectSymb = .SelectedValue.ToString()
        End With

        ' 設置下單比例和其他參數
        Btn_Normal.Checked = If(groupDR("下單類別") = "N", True, False)
        Btn_Proportion.Checked = Not Btn_Normal.Checked
        UpDown_ratio.Value = CDec(groupDR("倍數"))
        MaxSwitch.Checked = CBool(groupDR("UseMax"))
        ' With the max switch off, or Max stored as "N", the max quantity is 1. Otherwise it is
        ' the stored number.
        UpDown_Max.Value = If(MaxSwitch.Checked, If(groupDR("Max") = "N", 1, CDec(groupDR("Max"))), 1)
        ' The ratio limit quantity is taken from Max only in proportion mode. Otherwise it is 1.
        UpDown_RatioLimitQty.Value = If(Btn_Proportion.Checked, CDec(groupDR("Max")), 1)
        UpDown_RatioSTQty.Value = CDec(groupDR("STQty"))
        TB_RatioValue.Text = CStr(groupDR("Ratio"))

        ' 設置委託方式
        If groupDR("委託方式") = "L" Then
            Btn_LMarket.Checked = True
        Else
            Btn_Market.Checked = True
        End If

        ' 設置其他功能的開關和值
        Chk_Correction.Checked = CBool(groupDR("校正部位Switch"))
        Chk_DayTrad.Checked = CBool(groupDR("當沖減半Switch"))
        Switch_PMarket.Checked = CBool(groupDR("範圍市價Switch"))
        Switch_MarketClosing.Checked = CBool(groupDR("市價平倉Switch"))
        Switch_PriceIncrease.Checked = CBool(groupDR("讓點Switch"))
        Switch_OrderDeletion.Checked = CBool(groupDR("未成刪單Switch"))
        Switch_UnsoldToMarket.Checked = CBool(groupDR("未成轉市價Switch"))
        UpDown_Price.Value = CDec(groupDR("讓點"))
        UpDown_Sec.Value = CDec(groupDR("秒數"))

        ' 更新按鈕樣式
        ApplyButtonShadow(Btn_FProduct)
        ApplyButtonShadow(Btn_Normal)
        ApplyButtonShadow(Btn_Market)
        ApplyButtonShadow(Btn_FProduct_Settlement)

        SetActionGo(True)
    End Sub

    ''' <summary>
    ''' An exception here, such as the Decimal division by a zero STQty, goes to the empty Catch, so
    ''' the previous ratio text stays.
    ''' </summary>
    Private Sub UpDown_STQty_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UpDown_RatioLimitQty.ValueChanged, UpDown_RatioSTQty.ValueChanged
        Try
            If Not isFormShown Then Exit Sub

            SetOrderRatio()

        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetOrderRatio()
        ' The limit quantity is divided by the strategy quantity and capped at 1. For example, 3/4
        ' gives "0.75", while 6/4 gives 1.5, which shows as "1.00".
        Dim ratio = UpDown_RatioLimitQty.Value / UpDown_RatioSTQty.Value

        TB_RatioValue.Text = Math.Min(ratio, 1).ToString("F2")
    End Sub

    ''' <summary>
    ''' 將12個結算清單加入DT，'都是3號週三結算''''''
    ''' </summary>
    ''' <param name="iWeek">第幾個周幾，代表1~5</param>
    ''' <param name="iWeekday">星期幾，代表1~7</param>
    Public Sub CreateSettlementList(ByVal iWeek As Short, ByVal iWeekday As Short)
        ' Builds twelve consecutive months starting with the current month. Each row uses the
        ' early-day value currently shown in the numeric control.
        Try
            Dim thisYear As Short = Today.Year
            Dim thisMonth As Short = Today.Month
            For i = 1 To 12
                Dim settlementDate As DateTime = GetNewSettlementDate(thisYear, thisMonth, iWeek, iWeekday, Val(UpDown_earlyDay.Text))
                AddNewSettlement(settlementDate, UpDown_earlyDay.Text)

                ' The month can go up to the current month plus 11. For example, starting in month
                ' 10 runs 10 to 21, and GetNewSettlementDate turns 13 into January of the next
                ' year.
                thisMonth += 1
            Next
            BindingSource_Settlement.DataSource = dt_Settlement

        Catch ex As Exception
            CTTrading.Log_Add("異常", "建立自動換倉程序，" & ex.Message, False, True)
        End Try
    End Sub

    Public Sub CreateSettlementOnlyLastOne(ByVal groupDR As DataRow)
        ' Appends one month after the group's latest row, and only for market "TF". A group with
        ' no rows gets nothing.
        If groupDR("市場").ToString() <> "TF" Then Exit Sub

        ' Sorting by the zero-padded yyyy/MM/dd text in descending order puts the newest switch
        ' date first.
        Dim lastSettlementRow = dt_Settlement.Select($"群組名稱='{groupDR("群組")}'", "換倉日期 DESC, 換倉時間 DESC").FirstOrDefault()
        If lastSettlementRow Is Nothing Then Exit Sub

        With lastSettlementRow
            Dim lastDate As DateTime = DateTime.Parse(.Item("換倉日期"))
            Dim lastProductCode As Object = .Item("商品代碼")

            ' AddMonths moves from December into January and updates the year. The "MM" text such
            ' as "01" converts back to 1 for the Short parameter.
            Dim nextYear As String = lastDate.AddMonths(1).ToString("yyyy")
            Dim nextMonth As String = lastDate.AddMonths(1).ToString("MM")

            Dim settlementDate As DateTime = GetNewSettlementDate(nextYear, nextMonth, 3, 3, Val(groupDR("提前天數")))

            AddNewSettlementOnlyLastOne(groupDR, lastProductCode, nextYear, nextMonth, settlementDate)
        End With
    End Sub

    ''' <summary>
    ''' Same as the overload above, except that the early days come from the latest schedule row and
    ''' the group row comes from the group-signal table.
    ''' </summary>
    Public Sub CreateSettlementOnlyLastOne(ByVal groupName As String)
        Try
            If Not Btn_FProduct.Checked Then Exit Sub

            ' If the group has no rows, groupDR is Nothing, and the exception from .Item goes to
            ' the empty Catch, so nothing is added.
            Dim groupDR = dt_Settlement.Select($"群組名稱='{groupName}'", "換倉日期 DESC, 換倉時間 DESC").FirstOrDefault()

            With groupDR
                Dim lastDate As DateTime = DateTime.Parse(.Item("換倉日期"))
                Dim lastProductCode As Object = .Item("商品代碼")

                Dim nextYear As String = lastDate.AddMonths(1).ToString("yyyy")
                Dim nextMonth As String = lastDate.AddMonths(1).ToString("MM")

                Dim settlementDate As DateTime = GetNewSettlementDate(nextYear, nextMonth, 3, 3, Val(groupDR("提前天數")))
                Dim groupRow = CTTrading.GetGroupSignalDataTable().Rows.Find(groupName)

                AddNewSettlementOnlyLastOne(groupRow, lastProductCode, nextYear, nextMonth, settlementDate)
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 找出結算日，例如1 2023 12 3 6 ，表示要找2023/12第3個週六
    ''' </summary>
    ''' <param name="thisYear">年份</param>
    ''' <param name="thisMonth">月份</param>
    ''' <param name="iWeek">第幾個周幾，代表1~5</param>
    ''' <param name="iWeekday">星期幾，代表1~7</param>
    ''' <returns></returns>
    Public Function GetNewSettlementDate(ByVal thisYear As Short, ByVal thisMonth As Short, ByVal iWeek As Short, ByVal iWeekday As Short, ByVal daysAhead As Short) As DateTime
        ' 如果月份超過12，調整年份和月份
        If thisMonth > 12 Then
            ' Handles a single overflow. Months 13 to 24 become 1 to 12 of the next year, which
            ' covers the range CreateSettlementList passes in.
            thisYear += 1
            thisMonth -= 12
        End If

        ' 確定所需的星期幾
        Dim WeekdayCode As Short = GetiWeekDayCode(iWeekday)

        ' Walks the month day by day and counts each day that falls on the wanted weekday. It
        ' returns that day when the count reaches iWeek. For example, iWeek 3 with iWeekday 3
        ' returns the third Wednesday.
        Dim count As Short = 0 ' 計算符合條件的次數

        ' 迭代該月的所有天數，尋找第iWeek個iWeekday
        For i = 1 To DateTime.DaysInMonth(thisYear, thisMonth)
            Dim currentDate As Date = New Date(thisYear, thisMonth, i)

            ' 檢查當前日期是否是所需星期幾
            If Weekday(currentDate, FirstDayOfWeek.Sunday) = WeekdayCode Then
                count += 1
            End If

            ' 找到第iWeek個星期幾
            If count = iWeek Then
                Return currentDate
            End If
        Next

        ' 如果該月沒有出現iWeek個星期幾，則返回該月的最後一天
        Return New Date(thisYear, thisMonth, DateTime.DaysInMonth(thisYear, thisMonth))
    End Function

    ''' <summary>
    ''' 取代換
    ''' </summary>
    ''' <param name="iWeekday">輸入1-7，取星期日-六，代號，取代內建的：SUNDAY=1 MONDAY=2 TUESDAY=3 WEDNESDAY=4 THURSDAY=5 FRIDAY=6 SATURDAY=7</param>
    ''' <returns></returns>
    ''' <remarks>VB.Net的: SUNDAY=1 MONDAY=2 TUESDAY=3 WEDNESDAY=4 THURSDAY=5 FRIDAY=6 SATURDAY=7</remarks>
    Public Function GetiWeekDayCode(ByVal iWeekday As Short) As Short
        ' Turns the 1 to 7 Monday-first input into the Sunday-first code that Weekday returns. For
        ' example, 3 becomes 4 (Wednesday) and 7 becomes 1 (Sunday).
        Return If(iWeekday Mod 7 = 0, 1, iWeekday + 1)
    End Function

    ''' <summary>
    ''' 增加一筆新的換倉DT資料，另一個新增的是增加所有群組
    ''' </summary>
    ''' <param name="settlementDate">交易日，通常是每月第3個週三</param>
    ''' <param name="earDaya">提前兩天下單</param>
    Public Sub AddNewSettlement(ByVal settlementDate As DateTime, ByVal earDaya As Short)
        ' The switch date is the last trading day minus the early days. For example, a last
        ' trading day on the 18th with 2 early days gives a switch date on the 16th.
        Try
            Dim newRow As DataRow = dt_Settlement.NewRow()
            Dim imgConverter As New ImageConverter()

            newRow.Item("劵商") = CTTrading.CircleBtn_Broker.Text
            newRow.Item("群組名稱") = Me.Lab_StrategyGroupName.Text
            newRow.Item("最後交易日") = settlementDate.ToString("yyyy/MM/dd")
            newRow.Item("提前天數") = earDaya
            newRow.Item("換倉日期") = settlementDate.AddDays(-earDaya).ToString("yyyy/MM/dd")
            newRow.Item("換倉時間") = GetEndTime()
            newRow.Item("合約月份") = settlementDate.ToString("yyyyMM")
            ' The product code is the part of the combo text before the first "-", trimmed.
            newRow.Item("商品代碼") = ComboBox_Product.Text.Split("-")(0).Trim
            newRow.Item("交易代碼") = GetSymbCode(ComboBox_Exchange.Text, ComboBox_Product.Text, settlementDate.Month, settlementDate.Year.ToString)
            newRow.Item("市價轉倉Boolean") = True
            newRow.Item("狀態Boolean") = False
            newRow.Item("市價轉倉Img") = imgConverter.ConvertTo(My.Resources.checkbox_circle_fill_y, GetType(Byte()))
            newRow.Item("狀態Img") = imgConverter.ConvertTo(My.Resources.checkbox_blank_circle_line_y, GetType(Byte()))
            newRow.Item("編輯Img") = imgConverter.ConvertTo(My.Resources.file_edit_fill, GetType(Byte()))
            newRow.Item("刪除Img") = imgConverter.ConvertTo(My.Resources.delete_bin_fill_y, GetType(Byte()))
            newRow.Item("寫入狀態") = "系統"
            ' DateCode joins the current time, down to milliseconds, with the yyyyMM contract
            ' month. This keeps codes distinct for rows created at different moments.
            newRow.Item("DateCode") = Now.ToString("yyyyMMdd") & Now.ToString("HHmmssfff") & newRow.Item("合約月份")
            ' Unlike the single-row version below, this does not save to disk. The caller's
            ' list-building flow decides when the file is written.
            dt_Settlement.Rows.Add(newRow)

        Catch ex As Exception
            CTTrading.Log_Add("異常", "新增結算清單失敗，" & ex.Message, False, True)
        End Try
    End Sub

    Public Sub AddNewSettlementOnlyLastOne(ByVal groupDR As DataRow, ByVal lastProductCode As String, ByVal nextYear As String, ByVal nextMonth As String, ByVal settlementDate As Date)
        Try
            ' 创建新行
            Dim newRow As DataRow = dt_Settlement.NewRow()
            Dim imgConverter As New ImageConverter() ' 创建图像转换器实例

            ' 填充字段
            newRow("劵商") = CTTrading.CircleBtn_Broker.Text
            newRow("群組名稱") = groupDR("群組")
            newRow("最後交易日") = settlementDate.ToString("yyyy/MM/dd")
            newRow("提前天數") = Val(groupDR("提前天數"))
            ' The early days are stored as a number from Val, and that value is subtracted from
            ' the last trading day here.
            newRow("換倉日期") = settlementDate.AddDays(-newRow.Item("提前天數")).ToString("yyyy/MM/dd")
            ' The time depends on the group's market, not on the currently selected exchange:
            ' "21:00" for OF and "13:25" for anything else.
            newRow("換倉時間") = If(groupDR("市場").ToString() = "OF", "21:00", "13:25")
            newRow("合約月份") = $"{nextYear}{nextMonth}"
            newRow("商品代碼") = lastProductCode
            ' The next-month text is passed into GetSymbCode's Short month parameter, so "03"
            ' becomes 3 before it is padded again.
            newRow("交易代碼") = GetSymbCode(groupDR("交易所"), lastProductCode, nextMonth, nextYear)

            newRow("市價轉倉Boolean") = True
            newRow("狀態Boolean") = False
            newRow("市價轉倉Img") = imgConverter.ConvertTo(My.Resources.checkbox_circle_fill_y, GetType(Byte()))
            newRow("狀態Img") = imgConverter.ConvertTo(My.Resources.checkbox_blank_circle_line_y, GetType(Byte()))
            newRow("編輯Img") = imgConverter.ConvertTo(My.Resources.file_edit_fill, GetType(Byte()))
            newRow("刪除Img") = imgConverter.ConvertTo(My.Resources.delete_bin_fill_y, GetType(Byte()))
            newRow("寫入狀態") = "系統"
            newRow("DateCode") = $"{Now:yyyyMMddHHmmssfff}{newRow("合約月份")}"

            ' 添加新行到 DataTable
            dt_Settlement.Rows.Add(newRow)
            ' The table is saved right after the row is added, so each appended month is stored on
            ' its own.
            dt_Settlement.WriteXml($"{Application.StartupPath}/DB/UserSettlementNew")

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"新增換倉資料時發生錯誤:{ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' 取得收盤時間
    ''' </summary>
    ''' <returns></returns>
    Public Function GetEndTime() As String
        ' TAIFEX closes at "13:25" and every other exchange at "21:00".
        Dim isTF = (ComboBox_Exchange.SelectedValue = "TAIFEX")
        Return If(isTF, $"{FormatNumber("13", "00")}:{FormatNumber("25", "00")}", $"{FormatNumber("21", "00")}:{FormatNumber("00", "00")}")
    End Function

    Private Function FormatNumber(ByVal value As String, ByVal format As String) As String
        ' Pads numeric values under 10 with a leading zero. For example, "00" becomes "00" and
        ' "21" stays "21".
        Return If(IsNumeric(value) AndAlso Val(value) < 10, $"0{Val(value)}", Val(value).ToString())
    End Function

    ''' <summary>
    ''' 取得兆豐下單所需的代碼，例如台指要取代某一個特別代碼才可以下單
    ''' </summary>
    ''' <param name="sSymbName">商品名稱</param>
    ''' <returns>回傳下單代碼</returns>
    Public Function GetSymbCode(ByVal sExchange As String, ByVal sSymbName As String, ByVal sSymbMonth As Short, ByVal sYear As String) As String
        ' Builds the order code from the exchange and product text (each taken before the first
        ' "-"), the month and the last one or two digits of the year.
        Try
            Dim broker = CTTrading.CircleBtn_Broker.Text
            Dim year1 = sYear.Substring(sYear.Length - 1)
            Dim year2 = sYear.Substring(sYear.Length - 2)
            Dim month = sSymbMonth.ToString("D2")
            Dim exchangeCode = sExchange.Split("-")(0).Trim
            Dim productCode = sSymbName.Split("-")(0).Trim

            ' For the listed domestic exchange names, broker 群益 uses GetCapitalSymb. Its "TM"
            ' result gets year plus month, and any other result gets the month only.
            If exchangeCode = "TWF" OrElse exchangeCode = "期交所" OrElse exchangeCode = "TAIFEX" OrElse exchangeCode = "TIMEX" Then
                If broker = "群益" Then
                    Dim symb As String = GetCapitalSymb(productCode)

                    If symb = "TM" Then
                        Return $"{symb}{year2}{month}"
                    Else
                        Return $"{symb}{month}"
                    End If
                Else
                    ' Other brokers use the product code, then a month letter code from
                    ' GetSymbMonthCode, then the last digit of the year.
                    Return $"{productCode}{GetSymbMonthCode(sSymbMonth)}{year1}"
                End If
            Else
                ' For other exchanges, product "ABC" with a year ending in 25 and month 3 gives
                ' "ABC2503".
                Return $"{productCode}{year2}{month}"
            End If

        Catch ex As Exception
            ' A year string shorter than two characters makes Substring throw, and the result is
            ' then an empty code.
            CTTrading.Log_Add("異常", $"取得交易代碼時出錯:{ex.Message}", False, True)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Produces the same codes as GetSymbCode by the same branches. Only its error log text
    ''' differs.
    ''' </summary>
    Public Function GetSymbCode1(ByVal sExchange As String, ByVal sSymbName As String, ByVal sSymbMonth As Short, ByVal sYear As String) As String
        Try
            Dim broker = CTTrading.CircleBtn_Broker.Text
            Dim year1 = sYear.Substring(sYear.Length - 1)
            Dim year2 = sYear.Substring(sYear.Length - 2)
            Dim month = sSymbMonth.ToString("D2")
            Dim exchangeCode = sExchange.Split("-")(0).Trim
            Dim productCode = sSymbName.Split("-")(0).Trim

            If exchangeCode = "TWF" OrElse exchangeCode = "期交所" OrElse exchangeCode = "TAIFEX" OrElse exchangeCode = "TIMEX" Then
                If broker = "群益" Then
                    If GetCapitalSymb(productCode) = "TM" Then
                        Return GetCapitalSymb(productCode) & year2 & month
                    Else
                        Return GetCapitalSymb(productCode) & month
                    End If
                Else
                    Return productCode & GetSymbMonthCode(sSymbMonth) & year1
                End If
            Else
                ' Month is zero-padded with "D2", so month 3 becomes "03" after the two-digit
                ' year.
                Return productCode & year2 & month
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"取得交易代碼時出錯1:{ex.Message}", False, True)
            Return ""
        End Try
    End Function

#End Region

End Class

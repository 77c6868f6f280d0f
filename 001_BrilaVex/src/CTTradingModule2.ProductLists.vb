' Manages the futures rollover list held in dt_Settlement and the domestic and overseas product
' and contract lists behind the exchange and product pickers. Clicking a cell in the settlement
' grid either loads that row into CTActionCenter for editing or deletes it. SetAddSettlement
' inserts or updates a rollover row, copies date, time and write state to rows with the same
' trading code, and saves the table to DB/UserSettlementNew. Overseas lists are built one line at
' a time by SetSymbList_Capital into dt_OFSettlementList and dt_FFProduct, and a final call with
' isLast refreshes the picker and saves. These methods share the dt_Settlement, dt_FFProduct,
' dt_OFSettlementList and lastIsDomestic members.
Imports System.IO
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports MasterFutTradeCS    'Interop.MasterFutTradeCS
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Telegram.Bot
Imports Telegram.Bot.Types
Imports Telegram.Bot.Types.Enums
Imports Telegram.Bot.Types.ReplyMarkups

Partial Public Class CTTradingModule2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the clicked grid row back to its dt_Settlement row by group name (cell 2) and DateCode
    ''' (cell 15), then acts on the column index. Column 13 opens the edit view and column 14 asks
    ''' before deleting.
    ''' </summary>
    Private Sub DataGridView_Settlement_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_Settlement.CellContentClick

        Try
            ' 確保點擊的行索引有效，避免觸發標題行的事件
            If e.RowIndex < 0 Then Return

            ' DateCode is built by SetAddSettlement as yyyyMMdd + HHmmssfff + contract month, so
            ' it tells apart rows that share a group name.
            Dim dateCode As String = DataGridView_Settlement.Rows(e.RowIndex).Cells(15).Value.ToString
            Dim groupName As String = DataGridView_Settlement.Rows(e.RowIndex).Cells(2).Value.ToString
            ' FirstOrDefault yields Nothing when no row has this group/DateCode pair, and the
            ' handler then returns without acting.
            Dim targetRow As DataRow = dt_Settlement.Select(String.Format("群組名稱='{0}' and DateCode='{1}'", groupName, dateCode)).FirstOrDefault
            If targetRow Is Nothing Then Return

            ' 根據欄位來判斷點擊的操作類型
            Select Case e.ColumnIndex
                Case 13 ' 編輯Img
                    With CTActionCenter
                        .SetActionCenter("編輯換倉", groupName, targetRow("交易代碼"))
                        .Chk_AutoChange.Checked = targetRow("市價轉倉Boolean")
                        .TB_ContractMonth.Text = targetRow("合約月份")
                        ' 最後交易日 holds the rollover date plus the early-day count (see
                        ' SetAddSettlement). With 2 early days the picker therefore shows two days
                        ' after the rollover date, at the stored HH:mm.
                        Dim lastTradeDate As Date = Date.Parse(targetRow("最後交易日"))
                        Dim rolloverTime As TimeSpan = TimeSpan.Parse(targetRow("換倉時間"))
                        .UcDateTimeSelectPan_Settlement.CurrentTime = lastTradeDate.Add(rolloverTime) ' 設置為新的時間
                    End With
                Case 14 ' 刪除Img
                    ' 加入刪除確認
                    If MessageBox.Show("確定要刪除此換倉明細？", "刪除確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                        ' AcceptChanges right after Delete removes the row from the table at once,
                        ' so later Select calls no longer return it.
                        targetRow.Delete()
                        dt_Settlement.AcceptChanges()
                    End If
            End Select

        Catch ex As Exception
            ' Failures such as a Nothing cell value reaching ToString are logged here rather than
            ' passed on.
            CTTrading.Log_Add("異常", $"DataGridView 換倉明細處理錯誤:{ex.Message}", False, True)
        End Try

    End Sub

    ''' <summary>
    ''' Finds an existing row by group, product code and contract month and edits it in place, or
    ''' builds a new one. It then syncs related rows and writes the whole table to disk. It returns
    ''' True on success and False after logging any exception.
    ''' </summary>
    Public Function SetAddSettlement(groupName As String, settlementDate As Date, contractMonth As String, AutoChange As Boolean, alluse As Boolean) As Boolean

        Try

            Dim iEarlyDay As Integer = Convert.ToInt32(UpDown_earlyDay.Value)
            ' Example: settlementDate at 10:30 with UpDown_earlyDay = 2 stores a 最後交易日 two days
            ' later as yyyy/MM/dd, while 換倉日期 and 換倉時間 keep the original day and "10:30".
            Dim SettlementEndDate As String = settlementDate.AddDays(iEarlyDay).ToString("yyyy/MM/dd")
            Dim rolloverDate As String = settlementDate.ToString("yyyy/MM/dd")

            ' The product code is the text before the first "-" in the combo, trimmed, so "ABC -
            ' Name" gives "ABC".
            Dim ProductNo As String = ComboBox_Product.Text.Split("-")(0).Trim()
            ' 查詢是否已存在該資料
            Dim existingRow As DataRow = dt_Settlement.Select(String.Format("群組名稱='{0}' and 商品代碼='{1}' AND 合約月份='{2}'", groupName, ProductNo, contractMonth)).FirstOrDefault
            Dim Isnew As Boolean = (existingRow Is Nothing)

            ' An existing row is edited directly. A new row is only added to the table at the end,
            ' after every field is filled.
            Dim targetRow As DataRow = If(Isnew, dt_Settlement.NewRow(), existingRow)
            Dim imgConverter As New System.Drawing.ImageConverter()

            targetRow("劵商") = CTTrading.CircleBtn_Broker.Text
            targetRow("群組名稱") = Lab_StrategyGroupName.Text
            targetRow("最後交易日") = SettlementEndDate
            targetRow("提前天數") = iEarlyDay
            targetRow("換倉日期") = rolloverDate
            targetRow("換倉時間") = settlementDate.ToString("HH:mm")
            targetRow("合約月份") = contractMonth
            targetRow("商品代碼") = ProductNo
            ' contractMonth must be yyyyMM: "202403" passes month "03" and year "2024". A value
            ' shorter than 6 characters throws, and the function returns False.
            targetRow("交易代碼") = GetSymbCode(ComboBox_Exchange.Text, ComboBox_Product.Text, contractMonth.Substring(4, 2), contractMonth.Substring(0, 4))
            targetRow("市價轉倉Boolean") = AutoChange
            ' Every add or edit resets the status flag and its image to unchecked.
            targetRow("狀態Boolean") = False
            ' Images are stored as byte arrays through ImageConverter so that the row can be
            ' written out by WriteXml.
            targetRow("市價轉倉Img") = imgConverter.ConvertTo(If(AutoChange, My.Resources.checkbox_circle_fill_y, My.Resources.checkbox_blank_circle_line_y), GetType(Byte()))
            targetRow("狀態Img") = imgConverter.ConvertTo(My.Resources.checkbox_blank_circle_line_y, GetType(Byte()))
            targetRow("編輯Img") = imgConverter.ConvertTo(My.Resources.file_edit_fill, GetType(Byte()))
            targetRow("刪除Img") = imgConverter.ConvertTo(My.Resources.delete_bin_fill_y, GetType(Byte()))
            targetRow("寫入狀態") = "自訂"
            ' DateCode is regenerated on every save, edits included, so an edited row gets a new
            ' key for the grid click lookup.
            targetRow("DateCode") = Now.ToString("yyyyMMdd") & Now.ToString("HHmmssfff") & targetRow("合約月份")

            If Isnew Then dt_Settlement.Rows.Add(targetRow)

            CTTrading.Log_Add("系統", $"{If(Isnew, "成功新增換倉資料", "成功編輯換倉資料")} : {ProductNo} - {contractMonth}", False, True)

            ' With alluse, every row of the group first takes this time and auto-change setting,
            ' and then each of them propagates to rows with its trading code.
            If alluse Then
                SetAllUpdateSettlementDate(dt_Settlement.Select($"群組名稱='{groupName}'"), settlementDate.ToString("HH:mm"), AutoChange)
                SyncSettlementDateTime(dt_Settlement.Select($"群組名稱='{groupName}'")) '同名未勾選的換倉明細要與勾選的討同
            Else
                SyncSettlementDateTime(targetRow) '同名未勾選的換倉明細要與勾選的討同
            End If

            ' The file is rewritten after each successful add or edit.
            dt_Settlement.WriteXml(Application.StartupPath & "/DB/UserSettlementNew")

            Return True

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"手動新增換倉清單時發生錯誤: {ex.Message}", False, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Overwrites only time and auto-change flag/image; 換倉日期 is untouched. An exception stops the
    ''' loop silently, leaving earlier rows already changed.
    ''' </summary>
    Public Sub SetAllUpdateSettlementDate(existingRow As DataRow(), sTime As String, AutoChange As Boolean)
        Try
            Dim imgConverter As New System.Drawing.ImageConverter()
            For Each row As DataRow In existingRow
                row("換倉時間") = sTime
                row("市價轉倉Boolean") = AutoChange
                row("市價轉倉Img") = imgConverter.ConvertTo(If(AutoChange, My.Resources.checkbox_circle_fill_y, My.Resources.checkbox_blank_circle_line_y), GetType(Byte()))
            Next
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' For each check row, copies its rollover date, time and write state to every row with the
    ''' same 交易代碼, itself included. If two check rows share a code, the later one in the array wins.
    ''' </summary>
    Public Sub SyncSettlementDateTime(CheckRows As DataRow())
        Try
            Dim checkRow As DataRow
            '同步新增資料到其他已存在但未勾選的資料
            For Each checkRow In CheckRows
                Dim existingRows As DataRow() = dt_Settlement.Select($"交易代碼='{checkRow("交易代碼")}'")
                For Each row As DataRow In existingRows
                    If row("換倉日期") <> checkRow("換倉日期") Then row("換倉日期") = checkRow("換倉日期")
                    If row("換倉時間") <> checkRow("換倉時間") Then row("換倉時間") = checkRow("換倉時間")
                    If row("寫入狀態") <> checkRow("寫入狀態") Then row("寫入狀態") = checkRow("寫入狀態")
                Next
            Next
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Single-row form of the sync above, used when only the edited row should propagate.
    ''' </summary>
    Public Sub SyncSettlementDateTime(srcRow As DataRow)
        Try
            Dim existingRows As DataRow() = dt_Settlement.Select($"交易代碼='{srcRow("交易代碼")}'")
            For Each row As DataRow In existingRows
                If row("換倉日期") <> srcRow("換倉日期") Then row("換倉日期") = srcRow("換倉日期")
                If row("換倉時間") <> srcRow("換倉時間") Then row("換倉時間") = srcRow("換倉時間")
                If row("寫入狀態") <> srcRow("寫入狀態") Then row("寫入狀態") = srcRow("寫入狀態")
            Next
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: domestic products first, then the downloaded settlement list is merged before
    ''' overseas products. Exceptions are swallowed, so the completion dialog appears only when
    ''' nothing escaped.
    ''' </summary>
    Private Sub Btn_UpdateSymbList_Click(sender As Object, e As EventArgs) Handles Btn_UpdateSymbList.Click
        Try
            lastIsDomestic = Not Btn_FProduct.Checked
            GetSymbByTF()  '國内
            GetOFSettlementListXML() '先拿出換倉明細
            GetSymbByOF()  '海外
            SetMessageDialog("訊息", "商品檔清單已經更新完畢!")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Downloads the domestic product file to DB\FProduct and reads it into dt_FProduct. If the
    ''' file is missing afterwards, it logs and returns without touching the exchange combo. The
    ''' combo is rebuilt only while the domestic button is checked.
    ''' </summary>
    Public Sub GetSymbByTF()
        Try

            Dim sourceXMLPath As String = Path.Combine(Application.StartupPath, "DB\FProduct") ' XML ''檔案路徑
            CTTrading.DownLoadFun(sourceXMLPath, "fproduct")
            If My.Computer.FileSystem.FileExists(sourceXMLPath) Then
                dt_FProduct.ReadXml(sourceXMLPath)
            Else
                CTTrading.Log_Add("異常", "商品檔案下載失敗或不存在。", False, False)
                Return
            End If

            If Btn_FProduct.Checked Then InitializeExchangeComboBox(True)
            CTTrading.Log_Add("訊息", "國内期貨商品列表已成功更新。", False, False)

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"更新商品列表時發生錯誤:{ex.Message}", False, True)
        End Try
    End Sub
    Public Sub GetSymbByOF()
        Try
            Select Case My.Settings.Broker_Name
                Case "台新"
            End Select
        Catch ex As Exception
            If Btn_FFProduct.Checked Then InitializeExchangeComboBox(False)
            Return
        End Try

    End Sub

#If False Then ' 不編譯：改用下方 SetSymbByOF(ForceReload)
    Public Sub SetSymbByOF()
        Dim brokerName As String = CTTrading.CircleBtn_Broker.Text
        Dim targetRows = CTTrading.GetGroupSignalDataTable.AsEnumerable().Where(Function(r) r("工作站") = brokerName).ToList()
        If targetRows.Count = 0 And isFormShown Then Return

        Dim sName As String = GetBrokerAPIName()
        If String.IsNullOrEmpty(sName) Then Exit Sub

        Dim soureXMLPath As String = Path.Combine(Application.StartupPath, $"DB\FFProduct_{sName}") ' XML ''檔案路徑'
        dt_FFProduct.Clear()
        If IO.File.Exists(soureXMLPath) Then
            dt_FFProduct.ReadXml(soureXMLPath)
        End If
        ' 獲取所有需要的資料
        Dim dataRows As DataRow() = dt_FFProduct.Select()
        ' 建立唯一的交易所列表
        lastIsDomestic = True
        InitializeExchangeComboBox(False)

    End Sub

#End If

    ''' <summary>
    ''' Unless ForceReload is set, it skips the reload when the form is shown and no group-signal
    ''' row uses the current broker. Otherwise it empties dt_FFProduct, reloads it from the
    ''' broker-named file if present, and rebuilds the overseas exchange list. A missing file leaves
    ''' the table empty.
    ''' </summary>
    Public Sub SetSymbByOF(ForceReload As Boolean)
        Dim brokerName As String = CTTrading.CircleBtn_Broker.Text
        Dim targetRows = CTTrading.GetGroupSignalDataTable.AsEnumerable().Where(Function(r) r("Broker").ToString() = brokerName).ToList()
        If Not ForceReload AndAlso targetRows.Count = 0 AndAlso isFormShown Then Return

        Dim sName As String = GetBrokerAPIName()
        ' An empty API name exits before the Clear, so the current dt_FFProduct is kept as is.
        If String.IsNullOrEmpty(sName) Then Exit Sub

        Dim soureXMLPath As String = Path.Combine(Application.StartupPath, $"DB\FFProduct_{sName}") ' XML ''檔案路徑'
        dt_FFProduct.Clear()
        If IO.File.Exists(soureXMLPath) Then
            dt_FFProduct.ReadXml(soureXMLPath)
        End If
        ' 建立唯一的交易所列表
        lastIsDomestic = True
        InitializeExchangeComboBox(False)

    End Sub

    ''' <summary>
    ''' Empties the overseas product table in memory only; the saved file is not changed.
    ''' </summary>
    Public Sub SetFFProduClear()
        dt_FFProduct.Clear()
    End Sub

    ''' <summary>
    ''' Maps My.Settings.Broker_Name to the suffix used in FFProduct_ file names. Two entries map to
    ''' an empty string, and an unknown name also returns "".
    ''' </summary>
    Public Function GetBrokerAPIName() As String
        Dim apiNames As New Dictionary(Of String, String) From {
                                            {"群益", "Capital"},
                                            {"康和", "Concord"},
                                            {"凱基", "KGI"},
                                            {"統一", "PFCF"},
                                            {"元大", "Yuanta"},
                                            {"永豐", "SinoPac"},
                                            {"華南", ""},
                                            {"富邦", ""}
                                       }
        Dim name As String = My.Settings.Broker_Name

        If apiNames.ContainsKey(name) Then
            Return apiNames(name)
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Runs on the final SetSymbList_Capital call. It refreshes the picker if the overseas button
    ''' is checked, reports success and saves dt_FFProduct under the broker-named file.
    ''' </summary>
    Public Sub ReadCompletion()
        Try

            If Btn_FFProduct.Checked Then InitializeExchangeComboBox(False)
            CTTrading.Log_Add("訊息", "海外期貨商品列表已成功更新。", False, False)
            SetMessageDialog("訊息", "期貨商品列表已成功更新。")

            dt_FFProduct.WriteXml(Application.StartupPath & $"/DB/FFProduct_{GetBrokerAPIName()}")
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"儲存商品檔案時發生錯誤: {ex.Message}", False, True)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a contract row only when its ProductCode/ContractMonth pair is new. No continues the
    ''' 1-based count: with 3 rows the new one gets 4. Month, option and strike fields get fixed
    ''' defaults.
    ''' </summary>
    Public Sub SetNewSymbList(ExchangeCode As String, productCode As String, ContractMonth As String, LastTradeDate As String)
        Try

            Dim existingRow As DataRow() = dt_OFSettlementList.Select($"ProductCode='{productCode}' AND ContractMonth='{ContractMonth}'")
            If existingRow.Length > 0 Then Return

            Dim targetRow As DataRow = dt_OFSettlementList.NewRow()
            targetRow("No") = dt_OFSettlementList.Rows.Count + 1
            targetRow("ExchangeCode") = ExchangeCode
            targetRow("ProductCode") = productCode
            targetRow("ContractMonth") = ContractMonth
            targetRow("DeliveryMonth") = "N"
            targetRow("ActiveMonth") = "N"
            targetRow("LastTradeDate") = LastTradeDate
            targetRow("ProductType") = 0
            targetRow("OptionType") = "N"
            targetRow("StrikePrice") = 0
            dt_OFSettlementList.Rows.Add(targetRow)

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"新增交易商品時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    ' 用於合併商品檔案數據
    Public Sub MergeProductData(ByRef mainTable As DataTable, newTable As DataTable)

        ' Appends only rows whose ProductCode is not yet in mainTable. Because the set grows as
        ' rows are added, repeats inside newTable are skipped too. It then replaces dt_FFProduct
        ' with a copy of the result and saves it.
        Try
            ' 使用 HashSet 來快速檢查重複
            Dim existingProducts As New HashSet(Of String)(mainTable.AsEnumerable().Select(Function(row) row.Field(Of String)("ProductCode")))

            ' 僅新增不重複的行
            For Each newRow As DataRow In newTable.Rows
                Dim newProductCode As String = newRow.Field(Of String)("ProductCode")

                ' 如果該商品代碼未存在，則新增
                If Not existingProducts.Contains(newProductCode) Then
                    Dim targetRow As DataRow = mainTable.NewRow()
                    ' No continues from the current row count, so appended rows number after the
                    ' existing ones.
                    targetRow("No") = mainTable.Rows.Count + 1
                    targetRow("ExchangeCode") = newRow("ExchangeCode")
                    targetRow("ExchangeName") = newRow("ExchangeName")
                    targetRow("ProductCode") = newProductCode
                    targetRow("ProductName") = newRow("ProductName")
                    mainTable.Rows.Add(targetRow)
                    existingProducts.Add(newProductCode)
                End If
            Next

            ' 更新 dt_FFProduct 並保存
            dt_FFProduct = mainTable.Copy()
            dt_FFProduct.WriteXml(Application.StartupPath & $"/DB/FFProduct_{GetBrokerAPIName()}")
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"合併商品檔案時發生錯誤: {ex.Message}", False, True)
        End Try

    End Sub

    ''' <summary>
    ''' Lets CTTrading refresh the downloaded file first. It then loads the file into a table with
    ''' dt_OFSettlementList's schema and merges it. A missing or empty file ends the call without
    ''' changes.
    ''' </summary>
    Public Sub GetOFSettlementListXML()
        Try
            CTTrading.GetOFSettlementListXML() '確認是否最新 若不是則下載
            Dim filePath As String = Application.StartupPath & "/DB/OFSettlementList"
            If Not My.Computer.FileSystem.FileExists(filePath) Then Exit Sub
            Dim fileTable As New DataTable
            ' Clone copies only the columns, giving ReadXml a schema to fill; the DataTable
            ' created on the line above is discarded.
            fileTable = dt_OFSettlementList.Clone
            fileTable.ReadXml(filePath)
            If fileTable.Rows.Count = 0 Then Exit Sub

            MergeSettlementData(dt_OFSettlementList, fileTable)
            CTTrading.Log_Add("系統", "換倉明細已成功更新。", False, False)

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"更新換倉明細時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    ' 用於合併換倉明細數據
    Public Sub MergeSettlementData(ByRef mainTable As DataTable, newTable As DataTable)
        ' The dedupe key is ProductCode & "_" & ContractMonth, e.g. "ABC_202403". Existing rows
        ' are never updated; only unseen keys are appended. The result replaces
        ' dt_OFSettlementList and is saved.
        Try
            ' 使用 HashSet 來快速檢查重複
            Dim existingSettlements As New HashSet(Of String)(mainTable.AsEnumerable().Select(Function(row) row.Field(Of String)("ProductCode") & "_" & row.Field(Of String)("ContractMonth")))

            ' 僅新增不重複的行
            For Each newRow As DataRow In newTable.Rows
                Dim newSettlementKey As String = newRow.Field(Of String)("ProductCode") & "_" & newRow.Field(Of String)("ContractMonth")

                ' 如果該換倉明細不存在，則新增
                If Not existingSettlements.Contains(newSettlementKey) Then
                    Dim targetRow As DataRow = mainTable.NewRow()
                    targetRow("No") = mainTable.Rows.Count + 1
                    targetRow("ExchangeCode") = newRow("ExchangeCode")
                    targetRow("ProductCode") = newRow("ProductCode")
                    targetRow("ContractMonth") = newRow("ContractMonth")
                    targetRow("DeliveryMonth") = newRow("DeliveryMonth")
                    targetRow("ActiveMonth") = newRow("ActiveMonth")
                    targetRow("LastTradeDate") = newRow("LastTradeDate")
                    targetRow("ProductType") = newRow("ProductType")
                    targetRow("OptionType") = newRow("OptionType")
                    targetRow("StrikePrice") = newRow("StrikePrice")

                    ' 將新資料添加到 DataTable
                    mainTable.Rows.Add(targetRow)
                    existingSettlements.Add(newSettlementKey)
                End If
            Next

            ' 更新 dt_OFSettlementList 並保存
            dt_OFSettlementList = mainTable.Copy()
            dt_OFSettlementList.WriteXml(Application.StartupPath & "/DB/OFSettlementList")
        Catch ex As Exception
            ' Rethrows so that the caller, GetOFSettlementListXML, logs the error.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the name of the first product row with this exchange code. When none matches,
    ''' indexing Nothing throws and the code itself is returned.
    ''' </summary>
    Public Function GetExchangeName(code As String) As String
        Try
            Dim targetRow As DataRow = dt_FFProduct.Select($"ExchangeCode='{code}'").FirstOrDefault
            Return targetRow("ExchangeName")
        Catch ex As Exception
            Return code
        End Try
    End Function

    ''' <summary>
    ''' Takes one comma-separated line per call, using field 1 (exchange name), 3 (symbol ending in
    ''' yymm), 4 (exchange code), 5 (product code before "_") and 6 (yyyyMMdd last trade date).
    ''' Lines with fewer than 7 fields are dropped.
    ''' </summary>
    Public Sub SetSymbList_Capital(symbStr As String, Optional isLast As Boolean = False)
        Try
            ' The isLast call ignores symbStr and only finishes the load.
            If isLast Then ReadCompletion() : Return

            ' 忽略空值或空白
            If String.IsNullOrWhiteSpace(symbStr) Then Return

            Dim parts As String() = symbStr.Split(","c)
            ' 確認解析結果是否足夠
            If parts.Length < 7 Then Return

            ' 忽略無效的資料
            If parts(4).Trim() = "-" OrElse parts(4).Trim() = "--" OrElse parts(4).Trim() = " -" OrElse parts(4).Trim() = "" OrElse parts(4).Trim() = " " Then Return

            Dim exchangeCode As String = parts(4).Trim()
            Dim exchangeName As String = parts(1).Trim()
            Dim productCode As String = parts(5).Trim().Split("_"c)(0)
            ' Example: parts(3) = "Gold 2403" gives productName "Gold" and ContractMonth "202403".
            Dim productName As String = RemoveLastFour(parts(3).Trim())
            Dim ContractMonth = ConvertSymbolToYearMonth(parts(3).Trim())
            Dim LastTradeDate As String = FormatDateString(parts(6).Trim())
            ' The contract row is recorded for every valid line, but the product row below is
            ' added only once per ProductCode.
            SetNewSymbList(exchangeCode, productCode, ContractMonth, LastTradeDate)
            '設置海外全部商品列表---------------------------完畢
            If dt_FFProduct.Select($"ProductCode='{productCode}'").Length > 0 Then Return

            Dim targetRow As DataRow = dt_FFProduct.NewRow()
            targetRow("ExchangeCode") = exchangeCode
            targetRow("ExchangeName") = parts(1).Trim()
            targetRow("ProductCode") = productCode.Trim()
            targetRow("ProductName") = productName
            dt_FFProduct.Rows.Add(targetRow)

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"新增群益商品時發生錯誤:{ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the trailing four characters and trims. Inputs of 4 characters or fewer are returned
    ''' unchanged and untrimmed.
    ''' </summary>
    Function RemoveLastFour(input As String) As String
        If input.Length > 4 Then
            Return input.Remove(input.Length - 4).Trim()
        Else
            Return input
        End If
    End Function

    ''' <summary>
    ''' Strips every digit, then trims: "AB 12" becomes "AB".
    ''' </summary>
    Function RemoveNumbers(input As String) As String
        Return New String(input.Where(Function(c) Not Char.IsDigit(c)).ToArray()).Trim()
    End Function

    ''' <summary>
    ''' Keeps only digits: "A1B2" becomes "12".
    ''' </summary>
    Function ExtractNumbers(input As String) As String
        Return New String(input.Where(AddressOf Char.IsDigit).ToArray())
    End Function

    ''' <summary>
    ''' Reads the last four characters as yymm and prefixes "20": "Gold 2403" gives "202403". Inputs
    ''' shorter than 6 characters return "".
    ''' </summary>
    Function ConvertSymbolToYearMonth(symbolCode As String) As String
        Try
            ' 確保輸入的符號代碼長度有效
            If String.IsNullOrEmpty(symbolCode) OrElse symbolCode.Length < 6 Then
                Return ""
            End If

            ' 提取年份部分的兩碼數字字串
            Dim yearString As String = symbolCode.Substring(symbolCode.Length - 4, 2) ' 假設年份部分在倒數第4和第3位

            ' 提取月份部分的兩碼數字字串
            Dim monthString As String = symbolCode.Substring(symbolCode.Length - 2, 2) ' 最後2位

            ' 組合為西元年份字串
            Return "20" & yearString & monthString '目前使用的期貨代碼轉換到西元年 -> 20XX年

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"交易代碼轉換失敗: {ex.Message}", False, True)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Uses the first six characters as yyMMdd and ignores the last two. ParseExact rejects
    ''' impossible values, such as month "13", and any failure returns "".
    ''' </summary>
    Function ConvertToDateFormat(dateStr As String) As String
        Try
            ' 確認輸入的字串必須是8個字元
            If dateStr.Length <> 8 Then Return ""

            Dim formattedDateStr As String = "20" & dateStr.Substring(0, 2) & "/" & dateStr.Substring(2, 2) & "/" & dateStr.Substring(4, 2)
            Return DateTime.ParseExact(formattedDateStr, "yyyy/MM/dd", Nothing).ToString("yyyy/MM/dd")

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Only splits an 8-character yyyyMMdd string, with no check of the digits: "12345678" becomes
    ''' "1234/56/78". Any other length returns "格式錯誤", which SetSymbList_Capital stores as
    ''' LastTradeDate.
    ''' </summary>
    Function FormatDateString(dateString As String) As String
        If dateString.Length = 8 Then
            Return String.Format("{0}/{1}/{2}", dateString.Substring(0, 4), dateString.Substring(4, 2), dateString.Substring(6, 2))
        Else
            Return "格式錯誤"
        End If
    End Function

End Class

' Builds trading codes for futures contracts and maintains this form's rollover (換倉) list in
' dt_Settlement. GetSymbCode2, 4 and 5 choose a code layout from the exchange and from the broker
' shown on CTTrading, using GetCapitalSymb and GetSymbMonthCode for the pieces.
' CreateSettlementList_OF and CreateSettlementList_OF2 read contracts from dt_OFSettlementList and
' pass each one to AddNewSettlement, which sets the rollover date to the last trade date minus the
' shared early-days value. A change of early days runs in a fixed order: collect candidate rows,
' get a plan from the calculator, optionally confirm it, then validate and apply it. The removal
' helpers delete leading rows of a group's list, sorted by rollover date, and some of them write
' the table to DB/UserSettlementNew.
Imports System.Globalization
Partial Public Class CTTradingModule2
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' 取得交易代碼程序2
    ''' </summary>
    ''' <param name="sExchange">交易所ID</param>
    ''' <param name="sSymbName">商品ID</param>
    ''' <param name="sSymbMonth">月份</param>
    ''' <param name="sYear">西元</param>
    ''' <returns>交易代碼</returns>
    Public Function GetSymbCode2(sExchange As String, sSymbName As String, sSymbMonth As Short, sYear As String) As String
        ' Any exception, for example from a Nothing argument reaching Split, is logged and the
        ' function returns an empty string.
        Try


            Dim broker As String = CTTrading.CircleBtn_Broker.Text
            Dim year1 As String = Strings.Right(sYear, 1)
            Dim year2 As String = Strings.Right(sYear, 2)
            ' The month is zero-padded to two digits: 3 gives "03" and 11 stays "11".
            Dim sSymbmonth2 As String = If(sSymbMonth < 10, "0" & sSymbMonth, sSymbMonth.ToString)
            ' Only the text before the first "-" is kept, so "TXF-台指" becomes "TXF" before
            ' matching and building the code.
            sExchange = sExchange.Split("-")(0).Trim
            sSymbName = sSymbName.Split("-")(0).Trim
            Select Case sExchange
                Case "TWF", "期交所", "TAIFEX", "TIMEX"
                    '不要使用加號，批次問題
                    If broker <> "群益" Then
                        ' Non-群益 layout is name, month letter and the last digit of the year: TXF,
                        ' month 3 and "2025" give "TXFC5".
                        Return sSymbName & GetSymbMonthCode(sSymbMonth) & year1
                    Else
                        ' The 群益 layout is the mapped short name plus the two-digit month, with no
                        ' year: TXF and month 3 give "TX03".
                        Return GetCapitalSymb(sSymbName) & sSymbmonth2
                    End If
                Case Else
                    ' Other exchanges use name, two-digit year and two-digit month: "ES", "2025"
                    ' and month 6 give "ES2506".
                    Return sSymbName & year2 & sSymbmonth2
            End Select
        Catch ex As Exception
            CTTrading.Log_Add("異常", "取得交易代碼程序2，" & ex.Message, False, True)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Same layouts as GetSymbCode2, but the inputs are not split on "-", and 群益's TM product also
    ''' carries the year. A year shorter than two characters makes Substring throw, and the caller
    ''' then gets an empty string.
    ''' </summary>
    Public Function GetSymbCode4(sExchange As String, sSymbName As String, sSymbMonth As Short, sYear As String) As String
        Try
            Dim broker As String = CTTrading.CircleBtn_Broker.Text
            Dim year1 As String = sYear.Substring(sYear.Length - 1)
            Dim year2 As String = sYear.Substring(sYear.Length - 2)
            ' "D2" pads single-digit months, so 3 gives "03".
            Dim sSymbMonth2 As String = sSymbMonth.ToString("D2")
            Select Case sExchange
                Case "TWF", "期交所", "TAIFEX", "TIMEX"
                    If broker = "群益" Then
                        Dim CapitalSymb As String = GetCapitalSymb(sSymbName)
                        ' Only TMF, which maps to TM, gets the year inserted: month 3 of "2025"
                        ' gives "TM2503".
                        If CapitalSymb = "TM" Then
                            Return $"{CapitalSymb}{year2}{sSymbMonth2}"
                        Else
                            Return $"{CapitalSymb}{sSymbMonth2}"
                        End If
                    End If
                    ' Reached only for brokers other than 群益, because the 群益 branch always
                    ' returns.
                    Return $"{sSymbName}{GetSymbMonthCode(sSymbMonth)}{year1}"
                Case Else
                    Return $"{sSymbName}{year2}{sSymbMonth2}"
            End Select
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"取得交易代碼時出錯:{ex.Message}", False, True)
            Return String.Empty
        End Try
    End Function

    ''' <param name="sSymbMonth">月份</param>
    ''' <param name="syyyy">西元</param>
    Public Function GetSymbCode5(sExchenge As String, sSymbName As String, sSymbMonth As Short, syyyy As String) As String
        ' Preset to an empty string so the function still returns empty if an exception is caught.
        GetSymbCode5 = ""
        Try
            Select Case sExchenge
                Case "TWF", "期交所", "TAIFEX", "TIMEX"
                    '不要使用加號，批次問題
                    If CTTrading.CircleBtn_Broker.Text <> "群益" Then
                        GetSymbCode5 = sSymbName & GetSymbMonthCode(sSymbMonth) & Strings.Right(syyyy, 1)
                    End If
                    If CTTrading.CircleBtn_Broker.Text = "群益" Then
                        ' Months up to 9 get a leading zero: month 9 gives "09" and month 10 gives
                        ' "10".
                        GetSymbCode5 = GetCapitalSymb(sSymbName) & If(sSymbMonth <= 9, "0" & sSymbMonth, sSymbMonth)
                    End If
                    Exit Select
                Case Else
                    ' For example "NQ", "2025" and month 12 give "NQ2512".
                    GetSymbCode5 = sSymbName & Strings.Right(syyyy, 2) & If(sSymbMonth < 10, "0" & sSymbMonth, sSymbMonth)
            End Select
        Catch ex As Exception
            ' Unlike the other two builders, this one passes True as the third logging argument.
            Call CTTrading.Log_Add("異常", "取得交易代碼程序，" & ex.Message, True, True)
        End Try
        GetSymbCode5 = GetSymbCode5
    End Function

    ''' <summary>
    '''海期代碼轉換
    ''' </summary>
    Public Function GetCapitalSymb(Symb As String) As String
        ' The table is built on each call, and its keys are matched case-sensitively. A code not
        ' in the table is returned unchanged, so "XYZ" gives "XYZ", while "TXF" gives "TX". A
        ' Nothing argument makes ContainsKey throw.
        Dim productPairs As New Dictionary(Of String, String) From {
            {"TXF", "TX"},   '台期
            {"MXF", "MTX"},  '小台
            {"FXF", "TF"},   '金融
            {"EXF", "TE"},    '電子
            {"BTF", "BTF"},   '非金
            {"BRF", "BRF"},   '生醫
            {"E4F", "E4F"},   '工業
            {"F1F", "F1F"},   '原物料
            {"GDF", "GD"},    '黃金
            {"GTF", "GT"},
            {"G2F", "G2F"},
            {"SPF", "SPF"},
            {"TJF", "TJF"},
            {"TGF", "TGF"},
            {"T5F", "T5"},
            {"UNF", "UNF"},
            {"UDF", "UDF"},
            {"XIF", "XIF"},
            {"ZEF", "ZEF"},
            {"TMF", "TM"}   '小周
        }
        ' 如果symb在字典中，返回相應的值，否則返回symb本身
        Return If(productPairs.ContainsKey(Symb), productPairs(Symb), Symb)
    End Function

    ''' <summary>
    ''' 取得合約月份代碼
    ''' </summary>
    ''' <param name="iSymbmonth">合約月份</param>
    ''' <returns>月份英文代碼</returns>
    Public Function GetSymbMonthCode(iSymbmonth As Short) As String
        ' Months map to letters by position: 1 gives "A", 3 gives "C" and 12 gives "L". Values
        ' outside 1 to 12, including 0, give an empty string.
        Dim monthLetters As String = "ABCDEFGHIJKL"
        Return If(iSymbmonth >= 1 AndAlso iSymbmonth <= 12, monthLetters(iSymbmonth - 1), "")
    End Function

    ''' <summary>
    ''' 繪製行序號
    ''' </summary>
    Private Sub DataGridView_Settlement_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles DataGridView_Settlement.RowPostPaint
        ' RowIndex is zero-based, so the first row shows "1".
        Dim rowNumber As String = (e.RowIndex + 1).ToString()
        Dim rowFont As Font = e.InheritedRowStyle.Font
        Dim centerFormat As New StringFormat() With {
            .Alignment = StringAlignment.Center,
            .LineAlignment = StringAlignment.Center
        }
        ' The rectangle covers only the row-header width, so the number is centred in the header
        ' cell and not over the data.
        Dim headerBounds As New Rectangle(e.RowBounds.Left, e.RowBounds.Top,
                                 DataGridView_Settlement.RowHeadersWidth, e.RowBounds.Height)
        e.Graphics.DrawString(rowNumber, rowFont, SystemBrushes.ControlText, headerBounds, centerFormat)
        ' The StringFormat is created for each painted row, so it is disposed right after drawing.
        centerFormat.Dispose()
    End Sub


    Private Sub DataGridView_Settlement_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView_Settlement.CellFormatting
        ' Negative indices belong to header cells, which are never coloured.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        ' The column is matched by its bound property name, not by its position or header text.
        If Not String.Equals(DataGridView_Settlement.Columns(e.ColumnIndex).DataPropertyName, "提前天數", StringComparison.Ordinal) Then Exit Sub
        If e.Value Is Nothing OrElse IsDBNull(e.Value) Then Exit Sub

        Dim earlyDays As Integer
        ' The value is turned into text with the invariant culture and then parsed; text that is
        ' not an integer is left unstyled.
        If Not Integer.TryParse(Convert.ToString(e.Value, CultureInfo.InvariantCulture), earlyDays) Then Exit Sub
        ' Zero keeps the default colours; any other value, negative ones included, gets the
        ' warning colour, the same rule UpdateEarlyDaysColor applies to the spinner.
        If earlyDays = 0 Then Exit Sub

        ' The selection colour is set too, so the warning stays visible when the row is selected.
        e.CellStyle.ForeColor = EarlyDaysWarningColor
        e.CellStyle.SelectionForeColor = EarlyDaysWarningColor
    End Sub

    ''' <summary>
    ''' 建立海期商品換倉清單
    ''' </summary>
    Public Sub CreateSettlementList_OF(symb As String)
        Try
            If String.IsNullOrWhiteSpace(symb) Then Exit Sub

            ' SetSymbChange maps the symbol first, so "SIL" looks up the "SI" rows.
            symb = SetSymbChange(symb)

            Dim rows() As DataRow = dt_OFSettlementList.Select($"ProductCode='{symb}'")

            Dim now As Date = DateTime.Now.Date

            Dim filteredRows As New List(Of DataRow)()

            For Each row As DataRow In rows
                ' The date text is parsed with the current culture.
                Dim rowDate As Date = DateTime.Parse(row("LastTradeDate").ToString())

                ' 筛选逻辑：对兑换日期小于今天的行直接删除;把大于或等于今天的行加入筛选列表
                If rowDate < now Then
                    ' Past contracts are deleted from dt_OFSettlementList itself, so they are gone
                    ' for every later call. The rows array from Select is unaffected, so the loop
                    ' keeps going.
                    row.Delete()
                Else
                    filteredRows.Add(row)
                End If
            Next
            ' AcceptChanges commits the deletions, which takes the deleted rows out of the table.
            dt_OFSettlementList.AcceptChanges()

            If filteredRows.Count = 0 Then Exit Sub

            For Each row As DataRow In filteredRows
                ' If the spinner text is not a valid Short, CShort throws. The exception is
                ' logged, and rows added before that point stay in dt_Settlement.
                AddNewSettlement(row, CShort(UpDown_earlyDay.Text))
            Next

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"建立海外期貨自動換倉清單時發生錯誤:{ex.Message}", False, True)
        End Try
    End Sub


    ''' <summary>
    ''' Only "SIL" is remapped; every other symbol passes through unchanged.
    ''' </summary>
    Public Function SetSymbChange(symb As String) As String
        Select Case symb
            Case "SIL"
                Return "SI"
        End Select
        Return symb
    End Function

    ''' <summary>
    ''' 建立海期商品換倉清單 [系統自動新增]
    ''' </summary>
    Public Sub CreateSettlementList_OF2(symb As String)
        Try
            If String.IsNullOrWhiteSpace(symb) Then Exit Sub

            ' Unlike CreateSettlementList_OF, this applies neither SetSymbChange nor the
            ' last-trade-date filter, so past contracts are added too.
            Dim rows() As DataRow = dt_OFSettlementList.Select($"ProductCode='{symb}'")
            ' When no contract matches, the user is both logged and shown a dialog, and nothing is
            ' added.
            If rows.Length = 0 Then
                Dim msg As String = $"未找到 {symb} 的換倉資料，請手動新增。"
                CTTrading.Log_Add("系統", msg, False, True)
                SetMessageDialog("訊息", msg)
                Exit Sub
            End If

            For Each row As DataRow In rows
                AddNewSettlement(row, CShort(UpDown_earlyDay.Text))
            Next

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"建立海外期貨自動換倉清單時發生錯誤:{ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' 新增換倉清單
    ''' </summary>
    Public Sub AddNewSettlement(Symbsettlement As DataRow, earDaya As Short)
        Try
            ' The new row joins dt_Settlement only at the end, so an exception partway through
            ' leaves the table unchanged.
            Dim dr As DataRow = dt_Settlement.NewRow
            Dim ImgCV As New System.Drawing.ImageConverter
            ' The rollover time is the same constant for every row and is not taken from the
            ' contract.
            Dim gTime As String = $"{FormatNumber("21", "00")}:{FormatNumber("00", "00")}"
            '先使用固定模式，日夜盤與九點盤直接採依台期
            Dim Symbmonth As String = Symbsettlement("ContractMonth").ToString
            ' ContractMonth is read as "yyyyMM": "202503" gives the year "2025" and the month
            ' "03". Text shorter than four characters throws and is logged.
            Dim sYear As String = Symbmonth.Substring(0, 4)
            Dim sSymbmonth As String = Symbmonth.Substring(Symbmonth.Length - 2)
            Dim LastTradeDate As Date = CDate(Symbsettlement("LastTradeDate"))

            dr("劵商") = BrilaVex.CTTrading.CircleBtn_Broker.Text
            dr("群組名稱") = Lab_StrategyGroupName.Text
            dr("最後交易日") = LastTradeDate.ToString("yyyy/MM/dd")
            dr("提前天數") = earDaya
            ' Early days are subtracted as calendar days: a last trade date of 2025/03/19 with 3
            ' early days gives 2025/03/16.
            dr("換倉日期") = LastTradeDate.AddDays(-earDaya).ToString("yyyy/MM/dd")
            dr("換倉時間") = gTime
            dr("合約月份") = Symbmonth
            ' The product code and the trading code come from the form's current combo selections,
            ' not from the contract row.
            dr("商品代碼") = ComboBox_Product.Text.Split("-")(0).Trim
            dr("交易代碼") = GetSymbCode(ComboBox_Exchange.Text, ComboBox_Product.Text, sSymbmonth, sYear)
            dr("市價轉倉Boolean") = True
            dr("狀態Boolean") = False
            dr("市價轉倉Img") = ImgCV.ConvertTo(My.Resources.checkbox_circle_fill_y, GetType(Byte()))
            dr("狀態Img") = ImgCV.ConvertTo(My.Resources.checkbox_blank_circle_line_y, GetType(Byte()))
            dr("編輯Img") = ImgCV.ConvertTo(My.Resources.file_edit_fill, GetType(Byte()))
            dr("刪除Img") = ImgCV.ConvertTo(My.Resources.delete_bin_fill_y, GetType(Byte()))
            dr("寫入狀態") = "系統"
            ' DateCode is a millisecond timestamp followed by the contract month, such as
            ' "20250301093015123202503". BuildEarlyDaysCandidates uses it in its row keys.
            dr("DateCode") = (Now.ToString("yyyyMMdd") & Now.ToString("HHmmssfff")) & dr("合約月份")
            dt_Settlement.Rows.Add(dr)
        Catch ex As Exception
            CTTrading.Log_Add("異常", "新增結算清單失敗，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' 更新換倉清單
    ''' </summary>
    Private Sub Btn_UpdateSymbSettList_Click(sender As Object, e As EventArgs) Handles Btn_UpdateSymbSettList.Click
        Call SetUpdateSymbSettList()
        Call SetMessageDialog("訊息", "換倉明細已重新建立!")
        ' The whole table, including other groups, is written to DB/UserSettlementNew after the
        ' list is rebuilt.
        dt_Settlement.WriteXml($"{Application.StartupPath}/DB/UserSettlementNew")
    End Sub

    ''' <summary>
    ''' 更新共用提前天數並即時重算每一列換倉日期
    ''' </summary>
    Private Sub UpDown_earlyDay_ValueChanged(sender As Object, e As EventArgs) Handles UpDown_earlyDay.ValueChanged
        ' The colour is refreshed even when the recalculation below is skipped.
        UpdateEarlyDaysColor()

        ' SuppressEarlyDaysUpdate is set by RestoreEarlyDaysValue, so resetting the value from
        ' code does not start another recalculation. Changes made before the form is shown, or
        ' while ActionGo is off, only recolour the spinner.
        If SuppressEarlyDaysUpdate OrElse Not isFormShown OrElse Not ActionGo Then Exit Sub

        ' PreviousEarlyDays is updated only after a successful apply, so a cancel or a failure can
        ' restore the last applied value.
        Dim previousValue As Integer = PreviousEarlyDays
        Dim newEarlyDays As Integer = Convert.ToInt32(UpDown_earlyDay.Value)
        If previousValue = newEarlyDays Then Exit Sub

        Try
            Dim rowMap As Dictionary(Of String, DataRow) = Nothing
            ' rowMap is filled through ByRef, so the plan's row keys can be mapped back to their
            ' DataRows when the plan is applied.
            Dim candidates As IList(Of FenvodexSettlementEarlyDaysCandidate) = BuildEarlyDaysCandidates(rowMap)
            Dim plan As FenvodexSettlementEarlyDaysPlan = FenvodexSettlementEarlyDaysCalculator.Calculate(
                candidates,
                Lab_StrategyGroupName.Text,
                previousValue,
                newEarlyDays,
                DateTime.Now.Date)

            ' Declining the confirmation resets only the spinner; no rows are touched.
            If plan.RequiresConfirmation AndAlso Not ConfirmEarlyDaysPlan(plan) Then
                RestoreEarlyDaysValue(previousValue)
                Exit Sub
            End If

            ' The plan is applied before the new value is recorded, so if applying throws,
            ' PreviousEarlyDays still holds the old value for the Catch block.
            ApplyEarlyDaysPlan(plan, rowMap)
            PreviousEarlyDays = newEarlyDays
        Catch ex As Exception
            ' ApplyEarlyDaysPlan checks every row before writing any, so a failed check leaves all
            ' rows as they were.
            RestoreEarlyDaysValue(previousValue)
            CTTrading.Log_Add("異常", "更新換倉提前天數失敗，已保留原資料：" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Each key is the row index, a "|" and the DateCode, for example "2|20250301093015123202503".
    ''' The index keeps keys unique even when two rows share a DateCode.
    ''' </summary>
    Private Function BuildEarlyDaysCandidates(ByRef rowMap As Dictionary(Of String, DataRow)) As IList(Of FenvodexSettlementEarlyDaysCandidate)
        rowMap = New Dictionary(Of String, DataRow)(StringComparer.Ordinal)
        Dim candidates As New List(Of FenvodexSettlementEarlyDaysCandidate)()

        If dt_Settlement Is Nothing Then Return candidates

        For index As Integer = 0 To dt_Settlement.Rows.Count - 1
            Dim row As DataRow = dt_Settlement.Rows(index)
            ' Deleted rows are skipped because reading their columns throws. The index still
            ' advances, so every key matches the row's position in Rows.
            If row.RowState = DataRowState.Deleted Then Continue For

            Dim rowKey As String = index.ToString(CultureInfo.InvariantCulture) & "|" &
                                   If(IsDBNull(row("DateCode")), String.Empty, CStr(row("DateCode")))
            rowMap.Add(rowKey, row)
            ' A DBNull in any of these columns makes the conversion throw, which the ValueChanged
            ' handler catches before it restores the spinner.
            candidates.Add(New FenvodexSettlementEarlyDaysCandidate(
                rowKey,
                CStr(row("群組名稱")),
                CStr(row("寫入狀態")),
                CBool(row("狀態Boolean")),
                CStr(row("合約月份")),
                Convert.ToDateTime(row("最後交易日")),
                Convert.ToInt32(row("提前天數")),
                Convert.ToDateTime(row("換倉日期"))))
        Next

        Return candidates
    End Function

    Private Function ConfirmEarlyDaysPlan(plan As FenvodexSettlementEarlyDaysPlan) As Boolean
        Dim builder As New System.Text.StringBuilder()
        ' Only changes flagged for confirmation are listed, each as "• 202503：2025/03/16".
        For Each change As FenvodexSettlementEarlyDaysChange In plan.Changes
            If Not change.RequiresConfirmation Then Continue For
            builder.AppendLine("• " & change.ContractMonth & "：" & change.NewRolloverDate.ToString("yyyy/MM/dd"))
        Next

        Dim message As String = "以下換倉日期已是今天或更早：" & Environment.NewLine &
                               Environment.NewLine &
                               builder.ToString() &
                               Environment.NewLine &
                               "確定要套用新的提前天數嗎？"
        ' Button2 (No) is the default, so pressing Enter declines the change.
        Return MessageBox.Show(Me, message, "確認換倉日期", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes
    End Function

    Private Sub ApplyEarlyDaysPlan(plan As FenvodexSettlementEarlyDaysPlan, rowMap As Dictionary(Of String, DataRow))
        Dim rowsToApply As New List(Of KeyValuePair(Of DataRow, FenvodexSettlementEarlyDaysChange))()

        ' First pass, validation only: every change must still map to a live row, or the whole
        ' plan is rejected before any write.
        For Each change As FenvodexSettlementEarlyDaysChange In plan.Changes
            Dim row As DataRow = Nothing
            If Not (rowMap IsNot Nothing AndAlso rowMap.TryGetValue(change.RowKey, row)) OrElse
               row Is Nothing OrElse row.RowState = DataRowState.Deleted Then
                Throw New InvalidOperationException("確認期間換倉列已變更，請重新操作。")
            End If

            ' The row must still be in the planned group, written by 系統, not marked done, and
            ' still hold the same last trade date, early days and rollover date as when the plan
            ' was made.
            Dim currentRowMatchesChange As Boolean = String.Equals(CStr(row("群組名稱")).Trim(), change.GroupName.Trim(), StringComparison.Ordinal) AndAlso
                                                    String.Equals(CStr(row("寫入狀態")).Trim(), "系統", StringComparison.Ordinal) AndAlso
                                                    Not CBool(row("狀態Boolean")) AndAlso
                                                    Convert.ToDateTime(row("最後交易日")).Date = change.LastTradeDate AndAlso
                                                    Convert.ToInt32(row("提前天數")) = change.OriginalEarlyDays AndAlso
                                                    Convert.ToDateTime(row("換倉日期")).Date = change.OriginalRolloverDate

            If Not currentRowMatchesChange Then Throw New InvalidOperationException("確認期間換倉列內容已變更，請重新操作。")
            rowsToApply.Add(New KeyValuePair(Of DataRow, FenvodexSettlementEarlyDaysChange)(row, change))
        Next

        ' Second pass: rows are written only after every change has passed validation.
        For Each mapping In rowsToApply
            mapping.Key("提前天數") = mapping.Value.NewEarlyDays
            mapping.Key("換倉日期") = mapping.Value.NewRolloverDate
        Next

        If rowsToApply.Count > 0 Then
            ' ResetBindings(False) refreshes the displayed values without treating the schema as
            ' changed.
            BindingSource_Settlement.ResetBindings(False)
        End If
    End Sub

    Private Sub RestoreEarlyDaysValue(previousEarlyDays As Integer)
        ' The flag makes the ValueChanged handler ignore this change from code. Finally clears it
        ' even if setting Value throws, for example when the value is out of range.
        SuppressEarlyDaysUpdate = True
        Try
            UpDown_earlyDay.Value = previousEarlyDays
        Finally
            SuppressEarlyDaysUpdate = False
        End Try
        UpdateEarlyDaysColor()
    End Sub

    Private Sub UpdateEarlyDaysColor()
        ' Zero shows the normal colour and any other value shows the warning colour, the same rule
        ' the grid's early-days cells follow.
        UpDown_earlyDay.ForeColor = If(UpDown_earlyDay.Value = 0, EarlyDaysNormalColor, EarlyDaysWarningColor)
    End Sub


    ''' <summary>
    ''' 更新換倉相關事項
    ''' </summary>
    Public Sub SetUpdateSymbSettList()
        ' Does nothing before the form is shown.
        If Not isFormShown Then Exit Sub
        Dim groupName As String = Lab_StrategyGroupName.Text
        ' The ?. operator gives Nothing when no product is selected, and CreateSettlementList_OF
        ' then exits on the blank symbol.
        Dim SelectedValue As String = ComboBox_Product.SelectedValue?.ToString
        Dim iExchange As String = CStr(ComboBox_Exchange.SelectedValue)
        'strategyGroup 需要帶入現在所顯示的群組，在此群組名稱下所有的交易代碼，才能判斷自己是在現在開啟的群組下修改 
        ClearSettlement(groupName)
        If iExchange = "TAIFEX" Then
            CreateSettlementList(3, 3)
        Else
            CreateSettlementList_OF(SelectedValue)
        End If

        ' persist is False, so expired-row removal is not saved here; the update button writes the
        ' table afterwards.
        RemoveExpiredSettlementRows(groupName, False)

    End Sub

    Private Function GetSortedSettlementRows(groupName As String) As DataRow()
        ' The group name goes straight into the filter expression. Rows are ordered by rollover
        ' date, then by time, so that the removal helpers can delete a leading block of rows.
        Return dt_Settlement.Select($"群組名稱='{groupName}'", "換倉日期 ASC, 換倉時間 ASC")
    End Function

    Private Function ToRolloverDetails(rows As DataRow()) As List(Of FenvodexRolloverDetail)
        Dim details As New List(Of FenvodexRolloverDetail)(rows.Length)
        ' One variable is reused for every row, but hasRolloverAt decides whether it is used, so a
        ' value from an earlier row never carries over.
        Dim rolloverAt As DateTime = Nothing

        For Each row As DataRow In rows
            Dim hasRolloverAt As Boolean = FenvodexRolloverRules.TryGetRolloverAt(
                Convert.ToString(row("換倉日期")),
                Convert.ToString(row("換倉時間")),
                rolloverAt)
            details.Add(New FenvodexRolloverDetail(
                Convert.ToString(row("交易代碼")),
                If(hasRolloverAt, New DateTime?(rolloverAt), Nothing)))
        Next

        Return details
    End Function

    Private Function RemoveLeadingSettlementRows(rows As DataRow(), removeCount As Integer, persist As Boolean) As Boolean
        ' A count of zero or less deletes nothing, skips the write and returns False.
        If removeCount <= 0 Then Return False

        ' Deletes the first removeCount rows of the sorted array, the earliest rollovers.
        For rowIndex As Integer = 0 To removeCount - 1
            rows(rowIndex).Delete()
        Next

        ' Committing removes the deleted rows before the table is optionally written to disk.
        dt_Settlement.AcceptChanges()
        If persist Then dt_Settlement.WriteXml(Application.StartupPath & "/DB/UserSettlementNew")
        Return True
    End Function

    Public Function RemoveSettledRowsBeforeCurrent(groupName As String, currentCode As String) As Boolean
        Dim rows() As DataRow = GetSortedSettlementRows(groupName)
        Dim removeCount As Integer = FenvodexRolloverRules.CountSettledRowsBeforeCurrent(
            ToRolloverDetails(rows),
            currentCode,
            Now)
        ' This path always writes the table to disk.
        Return RemoveLeadingSettlementRows(rows, removeCount, True)
    End Function

    Public Function RemoveExpiredSettlementRows(groupName As String,
                                                persist As Boolean) As Boolean
        ' Rows.Find looks the group up by the signal table's primary key; a group with no signal
        ' row gives an empty current code.
        Dim signalRow As DataRow = CTTrading.GetGroupSignalDataTable.Rows.Find(groupName)
        Dim currentCode As String = If(signalRow Is Nothing, String.Empty, Convert.ToString(signalRow("代碼")))
        Dim rows() As DataRow = GetSortedSettlementRows(groupName)
        Dim removeCount As Integer = FenvodexRolloverRules.CountExpiredRowsToRemove(
            ToRolloverDetails(rows),
            currentCode,
            Now)
        Return RemoveLeadingSettlementRows(rows, removeCount, persist)
    End Function

    ''' <summary>
    ''' 移除換倉事項 - 指定商品
    ''' </summary>
    Public Sub SetSettlementDel(groupName As String, delSymb As String)
        Try
            ' Only the first matching row is deleted; any duplicate rows for the same group and
            ' code stay.
            Dim dr As DataRow = dt_Settlement.Select($"群組名稱='{groupName}' AND 交易代碼='{delSymb}'").FirstOrDefault
            If dr Is Nothing Then Exit Sub
            dr.Delete()
            dt_Settlement.AcceptChanges()
            dt_Settlement.WriteXml(Application.StartupPath & "/DB/UserSettlementNew")

        Catch ex As Exception
            CTTrading.Log_Add("異常", "移除換倉事項失敗，" & ex.Message, False, True)
        End Try
    End Sub


    ''' <summary>
    ''' 新增換倉事件
    ''' </summary>
    Private Sub Btn_AddSettlemet_Click(sender As Object, e As EventArgs) Handles Btn_AddSettlemet.Click
        With CTActionCenter
            Call .SetActionCenter("新增換倉", Lab_StrategyGroupName.Text, ComboBox_Product.Text.Split("-")(0).Trim)
            ' The round trip through a date string drops the time part, leaving today at midnight.
            Dim stDate As Date = Date.Parse(Now.ToString("yyyy/MM/dd"))
            ' GetEndTime's text must parse as a TimeSpan; the picker then starts at today plus
            ' that time.
            Dim stTime As TimeSpan = TimeSpan.Parse(GetEndTime())
            .UcDateTimeSelectPan_Settlement.CurrentTime = stDate.Add(stTime)
        End With
    End Sub

End Class

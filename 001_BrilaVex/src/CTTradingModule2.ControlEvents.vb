' Handles the control events of the order-setup form. It adds manual products to the domestic or
' overseas product table and saves that table to XML, and it looks up a typed product code to
' select it in the exchange and product combo boxes. It also switches setup tabs under a moving
' indicator, keeps toggle shadows and settlement buttons in step with the product toggles, and
' shows help text in one shared message dialog. Btn_FProduct.Checked picks dt_FProduct or
' dt_FFProduct throughout. isFormShown keeps handlers that fire during initialization from
' rebuilding lists or moving windows, and MoveStatus decides whether the companion windows follow
' this form.
Partial Public Class CTTradingModule2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The isDomestic argument picks both the target table and the XML file. The method returns
    ''' False when the code already exists in that table or when any step throws. It returns True
    ''' only after the row is added, the exchange list is rebuilt, the file is written and the
    ''' success dialog and log are shown. Only the target table is searched, so the same code may
    ''' still exist in the other table.
    ''' </summary>
    Public Function AddManualProduct(isDomestic As Boolean, exchangeCode As String, exchangeName As String, productCode As String, productName As String) As Boolean
        Try
            ' 確定目標資料表
            Dim targetTable As DataTable = If(isDomestic, dt_FProduct, dt_FFProduct)

            ' 檢查商品代碼是否已存在
            Dim existingRow = targetTable.AsEnumerable().FirstOrDefault(Function(row) row("ProductCode").ToString() = productCode)
            If existingRow IsNot Nothing Then
                ' 商品已存在於不同的交易所或相同的交易所，顯示訊息並返回 false
                Dim existingExchangeName = existingRow("ExchangeName").ToString()
                CTActionCenter.SetMessageDialog("警告", $"商品代碼 '{productCode}' 已存在於 {existingExchangeName}！")
                Return False
            End If

            ' 新增商品到資料表
            Dim newRow = targetTable.NewRow()
            ' The sequence number is the row count before the add plus one. A table with 37 rows
            ' gives the new row No 38.
            newRow("No") = targetTable.Rows.Count + 1 ' 自動計算新序號
            newRow("ExchangeCode") = exchangeCode
            ' The suffix changes only the displayed names. The duplicate check above compares
            ' ProductCode alone, so the suffix never affects it.
            newRow("ExchangeName") = $"{exchangeName}(手動新增)"
            newRow("ProductCode") = productCode
            newRow("ProductName") = $"{productName}(手動新增)"
            targetTable.Rows.Add(newRow)

            ' 更新 lastIsDomestic
            lastIsDomestic = Not Btn_FProduct.Checked

            ' 更新交易所列表
            InitializeExchangeComboBox(Btn_FProduct.Checked)

            ' 更新對應的 XML 檔案
            Dim filePath As String = If(isDomestic, $"{Application.StartupPath}/DB/FProduct", $"{Application.StartupPath}/DB/FFProduct_{GetBrokerAPIName()}")
            targetTable.WriteXml(filePath) ' 將 DataTable 的內容寫入檔案

            ' 新增成功，顯示訊息並返回 true
            CTActionCenter.SetMessageDialog("成功", $"商品代碼 '{productCode}' 已成功新增至 {exchangeName}！")
            CTTrading.Log_Add("系統", $"商品代碼 '{productCode}' 已成功新增至 {exchangeName}！", False, True)
            Return True
        Catch ex As Exception
            ' 處理異常，記錄錯誤訊息
            CTTrading.Log_Add("異常", $"新增商品代碼時發生錯誤:{ex.Message}", False, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The handler acts only on Enter. The input is trimmed and upper-cased, then searched in the
    ''' table that matches the product toggle currently checked.
    ''' </summary>
    Private Sub TB_SerachSymb_KeyUp(sender As Object, e As KeyEventArgs) Handles TB_SerachSymb.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' 確定目標資料表
            Dim currentTable As DataTable = If(Btn_FProduct.Checked, dt_FProduct, dt_FFProduct)
            ' 查詢商品代碼
            Dim productID As String = TB_SerachSymb.Text.Trim.ToUpper
            ' 檢查商品代碼是否已存在
            Dim currentData = currentTable.AsEnumerable().FirstOrDefault(Function(row) row("ProductCode").ToString() = productID)
            ' This label is used only in the not-found dialog title.
            Dim stmText As String = If(Btn_FProduct.Checked, "國内期貨", "海外期貨")
            ' 顯示資料或錯誤
            If currentData IsNot Nothing Then
                ' 提取顯示值
                Dim exchangeCode = currentData("ExchangeCode").ToString()
                Dim exchangeName = currentData("ExchangeName").ToString()
                Dim productName = currentData("ProductName").ToString()
                ' The exchange is selected before the product. The product value is therefore
                ' applied after the exchange selection has changed.
                ComboBox_Exchange.SelectedValue = exchangeCode
                ComboBox_Product.SelectedValue = productID
                ' 設定成功信息
                SetMessageDialog("查詢商品", $"{vbCrLf}交易所代碼: {exchangeCode}{vbCrLf}{vbCrLf}交易所中文: {exchangeName}{vbCrLf}{vbCrLf}商品代碼: {productID}{vbCrLf}{vbCrLf}商品中文: {productName}")
                ' 清空 TextBox
                TB_SerachSymb.Text = ""

                ' When CheckSaveSymb returns False, PerformClick runs the click handler of the
                ' update button as if the user had pressed it.
                If CheckSaveSymb() = False Then
                    Btn_UpdateSymbSettList.PerformClick()
                End If

            Else
                ' 未找到商品，設定錯誤信息
                SetMessageDialog($"查詢{stmText}商品資訊", $"{productID} 查無該商品資訊, 請手動新增")
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all four setup buttons. If the sender is not a Guna2Button, the cast
    ''' throws and the error is only logged.
    ''' </summary>
    Private Sub Btn_OrderSetup_Click(sender As Object, e As EventArgs) Handles Btn_OrderSetup_Settlement.Click, Btn_OrderSetup_Qty.Click, Btn_OrderSetup_Type.Click, Btn_OrderSetup_Symb.Click
        Try
            SwitchTab(CType(sender, Guna.UI2.WinForms.Guna2Button))
        Catch ex As Exception
            CTTrading.Log_Add("異常", "切換設定按鈕事件錯誤:" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' The indicator is hidden, the tab page is selected by its name, and the indicator is then
    ''' moved under the pressed button and shown again. A button whose name matches no case leaves
    ''' the tab unchanged but still moves the indicator. A button at Left 120 puts the indicator at
    ''' Left 165.
    ''' </summary>
    Public Sub SwitchTab(button As Guna.UI2.WinForms.Guna2Button)
        CircleBtn_OrderSetup.Hide()
        Select Case button.Name
            Case "Btn_OrderSetup_Symb"
                TabControl_OrderSetup.SelectTab("下單商品設定")
            Case "Btn_OrderSetup_Qty"
                TabControl_OrderSetup.SelectTab("下單口數設定")

            Case "Btn_OrderSetup_Type"
                TabControl_OrderSetup.SelectTab("下單方式設定")
            Case "Btn_OrderSetup_Settlement"
                TabControl_OrderSetup.SelectTab("下單換倉設定")
        End Select
        CircleBtn_OrderSetup.Left = button.Left + 45
        CircleBtn_OrderSetup.Show()
    End Sub

    ''' <summary>
    ''' 處理按鈕選中狀態變更的事件。
    ''' </summary>
    ''' <param name="sender">觸發事件的按鈕對象。</param>
    ''' <param name="e">與事件相關的參數。</param>
    Private Sub Btn_FProduct_CheckedChanged(sender As Object, e As EventArgs) Handles Btn_FProduct.CheckedChanged, Btn_FFProduct.CheckedChanged
        ' Both product toggles share this handler, so it runs for the toggle being checked and for
        ' the one being unchecked.
        Dim button As Guna.UI2.WinForms.Guna2GradientButton = CType(sender, Guna.UI2.WinForms.Guna2GradientButton)

        ApplyButtonShadow(button)

        ' 當表單已顯示時，根據按鈕選中狀態更新交易所下拉選單內容。
        If isFormShown Then
            InitializeExchangeComboBox(Btn_FProduct.Checked)
        End If

        ' 更新結算按鈕與選中位置狀態，確保界面與選中狀態同步。
        UpdateSettlementAndPosition(Btn_FProduct.Checked, Btn_FFProduct.Checked)
    End Sub


    ''' <summary>
    ''' Only the toggle whose Checked became True changes settings in SetChangeSwitchINI. The paired
    ''' toggle's event just updates its shadow.
    ''' </summary>
    Private Sub Btn_Normal_CheckedChanged(sender As Object, e As EventArgs) Handles Btn_Normal.CheckedChanged, Btn_Proportion.CheckedChanged
        Dim button As Guna.UI2.WinForms.Guna2GradientButton = CType(sender, Guna.UI2.WinForms.Guna2GradientButton)
        ApplyButtonShadow(button)
        SetChangeSwitchINI(button)
    End Sub

    ''' <summary>
    ''' Btn_LMarket has no case in SetChangeSwitchINI, so its event changes only its own shadow.
    ''' </summary>
    Private Sub Btn_Market_CheckedChanged(sender As Object, e As EventArgs) Handles Btn_LMarket.CheckedChanged, Btn_Market.CheckedChanged
        Dim button As Guna.UI2.WinForms.Guna2GradientButton = CType(sender, Guna.UI2.WinForms.Guna2GradientButton)
        ApplyButtonShadow(button)
        SetChangeSwitchINI(button)
    End Sub
    ''' <summary>
    ''' The shadow is on exactly while the button is checked. This marks the active member of each
    ''' toggle pair.
    ''' </summary>
    Public Sub ApplyButtonShadow(button As Guna.UI2.WinForms.Guna2GradientButton)
        button.ShadowDecoration.Enabled = button.Checked
    End Sub

    ''' <summary>
    ''' Btn_Market applies the order-type switches only when ActionGo is True. That covers both the
    ''' checked and unchecked state. Btn_Normal enables MaxSwitch and sets the ratio text to "N".
    ''' Btn_Proportion disables MaxSwitch and calls SetOrderRatio. The last two act only when
    ''' checked.
    ''' </summary>
    Public Sub SetChangeSwitchINI(button As Guna.UI2.WinForms.Guna2GradientButton)
        Select Case button.Name
            Case "Btn_Market"
                If ActionGo Then
                    SetOrderTypeFun(button.Checked)
                End If
            Case "Btn_Normal"
                If button.Checked Then
                    MaxSwitch.Enabled = True
                    TB_RatioValue.Text = "N"
                End If
            Case "Btn_Proportion"
                If button.Checked Then
                    MaxSwitch.Enabled = False
                    SetOrderRatio()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The settlement buttons mirror the product toggles. The early-day spinner moves to Left 260
    ''' for domestic and to 735 otherwise, including when neither toggle is checked.
    ''' </summary>
    Private Sub UpdateSettlementAndPosition(isFProductChecked As Boolean, isFFProductChecked As Boolean)
        Btn_FProduct_Settlement.Checked = isFProductChecked
        Btn_FFProduct_Settlement.Checked = isFFProductChecked

        ApplyButtonShadow(Btn_FProduct_Settlement)
        ApplyButtonShadow(Btn_FFProduct_Settlement)

        UpDown_earlyDay.Left = If(isFProductChecked, 260, 735)
    End Sub

    ''' <summary>
    ''' With True, the four other switches and PMarket are first cleared, then PMarket is set. The
    ''' end state is that only PMarket is on. With False, only PMarket is turned off and the other
    ''' switches keep their state.
    ''' </summary>
    Public Sub SetOrderTypeFun(markType As Boolean)
        If markType Then
            Switch_PriceIncrease.Checked = Not markType
            Switch_MarketClosing.Checked = Not markType
            Switch_OrderDeletion.Checked = Not markType
            Switch_UnsoldToMarket.Checked = Not markType
            Switch_PMarket.Checked = Not markType

            Switch_PMarket.Checked = markType
        Else
            Switch_PMarket.Checked = markType

        End If
    End Sub
    ''' <summary>
    ''' Either argument leaves MaxSwitch unchecked.
    ''' </summary>
    Public Sub SetOrderQtyFun(markType As Boolean)
        If markType Then
            MaxSwitch.Checked = False

        Else
            MaxSwitch.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' A click toggles the settlement button's own Checked state. BeginInvoke queues both resets to
    ''' run after the click has been processed, so both settlement buttons end up matching the
    ''' product toggles again. From the user's side they cannot be changed directly.
    ''' </summary>
    Private Sub Btn_FProduct_Settlement_Click(sender As Object, e As EventArgs) Handles Btn_FProduct_Settlement.Click
        Me.BeginInvoke(Sub()
                           Btn_FProduct_Settlement.Checked = Btn_FProduct.Checked
                       End Sub)
        Me.BeginInvoke(Sub()
                           Btn_FFProduct_Settlement.Checked = Btn_FFProduct.Checked
                       End Sub)
    End Sub

    ''' <summary>
    ''' This is the same deferred reset as for the domestic settlement button, so a click on either
    ''' settlement button restores both.
    ''' </summary>
    Private Sub Btn_FFProduct_Settlement_Click(sender As Object, e As EventArgs) Handles Btn_FFProduct_Settlement.Click
        Me.BeginInvoke(Sub()
                           Btn_FProduct_Settlement.Checked = Btn_FProduct.Checked
                       End Sub)
        Me.BeginInvoke(Sub()
                           Btn_FFProduct_Settlement.Checked = Btn_FFProduct.Checked
                       End Sub)
    End Sub

    ''' <summary>
    ''' WinForms passes a HandledMouseEventArgs for MouseWheel. Marking it handled stops an
    ''' unfocused combo from changing its selection while the user scrolls past it.
    ''' </summary>
    Private Sub ComboBox_Exchange_MouseWheel(sender As Object, e As MouseEventArgs) Handles ComboBox_Exchange.MouseWheel
        If Not ComboBox_Exchange.Focused Then
            ' 如果下拉選單沒有焦點，阻止其響應滑鼠滾動
            CType(e, HandledMouseEventArgs).Handled = True
        End If
    End Sub

    Private Sub ComboBox_Product_MouseWheel(sender As Object, e As MouseEventArgs) Handles ComboBox_Product.MouseWheel
        If Not ComboBox_Product.Focused Then
            ' 如果下拉選單沒有焦點，阻止其響應滑鼠滾動
            CType(e, HandledMouseEventArgs).Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Moving focus to Btn_FProduct when the pointer leaves means a later wheel over the combo is
    ''' ignored by the MouseWheel handler above.
    ''' </summary>
    Private Sub ComboBox_Exchange_MouseLeave(sender As Object, e As EventArgs) Handles ComboBox_Exchange.MouseLeave
        If ComboBox_Exchange.Focused Then
            Btn_FProduct.Focus()
        End If
    End Sub

    Private Sub ComboBox_Product_MouseLeave(sender As Object, e As EventArgs) Handles ComboBox_Product.MouseLeave
        If ComboBox_Product.Focused Then
            Btn_FProduct.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Clicking the label flips MaxSwitch, so the label works as a larger click target for that
    ''' switch.
    ''' </summary>
    Private Sub Guna2HtmlLabel64_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel64.Click
        MaxSwitch.Checked = Not MaxSwitch.Checked
    End Sub

    ''' <summary>
    ''' These label handlers each flip one order-type switch. They do not go through
    ''' SetOrderTypeFun, so the other switches are left as they are.
    ''' </summary>
    Private Sub Guna2HtmlLabel85_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel85.Click
        Switch_PMarket.Checked = Not Switch_PMarket.Checked
    End Sub

    Private Sub Guna2HtmlLabel77_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel77.Click
        Switch_PriceIncrease.Checked = Not Switch_PriceIncrease.Checked
    End Sub

    Private Sub Guna2HtmlLabel78_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel78.Click
        Switch_MarketClosing.Checked = Not Switch_MarketClosing.Checked
    End Sub

    Private Sub Guna2HtmlLabel90_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel90.Click
        Switch_OrderDeletion.Checked = Not Switch_OrderDeletion.Checked
    End Sub

    Private Sub Guna2HtmlLabel89_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel89.Click
        Switch_UnsoldToMarket.Checked = Not Switch_UnsoldToMarket.Checked
    End Sub

    ''' <summary>
    ''' This only displays the explanation of position calibration through the shared dialog. No
    ''' setting is read or changed here.
    ''' </summary>
    Private Sub Guna2ImageButton21_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton21.Click
        SetMessageDialog("説明", "📌 校正部位功能說明" & vbNewLine & vbNewLine &
"當啟用校正部位功能時，可有效防止因訊號與實際倉位不一致而引發的【反向持倉】問題。" & vbNewLine &
"以下為具體情境說明，並比較未勾選校正部位時可能出現的訊號與倉位不一致狀況：" & vbNewLine & vbNewLine &
"1️ 訊號為 2 口，庫存為 1 口，訊號加碼 +1 口" & vbNewLine &
"   • 未勾選校正部位：下單 +1 口，訊號顯示 3 口，但實際庫存為 1 口，訊號與部位不一致。" & vbNewLine &
"   • 勾選校正部位：下單 +2 口，訊號與庫存同步為 3 口。" & vbNewLine & vbNewLine &
"2️ 訊號為 2 口，庫存為 0 口，訊號平倉 -2 口" & vbNewLine &
"   • 未勾選校正部位：下單 -2 口，庫存顯示 -2 口，訊號與部位不一致。" & vbNewLine &
"   • 勾選校正部位：不下單，訊號與庫存保持一致為 0 口。" & vbNewLine & vbNewLine &
"3️ 訊號為 2 口，庫存為 1 口，訊號平倉 -2 口" & vbNewLine &
"   • 未勾選校正部位：下單 -2 口，庫存顯示 -1 口，訊號與部位不一致。" & vbNewLine &
"   • 勾選校正部位：下單 -1 口，訊號與庫存同步為 0 口。" & vbNewLine & vbNewLine &
"4️ 訊號為 2 口，庫存為 0 口，訊號翻單至 -2 口空單" & vbNewLine &
"   • 未勾選校正部位：下單 -4 口，庫存顯示 -4 口，訊號與部位不一致。" & vbNewLine &
"   • 勾選校正部位：下單 -2 口，訊號與庫存同步為 -2 口。" & vbNewLine & vbNewLine &
"5️ 訊號為 2 口，庫存為 -2 口，訊號翻單至 -1 口空單" & vbNewLine &
"   • 未勾選校正部位：下單 -3 口，庫存顯示 -5 口，訊號與部位不一致。" & vbNewLine &
"   • 勾選校正部位：下單 +1 口，訊號與庫存同步為 -1 口。" & vbNewLine & vbNewLine &
"📌 注意事項：" & vbNewLine &
"• 連續委託：若在 3 秒內連續委託，且第 2 筆下單前未接收到前一筆的成交回報，校正部位功能將不啟動。" & vbNewLine &
"• 市價單：若為市價單且未接收到券商 API 的成交回報，第 2 筆委託的校正部位功能也將不啟動。" & vbNewLine &
"• 庫存資訊：若未成功接收到券商 API 的庫存資訊，校正部位功能將不啟動。" & vbNewLine & vbNewLine &
"⚠ 風險提醒：" & vbNewLine &
"若券商 API 斷線，系統可能無法讀取真實庫存部位並顯示為 0。" & vbNewLine &
"在此情況下，當訊號出現時，校正部位功能無法正常執行，可能導致交易執行結果與實際狀況不符。")
    End Sub

    ''' <summary>
    ''' Each image button below shows fixed help text in the shared dialog and changes no state.
    ''' </summary>
    Private Sub Guna2ImageButton15_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton15.Click
        SetMessageDialog("説明", "📌 下單倍數設定說明" & vbNewLine & vbNewLine &
"📌 下單倍數：" & vbNewLine &
"• 根據設定的倍數，將策略發出的訊號口數進行放大。" & vbNewLine &
"• 例如，設定 2 倍時，訊號下 1 口，委託單下 2 口。" & vbNewLine)

    End Sub
    Private Sub Guna2ImageButton16_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton16.Click
        SetMessageDialog("説明", "📌 最大持倉限制設定說明" & vbNewLine & vbNewLine &
"📌 最大持倉限制：" & vbNewLine &
"• 限制最大持倉口數，當部位達到上限時，系統將不會開新倉下單。" & vbNewLine &
"• 當部位小於上限時，才會執行減碼出場。")

    End Sub
    ''' <summary>
    ''' This help text gives the proportional-order formula with a worked example. Nothing in this
    ''' file does the calculation.
    ''' </summary>
    Private Sub Guna2ImageButton19_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton19.Click
        SetMessageDialog("説明", "📌 比例下單機制說明" & vbNewLine & vbNewLine &
"📍 什麼是比例下單？" & vbNewLine &
"比例下單的概念是透過帳戶設定的「預計下單口數」與策略的「最大持倉口數」計算實際執行的下單口數，" & vbNewLine &
"而帳戶口數這個數值僅作為比例換算的依據，並非實際總持倉限制。" & vbNewLine & vbNewLine &
"📌 簡單來說，比例下單是給每個策略一個「下單權重」，並不是直接限制該帳戶的總部位。" & vbNewLine & vbNewLine &
"📌 計算方式" & vbNewLine &
"實際下單口數 = (帳戶最大持倉 ÷ 策略最大持倉) × 當前策略下單數量" & vbNewLine & vbNewLine &
"📍 具體範例" & vbNewLine &
"🔹 假設設定如下：" & vbNewLine &
"  • 帳戶最大持倉 = 2（這裡只是比例計算的參數，不是真正的持倉限制）" & vbNewLine &
"  • 策略最大持倉 = 10（該策略最多可下 10 口）" & vbNewLine &
"  • 策略當前發出下單訊號 = 3 口" & vbNewLine & vbNewLine &
"📌 計算比例下單口數：" & vbNewLine &
"下單比例 = 2 / 10 = 0.2" & vbNewLine &
"實際下單口數 = 3 × 0.2 = 0.6 → 四捨五入 = 1 口（不足 1 口則不下單）" & vbNewLine & vbNewLine &
"✅ 如果策略發出 10 口下單訊號，則：" & vbNewLine &
"10 × 0.2 = 2 口，剛好符合帳戶最大持倉設定。" & vbNewLine & vbNewLine &
"📌 重點整理" & vbNewLine &
"1️ 帳戶最大持倉 → 只是計算「比例」的參數，不是真正的帳戶總持倉限制" & vbNewLine &
"2️ 策略最大持倉 → 影響該策略的計算基準，讓策略不會下超過預期的部位" & vbNewLine &
"3️ 比例下單機制 → 透過 (帳戶持倉 ÷ 策略持倉) 計算實際下單口數，確保整體交易策略能夠符合帳戶風控要求" & vbNewLine &
"4️ 目的 → 讓多個策略在相同帳戶內運行時，可以按照 權重比例 決定下單口數，而不會讓某個策略過度影響整體持倉" & vbNewLine & vbNewLine &
"✅ 總結：" & vbNewLine &
"💡 比例下單 ≠ 持倉上限，它是根據設定好的「帳戶預計下單數量」來決定該策略應該下多少單，" & vbNewLine &
"這樣能夠讓多策略之間的下單更有彈性，確保每個策略按照權重來執行交易，而不會影響總體持倉限制。")
    End Sub
    Private Sub Guna2ImageButton20_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton20.Click
        SetMessageDialog("説明", "📌 商品換倉明細功能說明" & vbNewLine & vbNewLine &
"當商品代碼切換後，系統會自動產生換倉明細，提供完整的換倉資訊，包括：" & vbNewLine &
"• 最後交易日。" & vbNewLine &
"• 提前換倉天數。" & vbNewLine &
"• 換倉日期。" & vbNewLine &
"• 換倉時間。" & vbNewLine &
"• 交易代碼。" & vbNewLine & vbNewLine &
"★ 國內 & 海外期貨換倉設定" & vbNewLine & vbNewLine &
"• 國內期貨：自動產生 12 筆換倉資訊，每次換倉後會自動補充新明細，只需設定一次，日後無需維護。" & vbNewLine &
"• 海外期貨：每年 第四季末 需手動維護一次，以確保換倉資訊正確。" & vbNewLine & vbNewLine &
"📌 換倉明細操作功能：" & vbNewLine &
"★ 重新建立換倉明細" & vbNewLine &
"• 重新建立完整換倉資訊，還原或更新最新資料。" & vbNewLine & vbNewLine &
"★ 新增換倉明細" & vbNewLine &
"• 手動新增換倉資訊，適用於 系統未提供明細的商品。" & vbNewLine & vbNewLine &
"★ 編輯換倉明細" & vbNewLine &
"• 可調整 換倉時間、市價轉倉等設定，以符合個人需求。" & vbNewLine & vbNewLine &
"★ 刪除換倉明細" & vbNewLine &
"• 移除不需要的換倉資訊，適用於遠月倉移除近月合約的情境。" & vbNewLine & vbNewLine &
"這些功能可以幫助交易者靈活管理換倉機制，提高換倉效率與準確度！")
    End Sub
    Private Sub Guna2ImageButton26_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton26.Click
        SetMessageDialog("説明", "📌 期貨當沖保證金減半說明" & vbNewLine & vbNewLine &
"📌 什麼是當沖保證金減半？" & vbNewLine &
"當投資人進行當日沖銷交易時，只需繳納原始保證金的一半即可開倉。" & vbNewLine &
"例如，某期貨合約原本保證金需求為 100,000 元，在當沖操作中只需 50,000 元。" & vbNewLine & vbNewLine &
"📌 申請資格：" & vbNewLine &
"1️ 在任一期貨商開立期貨受託契約滿三個月。" & vbNewLine &
"2️ 最近一年內期貨契約交易成交 10 筆以上（不含選擇權）。" & vbNewLine &
"✅ 以上兩個條件需同時滿足，並附上電子對帳單即可申請。" & vbNewLine & vbNewLine &
"📌 適用商品：" & vbNewLine &
"目前，當沖保證金減半適用於以下國內期貨商品：" & vbNewLine &
"• 台指期貨（大台）" & vbNewLine &
"• 小型台指期貨（小台）" & vbNewLine &
"• 電子期貨" & vbNewLine &
"• 金融期貨" & vbNewLine & vbNewLine &
"⚠️ 僅適用於近月及次近月到期的合約。" & vbNewLine & vbNewLine &
"📌 交易時間限制：" & vbNewLine &
"當沖交易必須在該商品收盤前 15 分鐘前平倉。" & vbNewLine &
"⏳ 若未在規定時間內平倉，期貨商將 **強制平倉**（市價單或合理限價單）。" & vbNewLine & vbNewLine &
"📌 優缺點分析：" & vbNewLine & vbNewLine &
"✅ **優點：**" & vbNewLine &
"• **降低資金門檻**：只需繳納一半的保證金即可交易，提高資金利用率。" & vbNewLine &
"• **降低隔夜風險**：當沖交易不持倉過夜，可減少隔夜風險。" & vbNewLine & vbNewLine &
"❌ **缺點：**" & vbNewLine &
"• **槓桿放大**：資金門檻降低，但槓桿效應放大，風險相對提高。" & vbNewLine &
"• **無法留倉**：必須在規定時間內平倉，無法將部位持倉至隔日。" & vbNewLine & vbNewLine &
"📌 **投資提醒**：" & vbNewLine &
"投資人在使用當沖保證金減半功能時，應充分了解相關規則，" & vbNewLine &
"並謹慎評估自身的風險承受能力。")
    End Sub
    ''' <summary>
    ''' This dialog explains the limit-price offset and the conversion of unfilled orders to market
    ''' orders. It is text only.
    ''' </summary>
    Private Sub Guna2ImageButton1_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton1.Click
        SetMessageDialog("説明", "📌 限價單讓點機制說明" & vbNewLine & vbNewLine &
"📌 設定為 +20：" & vbNewLine &
"🔹 多單 (Long Position)：" & vbNewLine &
"  ▪ 委託價格 = 當前價格 + 20" & vbNewLine &
"  ▪ 例如：當價格為 200，則委託價格為 220" & vbNewLine & vbNewLine &
"🔹 空單 (Short Position)：" & vbNewLine &
"  ▪ 委託價格 = 當前價格 - 20" & vbNewLine &
"  ▪ 例如：當價格為 200，則委託價格為 180" & vbNewLine & vbNewLine &
"📌 小結：" & vbNewLine &
"✅ 通常設定讓點的值為 正值 (+20)，有助於提高成交成功率：" & vbNewLine &
"  ▪ **多單**：價格上移，提高成交機率。" & vbNewLine &
"  ▪ **空單**：價格下移，提高成交機率。" & vbNewLine & vbNewLine &
"===================================" & vbNewLine &
"【限價單未成交轉市價單說明】" & vbNewLine & vbNewLine &
"📌 條件：" & vbNewLine &
"✅ 只有在以下條件滿足時，系統才會自動執行未成交轉市價：" & vbNewLine &
"  1️ **委託單狀態**：須為「預掛」或「部分成交」。" & vbNewLine &
"  2️ **未成交時間**：超過設定秒數仍未完全成交。" & vbNewLine & vbNewLine &
"📌 特殊狀況不執行轉市價：" & vbNewLine &
"⚠ 以下情境下，系統不會進行未成交轉市價：" & vbNewLine &
"  ▪ **補單功能**：勾選「清除所有相同商品預掛單」。" & vbNewLine &
"  ▪ **清倉功能**：勾選「清除所有相同商品預掛單」。" & vbNewLine &
"  ▪ **校正部位功能**：將所有相同商品預掛單移除。" & vbNewLine & vbNewLine &
"📌 海外 & 國內期貨：" & vbNewLine &
"🌍 **海外期貨**：未成交時，將自動轉為市價單執行。" & vbNewLine &
"🇹🇼 **國內期貨**：未成交時，系統轉為 **範圍市價單**，避免過大滑價損失。" & vbNewLine & vbNewLine &
"📌 請依照需求設定，確保交易執行順暢。")
    End Sub


    ''' <summary>
    ''' The shared dialog is fully reconfigured on every call, so a caption, icon or button set from
    ''' an earlier call never carries over. isDialogOpen is reset to False once Show returns,
    ''' whatever its value was before.
    ''' </summary>
    Public Sub SetMessageDialog(caption As String, text As String)
        With Guna2MessageDialog1
            .Icon = Guna.UI2.WinForms.MessageDialogIcon.None
            .Style = Guna.UI2.WinForms.MessageDialogStyle.Light
            .Caption = caption
            .Buttons = Guna.UI2.WinForms.MessageDialogButtons.OK
            .Text = text
        End With
        Guna2MessageDialog1.Show()

        isDialogOpen = False
    End Sub

    ''' <summary>
    ''' MoveStatus is the only gate, besides isFormShown, that controls whether a move of this form
    ''' drags the other two windows along.
    ''' </summary>
    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub

    ''' <summary>
    ''' Pressing the mouse on this form raises the CTTrading window as well.
    ''' </summary>
    Private Sub CTTradingModule2_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        CTTrading.BringToFront()
    End Sub

    Private Sub CTTradingModule2_Move(sender As Object, e As EventArgs) Handles Me.Move
        If Not isFormShown Then Exit Sub
        If Not MoveStatus Then Exit Sub

        ' The overlay is placed left of this form by the menu width plus 6 and above it by the
        ' header height plus 3, and CTTrading is then put at the same point. With this form at
        ' (500, 200), a menu width of 180 and a header height of 40, both windows go to (314,
        ' 157).
        CTOpacityScreen.Location = New Point(Me.Location.X - (CTTrading.pnMenu.Width + 6), Me.Location.Y - (CTTrading.pnHeader.Height + 3))
        CTTrading.Location = CTOpacityScreen.Location
    End Sub


End Class

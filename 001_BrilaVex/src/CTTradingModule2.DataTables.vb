' Builds, loads and saves the form's DataTables (settlement list, domestic and foreign product
' menus, and forward-contract list) as XML files under the application's DB folder, and fills the
' exchange and product combo boxes from the product tables. CreateFProduct starts a chain: it
' fills its own table, then calls CreateFFProduct, which then calls CreateOFSettlement, so one
' call creates all three product-related tables in that order. SaveDataTable writes the settlement
' table and those three tables back to the same file paths the loaders read. The form also sets up
' its scroll bar once it is shown and checks for unsaved changes before the back button may close
' the page.
Imports System.IO
Imports Guna.UI2.WinForms.Helpers

Partial Public Class CTTradingModule2
    Inherits Form


    Private Sub CTTradingModule2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub CTTradingModule2_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' HasUnsavedEarlyDaysChange returns False until this flag is set, so control changes made
        ' while the form loads never count as unsaved edits.
        isFormShown = True ' record that form is fully loaded
        EnsureScrollBars()

    End Sub
    ''' <summary>
    ''' The first call creates the scroll helper and registers its update and dispose callbacks with
    ''' ScrollLifecycle. Later calls, such as on each re-show, only queue a refresh, so the helper
    ''' is never created twice.
    ''' </summary>
    Private Sub EnsureScrollBars()
        If ScrollBarsInitialized Then
            RequestScrollBarRefresh()
            Return
        End If

        vScrollHelper_Module = New PanelScrollHelper(Pan_SymbSetup, Guna2VScrollBar_Module, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_Module.UpdateScrollBar(),
                                 Sub() vScrollHelper_Module.Dispose())

        ScrollBarsInitialized = True
        ' Refreshes at once so the scroll bar matches the panel's content on first display,
        ' without waiting for a queued request.
        ScrollLifecycle.RefreshNow()
    End Sub

    Private Sub RequestScrollBarRefresh()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub

    Private Sub Pan_SymbSetup_Resize(sender As Object, e As EventArgs) Handles Pan_SymbSetup.Resize
        RequestScrollBarRefresh()
    End Sub
    ''' <summary>
    ''' The helper's Dispose was handed to ScrollLifecycle.Register, so disposing ScrollLifecycle
    ''' here is the matching teardown.
    ''' </summary>
    Private Sub CTTradingModule2_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ScrollLifecycle.Dispose()
    End Sub

    ''' <summary>
    ''' Opacity is set to 0 before Hide. The main trading form is only brought to front when the
    ''' overlay is no longer visible, so a call with False while the overlay is still shown leaves
    ''' the z-order unchanged.
    ''' </summary>
    Public Sub CloseFrom(ByVal OpacitySwitch As Boolean)
        If OpacitySwitch = True Then
            CTOpacityScreen.Hide()
        End If
        Me.Opacity = 0
        Me.Hide()

        If CTOpacityScreen.Visible = False Then
            CTTrading.SetBringToFront()
        End If

    End Sub
    ''' <summary>
    ''' Each path matches the one its loader reads. The FFProduct file carries the broker API name,
    ''' so each broker keeps its own foreign product list (for example, broker name B is saved as
    ''' DB/FFProduct_B).
    ''' </summary>
    Sub SaveDataTable()
        dt_Settlement.WriteXml(Application.StartupPath + "/DB/UserSettlementNew")
        dt_FProduct.WriteXml(Application.StartupPath + "/DB/FProduct")
        dt_FFProduct.WriteXml(Application.StartupPath + $"/DB/FFProduct_{GetBrokerAPIName()}")
        dt_OFSettlementList.WriteXml(Application.StartupPath + "/DB/OFSettlementList")
    End Sub

    Sub SetActionGo(ByVal mYstate As Boolean)
        ActionGo = mYstate
    End Sub

    ''' <summary>
    ''' The checks run in order and any failure keeps the page open: first the unsaved early-days
    ''' prompt, then the order-product save check, then the switch-date check. Only when all three
    ''' pass is the group row updated and the form closed with the overlay hidden.
    ''' </summary>
    Private Sub Btn_BackPage_Click(sender As Object, e As EventArgs) Handles Btn_BackPage.Click
        If Not ConfirmLeaveWithUnsavedEarlyDays() Then
            Return
        End If

        If Not CheckSaveState() Then
            SetMessageDialog("訊息", "下單商品設定後尚未儲存。")
        Else
            If Not CheckChangeDateTimeNeedSave() Then
                SetMessageDialog("訊息", "商品換倉時間已結算!")
                Return
            End If

            UpdateGroupRowOnlydate()
            CloseFrom(True)
        End If

    End Sub

    ''' <summary>
    ''' Finds the group row by its trimmed, space-free name and compares the stored 提前天數 with the
    ''' spinner. For example, stored 3 and spinner 5 gives True with savedEarlyDays = 3. A missing
    ''' row, a DBNull value or an unparsable value all give False, which means nothing is reported
    ''' as unsaved.
    ''' </summary>
    Private Function HasUnsavedEarlyDaysChange(ByRef savedEarlyDays As Integer) As Boolean
        savedEarlyDays = 0

        If Not isFormShown Then
            Return False
        End If

        Dim groupName As String = Lab_StrategyGroupName.Text.Trim().Replace(" ", "")
        Dim groupRow As DataRow = CTTrading.GetGroupSignalDataTable().Rows.Find(groupName)

        If groupRow Is Nothing OrElse IsDBNull(groupRow("提前天數")) Then
            Return False
        End If

        If Not Integer.TryParse(Convert.ToString(groupRow("提前天數"), Globalization.CultureInfo.InvariantCulture), savedEarlyDays) Then
            Return False
        End If

        Return CType(UpDown_earlyDay.Value, Integer) <> savedEarlyDays
    End Function

    ''' <summary>
    ''' Returns False whenever a change exists, even after "Yes" has run the save handler. The user
    ''' must press back again, and that second pass goes through the remaining checks in
    ''' Btn_BackPage_Click.
    ''' </summary>
    Private Function ConfirmLeaveWithUnsavedEarlyDays() As Boolean
        Dim savedEarlyDays As Integer

        If Not HasUnsavedEarlyDaysChange(savedEarlyDays) Then
            Return True
        End If

        Dim currentEarlyDays As Integer = CType(UpDown_earlyDay.Value, Integer)
        Dim message As String =
            $"提前天數已從 {savedEarlyDays} 天改成 {currentEarlyDays} 天，尚未儲存。{Environment.NewLine}{Environment.NewLine}" &
            $"按「是」：儲存設定並返回。{Environment.NewLine}" &
            $"按「否」：留在本頁；不要這次修改的話，把天數改回 {savedEarlyDays} 天再返回。"

        Dim answer As DialogResult = MessageBox.Show(Me,
                                                     message,
                                                     "提前天數尚未儲存",
                                                     MessageBoxButtons.YesNo,
                                                     MessageBoxIcon.Question,
                                                     MessageBoxDefaultButton.Button1)

        If answer = DialogResult.Yes Then
            Btn_Save_Click(Btn_Save, EventArgs.Empty)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Looks up the settlement row for the displayed group and checks that its 交易代碼 matches the 代碼
    ''' returned by the account lookup. Any exception during this, including a lookup on a missing
    ''' row, returns False, so it is treated as unsaved.
    ''' </summary>
    Function CheckSaveState() As Boolean
        Try
            Dim StrategyGroupName As String = Lab_StrategyGroupName.Text.Trim.Replace(" ", "")
            ' Single quotes are doubled so a group name containing an apostrophe still forms a
            ' valid DataTable.Select filter expression.
            Dim searchString As String = String.Format("群組名稱='{0}'", StrategyGroupName.Replace("'", "''"))
            Dim filteredRows As DataRow = dt_Settlement.Select(searchString).FirstOrDefault()  '取得顯示項目
            Dim DccAcc As Object
            DccAcc = filteredRows?("交易代碼")

            Dim CheckAcc As Object
            CheckAcc = CTTrading.GetAccDatatable(DccAcc)("代碼")

            Return CheckAcc = DccAcc

        Catch ex As Exception
            Return False
        End Try
    End Function


#Region "儲存DataTable"


#End Region

#Region "創建Settlement換倉清單"

    ''' <summary>
    ''' The column schema is defined before ReadXml so that values from the file are read into these
    ''' typed columns, not inferred as strings. If the file is missing, the table starts empty. On
    ''' an error, the table may be left partly built and the error is only logged.
    ''' </summary>
    Sub CreateSettlementTable()
        Try


            dt_Settlement = New DataTable("UserSettlementNew")

            With dt_Settlement
                .Columns.Add("No", System.Type.GetType("System.Int64"))
                .Columns.Add("劵商", System.Type.GetType("System.String"))
                .Columns.Add("群組名稱", System.Type.GetType("System.String"))
                .Columns.Add("最後交易日", System.Type.GetType("System.DateTime"))
                .Columns.Add("提前天數", System.Type.GetType("System.Int64"))
                .Columns.Add("換倉日期", System.Type.GetType("System.DateTime"))  '新增日期
                .Columns.Add("換倉時間", System.Type.GetType("System.String"))
                .Columns.Add("合約月份", System.Type.GetType("System.String"))
                .Columns.Add("商品代碼", System.Type.GetType("System.String"))
                .Columns.Add("交易代碼", System.Type.GetType("System.String"))
                .Columns.Add("市價轉倉Boolean", System.Type.GetType("System.Boolean"))
                .Columns.Add("狀態Boolean", System.Type.GetType("System.Boolean"))
                .Columns.Add("市價轉倉Img", System.Type.GetType("System.Byte[]"))
                .Columns.Add("狀態Img", System.Type.GetType("System.Byte[]"))
                .Columns.Add("編輯Img", System.Type.GetType("System.Byte[]"))
                .Columns.Add("刪除Img", System.Type.GetType("System.Byte[]"))
                .Columns.Add("寫入狀態", System.Type.GetType("System.String"))
                .Columns.Add("DateCode", System.Type.GetType("System.String"))
            End With

            '假如有檔案 就把檔案覆蓋進去
            If My.Computer.FileSystem.FileExists(Application.StartupPath + "/DB/UserSettlementNew") Then
                dt_Settlement.ReadXml(Application.StartupPath + "/DB/UserSettlementNew")
            End If
            BindingSource_Settlement.DataSource = dt_Settlement
            ' 換倉時間 is a string column, so rows with the same date are ordered as text, for example
            ' "09:00" before "13:30". This ordering only holds when times use the same zero-padded
            ' format.
            BindingSource_Settlement.Sort = "換倉日期 ASC, 換倉時間 ASC"

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"初始化建立換倉清單，{ex.Message}", False, True)
        End Try
    End Sub

#End Region

#Region "FProduct下單選單"

    ''' <summary>
    ''' Defines the domestic product schema and reads it from file, then continues the chain into
    ''' CreateFFProduct. Calling this alone therefore also rebuilds dt_FFProduct and
    ''' dt_OFSettlementList.
    ''' </summary>
    Sub CreateFProduct()

        dt_FProduct = New DataTable("FProduct")

        With dt_FProduct
            .Columns.Add("No", System.Type.GetType("System.String"))
            .Columns.Add("ExchangeCode", System.Type.GetType("System.String"))
            .Columns.Add("ExchangeName", System.Type.GetType("System.String"))
            .Columns.Add("ProductCode", System.Type.GetType("System.String"))
            .Columns.Add("ProductName", System.Type.GetType("System.String"))
        End With

        GetFProductListXML()
        CreateFFProduct()

    End Sub

    Sub GetFProductListXML()
        Try
            '假如有檔案 就把檔案覆蓋進去
            If My.Computer.FileSystem.FileExists(Application.StartupPath + "/DB/FProduct") Then
                dt_FProduct.ReadXml(Application.StartupPath + "/DB/FProduct")
            End If

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"讀取FProduct預設資料，{ex.Message}", False, True)
        End Try

    End Sub


#End Region

#Region "FFProduct下單選單"

    Sub CreateFFProduct()

        dt_FFProduct = New DataTable("FFProduct")

        With dt_FFProduct
            .Columns.Add("No", System.Type.GetType("System.String"))
            .Columns.Add("ExchangeCode", System.Type.GetType("System.String"))
            .Columns.Add("ExchangeName", System.Type.GetType("System.String"))
            .Columns.Add("ProductCode", System.Type.GetType("System.String"))
            .Columns.Add("ProductName", System.Type.GetType("System.String"))
        End With

        GetFFProductListXML()
        CreateOFSettlement()

    End Sub

    ''' <summary>
    ''' The broker name is resolved on every call, so switching broker and reloading reads that
    ''' broker's own file. A missing file leaves the table empty.
    ''' </summary>
    Sub GetFFProductListXML()
        Try
            Dim brokerName = GetBrokerAPIName()
            Dim ffFilePath As String = Path.Combine(Application.StartupPath, $"DB\FFProduct_{brokerName}")
            '假如有檔案 就把檔案覆蓋進去
            If My.Computer.FileSystem.FileExists(ffFilePath) Then
                dt_FFProduct.ReadXml(ffFilePath)
            End If

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"讀取FFProduct預設資料，{ex.Message}", False, True)
        End Try

    End Sub


#End Region

#Region "遠期連動 OFSettlement"

    ''' <summary>
    ''' Every column is a string, including dates and strike price. Consumers must parse them
    ''' themselves.
    ''' </summary>
    Sub CreateOFSettlement()

        dt_OFSettlementList = New DataTable("OFSettlementList")

        With dt_OFSettlementList
            .Columns.Add("No", System.Type.GetType("System.String"))
            .Columns.Add("ExchangeCode", System.Type.GetType("System.String"))
            .Columns.Add("ProductCode", System.Type.GetType("System.String"))
            .Columns.Add("ContractMonth", System.Type.GetType("System.String"))
            .Columns.Add("DeliveryMonth", System.Type.GetType("System.String"))
            .Columns.Add("ActiveMonth", System.Type.GetType("System.String"))
            .Columns.Add("LastTradeDate", System.Type.GetType("System.String"))
            .Columns.Add("ProductType", System.Type.GetType("System.String"))
            .Columns.Add("OptionType", System.Type.GetType("System.String"))
            .Columns.Add("StrikePrice", System.Type.GetType("System.String"))
        End With

        GetOFSettlementXML()
    End Sub

    Sub GetOFSettlementXML()
        Try
            '假如有檔案 就把檔案覆蓋進去
            If My.Computer.FileSystem.FileExists(Application.StartupPath + "/DB/OFSettlementList") Then
                dt_OFSettlementList.ReadXml(Application.StartupPath + "/DB/OFSettlementList")
            End If

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"讀取OFSettlementList預設資料，{ex.Message}", False, True)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Removes the rows but keeps the schema and the BindingSource link. The file on disk changes
    ''' only when SaveDataTable runs.
    ''' </summary>
    Sub DelUserSettlementNew()
        dt_Settlement.Clear()
    End Sub


    ''' <summary>
    ''' Does nothing when called again with the same mode as the last completed run. lastIsDomestic
    ''' is only set after the lists are filled, so a run that throws partway will be retried on the
    ''' next call. Exceptions are swallowed silently.
    ''' </summary>
    Private Sub InitializeExchangeComboBox(ByVal isDomestic As Boolean)
        Try
            ' 檢查是否需要更新 (避免重複更新相同模式)
            If lastIsDomestic.HasValue AndAlso lastIsDomestic.Value = isDomestic Then
                Exit Sub
            End If
            ' 根據模式選擇對應的 DataTable 和預設商品
            Dim selectedDataTable As DataTable = If(isDomestic, dt_FProduct, dt_FFProduct)
            ' Default product that UpdateProductComboBox tries to preselect for this mode. If the
            ' first exchange does not list it, the product selection is left as the combo box sets
            ' it.
            Dim defaultSymbol = If(isDomestic, "TMF", "MYM")

            ' 初始化交易所下拉選單
            Dim exchangeList =
            selectedDataTable.AsEnumerable() _
            .Select(Function(row) New With {
                .Display = $"{row("ExchangeCode")} - {row("ExchangeName")}",
                .Value = row("ExchangeCode").ToString()}) _
            .GroupBy(Function(x) x.Value) _
            .Select(Function(group) group.First()) _
            .ToList()

            ComboBox_Exchange.DataSource = exchangeList
            ComboBox_Exchange.DisplayMember = "Display"
            ComboBox_Exchange.ValueMember = "Value"

            ' 設置默認選中的交易所
            If ComboBox_Exchange.Items.Count > 0 Then
                ComboBox_Exchange.SelectedIndex = 0
            End If

            ' 根據選中的交易所更新商品下拉選單
            UpdateProductComboBox(ComboBox_Exchange.SelectedValue?.ToString(), selectedDataTable, defaultSymbol)

            ' **記錄狀態，防止重複執行**
            lastIsDomestic = isDomestic
            ' Stores the exchange that ended up selected, which is the first one in the list or
            ' Nothing when the table has no rows.
            lastExchangeCode = ComboBox_Exchange.SelectedValue?.ToString()
            SetDelImg()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Filters rows to the given exchange, then keeps the first row per ProductCode so duplicate
    ''' product rows appear once. Value holds the raw field object, so the default match compares it
    ''' through ToString.
    ''' </summary>
    Private Sub UpdateProductComboBox(ByVal selectedExchange As String, ByVal dataTable As DataTable, ByVal defaultSymbol As String)
        Try
            ' 過濾並設置商品下拉選單
            Dim filteredProducts =
            dataTable.AsEnumerable() _
            .Where(Function(row) row("ExchangeCode").ToString() = selectedExchange) _
            .Select(Function(row) New With {
                .Display = $"{row("ProductCode")} - {row("ProductName")}",
                .Value = row("ProductCode")}) _
            .GroupBy(Function(x) x.Value) _
            .Select(Function(group) group.First()) _
            .ToList()

            ComboBox_Product.DataSource = filteredProducts
            ComboBox_Product.DisplayMember = "Display"
            ComboBox_Product.ValueMember = "Value"

            ' 設置默認選中的商品
            Dim defaultIndex As Integer = filteredProducts.FindIndex(Function(x) x.Value.ToString() = defaultSymbol)
            If defaultIndex >= 0 Then
                ComboBox_Product.SelectedIndex = defaultIndex
            End If
            SetDelImg2()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The table and default product follow the Btn_FProduct toggle, not lastIsDomestic, so the
    ''' toggle's state decides which product list is shown. With no exchange selected, the product
    ''' list is left as it was, but SetDelImg still runs.
    ''' </summary>
    Private Sub ComboBox_Exchange_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Exchange.SelectedIndexChanged
        Try
            ' 當交易所選單變更時，更新商品選單
            Dim selectedExchange As String = ComboBox_Exchange.SelectedValue?.ToString()

            ' 確保選擇了有效的交易所
            If Not String.IsNullOrEmpty(selectedExchange) Then
                Dim selectedDataTable As DataTable = If(Btn_FProduct.Checked, dt_FProduct, dt_FFProduct)

                ' 更新商品選單
                Dim defaultSymbol = If(Btn_FProduct.Checked, "TMF", "MYM")
                UpdateProductComboBox(selectedExchange, selectedDataTable, defaultSymbol)
            End If
            SetDelImg()
        Catch ex As Exception
        End Try
    End Sub


End Class

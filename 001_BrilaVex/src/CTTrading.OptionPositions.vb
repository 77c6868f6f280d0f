' Keeps a table that pairs each option contract's strategy signal quantity with the account's real
' holding, and drives the grid, the count badge and follow-trading output from it. Broker fills
' flow through Update_Acc_OP_Qty, and signal batches flow through Update_Acc_New_OP_Signal into
' Update_Acc_OP_Qty_BySignal, which sends an order for the difference when copy trading is on.
' Both paths mark the row as refreshed, save the table to XML and recount the badge.
' SetDelNothingOPSymb then drops rows not refreshed since its previous run, so it belongs after a
' full update pass. CreateAccListOPTable must run first, because every other member reads
' dt_Acc_ListOP; the class also holds a morning position recheck, telemetry reporting and help
' dialogs.
Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    '*********************************************************選擇權策略列表元件***********************************************************
    '**************************************************************************************************************************************

#Region "選擇權登入成功後執行事件"

    ''' <summary>
    ''' Acts at most once per 07:50–07:55 window: the first call inside it clears
    ''' ReUpdateAccQtyStatus, so later calls in the same window exit early, and any call outside the
    ''' window re-arms the flag.
    ''' </summary>
    Public Sub ReUpdateAccQty()
        ' The clock is reduced to hours and minutes so it can be compared against the "HH:mm"
        ' bounds below.
        Dim t As DateTime = Now.ToString("HH:mm")
        If t >= "07:50" And t < "07:55" Then
            If ReUpdateAccQtyStatus = False Then Exit Sub
            SetUpdateAccFun("【07:46 ~ 07:48 進行部位二次確認，使用" & CircleBtn_Broker.Text & "API取得當前部位】 ")
            ReUpdateAccQtyStatus = False
        Else
            ReUpdateAccQtyStatus = True
        End If
    End Sub

    ''' <summary>
    ''' Forces a fresh position read by dropping the current broker connection and logging in again
    ''' through API_YuanFu; isMon only controls whether the log line is written.
    ''' </summary>
    Public Sub SetReatart_Acc_Qty_forYuanfu(isMon As Boolean)
        If isMon Then Log_Add("系統", $"【{CheckAndReLogin()} 進行部位二次確認，使用台新API取得當前部位】", False, False)

        With CTLogin
            ' The current API is closed and its broker entry removed before the new login, so the
            ' two connections never run side by side.
            .SetCloseAPI()
            .SetDelFROM(My.Settings.Broker_Name)
        End With

        With API_YuanFu
            .Show()
            .APILogin()
        End With
    End Sub

    Public Function GetAccountList() As DataTable
        Return dt_Acc_List
    End Function

    ''' <summary>
    ''' True when follow-trading mode is active: either its button is shown or at least one follow
    ''' target is registered.
    ''' </summary>
    Public Function GetIseToroModele() As Boolean
        Return (Btn_eToro.Visible Or CTFollowTrading.GetFollowCount > 0)
    End Function


#End Region

#Region "選擇權庫存數量刷新"

    '創建選擇權帳戶庫存清單
    Public Sub CreateAccListOPTable()
        ' Builds the option position table, restores the last saved copy from the DB folder and
        ' binds it to the grid; every other member of this class expects dt_Acc_ListOP to exist
        ' after this.
        Try
            dt_Acc_ListOP = New DataTable("AccListOP")                                               '創建資料表
            With dt_Acc_ListOP
                .Columns.Add("商品", type:=Type.GetType("System.String"))                             '國內期“商品名稱
                .Columns.Add("代碼", type:=Type.GetType("System.String"))                             '國內期“完整代碼
                .Columns.Add("均價", type:=Type.GetType("System.String"))                             '國內期“成交均價
                .Columns.Add("訊號", type:=Type.GetType("System.Int32"))                              '國內期“下單買賣別
                .Columns.Add("庫存", type:=Type.GetType("System.Int32"))                              '國內期“帳戶庫存
                .Columns.Add("更新時間", type:=Type.GetType("System.String"))                         '國內期“商品更新時間
                .Columns.Add("狀態", type:=Type.GetType("System.Boolean"))                            '國內期“更新狀態
                .Columns.Add("狀態Img", type:=Type.GetType("System.Byte[]"))                          '國內期“更新狀態圖片
                .Columns.Add("補單Img", type:=Type.GetType("System.Byte[]"))                          '國內期“下單買賣別圖片
                .Columns.Add("清倉Img", type:=Type.GetType("System.Byte[]"))                          '國內期“帳戶庫存圖片
                .Columns.Add("序號", type:=Type.GetType("System.Int64"))                              '國內期“總群組序號
                .Columns.Add("部位狀態", type:=Type.GetType("System.Boolean"))                        '全商品庫存是否為0
                .Columns.Add("更新狀態", type:=Type.GetType("System.Boolean"))                        '實時庫存更新狀態
                ' Keying on 代碼 is what lets Rows.Find look up a contract directly in the update
                ' methods, and it also rejects a second row for the same code.
                .PrimaryKey = {dt_Acc_ListOP.Columns("代碼")}                                         '設定主索引鍵
            End With
            ' The schema is declared before ReadXml, so the saved rows load into typed columns,
            ' and a missing file just leaves the table empty.
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/" & TextXML_Acc_ListOP) Then dt_Acc_ListOP.ReadXml(Application.StartupPath & "/DB/" & TextXML_Acc_ListOP)                      '若檔案存在執行載入
            ' Only the bound view is sorted by 序號; the underlying Rows order is left as added.
            dt_Acc_ListOP.DefaultView.Sort = "序號 ASC"                                               '排序
            BindingSource_Account_OP.DataSource = dt_Acc_ListOP                                       '帳戶清單
            SetUpdateOPNoticyQty()
        Catch ex As Exception
            Log_Add("異常", "初始化OP帳戶清單元件，" & ex.Message, False, True)
        End Try
    End Sub

    'OP帳戶庫存資料表建立Demo
    Public Sub SetAcclistOP_Demo()
        ' Fills the table with sample rows for display; the loop runs for i = 0 through 10, giving
        ' 11 rows.
        dt_Acc_ListOP.Clear()
        Dim NewRedata As DataRow
        Dim i As Integer = 0
        Do
            NewRedata = dt_Acc_ListOP.NewRow
            Dim imageConverter As New ImageConverter
            NewRedata("商品") = "TX" + i.ToString
            NewRedata("代碼") = "TX11650J" + i.ToString
            NewRedata("均價") = "17122"
            NewRedata("訊號") = "2"
            ' Rows 0–4 get holding 2, which matches the signal of 2, so they show as correct; rows
            ' 5–10 get holding 0 against signal 2 and show as mismatched.
            NewRedata("庫存") = If(i < 5, 2, 0)
            NewRedata("更新時間") = Now.ToString("HH:mm:ss")
            NewRedata("部位狀態") = If(NewRedata("庫存") <> 0, True, False)
            NewRedata("狀態") = If(i < 5, True, False)
            NewRedata("更新狀態") = If(i < 5, True, False)
            NewRedata("狀態Img") = imageConverter.ConvertTo(If(NewRedata("狀態"), My.Resources.checkbox_circle_fill3_24px, My.Resources.close_circle_fill_24PX), GetType(System.Byte()))      '更新狀態顯示圖片
            NewRedata("補單Img") = imageConverter.ConvertTo(My.Resources.arrow_down_circle_fill_24px, GetType(System.Byte()))        '正向交易顯示圖片
            NewRedata("清倉Img") = imageConverter.ConvertTo(My.Resources.arrow_right_circle_fill_24px, GetType(System.Byte()))       '反向交易顯示圖片
            NewRedata("序號") = Now.ToString("yyyyMMddHHss")
            dt_Acc_ListOP.Rows.Add(NewRedata)
            i += 1
        Loop Until i > 10
        SetUpdateOPNoticyQty()
    End Sub

    ''' <summary>
    ''' Zeroes the holding of every row before a fresh position load; the status flags and images
    ''' are left as they were and are only recomputed by the next update, and any error is ignored.
    ''' </summary>
    Public Sub INI_AccOPQty()
        Try
            Dim DR As DataRow
            For Each DR In dt_Acc_ListOP.Rows
                DR("庫存") = 0
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Guard used by the update and sweep methods so they do nothing before CreateAccListOPTable
    ''' has built the table.
    ''' </summary>
    Private Function IsOptionPositionTableReady() As Boolean
        Return dt_Acc_ListOP IsNot Nothing
    End Function

    '更新選擇權策略對應帳號庫存
    Public Sub Update_Acc_OP_Qty(sSymbCode As String, sAvgPrice As Double, sQty As Short, bTrading As Boolean)
        If Not IsOptionPositionTableReady() Then Exit Sub
        Try
            Dim DR As DataRow = dt_Acc_ListOP.Rows.Find(sSymbCode)                                             '尋找商品索引鍵
            Dim IsNewRecode As Boolean = (DR Is Nothing)                                                       '初始化新記錄判斷
            ' A new contract starts at holding 0 and signal 0, so the addition below and the
            ' signal comparison both have numbers to work with.
            If IsNewRecode Then DR = dt_Acc_ListOP.NewRow() : DR("庫存") = 0 : DR("訊號") = 0                  '如果是新記錄就創建一行
            Dim imageConverter As New ImageConverter
            DR("代碼") = sSymbCode                                                                             '更新商品代號
            DR("均價") = sAvgPrice                                                                             '更新成交均價
            ' Example: holding 2 and a fill of sQty = -1 with bTrading gives 1; the same call
            ' without bTrading sets the holding to -1.
            DR("庫存") = If(bTrading, DR("庫存") + sQty, sQty)                                                 '更新庫存數
            DR("更新時間") = Now.ToString("HH:mm:ss")                                                          '更新更新時間
            DR("部位狀態") = If(DR("庫存") <> 0, True, False)                                                   '全商品庫存是否為0
            ' A row is correct only when the strategy signal equals the real holding, e.g. signal
            ' 2 with holding 2; this flag picks the image below and the log category.
            DR("狀態") = If(DR("訊號") = DR("庫存"), True, False)                                              '設定記錄狀態
            ' Marks the row as refreshed so the next SetDelNothingOPSymb keeps it.
            DR("更新狀態") = True                                                                              '實時庫存更新狀態
            DR("狀態Img") = imageConverter.ConvertTo(If(DR("狀態"), My.Resources.checkbox_circle_fill3_24px, My.Resources.close_circle_fill_24PX), GetType(System.Byte()))      '更新狀態顯示圖片
            DR("補單Img") = imageConverter.ConvertTo(My.Resources.arrow_down_circle_fill_24px, GetType(System.Byte()))   '正向交易顯示圖片
            DR("清倉Img") = imageConverter.ConvertTo(My.Resources.arrow_right_circle_fill_24px, GetType(System.Byte()))  '反向交易顯示圖片
            ' A new row is added only after every column is filled, so the grid never shows a
            ' half-built row.
            If IsNewRecode Then dt_Acc_ListOP.Rows.Add(DR)                                                     '當為新記錄時新增記錄
            If GetIseToroModele() Then CTFollowTrading.SeteToro(sSymbCode, DR("庫存"), "")                     'eToro庫存更新
            ' The whole table is saved after every update; CreateAccListOPTable reloads this file
            ' at startup.
            dt_Acc_ListOP.WriteXml(Application.StartupPath & "/DB/" & TextXML_Acc_ListOP)                     '寫入選擇權庫存資料表
            SetUpdateOPNoticyQty()                                                                             '更新選選擇權庫存數量
            ' A mismatch is logged under the error category, and the settings value decides
            ' whether that entry also raises a notice.
            Log_Add(If(DR("狀態"), "系統", "異常"), "【更新商品 : " & sSymbCode & "、訊號 : " & DR("訊號") & "、庫存 : " & DR("庫存") & "、均價 : " & sAvgPrice & "】" & If(DR("狀態"), "【部位正確】", "【部位異常】"), My.Settings.ShortCut_QtyErrorNotice, False)
        Catch ex As Exception
            Log_Add("異常", "更新帳戶選擇權商品庫存異常，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Processes one batch of signal rows, each giving a contract code, a fill price and a target
    ''' quantity, and then sweeps out contracts that are not refreshed.
    ''' </summary>
    Public Sub Update_Acc_New_OP_Signal(dt As DataTable)
        Try
            For Each DR As DataRow In dt.Rows
                Dim SymbCode As String = DR("商品代碼").ToString            '商品代碼
                Dim PriceStr As String = DR("成交價格").ToString            '成交價格
                Dim Qty As Integer = Convert.ToInt32(DR("訊號口數"))        '目標口數
                ' A blank price is replaced with 0 before the call converts the text to the Double
                ' parameter.
                PriceStr = If(PriceStr = "", 0, PriceStr)
                Update_Acc_OP_Qty_BySignal(SymbCode, PriceStr, Qty, False)
            Next
            ' The sweep must come after the whole batch, because only rows touched by this pass or
            ' since the last sweep carry the refreshed flag.
            SetDelNothingOPSymb()
        Catch ex As Exception

        End Try
    End Sub

    '透過信號更新選擇權策略對應帳號庫存
    Public Sub Update_Acc_OP_Qty_BySignal(sSymbCode As String, sAvgPrice As Double, vNew As Short, bTrading As Boolean)
        If Not IsOptionPositionTableReady() Then Exit Sub
        Try
            Dim DR As DataRow = dt_Acc_ListOP.Rows.Find(sSymbCode)                                             '尋找商品索引鍵
            Dim IsNewRecode As Boolean = (DR Is Nothing)                                                       '初始化新記錄判斷
            If IsNewRecode Then DR = dt_Acc_ListOP.NewRow()                                                    '如果是新記錄就創建一行
            Dim imageConverter As New ImageConverter
            ' The previous signal is read before it is overwritten; on a new row the column is
            ' still unset, so its text goes through GetNullChange.
            Dim VDiff As Double = GetNullChange(DR("訊號").ToString)                                           '原訊號口數
            ' Example: old signal 2 and new signal -1 give Qty = -3, an order three units toward
            ' the short side.
            Dim Qty As Short = vNew - VDiff
            DR("代碼") = sSymbCode                                                                             '更新商品代號
            DR("均價") = sAvgPrice                                                                             '更新成交均價
            DR("訊號") = vNew                                                                                  '更新信號
            DR("更新時間") = Now.ToString("HH:mm:ss")                                                          '更新更新時間
            DR("更新狀態") = True                                                                              '實時庫存更新狀態
            ' Holding is set to 0 only when the column is still blank, which happens on a newly
            ' created row; an existing holding is kept.
            If DR("庫存").ToString = "" Then DR("庫存") = 0                                                    '如果是首次創建賦予初值
            DR("部位狀態") = If(DR("庫存") <> 0, True, False)                                                   '全商品庫存是否為0
            DR("狀態") = If(DR("訊號") = DR("庫存"), True, False)                                              '設定記錄狀態
            DR("狀態Img") = imageConverter.ConvertTo(If(DR("狀態"), My.Resources.checkbox_circle_fill3_24px, My.Resources.close_circle_fill_24PX), GetType(System.Byte()))      '狀態顯示圖片
            ' The trade-button images are set only for new rows; existing rows keep the ones
            ' already stored.
            If IsNewRecode Then
                DR("補單Img") = imageConverter.ConvertTo(My.Resources.arrow_down_circle_fill_24px, GetType(System.Byte()))        '正向交易顯示圖片
                DR("清倉Img") = imageConverter.ConvertTo(My.Resources.arrow_right_circle_fill_24px, GetType(System.Byte()))       '反向交易顯示圖片
                dt_Acc_ListOP.Rows.Add(DR)                                                                                        '新增記錄
            End If
            ' With the copy-trading switch off no order is sent, and the XML save and badge update
            ' below still run.
            If Qty <> 0 AndAlso My.Settings.Switch_OPCopyTradingSwitch Then
                ' GetCloseStatus gets the old and new signal so the order can be marked as opening
                ' or closing.
                SetSendBorkerOrder_OP(sSymbCode, Qty, sAvgPrice, GetCloseStatus(VDiff, vNew))                  '來源 : 信號，後端下單
                ' The order description is put at the front of the shared Str buffer, written to
                ' the signal log, and then the buffer is cleared so the next message starts empty.
                Str.Insert(0, "【交易商品 : " & sSymbCode & "】【委託方式 : 範圍市價、" & GetentryOrderStatus(vNew, VDiff) & " : " & VDiff & " → " & vNew & "、觸發價格 : " & sAvgPrice & "】")  '記錄下單資訊
                Log_Add("訊號", Str.ToString, True, False)
                Str.Clear()
            End If
            dt_Acc_ListOP.WriteXml(Application.StartupPath & "/DB/" & TextXML_Acc_ListOP)                     '寫入選擇權庫存資料表
            SetUpdateOPNoticyQty()                                                                             '更新選選擇權庫存數量
        Catch ex As Exception
            Log_Add("異常", "更新帳戶選擇權商品庫存異常，" & ex.Message, False, True)
        End Try
    End Sub

    '過濾已結算OP部位
    Public Sub SetDelNothingOPSymb()
        ' Mark-and-sweep: rows whose refreshed flag is still False have not been updated since the
        ' previous sweep and are treated as settled.
        If Not IsOptionPositionTableReady() Then Exit Sub
        Dim DR_Set() As DataRow = dt_Acc_ListOP.Select("更新狀態='False'")                                        '建立有結構的變數
        For Each DR As DataRow In DR_Set
            ' Each settled contract is logged with its last signal, holding and price before it is
            ' deleted.
            Log_Add("系統", "選擇權商品已結算，【" & DR("代碼") & "、訊號 : " & DR("訊號") & "、庫存 : " & DR("庫存") & "、均價 : " & DR("均價") & "】", True, True)
            ' The follow-trading side is told to drop the contract too, so both lists stay in
            ' step.
            CTFollowTrading.SeteToroDel(DR("代碼"))
            ' Delete only marks the row, and the loop below skips rows in the Deleted state.
            DR.Delete()                                                                                           '刪除該項目
        Next
        For Each DR As DataRow In dt_Acc_ListOP.Rows
            ' Clearing the flag on every remaining row starts the next cycle: a row must be
            ' refreshed again before the next sweep or it will be removed.
            If DR.RowState <> DataRowState.Deleted Then DR("更新狀態") = False
        Next
        SetUpdateOPNoticyQty()                                                                                    '更新選選擇權庫存數量
    End Sub

    '更新選選擇權庫存數量
    Public Sub SetUpdateOPNoticyQty()
        ' Errors are skipped, so calling this before the table exists leaves the badge unchanged.
        On Error Resume Next
        ' The badge counts contracts whose holding is non-zero, not every row in the table.
        NotificationPaint_OPCount.Text = dt_Acc_ListOP.Select("部位狀態='True'").Count                            '庫存
        NotificationPaint_OPCount.Visible = If(NotificationPaint_OPCount.Text = 0, False, True)                   '顯示策略
    End Sub

    '刪除庫存為零的選擇權項目
    Public Sub SetDelOPNoQtyItem()
        ' In follow-trading mode only, removes contracts whose holding is zero, together with
        ' their report text file in the follow folder for "TX"; errors are skipped.
        On Error Resume Next
        If GetIseToroModele() Then
            Dim DR_Set() As DataRow = dt_Acc_ListOP.Select                                                        '建立有結構的變數
            For Each DR As DataRow In DR_Set
                If Val(DR("庫存").ToString) = 0 Then SetDelText(DR("代碼"), CTFollowTrading.GetFollowURL("TX")) : DR.Delete() '刪除該項目
            Next
        End If
    End Sub


    '刪除TXT文件
    Public Sub SetDelText(delName As String, delURL As String)
        Try
            ' The path is built by simple concatenation, so delURL must already end with a folder
            ' separator; a missing file is not treated as an error.
            If My.Computer.FileSystem.FileExists(delURL & delName & ".txt") Then Kill(delURL & delName & ".txt")           '刪除績效報告文件
        Catch ex As Exception
            Log_Add("異常", "刪除績效報告程序，" & ex.Message, False, True)
        End Try
    End Sub

    ' 定義合法的期權月份代碼
    Public Function GetIsOptionSymb(symb As String) As Boolean
        ' A symbol counts as an option when its first three characters are in this list; a shorter
        ' symbol such as "TX" is compared whole and does not match.
        Try
            Dim optionMonthCodes() As String = {"TX1", "TX2", "TXO", "TX4", "TX5"}
            Return optionMonthCodes.Contains(Microsoft.VisualBasic.Left(symb, 3))
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub DataGridView_Account_OP_RowStateChanged(sender As Object, e As DataGridViewRowStateChangedEventArgs) Handles DataGridView_Account_OP.RowStateChanged
        Try
            ' Index -1 is skipped because it is not a real grid row.
            If e.Row.Index < 0 Then Exit Sub
            With DataGridView_Account_OP
                ' Writes a 1-based running number into the first grid column each time a row
                ' changes state.
                .Rows(e.Row.Index).Cells(0).Value = e.Row.Index + 1
            End With
        Catch ex As Exception

        End Try
    End Sub

    '清倉補單
    Private Sub DataGridView_Account_OP_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_Account_OP.CellContentClick
        ' Handles the fill and flatten buttons in grid columns 9 and 10; the contract code is read
        ' from cell 2, the signal from cell 4 and the holding from cell 5.
        Try
            If e.RowIndex <> -1 Then
                Dim DV As DataGridViewRow = DataGridView_Account_OP.Rows(e.RowIndex)
                ' Maps a missing contract to case 1 so the error is logged and no action is
                ' started.
                Select Case If(dt_Acc_ListOP.Rows.Find(DV.Cells(2).Value) Is Nothing, 1, 0)
                    Case 1
                        Log_Add("異常", "選擇權清倉/補單事件，查無該商品資訊", True, True)
                    Case 0
                        Select Case e.ColumnIndex
                            Case 9
                                ' Column 9 fills the position: with signal 0 there is nothing to
                                ' fill, so a no-signal action is opened instead of a fill.
                                If DV.Cells(4).Value = 0 Then CTActionCenter.SetActionCenter("查無訊號", dt_Acc_ListOP.Rows.Find(DV.Cells(2).Value)) '帶入參數
                                If DV.Cells(4).Value <> 0 Then CTActionCenter.SetActionCenter("同步補單", dt_Acc_ListOP.Rows.Find(DV.Cells(2).Value)) '帶入參數
                            Case 10
                                ' Column 10 flattens the position: with holding 0 a no-holding
                                ' action is opened instead of a flatten.
                                If DV.Cells(5).Value = 0 Then CTActionCenter.SetActionCenter("查無庫存", dt_Acc_ListOP.Rows.Find(DV.Cells(2).Value)) '帶入參數
                                If DV.Cells(5).Value <> 0 Then CTActionCenter.SetActionCenter("同步清倉", dt_Acc_ListOP.Rows.Find(DV.Cells(2).Value)) '帶入參數
                        End Select
                End Select
                DV = Nothing
            End If
        Catch ex As Exception
            Log_Add("異常", "選擇權清倉/補單事件，" & ex.Message, False, True)
        End Try
    End Sub

    Private Sub Guna2Button1_Click(sender As Object, e As EventArgs) Handles Guna2Button1.Click
        ' Opens the community web page through the shell's explorer command.
        Call Shell("explorer https://community.example/join", vbMinimizedFocus)
    End Sub

    '選擇權下單倍數設定
    Private Sub ComboBox_OpMultiple_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_OpMultiple.SelectedIndexChanged
        Try
            ' The multiplier is saved and logged only after ShownStatus is set, so selection
            ' changes made before that are not recorded.
            If ShownStatus Then My.Settings.OpMultiple = ComboBox_OpMultiple.Text : Log_Add("系統", "選擇權下單倍數變更為 : 【" & ComboBox_OpMultiple.Text & "】倍", True, True)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "用戶行為資料庫"

    ''' <summary>
    ''' Sets up the telemetry client and derives ApId from the login UID, the applied mail and the
    ''' install path; the two report methods below pass ApId, so this setup must run first, and any
    ''' failure is ignored.
    ''' </summary>
    Public Sub APTelemetryini()
        Try
            CtApTelemetryClient.Initialize()
            CtApTelemetryClient.BaseUrl = "https://www.telemetry.example"
            CtApTelemetryClient.Product = "FenvoDex"
            CtApTelemetryClient.ClientVersion = NotificationPaint_Ver.Text
            CtApTelemetryClient.TelemetryToken = My.Settings.ApTelemetryToken
            ApId = CtApTelemetryClient.BuildApId(CTLogin.GetUIDforAPI, My.Settings.Apply_Mail, Application.StartupPath)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub BrokerActiveBackground(APbroker As String)
        Try
            ' Reports the active broker with the shared ApId; a reporting failure is swallowed so
            ' trading is not interrupted.
            CtApTelemetryClient.ReportBrokerActiveBackground(My.Settings.Apply_Mail, APbroker, ApId)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ReportOrderFillBackground(qty As Decimal, OrderNO As String, TradingStion As String, TradingMaker As String, Product As String)
        Try
            ' Sends one order fill record with the broker currently shown on the broker button;
            ' errors are ignored.
            CtApTelemetryClient.ReportOrderFillBackground(My.Settings.Apply_Mail, CircleBtn_Broker.Text, qty, OrderNO, ApId, TradingStion, TradingMaker, Product)
        Catch ex As Exception

        End Try
    End Sub


#End Region

    Private Sub CTTrading_Move(sender As Object, e As EventArgs) Handles Me.Move
        ' Keeps the overlay screen on top of this form as it moves, and does so only while the
        ' overlay is visible.
        If CTOpacityScreen.Visible = False Then Exit Sub
        If CTOpacityScreen.Location <> Me.Location Then CTOpacityScreen.Location = Me.Location
    End Sub

    Private Sub Guna2ImageButton27_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton27.Click
        ' Builds the interface help text, which covers the account, connection, position and
        ' strategy panels, for the help dialog.
        Dim messageText As String =
    "📌 **FenvoDex 介面功能說明**" & vbCrLf & vbCrLf &
    "🔹 **右上 ↗️ 帳戶資訊**" & vbCrLf &
    "1️ **下單帳戶**：" & vbCrLf &
    "   ▪ 一台下單機僅支援一個下單帳戶。" & vbCrLf &
    "   ▪ 可透過下拉選單切換帳戶，系統會自動記錄最後登入帳戶，以便下次快速套用。" & vbCrLf & vbCrLf &
    "2️ **劵商狀態**：" & vbCrLf &
    "   ▪ 顯示與券商 API 的連線狀態。" & vbCrLf &
    "   ▪ 系統具備斷線重連機制，但若遇券商 API 主機維修、網路異常等情況，將無法成功連線。" & vbCrLf & vbCrLf &
    "3️ **訊號狀態**：" & vbCrLf &
    "   ▪ 監控 TradingView 訊號連線狀態。" & vbCrLf &
    "   ▪ 若 TradingView 伺服器斷線或網路異常，系統將自動嘗試重連，但可能影響訊號接收。" & vbCrLf & vbCrLf &
    "4️ **憑證狀態**：" & vbCrLf &
    "   ▪ 部分券商需不支援此功能。" & vbCrLf & vbCrLf &
    "🔹 **右下 ↘️ 權益數資訊**" & vbCrLf &
    "1️ **台外幣權益數 & 未平倉損益**：" & vbCrLf &
    "   ▪ 顯示帳戶內的台外幣餘額與當前未平倉損益。" & vbCrLf &
    "   ▪ 以上為延遲數據，非即時回報。" & vbCrLf & vbCrLf &
    "🔹 **左上 ↖️ 庫存資訊**" & vbCrLf &
    "1️ **圖表**： ▪ 以視覺化方式顯示策略訊號口數與真實庫存數量，便於監控持倉狀況。" & vbCrLf & vbCrLf &
    "2️ **庫存**：" & vbCrLf &
    "   ▪ 依商品代碼顯示策略總部位與帳戶實際持倉。" & vbCrLf &
    "   ▪ 若兩者不一致，可透過【補單功能】手動補齊部位，或使用【清倉功能】提前平倉。" & vbCrLf & vbCrLf &
    "3️ **委託**： ▪ 顯示券商 API 回報的委託資訊，包含 FenvoDex 下單與其他平台交易的回報。" & vbCrLf & vbCrLf &
    "4️ **更新庫存**： ▪ 透過券商 API 重新拉取最新帳戶資訊，確保系統內資料與券商同步。" & vbCrLf & vbCrLf &
    "5️ **檢視異常**： ▪ 快速篩選異常部位或不一致的商品，方便快速排查問題。" & vbCrLf & vbCrLf &
    "🔹 **左下 ↙️ 策略資訊**" & vbCrLf &
    "1️ **清單圖示**：" & vbCrLf &
    "   ▪ 顯示當前群組內的策略列表，可快速檢視策略與下單參數設定。" & vbCrLf & vbCrLf &
    "2️ **設定圖示**：" & vbCrLf &
    "   ▪ 可設定下單商品、口數、換倉資訊，支援：看大做小（如 TXF 下單 MXF），或 看 A 做 B。" & vbCrLf & vbCrLf &
    "3️ **刪除圖示**：" & vbCrLf &
    "   ▪ 移除不再使用的策略群組。" & vbCrLf & vbCrLf &
    "4️ **右鍵功能**：" & vbCrLf &
    "   ▪ 支援批量刪除，快速清理無效策略。" & vbCrLf & vbCrLf &
    "5️ **商品下拉選單**：" & vbCrLf &
    "   ▪ 內建快篩功能，可快速定位指定商品，方便設定。" & vbCrLf
        ' Shows the assembled help text in the shared message dialog.
        SetMessageDialog("説明", messageText)
    End Sub

    Private Sub Guna2ImageButton23_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton23.Click
        ' Builds the help text explaining open-position, daily and cumulative profit and loss.
        Dim messageText As String =
    "📌 當日損益、庫存損益與累計損益" & vbCrLf & vbCrLf &
    "🔹 **庫存損益**：" & vbCrLf &
    "  ▪ 指未平倉部位的浮動盈虧，會隨市場價格變動，但尚未實際結算。" & vbCrLf & vbCrLf &
    "🔹 **當日損益**：" & vbCrLf &
    "  ▪ 計算方式 = 今日餘額 - 昨日餘額。" & vbCrLf &
    "  ▪ 表示當天已平倉交易的實際盈虧。" & vbCrLf &
    "  ▪ 同時包含未平倉損益，並在每天跨日統計。" & vbCrLf & vbCrLf &
    "🔹 **累計損益**：" & vbCrLf &
    "  ▪ 指數據區間內所有當日損益的累加。" & vbCrLf &
    "  ▪ 可用來觀察長期交易績效，評估整體交易表現。"

        ' Shows the profit-and-loss explanation in the same message dialog.
        SetMessageDialog("説明", messageText)
    End Sub
End Class

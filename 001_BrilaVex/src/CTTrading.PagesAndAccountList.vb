' Handles the trading form's logout, tab navigation, signal-list column layout and account-list
' bookkeeping. dt_Acc_List is the shared state: it is built from its XML file, reset and
' re-queried here, written back to disk after each account update, and used to seed
' dt_OrderQtyStatus and to pick rows for correction orders. Navigation handlers switch tabs by the
' clicked button's Name and then refresh scroll bars and the search combo. Account updates reset
' averages and quantities first, then call Restart_Acc_Qty and start a notice timer, so quantities
' are rebuilt after the reset.
Imports BrilaVex.Hub
Imports HZH_Controls.Forms
Imports HZH_Controls
Imports MaterialSkin
Imports MaterialSkin.Controls
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports LiveCharts
Imports LiveCharts.Wpf
Imports BrilaVex.MasterFutTradeClass
Imports System.Windows.Controls
Imports System.Data.Common
Imports LiveCharts.Wpf.Charts.Base


Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Logs out by stopping bridge receiving and the disconnect timer, switching trading off and
    ''' hiding this form, then shows CTLogin at the same screen position. Opacity is set to 0 before
    ''' Hide.
    ''' </summary>
    Public Sub SetExit()
        ' The screen-state update is skipped when _sync has not been created.
        If Not _sync Is Nothing Then _sync.UpdateApScreenState("login")
        StopBridgeReceiving()
        Timer_Disconnect.Stop()
        SetReturn_Str("下單機離線Adviser")
        SetTradingSwitch(False, "系統登出")
        SetSelSwitch(True)
        SetExitStr = "系統登出"
        Me.Opacity = 0
        Me.Hide()
        With CTLogin
            .Opacity = 1
            .Left = Me.Left
            .Top = Me.Top
            .Show()
            .SetCloseAPI()
            .SetDelFROM(My.Settings.Broker_Name)
            ' Setting TopMost to True and then back to False brings the login form to the front
            ' without leaving it pinned above other windows.
            .TopMost = True
            .TopMost = False
        End With
        NotifyIcon1.Visible = False
        CTTradingModule2.SetFFProduClear()
        TradingStatus()
    End Sub
    Private Sub Btn_Broker_Connect_Click(sender As Object, e As EventArgs) Handles Btn_Strategy_Connect.Click, Btn_Broker_Connect.Click, Btn_Broker_Cast.Click
        Dim Btn As Guna.UI2.WinForms.Guna2Button = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
        ' Flips the clicked button's Checked state on each click, so the three buttons act as
        ' independent toggles.
        Btn.Checked = If(Btn.Checked = True, False, True)
    End Sub
    ''' <summary>
    ''' Sends one 補單 order for each account row that is out of sync. It does nothing when the
    ''' auto-sync setting is off, or when msg equals the auto-restore message.
    ''' </summary>
    Sub CorrectionSyncOrder(msg As String)
        If Not My.Settings.ShortCut_AutoSync Then Exit Sub
        If msg = "登入後自動恢復上次關閉前交易狀態(重新建立連線機制不)。" Then Exit Sub
        Log_Add("訊號", "開啟交易後執行校正部位功能，當API庫存部位不一致時自動校正補單(僅執行一次初始部位校正)", True, False)
        Dim DRs_ As DataRow() = dt_Acc_List.Select() 'All Method is Update DB And UI Table
        For i As Integer = 0 To DRs_.Count - 1
            ' Rows whose 狀態 is True are skipped.
            If CBool(DRs_(i)("狀態")) Then Continue For
            ' Symbols that CheckSimulationStatus reports as simulated get no correction order.
            If CheckSimulationStatus(DRs_(i)("代碼")) Then Continue For
            ' For example, 訊號 3 and 庫存 1 give oQty 2, while 訊號 0 and 庫存 2 give -2. Here oQty is
            ' only written to the log; the whole row is passed to SetSendBorkerOrder.
            Dim oQty As Int16 = Int(DRs_(i)("訊號")) - Int(DRs_(i)("庫存")) 'oQty>0: UpdateOrder  Or  oQty<0 :ClsoeOrder
            Log_Add("訊號", "【校正補單】【交易商品 : " & DRs_(i)("代碼") & " " & " 訊號 : " & DRs_(i)("訊號") & " " & " 庫存 : " & DRs_(i)("庫存") & " " & " 校正補單 : " & oQty & "】", True, False)
            SetSendBorkerOrder("補單", DRs_(i))
        Next
    End Sub
    ''' <summary>
    ''' Shared handler for the main navigation buttons. The case is chosen by the button's Name, so
    ''' renaming a button silently drops it out of the Select Case.
    ''' </summary>
    Private Sub Btn_HomePage_Click(sender As Object, e As EventArgs) Handles Btn_Version.Click, Btn_SetupPage.Click, Btn_LogPage.Click, Btn_HomePage.Click, Btn_StrategyPage.Click, Btn_ProfitReport.Click, Btn_ImportantNotice.Click
        Dim Btn As Guna.UI2.WinForms.Guna2Button = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
        Cmb_Search.Hide()
        ' Resets the search filter to index 0 before switching. The log page then overrides it
        ' with index 2.
        Cmb_Search.SelectedIndex = 0
        TB_SerachStrategy.Text = ""
        Btn_Version.Checked = False
        Select Case Btn.Name
            Case "Btn_HomePage", "Btn_SignalSetup1_Back"
                TabControl_Home.SelectTab("首頁")
            Case "Btn_StrategyPage"
                SetAddpage(False)
            Case "Btn_LogPage"
                TabControl_Home.SelectTab("日誌")
                Cmb_Search.SelectedIndex = 2
            Case "Btn_SetupPage"
                TabControl_Home.SelectTab("設定")
            Case "Btn_Version"
                TabControl_Home.SelectTab("版本")
                Btn_Version.Checked = True
                Btn_SetupPage.Checked = False
                Btn_LogPage.Checked = False
                Btn_HomePage.Checked = False
            Case "Btn_AccProfitPage", "Btn_ProfitReport"
                Update_AccChart2()
                TabControl_Home.SelectTab("淨值")
            Case "Btn_ImportantNotice"
                CTActionCenter.SetActionCenter("免責聲明", "", "")
        End Select
        ' The search combo stays hidden while the tab changes. It is shown again afterwards, and
        ' the log view is filtered by the item now selected.
        RequestScrollBarRefresh()
        Cmb_Search.Show()
        SetLogShowItem(GetCurrentSelectLogItem())
    End Sub
    ''' <summary>
    ''' Switches the account sub-tabs and moves the Dot_Account marker under whichever button was
    ''' clicked.
    ''' </summary>
    Private Sub Btn_Account_Chart_Click(sender As Object, e As EventArgs) Handles Btn_Account_API.Click, Btn_Account_Chart.Click, Btn_Account_List.Click, Btn_Account_OP.Click
        Dot_Account.Hide()
        Dim Btn As Guna.UI2.WinForms.Guna2Button = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
        Select Case Btn.Name
            Case "Btn_Account_Chart"
                TabControl_Accont.SelectTab("帳戶圖表")
            Case "Btn_Account_List"
                TabControl_Accont.SelectTab("帳戶明細")
            Case "Btn_Account_API"
                TabControl_Accont.SelectTab("帳戶委託")
                ' After the order tab is opened, SetSelectLast_ROD_Table is called.
                SetSelectLast_ROD_Table()
            Case "Btn_Account_OP"
                TabControl_Accont.SelectTab("帳戶選擇權")
            Case "Btn_Signal_Chart"
                TabControl_Signal.SelectTab("訊號圖示")
            Case "Btn_Signal_List"
                TabControl_Signal.SelectTab("訊號明細")
        End Select
        RequestScrollBarRefresh()
        ' The marker's position is derived from the clicked button's Left, so it follows the
        ' button if the layout moves.
        Dot_Account.Left = Btn.Left + 48
        Dot_Account.Show()
    End Sub

    Private Sub Btn_Signal_Chart_Click(sender As Object, e As EventArgs) Handles Btn_Signal_List.Click, Btn_Signal_Chart.Click
        Dot_Signal.Hide()
        Dim Btn As Guna.UI2.WinForms.Guna2Button = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
        Select Case Btn.Name
            Case "Btn_Signal_Chart"
                SetSignalListStyle(True)
            Case "Btn_Signal_List"
                SetSignalListStyle(False)
        End Select
        Dot_Signal.Left = Btn.Left + 33
        Dot_Signal.Show()
    End Sub
    ''' <summary>
    ''' When state is True, the four rollover columns are shown and the four sizing columns hidden;
    ''' when False, the reverse. Any exception is swallowed, so the columns after a failing lookup
    ''' keep their previous visibility.
    ''' </summary>
    Sub SetSignalListStyle(state As Boolean)
        Try
            DataGridView_Group_Signal.Columns("換倉日期顯示").Visible = state
            DataGridView_Group_Signal.Columns("換倉時間").Visible = state
            DataGridView_Group_Signal.Columns("次月合約").Visible = state
            DataGridView_Group_Signal.Columns("次月代碼").Visible = state

            DataGridView_Group_Signal.Columns("部位").Visible = Not state
            DataGridView_Group_Signal.Columns("倍數").Visible = Not state
            DataGridView_Group_Signal.Columns("比例").Visible = Not state
            DataGridView_Group_Signal.Columns("上限").Visible = Not state
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Opens the strategy tab. When TabControl_SignalSetup is on index 2,
    ''' SetSignalSetupINI(goHonepage) runs first. It then restarts Timer_LiteAddSignal.
    ''' </summary>
    Sub SetAddpage(goHonepage As Boolean)
        If TabControl_SignalSetup.SelectedIndex = 2 Then SetSignalSetupINI(goHonepage)
        TabControl_Home.SelectTab("策略")
        SetSignalSetupUsdStatus()
        RequestScrollBarRefresh()
        Cmb_Search.Hide()
        Cmb_Search.SelectedIndex = 0
        Cmb_Search.Show()
        Timer_LiteAddSignal.Start()
    End Sub

    ''' <summary>
    ''' The timer stops itself on the first tick, so it works as a one-shot delay after SetAddpage.
    ''' SetStrategy_ReStart runs only when a signal path is set and dt_SignalSetup has no rows.
    ''' </summary>
    Private Sub Timer_LiteAddSignal_Tick(sender As Object, e As EventArgs) Handles Timer_LiteAddSignal.Tick
        Timer_LiteAddSignal.Stop()
        If TB_SignalPath.Text = "" Then Exit Sub
        Dim oDRs_Len As Integer = dt_SignalSetup.Select().Count
        If oDRs_Len = 0 Then
            SetStrategy_ReStart()
        End If
    End Sub
    ''' <summary>
    ''' Sets each signal-setup row's 已使用 image to toggle_On when dt_Strategy has at least one row
    ''' with the same 策略, and to toggle_Off when the count is 0.
    ''' </summary>
    Public Sub SetSignalSetupUsdStatus()
        Dim DRs_ As DataRow() = dt_SignalSetup.Select() 'All Method is Update DB And UI Table
        For i As Integer = 0 To DRs_.Count - 1
            Dim CheckTNum As Double = GetNullChange(dt_Strategy.Compute("Count(策略)", "策略='" & DRs_(i)("策略") & "'").ToString)
            DRs_(i)("已使用") = New ImageConverter().ConvertTo(If(CheckTNum = 0, My.Resources.toggle_Off, My.Resources.toggle_On), Type.GetType("System.Byte[]"))
        Next
    End Sub
#Region "更新帳報表"

    ''' <summary>
    ''' Rebuilds dt_OrderQtyStatus with one row per account symbol, copying 狀態 and 更新時間 and setting
    ''' 執行確認 to False. Because 代碼 is the primary key, each symbol appears once.
    ''' </summary>
    Sub CreateOrderQtyStatusTable()
        Try
            dt_OrderQtyStatus = New DataTable("OrderQtyStatus")
            With dt_OrderQtyStatus
                .Columns.Add("代碼", Type.GetType("System.String"))
                .Columns.Add("部位狀態", Type.GetType("System.Boolean"))
                .Columns.Add("時間戳記", Type.GetType("System.DateTime"))
                .Columns.Add("執行確認", Type.GetType("System.Boolean"))
                .PrimaryKey = New DataColumn() {.Columns("代碼")}
            End With

            Dim DRs_ As DataRow() = dt_Acc_List.Select() 'All Method is Update DB And UI Table
            For i As Integer = 0 To DRs_.Count - 1
                Dim dr As DataRow = dt_OrderQtyStatus.NewRow()
                dr("代碼") = DRs_(i)("代碼")
                dr("部位狀態") = DRs_(i)("狀態")
                dr("時間戳記") = DRs_(i)("更新時間")
                dr("執行確認") = False
                dt_OrderQtyStatus.Rows.Add(dr)
            Next

        Catch ex As Exception
            Log_Add("異常", "初始化部位異常數據更新元件，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Creates an empty order-report table keyed by 委託書號. Adding a second row with the same order
    ''' number raises a constraint error.
    ''' </summary>
    Sub CreateOrderSendStatusTable()
        Try
            dt_OrderSendStatus = New DataTable("OrderQtySendStatus")
            With dt_OrderSendStatus
                .Columns.Add("代碼", Type.GetType("System.String"))
                .Columns.Add("委託方式", Type.GetType("System.String"))
                .Columns.Add("委託書號", Type.GetType("System.String"))
                .Columns.Add("時間戳記", Type.GetType("System.DateTime"))
                .PrimaryKey = New DataColumn() {.Columns("委託書號")}
            End With
        Catch ex As Exception
            Log_Add("異常", "初始化成交回報數據更新元件，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' A manual refresh runs the account update and shows the progress indicator. Timer_UpdateAcc
    ''' hides the indicator again on its first tick.
    ''' </summary>
    Private Sub Btn_Update_Acc_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel65.Click, Btn_Update_Acc.Click
        SetUpdateAccFun("手動更新帳戶資訊")
        SetUpdateProgress(True)
    End Sub
    Sub SetUpdateProgress(status As Boolean)
        With WinProgress_UpdateAcc
            .Visible = status
            .AutoStart = status
        End With
        If status Then Timer_UpdateAcc.Start()
    End Sub
    Private Sub Timer_UpdateAcc_Tick(sender As Object, e As EventArgs) Handles Timer_UpdateAcc.Tick
        Timer_UpdateAcc.Stop()
        SetUpdateProgress(False)
    End Sub
    ''' <summary>
    ''' Resets every account row, calls Restart_Acc_Qty(True), starts Timer_OrderNotSyncToNotice,
    ''' and then saves dt_Acc_List and dt_Group_Signal to their XML files under StartupPath/DB. When
    ''' status is empty, nothing is logged.
    ''' </summary>
    Public Sub SetUpdateAccFun(status As String)
        Dim oSkipLog As Boolean = If(CircleBtn_Broker.Text = "康和" And status = "【尚未收到成交回報或部分成交，執行更新庫存確認】", True, False)
        If status <> "" Then Log_Add("系統", status, False, False)
        SetAccListINI()
        Restart_Acc_Qty(True)
        Timer_OrderNotSyncToNotice.Start()

        dt_Acc_List.WriteXml(Application.StartupPath & "/DB/" & TextXML_Acc_List)
        dt_Group_Signal.WriteXml(Application.StartupPath & "/DB/" & TextXML_Group_Signal)
    End Sub

    ''' <summary>
    ''' Same reset-and-save sequence as SetUpdateAccFun, but it writes no log, passes False to
    ''' Restart_Acc_Qty and starts Timer_OrderNotSyncToNotice2.
    ''' </summary>
    Public Sub SetUpdateAccFun2()
        SetAccListINI()
        Restart_Acc_Qty(False)
        Timer_OrderNotSyncToNotice2.Start()
        dt_Acc_List.WriteXml(Application.StartupPath & "/DB/" & TextXML_Acc_List)
        dt_Group_Signal.WriteXml(Application.StartupPath & "/DB/" & TextXML_Group_Signal)
    End Sub
    ''' <summary>
    ''' Sets 均價 and 庫存 to 0 and stamps 更新時間. It then recomputes 狀態 and refreshes each row's object
    ''' and the account chart.
    ''' </summary>
    Public Sub SetAccListINI()
        Dim DRs_ As DataRow() = dt_Acc_List.Select() 'All Method is Update DB And UI Table
        For i As Integer = 0 To DRs_.Count - 1
            DRs_(i)("均價") = 0
            DRs_(i)("庫存") = 0
            DRs_(i)("更新時間") = Now.ToString("HH:mm:ss")
            ' 狀態 compares the just-zeroed 庫存 with 訊號, so after this step a row is True only when
            ' its 訊號 is 0. For example, 訊號 2 gives False.
            DRs_(i)("狀態") = DRs_(i)("庫存") = DRs_(i)("訊號")
            Update_Acc_Object(DRs_(i))
        Next
        Update_Acc_Chart()
    End Sub
    ''' <summary>
    ''' Same zeroing as SetAccListINI, but it leaves 狀態 unchanged and does not redraw the account
    ''' chart.
    ''' </summary>
    Public Sub SetAccListINI_OnlyF()
        Dim DRs_ As DataRow() = dt_Acc_List.Select() 'All Method is Update DB And UI Table
        For i As Integer = 0 To DRs_.Count - 1
            DRs_(i)("均價") = 0
            DRs_(i)("庫存") = 0
            DRs_(i)("更新時間") = Now.ToString("HH:mm:ss")
            Update_Acc_Object(DRs_(i))
        Next
    End Sub
    ''' <summary>
    ''' Sums column ItemName over rows whose 代碼 matches symb, passing the result through
    ''' GetNullChange. Any exception, such as an unknown column name, leaves the result at 0. The
    ''' symbol and column name are concatenated directly into the expression text.
    ''' </summary>
    Public Function GetAccQty(symb As String, ItemName As String) As Decimal
        GetAccQty = 0
        Try
            GetAccQty = GetNullChange(dt_Acc_List.Compute("Sum(" & ItemName & ")", "代碼='" & symb & "'").ToString())
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Like GetAccQty, but reads dt_Group_Signal and counts only rows whose 模擬Check is 'True'.
    ''' </summary>
    Public Function GetSignalsimulationQty(symb As String, ItemName As String) As Decimal
        GetSignalsimulationQty = 0
        Try
            GetSignalsimulationQty = GetNullChange(dt_Group_Signal.Compute("Sum(" & ItemName & ")", "代碼='" & symb & "' and 模擬Check='True'").ToString())
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Defines the account schema with 代碼 as the primary key and loads saved rows from the XML file
    ''' if it exists. It then builds the on-screen objects and the chart from those rows. Any
    ''' failure is logged, not thrown.
    ''' </summary>
    Sub CreateAccListTable()
        Try
            dt_Acc_List = New DataTable("AccList")

            With dt_Acc_List
                .Columns.Add("市場", GetType(String))
                .Columns.Add("交易所", Type.GetType("System.String"))
                .Columns.Add("商品", Type.GetType("System.String"))
                .Columns.Add("合約月份", GetType(String))
                .Columns.Add("代碼", Type.GetType("System.String"))
                .Columns.Add("均價", Type.GetType("System.String"))
                .Columns.Add("訊號", Type.GetType("System.Int32"))
                .Columns.Add("庫存", Type.GetType("System.Int32"))
                .Columns.Add("更新時間", Type.GetType("System.String"))
                .Columns.Add("狀態", Type.GetType("System.Boolean"))
                .Columns.Add("狀態Img", Type.GetType("System.Byte[]"))
                .Columns.Add("補單Img", Type.GetType("System.Byte[]"))
                .Columns.Add("清倉Img", Type.GetType("System.Byte[]"))
                .Columns.Add("序號", Type.GetType("System.Int64"))
                .PrimaryKey = New DataColumn() {.Columns("代碼")}
            End With
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/" & TextXML_Acc_List) Then
                dt_Acc_List.ReadXml(Application.StartupPath & "/DB/" & TextXML_Acc_List)
            End If

            INI_AccList_Object()
            Update_Acc_Chart()
        Catch ex As Exception
            Log_Add("異常", "初始化帳戶清單元件，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the first row whose 商品 equals symb has 市場 "TF". When no row matches,
    ''' indexing element 0 throws, and the catch returns False.
    ''' </summary>
    Function GetIsTFsymb(symb As String) As Boolean
        GetIsTFsymb = False
        Try
            GetIsTFsymb = dt_Acc_List.Select(String.Format("商品='{0}'", symb))(0)("市場") = "TF"
        Catch ex As Exception
            GetIsTFsymb = False
        End Try
    End Function
    ''' <summary>
    ''' Adds sample rows whose 代碼 values run from TXFH0 to TXFH10. Calling it a second time hits the
    ''' 代碼 primary key and raises a duplicate-key error.
    ''' </summary>
    Sub SetAcclist_Demo()
        ' The upper bound is inclusive, so this adds 11 rows.
        For i As Integer = 0 To 10
            Dim dr As DataRow = dt_Acc_List.NewRow
            Dim mi As ImageConverter = New ImageConverter
            dr("商品") = "TXF" & i
            dr("交易所") = "TXFH" & i
            dr("代碼") = "TXFH" & i
            dr("均價") = "17122"
            dr("訊號") = "2"
            dr("庫存") = "2"
            dr("更新時間") = Now.ToString("HH:mm:ss")
            dr("狀態") = True
            dr("狀態Img") = mi.ConvertTo(My.Resources.information_line, Type.GetType("System.Byte[]"))
            dr("補單Img") = mi.ConvertTo(My.Resources.information_line, Type.GetType("System.Byte[]"))
            dr("清倉Img") = mi.ConvertTo(My.Resources.information_line, Type.GetType("System.Byte[]"))
            dt_Acc_List.Rows.Add(dr)
        Next
    End Sub

    Sub INI_AccList_Object()
        Try
            ' Sorting by 序號 creates the objects in the order the rows were added. Each object gets
            ' the stored 訊號, while its quantity argument is always "0".
            Dim oDRs As DataRow() = dt_Acc_List.Select("", "序號 ASC")
            For i As Integer = 0 To oDRs.Count - 1
                Create_Acc_Object(oDRs(i)("商品"), oDRs(i)("代碼"), oDRs(i)("均價"), oDRs(i)("訊號"), CStr(0), oDRs(i)("更新時間"), oDRs(i)("狀態"))
            Next
        Catch ex As Exception
            Log_Add("異常", "初始化帳戶清單物件，" & ex.Message, False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Adds an account row for the current or next-month contract, depending on createNextMonth. A
    ''' symbol already present, found by primary key, is skipped, so repeated calls are harmless.
    ''' </summary>
    Sub Add_Acc_List(sDR As DataRow, createNextMonth As Boolean)
        Try
            Dim oSymb As Object = If(createNextMonth, sDR("次月代碼"), sDR("代碼"))
            Dim oMon As Object = If(createNextMonth, sDR("次月合約"), sDR("合約月份"))
            Dim CheckExi_ = (dt_Acc_List.Rows.Find(oSymb) Is Nothing) = True
            If CheckExi_ Then
                Dim dr As DataRow = dt_Acc_List.NewRow
                Dim mi As ImageConverter = New ImageConverter
                With dr
                    .Item("市場") = sDR("市場")
                    .Item("商品") = sDR("商品")
                    .Item("交易所") = sDR("交易所")
                    .Item("合約月份") = oMon
                    .Item("代碼") = oSymb
                    .Item("均價") = "0"
                    ' The signal quantity is looked up by the source row's 代碼, whatever value
                    ' createNextMonth has.
                    .Item("訊號") = GetAccsignalQty(sDR("代碼"))
                    .Item("庫存") = "0"
                    .Item("更新時間") = Now.ToString("HH:mm:ss")
                    .Item("狀態") = True
                    .Item("狀態Img") = mi.ConvertTo(My.Resources.information_line, GetType(Byte()))
                    .Item("補單Img") = mi.ConvertTo(My.Resources.information_line, GetType(Byte()))
                    .Item("清倉Img") = mi.ConvertTo(My.Resources.information_line, GetType(Byte()))
                    ' The format has year, month, day, hour, minute and second, so the 序號 order
                    ' follows the time the row was added.
                    .Item("序號") = Now.ToString("yyyyMMddHHmmss")
                End With
                dt_Acc_List.Rows.Add(dr)
                ' The row is added to the table before its object is created, so later lookups by
                ' 代碼 find it.
                Create_Acc_Object(dr)
            End If
        Catch ex As Exception
            Log_Add("異常", $"新增帳戶列表項目失敗: {ex.Message}", False, True)
        End Try
    End Sub

#End Region

End Class

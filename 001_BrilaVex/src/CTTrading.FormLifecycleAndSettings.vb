' Runs the main trading form from startup to shutdown and keeps its window title, tray icon and
' scroll bars up to date. Load checks the settings first and stops the program if user.config is
' unreadable. It then builds the in-memory tables, copies settings into the controls, hides the
' form and opens the login window. Shown starts the timers, the scroll helpers and the strategy
' reader, and sets ShownStatus. FormClosing writes the tables to XML under DB and Log only when
' ShownStatus is True. Scroll helpers are created once and registered with ScrollLifecycle, which
' every resize handler then asks for a refresh.
Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.Remoting.Messaging
Imports System.Threading
Imports Guna.UI2.WinForms
Imports LiveCharts
Imports LiveCharts.Wpf
Imports MasterFutTradeCS
Imports MasterFutTradeCS.DQuote
Imports MasterFutTradeCS.FutQuote
Imports Newtonsoft.Json
Imports System.Net.Sockets
Imports Guna.UI2.WinForms.Enums


Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' On Error Resume Next lets a failure in one step move on to the next, so a failing WriteXml
    ''' still lets the tray icon be disposed and the strategy reader be closed.
    ''' </summary>
    Private Sub CTTrading_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next

        ' Bridge receiving is stopped before any table below is written.
        StopBridgeReceiving()
        ' ShownStatus is set partway through the Shown handler. A close before that point writes
        ' no tables and no settings, and leaves the existing files on disk as they are.
        If ShownStatus = True Then
            ' 還原備份後不寫回帳戶、群組、委託與策略，下次啟動讀取還原的檔案
            If Not ReBackupDone Then
                ' Each path is StartupPath plus "/DB/" plus the file-name constant, and the
                ' order-number file uses the literal "UserOrderNO" with no extension.
                dt_Acc_List.WriteXml(Application.StartupPath & "/DB/" & TextXML_Acc_List)
                dt_Group_Signal.WriteXml(Application.StartupPath & "/DB/" & TextXML_Group_Signal)
                dt_OrderNo.WriteXml(Application.StartupPath & "/DB/" & "UserOrderNO")
                dt_Strategy.WriteXml(Application.StartupPath & "/DB/" & TextXML_Strategy)
            End If
            ' The message and notice logs go under "/Log/" and are written even after a backup
            ' restore, because they sit outside the ReBackupDone check.
            dt_Messages.WriteXml(Application.StartupPath & "/Log/" & TextXML_Messages)
            dt_MessagesNotice.WriteXml(Application.StartupPath & "/Log/" & TextXML_MessagesNotice)
            ' When _accReportKeepMainFileOnClose is True, the main account-report file is not
            ' written at all, and only a backup log line records that choice.
            If Not _accReportKeepMainFileOnClose Then
                dt_AccReport.WriteXml(Application.StartupPath & "/DB/" & TextXML_AccRepoort)
            Else
                WriteLogBackup("淨值檔：主檔讀取失敗且原檔無法另存，關閉時不寫主檔")
            End If
            ' Log_Save runs before INI_Save, and INI_Save copies the current control values into
            ' My.Settings.
            Log_Save()
            INI_Save()
        End If
        ' The icon is hidden before it is disposed so it is removed from the notification area.
        NotifyIcon1.Visible = False
        NotifyIcon1.Dispose()

        '關閉背景讀信號
        ClosingStrategyReader()
    End Sub
    Private Sub CTTrading_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub
    ''' <summary>
    ''' Order matters here. CreateLogTable comes before SafeLoadSettings because that method calls
    ''' Log_Add, and the tables are all built before INI_Setup fills the controls from My.Settings.
    ''' When SafeLoadSettings returns False, End stops the whole process and nothing after it runs.
    ''' </summary>
    Private Sub CTTrading_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' 防止表單在初始化完成前被看到
        Me.BeginInvoke(
            DirectCast(Sub()
                           ' BeginInvoke queues the Hide until the current message is done, so it
                           ' takes effect after the form would normally become visible, and the
                           ' form stays hidden while CTLogin is shown.
                           Me.Hide()
                       End Sub, MethodInvoker))

        ' 初始化 MobileBinder Timer Timer_MobileRemoval
        InitializeMobileBindingManagerUi()

        '建立LogTable
        CreateLogTable()

        '建立CTNotify資料表
        CTNotify.SetNotifyTable()

        '建立NoticeTable
        CreateNoticeTable()

        '優先讀取設定檔，再開啟連線
        If Not SafeLoadSettings() Then
            End
        End If

        '建立AccReportTable
        CreateAccReportTable()

        '建立系統設定檔訊息
        CreateSystemConfig()

        '設定TradingView
        SetTradingViewFunINI2()

        'sso 登入下單帳號
        CreatbrokerAcc()

        '系統擴充功能
        SetSkinManager()

        '抓下單設定檔
        GetXML()

        '抓下單API物件
        GetAPObject()

        'Get新版本
        GetUpdateVer()

        '建立AccList表
        CreateAccListTable()
        CreateAccMoneyTable()

        '建立Group_Signal表_New
        CreateSignalTable_New()

        '建立ContusExe表
        CreateOrderNoTable()

        '建立結算設定檔
        CreatChangeSettlementData()

        '建立訊號設定檔
        SetCreatSignalSetupDataTable()

        '建立訊號設定檔(狀態)
        SetCreatSignaldErrorDatatable()

        '建立策略表
        SetCreatStrategyTable()

        '建立使用中策略表
        SetCreatStrategyUsedTable()

        '連續時間表
        SetCreatContinuous()

        '設置更新表
        SetCreateUpdateTable()

        '下單數量表
        CreateOrderQtyStatusTable()

        '下單狀態表
        CreateOrderSendStatusTable()

        '結算表
        CTTradingModule2.CreateSettlementTable()

        '註冊帳號列表
        CTTradingModule2.CreateFProduct()

        'CTFT_Module列表
        CTFollowTrading.CreateModuleTable()

        '讀取設定檔案
        INI_Setup()

        'API帳號附加功能設定
        CmbSymbItemINI()

        'AP通訊
        APTelemetryini()

        '顯示登入視窗
        CTLogin.Show()
    End Sub
    ''' <summary>
    ''' Shown queues the same Hide as Load so the form stays hidden after its first display, then
    ''' finishes startup work that needs the created controls.
    ''' </summary>
    Private Sub CTTrading_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.BeginInvoke(
                DirectCast(Sub()
                               Me.Hide()
                           End Sub, MethodInvoker))

            ' The first call builds and registers all scroll helpers, and later calls only request
            ' a refresh.
            EnsureScrollBars()
            Timer_ClearMemory.Start()

            ' The simulation switch is restored from the saved setting each time the form is
            ' shown.
            SetSimulationSwitch(My.Settings.SimulationSwitch)

            SetCheckNextSymbCodeIsOK()

            ' The steps above this line run first. If one of them throws, the Catch logs it and
            ' ShownStatus stays False, so FormClosing will skip writing the tables and settings.
            ShownStatus = True

            CheckDiskFreeSpace()

            ' The background strategy reader starts last, and FormClosing stops it through
            ' ClosingStrategyReader.
            InitializeStrategyReader()

        Catch ex As Exception
            ' Any exception is only logged, under the "異常" category, so the form keeps running
            ' with whatever steps had already finished.
            Log_Add("異常", "表單建立完畢Shown事件，" & ex.Message, False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Reading any user-scoped setting forces user.config to load. A corrupted file raises
    ''' ConfigurationErrorsException, which leads here to deleting damaged files and returning False
    ''' so that Load ends the program.
    ''' </summary>
    Public Function SafeLoadSettings() As Boolean
        Dim ok As Boolean

        Try
            ' The value read is unused; the read exists only to trigger loading the configuration.
            Dim test As Boolean = My.Settings.Login_SaveAccount
            ok = True ' 讀取成功
        Catch ex As ConfigurationErrorsException
            ' 偵測損毀設定檔 user.config 並自動刪除
            Dim deletedCount As Integer = 0
            ' The listing happens inside the Catch but outside the per-file Try, so an I/O
            ' exception while listing folders propagates out of this method.
            For Each configPath In FindAllUserConfigPaths()
                Try
                    Dim content As String = File.ReadAllText(configPath)
                    ' A file containing a NUL character is deleted without being parsed as XML,
                    ' and the loop moves on to the next file.
                    If content.Contains(ChrW(0)) Then
                        File.Delete(configPath)
                        deletedCount += 1
                        Continue For
                    End If

                    ' Otherwise the file is deleted only if a full XML read of it fails.
                    If IsXmlFileCorrupted(configPath) Then
                        File.Delete(configPath)
                        deletedCount += 1
                    End If
                Catch ex2 As Exception
                    ' If reading the file itself fails, deletion is still attempted; a failed
                    ' delete is ignored and not counted.
                    Try
                        File.Delete(configPath)
                        deletedCount += 1
                    Catch
                    End Try
                End Try
            Next
            ' The message box appears only when at least one file was deleted, but the log line is
            ' written even when deletedCount is 0.
            If deletedCount > 0 Then
                MessageBox.Show("偵測到設定檔損毀，已自動清除 " & deletedCount & " 筆設定檔，重新將CTPro 啟動。",
                                "重新將CTPro 啟動",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            End If
            Log_Add("異常", "偵測到設定檔損毀，已自動清除 " & deletedCount & " 筆設定檔，重新將CTPro 啟動", False, False)
            ' False makes Load call End, so the user must start the program again, which then
            ' creates a fresh user.config.
            ok = False
        End Try

        Return ok
    End Function

    ''' <summary>
    ''' Every node is read to the end of the file. Any exception counts as corrupted, including a
    ''' missing file or denied access, not just bad XML, and the caller deletes the file.
    ''' </summary>
    Public Function IsXmlFileCorrupted(filePath As String) As Boolean
        Try
            Using reader = Xml.XmlReader.Create(filePath)
                While reader.Read()
                    ' 無需操作，只要能讀取完整 XML，就不會拋出例外
                End While
            End Using
            Return False ' 無例外，檔案格式正確
        Catch ex As Xml.XmlException
            ' 專門針對 XML 解析相關錯誤（如壞的標籤、結構破損）
            Return True
        Catch ex As Exception
            ' 捕捉其他一般例外
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Returns only user.config files exactly two folder levels below LocalApplicationData\FenvoDex.
    ''' Returns an empty list when that folder does not exist.
    ''' </summary>
    Public Function FindAllUserConfigPaths() As List(Of String)
        Dim results As New List(Of String)

        ' user.config 路徑樣式： C:\Users\{Username}\AppData\Local\{ProductName}\{ProductVersion}\user.config
        Dim baseFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "FenvoDex")

        ' Only the two folder levels product and version are scanned. A user.config placed
        ' directly in baseFolder, or deeper than the version level, is not found.
        If Directory.Exists(baseFolder) Then
            For Each productFolder As String In Directory.GetDirectories(baseFolder)
                For Each versionFolder As String In Directory.GetDirectories(productFolder)
                    Dim configFilePath As String = Path.Combine(versionFolder, "user.config")
                    If File.Exists(configFilePath) Then
                        results.Add(configFilePath)
                    End If
                Next
            Next
        End If

        Return results
    End Function

    ''' <summary>
    ''' Creates "SignalFile" relative to the current working directory, unlike
    ''' SetTradingViewFunINI2, which uses StartupPath, and all errors here are swallowed silently.
    ''' </summary>
    Public Sub SetTradingViewFunINI()
        Try
            If Not Directory.Exists("SignalFile") Then
                ' 創建資料夾
                Directory.CreateDirectory("SignalFile")
            End If

            ' tradingview_Path is overwritten only when AddStrategy_Path is empty, even if
            ' tradingview_Path already held its own value.
            If My.Settings.AddStrategy_Path = "" Then
                My.Settings.tradingview_Path = System.Windows.Forms.Application.StartupPath & "\SignalFile\"
                My.Settings.AddStrategy_Path = System.Windows.Forms.Application.StartupPath & "\SignalFile\"
            End If

            If Not CBool(My.Settings.tradingview_usding) Then
                My.Settings.tradingview_usding = True
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Chooses the signal folder with this precedence: the "訊號位置" user config, then the existing
    ''' AddStrategy_Path, then StartupPath\SignalFile\. Both path settings always end up with the
    ''' same value.
    ''' </summary>
    Public Sub SetTradingViewFunINI2()
        Try
            Dim folderPath As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "SignalFile")
            If Not Directory.Exists(folderPath) Then Directory.CreateDirectory(folderPath)

            ' A non-blank saved location replaces both path settings. For example, with a saved
            ' value of "D:\Sig\", both become "D:\Sig\" whatever they held before.
            Dim savedPath As String = GetUserConfig("訊號位置")
            If Not String.IsNullOrWhiteSpace(savedPath) Then
                My.Settings.AddStrategy_Path = savedPath
                My.Settings.tradingview_Path = savedPath
            End If

            ' Only when no saved location exists and the setting is blank is the default used,
            ' with a trailing backslash added, such as StartupPath & "\SignalFile\".
            If String.IsNullOrWhiteSpace(My.Settings.AddStrategy_Path) Then
                My.Settings.AddStrategy_Path = folderPath & "\"
                My.Settings.tradingview_Path = folderPath & "\"
            End If

            ' The TradingView flag is forced on at every start, whatever it was saved as.
            My.Settings.tradingview_usding = True
        Catch ex As Exception
            Log_Add("系統", "SetTradingViewFunINI：" & ex.Message, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True on every call; no state is checked.
    ''' </summary>
    Public Function GetOpenOnceStatus() As Boolean
        Return True
    End Function
    Public Sub SetSkinManager()
        SkinManager.Theme = MaterialSkin.MaterialSkinManager.Themes.DARK
        ' The accent colour is an integer colour value cast to MaterialSkin.Accent, while the
        ' other colours are named palette entries.
        SkinManager.ColorScheme = New MaterialSkin.ColorScheme(MaterialSkin.Primary.BlueGrey800, MaterialSkin.Primary.BlueGrey900, MaterialSkin.Primary.BlueGrey500, CType(&HF9A845, MaterialSkin.Accent), MaterialSkin.TextShade.BLACK)
    End Sub
    ''' <summary>
    ''' Copies the label and tag texts into string settings as they are shown, along with the API
    ''' polling seconds from the track bar.
    ''' </summary>
    Public Sub INI_Save()
        My.Settings.Smart_WinMoney_TWD = Lab_StopWinMoney_TWD.Text
        My.Settings.Smart_LossMoney_TWD = Lab_StopLossMoney_TWD.Text
        My.Settings.Smart_WinTag_TWD = Tag_StopWin_TWD.Text
        My.Settings.Smart_WinMoney_USD = Lab_StopWinMoney_USD.Text
        My.Settings.Smart_LossMoney_USD = Lab_StopLossMoney_USD.Text
        My.Settings.Smart_WinTag_USD = Tag_StopWin_USD.Text
        ' When a default account is saved in user config, Broker_Acc is replaced with
        ' CTLogin.GetBase64 of it; otherwise the existing setting is kept.
        Dim lastAccount As String = GetUserConfig("預設帳號")
        My.Settings.Broker_Acc = If(String.IsNullOrEmpty(lastAccount), My.Settings.Broker_Acc, CTLogin.GetBase64(lastAccount))
        My.Settings.Broker_APISeconds = UcTrackBar_APISeconds.Value
        ' Do-not-disturb is reset to False on every save, so it never carries over to the next
        ' start.
        My.Settings.ShortCut_NotDisturb = False
    End Sub
    ''' <summary>
    ''' Does the reverse of INI_Save: it fills labels, switches and track bars from My.Settings and
    ''' adjusts the ON/OFF labels and dependent controls to match.
    ''' </summary>
    Public Sub INI_Setup()
        Lab_StopWinMoney_TWD.Text = My.Settings.Smart_WinMoney_TWD
        Lab_StopWinMoney_USD.Text = My.Settings.Smart_WinMoney_USD
        Lab_StopLossMoney_TWD.Text = My.Settings.Smart_LossMoney_TWD
        Lab_StopLossMoney_USD.Text = My.Settings.Smart_LossMoney_USD

        ' A saved amount of "0" is shown as "停用". For example, Smart_WinMoney_TWD = "0" displays
        ' "停用", while "5000" displays as "5000".
        If Lab_StopWinMoney_TWD.Text = "0" Then
            Lab_StopWinMoney_TWD.Text = "停用"
        End If

        If Lab_StopWinMoney_USD.Text = "0" Then
            Lab_StopWinMoney_USD.Text = "停用"
        End If

        If Lab_StopLossMoney_TWD.Text = "0" Then
            Lab_StopLossMoney_TWD.Text = "停用"
        End If

        If Lab_StopLossMoney_USD.Text = "0" Then
            Lab_StopLossMoney_USD.Text = "停用"
        End If

        Tag_StopWin_TWD.Text = My.Settings.Smart_WinTag_TWD
        Tag_StopWin_USD.Text = My.Settings.Smart_WinTag_USD
        ' Recomputes Broker_Acc the same way INI_Save does before showing it in the account combo
        ' box.
        Dim lastAccount As String = GetUserConfig("預設帳號")
        My.Settings.Broker_Acc = If(String.IsNullOrEmpty(lastAccount), My.Settings.Broker_Acc, CTLogin.GetBase64(lastAccount))
        Cmb_Broker_Acc.Text = My.Settings.Broker_Acc
        UcTrackBar_APISeconds.Value = My.Settings.Broker_APISeconds
        Lab_APISeconds.Text = My.Settings.Broker_APISeconds & "秒"
        Panel_TotalStatus.Visible = My.Settings.ShortCut_TotalStatus

        Switch_Diagnosis.Checked = My.Settings.Setup_Diagnosis_Switch
        If Switch_Diagnosis.Checked = True Then
            Lab_Diagnosis.Text = "ON"
        Else
            Lab_Diagnosis.Text = "OFF"
        End If

        Switch_OPCopyTrading.Checked = My.Settings.Switch_OPCopyTradingSwitch
        If Switch_OPCopyTrading.Checked = True Then
            Lab_OPCopyTrading.Text = "ON"
        Else
            Lab_OPCopyTrading.Text = "OFF"
        End If

        Switch_UseStrategyReader.Checked = My.Settings.Setup_UseStrategyReader
        If Switch_UseStrategyReader.Checked = True Then
            Lab_UseStrategyReader.Text = "ON"
        Else
            Lab_UseStrategyReader.Text = "OFF"
        End If

        '全量跟單顯示
        Me.eToroStatus = Btn_eToro.Visible Or CTFollowTrading.GetFollowCount > 0

        Btn_Account_OP.Visible = My.Settings.Switch_OPCopyTradingSwitch

        ComboBox_OpMultiple.Enabled = My.Settings.Switch_OPCopyTradingSwitch

        ' FindStringExact returns -1 when the saved multiple is not in the list.
        ComboBox_OpMultiple.StartIndex = ComboBox_OpMultiple.FindStringExact(My.Settings.OpMultiple)

        Switch_DLL.Checked = My.Settings.Setup_DLL_Switch
        If Switch_DLL.Checked = True Then
            Label_Switch.Text = "ON"
        Else
            Label_Switch.Text = "OFF"
        End If

        ' ScanTime is in hundredths of a second and is raised to at least 10. For example, 5
        ' becomes 10, showing "0.1秒" with a 100 ms timer, while 50 shows "0.5秒" with a 500 ms
        ' interval.
        My.Settings.Setup_ScanTime = If(My.Settings.Setup_ScanTime < 10, 10, My.Settings.Setup_ScanTime)
        TrackBar_ScanTime.Value = My.Settings.Setup_ScanTime
        Lab_ReadSeconds.Text = My.Settings.Setup_ScanTime * 0.01 & "秒"
        Timer_Runing.Interval = My.Settings.Setup_ScanTime * 10

        ' The continuous-order label is fixed text and does not come from a setting.
        Label_Continuous.Text = "8秒內下"
        TB_Continuous.Text = My.Settings.Setup_Continuous

        Switch_ContinuousSwitch.Checked = My.Settings.Setup_ContinuousSwitch
        ' The continuous-time box is editable only while the switch is off.
        TB_Continuous.Enabled = Not My.Settings.Setup_ContinuousSwitch

        ' Startup always opens the signal tab "訊號明細" and checks its list button.
        TabControl_Signal.SelectTab("訊號明細")
        Btn_Signal_List.Checked = True

        SetIms()
    End Sub
    ''' <summary>
    ''' Sets each button's normal image and its hover or checked image, so the checked state is
    ''' shown by the image swap.
    ''' </summary>
    Public Sub SetIms()
        With Btn_Strategy_ReStart
            .Image = My.Resources.refresh_line
            .HoverState.Image = My.Resources.refresh_line3
        End With

        With Btn_Strategy_Upload
            .Image = My.Resources.upload_cloud_2_line_g
            .HoverState.Image = My.Resources.upload_cloud_2_line3
        End With

        With Btn_SignalHaveQty
            .Image = My.Resources.checkbox_blank_circle_line_g
            .CheckedState.Image = My.Resources.checkbox_circle_fill_y
        End With

        With Btn_SignalNotQty
            .Image = My.Resources.checkbox_blank_circle_line_g
            .CheckedState.Image = My.Resources.checkbox_circle_fill_y
        End With

        With Btn_Strategy_Connect
            .Image = My.Resources.wifi_off_fill_r
            .CheckedState.Image = My.Resources.wifi_fill_black
        End With

        With Btn_Broker_Cast
            .Image = My.Resources.error_warning_line_red
            .CheckedState.Image = My.Resources.check_double_line
        End With
    End Sub
    ''' <summary>
    ''' The ScrollBarsInitialized flag keeps this from running twice. Each helper links a panel or
    ''' grid to a Guna scroll bar, and its update and dispose actions are registered with
    ''' ScrollLifecycle. The account-OP grid and the signal grid each get both a vertical and a
    ''' horizontal helper.
    ''' </summary>
    Private Sub EnsureScrollBars()
        If ScrollBarsInitialized Then
            RequestScrollBarRefresh()
            Return
        End If

        vScrollHelper_Account_List = New Helpers.PanelScrollHelper(FlowLayoutPanel_Account_List, Guna2VScrollBar_Account_List, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_Account_List.UpdateScrollBar(), Sub() vScrollHelper_Account_List.Dispose())

        vScrollHelper_Account_OPList = New Helpers.DataGridViewScrollHelper(DataGridView_Account_OP, Guna2VScrollBar_Account_OP, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_Account_OPList.UpdateScrollBar(), Sub() vScrollHelper_Account_OPList.Dispose())
        hScrollHelper_Account_OPList = New Helpers.DataGridViewScrollHelper(DataGridView_Account_OP, Guna2HScrollBar_Account_OP, True)
        ScrollLifecycle.Register(Sub() hScrollHelper_Account_OPList.UpdateScrollBar(), Sub() hScrollHelper_Account_OPList.Dispose())

        vScrollHelper_Account_API = New Helpers.DataGridViewScrollHelper(DataGridView_Account_API, Guna2VScrollBar_Account_API, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_Account_API.UpdateScrollBar(), Sub() vScrollHelper_Account_API.Dispose())

        vScrollHelper_Signal_Chart = New Helpers.PanelScrollHelper(FlowLayoutPanel_Signal_Chart, Guna2VScrollBar_Signal_Chart, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_Signal_Chart.UpdateScrollBar(), Sub() vScrollHelper_Signal_Chart.Dispose())

        vScrollHelper_Log = New Helpers.DataGridViewScrollHelper(DataGridView_Log, Guna2VScrollBar_Log, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_Log.UpdateScrollBar(), Sub() vScrollHelper_Log.Dispose())

        vScrollHelper_Setup = New Helpers.PanelScrollHelper(FlowLayoutPanel_Setup, Guna2VScrollBar_Setup, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_Setup.UpdateScrollBar(), Sub() vScrollHelper_Setup.Dispose())

        vScrollHelper_Signal_List = New Helpers.DataGridViewScrollHelper(DataGridView_Group_Signal, Guna2VScrollBar_Signal_List, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_Signal_List.UpdateScrollBar(), Sub() vScrollHelper_Signal_List.Dispose())
        hScrollHelper_Signal_List = New Helpers.DataGridViewScrollHelper(DataGridView_Group_Signal, Guna2HScrollBar_Signal_List, True)
        ScrollLifecycle.Register(Sub() hScrollHelper_Signal_List.UpdateScrollBar(), Sub() hScrollHelper_Signal_List.Dispose())

        vScrollHelper_SignalSetup = New Helpers.DataGridViewScrollHelper(DataGridView_SignalSetup, Guna2VScrollBar_SignalSetup, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_SignalSetup.UpdateScrollBar(), Sub() vScrollHelper_SignalSetup.Dispose())

        vScrollHelper_AccReport = New Helpers.DataGridViewScrollHelper(DataGridView_AccReport, Guna2VScrollBar_AccProfit, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_AccReport.UpdateScrollBar(), Sub() vScrollHelper_AccReport.Dispose())

        ' The flag is set before the first refresh, so a later call through Shown only requests a
        ' refresh.
        ScrollBarsInitialized = True
        ScrollLifecycle.RefreshNow()
    End Sub
    Private Sub RequestScrollBarRefresh()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub
    ''' <summary>
    ''' These resize handlers can fire before EnsureScrollBars runs. They never touch the helpers
    ''' directly; they only pass a refresh request to ScrollLifecycle.
    ''' </summary>
    Private Sub DataGridView_Group_Signal_Resize(sender As Object, e As EventArgs) Handles DataGridView_Group_Signal.Resize
        RequestScrollBarRefresh()
    End Sub
    Private Sub FlowLayoutPanel_Account_List_Resize(sender As Object, e As EventArgs) Handles FlowLayoutPanel_Account_List.Resize
        RequestScrollBarRefresh()
    End Sub
    Private Sub DataGridView_Account_OP_Resize(sender As Object, e As EventArgs) Handles DataGridView_Account_OP.Resize
        RequestScrollBarRefresh()
    End Sub
    Private Sub DataGridView_Account_API_Resize(sender As Object, e As EventArgs) Handles DataGridView_Account_API.Resize
        RequestScrollBarRefresh()
    End Sub
    ''' <summary>
    ''' PnAccount has no helper of its own, but resizing it still triggers a refresh of all the
    ''' registered helpers.
    ''' </summary>
    Private Sub PnAccount_Resize(sender As Object, e As EventArgs) Handles PnAccount.Resize
        RequestScrollBarRefresh()
    End Sub
    Private Sub FlowLayoutPanel_Signal_Chart_Resize(sender As Object, e As EventArgs) Handles FlowLayoutPanel_Signal_Chart.Resize
        RequestScrollBarRefresh()
    End Sub
    Private Sub DataGridView_AccReport_Resize(sender As Object, e As EventArgs) Handles DataGridView_AccReport.Resize
        RequestScrollBarRefresh()
    End Sub
    Private Sub DataGridView_Log_Resize(sender As Object, e As EventArgs) Handles DataGridView_Log.Resize
        RequestScrollBarRefresh()
    End Sub
    Private Sub FlowLayoutPanel_Setup_Resize(sender As Object, e As EventArgs) Handles FlowLayoutPanel_Setup.Resize
        RequestScrollBarRefresh()
    End Sub
    Private Sub DataGridView_SignalSetup_Resize(sender As Object, e As EventArgs) Handles DataGridView_SignalSetup.Resize
        RequestScrollBarRefresh()
    End Sub
    ''' <summary>
    ''' ScrollLifecycle holds the dispose actions registered in EnsureScrollBars and is disposed
    ''' together with the form.
    ''' </summary>
    Private Sub CTTrading_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ScrollLifecycle.Dispose()
    End Sub

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp = MyBase.CreateParams
            ' &H20000 is CS_DROPSHADOW. It is added to the base class styles, which are kept.
            cp.ClassStyle = cp.ClassStyle Or &H20000
            Return cp
        End Get
    End Property

    Public Sub SetSkipAPI(switch As Boolean)
        SkipAPI = switch
    End Sub
    ''' <summary>
    ''' Builds a new context menu each time it is called. "退出" calls ShutDownFenvoDex. Errors are
    ''' swallowed, so the icon may stay without a menu.
    ''' </summary>
    Public Sub SetNotifyIcon()
        Try
            ' NotifyManager is given this icon so its notifications use the same tray entry.
            NotifyManager.TrayIcon = NotifyIcon1
            NotifyIcon1.Icon = My.Resources._4rego_cjqbd_001
            NotifyIcon1.Visible = True

            Dim menu As New ContextMenuStrip
            AddHandler menu.Items.Add("退出(&X)").Click, AddressOf ShutDownFenvoDex

            NotifyIcon1.ContextMenuStrip = menu

            ' The nickname is applied after the icon is visible so the tray tip text can be set.
            ApplyNickname()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Changes only through UpdateFullTitle, which ApplyNickname calls only when both an account
    ''' and a nickname exist.
    ''' </summary>
    Public ReadOnly Property FullTitle As String
        Get
            Return _fullTitle
        End Get
    End Property
    ''' <summary>
    ''' Joins the non-blank parts with "-". For example, nick "A" and account "123" give
    ''' "FenvoDex-A-123", and both blank gives "FenvoDex".
    ''' </summary>
    Public Sub UpdateFullTitle(nick As String, acc As String)
        Dim combine As List(Of String) = New List(Of String) From {"FenvoDex"}
        If Not String.IsNullOrWhiteSpace(nick) Then
            combine.Add(nick)
        End If
        If Not String.IsNullOrWhiteSpace(acc) Then
            combine.Add(acc)
        End If
        ' Blank parts are skipped, so no doubled or trailing "-" can appear.
        _fullTitle = String.Join("-", combine)
    End Sub
    ''' <summary>
    ''' With no account only the window text is set, and the nickname button and tray tip are left
    ''' unchanged. With an account but no nickname, all three are reset to their defaults.
    ''' </summary>
    Public Sub ApplyNickname()
        Dim account As String = Cmb_Broker_Acc.Text
        Dim nick As String = GetUserConfig("系統暱稱")

        ' With no account, or with no nickname saved, the title stays "BrilaVex".
        If account = "" Then
            Me.Text = "BrilaVex"
        Else
            If nick = "" Then
                Btn_NickName.Text = "暱稱"
                Me.Text = "BrilaVex"
                NotifyIcon1.Text = "BrilaVex"
            Else
                Btn_NickName.Text = nick
                UpdateFullTitle(nick, account)        ' 更新 FullTitle
                Me.Text = FullTitle                   ' 更新視窗標題

                NotifyIcon1.Text = TruncateTip(FullTitle)
                ' Overwrites the title and tip set just above, so the window ends as
                ' "BrilaVex-nick(account)". FullTitle keeps the "FenvoDex-" form.
                Me.Text = $"BrilaVex-{nick}({account})"
                NotifyIcon1.Text = TruncateTip($"BrilaVex-{nick}({account})")

                ' Shows a notification titled "FenvoDex-" plus the nickname, passing nick and
                ' account joined together as the third argument.
                NotifyManager.Show($"FenvoDex-{nick}", $"目前帳號：{account}", nick & account, False)
            End If
        End If

    End Sub
    Private Sub Btn_NickName_Click(sender As Object, e As EventArgs) Handles Btn_NickName.Click
        ' 暱稱按鈕換成輸入框（同一個 FlowLayoutPanel，隱藏按鈕後輸入框補上其位置）
        Txt_NickName.Text = GetUserConfig("系統暱稱")
        Btn_NickName.Visible = False
        Txt_NickName.Visible = True
        Txt_NickName.Focus()
    End Sub

    ''' <summary>
    ''' SuppressKeyPress stops the Enter key from reaching the text box after the nickname is saved.
    ''' </summary>
    Private Sub Txt_NickName_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_NickName.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            SetNickName()
        End If
    End Sub

    Private Sub Txt_NickName_IconRightClick(sender As Object, e As EventArgs) Handles Txt_NickName.IconRightClick
        SetNickName()
    End Sub

    ''' <summary>
    ''' Setting .Text inside this handler raises TextChanged again, and the equality check ends that
    ''' second pass. For example, "a b" becomes "ab", and the caret is moved to the end.
    ''' </summary>
    Private Sub Txt_NickName_TextChanged(sender As Object, e As EventArgs) Handles Txt_NickName.TextChanged
        With Txt_NickName
            ' 與策略名稱相同規則：去空白與特殊符號（貼上的文字也會過濾）
            Dim filteredText As String = FilterText(.Text.Trim().Replace(" ", ""))
            If .Text = filteredText Then Exit Sub
            .Text = filteredText
            .SelectionStart = filteredText.Length
        End With
    End Sub

    ''' <summary>
    ''' An empty nickname is saved as is, and ApplyNickname then shows "暱稱" on the button. The text
    ''' box is hidden and the button restored even if saving throws.
    ''' </summary>
    Private Sub SetNickName()
        Try
            SetUserConfig("系統暱稱", Txt_NickName.Text)
            ApplyNickname()
            Log_Add("系統", "系統暱稱已更新:" & Txt_NickName.Text, False, False)
        Catch ex As Exception
            Log_Add("異常", "儲存系統暱稱，" & ex.Message, False, False)
        End Try
        Txt_NickName.Visible = False
        Btn_NickName.Visible = True
    End Sub
    ''' <summary>
    ''' This overload only shows a balloon on the existing icon, with a 2000 ms timeout, and does
    ''' not rebuild the menu.
    ''' </summary>
    Public Sub SetNotifyIcon(Title As String, mag As String)
        NotifyIcon1.BalloonTipTitle = Title
        NotifyIcon1.BalloonTipText = mag
        NotifyIcon1.ShowBalloonTip(2000)
    End Sub

    ''' <summary>
    ''' Keeps the tip within the 63-character limit that NotifyIcon.Text enforces on .NET Framework.
    ''' For example, a 70-character title keeps its first 63 characters.
    ''' </summary>
    Private Function TruncateTip(s As String) As String
        If String.IsNullOrEmpty(s) Then
            Return ""
        End If
        Return If(s.Length <= 63, s, s.Substring(0, 63))
    End Function

    ' ---------- 工具：把目前視窗帶到前景 ----------
    Private Sub ShowMainWindow()
        ' ① 還原正常視窗狀態
        MyBase.Show()
        ' Show must run before the window state is set so that a window hidden to the tray is made
        ' visible before it is restored.
        Me.TopMost = True  ' 讓它短暫壓到最上面
        Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
        ' ② 取消 Topmost，恢復正常層級
        Me.TopMost = False
    End Sub
    ''' <summary>
    ''' A double-click on the tray icon and a click on a balloon both bring the hidden window back
    ''' the same way.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        ShowMainWindow()
    End Sub
    Private Sub NotifyIcon1_BalloonTipClicked(sender As Object, e As EventArgs) Handles NotifyIcon1.BalloonTipClicked
        ShowMainWindow()
    End Sub
End Class

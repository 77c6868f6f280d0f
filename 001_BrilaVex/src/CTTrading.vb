' Holds the long-lived state of the main trading form, which is split across partial class files.
' The state covers mobile log sync, mobile owner registration and binding, the bridge receiver and
' its login loop, the designer-created grid columns and buttons, the DataTables behind the grids,
' and the per-grid scroll helpers. Each background feed (heartbeat, sync, binding-code timeout,
' and the position, strategy, order and performance snapshots) has its own
' CancellationTokenSource, so stopping one leaves the others running. Native entry points cover
' GUI resource counts, a named-variable library at a fixed install path, file moves and
' working-set trimming.
Imports System.Threading
Imports System.ComponentModel

Imports System.Diagnostics.CodeAnalysis

Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Imports System.Text
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Threading.Tasks

Imports System.Security.Permissions

Imports Microsoft.Win32

Imports MasterFutTradeCS
Imports MLApi_Fut_GWQrySSO
Imports MLApi_Fut_SpdySSO
Imports MaterialSkin
Imports MaterialSkin.Controls

Imports LiveCharts
Imports LiveCharts.WinForms
Imports LiveCharts.Wpf

Imports Guna.UI2.WinForms
Imports Guna.UI2.WinForms.Helpers

Imports Telegram.Bot
Imports System.Media

Imports System.Management
Imports WebSocket4Net
Imports BrilaVex.CTKey
Imports BrilaVex.BrokerManager
Imports BrilaVex.FenvoDexOrder
#Enable Warning BC42358 ' 因為此呼叫並未被等候，所以在呼叫完成前，目前的方法會持續執行。請考慮將 'await' 運算子套用到呼叫的結果。
#Enable Warning BC42358 ' 因為此呼叫並未被等候，所以在呼叫完成前，目前的方法會持續執行。請考慮將 'await' 運算子套用到呼叫的結果。
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The busy flag and the two UTC timestamps belong to the mobile log step. Keeping retry and
    ''' warning times apart lets each have its own spacing.
    ''' </summary>
    Private _mobileLogSafetyBusy As Boolean
    Private _mobileLogSafetyRetryUtc As DateTime
    Private _mobileLogSafetyWarningUtc As DateTime
    ''' <summary>
    ''' The field is ReadOnly, so the object stays the same for the form's lifetime, which any
    ''' SyncLock on it relies on.
    ''' </summary>
    Private ReadOnly _mobileOwnerRegistrationGate As New Object()
    Private _mobileOwnerRegistrationPendingEmail As String
    Private _mobileOwnerRegistrationTask As Task
    Private _mobileOwnerRegistrationSyncWaitTask As Task
    ''' <summary>
    ''' Both limits are in seconds: 30 for the owner-registration wait and 10 for a binding removal.
    ''' </summary>
    Private Const MobileOwnerRegistrationSyncWaitSeconds As Integer = 30
    Private Const MobileBindingRemovalTimeoutSeconds As Integer = 10
    ''' <summary>
    ''' The left and right edges of a binding entry are 240 pixels apart (282 minus 42), before the
    ''' 24-pixel horizontal padding is taken into account.
    ''' </summary>
    Private Const MobileBindingEntryLeft As Integer = 42
    Private Const MobileBindingEntryRight As Integer = 282
    Private Const MobileBindingEntryHorizontalPadding As Integer = 24
    ''' <summary>
    ''' Created once with the form and never replaced, so every removal shares one tracker instance.
    ''' </summary>
    Private ReadOnly _mobileBindingRemovalTracker As New FenvodexBindingRemovalTracker()
    Private _mobileBindingManagerButton As Guna2Button
    Private _mobileBindingManagerForm As FenvodexMobileBindingManagerForm
    Private _mobileBindingRefreshTask As Task
    Private _mobileBindingRemovalTask As Task
    Private _mobileBindingRemovalTimeoutCts As CancellationTokenSource
    ''' <summary>
    ''' Holds the last binding count seen, so a later refresh can compare against it.
    ''' </summary>
    Private _mobileBindingLastCount As Integer
    Private _mobileBindingPreserveStatusOnNextRefresh As Boolean
    ''' <summary>
    ''' These are the uiFlags values passed to GetGuiResources. A value of 0 asks for the GDI object
    ''' count and 1 asks for the USER object count.
    ''' </summary>
    Private Const GuiResourceGdiObjects As Integer = 0
    Private Const GuiResourceUserObjects As Integer = 1
    ''' <summary>
    ''' Nothing here means no resource snapshot has been taken yet.
    ''' </summary>
    Private LastResourceSnapshotUtc As DateTime?
    ''' <summary>
    ''' Error logs are kept for 90 days. The nullable date stays Nothing until the first cleanup.
    ''' </summary>
    Private Const ErrLogRetentionDays As Integer = 90
    Private LastErrLogCleanupDate As DateTime?
    ''' <summary>
    ''' These caps bound how many expiry notices (32) and shared-code notices (64) are held.
    ''' </summary>
    Private Const MaximumBridgeExpiryNotices As Integer = 32
    Private Const MaximumBridgeSharedCodeNotices As Integer = 64
    Private Const BridgeSharedCodeNoticeFileName As String = "BridgeSharedCodeNotices.txt"
    ''' <summary>
    ''' Header text that identifies the shared-code notice file format.
    ''' </summary>
    Private Const BridgeSharedCodeNoticeHeader As String = "FenvoDex-BridgeSharedCodeNotices-v1"
    Private Const BridgeUnchangedReceiptFileName As String = "BridgeUnchangedReceipts.log"
    Private Const BridgeUnchangedReceiptPreviousFileName As String = "BridgeUnchangedReceipts.1.log"
    ''' <summary>
    ''' The receipt log size cap is 1048576 bytes, which is exactly 1 MiB, and a separate ".1.log"
    ''' name is kept for the previous file.
    ''' </summary>
    Private Const MaximumBridgeUnchangedReceiptBytes As Long = 1048576L
    ''' <summary>
    ''' Shared-code checks are spaced 5 seconds apart. The Long field records when the last check
    ''' ran.
    ''' </summary>
    Private Const BridgeSharedCodeCheckSeconds As Integer = 5
    Private _bridgeReceiver As FenvodexBridgeReceiver
    Private _bridgeReceiverTask As Task
    ''' <summary>
    ''' The login loop has its own token source, so stopping the bridge login does not cancel the
    ''' receiver task.
    ''' </summary>
    Private _bridgeLoginStop As CancellationTokenSource
    Private _bridgeLoginTask As Task
    Private _bridgeHasMembership As Boolean
    ''' <summary>
    ''' The pending and refreshed flags, together with the owning source channel, record which
    ''' channel started a strategy-list refresh and whether it has finished.
    ''' </summary>
    Private _bridgeStrategyListRefreshPending As Boolean
    Private _bridgeStrategyListRefreshed As Boolean
    Private _bridgeStrategyListRefreshOwner As FenvodexBridgeSourceChannel
    Private _bridgeSharedCodeNotices As BridgeSharedCodeNoticeStore
    Private _bridgeSharedCodeCheckedAt As Long

    'Windows Form 設計工具需要這個
    Private components As System.ComponentModel.IContainer

#Disable Warning BC40005 ' 成員與覆寫的成員只在傳回類型上不同，或在 ByRef 與 ByVal 上不同
    ''' <summary>
    ''' Designer-declared controls are WithEvents fields, so Handles clauses elsewhere in the class
    ''' can bind to their events.
    ''' </summary>
    Friend WithEvents DataGridViewImageColumn4 As DataGridViewImageColumn
    Friend WithEvents Column5 As DataGridViewImageColumn
    Friend WithEvents Timer_OrderNotSyncToNotice2 As System.Windows.Forms.Timer
    Friend WithEvents Btn_Log_Strategy As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_ImportantNotice As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Column23 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Some grid columns use Chinese identifiers, and code refers to them by those exact names.
    ''' </summary>
    Friend WithEvents 部位 As DataGridViewTextBoxColumn
    Friend WithEvents 倍數 As DataGridViewTextBoxColumn
    Friend WithEvents 比例 As DataGridViewTextBoxColumn
    Friend WithEvents 上限 As DataGridViewTextBoxColumn
    Friend WithEvents 換倉日期顯示 As DataGridViewTextBoxColumn
    Friend WithEvents 換倉時間 As DataGridViewTextBoxColumn
    Friend WithEvents 次月合約 As DataGridViewTextBoxColumn
    Friend WithEvents 次月代碼 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column20 As DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn1 As DataGridViewImageColumn
    Friend WithEvents Column55 As DataGridViewImageColumn
    Friend WithEvents Column16 As DataGridViewImageColumn
    Friend WithEvents 刪除 As DataGridViewImageColumn
    ''' <summary>
    ''' Timers in this block are System.Windows.Forms.Timer instances, so their Tick handlers run on
    ''' the UI thread.
    ''' </summary>
    Friend WithEvents Timer_UpdateAccQty As System.Windows.Forms.Timer
    Friend WithEvents lblCountdown As Label
    Friend WithEvents NotifyIcon1 As NotifyIcon
    Friend WithEvents Btn_NickName As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Txt_NickName As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Btn_CheckDisk As Guna.UI2.WinForms.Guna2GradientButton
    Friend WithEvents progressBindingQr As Guna.UI2.WinForms.Guna2ProgressBar
    Friend WithEvents Setup_DeviceBroker As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Setup_DeviceName As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Setup_WebBindingStatus As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Guna2HtmlLabel26 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Setup_DeviceStatus As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents btnCreateBindingCode As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Setup_DeviceStatusLab As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2ImageButton2 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents RatingStar_Module As Guna.UI2.WinForms.Guna2RatingStar
    Friend WithEvents Label5 As Label
    Friend WithEvents Guna2HtmlLabel79 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents TmrMobileLogSync As System.Windows.Forms.Timer
    Friend WithEvents Guna2Panel20 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Lab_UseStrategyReader As Label
    Friend WithEvents Guna2Panel21 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Switch_UseStrategyReader As MaterialSkin.Controls.MaterialSwitch
    Friend WithEvents Guna2ImageButton15 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Guna2RatingStar8 As Guna.UI2.WinForms.Guna2RatingStar
    Friend WithEvents Label18 As Label
    Friend WithEvents Guna2HtmlLabel30 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label20 As Label
    Friend WithEvents Timer_Sev2Keeplive As System.Windows.Forms.Timer
    Friend WithEvents Guna2Panel35 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Lab_CopyWebHookRRL2 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_CopyWebHookRRL2 As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Guna2Panel42 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Lab_CopyWebHookRRL As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_CopyWebHookRRL As Guna.UI2.WinForms.Guna2Button
#Enable Warning BC40005 ' 成員與覆寫的成員只在傳回類型上不同，或在 ByRef 與 ByVal 上不同

#Region "變數宣告"
    ''' <summary>
    ''' A single WebSocket4Net client is held by the form.
    ''' </summary>
    Private websocket As WebSocket4Net.WebSocket
    ''' <summary>
    ''' Set once the scroll helpers below have been created. Panels use PanelScrollHelper and grids
    ''' use DataGridViewScrollHelper, each with its own vertical or horizontal helper.
    ''' </summary>
    Private ScrollBarsInitialized As Boolean
    Private vScrollHelper_Signal_Chart As PanelScrollHelper
    Private vScrollHelper_Signal_List As DataGridViewScrollHelper
    Private hScrollHelper_Signal_List As DataGridViewScrollHelper
    Private hScrollHelper_Account_OPList As DataGridViewScrollHelper
    Private vScrollHelper_Account_List As PanelScrollHelper
    Private vScrollHelper_Account_OPList As DataGridViewScrollHelper
    Private vScrollHelper_Account_API As DataGridViewScrollHelper
    Private vScrollHelper_Log As DataGridViewScrollHelper
    Private vScrollHelper_Setup As PanelScrollHelper
    Private vScrollHelper_AccReport As DataGridViewScrollHelper
    Private vScrollHelper_SignalSetup As DataGridViewScrollHelper

    ' DataTable
    Private dt_Group_Signal As DataTable
    ''' <summary>
    ''' Each grid and lookup is backed by its own DataTable. Account, log, message, order and
    ''' strategy data are kept in separate tables rather than in one shared set.
    ''' </summary>
    Private dt_Acc_List As DataTable
    Private dt_Acc_ListOP As DataTable
    Private dt_StrategyList As DataTable
    Private dt_Acc_Money As DataTable
    Private dt_Log As DataTable
    Private dt_Log2 As DataTable
    Private dt_Log3 As DataTable
    Private dt_Messages As DataTable
    Private dt_MessagesNotice As DataTable
    Private dt_OrderNo As DataTable
    Private dt_SubSignal As DataTable
    Private dt_UpdateStatus As DataTable
    Private dt_OrderQtyStatus As DataTable
    Private dt_OrderSendStatus As DataTable
    Private dt_SignalSetup As DataTable
    Private dt_SignalError As DataTable
    Private dt_Strategy As DataTable
    Private dt_StrategyUsed As DataTable
    Private dt_Continuous As DataTable
    Private dt_UserConfig As DataTable
    Private dt_AccReport As DataTable

    Private dt_brokerAcc As DataTable
    Private dt_FProduct As DataTable
    Private dt_FFProduct As DataTable

    Private dt_Settlement As DataTable '未符合商品檔結算日資料
    Private dt_ChangeSettlement As DataTable '未符合商品檔結算日資料


    ''' <summary>
    ''' Cancelling this source stops only the heartbeat.
    ''' </summary>
    Private HeartbeatCts As CancellationTokenSource

    ''' <summary>
    ''' The sync client is paired with its own token source and the task that runs it, so shutdown
    ''' can cancel the token and then wait on the task.
    ''' </summary>
    Private _sync As FenvodexSyncClient
    Private _syncCts As CancellationTokenSource
    Private _syncTask As Task
    ''' <summary>
    ''' Cancelling this source ends the binding-code timeout early.
    ''' </summary>
    Private _bindingCodeTimeoutCts As CancellationTokenSource

    ''' <summary>
    ''' Each snapshot kind has its own token source, so one can be restarted without disturbing the
    ''' rest.
    ''' </summary>
    Private _positionSnapshotCts As CancellationTokenSource
    Private _strategySnapshotCts As CancellationTokenSource
    Private _ordersSnapshotCts As CancellationTokenSource

    Private _performanceSnapshotCts As CancellationTokenSource

    ''' <summary>
    ''' Signal-list icons are kept as raw bytes for the empty and filled states.
    ''' </summary>
    Private SignalListEmptyIconBytes() As Byte
    Private SignalListFilledIconBytes() As Byte

    ''' <summary>
    ''' Report reads are tried up to 3 times with a 200 ms pause, which is 400 ms of waiting when
    ''' all three attempts are used. The suffixes mark a last-good copy and a failed-load copy of
    ''' the file.
    ''' </summary>
    Private Const AccReportReadAttempts As Integer = 3
    Private Const AccReportReadRetryDelayMilliseconds As Integer = 200
    Private Const AccReportLastGoodSuffix As String = ".last-good"
    Private Const AccReportLoadFailedSuffix As String = ".load-failed-"
    ' 策略/群組名稱成為檔名與欄位名：逐字元過濾（FilterText）也當作 Regex 字元集（RemoveSpecialCharacters）
    Private invalidChars As String = "[\\/:*?""<>|']"

    ''' <summary>
    ''' Reports the current count of GDI or USER objects for a process handle, chosen by uiFlags (0
    ''' or 1 from the constants above).
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function GetGuiResources(hProcess As IntPtr, uiFlags As Integer) As Integer
    End Function

    ''' <summary>
    ''' The library is resolved from an absolute path on the first call, not when the form loads. If
    ''' the file is missing, that first call throws DllNotFoundException.
    ''' </summary>
    <DllImport("C:\Program Files\TS Support\MultiCharts64\GlobalVariable.dll")>
    Public Shared Function GV_SetNamedDouble(ByVal sDoubleVarName As String, ByVal dVal As Double) As Integer
    End Function

    <DllImport("C:\Program Files\TS Support\MultiCharts64\GlobalVariable.dll")>
    Public Shared Function GV_GetNamedDouble(ByVal sDoubleVarName As String, ByVal dErrorCode As Double) As Double
    End Function

    <DllImport("C:\Program Files\TS Support\MultiCharts64\GlobalVariable.dll")>
    Public Shared Function GV_SetNamedString(ByVal sStringVarName As String, ByVal sVal As String) As Integer
    End Function

    ''' <summary>
    ''' The export is renamed through EntryPoint and returns a raw IntPtr. That stops the marshaler
    ''' from treating the returned buffer as its own and freeing it, and the caller converts the
    ''' pointer to text.
    ''' </summary>
    <DllImport("C:\Program Files\TS Support\MultiCharts64\GlobalVariable.dll", EntryPoint:="GV_GetNamedString")>
    Private Shared Function GetNamedString(ByVal sStringVarName As String, ByVal sErrorCode As String) As IntPtr
    End Function

    ''' <summary>
    ''' A public wrapper that widens the Integer result of MoveFileA to Long. A nonzero result means
    ''' the move succeeded.
    ''' </summary>
    Public Shared Function MoveFile(ByVal lpExistingFileName As String, ByVal lpNewFileName As String) As Long
        Return MoveFileNative(lpExistingFileName, lpNewFileName)
    End Function

    ''' <summary>
    ''' The "A" entry point takes ANSI strings, so paths are converted to the system code page.
    ''' </summary>
    Private Declare Function MoveFileNative Lib "kernel32" Alias "MoveFileA" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String) As Integer

    ''' <summary>
    ''' 釋放記憶體工作
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="SetProcessWorkingSetSize")>
    Public Shared Function SetProcessWorkingSetSize(ByVal process As IntPtr, ByVal minSize As Integer, ByVal maxSize As Integer) As Integer
    End Function

#End Region
End Class

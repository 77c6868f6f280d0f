' Holds the login form's designer-managed controls and the private state that its event handlers
' share. The WithEvents fields let handlers attach to control events through Handles clauses, and
' the Windows Forms timers raise their Tick events on the UI thread. The other fields group into
' the WebSocket connection, update-policy and login-response flags, email and phone verification
' tracking, and report-log upload coordination. Timeout constants are in milliseconds and prompt
' constants are in seconds. The class also declares a native file-move import and a public event
' that reports upload state changes.
Imports System.Threading
Imports Guna.UI2.WinForms
Imports Newtonsoft.Json.Linq
Imports WebSocket4Net

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because each control is declared WithEvents, assigning a new instance to the field moves any
    ''' Handles-clause handlers to that instance and detaches them from the old one.
    ''' </summary>
    Friend WithEvents Img_Apply As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Lab_ApplyError As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel11 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents TB_Apply_Name As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents TB_Apply_Port As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Guna2HtmlToolTip1 As Guna.UI2.WinForms.Guna2HtmlToolTip
    Friend WithEvents Btn_PFCF As Guna.UI2.WinForms.Guna2ImageButton
    ''' <summary>
    ''' System.Windows.Forms.Timer raises Tick on the thread that owns the form, so Tick handlers
    ''' can touch controls directly, but a long handler will block the UI.
    ''' </summary>
    Friend WithEvents Timer_AutoLoginCheck As System.Windows.Forms.Timer
    Friend WithEvents Guna2GradientButton2 As Guna.UI2.WinForms.Guna2GradientButton
    Friend WithEvents Guna2BorderlessForm1 As Guna.UI2.WinForms.Guna2BorderlessForm
    Friend WithEvents Timer_ReOpenBrokerAPI As System.Windows.Forms.Timer
    Friend WithEvents Timer_CloseBrokerAPI As System.Windows.Forms.Timer
    Friend WithEvents Guna2MessageDialog1 As Guna.UI2.WinForms.Guna2MessageDialog
    Friend WithEvents CheckBox_SkipAPI As Guna.UI2.WinForms.Guna2CheckBox
    Friend WithEvents Btn_changeBroker As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_LoginNew As Guna.UI2.WinForms.Guna2GradientButton
    Friend WithEvents Btn_FubonNeo As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents NotificationPaint_Ver As Guna.UI2.WinForms.Guna2NotificationPaint
    Friend WithEvents Btn_ZALREREX As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Btn_Yuanfu As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Btn_CarSetup As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_loginNotice As Guna.UI2.WinForms.Guna2GradientButton
    Friend WithEvents 憑證 As TabPage
    Friend WithEvents Btn_SetPingZhengPath As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Btn_ViewPw2 As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents TB_PingZhengPW As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents TB_PingZhengPath As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Panel_apply_Mail As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_SendCode_mail As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents TB_Apply_Mail As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Panel_Verifier_Mail As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_Confirm_Mail As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Txt_Code_Mail As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Timer_Cooldown_Mail As System.Windows.Forms.Timer
    Friend WithEvents Timer_Cooldown_Phone As System.Windows.Forms.Timer
    Friend WithEvents Panel_apply_Phone As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_SendCode_Phone As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents TB_Apply_Phone As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Panel_Verifier_Phone As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_Confirm_Phone As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Txt_Code_Phone As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Btn_Version As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_Confirm2_Phone As Guna.UI2.WinForms.Guna2Button

    ''' <summary>
    ''' The connection is a WebSocket4Net client, which raises its events on its own threads rather
    ''' than the UI thread.
    ''' </summary>
    Private websocket As WebSocket
    Private VerificationSocketStopping As Boolean
    ''' <summary>
    ''' Version compares by major, minor, build and revision in that order, so 1.10 is greater than
    ''' 1.9, whereas a plain string compare would order them the other way.
    ''' </summary>
    Private LastNotifiedReleaseVersion As Version
    Private Const HostProductId As String = "fenvodex"
    Private Const HostUpdatePolicyProtocol As String = "elvalia-policy-v1"
    Private Const HostManualCandidateNotificationKind As String = "manual-candidate"
    Private Const HostManualStableNotificationKind As String = "manual-stable"
    Private Const HostRegistrationWelcomeEmailOwner As String = "host-v1"
    ''' <summary>
    ''' A value of 3000 gives a 3-second allowance at startup.
    ''' </summary>
    Private Const StartupUpdatePolicyTimeoutMilliseconds As Integer = 3000
    Private Const StartupUpdatePolicyWaitingMessage As String = "正在確認 FenvoDex 最新版本，請稍候再登入。"
    Private Const StartupUpdatePolicyReadyMessage As String = "版本確認完成，請再次按登入。"
    ''' <summary>
    ''' A value of 15000 gives 15 seconds for a host login reply.
    ''' </summary>
    Private Const HostLoginResponseTimeoutMilliseconds As Integer = 15000
    ''' <summary>
    ''' This constant and the next are counted in seconds, not milliseconds like the neighbouring
    ''' timeouts, and both are set to 10.
    ''' </summary>
    Private Const AdvisoryUpdatePromptSeconds As Integer = 10
    Private Const RequiredUpdatePromptSeconds As Integer = 10
    Private RequiredUpdateActive As Boolean
    Private RequiredUpdateVersion As String
    Private RequiredMinimumVersion As String
    Private RequiredUpdateAttemptState As FenvodexRequiredUpdateAttemptState
    Private LastAdvisoryVersionPrompt As String
    Private MainTradingAdvisoryNotice As Guna2Panel
    Private PendingMainTradingAdvisoryVersion As String
    Private PendingMainTradingAdvisoryNotes As String
    Private PendingMainTradingAdvisoryKind As String
    Private MainTradingAdvisoryRestoreOwner As CTTrading
    Private StartupUpdatePolicyComplete As Boolean
    Private ManualLoginWaitingForUpdatePolicy As Boolean
    Private HostUpdatePromptActive As Boolean
    Private DeferredHostLoginSuccess As String()
    Private HostLoginRequestPending As Boolean
    Private HostLoginAcknowledged As Boolean
    Private DeferredHostUpdatePolicyFrame As String
    ''' <summary>
    ''' These two timers are not in the designer control list, so they are not created by the
    ''' designer and must be assigned before use.
    ''' </summary>
    Private StartupUpdatePolicyTimeoutTimer As System.Windows.Forms.Timer
    Private HostLoginResponseTimeoutTimer As System.Windows.Forms.Timer
    Private ConectStatus As Boolean
    Private DisConnect As Boolean
    Private UID As String
    Private UUID As String
    Private AUUID As String
    Private LogingSuccess As Boolean
    Private AutoLogingStatus As Boolean
    ''' <summary>
    ''' Short holds values up to 32767, which bounds both the progress value and its limit.
    ''' </summary>
    Private ProgressBarValue As Short
    Private ProgressLimit As Short
    Private LoginInfo As String()
    Private dt_Msg As DataTable
    Private dt_AccountID As DataTable
    Private Dir As String
    Private cooldownTime_Mail As Integer
    ''' <summary>
    ''' This allows 10 seconds for each email-verification reply. With a retry limit of 1, a request
    ''' gets at most one retry.
    ''' </summary>
    Private Const HostEmailVerificationTimeoutMilliseconds As Integer = 10000
    Private Const HostEmailVerificationRetryLimit As Integer = 1
    Private Const HostEmailVerificationRequestResultCommand As String = "信箱驗證碼申請結果"
    Private Const HostEmailVerificationConfirmResultCommand As String = "信箱驗證碼確認結果"
    Private HostVersionQueryReplyReceived As Boolean
    Private HostEmailVerificationPending As Boolean
    Private HostEmailVerificationPendingKind As String
    Private HostEmailVerificationPendingFrame As String
    Private HostEmailVerificationRequestId As String
    Private HostEmailVerificationEmail As String
    Private HostEmailVerificationSentEmail As String
    Private HostEmailVerificationRetryCount As Integer
    Private HostEmailVerificationTimeoutTimer As System.Windows.Forms.Timer
    Private cooldownTime_Phone As Integer
    Private PhoneSMSCount As Integer
    Private AutoLoginCount As Short
    Private AutoLoginCheckCount As Short
    Private startTime As DateTime
    Private isDialogOpen As Boolean
    Private Const ReportLogHostName As String = "host.example"
    Private Const ReportLogReplyTimeoutMilliseconds As Integer = 15000
    ''' <summary>
    ''' A value of 2 allows one ticket attempt plus a single further attempt.
    ''' </summary>
    Private Const ReportLogTicketAttemptLimit As Integer = 2
    Private HostReportLogOutbox As FenvodexReportLogOutbox
    ''' <summary>
    ''' As a ReadOnly field with no initializer, the semaphore can only be assigned in a
    ''' constructor, and the reference then stays fixed for the life of the form.
    ''' </summary>
    Private ReadOnly HostReportLogProcessGate As SemaphoreSlim
    ''' <summary>
    ''' This is ReadOnly, so the object reference cannot be replaced after construction.
    ''' </summary>
    Private ReadOnly HostReportLogReplyGate As Object
    Private HostReportLogExpectedCommand As String
    ''' <summary>
    ''' Code that awaits this task's Task resumes with the JObject passed to SetResult. It faults if
    ''' SetException is called, or is cancelled if SetCanceled is called.
    ''' </summary>
    Private HostReportLogPendingReply As TaskCompletionSource(Of JObject)
    Private HostReportLogSessionReady As Boolean
    ''' <summary>
    ''' Subscribers receive the form as sender together with the upload-state arguments. The event
    ''' has no effect when no handler is attached.
    ''' </summary>
    Public Event ReportLogUploadStateChanged As EventHandler(Of FenvodexReportLogUploadStateChangedEventArgs)
    Private HostReportReplyInbox As FenvodexReportReplyInbox
    Private HostReportReplySessionReady As Boolean
    Private MainTradingReportReplyNotice As Guna2Panel
    Private ActiveReportReplyCenter As CTReportReplyCenter

    ''' <summary>
    ''' Declare Ansi marshals both paths as ANSI strings in the system code page and calls
    ''' MoveFileA. It returns nonzero on success and zero on failure, for example when the
    ''' destination file already exists.
    ''' </summary>
    Public Declare Ansi Function MoveFile Lib "kernel32" Alias "MoveFileA" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String) As Integer
End Class

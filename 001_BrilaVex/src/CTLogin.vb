' Declares the login form's controls and the state its handlers share: WithEvents buttons, text
' boxes, panels and timers, a WebSocket4Net client, a kernel32 file-move import, and constants and
' fields for update checks, email and phone code entry, and report-log exchange. No methods are
' declared here, so the form's behaviour comes from code that reads these fields. Every field is
' an instance member, so separate form instances keep separate timers, sockets and pending state.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Newtonsoft.Json.Linq
Imports WebSocket4Net
Imports SuperSocket.ClientEngine
Imports System.Net.Mail
Imports System.Management
Imports MaterialSkin
Imports Guna.UI2.WinForms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind to each control or timer with a Handles clause instead of
    ''' AddHandler.
    ''' </summary>
    Friend WithEvents Guna2BorderlessForm1 As Guna.UI2.WinForms.Guna2BorderlessForm
    Friend WithEvents Timer_ReOpenBrokerAPI As Timer
    Friend WithEvents Timer_CloseBrokerAPI As Timer
    Friend WithEvents Guna2MessageDialog1 As Guna.UI2.WinForms.Guna2MessageDialog
    Friend WithEvents CheckBox_SkipAPI As Guna.UI2.WinForms.Guna2CheckBox
    Friend WithEvents Btn_changeBroker As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_LoginNew As Guna.UI2.WinForms.Guna2GradientButton
    Friend WithEvents NotificationPaint_Ver As Guna.UI2.WinForms.Guna2NotificationPaint
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Panel_apply_Mail As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_SendCode_Mail As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents TB_Apply_Mail As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Panel_Verifier_Mail As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_Confirm_Mail As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Txt_Code_Mail As Guna.UI2.WinForms.Guna2TextBox
    ''' <summary>
    ''' There are separate cooldown timers for mail and phone, so the two flows can run their
    ''' cooldowns independently.
    ''' </summary>
    Friend WithEvents Timer_Cooldown_Mail As Timer
    Friend WithEvents Timer_Cooldown_Phone As Timer
    Friend WithEvents Panel_apply_Phone As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_SendCode_Phone As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents TB_Apply_Phone As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Panel_Verifier_Phone As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_Confirm_Phone As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Txt_Code_Phone As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Btn_Version As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_Confirm2_Phone As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Timer_Sev2Keeplive As Timer

    ''' <summary>
    ''' This is declared without WithEvents, so the socket's events can only be wired with
    ''' AddHandler, and it stays Nothing until a connection object is assigned.
    ''' </summary>
    Dim websocket As WebSocket
    ''' <summary>
    ''' The Alias picks the ANSI entry point, so both paths are marshalled as ANSI strings in the
    ''' system code page. A nonzero return means the move succeeded.
    ''' </summary>
    Declare Function MoveFile Lib "kernel32" Alias "MoveFileA" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String) As Integer
    Dim LastNotifiedReleaseVersion As Version
    Private Const HostProductId As String = "fenvodex"
    Private Const HostUpdatePolicyProtocol As String = "elvalia-policy-v1"
    Private Const HostManualCandidateNotificationKind As String = "manual-candidate"
    Private Const HostManualStableNotificationKind As String = "manual-stable"
    Private Const HostRegistrationWelcomeEmailOwner As String = "host-v1"
    ''' <summary>
    ''' This is in milliseconds (3000 means three seconds) and pairs with
    ''' StartupUpdatePolicyTimeoutTimer below.
    ''' </summary>
    Private Const StartupUpdatePolicyTimeoutMilliseconds As Integer = 3000
    ''' <summary>
    ''' The text asks the user to wait while the latest FenvoDex version is confirmed before logging
    ''' in. The ready message asks the user to press login again once the check is done.
    ''' </summary>
    Private Const StartupUpdatePolicyWaitingMessage As String = "正在確認 FenvoDex 最新版本，請稍候再登入。"
    Private Const StartupUpdatePolicyReadyMessage As String = "版本確認完成，請再次按登入。"
    ''' <summary>
    ''' This is in seconds, unlike the millisecond timeouts elsewhere in the form.
    ''' </summary>
    Private Const AdvisoryUpdatePromptSeconds As Integer = 10
    Private Const RequiredUpdatePromptSeconds As Integer = 10
    Private MainTradingAdvisoryNotice As Guna.UI2.WinForms.Guna2Panel
    Private PendingMainTradingAdvisoryVersion As String
    Private PendingMainTradingAdvisoryNotes As String
    Private PendingMainTradingAdvisoryKind As String
    Private MainTradingAdvisoryRestoreOwner As CTTrading
    ''' <summary>
    ''' An array field stays Nothing until assigned, so readers must check for Nothing first.
    ''' </summary>
    Private DeferredHostLoginSuccess As String()
    Private StartupUpdatePolicyTimeoutTimer As Timer
    ''' <summary>
    ''' Fields declared with Dim at class level are Private. This array starts as Nothing because it
    ''' has no size.
    ''' </summary>
    Dim LoginInfo() As String
    Dim dt_Msg As DataTable
    Dim dt_AccountID As DataTable
    ''' <summary>
    ''' At 10000 milliseconds, one retry allows up to about twenty seconds of waiting across two
    ''' attempts.
    ''' </summary>
    Private Const HostEmailVerificationTimeoutMilliseconds As Integer = 10000
    Private Const HostEmailVerificationRetryLimit As Integer = 1
    Private Const HostEmailVerificationRequestResultCommand As String = "信箱驗證碼申請結果"
    Private Const HostEmailVerificationConfirmResultCommand As String = "信箱驗證碼確認結果"
    Private HostEmailVerificationTimeoutTimer As Timer
    ''' <summary>
    ''' This defaults to DateTime.MinValue until assigned, so elapsed-time maths before that gives a
    ''' very large span.
    ''' </summary>
    Dim startTime As DateTime
    Private Const ReportLogHostName As String = "logs.futuresdesk.example"
    Private Const ReportLogReplyTimeoutMilliseconds As Integer = 15000
    Private Const ReportLogTicketAttemptLimit As Integer = 2
    Private HostReportLogOutbox As FenvodexReportLogOutbox
    ''' <summary>
    ''' A TaskCompletionSource can complete only once, so each awaited reply needs a fresh instance.
    ''' </summary>
    Private HostReportLogPendingReply As System.Threading.Tasks.TaskCompletionSource(Of Newtonsoft.Json.Linq.JObject)
    Private HostReportLogSessionReady As Boolean
    ''' <summary>
    ''' Handlers receive the sender plus FenvodexReportLogUploadStateChangedEventArgs, and the event
    ''' is Nothing-safe when raised with RaiseEvent.
    ''' </summary>
    Public Event ReportLogUploadStateChanged As EventHandler(Of FenvodexReportLogUploadStateChangedEventArgs)
    Private HostReportReplyInbox As FenvodexReportReplyInbox
    Private HostReportReplySessionReady As Boolean
    Private MainTradingReportReplyNotice As Guna.UI2.WinForms.Guna2Panel
    Private ActiveReportReplyCenter As CTReportReplyCenter
End Class

' Declares the login form's shared state (update-lockdown flags, host login and email-verification
' tracking, connection and auto-login status, progress and cooldown counters) and builds the form
' in its constructor. Dispose releases the designer's component container before the base form is
' torn down.
Imports System.Data.OleDb
Imports System.Management
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports CTOS.CTOSMessage
Imports Guna.UI2
Imports Guna.UI2.WinForms
Imports HZH_Controls
Imports MasterFutTradeCS.Utility
Imports MLApi_Fut_GWQrySSO
Imports Newtonsoft.Json
Imports QRCoder
Imports SuperSocket.ClientEngine
Imports WebSocket4Net

Partial Public Class CTLogin
    Inherits Form

    '-----------------------------------------------------Timer,Websocket declare------------------------------------------------------


    Dim VerificationSocketStopping As Boolean = False
    '-----------------------------------------------------Required-update lockdown------------------------------------------------------
    ' RequiredUpdateAttemptState tracks automatic versus user-driven re-entry.
    Private RequiredUpdateActive As Boolean = False
    Private RequiredUpdateVersion As String = ""
    Private RequiredMinimumVersion As String = ""
    ''' <summary>
    ''' A new form starts with the automatic update attempt still available.
    ''' </summary>
    Private RequiredUpdateAttemptState As FenvodexRequiredUpdateAttemptState = FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable
    Private LastAdvisoryVersionPrompt As String = ""
    ' Advisory shown on the Trading surface and the CTTrading form it belongs to.
    Private StartupUpdatePolicyComplete As Boolean = False
    Private ManualLoginWaitingForUpdatePolicy As Boolean = False
    Private HostUpdatePromptActive As Boolean = False
    Private HostLoginRequestPending As Boolean = False
    Private HostLoginAcknowledged As Boolean = False
    Private DeferredHostUpdatePolicyFrame As String = String.Empty
    '-----------------------------------------------------Check PC Infos and User Login Status------------------------------------------------------
    Dim ConectStatus As Boolean = False
    Dim DisConnect As Boolean = False
    Dim UID As String = ""
    Dim UUID As String = ""
    Dim AUUID As String = ""
    Dim LogingSuccess As Boolean = False
    Dim AutoLogingStatus As Boolean = False
    ''' <summary>
    ''' Both progress fields are Short, so neither can hold a value above 32767.
    ''' </summary>
    Dim ProgressBarValue As Short = 0
    Dim ProgressLimit As Short = 100
    ''' <summary>
    ''' The trailing backslash lets a file name be appended to Dir directly, for example Dir +
    ''' "x.dat".
    ''' </summary>
    Dim Dir As String = Application.StartupPath + "\"
    Dim cooldownTime_Mail As Integer = 60
    Private HostVersionQueryReplyReceived As Boolean = False
    Private HostEmailVerificationPending As Boolean = False
    Private HostEmailVerificationPendingKind As String = String.Empty
    Private HostEmailVerificationPendingFrame As String = String.Empty
    Private HostEmailVerificationRequestId As String = String.Empty
    Private HostEmailVerificationEmail As String = String.Empty
    Private HostEmailVerificationSentEmail As String = String.Empty
    Private HostEmailVerificationRetryCount As Integer = 0
    Dim cooldownTime_Phone As Integer = 60
    Dim PhoneSMSCount As Integer = 0
    Dim AutoLoginCount As Short = 0
    Dim AutoLoginCheckCount As Short = 0
    Private isDialogOpen As Boolean = False
    ''' <summary>
    ''' An initial and maximum count of 1 lets only one caller hold the gate at a time; any other
    ''' waiter blocks until it is released.
    ''' </summary>
    Private ReadOnly HostReportLogProcessGate As New System.Threading.SemaphoreSlim(1, 1)
    Private ReadOnly HostReportLogReplyGate As New Object()
    Private HostReportLogExpectedCommand As String = String.Empty

    ''' <summary>
    ''' InitializeComponent must run first so the designer-created controls exist before any other
    ''' code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if releasing the components
        ' throws.
        Try
            ' Components are released only on an explicit Dispose call; when disposing is False,
            ' managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class

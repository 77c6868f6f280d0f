' Connects the form's mobile sync controls to the sync client held in _sync. Both button handlers
' follow the same path: start the client if none exists, stop early when tMobilstatus holds the
' missing-trading-account message, poll up to 8 seconds for a connection, then call
' SetupAccountAsync. The binding-code handler also starts a timeout watcher and then requests a
' one-time code. _bindingCodeLoading blocks a second binding request while one is running. Owner
' registration and status publishing reuse the same connected client.
Imports System.Runtime.InteropServices
Imports System.Net.WebSockets
Imports System.Threading
Imports System.Net.Http
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports MasterFutTradeCS.Futures
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Threading.Tasks
Imports System.Numerics
Imports SuperSocket.ClientEngine
Imports System.Net.Sockets
Imports MasterFutTradeCS
Imports System.Diagnostics
Imports Microsoft.VisualBasic.ApplicationServices
Partial Public Class CTTrading
    Inherits Form


    Private Async Sub BtnStartMobileSync_Click()
        Try
            Debug.WriteLine("手機 Web 同步：按下啟動")
            If _sync Is Nothing Then
                StartMobileWebSync()
            End If
            ' The status is read after the start attempt. When it holds the missing-account
            ' message, the method returns before waiting and puts the binding button and progress
            ' bar back to their idle state.
            If tMobilstatus = "尚未取得交易帳號 ID，請先登入 AP" Then
                _bindingCodeLoading = False
                btnCreateBindingCode.Enabled = True
                btnCreateBindingCode.Text = "重新產生 QR Code"
                progressBindingQr.Visible = False
                progressBindingQr.Style = ProgressBarStyle.Blocks
                Exit Sub
            End If
            Debug.WriteLine("手機 Web 同步：等待 WebSocket 連線")
            ' If the client is not connected within 8000 ms, the user is told so and the account
            ' is not set up.
            If Not Await WaitMobileWebSyncConnectedAsync(8000) Then
                MessageBox.Show("手機 Web 同步尚未連線，請確認網路或稍後再試。")
                Exit Sub
            End If
            Debug.WriteLine("手機 Web 同步：WebSocket 已連線，開始同步帳號")
            Await SetupAccountAsync()
        Catch ex As Exception
            Log_Add("系統", "手機 Web 同步啟動失敗：" & ex.Message, False, True)
            MessageBox.Show("手機 Web 同步啟動失敗：" & ex.Message)
        End Try
    End Sub

    Private Async Sub BtnCreateBindingCode_Click(sender As Object, e As EventArgs) Handles btnCreateBindingCode.Click
        ' Re-entry guard: clicks while a request is in progress are ignored. The early-exit branch
        ' below clears the flag itself.
        If _bindingCodeLoading Then
            Exit Sub
        End If
        Try
            SetBindingCodeLoading("正在連線同步主機...")
            If _sync Is Nothing Then
                StartMobileWebSync()
            End If
            If tMobilstatus = "尚未取得交易帳號 ID，請先登入 AP" Then
                _bindingCodeLoading = False
                btnCreateBindingCode.Enabled = True
                btnCreateBindingCode.Text = "重新產生 QR Code"
                progressBindingQr.Visible = False
                progressBindingQr.Style = ProgressBarStyle.Blocks
                Exit Sub
            End If
            If Not Await WaitMobileWebSyncConnectedAsync(8000) Then
                SetBindingCodeFailed("手機 Web 同步尚未連線，請確認網路或稍後再試。")
                Log_Add("系統", "手機 Web 同步尚未連線，請確認網路或稍後再試。", False, True)
                Exit Sub
            End If
            SetBindingCodeLoading("正在準備 AP 帳號資訊...")
            Await SetupAccountAsync()
            SetBindingCodeLoading("正在向同步主機取得一次性綁定碼...")
            ' The watcher is started before the request, so the time spent waiting for the code
            ' counts toward the timeout.
            StartBindingCodeTimeoutWatcher()
            Await RequestMobileWebBindingCodeAsync()
        Catch ex As Exception
            SetBindingCodeFailed("產生手機綁定碼失敗：" & ex.Message)
            MessageBox.Show("產生手機綁定碼失敗：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Polls every 100 ms, so an 8000 ms timeout allows about 80 checks. If _sync is Nothing, the
    ''' loop never runs and the result is False at once. The last line checks the connection again,
    ''' so a connection made on the final tick still returns True.
    ''' </summary>
    Private Async Function WaitMobileWebSyncConnectedAsync(Optional timeoutMs As Integer = 5000) As Task(Of Boolean)
        Dim startedAt = DateTimeOffset.Now
        While _sync IsNot Nothing AndAlso Not _sync.IsConnected
            If (DateTimeOffset.Now - startedAt).TotalMilliseconds >= timeoutMs Then
                Return False
            End If
            Await Task.Delay(100)
        End While
        Return _sync IsNot Nothing AndAlso _sync.IsConnected
    End Function

    Private Function GetCurrentConnectionUiState() As JObject
        ' On a worker thread the call is marshalled through a blocking Invoke. The nested call
        ' then runs on the UI thread and takes the direct path.
        If Me.InvokeRequired Then
            Dim state As JObject = Nothing
            Me.Invoke(CType(Sub() state = GetCurrentConnectionUiState(), MethodInvoker))
            Return state
        End If
        Return GetCurrentConnectionStatusUiState()
    End Function

    Public Async Function CompleteFenvodexMobileOwnerRegistrationAsync(registrationEmail As String) As Task
        If String.IsNullOrWhiteSpace(registrationEmail) Then Return
        If _sync Is Nothing OrElse Not _sync.IsConnected Then
            Log_Add("系統", "手機版自動歸戶待同步主機連線後重試。", False, False)
            Return
        End If
        Dim apDeviceUuid As String = FenvodexDeviceIdentity.GetOrCreateApDeviceUuidForInstance(Nothing)
        ' Registration is skipped when an owner proof is already stored for this device UUID. The
        ' email is trimmed and Guid.Empty is passed with it.
        If Not String.IsNullOrWhiteSpace(FenvodexOwnerProofStore.LoadForCurrentInstance(apDeviceUuid, Nothing)) Then Return
        Try
            Await _sync.CompleteOwnerRegistrationAsync(registrationEmail.Trim(), Guid.Empty, CancellationToken.None)
            Log_Add("系統", "這台下單機已完成手機版自動歸戶。", True, False)
        Catch ex As Exception
            Log_Add("系統", "手機版自動歸戶待處理：" & ex.Message, False, False)
        End Try
    End Function

    Public Async Sub TradingStatus()
        Try
            Dim screenState As String = GetMobileScreenState()
            Dim tradingState As String = If(Btn_Start2.Checked, "running", "stopped")
            ' tradingState is "running" when Btn_Start2 is checked and "stopped" otherwise.
            ' updatedAt uses the round-trip "o" format. Any exception is caught and dropped,
            ' including the case where no sync client exists.
            Await _sync.PublishAccountSummaryAsync(New JObject(New JProperty("tradingState", tradingState), New JProperty("screenState", screenState), New JProperty("updatedAt", DateTimeOffset.Now.ToString("o"))), CancellationToken.None)
        Catch ex As Exception
        End Try
    End Sub
End Class

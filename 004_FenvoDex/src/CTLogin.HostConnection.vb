' Manages the form's WebSocket link to the host verification server: opening and re-opening it,
' querying the host for an update policy, sending login frames with a reply timeout, and routing
' incoming frames by their first pipe-separated field. The socket event handlers all hop to the UI
' thread and reset the same handshake flags before acting. Shared flags such as
' RequiredUpdateActive, VerificationSocketStopping, StartupUpdatePolicyComplete and
' HostLoginRequestPending decide whether reconnects, version queries and logins may go ahead.
' Logins are refused until the startup update policy has been received or its timeout has passed.
' A success reply that arrives while an update prompt is pending is held back and finished later.
Imports System.Net.Sockets
Imports System.IO
Imports Guna.UI2.AnimatorNS
Imports MaterialSkin
Imports WebSocket4Net
Imports System.Drawing
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tears the connection down. permanentStop=True sets VerificationSocketStopping, which later
    ''' stops the Closed, Error, disconnect-timer and Opened paths from reconnecting or re-querying.
    ''' </summary>
    Private Sub StopAndCloseVerificationSocket(permanentStop As Boolean)
        VerificationSocketStopping = permanentStop
        HostVersionQueryReplyReceived = False
        ResetHostEmailVerificationOperation()
        SuspendHostReportLogSession()
        ResetHostLoginHandshakeState()

        ' The field is cleared before Close, so GetWebSocketStatus and GetCTHostConnectStatus
        ' report the link as down straight away.
        Dim socket As WebSocket4Net.WebSocket = websocket
        websocket = Nothing

        If socket Is Nothing Then Return

        ' Handlers are detached before Close, so Websocket_Closed never runs for this socket and
        ' Timer_Disconnect is not started to rebuild it.
        RemoveHandler socket.MessageReceived, AddressOf Websocket_MessageReceived
        RemoveHandler socket.Opened, AddressOf Websocket_Opened
        RemoveHandler socket.Closed, AddressOf Websocket_Closed
        RemoveHandler socket.Error, AddressOf Websocket_Error

        ' Any failure while closing is swallowed. By this point the field and the handlers are
        ' already gone.
        Try
            socket.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the socket's thread, so it re-posts itself to the UI thread with BeginInvoke before
    ''' it touches controls or shared flags.
    ''' </summary>
    Private Sub Websocket_Opened(sender As Object, e As EventArgs)
        If Me.InvokeRequired Then
            Dim d As New EventHandler(AddressOf Websocket_Opened)
            Me.BeginInvoke(d, New Object() {sender, e})
        Else
            Try
                SuspendHostReportLogSession()
                ResetHostLoginHandshakeState()
                HostVersionQueryReplyReceived = False
                ResetHostEmailVerificationOperation()
                ConectStatus = True
                GroupBox_CreateError.Hide()
                If GroupBox_CreateError.Visible Then
                    GroupBox_CreateError.Hide()
                End If
                If GroupBox_APIError.Visible Then
                    GroupBox_APIError.Hide()
                End If
                ' On the first connections, before any policy has arrived, the startup timeout is
                ' armed along with the version query, so login is not blocked forever if the host
                ' never replies.
                If Not StartupUpdatePolicyComplete Then
                    StartStartupUpdatePolicyTimeout()
                    SendHostVersionQuery()
                ElseIf (Not LogingSuccess AndAlso Not RequiredUpdateActive AndAlso Not VerificationSocketStopping) Then
                    SendHostVersionQuery()
                End If

                ' DisConnect is set by the Closed or Error handlers. A reconnect after a
                ' successful login triggers a silent re-verification; otherwise the flag is just
                ' cleared.
                If DisConnect Then
                    If LogingSuccess Then
                        SetReConnect()
                    Else
                        DisConnect = False
                    End If
                End If

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends the re-verification command for the address in the mail box. A blank address skips
    ''' sending, and DisConnect is cleared either way. On Error Resume Next hides any failure in
    ''' SendHostLogin, including a send on a socket that is not open.
    ''' </summary>
    Public Sub SetReConnect()
        On Error Resume Next
        Dim account As String = If(TB_Apply_Mail.Text, String.Empty).Trim()
        If String.IsNullOrWhiteSpace(account) Then
            Debug.WriteLine("略過 Host 重新驗證：會員帳號為空白。")
            DisConnect = False
            Return
        End If

        SendHostLogin("下單機重新驗證LitePro", account)
        DisConnect = False
    End Sub

    ''' <summary>
    ''' Clears the handshake state on the UI thread. Unless a required update or a permanent stop is
    ''' active, it marks the link as dropped and starts Timer_Disconnect to rebuild it.
    ''' </summary>
    Private Sub Websocket_Closed(ByVal sender As Object, ByVal e As EventArgs)
        If Me.InvokeRequired Then
            Me.BeginInvoke(Sub() Websocket_Closed(sender, e))
        Else
            SuspendHostReportLogSession()
            ResetHostLoginHandshakeState()
            HostVersionQueryReplyReceived = False
            ResetHostEmailVerificationOperation()
            ConectStatus = False
            If RequiredUpdateActive Then Return
            If VerificationSocketStopping Then Return
            DisConnect = True
            Timer_Disconnect.Start()
        End If
    End Sub

    ''' <summary>
    ''' The timer is one-shot: it stops itself first, then creates a new connection only if the
    ''' current socket is not Open.
    ''' </summary>
    Private Sub Timer_Disconnect_Tick(sender As Object, e As EventArgs) Handles Timer_Disconnect.Tick
        On Error Resume Next
        Timer_Disconnect.Stop()
        If VerificationSocketStopping Then Exit Sub
        If GetWebSocketStatus() = False Then
            CreateClineConnect()
        End If
    End Sub

    ''' <summary>
    ''' Unlike Websocket_Closed, this only marks DisConnect and does not start Timer_Disconnect, so
    ''' reconnecting is left to the Closed event or the auto-login timer.
    ''' </summary>
    Private Sub Websocket_Error(sender As Object, e As SuperSocket.ClientEngine.ErrorEventArgs)
        If Me.InvokeRequired Then
            Me.BeginInvoke(Sub() Websocket_Error(sender, e))
        Else
            SuspendHostReportLogSession()
            ResetHostLoginHandshakeState()
            HostVersionQueryReplyReceived = False
            ResetHostEmailVerificationOperation()
            ConectStatus = False
            If RequiredUpdateActive Then Return
            If VerificationSocketStopping Then Return
            DisConnect = True
        End If
    End Sub

    Private Sub Timer_AutoLogin_Tick(sender As Object, e As EventArgs) Handles Timer_AutoLogin.Tick
        ' Auto-login stops for good once the form is hidden, the trading screen is shown, the exit
        ' flag is set or CheckAcountID reports true. The attempt counter is reset to 0.
        If Not Me.Visible Or CTTrading.Visible Or CTTrading.GetSetExitStr = True Or CheckAcountID() = True Then
            Timer_AutoLogin.Stop()
            AutoLoginCount = 0
        Else
            ' While the startup update policy is still pending, the tick simply waits and does not
            ' count as an attempt.
            If Not CanStartHostLogin(False) Then
                Return
            End If

            ' Both the saved email and the phone must be filled, and both verify buttons must be
            ' checked with the verified caption. Otherwise the registration prompt is shown, which
            ' also stops this timer.
            If Not ((Not String.IsNullOrWhiteSpace(My.Settings.Apply_Mail) AndAlso
                     Not String.IsNullOrWhiteSpace(TB_Apply_Phone.Text) AndAlso
                     Btn_SendCode_mail.Checked AndAlso
                     Btn_SendCode_mail.Text = "已驗證") AndAlso
                    (Btn_SendCode_Phone.Checked AndAlso
                     Btn_SendCode_Phone.Text = "已驗證")) Then
                ShowRegistrationRequired()
                Return
            End If

            ' The counter gives six tries while waiting for an open socket. On the 7th tick it
            ' resets to 0 and opens a new connection if the socket is still not Open, then
            ' counting starts again.
            AutoLoginCount += 1
            If AutoLoginCount > 6 Then
                AutoLoginCount = 0
                If GetWebSocketStatus() = False Then
                    CreateClineConnect()
                End If
                Return
            End If

            If GetWebSocketStatus() Then
                Timer_AutoLogin.Stop()
                CheckBtnChecked()
                CheckSelectedIndex()
                ' Once the login frame is sent, Timer_AutoLoginCheck takes over resending until
                ' the login status flag is set.
                If SendHostLogin("下單機登入LitePro", My.Settings.Apply_Mail) Then
                    Timer_AutoLoginCheck.Start()
                End If
            End If
        End If
    End Sub

    Public Sub CheckSelectedIndex()
        If TabControlExt1.SelectedIndex <> 0 Then
            TabControlExt1.SelectTab("登入")
        End If
    End Sub

    Public Sub CheckBtnChecked()
        If Btn_Login.Checked = False Then
            Btn_Apply.Checked = False
            Btn_Login.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Resends the login on each tick until AutoLogingStatus is set elsewhere or the count exceeds
    ''' 10, so it stops on the 11th tick. It also stops if a send is refused.
    ''' </summary>
    Private Sub Timer_AutoLoginCheck_Tick(sender As Object, e As EventArgs) Handles Timer_AutoLoginCheck.Tick
        AutoLoginCheckCount += 1
        Try
            If AutoLogingStatus Or AutoLoginCheckCount > 10 Then
                Timer_AutoLoginCheck.Stop()
                AutoLoginCheckCount = 0
                AutoLogingStatus = False
            Else
                ' Because HostLoginRequestPending is already set, these resends do not restart the
                ' 15-second reply timeout.
                If Not SendHostLogin("下單機登入LitePro", My.Settings.Apply_Mail) Then
                    Timer_AutoLoginCheck.Stop()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing socket throws inside the Try, and the caught path returns 0, which converts to
    ''' False.
    ''' </summary>
    Function GetWebSocketStatus() As Boolean
        Try
            Return websocket.State = WebSocketState.Open
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function GetCTHostConnectStatus() As Boolean
        ' True only when a socket is set and its state is Open.
        Dim socket As WebSocket4Net.WebSocket = websocket
        Return socket IsNot Nothing AndAlso socket.State = WebSocket4Net.WebSocketState.Open
    End Function

    Sub KeepaLive()
        TrySendHostKeepAlive()
    End Sub

    ''' <summary>
    ''' Builds a KeepaLive frame from the mail box, UUID and installation id. It returns False
    ''' instead of throwing when the socket is closed or the send fails.
    ''' </summary>
    Private Function TrySendHostKeepAlive() As Boolean
        Try
            If Not GetWebSocketStatus() Then
                Return False
            End If

            websocket.Send("KeepaLive|LitePro|" & TB_Apply_Mail.Text & "|" & UUID & "|" & HostInstallationId)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reconnects only when no required update or permanent stop is active and the link is marked
    ''' down.
    ''' </summary>
    Sub SetConnec()
        If Not RequiredUpdateActive AndAlso Not VerificationSocketStopping AndAlso ConectStatus = False Then
            CreateClineConnect()
        End If

    End Sub

    ''' <summary>
    ''' Clears the label only while it still shows the waiting message, so another error text is
    ''' left visible.
    ''' </summary>
    Private Sub ClearStartupUpdatePolicyWaitingStatus()
        If Lab_CreateError.Text = StartupUpdatePolicyWaitingMessage Then
            Lab_CreateError.Text = String.Empty
            GroupBox_CreateError.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Shows the ready notice only when a manual login was turned away earlier, then clears that
    ''' flag so the notice appears once.
    ''' </summary>
    Private Sub ShowStartupUpdatePolicyReadyStatus()
        If Not ManualLoginWaitingForUpdatePolicy Then
            Return
        End If

        ClearStartupUpdatePolicyWaitingStatus()
        ManualLoginWaitingForUpdatePolicy = False
        Lab_CreateError.Text = StartupUpdatePolicyReadyMessage
        If Me.Visible Then
            Guna2Transition1.ShowSync(GroupBox_CreateError, False)
        End If
    End Sub

    ''' <summary>
    ''' Gates every host login. A required update always blocks, and with showStatus it shows the
    ''' update prompt. An open prompt or an incomplete startup policy also blocks; with showStatus
    ''' it flags the manual login as waiting and shows the waiting message.
    ''' </summary>
    Private Function CanStartHostLogin(showStatus As Boolean) As Boolean
        If RequiredUpdateActive Then
            If showStatus AndAlso Not HostUpdatePromptActive Then
                ShowHostUpdatePrompt(True, RequiredUpdateVersion, "請先完成更新，才能重新登入。")
            End If
            Return False
        End If

        If HostUpdatePromptActive OrElse Not StartupUpdatePolicyComplete Then
            If showStatus AndAlso Not HostUpdatePromptActive Then
                ManualLoginWaitingForUpdatePolicy = True
                LoginFail_notDialog(StartupUpdatePolicyWaitingMessage)
            End If
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True once a frame is sent. The frame is command|account|UUID|current
    ''' version|installation id|compact JSON of product id and protocol version.
    ''' </summary>
    Private Function SendHostLogin(command As String, account As String) As Boolean
        If Not CanStartHostLogin(False) Then
            Return False
        End If

        ' The full login also needs a phone number. A blank account or phone sends nothing and
        ' shows the registration prompt; re-verification with a blank account just returns False.
        If command = "下單機登入LitePro" AndAlso
           (String.IsNullOrWhiteSpace(account) OrElse String.IsNullOrWhiteSpace(TB_Apply_Phone.Text)) Then
            ShowRegistrationRequired()
            Return False
        End If

        If String.IsNullOrWhiteSpace(account) Then
            Return False
        End If

        ' Only a fresh login arms the 15-second reply timeout. Re-verification frames and repeat
        ' logins while one is pending do not reset it.
        Dim waitForProtocolReply As Boolean = command = "下單機登入LitePro" AndAlso Not HostLoginRequestPending
        Dim sendItemStr() As String = {
            command,
            account,
            UUID,
            CTTrading.NotificationPaint_Ver.Text,
            HostInstallationId,
            BuildHostUpdatePolicyMetadata()
        }
        Dim sendText As String = Join(sendItemStr, "|")
        websocket.Send(sendText)

        ' Every send marks a reply as pending and not yet acknowledged. The success handler and
        ' the timeout tick read these two flags.
        HostLoginRequestPending = True
        HostLoginAcknowledged = False
        If waitForProtocolReply Then
            StartHostLoginResponseTimeout()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Cancels all auto-login activity, shows a dialog, switches to the registration tab and
    ''' refreshes the stored verification state for the current email and phone.
    ''' </summary>
    Private Sub ShowRegistrationRequired()
        Timer_AutoLogin.Stop()
        Timer_AutoLoginCheck.Stop()
        AutoLoginCount = 0
        AutoLoginCheckCount = 0
        ManualLoginWaitingForUpdatePolicy = False
        SetProgressbar(False)

        SetMessageDialog("請先完成註冊", "請先填寫 Email 與手機，並完成兩項驗證。", "info")
        TabControlExt1.SelectTab("註冊")
        Btn_Apply.Checked = True
        CircleBtn_Login.Image = My.Resources.user_add_line_36_white
        CircleBtn_Login.Visible = True
        IsVerifiedINI_Mail(TB_Apply_Mail.Text.Trim())
        IsVerifiedINI_Phone(TB_Apply_Phone.Text.Trim())
    End Sub

    ''' <summary>
    ''' Called on every open, close, error and failure reply, so a stale pending login, deferred
    ''' policy frame or deferred success never carries over to a new connection.
    ''' </summary>
    Private Sub ResetHostLoginHandshakeState()
        StopHostLoginResponseTimeout()
        HostLoginRequestPending = False
        HostLoginAcknowledged = False
        DeferredHostUpdatePolicyFrame = String.Empty
        DeferredHostLoginSuccess = Nothing
    End Sub

    Private Function BuildHostUpdatePolicyMetadata() As String
        Dim capability As New Newtonsoft.Json.Linq.JObject From {
            {"productId", HostProductId},
            {"protocolVersion", HostUpdatePolicyProtocol}
        }
        Return capability.ToString(Newtonsoft.Json.Formatting.None)
    End Function

    ''' <summary>
    ''' The timer is created lazily with a 15000 ms interval. Stop then Start restarts the full 15
    ''' seconds on each call.
    ''' </summary>
    Private Sub StartHostLoginResponseTimeout()
        If HostLoginResponseTimeoutTimer Is Nothing Then
            HostLoginResponseTimeoutTimer = New Timer() With {.Interval = 15000}
            AddHandler HostLoginResponseTimeoutTimer.Tick, AddressOf HostLoginResponseTimeout_Tick
        End If

        HostLoginResponseTimeoutTimer.Stop()
        HostLoginResponseTimeoutTimer.Start()
    End Sub

    ''' <summary>
    ''' With disposeTimer the Tick handler is detached and the timer disposed, so the next Start
    ''' creates a fresh one.
    ''' </summary>
    Private Sub StopHostLoginResponseTimeout(Optional disposeTimer As Boolean = False)
        If HostLoginResponseTimeoutTimer Is Nothing Then
            Return
        End If

        HostLoginResponseTimeoutTimer.Stop()
        If disposeTimer Then
            RemoveHandler HostLoginResponseTimeoutTimer.Tick, AddressOf HostLoginResponseTimeout_Tick
            HostLoginResponseTimeoutTimer.Dispose()
            HostLoginResponseTimeoutTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs once per arm because it stops its own timer first. It does nothing if the reply already
    ''' came or no request is pending.
    ''' </summary>
    Private Sub HostLoginResponseTimeout_Tick(sender As Object, e As EventArgs)
        StopHostLoginResponseTimeout()
        If Not HostLoginRequestPending OrElse HostLoginAcknowledged Then
            Return
        End If

        HostLoginRequestPending = False
        DeferredHostUpdatePolicyFrame = String.Empty
        DeferredHostLoginSuccess = Nothing
        Timer_AutoLoginCheck.Stop()
        AutoLoginCheckCount = 0
        AutoLogingStatus = False
        SetProgressbar(False)
        LoginFail_notDialog("驗證伺服器 15 秒內未回覆，已重新連線，請再按一次登入。")
        CTTrading.Log_Add("異常", "Host 登入回覆逾時，已釋放權限確認畫面並重建驗證連線。", False, False)

        ' After a timeout the connection is rebuilt and auto-login restarted, unless a required
        ' update or a permanent stop forbids reconnecting.
        If RequiredUpdateActive OrElse VerificationSocketStopping Then
            Return
        End If

        ConectStatus = False
        CreateClineConnect()
        If My.Settings.Login_AutoLogin Then
            Timer_AutoLogin.Start()
        End If
    End Sub

    ''' <summary>
    ''' Sends the version-query command with the current version and the same capability JSON as the
    ''' login frame. The reply is either an update-policy frame or a platform-version frame.
    ''' </summary>
    Private Sub SendHostVersionQuery()
        Dim sendItemStr() As String = {
            "當前版本_下單機LitePro",
            CTTrading.NotificationPaint_Ver.Text,
            BuildHostUpdatePolicyMetadata()
        }
        Dim sendText As String = Join(sendItemStr, "|")
        websocket.Send(sendText)
    End Sub

    ''' <summary>
    ''' The timer is created lazily with StartupUpdatePolicyTimeoutMilliseconds, and each call
    ''' restarts the full interval.
    ''' </summary>
    Private Sub StartStartupUpdatePolicyTimeout()
        If StartupUpdatePolicyTimeoutTimer Is Nothing Then
            StartupUpdatePolicyTimeoutTimer = New Timer() With {.Interval = StartupUpdatePolicyTimeoutMilliseconds}
            AddHandler StartupUpdatePolicyTimeoutTimer.Tick, AddressOf StartupUpdatePolicyTimeout_Tick
        End If

        StartupUpdatePolicyTimeoutTimer.Stop()
        StartupUpdatePolicyTimeoutTimer.Start()
    End Sub

    Private Sub StopStartupUpdatePolicyTimeout(Optional disposeTimer As Boolean = False)
        If StartupUpdatePolicyTimeoutTimer Is Nothing Then
            Return
        End If

        StartupUpdatePolicyTimeoutTimer.Stop()
        If disposeTimer Then
            RemoveHandler StartupUpdatePolicyTimeoutTimer.Tick, AddressOf StartupUpdatePolicyTimeout_Tick
            StartupUpdatePolicyTimeoutTimer.Dispose()
            StartupUpdatePolicyTimeoutTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' If no policy has arrived when the timer fires and the socket is still open, the startup
    ''' policy is treated as complete so logins can go ahead; the full host login checks the policy
    ''' again.
    ''' </summary>
    Private Sub StartupUpdatePolicyTimeout_Tick(sender As Object, e As EventArgs)
        StopStartupUpdatePolicyTimeout()
        If StartupUpdatePolicyComplete OrElse RequiredUpdateActive Then
            Return
        End If

        ' With the socket down, the policy stays incomplete, and the next Websocket_Opened arms
        ' this timeout again.
        If Not GetWebSocketStatus() Then
            Return
        End If

        StartupUpdatePolicyComplete = True
        ShowStartupUpdatePolicyReadyStatus()
        CTTrading.Log_Add("系統", "開機更新政策查詢超過 3 秒，先接續登入；Host 完整登入仍會再次檢查更新政策。", False, False)
    End Sub

    ''' <summary>
    ''' Returns False only when the frame is not a revision frame, which lets the dispatcher keep
    ''' trying. A parsed warning is logged and the frame is still consumed; otherwise the settlement
    ''' date is queued on the trading form.
    ''' </summary>
    Private Function TryHandleHostSettlementRevisionFrame(frame As String) As Boolean
        Dim settlementDate As String = String.Empty
        Dim warning As String = String.Empty
        If Not FenvodexOverseasSettlementFeedClient.TryParseRevisionFrame(
                   frame,
                   settlementDate,
                   warning) Then
            Return False
        End If

        If warning.Length > 0 Then
            CTTrading.Log_Add("異常", warning, False, False)
            Return True
        End If

        CTTrading.QueueHostSettlementRevision(settlementDate)
        Return True
    End Function

    ''' <summary>
    ''' The message text is read before marshalling. On the UI thread, the email, settlement,
    ''' report-reply and report-log handlers each get first claim, and only unclaimed frames reach
    ''' the switch on the first pipe field.
    ''' </summary>
    Private Sub Websocket_MessageReceived(ByVal sender As Object, ByVal e As MessageReceivedEventArgs)
        Dim rcv As String = e.Message

        If Me.InvokeRequired Then
            Me.BeginInvoke(Sub() Websocket_MessageReceived(sender, e))
        Else

            If TryHandleHostEmailVerificationFrame(rcv) Then Return
            If TryHandleHostSettlementRevisionFrame(rcv) Then Return
            If TryHandleHostReportReplyFrame(rcv) Then Return
            If TryHandleHostReportLogFrame(rcv) Then Return
            Select Case rcv.Split("|")(0)
                Case "CTPro更新政策"
                    HostVersionQueryReplyReceived = True
                    ApplyHostUpdatePolicy(rcv)

                Case "設備帳號未註冊開通!"
                    ResetHostLoginHandshakeState()
                    Dim msg As String = "設備帳號尚未完成註冊或綁定，請前往註冊頁面提交註冊資料。"
                    LoginFail_notDialog(msg)
                    SetMessageDialog("系統通知", msg, "info")
                    TabControlExt1.SelectTab("註冊")
                    Btn_Apply.Checked = True
                    CircleBtn_Login.Image = My.Resources.user_add_line_36_white
                    CircleBtn_Login.Visible = True
                    Timer_AutoLogin.Stop()
                    Timer_AutoLoginCheck.Stop()
                    SetProgressbar(False)

                ' These rejection replies clear the handshake, show the reply's first field as the
                ' failure text and stop both auto-login timers.
                Case "帳號使用權限已過期!", "帳號驗證失敗!", "下單機已超過開啟數量，請進行版本升級!", "下單機已超過開啟數量!"
                    ResetHostLoginHandshakeState()
                    LoginFail_notDialog(rcv.Split("|")(0))
                    Timer_AutoLogin.Stop()
                    Timer_AutoLoginCheck.Stop()
                    SetProgressbar(False)

                Case "交易平台版本Adviser", "交易平台版本LitePro"
                    HostVersionQueryReplyReceived = True
                    SetVersion(rcv.Split("|"))

                ' A success that AcknowledgeHostLoginSuccess does not accept is dropped. An
                ' accepted one is finished now, or stored in DeferredHostLoginSuccess while an
                ' update prompt must run first.
                Case "驗證成功"
                    Dim parts() As String = rcv.Split("|"c)
                    If Not AcknowledgeHostLoginSuccess() Then
                        Return
                    End If

                    ' The deferred advisory frame is cleared before it is replayed, so the replay
                    ' in ApplyHostUpdatePolicy is not deferred a second time.
                    Dim deferredUpdatePolicy As String = DeferredHostUpdatePolicyFrame
                    DeferredHostUpdatePolicyFrame = String.Empty
                    If Not String.IsNullOrWhiteSpace(deferredUpdatePolicy) Then
                        ' A replayed advisory policy can reopen the dialog synchronously.
                        ' Preserve the validated success so its final button can finish login.
                        DeferredHostLoginSuccess = parts
                        ApplyHostUpdatePolicy(deferredUpdatePolicy)
                    ElseIf HostUpdatePromptActive Then
                        ' The user is currently making a notice choice for the same policy.
                        ' Keep the success pending until that modal closes.
                        DeferredHostLoginSuccess = parts
                    Else
                        CompleteHostLoginSuccess(parts)
                    End If

                ' Takes the second field as the announcement text; a frame without a pipe throws
                ' here.
                Case "公告推播"
                    SetAnnouncement(rcv.Split("|")(1))

                Case "註冊結果"
                    SetApplyResult(rcv.Split("|"))

                ' A host-requested re-verification is ignored before the first successful login.
                ' Otherwise it resends using the phone box as the account.
                Case "重新驗證"
                    If Not LogingSuccess Then
                        Debug.WriteLine("略過 Host 主動重新驗證：首次登入尚未成功。")
                        DisConnect = False
                        Return
                    End If

                    Dim account As String = If(TB_Apply_Phone.Text, String.Empty).Trim()
                    If String.IsNullOrWhiteSpace(account) Then
                        Debug.WriteLine("略過 Host 主動重新驗證：會員帳號為空白。")
                        DisConnect = False
                        Return
                    End If

                    SendHostLogin("下單機重新驗證LitePro", account)

                Case "更新會期"
                    SaveUserLicense(rcv.Split("|"), False, False)

                ' A kick-out frame logs the host's text, exits the trading form and shows the same
                ' text in a dialog.
                Case "剔除"
                    ResetHostLoginHandshakeState()
                    CTTrading.Log_Add("系統", rcv.Split("|")(1), True, True)
                    CTTrading.SetExit()
                    SetMessageDialog("系統通知", rcv.Split("|")(1), "info")

                Case "APP"
                    APPProcessMessage(rcv)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Expects header|JSON. It validates the policy, then handles it as required (block and prompt)
    ''' or advisory (prompt once per version), and it may finish a held-back login success.
    ''' </summary>
    Private Sub ApplyHostUpdatePolicy(frame As String)
        Try
            ' jsonStart < 1 covers a missing pipe (-1) or a leading pipe (0). jsonStart = Length-1
            ' means nothing follows the pipe. In "P|{}" the pipe is at 1 and "{}" is parsed.
            Dim jsonStart As Integer = frame.IndexOf("|"c)
            If jsonStart < 1 OrElse jsonStart = frame.Length - 1 Then
                Throw New IO.InvalidDataException("更新政策格式不完整。")
            End If

            Dim policy As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(frame.Substring(jsonStart + 1))
            Dim productId As String = policy("productId")
            Dim latestVersion As String = policy("latestVersion")
            Dim minimumVersionToken = policy("minimumVersion")
            ' A missing or JSON-null minimumVersion becomes an empty string, which the checks
            ' below treat as no minimum.
            Dim minimumVersion As String = If(minimumVersionToken Is Nothing OrElse minimumVersionToken.Type = Newtonsoft.Json.Linq.JTokenType.Null, "", CStr(minimumVersionToken))
            Dim enforcement As String = policy("enforcement")
            Dim notes As String = policy("notes")
            Dim updateSource As String = policy("updateSource")

            If productId <> HostProductId OrElse
               updateSource <> "zalrerel" OrElse
               Not Regex.IsMatch(latestVersion, "^v?\d+(?:\.\d+){1,3}(?:-[A-Za-z0-9.-]+)?$") OrElse
               (minimumVersion <> "" AndAlso
                Not Regex.IsMatch(minimumVersion, "^v?\d+(?:\.\d+){1,3}(?:-[A-Za-z0-9.-]+)?$")) OrElse
               Not {"advisory", "required"}.Contains(enforcement) Then
                Throw New IO.InvalidDataException("更新政策欄位無效。")
            End If

            ' A valid policy ends the startup wait, so its timeout must not fire later and mark
            ' completion a second time.
            StopStartupUpdatePolicyTimeout()
            ClearStartupUpdatePolicyWaitingStatus()

            ' An advisory that arrives while a login reply is outstanding is stored, not shown.
            ' The success case replays it after the acknowledgement, and startup is marked
            ' complete so logins are not blocked meanwhile.
            If enforcement = "advisory" AndAlso HostLoginRequestPending AndAlso Not HostLoginAcknowledged Then
                DeferredHostUpdatePolicyFrame = frame
                StartupUpdatePolicyComplete = True
                CTTrading.Log_Add("系統", "候選版本通知已暫存，將在 Host 登入 ACK 送出後顯示。", False, False)
                Return
            End If

            ' Versions are shown with a v prefix: "2.0.1" becomes "v2.0.1", and "V2.0.1" is kept
            ' as it is.
            Dim targetVersion As String = If(latestVersion.StartsWith("v", StringComparison.OrdinalIgnoreCase),
                                             latestVersion,
                                             "v" & latestVersion)
            With CTTrading
                .Btn_Versino_New.Text = targetVersion
                .TB_Version_Msg.Text = FormatHostUpdateNotes(notes)
                .NotificationPaint_New.Visible = True
                .Btn_Version.Text = "已釋出最新版本"
            End With

            Btn_Version.Text = "已釋出最新版本"
            ' A required update blocks logins, stops all three timers and sets
            ' VerificationSocketStopping so the socket will not reconnect. The attempt store's
            ' result is logged unless an automatic attempt is available.
            If enforcement = "required" Then
                Dim requiredUpdateAttempt = ElvaLiaAttemptStore.EvaluateRequiredUpdate(CTTrading.NotificationPaint_Ver.Text, targetVersion, minimumVersion)
                RequiredUpdateActive = True
                RequiredUpdateVersion = targetVersion
                RequiredMinimumVersion = minimumVersion
                RequiredUpdateAttemptState = requiredUpdateAttempt.State
                StartupUpdatePolicyComplete = True
                ManualLoginWaitingForUpdatePolicy = False
                VerificationSocketStopping = True
                Timer_AutoLogin.Stop()
                Timer_AutoLoginCheck.Stop()
                Timer_Disconnect.Stop()
                SetProgressbar(False)
                LoginFail_notDialog($"目前版本低於最低可用版本 {If(minimumVersion = "", targetVersion, minimumVersion)}，請先更新。")
                If requiredUpdateAttempt.State <> FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable Then
                    CTTrading.Log_Add("系統", requiredUpdateAttempt.Message, True, True)
                End If
                ' The prompt flag is set around the modal so that incoming success frames are held
                ' back meanwhile. Finally clears the flag and drops any deferred success, because
                ' login cannot finish under a required update.
                HostUpdatePromptActive = True
                RecordHostUpdatePromptOpened(True, targetVersion)
                Try
                    ShowHostUpdatePrompt(True, targetVersion, notes)
                Finally
                    HostUpdatePromptActive = False
                    DeferredHostLoginSuccess = Nothing
                    RecordHostUpdatePromptClosed(True, targetVersion)
                End Try
            Else
                ' Stays True when no modal is shown, meaning a repeat of an advisory already
                ' prompted for this version, or the non-blocking notice on the trading screen.
                Dim deferredLoginCanContinue = True
                ' Each advisory target version prompts only once per run; the same version sent
                ' again skips straight to completion.
                If LastAdvisoryVersionPrompt <> targetVersion Then
                    LastAdvisoryVersionPrompt = targetVersion
                    ' Main trading owns its lifecycle once displayed, so use the
                    ' non-blocking top notice there. Login/register still uses
                    ' the modal and preserves any pending successful login.
                    If IsTradingMainScreenVisible() Then
                        ShowMainTradingAdvisoryNotice(targetVersion, notes, "")
                    Else
                        HostUpdatePromptActive = True
                        RecordHostUpdatePromptOpened(False, targetVersion)
                        Try
                            deferredLoginCanContinue = ShowHostUpdatePrompt(False, targetVersion, notes)
                        Finally
                            HostUpdatePromptActive = False
                            RecordHostUpdatePromptClosed(False, targetVersion)
                        End Try
                    End If
                End If

                StartupUpdatePolicyComplete = True
                ShowStartupUpdatePolicyReadyStatus()
                ' A held-back login success resumes only if the advisory modal's result allows it.
                If deferredLoginCanContinue Then
                    ResumeDeferredHostLoginSuccess()
                End If
            End If
        Catch ex As Exception
            ' If parsing fails after the login was acknowledged and a success is held, login still
            ' finishes unless a required update is active, so a malformed advisory cannot strand
            ' the user.
            CTTrading.Log_Add("異常", "Host 更新政策無法解析：" & ex.Message, False, True)
            If HostLoginAcknowledged AndAlso
               DeferredHostLoginSuccess IsNot Nothing AndAlso
               Not RequiredUpdateActive Then
                StartupUpdatePolicyComplete = True
                HostUpdatePromptActive = False
                ResumeDeferredHostLoginSuccess()
            End If
        End Try
    End Sub

End Class

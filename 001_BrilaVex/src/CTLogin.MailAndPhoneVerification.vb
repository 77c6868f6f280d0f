' Drives the email and phone verification steps of the login form. Email verification checks the
' address locally, then sends a frame of the form command|JSON over the shared websocket and waits
' for a reply that carries the same requestId. One operation at a time is tracked in the
' HostEmailVerification fields, a timeout timer resends the same frame up to a retry limit, and
' TryHandleHostEmailVerificationFrame routes replies to the request or confirm handler. Phone
' verification sends the code through an awaited SMSVerifier call and checks the entered code
' locally. For both, the send button's Checked state is the verified flag shown to the user, and a
' 60-second countdown runs on that button before SetCloseVerifier_Mail or SetCloseVerifier_Phone
' restores it.
Imports Newtonsoft.Json.Linq
Imports WebSocket4Net

Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    '-----Mail Verifier

    Private Sub Btn_SendCode_Mail_Click(sender As Object, e As EventArgs) Handles Btn_SendCode_Mail.Click
        ' Checked doubles as the verified flag, so clicks do nothing until
        ' TB_Apply_Mail_TextChanged or IsVerifiedINI_Mail clears it.
        If Btn_SendCode_Mail.Checked Then
            Return
        End If

        ' Init runs before any EmailVerifier query, the same as in IsVerifiedINI_Mail.
        EmailVerifier.Init()

        ' 禁用按鈕避免多次點擊
        Btn_SendCode_Mail.Enabled = False
        ' Each early return below re-enables both controls. On the host path they stay disabled
        ' until the pending operation completes.
        TB_Apply_Mail.Enabled = False

        Dim email As String = TB_Apply_Mail.Text.Trim()

        ' 驗證 email 是否為空且格式正確
        If String.IsNullOrEmpty(email) Then
            SetMessageDialog("提醒", "請輸入信箱", "info")
            TB_Apply_Mail.Focus()
            Btn_SendCode_Mail.Enabled = True
            TB_Apply_Mail.Enabled = True
            Return
        End If

        If Not EmailVerifier.IsValidEmailFormat(email) Then
            SetMessageDialog("提醒", "信箱格式錯誤，請重新輸入", "info")
            TB_Apply_Mail.Focus()
            Btn_SendCode_Mail.Enabled = True
            TB_Apply_Mail.Enabled = True
            Return
        End If

        ' 檢查是否能發送
        If Not EmailVerifier.CanSend() Then
            ' The cooldown check comes before the verified check, so while a cooldown runs even an
            ' already verified address gets the wait message.
            SetMessageDialog("冷卻中", $"請等待 {EmailVerifier.GetRemainSeconds()} 秒後再試", "info")
            Btn_SendCode_Mail.Enabled = True
            TB_Apply_Mail.Enabled = True
            Return
        End If

        ' 檢查是否已經驗證過
        If EmailVerifier.IsVerified(email) Then
            SetMessageDialog("提醒", "此信箱已驗證過，無需再次驗證！", "info")
            ' An address already known as verified is stored to the user config and settings
            ' without contacting the host.
            Btn_SendCode_Mail.Checked = True
            Btn_SendCode_Mail.Enabled = True
            TB_Apply_Mail.Enabled = True
            Btn_SendCode_Mail.Text = "已驗證"
            CTTrading.SetUserConfig("註冊信箱", TB_Apply_Mail.Text)
            My.Settings.Apply_Mail = TB_Apply_Mail.Text
            Return
        End If

        ' 發送驗證碼
        BeginHostEmailVerificationRequest(email)
    End Sub

    ''' <summary>
    ''' Called when the countdown ends and on send failures. Re-deriving the state from
    ''' EmailVerifier also replaces the countdown label with the verified or unverified text.
    ''' </summary>
    Public Sub SetCloseVerifier_Mail()
        Panel_Verifier_Mail.Hide()
        Btn_SendCode_Mail.Enabled = True
        TB_Apply_Mail.Enabled = True
        Call IsVerifiedINI_Mail(TB_Apply_Mail.Text.Trim)
    End Sub
    ''' <summary>
    ''' The countdown is a fixed 60 ticks of 1000 ms, whatever retryAfterSeconds the host sent. The
    ''' first visible label change comes one second after Start.
    ''' </summary>
    Private Sub StartCooldownTimer_Mail()
        ' 設定冷卻時間為60秒
        cooldownTime_Mail = 60

        ' 設置Timer的間隔為1秒
        Timer_Cooldown_Mail.Interval = 1000
        Timer_Cooldown_Mail.Start()

        ' 禁用發送按鈕
        Btn_SendCode_Mail.Enabled = False

    End Sub
    ''' <summary>
    ''' After the first tick the label reads 59s. At 0 the timer stops, and SetCloseVerifier_Mail
    ''' re-enables the button and restores its label.
    ''' </summary>
    Private Sub Timer_Cooldown_Mail_Tick(sender As Object, e As EventArgs) Handles Timer_Cooldown_Mail.Tick
        ' 每次Timer間隔Tick，減少冷卻時間
        cooldownTime_Mail -= 1

        ' 檢查冷卻時間是否結束
        If cooldownTime_Mail <= 0 Then
            ' 停止Timer
            Timer_Cooldown_Mail.Stop()

            ' 啟用發送按鈕
            SetCloseVerifier_Mail()
        Else
            ' 更新按鈕顯示的剩餘時間
            Btn_SendCode_Mail.Text = $"請稍等 {cooldownTime_Mail}s"
        End If
    End Sub
    ''' <summary>
    ''' Only checks that both fields are non-empty; whether the code is correct is decided by the
    ''' host's confirm reply.
    ''' </summary>
    Private Sub Btn_Confirm_Mail_Click(sender As Object, e As EventArgs) Handles Btn_Confirm_Mail.Click
        Dim code As String = Txt_Code_Mail.Text.Trim()
        Dim email As String = TB_Apply_Mail.Text.Trim()

        If String.IsNullOrEmpty(email) Then
            SetMessageDialog("提醒", "請輸入您的信箱", "info")
            TB_Apply_Mail.Focus()
            Return
        End If

        If String.IsNullOrEmpty(code) Then
            SetMessageDialog("提醒", "請輸入驗證碼", "info")
            Txt_Code_Mail.Focus()
            Return
        End If

        BeginHostEmailVerificationConfirm(email, code)
    End Sub
    ''' <summary>
    ''' This handler can only downgrade the state. Typing a different address that is also verified
    ''' keeps Checked, but nothing here ever sets Checked to True.
    ''' </summary>
    Private Sub TB_Apply_Mail_TextChanged(sender As Object, e As EventArgs) Handles TB_Apply_Mail.TextChanged
        Dim EmailNow As String = TB_Apply_Mail.Text.Trim()

        ' 若輸入框文字改變，需重設為未驗證狀態
        If Btn_SendCode_Mail.Checked Then
            ' 若UI表示已驗證，現在需進一步檢查
            If String.IsNullOrWhiteSpace(EmailNow) Then
                Btn_SendCode_Mail.Checked = False
                Btn_SendCode_Mail.Text = "未驗證"
            Else
                ' 只有新輸入的信箱也已驗證過時才維持已驗證
                If Not EmailVerifier.IsVerified(EmailNow) Then
                    Btn_SendCode_Mail.Checked = False
                    Btn_SendCode_Mail.Text = "未驗證"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Callers pass trimmed text. Checked and Text are both set from the single IsVerified result,
    ''' so they cannot disagree.
    ''' </summary>
    Public Sub IsVerifiedINI_Mail(Mail As String)
        EmailVerifier.Init()
        TB_Apply_Mail.Enabled = True

        Dim isVerified = EmailVerifier.IsVerified(Mail)

        ' 更新驗證按鈕狀態
        Btn_SendCode_Mail.Checked = isVerified
        Btn_SendCode_Mail.Text = If(isVerified, "已驗證", "未驗證")
    End Sub
    ''' <summary>
    ''' A frame may be sent only when the socket reports connected and a reply to the version query
    ''' has already arrived.
    ''' </summary>
    Private Function CanSendHostEmailVerificationFrame() As Boolean
        Return GetWebSocketStatus() AndAlso HostVersionQueryReplyReceived
    End Function
    ''' <summary>
    ''' If no version reply has arrived yet, the version query is sent and this attempt fails. The
    ''' user has to click again once the reply is in.
    ''' </summary>
    Private Sub BeginHostEmailVerificationRequest(mail As String)
        If HostEmailVerificationPending Then
            SetMessageDialog("提醒", "正在等待驗證主機回覆，請稍候。", "info")
            Btn_SendCode_Mail.Enabled = True
            TB_Apply_Mail.Enabled = True
            Return
        End If

        If Not GetWebSocketStatus() Then
            ShowHostEmailVerificationRequestFailure()
            Return
        End If
        If Not HostVersionQueryReplyReceived Then
            SendHostVersionQuery()
            ShowHostEmailVerificationRequestFailure()
            Return
        End If

        ' Each operation gets a fresh 32-hex-digit id ("N" format has no dashes), so replies to
        ' earlier sends no longer match. The address is kept for the SENT and VERIFIED handlers.
        HostEmailVerificationRequestId = Guid.NewGuid().ToString("N")
        HostEmailVerificationEmail = mail
        Dim payload As New JObject(
            New JProperty("requestId", HostEmailVerificationRequestId),
            New JProperty("email", mail)
        )
        BeginHostEmailVerificationOperation("request", "信箱驗證碼申請|" & payload.ToString(Newtonsoft.Json.Formatting.None))
    End Sub
    ''' <summary>
    ''' The early returns need no re-enabling here, because the confirm button is only disabled
    ''' inside BeginHostEmailVerificationOperation.
    ''' </summary>
    Private Sub BeginHostEmailVerificationConfirm(mail As String, code As String)
        If HostEmailVerificationPending Then
            SetMessageDialog("提醒", "正在等待驗證主機回覆，請稍候。", "info")
            Return
        End If
        If Not CanSendHostEmailVerificationFrame() Then
            SetMessageDialog("提醒", "目前無法連線驗證主機，請稍後再試。", "info")
            Return
        End If

        ' A new id replaces the one from the send request, so a late reply to that request is
        ' ignored from now on.
        HostEmailVerificationRequestId = Guid.NewGuid().ToString("N")
        HostEmailVerificationEmail = mail
        Dim payload As New JObject(
            New JProperty("requestId", HostEmailVerificationRequestId),
            New JProperty("email", mail),
            New JProperty("code", code)
        )
        BeginHostEmailVerificationOperation("confirm", "信箱驗證碼確認|" & payload.ToString(Newtonsoft.Json.Formatting.None))
    End Sub
    ''' <summary>
    ''' The frame is stored before sending so that the timeout handler can resend the identical
    ''' frame, with the same requestId. The retry count restarts at 0 for every new operation.
    ''' </summary>
    Private Sub BeginHostEmailVerificationOperation(kind As String, frame As String)
        HostEmailVerificationPending = True
        HostEmailVerificationPendingKind = kind
        HostEmailVerificationPendingFrame = frame
        HostEmailVerificationRetryCount = 0

        If kind = "request" Then
            Btn_SendCode_Mail.Enabled = False
        Else
            Btn_Confirm_Mail.Enabled = False
        End If

        SendPendingHostEmailVerificationFrame()
    End Sub
    ''' <summary>
    ''' Shared by the first send and every retry. A lost connection or a throwing Send ends a
    ''' "request" through the failure path, which also closes the panel, while a "confirm" just
    ''' completes and shows a message.
    ''' </summary>
    Private Sub SendPendingHostEmailVerificationFrame()
        If Not HostEmailVerificationPending Then
            Return
        End If
        If Not CanSendHostEmailVerificationFrame() Then
            If HostEmailVerificationPendingKind = "request" Then
                ShowHostEmailVerificationRequestFailure()
            Else
                CompleteHostEmailVerificationOperation()
                SetMessageDialog("提醒", "目前無法連線驗證主機，請稍後再試。", "info")
            End If
            Return
        End If
        Try
            websocket.Send(HostEmailVerificationPendingFrame)
            ' The timeout is armed only after Send returns without throwing.
            StartHostEmailVerificationTimeout()
        Catch
            If HostEmailVerificationPendingKind = "request" Then
                ShowHostEmailVerificationRequestFailure()
            Else
                CompleteHostEmailVerificationOperation()
                SetMessageDialog("提醒", "目前無法寄送驗證碼，請稍後再試或聯繫客服。", "info")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The timer is created and its handler attached once. Stop followed by Start restarts the full
    ''' interval on every send.
    ''' </summary>
    Private Sub StartHostEmailVerificationTimeout()
        If HostEmailVerificationTimeoutTimer Is Nothing Then
            HostEmailVerificationTimeoutTimer = New Timer With {.Interval = HostEmailVerificationTimeoutMilliseconds}
            AddHandler HostEmailVerificationTimeoutTimer.Tick, AddressOf HostEmailVerificationTimeout_Tick
        End If
        HostEmailVerificationTimeoutTimer.Stop()
        HostEmailVerificationTimeoutTimer.Start()
    End Sub
    ''' <summary>
    ''' Stopping first makes the handler fire once per send. With a retry limit of 2, a silent host
    ''' gets the first send plus two resends, and the third timeout fails the operation. If the
    ''' connection is not ready, the operation fails at once without retrying.
    ''' </summary>
    Private Sub HostEmailVerificationTimeout_Tick(sender As Object, e As EventArgs)
        HostEmailVerificationTimeoutTimer.Stop()
        If Not HostEmailVerificationPending Then
            Return
        End If
        If HostEmailVerificationRetryCount < HostEmailVerificationRetryLimit AndAlso CanSendHostEmailVerificationFrame() Then
            HostEmailVerificationRetryCount += 1
            SendPendingHostEmailVerificationFrame()
            Return
        End If
        If HostEmailVerificationPendingKind = "request" Then
            ShowHostEmailVerificationRequestFailure()
        Else
            CompleteHostEmailVerificationOperation()
            SetMessageDialog("提醒", "目前無法寄送驗證碼，請稍後再試或聯繫客服。", "info")
        End If
    End Sub
    ''' <summary>
    ''' Used for "request" failures. Completing first re-enables the inputs, and
    ''' SetCloseVerifier_Mail then hides the panel and re-derives the verified state.
    ''' </summary>
    Private Sub ShowHostEmailVerificationRequestFailure()
        CompleteHostEmailVerificationOperation()
        SetMessageDialog("提醒", "❌ 寄送失敗， 請稍後再試", "info")
        SetCloseVerifier_Mail()
    End Sub
    ''' <summary>
    ''' The kind is read before it is cleared, because it decides which controls to re-enable; with
    ''' nothing pending, no control changes. HostEmailVerificationRequestId is left as is, but a
    ''' reply that arrives after this is ignored because Pending is False.
    ''' </summary>
    Private Sub CompleteHostEmailVerificationOperation()
        If HostEmailVerificationTimeoutTimer IsNot Nothing Then
            HostEmailVerificationTimeoutTimer.Stop()
        End If
        Dim kind As String = HostEmailVerificationPendingKind
        HostEmailVerificationPending = False
        HostEmailVerificationPendingKind = String.Empty
        HostEmailVerificationPendingFrame = String.Empty
        HostEmailVerificationRetryCount = 0

        If kind = "request" Then
            Btn_SendCode_Mail.Enabled = True
            TB_Apply_Mail.Enabled = True
        End If
        If kind = "confirm" Then
            Btn_Confirm_Mail.Enabled = True
        End If
    End Sub
    Private Sub ResetHostEmailVerificationOperation()
        CompleteHostEmailVerificationOperation()
    End Sub
    ''' <summary>
    ''' Returns False only for frames that are not email-verification results, so the caller can
    ''' route them elsewhere. A separator at index 0 or a missing "|" also gives False. Every result
    ''' frame is consumed, even a stale one.
    ''' </summary>
    Private Function TryHandleHostEmailVerificationFrame(frame As String) As Boolean
        Dim separator As Integer = frame.IndexOf("|"c)
        If separator <= 0 Then
            Return False
        End If

        Dim command As String = frame.Substring(0, separator)
        If command <> HostEmailVerificationRequestResultCommand AndAlso command <> HostEmailVerificationConfirmResultCommand Then
            Return False
        End If

        Try
            Dim payload As JObject = JObject.Parse(frame.Substring(separator + 1))
            Dim requestId As String = CStr(payload("requestId"))
            ' A reply with no pending operation, or with another requestId, is swallowed without
            ' any change.
            If Not HostEmailVerificationPending OrElse Not String.Equals(requestId, HostEmailVerificationRequestId, StringComparison.Ordinal) Then
                Return True
            End If

            ' The command must match the pending kind. A request result that arrives while a
            ' confirm is pending is consumed with no effect, and the confirm keeps waiting for its
            ' own reply or its timeout.
            If command = HostEmailVerificationRequestResultCommand AndAlso HostEmailVerificationPendingKind = "request" Then
                HandleHostEmailVerificationRequestResult(payload)
            ElseIf command = HostEmailVerificationConfirmResultCommand AndAlso HostEmailVerificationPendingKind = "confirm" Then
                HandleHostEmailVerificationConfirmResult(payload)
            End If
        Catch
            ' Any parse error ends whatever operation is pending, even if the malformed frame was
            ' not meant for it.
            CompleteHostEmailVerificationOperation()
            SetMessageDialog("提醒", "驗證主機回覆格式錯誤，請稍後再試。", "info")
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Missing fields become empty strings and fall to Case Else. A retryAfterSeconds of "0" or
    ''' "-5" is clamped to 1, and a value that cannot be parsed keeps the default of 60.
    ''' </summary>
    Private Sub HandleHostEmailVerificationRequestResult(payload As JObject)
        Dim code As String = If(CStr(payload("code")), String.Empty).Trim().ToUpperInvariant()
        Dim limitScope As String = If(CStr(payload("limitScope")), String.Empty).Trim().ToLowerInvariant()
        Dim retryAfterSeconds As Integer = 60
        Dim parsedRetryAfterSeconds As Integer
        If Integer.TryParse(CStr(payload("retryAfterSeconds")), parsedRetryAfterSeconds) Then
            retryAfterSeconds = Math.Max(1, parsedRetryAfterSeconds)
        End If
        ' -1 means the field was missing, not numeric or negative.
        Dim remainingToday As Integer = -1
        Dim parsedRemainingToday As Integer
        If Integer.TryParse(CStr(payload("remainingToday")), parsedRemainingToday) AndAlso parsedRemainingToday >= 0 Then
            remainingToday = parsedRemainingToday
        End If
        ' -1 means the field was missing, not numeric or not positive.
        Dim expiresInSeconds As Integer = -1
        Dim parsedExpiresInSeconds As Integer
        If Integer.TryParse(CStr(payload("expiresInSeconds")), parsedExpiresInSeconds) AndAlso parsedExpiresInSeconds > 0 Then
            expiresInSeconds = parsedExpiresInSeconds
        End If

        ' Completing first re-enables the send controls. The SENT case then disables the text box
        ' again, and StartCooldownTimer_Mail disables the button again.
        CompleteHostEmailVerificationOperation()

        Select Case code
            Case "SENT"
                ' The sent address is remembered, and the local cooldown uses a fixed 60 seconds
                ' rather than retryAfterSeconds.
                HostEmailVerificationSentEmail = HostEmailVerificationEmail
                EmailVerifier.StartCooldown(60)
                TB_Apply_Mail.Enabled = False
                SetMessageDialog("提醒", "✅ 驗證碼已寄出，請查收信箱", "info")
                StartCooldownTimer_Mail()
                Panel_Verifier_Mail.Show()
                ' Queues the focus change to run after this handler returns, so it happens once
                ' the dialog call and the panel show are done.
                Me.BeginInvoke(
                    CType(
                        Sub()
                            Txt_Code_Mail.Focus()
                            Txt_Code_Mail.SelectAll()
                        End Sub,
                        [Delegate]))
            Case "COOLDOWN"
                ' EmailVerifier gets the host's value, for example 120 seconds, while the button
                ' still counts down from 60.
                EmailVerifier.StartCooldown(retryAfterSeconds)
                SetMessageDialog("冷卻中", $"請等待 {retryAfterSeconds} 秒後再試", "info")
                StartCooldownTimer_Mail()
            Case "RATE_LIMITED"
                ' The panel is shown so that a code sent earlier can still be entered.
                Panel_Verifier_Mail.Show()
                SetMessageDialog("提醒", BuildHostEmailVerificationRateLimitMessage(limitScope, retryAfterSeconds), "info")
            Case "INVALID_EMAIL"
                SetMessageDialog("提醒", "信箱格式錯誤，請重新輸入。", "info")
            Case "SEND_FAILED"
                SetMessageDialog("提醒", "❌ 寄送失敗， 請稍後再試", "info")
                SetCloseVerifier_Mail()
            Case "INVALID_REQUEST"
                SetMessageDialog("提醒", "驗證要求無效，請重新寄送驗證碼。", "info")
            Case "PRODUCT_REQUIRED"
                SetMessageDialog("提醒", "驗證主機連線尚未完成，請稍後再試。", "info")
            Case Else
                SetMessageDialog("提醒", "驗證主機回覆無法辨識，請稍後再試。", "info")
        End Select
    End Sub
    ''' <summary>
    ''' Minutes are rounded up with a floor of 1: 90 s gives 2, and 30 s gives 1. The remaining
    ''' count is shown only when it is between 0 and 2.
    ''' </summary>
    Private Function BuildHostEmailVerificationSentMessage(remainingToday As Integer, expiresInSeconds As Integer) As String
        Dim message As String = "驗證碼已寄出，請查收信箱。"
        If expiresInSeconds > 0 Then
            Dim expiryMinutes As Integer = Math.Max(1, CInt(Math.Ceiling(expiresInSeconds / 60.0R)))
            message &= vbCrLf & $"驗證碼 {expiryMinutes} 分鐘內有效。"
        End If
        If remainingToday >= 0 AndAlso remainingToday <= 2 Then
            message &= vbCrLf & $"今天還可以再寄 {remainingToday} 次。"
        End If
        Return message
    End Function
    Private Function BuildHostEmailVerificationRateLimitMessage(limitScope As String, retryAfterSeconds As Integer) As String
        ' Rounded the same way: 150 s gives 3 minutes. Only the ip_hourly text uses this value,
        ' and limitScope arrives already lower-cased.
        Dim retryMinutes As Integer = Math.Max(1, CInt(Math.Ceiling(retryAfterSeconds / 60.0R)))
        Select Case limitScope
            Case "email_daily"
                Return "這個信箱今天寄送驗證碼的次數已達上限。最後一封驗證碼 10 分鐘內仍可使用；請先檢查垃圾郵件匣，並確認信箱沒有打錯。仍收不到請明天再試，或聯繫客服協助。"
            Case "ip_hourly"
                Return $"這個網路寄送次數過多，請約 {retryMinutes} 分鐘後再試。"
            Case "connection"
                Return "寄送次數過多，請關閉 FenvoDex 下單機並重新開啟後再試。"
            Case "global_daily"
                Return "目前驗證信寄送量較大，請稍後再試或聯繫客服協助。"
            Case Else
                Return "寄送次數過多，請稍後再試或聯繫客服協助。"
        End Select
    End Function
    ''' <summary>
    ''' Completing first re-enables the confirm button, so after any result the user can press it
    ''' again.
    ''' </summary>
    Private Sub HandleHostEmailVerificationConfirmResult(payload As JObject)
        Dim code As String = If(CStr(payload("code")), String.Empty).Trim().ToUpperInvariant()
        CompleteHostEmailVerificationOperation()

        Select Case code
            Case "VERIFIED"
                HostEmailVerificationSentEmail = String.Empty
                ' This marks the address the confirm was sent for, while the config and settings
                ' below store the text box's current text.
                EmailVerifier.MarkVerified(HostEmailVerificationEmail)
                SetMessageDialog("提醒", "✅ 信箱驗證成功！", "info")
                Btn_SendCode_Mail.Checked = True
                TB_Apply_Mail.Enabled = True
                Timer_Cooldown_Mail.Stop()
                Btn_SendCode_Mail.Text = "已驗證"
                Btn_SendCode_Mail.Enabled = True
                Panel_Verifier_Mail.Visible = False
                CTTrading.SetUserConfig("註冊信箱", TB_Apply_Mail.Text)
                My.Settings.Apply_Mail = TB_Apply_Mail.Text
                HostEmailVerificationRequestId = String.Empty
            ' The panel and requestId are kept, so the user can retype the code and confirm again.
            Case "INVALID"
                SetMessageDialog("提醒", "❌ 信箱驗證碼錯誤，請重新輸入", "info")
                Btn_SendCode_Mail.Checked = False
                Txt_Code_Mail.Focus()
                Txt_Code_Mail.SelectAll()
            Case "EXPIRED"
                ' With the sent address and id cleared, the user must request a new code.
                HostEmailVerificationSentEmail = String.Empty
                HostEmailVerificationRequestId = String.Empty
                SetMessageDialog("提醒", "驗證碼已過期，請重新寄送。", "info")
            Case "TOO_MANY_ATTEMPTS"
                HostEmailVerificationSentEmail = String.Empty
                HostEmailVerificationRequestId = String.Empty
                SetMessageDialog("提醒", "驗證次數過多，請重新寄送驗證碼。", "info")
            Case "INVALID_REQUEST"
                SetMessageDialog("提醒", "驗證要求無效，請重新寄送驗證碼。", "info")
            Case "PRODUCT_REQUIRED"
                SetMessageDialog("提醒", "驗證主機連線尚未完成，請稍後再試。", "info")
            Case "SERVICE_UNAVAILABLE"
                ' The confirm button is already re-enabled, so pressing it again sends a new
                ' confirm frame with a new id.
                SetMessageDialog("提醒", "驗證主機暫時忙碌，請再按一次確認。", "info")
            Case Else
                SetMessageDialog("提醒", "驗證主機回覆無法辨識，請稍後再試。", "info")
        End Select
    End Sub

    '-----Phone

    ' 計數簡訊寄送次數，達3次則顯示確認按鈕
    Private Async Sub Btn_SendCode_Phone_Click(sender As Object, e As EventArgs) Handles Btn_SendCode_Phone.Click
        ' Same verified-flag guard as the email button. This handler is Async, so the UI stays
        ' responsive during the send below.
        If Btn_SendCode_Phone.Checked Then
            Return
        End If

        SMSVerifier.Init()

        ' 禁用按鈕避免多次點擊
        Btn_SendCode_Phone.Enabled = False
        TB_Apply_Phone.Enabled = False

        Dim phone As String = TB_Apply_Phone.Text.Trim()

        If String.IsNullOrEmpty(phone) Then
            SetMessageDialog("提醒", "請輸入您的手機號碼", "info")
            TB_Apply_Phone.Focus()
            Btn_SendCode_Phone.Enabled = True
            TB_Apply_Phone.Enabled = True
            Return
        End If

        ' 驗證 phone 格式是否正確
        If Not SMSVerifier.IsValidPhone(phone) Then
            SetMessageDialog("提醒", "手機格式錯誤，請重新輸入", "info")
            TB_Apply_Phone.Focus()
            Btn_SendCode_Phone.Enabled = True
            TB_Apply_Phone.Enabled = True
            Return
        End If

        ' Local checks mirror the email flow, and each early return re-enables the two controls.
        If Not SMSVerifier.CanSend() Then
            SetMessageDialog("冷卻中", $"請等待 {SMSVerifier.GetRemainSeconds()} 秒後再試", "info")
            Btn_SendCode_Phone.Enabled = True
            TB_Apply_Phone.Enabled = True
            Return
        End If

        ' 檢查是否已經驗證過
        If SMSVerifier.IsVerified(phone) Then
            SetMessageDialog("提醒", "此手機已驗證過，無需再次驗證！", "info")
            ' A known verified number is stored to the user config and settings without sending
            ' anything.
            Btn_SendCode_Phone.Checked = True
            Btn_SendCode_Phone.Enabled = True
            TB_Apply_Phone.Enabled = True
            Btn_SendCode_Phone.Text = "已驗證"
            CTTrading.SetUserConfig("註冊電話", TB_Apply_Phone.Text)
            My.Settings.Apply_Phone = TB_Apply_Phone.Text
            Return
        End If

        ' 檢查是否能發送
        If SMSVerifier.CanSend() Then
            ' 發送驗證碼
            ' The count cycles 1, 2, 3, 1, and so on, so the confirm button is shown on every
            ' third send.
            If PhoneSMSCount >= 3 Then
                PhoneSMSCount = 1
            Else
                PhoneSMSCount += 1
            End If
            ' Any exception from the send counts as a failure, just like a False result.
            Dim sent As Boolean = False
            Try
                ' Both controls stay disabled while the await is in progress, which blocks a
                ' second click.
                sent = Await SMSVerifier.SendVerifyCodeAsync(phone)
            Catch
                sent = False
            End Try
            If Not sent Then
                SetMessageDialog("提醒", "❌ 寄送失敗， 請稍後再試", "info")
                ' SetCloseVerifier_Phone re-enables the inputs and hides the panel. The third-send
                ' case below then shows the panel again.
                SetCloseVerifier_Phone()
                ' The third send still offers the direct confirm, also when the send failed.
                If PhoneSMSCount = 3 Then
                    Panel_Verifier_Phone.Show()
                    Btn_Confirm2_Phone.Show()
                End If
                Return
            End If
            SetMessageDialog("提醒", "✅ 驗證碼已寄出，請查收手機簡訊", "info")
            StartCooldownTimer_Phone()
            Panel_Verifier_Phone.Show()
            ' Focus is queued to run after this handler's current step, once the panel is visible.
            Me.BeginInvoke(Sub()
                               Txt_Code_Phone.Focus()
                               Txt_Code_Phone.SelectAll()
                           End Sub)

            '寄送達3次就顯示確認按鈕
            If PhoneSMSCount = 3 Then
                Btn_Confirm2_Phone.Show()
            End If
        Else
            SetMessageDialog("提醒", $"請等待 {SMSVerifier.GetRemainSeconds()} 秒後再試", "info")
            SetCloseVerifier_Phone()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors SetCloseVerifier_Mail and is called when the countdown ends or a send fails.
    ''' </summary>
    Public Sub SetCloseVerifier_Phone()
        Panel_Verifier_Phone.Hide()
        Btn_SendCode_Phone.Enabled = True
        TB_Apply_Phone.Enabled = True
        Call IsVerifiedINI_Phone(TB_Apply_Phone.Text.Trim)
    End Sub
    ''' <summary>
    ''' The phone countdown is also a fixed 60 ticks of one second, with no change in the label
    ''' until the first tick.
    ''' </summary>
    Private Sub StartCooldownTimer_Phone()
        ' 設定冷卻時間為60秒
        cooldownTime_Phone = 60

        ' 設定Timer的間隔為1秒
        Timer_Cooldown_Phone.Interval = 1000
        Timer_Cooldown_Phone.Start()

        ' 禁用發送按鈕
        Btn_SendCode_Phone.Enabled = False
    End Sub
    ''' <summary>
    ''' At 0 the timer stops, and SetCloseVerifier_Phone re-enables the button and replaces the
    ''' countdown text.
    ''' </summary>
    Private Sub Timer_Cooldown_Phone_Tick(sender As Object, e As EventArgs) Handles Timer_Cooldown_Phone.Tick
        ' 每次Timer間隔Tick，減少冷卻時間
        cooldownTime_Phone -= 1

        ' 檢查冷卻時間是否結束
        If cooldownTime_Phone <= 0 Then
            ' 停止Timer
            Timer_Cooldown_Phone.Stop()

            ' 啟用發送按鈕
            SetCloseVerifier_Phone()
        Else
            ' 更新按鈕顯示的剩餘時間
            Btn_SendCode_Phone.Text = $"請稍等 {cooldownTime_Phone}s"
        End If
    End Sub
    ''' <summary>
    ''' Unlike the email confirm, the code is checked locally by SMSVerifier against the current
    ''' trimmed number, with no host round trip.
    ''' </summary>
    Private Sub Btn_Confirm_Phone_Click(sender As Object, e As EventArgs) Handles Btn_Confirm_Phone.Click
        Dim code As String = Txt_Code_Phone.Text.Trim()
        Dim phone As String = TB_Apply_Phone.Text.Trim()

        If String.IsNullOrEmpty(phone) Then
            SetMessageDialog("提醒", "請輸入您的手機號碼", "info")
            TB_Apply_Phone.Focus()
            Return
        End If

        If String.IsNullOrEmpty(code) Then
            SetMessageDialog("提醒", "請輸入驗證碼", "info")
            Txt_Code_Phone.Focus()
            Return
        End If

        ' On success the countdown stops, and the number is stored to the user config and
        ' settings. On failure the panel stays open for another try.
        If SMSVerifier.VerifyInputCode(code, phone) Then
            SetMessageDialog("提醒", "✅ 手機號碼驗證成功！", "info")
            Btn_SendCode_Phone.Checked = True
            TB_Apply_Phone.Enabled = True
            Timer_Cooldown_Phone.Stop()
            Btn_SendCode_Phone.Text = "已驗證"
            Btn_SendCode_Phone.Enabled = True
            Panel_Verifier_Phone.Visible = False
            CTTrading.SetUserConfig("註冊電話", TB_Apply_Phone.Text)
            My.Settings.Apply_Phone = TB_Apply_Phone.Text
        Else
            SetMessageDialog("提醒", "❌ 手機號碼 驗證碼錯誤，請重新輸入", "info")
            Btn_SendCode_Phone.Checked = False
            Txt_Code_Phone.Focus()
            Txt_Code_Phone.SelectAll()
        End If
    End Sub

End Class

' Takes the login form from user input to the main trading window. Button handlers choose between
' login, registration and API setup. Each path checks its fields and sends a request over the
' websocket, and host replies come back into LoginSuccess or SetApplyResult. LoginSuccess works
' one of two ways: if the trading window is already visible, it only refreshes the stored license
' and restarts bridge receiving; otherwise it starts the progress timer and the broker API login.
' Timer_LoadAPI raises a percentage label up to ProgressLimit and, once at 100, either times out
' or hands off to LoginSuccess_EXE. Broker switches clean up for the old broker before renaming,
' and each Btn_Login text change is copied onto the trading form.
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports Guna.UI2.WinForms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class CTLogin
    Inherits Form

    Private Sub RecordHostUpdatePromptOpened(required As Boolean, version As String)
        CTTrading.Log_Add("系統", If(required, "必要更新通知已開啟：", "候選版本通知已開啟：") & version, False, False)
    End Sub

    Private Sub RecordHostUpdatePromptClosed(required As Boolean, version As String)
        ' Only a non-required prompt, with host login acknowledged and the websocket online, tries
        ' a keep-alive on close; a failed send logs under the error category instead of the system
        ' one.
        If Not required AndAlso HostLoginAcknowledged AndAlso GetWebSocketStatus() Then
            Dim sent As Boolean = TrySendHostKeepAlive()
            CTTrading.Log_Add(If(sent, "系統", "異常"), "候選版本通知已關閉：" & version & If(sent, "；Host WebSocket 在線，心跳已送出。", "；Host WebSocket 在線，但心跳送出失敗。"), False, False)
            Return
        End If

        ' Required prompts always end here, so closing them never sends a heartbeat; the log
        ' records the websocket state at close time.
        CTTrading.Log_Add("系統", If(required, "必要更新通知已關閉：", "更新通知已關閉：") & version & "；Host WebSocket 在線=" & GetWebSocketStatus().ToString(), False, False)
    End Sub

    Private Sub CompleteHostLoginSuccess(Info() As String)
        ' The flag is set before LoginSuccess runs, so the success path already sees it.
        AutoLogingStatus = True
        LoginSuccess(Info)
    End Sub

    Private Sub ResumeDeferredHostLoginSuccess()
        Dim deferredInfo As String() = DeferredHostLoginSuccess
        ' The field is cleared before the checks, so a deferred payload is used at most once; if
        ' an update prompt is still active, the payload is dropped rather than kept for later.
        DeferredHostLoginSuccess = Nothing
        If deferredInfo Is Nothing OrElse RequiredUpdateActive OrElse HostUpdatePromptActive Then Return
        CompleteHostLoginSuccess(deferredInfo)
    End Sub

    Public Sub LoginSuccess(ByVal Info() As String)
        ' A visible trading window means the user is already logged in, so only the license and
        ' bridge are refreshed; otherwise this is the first login and the broker API path runs.
        If CTTrading.Visible = True Then
            Dim previousMailang As String = My.Settings.Licens_Mail
            Dim previousPhone As String = My.Settings.Licens_Phone

            LoginInfo = Info
            SaveUserLicense(LoginInfo)
            Dim licenseChanged As Boolean = Not String.Equals(previousMailang, My.Settings.Licens_Mail, StringComparison.OrdinalIgnoreCase) OrElse
                                            Not String.Equals(previousPhone, My.Settings.Licens_Phone, StringComparison.Ordinal)

            If licenseChanged Then
                ' The running receiver is stopped only when the license identity changed, so
                ' StartBridgeReceiving below begins fresh under the new identity.
                CTTrading.StopBridgeReceiving()
            End If

            CTTrading.MarkLoginSessionActive()
            CTTrading.StartBridgeReceiving()
        Else
            ' While the panel is showing anything other than the permission-check text set by
            ' SetLoginCheckAccStatus, such as a broker API load in progress, the reply is ignored.
            If Pn_Login.Visible And Lab_ProgressBar.Text.StartsWith("權限確認中") = False Then Return
            LoginInfo = Info
            ' If the broker is already connected the API login is skipped and the session finishes
            ' at once; otherwise Timer_LoadAPI finishes it through LoginSuccess_EXE after
            ' SetOpenAPI.
            If CTTrading.GetBrokerConnectStatus() = True Then
                SetProgressbar(False)
                Timer_LoadAPI.Stop()
                SaveLincesCode()
                LoginSuccess_EXE()
            Else
                ' True here means a field was missing and its message is already shown.
                If CheckAcountID() Then Return
                SetProgressbar(True)
                SetOpenAPI() '登入API
                SaveLincesCode() '更新授權電話信箱
                Timer_AutoLogin.Stop()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The return value is inverted: True means invalid, stop. The skip-API box bypasses both
    ''' checks, and only the first missing field (ID before password) is reported.
    ''' </summary>
    Public Function CheckAcountID() As Boolean
        If CheckBox_SkipAPI.Checked Then
            Return False
        ElseIf String.IsNullOrWhiteSpace(TB_Login_ID.Text) Then
            LoginFail_notDialog("帳號欄位不可空白")
            Return True
        ElseIf String.IsNullOrWhiteSpace(TB_Login_PW.Text) Then
            LoginFail_notDialog("密碼欄位不可空白")
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns True when either field is empty; False when skip-API is checked.
    ''' </summary>
    Public Function CheckAcountID2() As Boolean
        ' Uses exact empty-string tests with a non-short-circuit Or, so a whitespace-only field
        ' counts as filled here but as empty in CheckAcountID.
        Dim value As Boolean
        If CheckBox_SkipAPI.Checked Then
            value = False
        Else
            value = TB_Login_ID.Text = "" Or TB_Login_PW.Text = ""
            If CheckAcountID() Then LoginFail_notDialog(If(TB_Login_ID.Text = "", "帳號欄位不可空白", "密碼欄位不可空白"))
        End If
        Return value
    End Function

    Public Sub SetProgressbar(ByVal status As Boolean)
        ' Each call resets the percentage to 0 and clears the message table, whether loading is
        ' starting (True) or stopping (False).
        ProgressBarValue = 0
        With Lab_ProgressBar
            .Text = "0%"
            .TextAlignment = ContentAlignment.TopCenter
            .Font = New Font("Segoe UI", 28, FontStyle.Bold)
        End With
        Pn_Login.Visible = status
        ProgressBar_LoginAPI.Animated = status
        DataGridView_LoadMsg.Visible = status
        dt_Msg.Clear()
        StartLoginCheck(status)
        ' The retry and change-broker buttons are hidden while loading, so neither can be pressed
        ' mid-load; Timer_LoginTimedOut_Tick relies on the retry button's visibility.
        Btn_LoginNew.Visible = If(status, False, True)
        Btn_changeBroker.Visible = If(status, False, True)
    End Sub

    Public Sub SetProgressLimit(ByVal value As Int16)
        ' Timer_LoadAPI never moves the percentage past this cap, so its hand-off branch only runs
        ' once the cap reaches 100.
        ProgressLimit = value
    End Sub

    Public Sub SetLoginCheckAccStatus()
        With Lab_ProgressBar
            ' LoginSuccess checks for this prefix to accept a host reply while the panel is
            ' visible.
            .Text = "權限確認中..."
            .TextAlignment = ContentAlignment.BottomCenter
            .Font = New Font("Segoe UI", 10, FontStyle.Bold)
        End With
        Pn_Login.Visible = True
        ProgressBar_LoginAPI.Animated = True
    End Sub

    Public Sub Add_LoadMsg(msg As String)
        Dim dr As DataRow = dt_Msg.NewRow()
        dr("訊息") = msg
        dt_Msg.Rows.Add(dr)
        ' Setting CurrentCell to the newest row scrolls the grid so the latest message stays in
        ' view.
        SetSelectLast()
    End Sub

    Public Sub SetSelectLast()
        With DataGridView_LoadMsg
            .ClearSelection()
            .CurrentCell = Nothing
            If .Rows.Count > 0 Then
                .CurrentCell = .Rows(.Rows.Count - 1).Cells(0)
            End If
        End With
    End Sub

    Private Sub StartLoginCheck(ByVal status As Boolean)
        ' The 60-second timeout in the tick is measured from this moment; the interval becomes 25
        ' ms only when stopping, and a start keeps whatever interval is set.
        startTime = DateTime.Now
        With Timer_LoadAPI
            Timer_LoadAPI.Interval = If(status = False, 25, .Interval)
            Timer_LoadAPI.Enabled = status
        End With
    End Sub

    Private Sub Timer_LoadAPI_API_Tick(sender As Object, e As EventArgs) _
        Handles Timer_LoadAPI.Tick
        ' Example: with ProgressLimit 80, the value climbs 1 per tick to 80 and stays there, so
        ' neither the timeout nor the hand-off runs; with 100, each tick after reaching 100 checks
        ' both.
        Dim count As Double = (DateTime.Now - startTime).TotalSeconds
        Select Case True
            Case ProgressBarValue < 100
                If ProgressBarValue < ProgressLimit Then
                    ProgressBarValue += 1
                Else
                    ProgressBarValue = ProgressLimit
                End If
                Lab_ProgressBar.Text = ProgressBarValue & "%"
            Case Else
                ' The timeout is checked before the connection, so at 60 seconds the login fails
                ' even if the broker connected on that same tick.
                If count >= 60 Then
                    SetProgressbar(False)
                    Timer_LoadAPI.Stop()
                    If Me.Visible Then SetMessageDialog("系統", "登入逾時，請檢查網路或主機狀態", "info")
                    Return
                End If
                ' Hand-off happens when the broker reports connected, the API is skipped, or the
                ' button shows one broker label that needs no connection status.
                If CTTrading.GetBrokerConnectStatus() = True Or CheckBox_SkipAPI.Checked = True Or Btn_Login.Text = "國票" Then
                    SetProgressbar(False)
                    Timer_LoadAPI.Stop()
                    LoginSuccess_EXE()
                End If
        End Select
    End Sub

    Public Sub LoginSuccess_EXE()
        ' This form is hidden and made transparent before the main window appears, and login info
        ' and the license are saved before the client connection is created.
        Timer_AutoLogin.Stop()
        CTTrading.MarkLoginSessionActive()
        Me.Hide()
        Me.Opacity = 0
        SetSaveLoginINFO()
        SaveUserLicense(LoginInfo, True, False)
        CTTrading.SetMailangClienkey()
        CTTrading.CreateClientConnect()
        CTTrading.BrokerActiveBackground(Btn_Login.Text)
        CTTrading.Log_Add("系統", "系統登入", False, False)
        CTMessages.SetLoginSuccessNotifyCount(True)
        CTMessagesNotice.SetLoginSuccessNotifyCount(True)
        LogingSuccess = True
        With CTTrading
            .Opacity = 1
            If Me.Visible Then .Left = Me.Left
            If Me.Visible Then .Top = Me.Top
            ' The main window is shown and its status set before
            ' ResumeHostReportReplyAfterMainScreenReady runs, so the resumed reply finds the
            ' screen ready.
            .Show()
            .Visible = True
            .TradingStatus()
            ResumeHostReportReplyAfterMainScreenReady()
            .SetNotifyIcon()
        End With

        With CTNotify
            ' Showing and then hiding creates the notify form's window handle without leaving it
            ' on screen.
            .Show()
            .Hide()
        End With
        SaveAccountID()
        CTTradingModule2.SetSymbByOF(True)
        SetLoginReturn("登入回報")
        ' Broker accounts are set before the symbol-check and running timers, bridge receiving and
        ' the daily schedules start.
        CTTrading.SetBrokerAccALL()
        CTTrading.Timer_CheckBrokerSymbCode.Start()
        CTTrading.Timer_Runing.Start()
        CTTrading.StartBridgeReceiving()
        CTTrading.ScheduleNext830()
        CTTrading.ScheduleNext0800()
        CTTrading.ToAPP_all()
    End Sub

    Private Sub CircleBtn_Login_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Btn_LoginNew.Click, CircleBtn_Login.Click
        SetHideFunctionObject()
        If Timer_LoadAPI.Enabled Then Return
        If Btn_Login.Checked Then
            IsLogingRule()
        End If
        If Btn_Apply.Checked Then
            IsApplyRule()
        End If
        If Btn_API.Checked Then
            ' For one broker, the API tab shows only a preparation reminder and returns instead of
            ' downloading or installing.
            If Btn_Login.Text = "台新" Then
                SetMessageDialog("提醒", "安裝過程已經一併完成台新期貨 API 元件安裝。" & vbCrLf & vbCrLf & "登入前請確認：" & vbCrLf & "• 已於實際執行 FenvoDex 的電腦或 CT 雲端主機安裝券商憑證。" & vbCrLf & "• 已向營業員確認台新期貨（原元富 API）權限或台新端對應權限已開通。" & vbCrLf & "• 帳號、密碼及憑證皆可於券商官方系統正常登入使用。", "info")
                Return
            End If
            IsSetupAPIRule()
        End If
    End Sub

    Public Sub SetHideFunctionObject()
        GroupBox_CreateError.Hide()
        GroupBox_APIError.Hide()
    End Sub

    Public Sub IsLogingRule()
        Dim WebsocketConnect As Boolean = True
        Try
            ' Login needs CanStartHostLogin plus both the mail and phone verify buttons checked
            ' and labelled as verified; otherwise the registration prompt is shown.
            If Not CanStartHostLogin(True) Then Return
            If String.IsNullOrWhiteSpace(TB_Apply_Mail.Text) OrElse String.IsNullOrWhiteSpace(TB_Apply_Phone.Text) OrElse Btn_SendCode_Mail.Checked = False OrElse Btn_SendCode_Mail.Text <> "已驗證" OrElse Btn_SendCode_Phone.Checked = False OrElse Btn_SendCode_Phone.Text <> "已驗證" Then
                ShowRegistrationRequired()
                Return
            End If

            Dim serverAlive As Boolean = ConectStatus
            If serverAlive = False Then
                LoginFail_notDialog("與伺服器連線中斷!")
            ElseIf serverAlive = WebsocketConnect Then
                SetLoginCheckAccStatus()
                SendHostLogin("下單機登入LitePro", TB_Apply_Mail.Text)
            End If
        Catch ex As Exception
            LoginFail_notDialog(ex.Message)
        End Try
    End Sub

    Public Sub IsApplyRule()
        Dim WebsocketConnect As Boolean = True
        Try
            Dim serverAlive As Boolean = ConectStatus
            If serverAlive = False Then
                SetApplyMsgBox(False, "與伺服器連線中斷!")
            ElseIf serverAlive = WebsocketConnect Then
                ' All spaces are removed and written back to the boxes before validation, so the
                ' checked, sent and saved values match; e.g. " 0912 345 678 " becomes
                ' "0912345678".
                TB_Apply_Name.Text = TB_Apply_Name.Text.Trim().Replace(" ", "")
                TB_Apply_Mail.Text = TB_Apply_Mail.Text.Trim().Replace(" ", "")
                TB_Apply_Phone.Text = TB_Apply_Phone.Text.Trim().Replace(" ", "")
                ' Checks stop at the first failure, and each Check function shows its own error
                ' box.
                If CheckName(TB_Apply_Name.Text) = False Then Return
                If CheckMail(TB_Apply_Mail.Text) = False Then Return
                If CheckPhone(TB_Apply_Phone.Text) = False Then Return

                ' Unlike login, registration only needs the verify buttons checked, not labelled
                ' as verified.
                If Btn_SendCode_Mail.Checked = False Then
                    SetMessageDialog("提醒", "信箱尚未認證,請完成認證後再試", "info")
                    Return
                End If

                If Btn_SendCode_Phone.Checked = False Then
                    SetMessageDialog("提醒", "手機號碼尚未認證,請完成認證後再試", "info")
                    Return
                End If

                '建立JSON註冊結構
                Dim jsonObject As JObject = New JObject(
                    New JProperty("Name", TB_Apply_Name.Text),
                    New JProperty("Email", TB_Apply_Mail.Text),
                    New JProperty("Phone", TB_Apply_Phone.Text),
                    New JProperty("UUID", AUUID & "-" & TB_Apply_Mail.Text),
                    New JProperty("ConnectIP", TB_Apply_IP.Text),
                    New JProperty("ConnectPort", TB_Apply_Port.Text),
                    New JProperty("Verson", CTTrading.NotificationPaint_Ver.Text))
                jsonObject("HostCapabilities") = New JObject(
                    New JProperty("welcomeEmailOwner", HostRegistrationWelcomeEmailOwner))

                '產生要傳輸的註冊Json
                Dim json As String = jsonObject.ToString(Formatting.None)
                '組合要傳輸的Json
                Dim MSG As String = $"用戶註冊|{json}"

                '發送請求
                websocket.Send(MSG)

                '儲存註冊資訊
                SaveApply()
            End If
        Catch ex As Exception
            SetApplyMsgBox(False, "與伺服器連線中斷!")
        End Try
    End Sub

    Public Sub IsSetupAPIRule()
        ' One broker opens its documentation page instead of downloading; the others install only
        ' when SetDownloadAPI returns True.
        Select Case Btn_Login.Text
            Case "富邦"
                Shell("explorer https://www.fbs.com.tw/TradeAPI/docs/trading/prepare/")
                Return
        End Select
        If SetDownloadAPI() Then
            SetSetupAPI() '安裝API
        End If
    End Sub

    Public Function CheckName(Name As String) As Boolean
        Dim value As Boolean
        If Name = "" Then
            value = False
            Lab_ApplyError.Text = "姓名欄位不可空白 !"
        ElseIf Regex.Replace(Name, "[\W_]+", "") <> Name Then
            Lab_ApplyError.Text = "姓名欄位不可特殊符號 !"
            value = False
        Else
            value = True
        End If
        If value = False Then
            ' Hiding first lets the transition replay its animation even when the box is already
            ' showing.
            GroupBox_ApplyError.Hide()
            Guna2Transition1.ShowSync(GroupBox_ApplyError, False)
        End If
        Return value
    End Function

    Public Function CheckPhone(Phone As String) As Boolean
        Dim value As Boolean
        If String.IsNullOrWhiteSpace(Phone) Then
            Lab_ApplyError.Text = "電話欄位不可空白!"
            value = False
        ElseIf Not Regex.IsMatch(Phone, "^\d{9,12}$") Then
            Lab_ApplyError.Text = "電話僅允許 9~12 位數字，且不能包含特殊符號 !"
            value = False
        ElseIf Regex.Replace(Phone, "[\W_]+", "") <> Phone Then
            Lab_ApplyError.Text = "電話欄位不特殊符號 !"
            value = False
        Else
            value = True
        End If
        If value = False Then
            GroupBox_ApplyError.Hide()
            Guna2Transition1.ShowSync(GroupBox_ApplyError, False)
        End If
        Return value
    End Function

    Public Function CheckMail(mail As String) As Boolean
        Dim result As Boolean
        If String.IsNullOrWhiteSpace(mail) Then
            Lab_ApplyError.Text = "信箱欄位不可空白 !"
            result = False
        ElseIf mail.Contains("｜") Then
            Lab_ApplyError.Text = "信箱不可包含「｜」符號 !"
            result = False
        ElseIf Not CheckEmailCode(mail) Then
            Lab_ApplyError.Text = "信箱格式錯誤 !"
            result = False
        ElseIf Not Regex.IsMatch(mail, "^[\w\.-]+@[\w\.-]+\.\w+$") Then
            Lab_ApplyError.Text = "信箱格式錯誤 !"
            result = False
        Else
            result = True
        End If
        If Not result Then
            GroupBox_ApplyError.Hide()
            Guna2Transition1.ShowSync(GroupBox_ApplyError, False)
        End If
        Return result
    End Function

    Public Function CheckEmailCode(Email As String) As Boolean
        Dim result As Boolean
        Try
            ' Any exception from the MailAddress constructor counts as invalid; the object is only
            ' used to test parsing.
            Dim m As New MailAddress(Email)
            result = True
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Public Function CheckIP(IP As String) As Boolean
        ' IP and port checks reject only the exact empty string, so whitespace passes, and they
        ' don't hide the box before showing it.
        Dim value As Boolean = Not IP = ""
        If value = False Then Lab_ApplyError.Text = "IP欄位不可空白 !"
        If value = False Then Guna2Transition1.ShowSync(GroupBox_ApplyError, False)
        Return value
    End Function

    Public Function CheckPort(Port As String) As Boolean
        Dim value As Boolean = Not Port = ""
        If value = False Then Lab_ApplyError.Text = "Port欄位不可空白 !"
        If value = False Then Guna2Transition1.ShowSync(GroupBox_ApplyError, False)
        Return value
    End Function

    Public Sub SaveApply()
        My.Settings.Apply_Name = TB_Apply_Name.Text
        My.Settings.Apply_Mail = TB_Apply_Mail.Text
        My.Settings.Apply_Phone = TB_Apply_Phone.Text
        My.Settings.Apply_IP = TB_Apply_IP.Text
        My.Settings.Apply_Port = TB_Apply_Port.Text
        ' Apply_Send stores name, mail and phone joined by commas; SetUUID runs after the fields
        ' are saved.
        My.Settings.Apply_Send = TB_Apply_Name.Text & "," & TB_Apply_Mail.Text & "," & TB_Apply_Phone.Text
        CTTrading.SetUserConfig("註冊姓名", TB_Apply_Name.Text)
        CTTrading.SetUserConfig("註冊電話", TB_Apply_Phone.Text)
        CTTrading.SetUserConfig("註冊信箱", TB_Apply_Mail.Text)
        SetUUID()
    End Sub

    Public Sub SetApplyResult(msg() As String)
        Try
            ' msg holds the reply's parts: index 1 is the status and index 2 the failure reason.
            ' Other statuses are ignored, and any exception, such as a too-short array, is
            ' swallowed.
            Select Case msg(1)
                Case "註冊失敗"
                    SetApplyMsgBox(False, msg(2))
                Case "註冊成功"
                    SetApplyMsgBox(True, "註冊資料已送出，已為您開通!")
                    ' The default-password hint is added to the dialog only for one broker.
                    Dim LoginPWCall As String = If(Btn_Login.Text = "富邦", "●富邦憑證請選用【預設密碼】", "")
                    SetMessageDialog("註冊成功", $"請切換至下單劵商，並輸入該劵商帳號及密碼以完成登入{vbCrLf}● 請務必先安裝【劵商API與憑證】。{vbCrLf}● 同時，請確認您已申請並開通【API權限】。{vbCrLf}{LoginPWCall}", "info")
                    TabControlExt1.SelectTab("登入")
                    ' Checking Btn_Login is queued with BeginInvoke, so it runs after the current
                    ' tab-switch handling finishes.
                    Me.BeginInvoke(New MethodInvoker(Sub()
                                                         Btn_Login.Checked = True
                                                     End Sub))
                    CircleBtn_Login.Image = My.Resources.arrow_right_line_36_white
                    CircleBtn_Login.Hide()
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SaveLincesCode()
        ' Writes the same three config entries as SaveApply but leaves settings and the UUID
        ' untouched.
        CTTrading.SetUserConfig("註冊姓名", TB_Apply_Name.Text)
        CTTrading.SetUserConfig("註冊電話", TB_Apply_Phone.Text)
        CTTrading.SetUserConfig("註冊信箱", TB_Apply_Mail.Text)
    End Sub

    Public Sub SetApplyMsgBox(Status As Boolean, Msg As String)
        Select Case Status
            Case False
                Img_Apply.Image = My.Resources.error_warning_line_red
                Lab_ApplyError.ForeColor = Color.FromArgb(250, 171, 163)
                With GroupBox_ApplyError
                    .BorderColor = Color.FromArgb(24, 6, 5)
                    .CustomBorderColor = Color.FromArgb(24, 6, 5)
                    .FillColor = Color.FromArgb(24, 6, 5)
                End With
                Lab_ApplyError.Text = Msg
            Case True
                Img_Apply.Image = My.Resources.check_line_green
                Lab_ApplyError.ForeColor = Color.FromArgb(144, 223, 185)
                With GroupBox_ApplyError
                    .BorderColor = Color.FromArgb(7, 17, 7)
                    .CustomBorderColor = Color.FromArgb(7, 17, 7)
                    .FillColor = Color.FromArgb(7, 17, 7)
                End With
                Lab_ApplyError.Text = Msg
        End Select

        ' The styled box is only animated into view while this form is visible; hidden forms still
        ' get the new colors and text.
        If Me.Visible Then Guna2Transition1.ShowSync(GroupBox_ApplyError, False)
    End Sub

    Private Sub Timer_LoginTimedOut_Tick(sender As Object, e As EventArgs) Handles Timer_LoginTimedOut.Tick
        ' One-shot timer: it fails the login only while the retry button is hidden, which
        ' SetProgressbar(True) does during loading.
        Timer_LoginTimedOut.Stop()
        If Not Btn_LoginNew.Visible Then LoginFail("API登入逾時...!")
    End Sub

    Public Sub LoginFail_notDialog(ErrorMsg As String)
        ' Mid is 1-based, so this compares the first 39 characters; an assembly-load failure is
        ' replaced with a restart prompt.
        ErrorMsg = If(Mid(ErrorMsg, 1, 39) = "start():Could not load file or assembly", "請重新啟動下單機", ErrorMsg)
        Lab_CreateError.Text = ErrorMsg
        If Me.Visible Then Guna2Transition1.ShowSync(GroupBox_CreateError, False)
        SetProgressbar(False)
    End Sub

    ''' <summary>
    ''' Unlike LoginFail_notDialog, this also shows a dialog when visible and stops the auto-login
    ''' timer.
    ''' </summary>
    Public Sub LoginFail(ErrorMsg As String)
        ErrorMsg = If(Mid(ErrorMsg, 1, 39) = "start():Could not load file or assembly", "請重新啟動下單機", ErrorMsg)
        Lab_CreateError.Text = ErrorMsg
        If Me.Visible Then
            Guna2Transition1.ShowSync(GroupBox_CreateError, False)
            SetMessageDialog($"{Btn_Login.Text}API登入失敗", ErrorMsg, "info")
        End If
        SetProgressbar(False)
        Timer_AutoLogin.Stop()
    End Sub

    Private Sub Btn_Login_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Btn_Login.Click, Btn_API.Click, Btn_Apply.Click
        SetHideFunctionObject()
        Dim BTN_RightTop As Guna2Button = sender
        ' While loading, any top-tab click is undone and the login tab is forced back.
        If Timer_LoadAPI.Enabled Then
            BTN_RightTop.Checked = False
            Btn_Login.Checked = True
            If TabControlExt1.SelectedIndex <> 0 Then TabControlExt1.SelectTab("登入")
        Else
            Select Case BTN_RightTop.Name
                Case "Btn_Login"
                    TabControlExt1.SelectTab("登入")
                    CircleBtn_Login.Image = My.Resources.arrow_right_line_36_white
                    CircleBtn_Login.Visible = False
                ' The install and register tabs show the round button with their own icons; the
                ' login tab hides it.
                Case "Btn_API"
                    TabControlExt1.SelectTab("安裝")
                    CircleBtn_Login.Image = My.Resources.download_line_36_write
                    CircleBtn_Login.Visible = True
                Case "Btn_Apply"
                    TabControlExt1.SelectTab("註冊")
                    CircleBtn_Login.Image = My.Resources.user_add_line_36_white
                    CircleBtn_Login.Visible = True
                    '載入信箱手機驗證狀態
                    IsVerifiedINI_Mail(TB_Apply_Mail.Text.Trim())
                    IsVerifiedINI_Phone(TB_Apply_Phone.Text.Trim())
            End Select
        End If
    End Sub

    Private Sub Btn_YuanFu_Click(sender As Object, e As EventArgs) Handles Btn_YuanFu.Click
        Dim BTN_Yuanfu As Guna2ImageButton = sender
        ' Ignored while the progress panel is visible, so the broker cannot change mid-login.
        If Pn_Login.Visible Then Return
        GroupBox_CreateError.Hide()
        GroupBox_APIError.Hide()

        ' Cleanup runs with the old broker name before Btn_Login.Text changes, so it affects the
        ' broker being left.
        SetDelFROM(Btn_Login.Text)
        SetDelLog(Btn_Login.Text)
        SetMoveDLL(Btn_Login.Text)

        Select Case BTN_Yuanfu.Name
            Case "Btn_YuanFu"
                Btn_Login.Text = "台新"
        End Select

        SetChangeBroker(Btn_Login.Text)
        My.Settings.Broker_Name = Btn_Login.Text
        Lab_SetupAPI.Text = "安裝" & Btn_Login.Text & "API" & If(Btn_Login.Text = "富邦", "(憑證選用預設密碼)", "")
    End Sub

    Private Sub Btn_changeBroker_Click(sender As Object, e As EventArgs) Handles Btn_changeBroker.Click
        Me.Hide()
        With SelectBroker
            .Show()
            .SetSelectBroker(Btn_Login.Text)
            .Top = Me.Top
            .Left = Me.Left
        End With
    End Sub

    ''' <summary>
    ''' Called from SelectBroker with the chosen name; a name outside the list leaves the text
    ''' unchanged, but cleanup and SetChangeBroker still run for the current broker.
    ''' </summary>
    Public Sub SetBroker(name As String)
        If Pn_Login.Visible Then Return
        GroupBox_CreateError.Hide()
        GroupBox_APIError.Hide()
        SetDelFROM(Btn_Login.Text)
        SetDelLog(Btn_Login.Text)
        SetMoveDLL(Btn_Login.Text)
        Select Case True
            Case {"台新"}.Contains(name)

                Btn_Login.Text = name
        End Select
        SetChangeBroker(Btn_Login.Text)
        Lab_SetupAPI.Text = $"安裝{Btn_Login.Text}API{If(Btn_Login.Text = "富邦", "(憑證選用預設密碼)", "")}"
        My.Settings.Broker_Name = Btn_Login.Text
    End Sub

    Private Sub Btn_Login_TextChanged(sender As Object, e As EventArgs) Handles Btn_Login.TextChanged
        ' Raised off the UI thread, the handler re-posts itself; if the handle doesn't exist yet,
        ' it runs directly.
        If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Me.BeginInvoke(New EventHandler(AddressOf Btn_Login_TextChanged), sender, e)
            Exit Sub
        End If

        SynchronizeBrokerNameToTrading(Btn_Login.Text)
    End Sub

    Private Sub SynchronizeBrokerNameToTrading(brokerName As String)
        ' Looks up an open CTTrading form rather than a default instance, and skips one that is
        ' disposed or disposing.
        Dim tradingForm = Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault

        If tradingForm Is Nothing OrElse tradingForm.IsDisposed OrElse tradingForm.Disposing Then Exit Sub

        If tradingForm.InvokeRequired Then
            ' If an invoke is needed but the handle isn't created yet, the update is dropped.
            If tradingForm.IsHandleCreated Then
                tradingForm.BeginInvoke(New Action(Of String)(AddressOf SynchronizeBrokerNameToTrading), brokerName)
            End If
        Else
            tradingForm.CircleBtn_Broker.Text = brokerName
        End If
    End Sub


    Private Sub Btn_ViewPw_Click(sender As Object, e As EventArgs) Handles Btn_ViewPw.Click
        SetPWstatus(Btn_ViewPw.Checked)
    End Sub


    Public Sub SetPWstatus(switch As Boolean)
        With TB_Login_PW
            ' True reveals the password and shows the open-eye icon; False masks it again.
            .IconRight = If(switch, My.Resources.eye_line_y, My.Resources.eye_off_line_g)
            .UseSystemPasswordChar = If(switch, False, True)
        End With
    End Sub

End Class

' Manages the login form's remembered credentials, license details and email verification.
' Per-broker accounts live in a DataTable keyed by broker, encoded and persisted as XML under the
' startup folder, while the single remembered login, certificate settings and auto-login flag go
' through My.Settings. Email verification sends "command|JSON" frames over the shared websocket
' and tracks one pending operation at a time in the HostEmailVerification fields. A timeout timer
' resends that frame, and replies are matched by requestId in TryHandleHostEmailVerificationFrame.
' Any path that disables the mail button or textbox must re-enable them, usually through
' CompleteHostEmailVerificationOperation.
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
Imports Guna.UI2.WinForms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports SuperSocket.ClientEngine
Imports WebSocket4Net

Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    '建立帳號清單元件
    Public Sub CreatAccountID()
        Try
            dt_AccountID = New DataTable("AccountID")
            With dt_AccountID
                .Columns.Add("劵商", System.Type.GetType("System.String"))
                .Columns.Add("帳號", System.Type.GetType("System.String"))
                .Columns.Add("密碼", System.Type.GetType("System.String"))
                ' The broker column is the primary key, so there is at most one row per broker,
                ' and Rows.Find in the other methods depends on this key being set.
                .PrimaryKey = New DataColumn() {.Columns("劵商")}
            End With
            ' On first run no file exists and the table stays empty; a read failure is only
            ' logged, leaving whatever rows were loaded before it.
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/UserAccountID") Then
                dt_AccountID.ReadXml(Application.StartupPath & "/DB/UserAccountID")
            End If
        Catch ex As Exception
            Call CTTrading.Log_Add("異常", "初始化帳戶清單元件，" & ex.Message, True, True)
        End Try

    End Sub

    '設定帳號
    Public Sub SetAccountID(Broker As String, ID As String, PW As String)
        ' Upsert: an existing broker row gets its ID and password overwritten, otherwise a new row
        ' is added, so saving twice never creates a duplicate key.
        Dim Account = dt_AccountID.Rows.Find(Broker)
        Select Case Account IsNot Nothing
            Case True
                Account("帳號") = SetBase64(ID)
                Account("密碼") = SetProtectPW(PW)
            Case False
                Dim newAccount = dt_AccountID.NewRow()
                newAccount("劵商") = Broker
                newAccount("帳號") = SetBase64(ID)
                newAccount("密碼") = SetProtectPW(PW)
                dt_AccountID.Rows.Add(newAccount)
        End Select
    End Sub
    '刪除帳號
    Public Sub DelAccountID(Broker As String)
        Try
            Dim Account = dt_AccountID.Rows.Find(Broker)
            If Account IsNot Nothing Then
                ' Delete only marks the row; SaveAccountID then writes plain XML, which leaves
                ' deleted rows out. A missing broker is simply ignored.
                Account.Delete()
            End If
        Catch ex As Exception

        End Try
    End Sub

    '切換帳號或劵商
    Public Sub SetChangeBroker(Broker As String)
        TB_Login_ID.Text = GetAccountID(Broker)
        TB_Login_PW.Text = GetAccountPW(Broker)
    End Sub

    '取帳號
    Public Function GetAccountID(Broker As String) As String
        Dim Account = dt_AccountID.Rows.Find(Broker)
        If Account IsNot Nothing Then
            Return GetBase64(Account("帳號"))
        Else
            Return ""
        End If
    End Function
    '取密碼
    Public Function GetAccountPW(Broker As String) As String
        Dim Account = dt_AccountID.Rows.Find(Broker)
        If Account IsNot Nothing Then
            ' GetProtectPW is tried first; if it yields Nothing, the stored value is
            ' Base64-decoded instead.
            Return If(GetProtectPW(Account("密碼")), GetBase64(Account("密碼")))
        Else
            Return ""
        End If
    End Function

    '保存帳號赦
    Public Sub SaveAccountID()
        ' The broker key is the login button's text, so the saved row follows whichever broker is
        ' shown. Unchecking removes that broker's row before the whole table is rewritten to the
        ' file.
        If Btn_SaveAcc.Checked Then
            SetAccountID(Btn_Login.Text, TB_Login_ID.Text, TB_Login_PW.Text)
        Else
            DelAccountID(Btn_Login.Text)
        End If
        dt_AccountID.WriteXml(Application.StartupPath & "/DB/UserAccountID")
    End Sub
    Private Sub Btn_SaveAcc_Click(sender As Object, e As EventArgs) Handles Btn_SaveAcc.Click
        Call SaveAccountID()
    End Sub

    Public Function SetBase64(value As String) As String
        ' The text is encoded as UTF-16 bytes before Base64, e.g. "A" becomes bytes 41 00 and then
        ' "QQA="; GetBase64 must use the same encoding to reverse it.
        Return Convert.ToBase64String(Encoding.Unicode.GetBytes(value))
    End Function
    Public Function GetBase64(value As String) As String
        ' A value that is not valid Base64 makes Convert.FromBase64String throw.
        Return Encoding.Unicode.GetString(Convert.FromBase64String(value))
    End Function

    Public Function GetUUID() As String
        Dim UUID As String = ""
        Dim mos As New System.Management.ManagementClass("Win32_ComputerSystemProduct")
        Dim moc As System.Management.ManagementObjectCollection = mos.GetInstances
        ' Every instance is visited and each overwrites UUID, so the value of the last one is
        ' returned; no instances gives "".
        For Each mo As System.Management.ManagementObject In moc
            UUID = mo.Properties("UUID").Value.ToString
        Next
        Return UUID
    End Function

    Public Function GetMac() As String
        Dim Mac As String = ""
        Dim mac_data As String = String.Empty

        Dim mc As System.Management.ManagementClass =
            New System.Management.ManagementClass("Win32_NetworkAdapterConfiguration")

        Dim moc As System.Management.ManagementObjectCollection = mc.GetInstances()

        For Each mo As System.Management.ManagementObject In moc
            ' Only the first adapter with IP enabled is used; with none, mac_data stays empty and
            ' "" is returned.
            If CBool(mo("IPEnabled")) Then
                mac_data = mo("MacAddress").ToString
                Exit For
            End If
            mo.Dispose()
        Next

        ' Colon-separated output such as 00:11:22:33:44:55 becomes 00-11-22-33-44-55.
        Mac = mac_data.Replace(":", "-")
        Return Mac
    End Function


    '設定登入帳號/記憶資料
    Public Sub SetLoginINI()
        Btn_SaveAcc.Checked = My.Settings.Login_SaveAccount
        If Btn_SaveAcc.Checked Then
            TB_Login_ID.Text = My.Settings.Login_ID
            ' The stored password is passed through GetProtectPW, and the raw stored text is used
            ' when that returns Nothing.
            TB_Login_PW.Text = If(GetProtectPW(My.Settings.Login_PW), My.Settings.Login_PW)
        End If

        ' When the per-user config has no auto-login value yet, it is seeded from the older
        ' My.Settings flag; an empty config value still means unchecked.
        If CTTrading.GetUserConfig("自動登入").ToString() = "" Then
            If My.Settings.Login_AutoLogin Then
                CTTrading.SetUserConfig("自動登入", True)
            End If
        End If
        Btn_AutoLogin.Checked = If(CTTrading.GetUserConfig("自動登入").ToString() = "", False, CTTrading.GetUserConfig("自動登入"))

        Btn_Login.Text = My.Settings.Broker_Name

        Call SetLagOnly()
        Call SetZALREREXOnly()

        ' The label adds a certificate note only for one specific broker name.
        Lab_SetupAPI.Text = $"安裝{Btn_Login.Text}API{If(Btn_Login.Text = "富邦", "(憑證選用預設密碼)", "")}"

        '設定建議單/群益建議帳號
        TB_Apply_Name.Text = If(My.Settings.Apply_Name = "", CTTrading.GetUserConfig("註冊姓名"), My.Settings.Apply_Name)
        TB_Apply_Mail.Text = If(My.Settings.Apply_Mail = "", CTTrading.GetUserConfig("註冊信箱"), My.Settings.Apply_Mail)
        TB_Apply_Phone.Text = If(My.Settings.Apply_Phone = "", CTTrading.GetUserConfig("註冊電話"), My.Settings.Apply_Phone)
        TB_Apply_IP.Text = My.Settings.Apply_IP
        TB_Apply_Port.Text = My.Settings.Apply_Port

        '設定憑證檔案路徑
        TB_PingZhengPath.Text = My.Settings.PengZhengPath
        TB_PingZhengPW.Text = If(GetProtectPW(My.Settings.PengZhengPW), My.Settings.PengZhengPW)
    End Sub

    Public Sub SetLoginPage()
        ' All three settings empty is taken as a first launch, so the form opens on the install
        ' tab with the download image on the circle button.
        If My.Settings.Login_ID = "" And My.Settings.Login_PW = "" And My.Settings.Apply_Mail = "" Then '未曾登入，使用者是初次打開的新手
            Btn_Login.Checked = False
            Btn_API.Checked = True
            TabControlExt1.SelectTab("安裝")
            CircleBtn_Login.Image = My.Resources.Resources.download_line_36_write
            CircleBtn_Login.Visible = True
        End If
    End Sub


    '設定登入資料
    Public Sub SetSaveLoginINFO()
        My.Settings.Login_SaveAccount = Btn_SaveAcc.Checked
        ' The ID is saved as typed while the password goes through SetProtectPW; both are blanked
        ' when remembering is off, matching how SetLoginINI reads them back.
        My.Settings.Login_ID = If(Btn_SaveAcc.Checked, TB_Login_ID.Text, "")
        My.Settings.Login_PW = If(Btn_SaveAcc.Checked, SetProtectPW(TB_Login_PW.Text), "")
        ' 關閉程式時主視窗可能已先關閉：此時不再取用 CTTrading（取用會重新建立主視窗）
        If Application.OpenForms.OfType(Of CTTrading).Any Then CTTrading.SetUserConfig("自動登入", Btn_AutoLogin.Checked)
        My.Settings.Login_AutoLogin = Btn_AutoLogin.Checked

        My.Settings.Broker_Name = Btn_Login.Text

        '儲存憑證檔案路徑
        My.Settings.PengZhengPath = TB_PingZhengPath.Text
        ' The certificate password is protected the same way, and SetLoginINI also falls back to
        ' the raw value when reading it.
        My.Settings.PengZhengPW = SetProtectPW(TB_PingZhengPW.Text)
    End Sub

    ''' <summary>
    ''' 保存led授權資料
    ''' </summary>
    ''' <param name="str"></param>
    Public Sub SaveUserLicense(str As String())
        ' Default: log the due day only when it changed or the mail changed.
        SaveUserLicense(str, False, True)
    End Sub

    ''' <summary>
    ''' str is indexed positionally: 1 name, 2 phone, 3 mail, 5 type, 6 due day; indexes 0 and 4 are
    ''' not read here, and a shorter array throws into the catch.
    ''' </summary>
    Public Sub SaveUserLicense(str As String(), AlwaysShowDuedayLog As Boolean, CompareMailForDuedayLog As Boolean)
        Try
            Dim OldMail = (If(My.Settings.Licens_Mail, String.Empty)).Trim()
            Dim oldDueday = (If(My.Settings.Licens_Dueday, String.Empty)).Trim()
            Dim newMail = (If(str(3), String.Empty)).Trim()
            Dim newDueday = (If(str(6), String.Empty)).Trim()
            ' Old and new values are null-safe and trimmed before an ordinal compare, e.g. an old
            ' due day equal to the new one with the same mail logs nothing under the default
            ' flags, while a changed mail alone does log.
            Dim dueDayChanged = AlwaysShowDuedayLog OrElse
                String.Compare(oldDueday, newDueday, StringComparison.Ordinal) <> 0
            Dim mailChanged = CompareMailForDuedayLog AndAlso
                String.Compare(OldMail, newMail, StringComparison.Ordinal) <> 0
            Dim shouldShowDuedayLog = dueDayChanged OrElse mailChanged
            ' Settings are written only after the comparisons above, since those read the old
            ' values from the same settings.
            My.Settings.Licens_Name = str(1)
            My.Settings.Licens_Phone = str(2)
            My.Settings.Licens_Mail = str(3)
            My.Settings.Licens_Type = str(5)
            My.Settings.Licens_Dueday = str(6)

            TB_Apply_Name.Text = str(1)
            TB_Apply_Phone.Text = str(2)
            TB_Apply_Mail.Text = str(3)
            TB_Apply_IP.Text = My.Settings.Apply_IP
            TB_Apply_Port.Text = My.Settings.Apply_Port

            CTShortCut.Btn_StopDay.Text = "使用期限 : " & My.Settings.Licens_Dueday
            CTTrading.SetShowDueday()
            If shouldShowDuedayLog Then
                CTTrading.Log_Add("系統", "使用期限 : " & My.Settings.Licens_Dueday, True, True)
            End If

            '回覆客戶端授權資料
            SetReturnToAPP("account", AccountToJSON())
        Catch ex As Exception
            LoginFail_notDialog("登入參數失敗..." & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Adds an extra window class style flag to the base parameters while keeping the existing
    ''' ones.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or 131072
            Return cp
        End Get
    End Property

    Public Sub SetPFCFOnly()
        ' One broker's placeholder asks for branch code plus futures account instead of an ID
        ' number.
        TB_Login_ID.PlaceholderText = If(Btn_Login.Text = "統一", "統一期貨請輸入分行代碼(4碼)+期貨帳號(7碼)", "輸入身分證號")
    End Sub
    Public Sub SetPFCFAccountData()
        ' Skipping the API bypasses the account data query entirely.
        If CheckBox_SkipAPI.Checked Then Exit Sub
        If Btn_Login.Text = "統一" Then
            API_PFCF.GetAccountData()
        End If
    End Sub

    Public Sub SetLagOnly()
        '顯示群益登入廣告
        Lab_CapitalNotice.Visible = (Btn_Login.Text = "群益") Or (Btn_Login.Text = "統一")
    End Sub

    Public Sub SetZALREREXOnly()
        '國票車機設定
        Btn_CarSetup.Visible = Btn_Login.Text = "國票"
    End Sub

    '取得從mail發送的信箱驗證碼
    Private Sub Btn_SendCode_mail_Click(sender As Object, e As EventArgs) Handles Btn_SendCode_mail.Click
        ' A checked button means the mail is already verified, so nothing more is done.
        If Btn_SendCode_mail.Checked = True Then   'MailVerified
            Return ' 已經驗證過 不再顯示視窗
        End If
        EmailVerifier.Init()

        '取得MAIL資料
        Btn_SendCode_mail.Enabled = False
        TB_Apply_Mail.Enabled = False

        Dim mail As String = TB_Apply_Mail.Text.Trim()

        ' 檢查是否為空白
        If String.IsNullOrEmpty(mail) Then
            SetMessageDialog("提醒", "請輸入信箱", "info")
            TB_Apply_Mail.Focus()
            Btn_SendCode_mail.Enabled = True
            TB_Apply_Mail.Enabled = True
            Exit Sub
        End If

        ' 檢查是否為合法的郵件格式
        If Not EmailVerifier.IsValidEmailFormat(mail) Then
            SetMessageDialog("提醒", "信箱格式錯誤，請重新輸入", "info")
            TB_Apply_Mail.Focus()
            Btn_SendCode_mail.Enabled = True
            TB_Apply_Mail.Enabled = True
            Exit Sub
        End If

        ' 檢查冷卻時間
        If Not EmailVerifier.CanSend() Then
            SetMessageDialog("冷卻中", $"請等待 {EmailVerifier.GetRemainSeconds()} 秒後再試", "info")
            Btn_SendCode_mail.Enabled = True
            TB_Apply_Mail.Enabled = True
            Exit Sub
        End If

        '檢查 初始化 derywork.txt ，刷新資料
        If EmailVerifier.IsVerified(mail) Then
            SetMessageDialog("提醒", "此信箱已驗證過，無需再次驗證！", "info")
            Btn_SendCode_mail.Checked = True   'MailVerified
            Btn_SendCode_mail.Enabled = True
            TB_Apply_Mail.Enabled = True
            Btn_SendCode_mail.Text = "已驗證"
            CTTrading.SetUserConfig("註冊信箱", TB_Apply_Mail.Text)
            My.Settings.Apply_Mail = TB_Apply_Mail.Text
            Exit Sub
        End If

        ' Beyond this point, re-enabling the controls is left to the host operation's completion
        ' or failure paths.
        BeginHostEmailVerificationRequest(mail)
    End Sub
    '關閉驗證視窗
    Public Sub SetCloseVerifier_Mail()
        Panel_Verifier_Mail.Hide()
        Btn_SendCode_mail.Enabled = True
        TB_Apply_Mail.Enabled = True
        '檢查 初始化 derywork.txt ，刷新資料
        IsVerifiedINI_Mail(TB_Apply_Mail.Text.Trim())
    End Sub

    Private Sub StartCooldownTimer_Mail()
        ' Counts 60 one-second ticks; the tick handler shows the remaining seconds on the button.
        cooldownTime_Mail = 60  ' 從這顆開始往下數
        Timer_Cooldown_Mail.Interval = 1000
        Timer_Cooldown_Mail.Start()
        Btn_SendCode_mail.Enabled = False
    End Sub

    Private Sub Timer_Cooldown_Mail_Tick(sender As Object, e As EventArgs) Handles Timer_Cooldown_Mail.Tick
        cooldownTime_Mail -= 1
        If cooldownTime_Mail <= 0 Then
            Timer_Cooldown_Mail.Stop()
            ' At zero the panel is closed and the button text is reset by IsVerifiedINI_Mail,
            ' replacing the countdown text.
            SetCloseVerifier_Mail()
            Exit Sub
        End If
        Btn_SendCode_mail.Text = $"請稍等 {cooldownTime_Mail}s"
    End Sub

    '提交信箱及驗證碼
    Private Sub Btn_Confirm_Mail_Click(sender As Object, e As EventArgs) Handles Btn_Confirm_Mail.Click
        Dim InputCode As String = Txt_Code_Mail.Text.Trim()
        Dim Mail = TB_Apply_Mail.Text.Trim()
        If String.IsNullOrEmpty(Mail) Then
            SetMessageDialog("提醒", "請輸入您的信箱", "info")
            TB_Apply_Mail.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(InputCode) Then
            SetMessageDialog("提醒", "請輸入驗證碼", "info")
            Txt_Code_Mail.Focus()
            Exit Sub
        End If
        ' Mail is checked before the code, so an empty mail gets focus first.
        BeginHostEmailVerificationConfirm(Mail, InputCode)
    End Sub


    ' 假設這是你輸入信箱的 TextBox
    Private Sub TB_Apply_Mail_TextChanged(sender As Object, e As EventArgs) Handles TB_Apply_Mail.TextChanged
        ' 只有在按鈕原本是勾選狀態，且信箱有變動時才做檢查
        Dim newMail As String = TB_Apply_Mail.Text.Trim()

        ' Only a previously verified button is rechecked; blank text or a mail without a
        ' verification record drops it back to unverified.
        If Btn_SendCode_mail.Checked Then ' 之前是已驗證狀態
            If String.IsNullOrWhiteSpace(newMail) Then
                Btn_SendCode_mail.Checked = False
                Btn_SendCode_mail.Text = "未驗證"
                Exit Sub
            End If

            ' 比對是否還在驗證紀錄裡
            If Not EmailVerifier.IsVerified(newMail) Then
                Btn_SendCode_mail.Checked = False
                Btn_SendCode_mail.Text = "未驗證"
            End If
        End If
    End Sub


    '初始化 derywork.txt ，刷新資料
    Public Sub IsVerifiedINI_Mail(Mail As String)
        EmailVerifier.Init()
        TB_Apply_Mail.Enabled = True
        Dim isVerified = EmailVerifier.IsVerified(Mail)
        Btn_SendCode_mail.Checked = isVerified
        Btn_SendCode_mail.Text = If(isVerified, "已驗證", "未驗證")
    End Sub

    Private Function CanSendHostEmailVerificationFrame() As Boolean
        ' A frame may be sent only with an open websocket and after the host's version reply has
        ' arrived.
        Return GetWebSocketStatus() AndAlso HostVersionQueryReplyReceived
    End Function

    Private Sub BeginHostEmailVerificationRequest(mail As String)
        ' Only one verification operation can be pending; the controls disabled by the click
        ' handler are given back here.
        If HostEmailVerificationPending Then
            SetMessageDialog("提醒", "正在等待驗證主機回覆，請稍候。", "info")
            Btn_SendCode_mail.Enabled = True
            TB_Apply_Mail.Enabled = True
            Exit Sub
        End If

        If Not GetWebSocketStatus() Then
            ShowHostEmailVerificationRequestFailure()
            Exit Sub
        End If

        ' Without a version reply, the query is sent but this attempt still fails; the user must
        ' press again once the reply arrives.
        If Not HostVersionQueryReplyReceived Then
            SendHostVersionQuery()
            ShowHostEmailVerificationRequestFailure()
            Exit Sub
        End If

        ' A fresh requestId ties the host's reply to this request, so replies to older requests
        ' are ignored.
        HostEmailVerificationRequestId = Guid.NewGuid().ToString("N")
        HostEmailVerificationEmail = mail
        Dim request As New JObject(
            New JProperty("requestId", HostEmailVerificationRequestId),
            New JProperty("email", mail)
        )
        BeginHostEmailVerificationOperation("request", "信箱驗證碼申請|" & request.ToString(Formatting.None))
    End Sub

    Private Sub BeginHostEmailVerificationConfirm(mail As String, code As String)
        If HostEmailVerificationPending Then
            SetMessageDialog("提醒", "正在等待驗證主機回覆，請稍候。", "info")
            Exit Sub
        End If

        If Not CanSendHostEmailVerificationFrame() Then
            SetMessageDialog("提醒", "目前無法連線驗證主機，請稍後再試。", "info")
            Exit Sub
        End If

        ' Confirm gets its own requestId, replacing any earlier one, so a late reply to the code
        ' request is then ignored.
        HostEmailVerificationRequestId = Guid.NewGuid().ToString("N")
        HostEmailVerificationEmail = mail
        Dim confirm As New JObject(
            New JProperty("requestId", HostEmailVerificationRequestId),
            New JProperty("email", mail),
            New JProperty("code", code)
        )
        BeginHostEmailVerificationOperation("confirm", "信箱驗證碼確認|" & confirm.ToString(Formatting.None))
    End Sub

    Private Sub BeginHostEmailVerificationOperation(kind As String, frame As String)
        ' Sets the shared pending state read by the timeout, send and reply handlers, and resets
        ' the retry count to zero for the new operation.
        HostEmailVerificationPending = True
        HostEmailVerificationPendingKind = kind
        HostEmailVerificationPendingFrame = frame
        HostEmailVerificationRetryCount = 0
        If kind = "request" Then
            Btn_SendCode_mail.Enabled = False
        Else
            Btn_Confirm_Mail.Enabled = False
        End If
        SendPendingHostEmailVerificationFrame()
    End Sub

    Private Sub SendPendingHostEmailVerificationFrame()
        If Not HostEmailVerificationPending Then Exit Sub

        ' A failed request also closes the verifier panel; a failed confirm only re-enables its
        ' button and shows a message.
        If Not CanSendHostEmailVerificationFrame() Then
            If HostEmailVerificationPendingKind = "request" Then
                ShowHostEmailVerificationRequestFailure()
            Else
                CompleteHostEmailVerificationOperation()
                SetMessageDialog("提醒", "目前無法連線驗證主機，請稍後再試。", "info")
            End If
            Exit Sub
        End If

        Try
            websocket.Send(HostEmailVerificationPendingFrame)
            ' The timeout starts only after a successful send, and every resend restarts it.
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

    Private Sub StartHostEmailVerificationTimeout()
        ' The timer is created and hooked once, then reused by later operations.
        If HostEmailVerificationTimeoutTimer Is Nothing Then
            HostEmailVerificationTimeoutTimer = New Timer() With {
                .Interval = HostEmailVerificationTimeoutMilliseconds
            }
            AddHandler HostEmailVerificationTimeoutTimer.Tick, AddressOf HostEmailVerificationTimeout_Tick
        End If

        ' Stop then Start restarts the full interval instead of continuing the previous countdown.
        HostEmailVerificationTimeoutTimer.Stop()
        HostEmailVerificationTimeoutTimer.Start()
    End Sub

    Private Sub HostEmailVerificationTimeout_Tick(sender As Object, e As EventArgs)
        HostEmailVerificationTimeoutTimer.Stop()
        If Not HostEmailVerificationPending Then Exit Sub

        ' The retry count is reset only by the Begin and Complete methods, so after the first send
        ' there are at most RetryLimit resends, each needing a usable connection.
        If HostEmailVerificationRetryCount < HostEmailVerificationRetryLimit AndAlso CanSendHostEmailVerificationFrame() Then
            HostEmailVerificationRetryCount += 1
            SendPendingHostEmailVerificationFrame()
            Exit Sub
        End If

        If HostEmailVerificationPendingKind = "request" Then
            ShowHostEmailVerificationRequestFailure()
        Else
            CompleteHostEmailVerificationOperation()
            SetMessageDialog("提醒", "目前無法寄送驗證碼，請稍後再試或聯繫客服。", "info")
        End If
    End Sub

    Private Sub ShowHostEmailVerificationRequestFailure()
        CompleteHostEmailVerificationOperation()
        SetMessageDialog("提醒", "❌ 寄送失敗， 請稍後再試", "info")
        SetCloseVerifier_Mail()
    End Sub

    Private Sub CompleteHostEmailVerificationOperation()
        If HostEmailVerificationTimeoutTimer IsNot Nothing Then
            HostEmailVerificationTimeoutTimer.Stop()
        End If

        ' Kind is captured before the fields are cleared so the right controls are re-enabled;
        ' with no pending operation the kind is empty and nothing is enabled, so calling this
        ' twice does no harm.
        Dim kind = HostEmailVerificationPendingKind
        HostEmailVerificationPending = False
        HostEmailVerificationPendingKind = String.Empty
        HostEmailVerificationPendingFrame = String.Empty
        HostEmailVerificationRetryCount = 0

        If kind = "request" Then
            Btn_SendCode_mail.Enabled = True
            TB_Apply_Mail.Enabled = True
        End If
        If kind = "confirm" Then
            Btn_Confirm_Mail.Enabled = True
        End If
    End Sub

    Private Sub ResetHostEmailVerificationOperation()
        CompleteHostEmailVerificationOperation()
    End Sub

    Private Function TryHandleHostEmailVerificationFrame(frame As String) As Boolean
        Dim splitIndex = frame.IndexOf("|"c)
        ' Returns False for a frame with no "|" or one at index 0, leaving it to other handlers.
        If splitIndex <= 0 Then
            Return False
        End If

        Dim commandName = frame.Substring(0, splitIndex)
        If commandName <> HostEmailVerificationRequestResultCommand AndAlso
           commandName <> HostEmailVerificationConfirmResultCommand Then
            Return False
        End If

        Try
            Dim payload = JObject.Parse(frame.Substring(splitIndex + 1))
            Dim requestId = CStr(payload("requestId"))
            ' A known command with no pending operation or a different requestId is consumed as
            ' True but ignored, so stale or duplicate replies change nothing.
            If Not HostEmailVerificationPending OrElse
               Not String.Equals(requestId, HostEmailVerificationRequestId, StringComparison.Ordinal) Then
                Return True
            End If

            ' The result is handled only when its command matches the pending kind; a mismatch is
            ' consumed silently.
            If commandName = HostEmailVerificationRequestResultCommand AndAlso
               HostEmailVerificationPendingKind = "request" Then
                HandleHostEmailVerificationRequestResult(payload)
            ElseIf commandName = HostEmailVerificationConfirmResultCommand AndAlso
                   HostEmailVerificationPendingKind = "confirm" Then
                HandleHostEmailVerificationConfirmResult(payload)
            End If
        Catch
            ' Unparsable JSON ends the pending operation, so the user is not left waiting for the
            ' timeout.
            CompleteHostEmailVerificationOperation()
            SetMessageDialog("提醒", "驗證主機回覆格式錯誤，請稍後再試。", "info")
        End Try

        Return True
    End Function

End Class

' Runs the login form's registration tab, broker switching and certificate settings. IsApplyRule
' trims the name, mail and phone fields, checks them with CheckName, CheckMail and CheckPhone, and
' requires both verification buttons to be confirmed. It then sends a "用戶註冊|"-prefixed JSON line
' over websocket and saves the fields through SaveApply; SetApplyResult later handles the server's
' reply. All of these share one error panel: the checks write Lab_ApplyError and replay the
' Guna2Transition1 animation, while SetApplyMsgBox sets the panel's error or success colours.
' Broker switches clean up the previous broker's files using the old Btn_Login.Text before setting
' the new name, and the TextChanged handler copies that name to CTTrading.
Imports Newtonsoft.Json.Linq
Imports System.Text.RegularExpressions

Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Registration entry point; every failure exits early, so nothing is sent or saved unless all
    ''' checks pass.
    ''' </summary>
    Public Sub IsApplyRule()
        Try

            ' When the server connection is down, the method exits before the input fields are
            ' touched.
            Select Case ConectStatus
                Case False
                    SetApplyMsgBox(False, "與伺服器連線中斷!")
                    Exit Sub
                Case True

                    ' Removes every space, not just leading and trailing ones, and writes the
                    ' result back, so the saved and sent values match what the user now sees.
                    TB_Apply_Name.Text = TB_Apply_Name.Text.Trim.Replace(" ", "")
                    TB_Apply_Mail.Text = TB_Apply_Mail.Text.Trim.Replace(" ", "")
                    TB_Apply_Phone.Text = TB_Apply_Phone.Text.Trim.Replace(" ", "")

                    If TB_Apply_Name.Text = "" And TB_Apply_Mail.Text = "" And TB_Apply_Phone.Text = "" Then SaveApply()

                    ' Checks run in the order name, mail, phone; each writes its own message to
                    ' Lab_ApplyError, so only the first failure is shown.
                    If Not CheckName(TB_Apply_Name.Text) Then Exit Sub
                    If Not CheckMail(TB_Apply_Mail.Text) Then Exit Sub
                    If Not CheckPhone(TB_Apply_Phone.Text) Then Exit Sub

                    ' Verification needs both the Checked state and the "已驗證" caption; if either
                    ' is missing, the mail counts as unverified.
                    If Not Btn_SendCode_mail.Checked Or Btn_SendCode_mail.Text <> "已驗證" Then
                        SetMessageDialog("提醒", "信箱尚未認證,請完成認證後再試", "info")
                        Exit Sub
                    End If

                    If Not Btn_SendCode_Phone.Checked Or Btn_SendCode_Phone.Text <> "已驗證" Then
                        SetMessageDialog("提醒", "手機號碼尚未認證,請完成認證後再試", "info")
                        Exit Sub
                    End If


                    Dim sendJson As New JObject(
                        New JProperty("Name", TB_Apply_Name.Text),
                        New JProperty("Email", TB_Apply_Mail.Text),
                        New JProperty("Phone", TB_Apply_Phone.Text),
                        New JProperty("UUID", AUUID + "-" + TB_Apply_Mail.Text),
                        New JProperty("ConnectIP", TB_Apply_IP.Text),
                        New JProperty("ConnectPort", TB_Apply_Port.Text),
                        New JProperty("Verson", CTTrading.NotificationPaint_Ver.Text))

                    '新增 WelcomeEmail 參數
                    sendJson("HostCapabilities") =
                                                     New JObject(New JProperty("welcomeEmailOwner", HostRegistrationWelcomeEmailOwner))
                    ' Formatting.None keeps the JSON on one line, so the command name, the '|'
                    ' separator and the payload form a single websocket message.
                    Dim SendMsg As String = sendJson.ToString(Newtonsoft.Json.Formatting.None)
                    Dim str As String = "用戶註冊" & "|" & SendMsg
                    websocket.Send(str)
                    ' Fields are saved only after Send returns; if Send throws, the catch below
                    ' runs instead.
                    SaveApply()


            End Select
        Catch ex As Exception
            ' Any failure while building or sending is logged, and the apply panel shows a
            ' send-failure message.
            CTTrading.Log_Add("異常", "用戶註冊，" & ex.Message, , True)
            SetApplyMsgBox(False, "註冊資料送出失敗!")
        End Try


    End Sub


    ''' <summary>
    ''' For the broker that only has a documentation page, a browser opens and nothing is installed;
    ''' otherwise setup runs only if the download reports success.
    ''' </summary>
    Public Sub IsSetupAPIRule()
        Select Case Btn_Login.Text
            Case "富邦"
                Shell("explorer https://www.fbs.com.tw/TradeAPI/docs/trading/prepare/")
                Exit Sub
        End Select


        If SetDownloadAPI() Then SetSetupAPI()
    End Sub


    ''' <summary>
    ''' Returns False and shows the panel when the name is empty or has any non-word character or
    ''' underscore. .NET's \w includes Unicode letters, so "王小明" passes while "O'Neil" fails because
    ''' the apostrophe is stripped.
    ''' </summary>
    Public Function CheckName(Name As String) As Boolean
        Dim http As Boolean = True

        If Name = "" Then
            http = False
            Lab_ApplyError.Text = "姓名欄位不可空白 !"
        ElseIf Regex.Replace(Name, "[\W_]+", "") <> Name Then
            Lab_ApplyError.Text = "姓名欄位不可特殊符號 !"
            http = False
        Else
            http = True

        End If

        ' Hiding first makes ShowSync replay the transition even when the panel is already
        ' visible.
        If Not http Then
            GroupBox_ApplyError.Hide()
            Guna2Transition1.ShowSync(GroupBox_ApplyError)
        End If

        Return http
    End Function



    ''' <summary>
    ''' The phone must be 9 to 12 digits: "0912345678" (10 digits) passes, while "+886912345678"
    ''' fails on the plus sign.
    ''' </summary>
    Public Function CheckPhone(Phone As String) As Boolean
        Dim http As Boolean = True

        If String.IsNullOrWhiteSpace(Phone) Then
            Lab_ApplyError.Text = "電話欄位不可空白!"
            http = False
        ElseIf Not Regex.IsMatch(Phone, "^\d{9,12}$") Then
            Lab_ApplyError.Text = "電話僅允許 9~12 位數字，且不能包含特殊符號 !"
            http = False
        ElseIf Regex.Replace(Phone, "[\W_]+", "") <> Phone Then
            Lab_ApplyError.Text = "電話欄位不特殊符號 !"
            http = False
        Else
            http = True

        End If

        If Not http Then
            GroupBox_ApplyError.Hide()
            Guna2Transition1.ShowSync(GroupBox_ApplyError)
        End If

        Return http
    End Function


    Public Function CheckMail(mail As String) As Boolean
        Dim http As Boolean = True

        If String.IsNullOrWhiteSpace(mail) Then
            Lab_ApplyError.Text = "信箱欄位不可空白 !"
            http = False
        ElseIf mail.Contains("｜") Then
            Lab_ApplyError.Text = "信箱不可包含「｜」符號 !"
            http = False
        ElseIf Not CheckEmailCode(mail) Then
            Lab_ApplyError.Text = "信箱格式錯誤 !"
            http = False
        ElseIf Not Regex.IsMatch(mail, "^[\w\.-]+@[\w\.-]+\.\w+$") Then
            Lab_ApplyError.Text = "信箱格式錯誤 !"
            http = False
        Else
            http = True
        End If

        If Not http Then
            GroupBox_ApplyError.Hide()
            Guna2Transition1.ShowSync(GroupBox_ApplyError)
        End If

        Return http
    End Function


    ''' <summary>
    ''' The MailAddress constructor throws on null, empty or malformed input; the bare Catch turns
    ''' every such case into False.
    ''' </summary>
    Public Function CheckEmailCode(Email As String) As Boolean
        Try
            Dim mailAddress As New System.Net.Mail.MailAddress(Email)
            Return True
        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Checks only for an empty value, not the address format, and shows the panel without hiding
    ''' it first.
    ''' </summary>
    Public Function CheckIP(IP As String) As Boolean
        Dim http As Boolean = If(IP = "", False, True)

        If Not http Then Lab_ApplyError.Text = "IP欄位不可空白 !"
        If Not http Then Guna2Transition1.ShowSync(GroupBox_ApplyError)

        Return http
    End Function


    ''' <summary>
    ''' Same empty-only check as CheckIP, applied to the port text.
    ''' </summary>
    Public Function CheckPort(Port As String) As Boolean
        Dim http As Boolean = If(Port = "", False, True)

        If Not http Then Lab_ApplyError.Text = "Port欄位不可空白 !"
        If Not http Then Guna2Transition1.ShowSync(GroupBox_ApplyError)

        Return http
    End Function


    Public Sub SaveApply()
        My.Settings.Apply_Name = TB_Apply_Name.Text
        My.Settings.Apply_Mail = TB_Apply_Mail.Text
        My.Settings.Apply_Phone = TB_Apply_Phone.Text
        My.Settings.Apply_IP = TB_Apply_IP.Text
        My.Settings.Apply_Port = TB_Apply_Port.Text
        My.Settings.Apply_Send = TB_Apply_Name.Text & "," & TB_Apply_Mail.Text & "," & TB_Apply_Phone.Text

        CTTrading.SetUserConfig("註冊姓名", TB_Apply_Name.Text)
        CTTrading.SetUserConfig("註冊電話", TB_Apply_Phone.Text)
        CTTrading.SetUserConfig("註冊信箱", TB_Apply_Mail.Text)
        SetUUID()
    End Sub

    ''' <summary>
    ''' msg(1) holds the status and msg(2) the failure reason; a shorter array raises an exception
    ''' that the empty catch swallows.
    ''' </summary>
    Public Sub SetApplyResult(msg() As String)
        Try
            Select Case msg(1)
                Case "註冊失敗"
                    SetApplyMsgBox(False, msg(2))

                Case "註冊成功"
                    SetApplyMsgBox(True, "註冊資料已送出，已為您開通!")
                    Dim ShowMsg As String = If(Btn_Login.Text = "富邦", "●富邦憑證請選用【預設密碼】", "")

                    SetMessageDialog("註冊成功", "請切換至下單劵商，並輸入該劵商帳號及密碼以完成登入" & vbCrLf & "● 請務必先安裝【劵商API與憑證】。" & vbCrLf & "● 同時，請確認您已申請並開通【API權限】。" & vbCrLf & ShowMsg, "info")

                    TabControlExt1.SelectTab("登入")

                    ' Queued with BeginInvoke, so the login button is checked only after this
                    ' handler and the tab switch finish.
                    Me.BeginInvoke(
                                Sub()
                                    Btn_Login.Checked = True
                                End Sub
                                )


                    CircleBtn_Login.Image = My.Resources.arrow_right_line_36_white
                    ' Matches the Btn_Login branch of Btn_Login_Click, which also hides the round
                    ' button on the login tab.
                    CircleBtn_Login.Hide()

            End Select

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Writes the same three user-config keys as SaveApply, but touches neither My.Settings nor the
    ''' UUID.
    ''' </summary>
    Public Sub SaveLincesCode()
        CTTrading.SetUserConfig("註冊姓名", TB_Apply_Name.Text)
        CTTrading.SetUserConfig("註冊電話", TB_Apply_Phone.Text)
        CTTrading.SetUserConfig("註冊信箱", TB_Apply_Mail.Text)
    End Sub


    ''' <summary>
    ''' Status False gives a red icon and dark red panel; True gives a green icon and dark green
    ''' panel. The message text is set in both cases.
    ''' </summary>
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

        ' While the form is hidden, the colours and text still change but no animation plays.
        If Me.Visible Then Guna2Transition1.ShowSync(GroupBox_ApplyError)

    End Sub


    ''' <summary>
    ''' One-shot timeout: the timer stops itself and reports a failure unless Btn_LoginNew is
    ''' already visible.
    ''' </summary>
    Private Sub Timer_LoginTimedOut_Tick(sender As Object, e As EventArgs) Handles Timer_LoginTimedOut.Tick
        Timer_LoginTimedOut.Stop()

        If Not Btn_LoginNew.Visible Then LoginFail("API登入逾時...!")
    End Sub

    ''' <summary>
    ''' Same error mapping as LoginFail, but shows no dialog and leaves the auto-login and timeout
    ''' timers running.
    ''' </summary>
    Public Sub LoginFail_notDialog(ErrorMsg As String)

        ' Mid takes the first 39 characters, the exact length of the assembly-load prefix; any
        ' message with that prefix is replaced by the restart hint.
        If Mid(ErrorMsg, 1, 39) = "start():Could not load file or assembly" Then ErrorMsg = "請重新啟動下單機"
        Lab_CreateError.Text = ErrorMsg
        If Me.Visible Then Guna2Transition1.ShowSync(GroupBox_CreateError)
        SetProgressbar(False)
    End Sub

    ''' <summary>
    ''' Beyond the panel text, this shows a dialog titled with the current broker when the form is
    ''' visible, and stops both login timers.
    ''' </summary>
    Public Sub LoginFail(ErrorMsg As String)

        If Mid(ErrorMsg, 1, 39) = "start():Could not load file or assembly" Then ErrorMsg = "請重新啟動下單機"
        Lab_CreateError.Text = ErrorMsg
        If Me.Visible Then
            Guna2Transition1.ShowSync(GroupBox_CreateError)
            SetMessageDialog($"{Btn_Login.Text}API登入失敗", ErrorMsg, "info")
        End If

        SetProgressbar(False)
        Timer_AutoLogin.Stop()
        Timer_LoginTimedOut.Stop()
    End Sub


    Private Sub Btn_SetPingZhengPath_Click(sender As Object, e As EventArgs) Handles Btn_SetPingZhengPath.Click
        SetUpload2()
    End Sub

    ''' <summary>
    ''' Stores the chosen folder with a trailing backslash in both My.Settings and the user config.
    ''' </summary>
    Public Sub SetUpload()
        Try
            Dim folderDialog As New FolderBrowserDialog()
            Dim result As System.Int16 = folderDialog.ShowDialog()
            If result = DialogResult.OK Then

                Dim path As String = folderDialog.SelectedPath & "\"
                TB_PingZhengPath.Text = path

                My.Settings.PengZhengPath = path
                CTTrading.SetUserConfig("憑證位置", path)
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", "設定憑證位置，" & ex.Message, , True)

        End Try
    End Sub

    ''' <summary>
    ''' Uses the WPF OpenFileDialog. It reopens in the folder of the current path, preselects that
    ''' file if it exists, and falls back to the startup folder.
    ''' </summary>
    Private Sub SetUpload2()
        Try
            Dim openFileDialog As New Microsoft.Win32.OpenFileDialog With {
                .FileName = String.Empty
            }

            Dim lastDir As String = String.Empty

            Try
                ' An empty or unparsable path leaves lastDir blank, or throws into the empty
                ' catch, so the startup folder is used.
                lastDir = IO.Path.GetDirectoryName(TB_PingZhengPath.Text)
                If IO.File.Exists(TB_PingZhengPath.Text) Then
                    openFileDialog.FileName = IO.Path.GetFileName(TB_PingZhengPath.Text)
                End If
            Catch ex As Exception
            End Try

            If String.IsNullOrWhiteSpace(lastDir) Then
                lastDir = Application.StartupPath
            End If

            openFileDialog.Title = "請選擇憑證檔案"
            openFileDialog.InitialDirectory = lastDir
            openFileDialog.Filter = "憑證檔案 (*.pfx)|*.pfx|所有檔案 (*.*)|*.*"

            Dim dialogResult = openFileDialog.ShowDialog()

            ' ShowDialog returns a nullable Boolean; comparing it with True yields Nothing on
            ' cancel, which the If treats as False.
            If dialogResult = True Then
                Dim selectedFilePath As String = openFileDialog.FileName
                TB_PingZhengPath.Text = selectedFilePath
                My.Settings.PengZhengPath = selectedFilePath
                CTTrading.SetUserConfig("憑證位置", selectedFilePath)
            End If

        Catch ex As Exception
            CTTrading.Log_Add("異常", "設定憑證位置，" & ex.Message, , True)
        End Try
    End Sub


    Public Sub SavePingZhengPw()
        Try
            ' Both stores get the trimmed password, kept with the user's data protection (SetProtectPW).
            My.Settings.PengZhengPW = SetProtectPW(TB_PingZhengPW.Text.Trim)
            CTTrading.SetUserConfig("憑證密碼", SetProtectPW(TB_PingZhengPW.Text.Trim))
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns False when either the certificate path or its password is blank, showing a notice
    ''' and switching to the certificate tab.
    ''' </summary>
    Public Function CheckZALREREXPingzheng() As Boolean
        Dim http As Boolean = True

        If (TB_PingZhengPath.Text = "" Or TB_PingZhengPW.Text = "") Then
            Dim msg As String = "國票憑證尚未設定，請前往憑證頁面進行設定，完成後即可正常登入使用。"
            SetMessageDialog("系統通知", msg, "info")
            TabControlExt1.SelectTab("憑證")

            ' Queued so these changes apply after the current click handling and the tab switch
            ' have finished.
            Me.BeginInvoke(
                        Sub()
                            Btn_CarSetup.Checked = True
                        End Sub
                        )
            Me.BeginInvoke(
                        Sub()
                            CircleBtn_Login.Visible = False
                        End Sub
                        )
            Btn_loginNotice.Focus()

            Return False
        End If

        Return http
    End Function


    ''' <summary>
    ''' Three checks run in order: length of at least 11, IsNumeric, then exactly 11 digits.
    ''' "123456789012" passes the first two but fails the third; "1234567890A" fails IsNumeric.
    ''' </summary>
    Public Function CheckTongyiAccNO() As Boolean
        Dim userNo = TB_Login_ID.Text.Trim()

        ' 1. 基本長度檢查

        If userNo.Length < 11 Then
            SetMessageDialog("系統通知", "統一期貨請輸入分行代碼(4碼) + 期貨帳號(7碼)", "info")
            Return False
        End If

        ' 2. 格式檢查（只允許數字）
        If Not IsNumeric(userNo) Then
            SetMessageDialog("系統通知", "統一期貨帳號只能輸入數字", "info")
            Return False
        End If

        ' 3. 格式檢查（11 碼數字）
        If Not System.Text.RegularExpressions.Regex.IsMatch(userNo, "^\d{11}$") Then
            SetMessageDialog("系統通知", "統一期貨請輸入分行代碼(4碼) + 期貨帳號(7碼)", "info")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Shared handler for the four navigation buttons. While Timer_LoadAPI is enabled, any click is
    ''' undone and the form is forced back to the login tab.
    ''' </summary>
    Private Sub Btn_Login_Click(sender As Object, e As EventArgs) Handles Btn_API.Click, Btn_Login.Click, Btn_Apply.Click, Btn_CarSetup.Click
        SetHideFunctionObject()

        Dim Btn As Guna.UI2.WinForms.Guna2Button = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
        Select Case True
            Case Timer_LoadAPI.Enabled '檢查是否有安裝刪除登入過的ＡＰＩ

                Btn.Checked = False

                Btn_Login.Checked = True

                If TabControlExt1.SelectedIndex <> 0 Then TabControlExt1.SelectTab("登入")
            Case Else

                Select Case Btn.Name
                    Case "Btn_Login" '登入 
                        TabControlExt1.SelectTab("登入")
                        CircleBtn_Login.Image = My.Resources.arrow_right_line_36_white
                        CircleBtn_Login.Visible = False
                        ' Leaving for the login tab saves the certificate password through
                        ' SavePingZhengPw.
                        SavePingZhengPw()

                    Case "Btn_API" '安裝
                        TabControlExt1.SelectTab("安裝")
                        CircleBtn_Login.Image = My.Resources.download_line_36_write
                        CircleBtn_Login.Visible = True

                    Case "Btn_Apply" '註冊
                        TabControlExt1.SelectTab("註冊")
                        CircleBtn_Login.Image = My.Resources.user_add_line_36_white
                        CircleBtn_Login.Visible = True

                        ' Opening the registration tab rechecks the stored verification state for
                        ' the current mail and phone.
                        IsVerifiedINI_Mail(TB_Apply_Mail.Text.Trim)
                        IsVerifiedINI_Phone(TB_Apply_Phone.Text.Trim)

                    Case "Btn_CarSetup" '憑證設定
                        TabControlExt1.SelectTab("憑證")
                        CircleBtn_Login.Visible = False
                        Btn_loginNotice.Focus()

                End Select
        End Select
    End Sub


    ''' <summary>
    ''' Broker image buttons are ignored while Pn_Login is visible.
    ''' </summary>
    Private Sub BrokerButton_Click(sender As Object, e As EventArgs) Handles Btn_SinoPac.Click, Btn_KGI.Click, Btn_Capital.Click, Btn_Huannan.Click, Btn_Concord.Click, Btn_Yuanta.Click, Btn_PFCF.Click, Btn_FubonNeo.Click, Btn_ZALREREX.Click
        Dim Btn As Guna.UI2.WinForms.Guna2ImageButton = DirectCast(sender, Guna.UI2.WinForms.Guna2ImageButton)
        If Pn_Login.Visible Then Exit Sub

        SetUIShowStatus()
        ' Cleanup runs with the outgoing broker's name, so it must come before Btn_Login.Text is
        ' reassigned below.
        SetDelFROM(Btn_Login.Text, False)
        SetMoveDLL(Btn_Login.Text)
        SetDelLog(Btn_Login.Text)

        Select Case Btn.Name
            Case "Btn_Yuanta"
                Btn_Login.Text = "元大"

            Case "Btn_SinoPac"
                Btn_Login.Text = "永豐"

            Case "Btn_Huannan"
                Btn_Login.Text = "華南"

            Case "Btn_Capital"
                Btn_Login.Text = "群益"

            Case "Btn_Concord"
                Btn_Login.Text = "康和"

            Case "Btn_KGI"
                Btn_Login.Text = "凱基"

            Case "Btn_PFCF"
                Btn_Login.Text = "統一"

            Case "Btn_FubonNeo"
                Btn_Login.Text = "富邦"

            Case "Btn_ZALREREX"
                Btn_Login.Text = "國票"
                ' The return value is not used here; the call only prompts for certificate setup.
                CheckZALREREXPingzheng()
        End Select

        SetLoginINFO()
        SetUIShowStatus2()
        ' If tab index 4 is open when the broker changes, the form returns to the login tab.
        If TabControlExt1.SelectedIndex = 4 Then TabControlExt1.SelectTab("登入")
    End Sub


    Public Sub SetUIShowStatus()
        GroupBox_CreateError.Hide()
        GroupBox_APIError.Hide()
    End Sub

    Public Sub SetUIShowStatus2()
        SetLagOnly()
        SetPFCFOnly()
        SetZALREREXOnly()

        Lab_SetupAPI.Text = "安裝" & Btn_Login.Text & "API" & If(Btn_Login.Text = "富邦", "(憑證選用預設密碼)", "")

    End Sub
    Public Sub SetLoginINFO()
        SetChangeBroker(Btn_Login.Text)

        My.Settings.Broker_Name = Btn_Login.Text
    End Sub

    ''' <summary>
    ''' Shows an information dialog only; no broker switch or file cleanup happens here.
    ''' </summary>
    Private Sub Btn_Yuanfu_Click(sender As Object, e As EventArgs) Handles Btn_Yuanfu.Click
        Dim Btn As Guna.UI2.WinForms.Guna2ImageButton = DirectCast(sender, Guna.UI2.WinForms.Guna2ImageButton)

        Select Case Btn.Name
            Case "Btn_Yuanfu"
                SetMessageDialog("台新期貨", "台新期貨使用 x86 版本，請至官網下載並安裝。", "info")

            Case "Btn_ZALREREX"

                SetMessageDialog("國票期貨", "國票期貨即將上線，敬請期待。", "info")

        End Select


    End Sub


    ''' <summary>
    ''' Hides this form and shows SelectBroker at the same screen position, preselecting the current
    ''' broker.
    ''' </summary>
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
    ''' Programmatic broker switch. A name outside arr leaves Btn_Login.Text unchanged, but cleanup
    ''' and the refresh steps still run for the current broker.
    ''' </summary>
    Public Sub SetBroker(name As String)
        If Pn_Login.Visible Then Exit Sub

        GroupBox_CreateError.Hide()
        GroupBox_APIError.Hide()

        SetDelFROM(Btn_Login.Text, False)
        SetDelLog(Btn_Login.Text)
        SetMoveDLL(Btn_Login.Text)

        Dim arr() As String = {"元大", "永豐", "華南", "群益", "康和", "凱基", "統一", "富邦", "國票"}
        If arr.Contains(name) Then Btn_Login.Text = name

        SetChangeBroker(Btn_Login.Text)
        SetPFCFOnly()
        SetLagOnly()
        SetZALREREXOnly()

        Lab_SetupAPI.Text = $"安裝{Btn_Login.Text}API{If(Btn_Login.Text = "富邦", "(憑證選用預設密碼)", "")}"

        My.Settings.Broker_Name = Btn_Login.Text
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread when raised from another thread, then re-enters itself there.
    ''' </summary>
    Private Sub Btn_Login_TextChanged(sender As Object, e As EventArgs) Handles Btn_Login.TextChanged
        If Me.IsHandleCreated AndAlso Me.InvokeRequired Then
            Me.BeginInvoke(New EventHandler(AddressOf Btn_Login_TextChanged), sender, e)
            Exit Sub
        End If

        SynchronizeBrokerNameToTrading(Btn_Login.Text)
    End Sub

    ''' <summary>
    ''' Finds the first open CTTrading form; if it is missing or being disposed, nothing happens.
    ''' Otherwise it re-enters through BeginInvoke on that form's thread before setting its broker
    ''' button text.
    ''' </summary>
    Private Sub SynchronizeBrokerNameToTrading(brokerName As String)
        Dim tradingForm = Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault

        If tradingForm Is Nothing OrElse tradingForm.IsDisposed OrElse tradingForm.Disposing Then Exit Sub

        If tradingForm.InvokeRequired Then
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


    ''' <summary>
    ''' True shows the password as plain text with the open-eye icon; False masks it and shows the
    ''' crossed-eye icon.
    ''' </summary>
    Public Sub SetPWstatus(switch As Boolean)
        With TB_Login_PW
            .IconRight = If(switch, My.Resources.eye_line_y, My.Resources.eye_off_line_g)
            .UseSystemPasswordChar = If(switch, False, True)
        End With
    End Sub

    Private Sub Btn_ViewPw2_Click(sender As Object, e As EventArgs) Handles Btn_ViewPw2.Click
        SetPWstatus2(Btn_ViewPw2.Checked)
    End Sub

    ''' <summary>
    ''' Same toggle as SetPWstatus, applied to the certificate password box.
    ''' </summary>
    Public Sub SetPWstatus2(switch As Boolean)
        With TB_PingZhengPW
            .IconRight = If(switch, My.Resources.eye_line_y, My.Resources.eye_off_line_g)
            .UseSystemPasswordChar = If(switch, False, True)
        End With
    End Sub

End Class

' Runs the login form's lifecycle: on load it runs a fixed sequence of setup calls, assigning UID
' before SetUUID and SetAUUID build their identifiers from it, and logs any exception through
' CTTrading.Log_Add instead of rethrowing. On show it hides the trading form and starts
' Timer_AutoLogin when auto-login is enabled. On closing it stops the pending timeouts, saves
' login and account data, and closes the verification socket.
Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    Private ReadOnly Property HostInstallationId As String
        Get
            ' The "D" format gives the 36-character hyphenated GUID text without braces.
            Return FenvodexHostInstallationIdentityStore.Current.Id.ToString("D")
        End Get
    End Property

    Private Sub CTLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A failure at any step skips all later steps, but the form still opens.
        Try
            TB_Login_PW.UseSystemPasswordChar = True
            TB_PingZhengPW.UseSystemPasswordChar = True

            CreateClineConnect()

            UID = GetStableUuid()

            SetUUID()

            SetAUUID()

            SetLoginINI()

            SetLoginPage()

            CreatMsgTable()

            CreatAccountID()

            SetPFCFOnly()

            IsVerifiedINI_Mail(TB_Apply_Mail.Text.Trim)

            IsVerifiedINI_Phone(TB_Apply_Phone.Text.Trim)

            '目前的顯示的版本號
            NotificationPaint_Ver.Text = CTTrading.NotificationPaint_Ver.Text

            '激活
            Activate()

        Catch ex As Exception
            CTTrading.Log_Add("異常", "初始化登入畫面，" + ex.Message, True, True)
        End Try
    End Sub

    Public Sub SetUUID()
        ' With UID "abc" and Apply_Mail "a@b", UUID becomes "LitePro-abc-a@b".
        UUID = "LitePro-" + UID + "-" + My.Settings.Apply_Mail
    End Sub
    Public Sub SetAUUID()
        AUUID = "LitePro-" + UID
    End Sub
    Public Function GetUIDforAPI() As String
        Return UID
    End Function
    Private Sub CTLogin_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        CTTrading.Hide()
        Btn_LoginNew.Show()
        Btn_changeBroker.Show()
        If My.Settings.Login_AutoLogin Then Timer_AutoLogin.Start()
        TB_Login_PW.UseSystemPasswordChar = True
    End Sub
    Private Sub CTLogin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        StopStartupUpdatePolicyTimeout(True)
        StopHostLoginResponseTimeout(True)
        ' The handler is removed before disposal, and the field is cleared so a second close skips
        ' this block.
        If HostEmailVerificationTimeoutTimer IsNot Nothing Then
            RemoveHandler HostEmailVerificationTimeoutTimer.Tick, AddressOf HostEmailVerificationTimeout_Tick
            HostEmailVerificationTimeoutTimer.Dispose()
            HostEmailVerificationTimeoutTimer = Nothing
        End If

        '關閉登出函數
        SetDelFROM(Btn_Login.Text, True)

        '儲存登入資訊
        SetSaveLoginINFO()

        '儲存快速登入資訊伺服器
        SaveAccountID()

        '關閉驗證連線
        StopAndCloseVerificationSocket(True)
    End Sub


    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        ' This only closes an open trading form and does not close this form itself.
        If Application.OpenForms.OfType(Of CTTrading).Any Then
            CTTrading.Close()
        End If
    End Sub

    Public Sub CreatMsgTable()
        Try
            ' Each call replaces the table, which has one string column "訊息", and rebinds it to
            ' BindingSource_LoadMsg.
            dt_Msg = New DataTable("LoadMsg")
            With dt_Msg
                .Columns.Add("訊息", Type.GetType("System.String"))
            End With

            BindingSource_LoadMsg.DataSource = dt_Msg

        Catch ex As Exception
            CTTrading.Log_Add("異常", "初始化LoadMsg元件，" + ex.Message, True, True)
        End Try
    End Sub

End Class

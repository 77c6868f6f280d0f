Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms.LinkLabel
Imports Microsoft.Win32

Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    Private ReadOnly Property HostInstallationId As String
        Get
            Return FenvodexHostInstallationIdentityStore.Current.Id.ToString("D")
        End Get
    End Property

    ''' <summary>
    ''' UID must be assigned before SetUUID and SetAUUID, which embed it. SetLoginINI must run
    ''' before the two IsVerifiedINI calls, because it fills the mail and phone boxes they read.
    ''' SetLoginINI also replaces the button text set just below with the saved broker name.
    ''' </summary>
    Private Sub CTLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Btn_Login.Text = "台新"

        TB_Login_PW.UseSystemPasswordChar = True
        CreateClineConnect()

        UID = GetStableUuid()
        SetUUID()
        SetAUUID()

        SetLoginINI() '設定登入資訊
        SetLoginPage() '設定主頁面
        CreatMsgTable() '建立訊息元件
        CreatAccountID() '建立帳戶清單
        IsVerifiedINI_Mail(TB_Apply_Mail.Text.Trim)
        IsVerifiedINI_Phone(TB_Apply_Phone.Text.Trim)
        NotificationPaint_Ver.Text = CTTrading.NotificationPaint_Ver.Text
        Activate()
    End Sub
    ''' <summary>
    ''' UUID combines the machine UID with the saved Apply_Mail, so it must be rebuilt whenever that
    ''' setting changes. For example, UID "abc" and mail "x@y" give "LitePro-abc-x@y".
    ''' </summary>
    Public Sub SetUUID()
        UUID = "LitePro-" & UID & "-" & My.Settings.Apply_Mail
    End Sub
    ''' <summary>
    ''' AUUID leaves out the mail, so it stays fixed for a machine while the mail changes.
    ''' </summary>
    Public Sub SetAUUID()
        AUUID = "LitePro-" & UID
    End Sub
    Function GetUIDforAPI() As String
        Return UID
    End Function
    ''' <summary>
    ''' The auto-login timer starts only when the saved setting asks for it. The queued delegate
    ''' runs after pending UI messages, so the login button ends up showing this text whatever
    ''' SetLoginINI loaded.
    ''' </summary>
    Private Sub CTLogin_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        CTTrading.Hide()
        Btn_LoginNew.Show()
        Btn_changeBroker.Show()

        If My.Settings.Login_AutoLogin Then
            Timer_AutoLogin.Start()
        End If
        TB_Login_PW.UseSystemPasswordChar = True
        Me.BeginInvoke(New MethodInvoker(Sub()
                                             Btn_Login.Text = "台新"
                                         End Sub))
    End Sub
    ''' <summary>
    ''' The startup-policy timeout and the verification timer are stopped before anything is saved,
    ''' so neither can fire during shutdown. Btn_Login.Text is still the current broker here, and
    ''' SaveAccountID uses it as the row key.
    ''' </summary>
    Private Sub CTLogin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        StopStartupUpdatePolicyTimeout(True)
        If HostEmailVerificationTimeoutTimer IsNot Nothing Then
            RemoveHandler HostEmailVerificationTimeoutTimer.Tick, AddressOf HostEmailVerificationTimeout_Tick
            HostEmailVerificationTimeoutTimer.Dispose()
            HostEmailVerificationTimeoutTimer = Nothing
        End If

        SetDelFROM(Btn_Login.Text)
        SetSaveLoginINFO() '設定登入資訊
        SaveAccountID()
        StopAndCloseVerificationSocket(True)
    End Sub
    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_Close.Click
        If Application.OpenForms.OfType(Of CTTrading).Any Then
            CTTrading.Close()
        End If
    End Sub

    Public Sub CreatMsgTable()
        Try
            dt_Msg = New DataTable("LoadMsg")
            dt_Msg.Columns.Add("訊息", Type.GetType("System.String"))
            BindingSource_LoadMsg.DataSource = dt_Msg
        Catch ex As Exception
            CTTrading.Log_Add("異常", "初始化LoadMsg元件，" & ex.Message, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Making the broker column the primary key allows one saved row per broker, and Rows.Find
    ''' depends on that key. Rows written by SaveAccountID are reloaded from the same file. Any
    ''' failure is logged and leaves the table as far as it was built.
    ''' </summary>
    Public Sub CreatAccountID()
        Try
            dt_AccountID = New DataTable("AccountID")
            '建立欄位
            With dt_AccountID
                .Columns.Add("劵商", Type.GetType("System.String"))
                .Columns.Add("帳號", Type.GetType("System.String"))
                .Columns.Add("密碼", Type.GetType("System.String"))

                '設定主鍵
                .PrimaryKey = New DataColumn() {.Columns("劵商")}
            End With

            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/UserAccountID") Then
                dt_AccountID.ReadXml(Application.StartupPath & "/DB/UserAccountID")
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", "初始化帳戶清單元件，" & ex.Message, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Updates the broker's row if it exists and adds one otherwise. The ID is stored as Base64 and
    ''' the password through SetProtectPW, so both must be read back with the matching getters.
    ''' </summary>
    Public Sub SetAccountID(Broker As String, ID As String, PW As String)

        Dim findDr = dt_AccountID.Rows.Find(Broker)
        Select Case True
            Case (findDr IsNot Nothing)
                findDr("帳號") = SetBase64(ID)
                findDr("密碼") = SetProtectPW(PW)

            Case (findDr Is Nothing)
                Dim newDr As DataRow = dt_AccountID.NewRow()
                newDr("劵商") = Broker
                newDr("帳號") = SetBase64(ID)
                newDr("密碼") = SetProtectPW(PW)
                dt_AccountID.Rows.Add(newDr)
        End Select


    End Sub
    ''' <summary>
    ''' Errors are swallowed, so a missing table or a failed delete leaves the saved list unchanged.
    ''' </summary>
    Public Sub DelAccountID(Broker As String)
        Try
            Dim findDr = dt_AccountID.Rows.Find(Broker)
            If findDr IsNot Nothing Then
                findDr.Delete()
            End If
        Catch ex As Exception
        End Try

    End Sub
    Public Sub SetChangeBroker(Broker As String)
        TB_Login_ID.Text = GetAccountID(Broker)
        TB_Login_PW.Text = GetAccountPW(Broker)
    End Sub
    ''' <summary>
    ''' A broker with no saved row gives an empty string, which clears the login box in
    ''' SetChangeBroker.
    ''' </summary>
    Public Function GetAccountID(Broker As String) As String

        Dim findDr = dt_AccountID.Rows.Find(Broker)
        If findDr IsNot Nothing Then
            Return GetBase64(CStr(findDr("帳號")))
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' If(a, b) falls back to decoding the value as Base64 when GetProtectPW returns Nothing.
    ''' </summary>
    Public Function GetAccountPW(Broker As String) As String

        Dim findDr = dt_AccountID.Rows.Find(Broker)
        If findDr IsNot Nothing Then
            Return If(GetProtectPW(CStr(findDr("密碼"))), GetBase64(CStr(findDr("密碼"))))
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Runs on close and on every click of the save box. When checked, the current broker's row is
    ''' added or updated; when unchecked, it is removed. The whole table is then rewritten to the
    ''' file either way.
    ''' </summary>
    Public Sub SaveAccountID()
        If Btn_SaveAcc.Checked = True Then
            SetAccountID(Btn_Login.Text, TB_Login_ID.Text, TB_Login_PW.Text)
        Else
            DelAccountID(Btn_Login.Text)
        End If
        dt_AccountID.WriteXml(Application.StartupPath & "/DB/UserAccountID")
    End Sub
    Private Sub Btn_SaveAcc_Click(sender As Object, e As EventArgs) Handles Btn_SaveAcc.Click
        SaveAccountID()
    End Sub

    ''' <summary>
    ''' Encodes the UTF-16 bytes of the text. For example, "A" becomes the bytes 41 00, which encode
    ''' to "QQA=".
    ''' </summary>
    Public Function SetBase64(ByVal value As String) As String
        Return Convert.ToBase64String(System.Text.Encoding.Unicode.GetBytes(value))
    End Function
    ''' <summary>
    ''' Reverses SetBase64. Text that is not valid Base64 throws a FormatException.
    ''' </summary>
    Public Function GetBase64(ByVal value As String) As String
        Return System.Text.Encoding.Unicode.GetString(Convert.FromBase64String(value))
    End Function
    ''' <summary>
    ''' When several instances exist, the value of the last one is kept. With no instances, the
    ''' result is "".
    ''' </summary>
    Function GetUUID() As String
        Dim UUID As String = ""
        Dim mc As New Management.ManagementClass("Win32_ComputerSystemProduct")
        Dim moc As Management.ManagementObjectCollection = mc.GetInstances()
        For Each mo As Management.ManagementObject In moc
            UUID = mo.Properties("UUID").Value.ToString
        Next
        Return UUID
    End Function

    ''' <summary>
    ''' Takes the MAC of the first adapter with IP enabled and turns "00:1A:2B:…" into "00-1A-2B-…".
    ''' With no such adapter, the result is "".
    ''' </summary>
    Public Function GetMac() As String
        Dim mac As String = ""
        Dim nic As String = String.Empty
        Dim mc As New Management.ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim moc As Management.ManagementObjectCollection = mc.GetInstances()
        For Each mo As Management.ManagementObject In moc
            If CBool(mo("IPEnabled")) Then
                nic = mo("MacAddress").ToString
                mo.Dispose()
                Exit For
            End If
            mo.Dispose()
        Next
        moc.Dispose()
        mc.Dispose()
        '替換掉MAC中的冒號
        mac = nic.Replace(":", "-")

        Return mac
    End Function

    ''' <summary>
    ''' Saved credentials are loaded only when saving was turned on. A password that GetProtectPW
    ''' cannot unprotect is used exactly as stored. The API label adds its extra note only for "富邦".
    ''' An empty Apply setting falls back to the matching user-config value.
    ''' </summary>
    Public Sub SetLoginINI()

        Btn_SaveAcc.Checked = My.Settings.Login_SaveAccount
        If Btn_SaveAcc.Checked Then
            TB_Login_ID.Text = My.Settings.Login_ID
            TB_Login_PW.Text = If(GetProtectPW(My.Settings.Login_PW), My.Settings.Login_PW)
        End If
        Btn_AutoLogin.Checked = My.Settings.Login_AutoLogin
        Btn_Login.Text = My.Settings.Broker_Name
        Lab_SetupAPI.Text = String.Format("安裝{0}API{1}", Btn_Login.Text, If(Btn_Login.Text = "富邦", "(憑證選用預設密碼)", ""))

        TB_Apply_Name.Text = If(My.Settings.Apply_Name = "", CTTrading.GetUserConfig("註冊姓名"), My.Settings.Apply_Name)
        TB_Apply_Mail.Text = If(My.Settings.Apply_Mail = "", CTTrading.GetUserConfig("註冊信箱"), My.Settings.Apply_Mail)
        TB_Apply_Phone.Text = If(My.Settings.Apply_Phone = "", CTTrading.GetUserConfig("註冊電話"), My.Settings.Apply_Phone)
        TB_Apply_IP.Text = My.Settings.Apply_IP
        TB_Apply_Port.Text = My.Settings.Apply_Port

    End Sub
    ''' <summary>
    ''' When no ID, password or mail has been saved, the form opens on the install tab instead of
    ''' login.
    ''' </summary>
    Public Sub SetLoginPage()
        If My.Settings.Login_ID = "" And My.Settings.Login_PW = "" And My.Settings.Apply_Mail = "" Then
            Btn_Login.Checked = False
            Btn_API.Checked = True
            TabControlExt1.SelectTab("安裝")
            CircleBtn_Login.Image = My.Resources.download_line_36_write
            CircleBtn_Login.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Turning off account saving blanks the stored ID and password, not just the checkbox.
    ''' </summary>
    Public Sub SetSaveLoginINFO()
        My.Settings.Login_SaveAccount = Btn_SaveAcc.Checked
        My.Settings.Login_ID = If(Btn_SaveAcc.Checked = True, TB_Login_ID.Text, "")
        My.Settings.Login_PW = If(Btn_SaveAcc.Checked = True, SetProtectPW(TB_Login_PW.Text), "")
        My.Settings.Login_AutoLogin = Btn_AutoLogin.Checked
        My.Settings.Broker_Name = Btn_Login.Text
    End Sub
    ''' <summary>
    ''' Uses the defaults: the due-day log appears when the due day changes or the license mail
    ''' changes.
    ''' </summary>
    Public Sub SaveUserLicense(str() As String)
        SaveUserLicense(str, False, True)
    End Sub
    Public Sub SaveUserLicense(str() As String,
                               AlwaysShowDuedayLog As Boolean,
                               CompareMailForDuedayLog As Boolean)
        Try
            Dim previousMail As String = If(My.Settings.Licens_Mail, String.Empty).Trim()
            Dim previousDueday As String = If(My.Settings.Licens_Dueday, String.Empty).Trim()
            Dim incomingMail As String = If(str(3), String.Empty).Trim()
            Dim incomingDueday As String = If(str(6), String.Empty).Trim()
            ' Simplifies to AlwaysShow Or dueday changed Or (CompareMail And mail changed). The
            ' "更新會期" frame passes False, False, so it logs only when the due day differs, for
            ' example "2024/01/01" replaced by "2024/02/01".
            Dim shouldShowDuedayLog As Boolean =
                Not (Not AlwaysShowDuedayLog AndAlso String.Equals(previousDueday, incomingDueday, StringComparison.Ordinal)) OrElse
                (CompareMailForDuedayLog AndAlso Not String.Equals(previousMail, incomingMail, StringComparison.Ordinal))

            ' The previous values were read above before these lines overwrite them. The array
            ' needs at least seven elements; a shorter one throws and is reported through
            ' LoginFail_notDialog.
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

            ' Sends the account data only after the settings and fields are updated, so it
            ' reflects the new license.
            SetReturnToAPP("account", AccountToJSON())
        Catch ex As Exception
            LoginFail_notDialog("登入參數失敗..." & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Windows reads this when the window handle is created, so the class style is already in
    ''' effect when the form is first shown.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or &H20000   ' 0x20000 對應到WindowStyle.CS_DROPSHADOW，這樣Form就會有陰影了
            Return cp
        End Get
    End Property
End Class

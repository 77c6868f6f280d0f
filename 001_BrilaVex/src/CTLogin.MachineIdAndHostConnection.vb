Imports Guna.UI2.WinForms
Imports System.Management
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports LiveCharts.Wpf.Charts.Base
Imports MaterialSkin
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Telegram.Bot.Types
Imports Telegram.Bot.Types.ReplyMarkups

Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

#Region "Field"

    ''' <summary>
    ''' Only an empty phone number stops this handler. Otherwise it marks the phone as verified,
    ''' stops the cooldown timer, hides the verifier panel and saves the number. Btn_SendCode_Phone
    ''' must end with Checked True and Text "已驗證" together, because Timer_AutoLogin_Tick tests both.
    ''' </summary>
    Private Sub Btn_Confirm2_Phone_Click(sender As Object, e As EventArgs) Handles Btn_Confirm2_Phone.Click
        Dim Code As String = Txt_Code_Phone.Text.Trim()
        Dim phone As String = TB_Apply_Phone.Text.Trim()

        If String.IsNullOrEmpty(phone) Then
            SetMessageDialog("提醒", "請輸入您的手機號碼", "info")
            TB_Apply_Phone.Focus()
            Exit Sub
        End If

        SetMessageDialog("提醒", "✅ 手機號碼驗證成功！", "info")

        '  變色 + 可用
        Btn_SendCode_Phone.Checked = True
        TB_Apply_Phone.Enabled = True
        Timer_Cooldown_Phone.Stop()
        Btn_SendCode_Phone.Text = "已驗證"
        Btn_SendCode_Phone.Enabled = True

        '  收起驗證碼介面
        Panel_Verifier_Phone.Visible = False

        '  寫入 INI
        CTTrading.SetUserConfig("註冊電話", TB_Apply_Phone.Text)
        ' The user config gets the untrimmed textbox text, but SMSVerifier gets the trimmed phone.
        ' IsVerified is later called with trimmed text, so the trimmed form is the one that must
        ' match.
        My.Settings.Apply_Phone = TB_Apply_Phone.Text
        SMSVerifier.SaveVerifiedPhones2(phone)
        ' Hiding the confirm button is queued with BeginInvoke, so it runs after this click
        ' handler has returned.
        BeginInvoke(Sub()
                        Btn_Confirm2_Phone.Hide()
                    End Sub)
    End Sub
    ''' <summary>
    ''' This handler can only downgrade the button, never set Checked to True. Clearing the box, or
    ''' typing a number SMSVerifier does not report as verified, turns a verified button back to
    ''' "未驗證". Verification is restored only through the confirm click or IsVerifiedINI_Phone.
    ''' </summary>
    Private Sub TB_Apply_Phone_TextChanged(sender As Object, e As EventArgs) Handles TB_Apply_Phone.TextChanged
        Dim newText As String = TB_Apply_Phone.Text.Trim()
        If Btn_SendCode_Phone.Checked Then
            If String.IsNullOrWhiteSpace(newText) Then
                Btn_SendCode_Phone.Checked = False
                Btn_SendCode_Phone.Text = "未驗證"
                Exit Sub
            End If
            If Not SMSVerifier.IsVerified(newText) Then
                Btn_SendCode_Phone.Checked = False
                Btn_SendCode_Phone.Text = "未驗證"
            End If
        End If
    End Sub
    ''' <summary>
    ''' SMSVerifier.Init runs before the lookup. The result is written to Checked and Text together,
    ''' so the two stay consistent for the auto-login check.
    ''' </summary>
    Public Sub IsVerifiedINI_Phone(Phone As String)
        SMSVerifier.Init()
        TB_Apply_Phone.Enabled = True

        Dim isVerified = SMSVerifier.IsVerified(Phone)
        Btn_SendCode_Phone.Checked = isVerified
        Btn_SendCode_Phone.Text = If(isVerified, "已驗證", "未驗證")
    End Sub
#End Region

#Region "Function"
    ''' <summary>
    ''' The first WMI UUID that passes IsValidUuid wins. Failing that, a registry MachineGuid that
    ''' passes IsValidGuid36 is returned uppercased. Otherwise the filtered identifiers are hashed.
    ''' For example, an all-zero WMI UUID is rejected, so the MachineGuid is used.
    ''' </summary>
    Public Function GetStableUuid() As String
        ' 1) 首選：Win32_ComputerSystemProduct.UUID
        Dim u1 = SafeGetWmiProp("Win32_ComputerSystemProduct", "UUID")
        ' IsValidUuid checks only shape and a few rejected values, so NormalizeUuid may still fail
        ' to parse and fall back to the trimmed, uppercased text.
        If IsValidUuid(u1) Then
            Return NormalizeUuid(u1)
        End If

        ' 2) 次選：HKLM\SOFTWARE\Microsoft\Cryptography\MachineGuid
        Dim mg = GetMachineGuid()
        ' The length-36 check inside IsValidGuid36 means only the bare hyphenated form passes
        ' here; a braced value is 38 characters.
        If IsValidGuid36(mg) Then
            Return mg.ToUpperInvariant()
        End If

        ' 3) 後備：把多個穩定識別硬體序號組合後做 SHA256，轉成 GUID 格式
        Dim pieces As New List(Of String)

        ' 建議順序：主機自帶 > 主機板 > 登錄 > 磁碟 > CPU > BIOS
        AddIfGood(pieces, SafeGetWmiProp("Win32_ComputerSystemProduct", "IdentifyingNumber"))
        AddIfGood(pieces, SafeGetWmiProp("Win32_BaseBoard", "SerialNumber"))
        ' GetMachineGuid is read again here. A value rejected by IsValidGuid36 above is still
        ' added if IsMeaningful accepts it.
        AddIfGood(pieces, GetMachineGuid())
        AddIfGood(pieces, GetFirstDiskSerial())
        AddIfGood(pieces, SafeGetWmiProp("Win32_Processor", "ProcessorId"))
        AddIfGood(pieces, SafeGetWmiProp("Win32_BIOS", "SerialNumber"))

        ' 完全拿不到時，用主機名稍微可分辨（不是完美，但比全 0 好）
        If pieces.Count = 0 Then
            ' This guarantees a non-empty hash input, but the ID then changes whenever the
            ' computer is renamed.
            pieces.Add(Environment.MachineName)
        End If

        ' For example, pieces "ABC" and "XYZ" become "ABC|XYZ", which HashToUuid turns into a
        ' GUID-shaped string.
        Dim joined = String.Join("|", pieces)
        Return HashToUuid(joined)
    End Function


    ''' <summary>
    ''' The first two tiers match GetStableUuid. The hash tier differs: it takes raw GetWmi values
    ''' without AddIfGood filtering or uppercasing, uses other sources, and formats hex text rather
    ''' than Guid bytes. So the two methods return different IDs on a machine that reaches this
    ''' tier.
    ''' </summary>
    Public Function GetStableUuid2() As String
        ' === 優先順序：主機UUID > BaseBoard > BIOS > 第一個硬碟Serial > 組合Hash ===
        ' 全部轉大寫、只取 0-9A-F，最後輸出 xxxxxxxx-xxxx-xxxx-xxxx-xxxxxxxxxxxx

        ' 1) 試著拿主機 UUID
        Dim uuid1 As String = SafeGetWmiProp("Win32_ComputerSystemProduct", "UUID") ' 多數 BIOS 設好後為固定
        If IsValidUuid(uuid1) Then
            Return NormalizeUuid(uuid1)
        End If

        ' 2) 試著拿 MachineGuid（登錄 HKLM\SOFTWARE\Microsoft\Cryptography）
        Dim mg = GetMachineGuid()
        If IsValidGuid36(mg) Then
            Return mg.ToUpperInvariant()
        End If

        ' 3) 用多個穩定識別來 Hash，再轉成 GUID 形式
        Dim basket = String.Join("|",
        GetWmi("Win32_ComputerSystemProduct", "UUID"),
        GetWmi("Win32_BaseBoard", "SerialNumber"),
        GetWmi("Win32_BIOS", "SerialNumber"),
        GetFirstDiskSerial()
        ).Trim("|"c)

        ' This is reached only when all four sources are blank, because Trim then removes the
        ' whole "|||".
        If String.IsNullOrWhiteSpace(basket) Then
            ' 極端情況（不太可能）→ 落回主機名稍微可分辨
            basket = Environment.MachineName
        End If

        ' Sha256Hex returns lowercase hex and Hex32ToGuidFormat uppercases it. For example,
        ' "0123456789abcdef0123456789abcdef" becomes "01234567-89AB-CDEF-0123-456789ABCDEF".
        Dim hex32 = Sha256Hex(basket) ' 只取前 32 hex
        Return Hex32ToGuidFormat(hex32)
    End Function
    ''' <summary>
    ''' The Guid(Byte()) constructor reads its first three groups little-endian, so the text is not
    ''' the hash bytes in order. For example, bytes 00 11 22 33 44 55 66 77 88 99 AA BB CC DD EE FF
    ''' give "33221100-5544-7766-8899-AABBCCDDEEFF".
    ''' </summary>
    Private Function HashToUuid(source As String) As String
        Using sha As SHA256 = SHA256.Create()
            Dim h = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(source))

            ' 取前 16 bytes → GUID（其中一種對映方式，視需求可自訂）
            Dim bytes(15) As Byte
            Array.Copy(h, bytes, 16)
            Return New Guid(bytes).ToString().ToUpperInvariant()
        End Using
    End Function

    ''' <summary>
    ''' This returns the trimmed value of the first instance whose property is not Nothing, and that
    ''' value may be an empty string. Any failure is swallowed and yields String.Empty, including a
    ''' missing class, a missing property or a WMI access error.
    ''' </summary>
    Private Function SafeGetWmiProp(className As String, propName As String) As String
        Try
            Using mc As New ManagementClass(className)
                Using moc As ManagementObjectCollection = mc.GetInstances()
                    For Each mo As ManagementObject In moc
                        Dim v As Object = mo.Properties(propName)?.Value
                        If v IsNot Nothing Then
                            Return v.ToString().Trim()
                        End If
                    Next
                End Using
            End Using
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' The 64-bit registry view is read first, then the 32-bit view. A missing key, a missing value
    ''' or any exception ends in an empty string.
    ''' </summary>
    Private Function GetMachineGuid() As String
        Try
            ' OpenSubKey returns Nothing when the key is absent. The ?. calls and VB's Using both
            ' tolerate that without throwing.
            Using k64 = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).OpenSubKey("SOFTWARE\Microsoft\Cryptography", False)
                Dim v64 As String = k64?.GetValue("MachineGuid")?.ToString()
                If Not String.IsNullOrWhiteSpace(v64) Then
                    Return v64.Trim()
                End If
            End Using
            Using k32 = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32).OpenSubKey("SOFTWARE\Microsoft\Cryptography", False)
                Dim v32 As String = k32?.GetValue("MachineGuid")?.ToString()
                If Not String.IsNullOrWhiteSpace(v32) Then
                    Return v32.Trim()
                End If
            End Using
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' This returns the first Win32_DiskDrive, in WMI enumeration order, that has a non-blank
    ''' serial. MediaType and InterfaceType are selected, but no row is filtered on them.
    ''' </summary>
    Private Function GetFirstDiskSerial() As String
        Try
            Using searcher As New ManagementObjectSearcher("SELECT SerialNumber, MediaType, InterfaceType FROM Win32_DiskDrive")
                For Each mo As ManagementObject In searcher.Get()
                    Dim serial As String = mo.Properties("SerialNumber")?.Value?.ToString()
                    If Not String.IsNullOrWhiteSpace(serial) Then
                        Return serial.Trim()
                    End If
                Next
            End Using
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Comparison is case-insensitive after uppercasing. It rejects blank text and a fixed list of
    ''' firmware filler strings, such as "To Be Filled By O.E.M.".
    ''' </summary>
    Private Function IsMeaningful(s As String) As Boolean
        If String.IsNullOrWhiteSpace(s) Then Return False
        Dim t = s.Trim().ToUpperInvariant()
        If t = "SYSTEM SERIAL NUMBER" Then Return False
        If t = "TO BE FILLED BY O.E.M." Then Return False
        If t = "DEFAULT STRING" Then Return False
        If t = "NONE" OrElse t = "UNKNOWN" OrElse t = "NOT APPLICABLE" Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Values are stored trimmed and uppercased, so a case difference in firmware text does not
    ''' change the joined hash input.
    ''' </summary>
    Private Sub AddIfGood(list As List(Of String), value As String)
        If IsMeaningful(value) Then
            list.Add(value.Trim().ToUpperInvariant())
        End If
    End Sub

    ''' <summary>
    ''' This is a shape test: exactly 36 characters and four dashes, with hex digits not checked. It
    ''' rejects all-zero text, all-F text and the single value in badList.
    ''' </summary>
    Private Function IsValidUuid(uuidText As String) As Boolean
        If String.IsNullOrWhiteSpace(uuidText) Then Return False
        Dim u = uuidText.Trim().ToUpperInvariant()
        If u.Length <> 36 OrElse u.Count(Function(c) c = "-"c) <> 4 Then Return False
        If u = "00000000-0000-0000-0000-000000000000" Then Return False
        If u = "FFFFFFFF-FFFF-FFFF-FFFF-FFFFFFFFFFFF" Then Return False
        Dim badList = New String() {"03000200-0400-0500-0006-000700080009"}
        If badList.Contains(u) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' The pattern allows surrounding braces or parentheses, but the earlier length-36 check leaves
    ''' only the bare form able to pass.
    ''' </summary>
    Private Function IsValidGuid36(s As String) As Boolean
        If String.IsNullOrWhiteSpace(s) Then Return False
        Dim t = s.Trim()
        If t.Length <> 36 Then Return False
        Return Regex.IsMatch(t, "^[{(]?[0-9A-Fa-f]{8}(-[0-9A-Fa-f]{4}){3}-[0-9A-Fa-f]{12}[)}]?$")
    End Function

    ''' <summary>
    ''' Guid.Parse followed by ToString yields lowercase hyphenated text, which is uppercased. If
    ''' parsing fails, for example on non-hex characters that IsValidUuid let through, the trimmed
    ''' input is returned uppercased.
    ''' </summary>
    Private Function NormalizeUuid(uuidText As String) As String
        Try
            Return Guid.Parse(uuidText).ToString().ToUpperInvariant()
        Catch ex As Exception
            Return uuidText.Trim().ToUpperInvariant()
        End Try
    End Function

    ''' <summary>
    ''' Unlike SafeGetWmiProp, this skips instances whose value is blank after trimming and moves on
    ''' to the next instance.
    ''' </summary>
    Private Function GetWmi(className As String, prop As String) As String
        Try
            Using mc As New ManagementClass(className)
                Using moc As ManagementObjectCollection = mc.GetInstances()
                    For Each mo As ManagementObject In moc
                        Dim v As Object = mo.Properties(prop)?.Value
                        If v IsNot Nothing Then
                            Dim s = v.ToString().Trim()
                            If Not String.IsNullOrWhiteSpace(s) Then Return s
                        End If
                    Next
                End Using
            End Using
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The result is the first 32 lowercase hex characters, which are the first 16 hash bytes in
    ''' order.
    ''' </summary>
    Private Function Sha256Hex(src As String) As String
        Using sha As SHA256 = SHA256.Create()
            Dim hash = sha.ComputeHash(Encoding.UTF8.GetBytes(src))
            Dim sb As New StringBuilder(hash.Length * 2)
            For Each b As Byte In hash
                sb.Append(b.ToString("x2"))
            Next
            If sb.Length < 32 Then Return sb.ToString().PadRight(32, "0"c)
            Return sb.ToString().Substring(0, 32)
        End Using
    End Function

    ''' <summary>
    ''' Non-hex characters are removed, the text is padded with "0" or cut to exactly 32 characters,
    ''' and then split 8-4-4-4-12 and uppercased.
    ''' </summary>
    Private Function Hex32ToGuidFormat(hex32 As String) As String
        Dim h = Regex.Replace(hex32, "[^0-9A-Fa-f]", "")
        If h.Length < 32 Then h = h.PadRight(32, "0"c)
        h = h.Substring(0, 32)
        Return String.Format("{0}-{1}-{2}-{3}-{4}", h.Substring(0, 8), h.Substring(8, 4), h.Substring(12, 4), h.Substring(16, 4), h.Substring(20, 12)).ToUpperInvariant()
    End Function

#End Region


    ''' <summary>
    ''' Any existing socket is torn down first with a non-permanent stop, so only one socket has
    ''' these handlers attached. Nothing opens while a required update is active. Handlers are
    ''' attached before Open so that Opened or Error raised during the connect are received.
    ''' </summary>
    Public Sub CreateClineConnect()
        StopAndCloseVerificationSocket(False)
        If RequiredUpdateActive Then Return
        ' The installation id is escaped with Uri.EscapeDataString before being appended as a
        ' query value.
        Dim wsUrl = "wss://host.verify-service.example/legacy/ws?installationId=" & Uri.EscapeDataString(HostInstallationId)
        websocket = New WebSocket4Net.WebSocket(wsUrl, "")
        AddHandler websocket.MessageReceived, AddressOf Websocket_MessageReceived
        AddHandler websocket.Opened, AddressOf Websocket_Opened
        AddHandler websocket.Closed, AddressOf Websocket_Closed
        AddHandler websocket.Error, AddressOf Websocket_Error
        websocket.Open()
    End Sub

    ''' <summary>
    ''' Every handshake, email-verification and log-session flag is reset before the socket is
    ''' detached. The handlers are removed before Close, so Websocket_Closed does not run for this
    ''' close and no reconnect is scheduled. Passing True keeps VerificationSocketStopping set,
    ''' which suppresses reconnects in the Closed and Error handlers and in Timer_Disconnect_Tick.
    ''' </summary>
    Private Sub StopAndCloseVerificationSocket(permanentStop As Boolean)
        VerificationSocketStopping = permanentStop
        HostVersionQueryReplyReceived = False
        ResetHostEmailVerificationOperation()
        SuspendHostReportLogSession()
        ResetHostLoginHandshakeState()
        Dim socket = websocket
        websocket = Nothing
        If socket Is Nothing Then Return

        RemoveHandler socket.MessageReceived, AddressOf Websocket_MessageReceived
        RemoveHandler socket.Opened, AddressOf Websocket_Opened
        RemoveHandler socket.Closed, AddressOf Websocket_Closed
        RemoveHandler socket.Error, AddressOf Websocket_Error

        Try
            socket.Close()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The event is marshalled to the UI thread. Each new connection starts from cleared handshake
    ''' state. If the startup update policy is still unknown, the timeout is started and the version
    ''' query sent. Otherwise the query is repeated only while not logged in, not blocked by a
    ''' required update and not permanently stopping.
    ''' </summary>
    Private Sub Websocket_Opened(sender As Object, e As EventArgs)
        If InvokeRequired Then
            Dim d As New EventHandler(AddressOf Websocket_Opened)
            BeginInvoke(d, New Object() {sender, e})
        Else

            SuspendHostReportLogSession()
            ResetHostLoginHandshakeState()
            HostVersionQueryReplyReceived = False
            ResetHostEmailVerificationOperation()
            ConectStatus = True
            '登入連線狀態
            GroupBox_CreateError.Hide()
            If GroupBox_CreateError.Visible = True Then
                GroupBox_CreateError.Hide()
            End If

            If GroupBox_APIError.Visible = True Then
                GroupBox_APIError.Hide()
            End If
            If Not StartupUpdatePolicyComplete Then
                ' If no policy reply arrives in time, StartupUpdatePolicyTimeout_Tick lets login
                ' proceed once this timer fires.
                StartStartupUpdatePolicyTimeout()
                SendHostVersionQuery()
            ElseIf Not LogingSuccess AndAlso Not RequiredUpdateActive AndAlso Not VerificationSocketStopping Then
                SendHostVersionQuery()
            End If

            ' An earlier disconnect flagged by the Closed or Error handler is resolved here. A
            ' logged-in session re-authenticates through SetReConnect; otherwise the flag is
            ' simply cleared.
            If DisConnect Then
                If LogingSuccess Then
                    SetReConnect()
                Else
                    DisConnect = False
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' With On Error Resume Next, a failing statement is skipped and execution continues. The
    ''' account comes from TB_Apply_Mail rather than My.Settings.Apply_Mail. A blank account clears
    ''' DisConnect without sending anything.
    ''' </summary>
    Sub SetReConnect()
        On Error Resume Next
        Dim mail As String = If(TB_Apply_Mail.Text, String.Empty).Trim()

        Dim VerificationLogIn = GetCTHostConnectStatus()

        If String.IsNullOrWhiteSpace(mail) Then
            Debug.WriteLine("略過 Host 重新驗證：會員帳號為空白。")
            DisConnect = False
            Return
        End If

        ' This re-verify command is not the login command, so SendHostLogin skips its phone-number
        ' check. DisConnect is cleared afterwards whether or not the send was accepted.
        SendHostLogin("下單機重新驗證LitePro", mail)

        DisConnect = False
    End Sub
    Private Sub Websocket_Closed(sender As Object, e As EventArgs)
        ' 連線事件來自連線的執行緒；Mono 在 Load 期間 InvokeRequired 仍回 False，所以有視窗控制代碼就排回 UI 執行緒
        If InvokeRequired OrElse IsHandleCreated Then
            ' Return inside this lambda exits only the queued work. The state reset always
            ' happens, but reconnect scheduling is skipped during a required update or a permanent
            ' stop.
            BeginInvoke(Sub()
                            SuspendHostReportLogSession()
                            ResetHostLoginHandshakeState()
                            HostVersionQueryReplyReceived = False
                            ResetHostEmailVerificationOperation()
                            ConectStatus = False
                            If RequiredUpdateActive Then Return
                            If VerificationSocketStopping Then Return
                            DisConnect = True
                            Timer_Disconnect.Start()
                            ' The failure message appears only while the login form is shown.
                            If Me.Visible Then LoginFail_notDialog("驗證伺服器連線失敗")
                        End Sub)
            Exit Sub
        End If
        '登入連線狀態
        SuspendHostReportLogSession()
        ResetHostLoginHandshakeState()
        HostVersionQueryReplyReceived = False
        ResetHostEmailVerificationOperation()
        ConectStatus = False
        If RequiredUpdateActive Then Return
        If VerificationSocketStopping Then Return
        DisConnect = True        '標記已斷線
        Timer_Disconnect.Start()  '啟動timer

        '如果在登入畫面
        If Me.Visible Then
            LoginFail_notDialog("驗證伺服器連線失敗")
        End If

    End Sub

    ''' <summary>
    ''' The timer stops itself first, so it fires once per disconnect. It reopens only when the
    ''' socket is not open and no permanent stop was requested; CreateClineConnect also checks
    ''' RequiredUpdateActive.
    ''' </summary>
    Private Sub Timer_Disconnect_Tick(sender As Object, e As EventArgs) Handles Timer_Disconnect.Tick
        On Error Resume Next
        Timer_Disconnect.Stop()

        If VerificationSocketStopping Then Return
        If Not GetWebSocketStatus() Then
            CreateClineConnect()
        End If
    End Sub

    ''' <summary>
    ''' This clears the same state as Websocket_Closed but neither starts Timer_Disconnect nor shows
    ''' a message. The DisConnect flag set here lets the next Websocket_Opened call SetReConnect
    ''' when the session was logged in.
    ''' </summary>
    Private Sub Websocket_Error(sender As Object, e As SuperSocket.ClientEngine.ErrorEventArgs)
        If InvokeRequired Then
            BeginInvoke(Sub()
                            SuspendHostReportLogSession()
                            ResetHostLoginHandshakeState()
                            HostVersionQueryReplyReceived = False
                            ResetHostEmailVerificationOperation()
                            ConectStatus = False
                            If RequiredUpdateActive Then Return
                            If VerificationSocketStopping Then Return
                            DisConnect = True        '標記已斷線


                        End Sub)
            Exit Sub
        End If
        '登入連線狀態
        SuspendHostReportLogSession()
        ResetHostLoginHandshakeState()
        HostVersionQueryReplyReceived = False
        ResetHostEmailVerificationOperation()
        ConectStatus = False
        If RequiredUpdateActive Then Return
        If VerificationSocketStopping Then Return
        DisConnect = True        '標記已斷線

    End Sub


    ''' <summary>
    ''' Or does not short-circuit, so all four conditions, including CheckAcountID, are evaluated on
    ''' every tick. When any is true, the loop stops and its counter resets.
    ''' </summary>
    Private Sub Timer_AutoLogin_Tick(sender As Object, e As EventArgs) Handles Timer_AutoLogin.Tick
        If Not Me.Visible Or CTTrading.Visible Or CTTrading.GetSetExitStr() Or CheckAcountID() Then
            Timer_AutoLogin.Stop()
            AutoLoginCount = 0
            Exit Sub

        End If
        If Not CanStartHostLogin(False) Then Exit Sub

        ' The email comes from My.Settings but the phone from the textbox. Both send buttons must
        ' show the verified state, or the registration tab is shown and both timers stop.
        If String.IsNullOrWhiteSpace(My.Settings.Apply_Mail) OrElse
           String.IsNullOrWhiteSpace(TB_Apply_Phone.Text) OrElse
           Not (Btn_SendCode_Mail.Checked AndAlso Btn_SendCode_Mail.Text = "已驗證") OrElse
           Not (Btn_SendCode_Phone.Checked AndAlso Btn_SendCode_Phone.Text = "已驗證") Then
            ShowRegistrationRequired()
            Exit Sub
        End If
        ' On ticks 1 to 6, the handler only waits for an open socket. On tick 7 the count exceeds
        ' 6, resets to 0, and the connection is reopened if closed. If the socket is open on that
        ' tick, nothing is sent and counting restarts.
        AutoLoginCount += 1
        If AutoLoginCount > 6 Then
            AutoLoginCount = 0
            If Not GetWebSocketStatus() Then
                CreateClineConnect()
                Exit Sub

            End If
        Else

            If GetWebSocketStatus() Then
                Timer_AutoLogin.Stop()

                CheckBtnChecked()
                CheckSelectedIndex()
                ' Timer_AutoLoginCheck starts only when SendHostLogin actually sent the frame.
                If SendHostLogin("下單機登入LitePro", My.Settings.Apply_Mail) Then
                    Timer_AutoLoginCheck.Start()
                End If

                '啟動自動登入狀態確認
            End If
        End If


        Exit Sub

    End Sub
    ''' <summary>
    ''' This switches to the tab named "登入" unless the first tab is already selected.
    ''' </summary>
    Sub CheckSelectedIndex()
        If TabControlExt1.SelectedIndex <> 0 Then
            TabControlExt1.SelectTab("登入")
        End If
    End Sub
    Sub CheckBtnChecked()
        If Btn_Login.Checked = False Then
            Btn_Apply.Checked = False
            Btn_Login.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The count rises before the test. Ticks 1 to 10 each resend the login unless AutoLogingStatus
    ''' is already True, and tick 11 stops the timer. Resending also stops as soon as SendHostLogin
    ''' refuses.
    ''' </summary>
    Private Sub Timer_AutoLoginCheck_Tick(sender As Object, e As EventArgs) Handles Timer_AutoLoginCheck.Tick

        AutoLoginCheckCount += 1
        Try
            If AutoLogingStatus Or AutoLoginCheckCount > 10 Then  '驗證登入狀態


                Timer_AutoLoginCheck.Stop()
                AutoLoginCheckCount = 0
                AutoLogingStatus = False

            Else
                If Not SendHostLogin("下單機登入LitePro", My.Settings.Apply_Mail) Then
                    Timer_AutoLoginCheck.Stop()
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' When websocket is Nothing, reading State throws, and the Catch turns that into False.
    ''' GetCTHostConnectStatus gives the same result with an explicit Nothing check.
    ''' </summary>
    Public Function GetWebSocketStatus() As Boolean
        Try
            Return websocket.State = WebSocket4Net.WebSocketState.Open
        Catch ex As Exception
            Return False
        End Try

    End Function
    Public Function GetCTHostConnectStatus() As Boolean
        If websocket IsNot Nothing AndAlso websocket.State = WebSocket4Net.WebSocketState.Open Then
            Return True
        End If
        Return False
    End Function


    Public Sub KeepaLive()
        TrySendHostKeepAlive()
    End Sub

    ''' <summary>
    ''' The frame is pipe-delimited: "KeepaLive|LitePro|", then the email textbox, UUID and
    ''' HostInstallationId. It returns False when the socket is not open or Send throws; KeepaLive
    ''' ignores the result.
    ''' </summary>
    Private Function TrySendHostKeepAlive() As Boolean
        Try
            If Not GetWebSocketStatus() Then
                Return False
            End If

            websocket.Send("KeepaLive|LitePro|" + TB_Apply_Mail.Text + "|" + UUID + "|" + HostInstallationId)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' ConectStatus is set True in Websocket_Opened and False on Closed or Error. So this
    ''' reconnects only after a drop, and never during a required update or a permanent stop.
    ''' </summary>
    Public Sub SetConnec()
        If Not RequiredUpdateActive AndAlso Not VerificationSocketStopping AndAlso Not ConectStatus Then
            CreateClineConnect()
        End If
    End Sub

    ''' <summary>
    ''' The label is cleared only if it still shows the waiting message, so an unrelated error text
    ''' is left in place.
    ''' </summary>
    Private Sub ClearStartupUpdatePolicyWaitingStatus()
        If Lab_CreateError.Text <> StartupUpdatePolicyWaitingMessage Then Return

        Lab_CreateError.Text = String.Empty
        GroupBox_CreateError.Hide()
    End Sub

    ''' <summary>
    ''' This acts only when a manual login was blocked by CanStartHostLogin(True). Clearing
    ''' ManualLoginWaitingForUpdatePolicy means the ready message is shown once.
    ''' </summary>
    Private Sub ShowStartupUpdatePolicyReadyStatus()
        If Not ManualLoginWaitingForUpdatePolicy Then Return

        ClearStartupUpdatePolicyWaitingStatus()
        ManualLoginWaitingForUpdatePolicy = False
        Lab_CreateError.Text = StartupUpdatePolicyReadyMessage
        If Me.Visible Then
            Guna2Transition1.ShowSync(GroupBox_CreateError)
        End If
    End Sub

    ''' <summary>
    ''' A required update blocks login and shows the update prompt once. An open prompt or an
    ''' unknown startup policy also blocks it; with showStatus True, that case shows the waiting
    ''' message and records the manual attempt. Timers pass False to check silently.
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

    Private Function SendHostLogin(command As String, account As String) As Boolean
        If Not CanStartHostLogin(False) Then
            Return False
        End If

        ' Only the login command needs both the account and the phone textbox; failing that shows
        ' the registration-required flow. Other commands need just a non-blank account.
        If command = "下單機登入LitePro" AndAlso (String.IsNullOrWhiteSpace(account) OrElse String.IsNullOrWhiteSpace(TB_Apply_Phone.Text)) Then
            ShowRegistrationRequired()
            Return False
        End If

        If String.IsNullOrWhiteSpace(account) Then
            Return False
        End If

        ' The fields are sent in this order: command, account, UUID, version text, installation
        ' id, and compact policy JSON as the last field.
        Dim loginMessage = String.Join("|", New String() {
            command,
            account,
            UUID,
            CTTrading.NotificationPaint_Ver.Text,
            HostInstallationId,
            BuildHostUpdatePolicyMetadata()
        })
        websocket.Send(loginMessage)
        ' The pending flags are set only after Send returns; ResetHostLoginHandshakeState clears
        ' them on every open, close and error.
        HostLoginRequestPending = True
        HostLoginAcknowledged = False
        Return True
    End Function

    ''' <summary>
    ''' Both auto-login timers and counters are stopped so the loop does not keep raising this
    ''' dialog. The verified indicators are then refreshed from stored state for the current textbox
    ''' values.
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
        IsVerifiedINI_Mail(TB_Apply_Mail.Text.Trim)
        IsVerifiedINI_Phone(TB_Apply_Phone.Text.Trim)
    End Sub

    ''' <summary>
    ''' This runs on every open, close, error and socket stop, so each connection begins with no
    ''' pending login, no deferred policy frame and no deferred success.
    ''' </summary>
    Private Sub ResetHostLoginHandshakeState()
        HostLoginRequestPending = False
        HostLoginAcknowledged = False
        DeferredHostUpdatePolicyFrame = String.Empty
        DeferredHostLoginSuccess = Nothing
    End Sub

    ''' <summary>
    ''' Formatting.None keeps the JSON on one line, for example
    ''' {"productId":...,"protocolVersion":...}, so it fits as a single pipe-delimited field.
    ''' </summary>
    Private Function BuildHostUpdatePolicyMetadata() As String
        Return (New JObject From {
            {"productId", HostProductId},
            {"protocolVersion", HostUpdatePolicyProtocol}
        }).ToString(Formatting.None)
    End Function

    ''' <summary>
    ''' The frame has three fields: the version-query command, the version text from CTTrading, and
    ''' the policy metadata JSON.
    ''' </summary>
    Private Sub SendHostVersionQuery()
        Dim versionQuery = String.Join("|", New String() {
            "當前版本_下單機LitePro",
            CTTrading.NotificationPaint_Ver.Text,
            BuildHostUpdatePolicyMetadata()
        })
        websocket.Send(versionQuery)
    End Sub

    ''' <summary>
    ''' The timer and its Tick handler are created once and reused. Stop followed by Start restarts
    ''' the full interval, so each new connection gets a fresh wait.
    ''' </summary>
    Private Sub StartStartupUpdatePolicyTimeout()
        If StartupUpdatePolicyTimeoutTimer Is Nothing Then
            StartupUpdatePolicyTimeoutTimer = New Timer With {
                .Interval = StartupUpdatePolicyTimeoutMilliseconds
            }
            AddHandler StartupUpdatePolicyTimeoutTimer.Tick, AddressOf StartupUpdatePolicyTimeout_Tick
        End If

        StartupUpdatePolicyTimeoutTimer.Stop()
        StartupUpdatePolicyTimeoutTimer.Start()
    End Sub

    ''' <summary>
    ''' By default the timer is only stopped and kept for reuse. Disposing also detaches the handler
    ''' and clears the field, so the next start builds a new timer.
    ''' </summary>
    Private Sub StopStartupUpdatePolicyTimeout(Optional disposeTimer As Boolean = False)
        If StartupUpdatePolicyTimeoutTimer Is Nothing Then Return

        StartupUpdatePolicyTimeoutTimer.Stop()
        If disposeTimer Then
            RemoveHandler StartupUpdatePolicyTimeoutTimer.Tick, AddressOf StartupUpdatePolicyTimeout_Tick
            StartupUpdatePolicyTimeoutTimer.Dispose()
            StartupUpdatePolicyTimeoutTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The timeout is one-shot and stops itself first. It gives up if the policy already arrived,
    ''' an update is required, or the socket is closed; in that last case
    ''' StartupUpdatePolicyComplete stays False and the next Websocket_Opened restarts the wait.
    ''' Otherwise it marks the policy complete so CanStartHostLogin allows login.
    ''' </summary>
    Private Sub StartupUpdatePolicyTimeout_Tick(sender As Object, e As EventArgs)
        StopStartupUpdatePolicyTimeout()

        If StartupUpdatePolicyComplete OrElse RequiredUpdateActive Then Return
        If Not GetWebSocketStatus() Then Return

        StartupUpdatePolicyComplete = True
        ShowStartupUpdatePolicyReadyStatus()
        CTTrading.Log_Add("系統", "開機更新政策查詢超過 3 秒，先接續登入；Host 完整登入仍會再次檢查更新政策。", False, False)
    End Sub

End Class

Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32
Imports Newtonsoft.Json.Linq
Imports WebSocket4Net

Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts the host's reply to an email-code send request into UI state. The reply's code is
    ''' trimmed and upper-cased, and a missing code becomes empty, which falls to the
    ''' unrecognised-reply branch. Numeric fields that are absent or unparsable keep their defaults.
    ''' </summary>
    Private Sub HandleHostEmailVerificationRequestResult(payload As JObject)
        Dim code = If(CStr(payload("code")), String.Empty).Trim().ToUpperInvariant()
        Dim limitScope = If(CStr(payload("limitScope")), String.Empty).Trim().ToLowerInvariant()

        ' The default wait of 60 seconds applies when retryAfterSeconds is missing or not an
        ' integer. A parsed value is clamped to at least 1, so a reply of 0 or -5 becomes 1.
        Dim retryAfterSeconds As Integer = 60

        Dim temp As Integer
        If Integer.TryParse(CStr(payload("retryAfterSeconds")), temp) Then
            retryAfterSeconds = Math.Max(1, temp) ' 防止 < 1
        End If

        ' -1 means the host did not report a count. Negative parsed values are ignored, so -1 is
        ' never mistaken for a real count.
        Dim remainingToday As Integer = -1
        If Integer.TryParse(CStr(payload("remainingToday")), temp) Then
            If temp >= 0 Then
                remainingToday = temp
            End If
        End If

        ' -1 marks an unknown expiry. Only strictly positive values are accepted.
        Dim expiresInSeconds As Integer = -1
        If Integer.TryParse(CStr(payload("expiresInSeconds")), temp) AndAlso temp > 0 Then
            expiresInSeconds = temp
        End If
        ' The pending operation is completed before any branch runs, so every reply code,
        ' including unrecognised ones, ends the in-flight request.
        Me.CompleteHostEmailVerificationOperation()

        Select Case code
            Case "SENT"
                ' The address the code was actually sent to is recorded here. The confirm handler
                ' clears it on VERIFIED, EXPIRED and TOO_MANY_ATTEMPTS.
                Me.HostEmailVerificationSentEmail = Me.HostEmailVerificationEmail
                EmailVerifier.StartCooldown(60)
                Me.TB_Apply_Mail.Enabled = False
                SetMessageDialog("提醒", "✅ 驗證碼已寄出，請查收信箱", "info")
                Me.StartCooldownTimer_Mail()
                Me.Panel_Verifier_Mail.Show()

                ' Focus is posted through BeginInvoke so it runs after the current message has
                ' been handled, once the dialog and the newly shown panel have settled.
                Me.BeginInvoke(
                    New MethodInvoker(Sub()
                                          Txt_Code_Mail.Focus()
                                          Txt_Code_Mail.SelectAll()
                                      End Sub)
                    )

            Case "COOLDOWN"
                ' The host's retry delay drives the local cooldown here. This differs from the
                ' SENT branch, which always starts 60 seconds.
                EmailVerifier.StartCooldown(retryAfterSeconds)
                SetMessageDialog("冷卻中", String.Format("請等待 {0} 秒後再試", retryAfterSeconds), "info")
                Me.StartCooldownTimer_Mail()

            Case "RATE_LIMITED"
                ' The code panel stays visible under a rate limit, so a code that was already
                ' delivered can still be entered.
                Me.Panel_Verifier_Mail.Show()
                SetMessageDialog("提醒", Me.BuildHostEmailVerificationRateLimitMessage(limitScope, retryAfterSeconds), "info")

            Case "INVALID_EMAIL"
                SetMessageDialog("提醒", "信箱格式錯誤，請重新輸入。", "info")

            Case "SEND_FAILED"
                SetMessageDialog("提醒", "❌ 寄送失敗， 請稍後再試", "info")
                ' SetCloseVerifier_Mail is called only after a failed send. The other error
                ' branches leave the panel and input state as they are.
                Me.SetCloseVerifier_Mail()

            Case "INVALID_REQUEST"
                SetMessageDialog("提醒", "驗證要求無效，請重新寄送驗證碼。", "info")

            Case "PRODUCT_REQUIRED"
                SetMessageDialog("提醒", "驗證主機連線尚未完成，請稍後再試。", "info")

            Case Else
                SetMessageDialog("提醒", "驗證主機回覆無法辨識，請稍後再試。", "info")
        End Select
    End Sub

    ''' <summary>
    ''' Builds a multi-line confirmation. Each optional line is added only when its value is known.
    ''' Example: expiresInSeconds 600 gives 10 minutes, and 61 gives Ceiling(1.0167) = 2.
    ''' remainingToday appears only when it is between 0 and 2, so a value of 5 or -1 adds nothing.
    ''' </summary>
    Private Function BuildHostEmailVerificationSentMessage(remainingToday As Integer, expiresInSeconds As Integer) As String
        Dim text As String = "驗證碼已寄出，請查收信箱。"

        If expiresInSeconds > 0 Then
            ' VB's / operator is floating-point division, so Ceiling rounds partial minutes up.
            ' Max keeps the result at least 1.
            Dim expiresInMinutes As Integer = Math.Max(1, CInt(Math.Ceiling(expiresInSeconds / 60)))
            text &= vbCrLf & String.Format("驗證碼 {0} 分鐘內有效。", expiresInMinutes)
        End If

        If remainingToday >= 0 AndAlso remainingToday <= 2 Then
            text &= vbCrLf & String.Format("今天還可以再寄 {0} 次。", remainingToday)
        End If

        Return text
    End Function

    ''' <summary>
    ''' Picks the text by the lowercase limitScope from the reply. Only the ip_hourly text uses the
    ''' computed minutes: for example, 3599 seconds shows 60 minutes, and 30 seconds shows 1. An
    ''' unknown or empty scope gets the generic message.
    ''' </summary>
    Private Function BuildHostEmailVerificationRateLimitMessage(limitScope As String, retryAfterSeconds As Integer) As String
        Dim minutes As Integer = Math.Max(1, CInt(Math.Ceiling(retryAfterSeconds / 60)))

        Select Case limitScope
            Case "email_daily"
                Return "這個信箱今天寄送驗證碼的次數已達上限。最後一封驗證碼 10 分鐘內仍可使用；請先檢查垃圾郵件匣，並確認信箱沒有打錯。仍收不到請明天再試，或聯繫客服協助。"
            Case "ip_hourly"
                Return String.Format("這個網路寄送次數過多，請約 {0} 分鐘後再試。", minutes)
            Case "connection"
                Return "寄送次數過多，請關閉 FenvoDex 下單機並重新開啟後再試。"
            Case "global_daily"
                Return "目前驗證信寄送量較大，請稍後再試或聯繫客服協助。"
            Case Else
                Return "寄送次數過多，請稍後再試或聯繫客服協助。"
        End Select
    End Function

    ''' <summary>
    ''' Converts the host's reply to a submitted email code. The pending operation is completed
    ''' first, exactly as in the request handler.
    ''' </summary>
    Private Sub HandleHostEmailVerificationConfirmResult(payload As JObject)
        Dim code = If(CStr(payload("code")), String.Empty).Trim().ToUpperInvariant()
        Me.CompleteHostEmailVerificationOperation()

        Select Case code
            Case "VERIFIED"
                ' On success both the sent address and the request id are cleared, so a later
                ' confirm cannot reuse this request. The address is then marked verified in
                ' EmailVerifier.
                Me.HostEmailVerificationSentEmail = String.Empty
                EmailVerifier.MarkVerified(Me.HostEmailVerificationEmail)
                SetMessageDialog("提醒", "✅ 信箱驗證成功！", "info")
                Me.Btn_SendCode_mail.Checked = True
                Me.TB_Apply_Mail.Enabled = True
                Me.Timer_Cooldown_Mail.Stop()
                Me.Btn_SendCode_mail.Text = "已驗證"
                Me.Btn_SendCode_mail.Enabled = True
                Me.Panel_Verifier_Mail.Visible = False
                ' The verified address is saved to the trading user config and to My.Settings, so
                ' it survives a restart.
                CTTrading.SetUserConfig("註冊信箱", TB_Apply_Mail.Text)
                My.Settings.Apply_Mail = TB_Apply_Mail.Text
                Me.HostEmailVerificationRequestId = String.Empty

            Case "INVALID"
                ' A wrong code keeps the request id and the sent address, so the user can retype
                ' the code without requesting a new one.
                SetMessageDialog("提醒", "❌ 信箱驗證碼錯誤，請重新輸入", "info")
                Me.Btn_SendCode_mail.Checked = False
                Txt_Code_Mail.Focus()
                Txt_Code_Mail.SelectAll()

            Case "EXPIRED"
                ' Expired and too-many-attempts replies discard the request. The user must send a
                ' new code before confirming again.
                Me.HostEmailVerificationSentEmail = String.Empty
                Me.HostEmailVerificationRequestId = String.Empty
                SetMessageDialog("提醒", "驗證碼已過期，請重新寄送。", "info")

            Case "TOO_MANY_ATTEMPTS"
                Me.HostEmailVerificationSentEmail = String.Empty
                Me.HostEmailVerificationRequestId = String.Empty
                SetMessageDialog("提醒", "驗證次數過多，請重新寄送驗證碼。", "info")

            Case "INVALID_REQUEST"
                SetMessageDialog("提醒", "驗證要求無效，請重新寄送驗證碼。", "info")

            Case "PRODUCT_REQUIRED"
                SetMessageDialog("提醒", "驗證主機連線尚未完成，請稍後再試。", "info")

            Case "SERVICE_UNAVAILABLE"
                SetMessageDialog("提醒", "驗證主機暫時忙碌，請再按一次確認。", "info")

            Case Else
                SetMessageDialog("提醒", "驗證主機回覆無法辨識，請稍後再試。", "info")
        End Select
    End Sub

    ''' <summary>
    ''' Send-code handler for the phone. It checks, in order: an empty number, the number's format,
    ''' the cooldown, and whether the number is already verified. Every early exit re-enables the
    ''' number box and the button that were disabled for the duration of the await.
    ''' </summary>
    Private Async Sub Btn_SendCode_Phone_Click(sender As Object, e As EventArgs) Handles Btn_SendCode_Phone.Click
        ' A number that is already verified needs no new code.
        If Me.Btn_SendCode_Phone.Checked Then Return
        SMSVerifier.Init()
        Me.Btn_SendCode_Phone.Enabled = False
        Me.TB_Apply_Phone.Enabled = False

        Dim Phone As String = Me.TB_Apply_Phone.Text.Trim()

        If String.IsNullOrEmpty(Phone) Then
            SetMessageDialog("提醒", "請輸入您的手機號碼", "info")
            Me.TB_Apply_Phone.Focus()
            Me.Btn_SendCode_Phone.Enabled = True
            Me.TB_Apply_Phone.Enabled = True
            Return
        End If

        If Not SMSVerifier.IsValidPhone(Phone) Then
            SetMessageDialog("提醒", "手機格式錯誤，請重新輸入", "info")
            Me.TB_Apply_Phone.Focus()
            Me.Btn_SendCode_Phone.Enabled = True
            Me.TB_Apply_Phone.Enabled = True
            Return
        End If

        If Not SMSVerifier.CanSend() Then
            SetMessageDialog("冷卻中", String.Format("請等待 {0} 秒後再試", SMSVerifier.GetRemainSeconds()), "info")
            Me.Btn_SendCode_Phone.Enabled = True
            Me.TB_Apply_Phone.Enabled = True
            Return
        End If

        ' An already verified number is accepted without sending, and it is persisted just as it
        ' is after a successful confirm.
        If SMSVerifier.IsVerified(Phone) Then
            SetMessageDialog("提醒", "此手機已驗證過，無需再次驗證！", "info")
            Me.Btn_SendCode_Phone.Checked = True
            Me.Btn_SendCode_Phone.Enabled = True
            Me.TB_Apply_Phone.Enabled = True
            Me.Btn_SendCode_Phone.Text = "已驗證"
            CTTrading.SetUserConfig("註冊電話", TB_Apply_Phone.Text)
            My.Settings.Apply_Phone = TB_Apply_Phone.Text
            Return
        End If

        If SMSVerifier.CanSend() Then
            ' PhoneSMSCount cycles 1, 2, 3, 1, 2, 3. On the third attempt of each cycle the second
            ' confirm button is shown.
            If PhoneSMSCount >= 3 Then
                PhoneSMSCount = 1
            Else
                PhoneSMSCount += 1
            End If

            Dim sent As Boolean = False
            ' Any exception from the send is treated the same as a false result, so the failure
            ' path below handles both.
            Try
                sent = Await SMSVerifier.SendVerifyCodeAsync(Phone)
            Catch
                sent = False
            End Try

            If Not sent Then
                SetMessageDialog("提醒", "❌ 寄送失敗， 請稍後再試", "info")
                Me.SetCloseVerifier_Phone()
                ' The third send still offers the direct confirm, also when the send failed.
                If PhoneSMSCount = 3 Then
                    Me.Panel_Verifier_Phone.Show()
                    Me.Btn_Confirm2_Phone.Show()
                End If
                Return
            End If

            SetMessageDialog("提醒", "✅ 驗證碼已寄出，請查收手機簡訊", "info")
            ' The cooldown timer disables the send button for 60 seconds. SetCloseVerifier_Phone
            ' re-enables it when the countdown ends.
            Me.StartCooldownTimer_Phone()
            Me.Panel_Verifier_Phone.Show()

            Me.BeginInvoke(
            New MethodInvoker(Sub()
                                  Txt_Code_Phone.Focus()
                                  Txt_Code_Phone.SelectAll()
                              End Sub))
            If PhoneSMSCount = 3 Then
                Me.Btn_Confirm2_Phone.Show()
            End If

        Else
            SetMessageDialog("提醒", String.Format("請等待 {0} 秒後再試", SMSVerifier.GetRemainSeconds()), "info")
            Me.SetCloseVerifier_Phone()
        End If

    End Sub

    ''' <summary>
    ''' Hides the code panel and unlocks the inputs. It then recomputes the button's checked state
    ''' and text from SMSVerifier's stored state, which also replaces the countdown text left by the
    ''' timer.
    ''' </summary>
    Public Sub SetCloseVerifier_Phone()
        Me.Panel_Verifier_Phone.Hide()
        Me.Btn_SendCode_Phone.Enabled = True
        Me.TB_Apply_Phone.Enabled = True
        IsVerifiedINI_Phone(Me.TB_Apply_Phone.Text.Trim())
    End Sub

    ''' <summary>
    ''' Each call restarts a 60-tick countdown at one tick per second. Calling it again while it is
    ''' running resets the count to 60.
    ''' </summary>
    Private Sub StartCooldownTimer_Phone()
        Me.cooldownTime_Phone = 60
        Me.Timer_Cooldown_Phone.Interval = 1000
        Me.Timer_Cooldown_Phone.Start()
        Me.Btn_SendCode_Phone.Enabled = False
    End Sub

    Private Sub Timer_Cooldown_Phone_Tick(sender As Object, e As EventArgs) Handles Timer_Cooldown_Phone.Tick
        ' Each tick writes the remaining seconds into the send button's text. When the count
        ' reaches 0 the timer stops and the panel is closed.
        Me.cooldownTime_Phone -= 1

        If Me.cooldownTime_Phone <= 0 Then
            Me.Timer_Cooldown_Phone.Stop()
            SetCloseVerifier_Phone()
        Else
            Me.Btn_SendCode_Phone.Text = String.Format("請稍等 {0}s", cooldownTime_Phone)
        End If
    End Sub

    ''' <summary>
    ''' Checks the typed code against SMSVerifier for the current number. Empty number and empty
    ''' code are rejected before verification is attempted.
    ''' </summary>
    Private Sub Btn_Confirm_Phone_Click(sender As Object, e As EventArgs) Handles Btn_Confirm_Phone.Click
        Dim code As String = Me.Txt_Code_Phone.Text.Trim()
        Dim Phone As String = Me.TB_Apply_Phone.Text.Trim()

        If String.IsNullOrEmpty(Phone) Then
            SetMessageDialog("提醒", "請輸入您的手機號碼", "info")
            Me.TB_Apply_Phone.Focus()
            Return
        End If

        If String.IsNullOrEmpty(code) Then
            SetMessageDialog("提醒", "請輸入驗證碼", "info")
            Me.Txt_Code_Phone.Focus()
            Return
        End If

        If SMSVerifier.VerifyInputCode(code, Phone) Then
            SetMessageDialog("提醒", "✅ 手機號碼驗證成功！", "info")
            ' Success marks the send button as verified and stops any running countdown, so the
            ' timer cannot later overwrite the 已驗證 text. The number is persisted to the user
            ' config and to My.Settings.
            Me.Btn_SendCode_Phone.Checked = True
            Me.TB_Apply_Phone.Enabled = True
            Me.Timer_Cooldown_Phone.Stop()
            Me.Btn_SendCode_Phone.Text = "已驗證"
            Me.Btn_SendCode_Phone.Enabled = True
            Me.Panel_Verifier_Phone.Visible = False
            CTTrading.SetUserConfig("註冊電話", TB_Apply_Phone.Text)
            My.Settings.Apply_Phone = TB_Apply_Phone.Text

        Else
            SetMessageDialog("提醒", "❌ 手機號碼 驗證碼錯誤，請重新輸入", "info")
            ' A wrong code clears the checked state and selects the code text so it can be
            ' retyped.
            Me.Btn_SendCode_Phone.Checked = False
            Me.Txt_Code_Phone.Focus()
            Me.Txt_Code_Phone.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Marks the current number as verified without calling VerifyInputCode. It applies the same UI
    ''' updates and persistence as the normal confirm, then records the number through
    ''' SMSVerifier.SaveVerifiedPhones2.
    ''' </summary>
    Private Sub Btn_Confirm2_Phone_Click(sender As Object, e As EventArgs) Handles Btn_Confirm2_Phone.Click
        Dim code As String = Me.Txt_Code_Phone.Text.Trim()
        Dim Phone As String = Me.TB_Apply_Phone.Text.Trim()

        If String.IsNullOrEmpty(Phone) Then
            SetMessageDialog("提醒", "請輸入您的手機號碼", "info")
            Me.TB_Apply_Phone.Focus()
            Return
        End If


        SetMessageDialog("提醒", "✅ 手機號碼驗證成功！", "info")
        Me.Btn_SendCode_Phone.Checked = True
        Me.TB_Apply_Phone.Enabled = True
        Me.Timer_Cooldown_Phone.Stop()
        Me.Btn_SendCode_Phone.Text = "已驗證"
        Me.Btn_SendCode_Phone.Enabled = True
        Me.Panel_Verifier_Phone.Visible = False
        CTTrading.SetUserConfig("註冊電話", TB_Apply_Phone.Text)
        My.Settings.Apply_Phone = TB_Apply_Phone.Text

        SMSVerifier.SaveVerifiedPhones2(Phone)
        ' Hiding the button is deferred with BeginInvoke, so it is not hidden while its own Click
        ' handler is still running.
        Me.BeginInvoke(
        New MethodInvoker(Sub()
                              Btn_Confirm2_Phone.Hide()
                          End Sub))


    End Sub

    ''' <summary>
    ''' Only ever removes the verified state. Blanking the box, or typing a number SMSVerifier does
    ''' not know as verified, resets the button to 未驗證. Typing a verified number does not set the
    ''' button to checked again.
    ''' </summary>
    Private Sub TB_Apply_Phone_TextChanged(sender As Object, e As EventArgs) Handles TB_Apply_Phone.TextChanged
        Dim phone As String = (Me.TB_Apply_Phone.Text.Trim())

        If Me.Btn_SendCode_Phone.Checked Then
            If String.IsNullOrWhiteSpace(phone) Then
                Me.Btn_SendCode_Phone.Checked = False
                Me.Btn_SendCode_Phone.Text = "未驗證"
                Return
            End If

            If Not SMSVerifier.IsVerified(phone) Then
                Me.Btn_SendCode_Phone.Checked = False
                Me.Btn_SendCode_Phone.Text = "未驗證"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reinitialises SMSVerifier before the lookup, so the button reflects the verifier's current
    ''' stored state for the given number.
    ''' </summary>
    Public Sub IsVerifiedINI_Phone(Phone As String)
        SMSVerifier.Init()
        Me.TB_Apply_Phone.Enabled = True
        Dim Phoned As Boolean = SMSVerifier.IsVerified(Phone)
        Me.Btn_SendCode_Phone.Checked = Phoned
        Me.Btn_SendCode_Phone.Text = If(Phoned, "已驗證", "未驗證")
    End Sub

    ''' <summary>
    ''' Returns a machine id in GUID format, using a fallback chain. It tries the WMI product UUID
    ''' first, then the registry MachineGuid. Otherwise it hashes the meaningful hardware
    ''' identifiers into a UUID, and as a last resort uses the machine name.
    ''' </summary>
    Public Function GetStableUuid() As String
        Dim u As String = Me.SafeGetWmiProp("Win32_ComputerSystemProduct", "UUID")
        If Me.IsValidUuid(u) Then
            Return Me.NormalizeUuid(u)
        End If


        Dim g As String = Me.GetMachineGuid()
        If Me.IsValidGuid36(g) Then
            Return g.ToUpperInvariant()
        End If

        ' Parts are joined in a fixed order. Changing the order, or the set of sources, changes
        ' the resulting id for the same machine.
        Dim parts As New List(Of String)

        Me.AddIfGood(parts, Me.SafeGetWmiProp("Win32_ComputerSystemProduct", "IdentifyingNumber"))

        Me.AddIfGood(parts, Me.SafeGetWmiProp("Win32_BaseBoard", "SerialNumber"))

        ' When this point is reached, the MachineGuid failed the GUID check above. It is still
        ' added if it is non-placeholder text.
        Me.AddIfGood(parts, Me.GetMachineGuid())

        Me.AddIfGood(parts, Me.GetFirstDiskSerial())

        Me.AddIfGood(parts, Me.SafeGetWmiProp("Win32_Processor", "ProcessorId"))

        Me.AddIfGood(parts, Me.SafeGetWmiProp("Win32_BIOS", "SerialNumber"))

        If parts.Count = 0 Then
            parts.Add(Environment.MachineName)
        End If

        Return HashToUuid(String.Join("|", parts))
    End Function
    ''' <summary>
    ''' Follows the same first two steps as GetStableUuid, but its hash fallback uses different
    ''' sources and a hex-based formatting. On the same machine the two methods can therefore return
    ''' different fallback ids.
    ''' </summary>
    Public Function GetStableUuid2() As String
        Dim u As String = Me.SafeGetWmiProp("Win32_ComputerSystemProduct", "UUID")
        If Me.IsValidUuid(u) Then
            Return Me.NormalizeUuid(u)
        End If

        Dim g As String = Me.GetMachineGuid()
        If Me.IsValidGuid36(g) Then
            Return g.ToUpperInvariant()
        End If

        ' Trim("|") removes separators left at the ends by empty sources, but not empty slots in
        ' the middle. For example, "|A||B|" becomes "A||B".
        Dim source As String = String.Join("|",
        Me.GetWmi("Win32_ComputerSystemProduct", "UUID"),
        Me.GetWmi("Win32_BaseBoard", "SerialNumber"),
        Me.GetWmi("Win32_BIOS", "SerialNumber"),
        Me.GetFirstDiskSerial()
    ).Trim("|"c)

        If String.IsNullOrWhiteSpace(source) Then
            source = Environment.MachineName
        End If

        Dim hash32 As String = Me.Sha256Hex(source)

        Return Me.Hex32ToGuidFormat(hash32)
    End Function

    ''' <summary>
    ''' Uses the first 16 of SHA-256's 32 bytes as the Guid's bytes. Guid's byte-array constructor
    ''' reads its first three fields little-endian, so the text does not match the hash bytes in hex
    ''' order.
    ''' </summary>
    Private Function HashToUuid(source As String) As String
        Using sha As SHA256 = SHA256.Create()
            Dim data = Encoding.UTF8.GetBytes(source)
            Dim hash = sha.ComputeHash(data)

            Dim uuidBytes(15) As Byte
            Array.Copy(hash, uuidBytes, 16)

            Return New Guid(uuidBytes).ToString().ToUpperInvariant()
        End Using
    End Function

    ''' <summary>
    ''' Returns the property from the first instance whose value is not Nothing. The trimmed text
    ''' may be empty. Any WMI failure is swallowed and yields an empty string.
    ''' </summary>
    Private Function SafeGetWmiProp(className As String, propName As String) As String
        Try
            Using cls As New ManagementClass(className)

                Using col As ManagementObjectCollection = cls.GetInstances()

                    For Each mo As ManagementObject In col
                        ' The ?. handles a property that might be missing. For an unknown name,
                        ' however, the Properties indexer throws, and the surrounding Catch turns
                        ' that into an empty result.
                        Dim val = mo.Properties(propName)?.Value
                        If val IsNot Nothing Then
                            Return val.ToString().Trim()
                        End If
                    Next
                End Using
            End Using
        Catch
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Reads MachineGuid from the 64-bit registry view first and then from the 32-bit view. The
    ''' first non-blank value is returned trimmed, and "" is returned when neither view yields one.
    ''' </summary>
    Private Function GetMachineGuid() As String
        Try
            Using key = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64) _
                   .OpenSubKey("SOFTWARE\Microsoft\Cryptography", False)
                Dim g = key?.GetValue("MachineGuid")?.ToString()
                If Not String.IsNullOrWhiteSpace(g) Then Return g.Trim()
            End Using

            Using key = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32) _
                   .OpenSubKey("SOFTWARE\Microsoft\Cryptography", False)
                Dim g = key?.GetValue("MachineGuid")?.ToString()
                If Not String.IsNullOrWhiteSpace(g) Then Return g.Trim()
            End Using
        Catch
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns the serial of the first drive, in WMI enumeration order, whose serial is not blank.
    ''' Errors produce an empty string.
    ''' </summary>
    Private Function GetFirstDiskSerial() As String
        Try
            Using searcher As New ManagementObjectSearcher(
                "Select SerialNumber, MediaType, InterfaceType FROM Win32_DiskDrive")

                For Each drive As ManagementObject In searcher.Get()
                    Dim sn = drive.Properties("SerialNumber")?.Value?.ToString()
                    If Not String.IsNullOrWhiteSpace(sn) Then
                        Return sn.Trim()
                    End If
                Next
            End Using
        Catch
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Filters out blank values and common firmware placeholder strings. The comparison is
    ''' case-insensitive because the value is upper-cased first.
    ''' </summary>
    Private Function IsMeaningful(s As String) As Boolean
        If String.IsNullOrWhiteSpace(s) Then Return False
        Dim v = s.Trim().ToUpperInvariant()

        If v = "SYSTEM SERIAL NUMBER" Then Return False
        If v = "TO BE FILLED BY O.E.M." Then Return False
        If v = "DEFAULT STRING" Then Return False
        If v = "NONE" OrElse v = "UNKNOWN" OrElse v = "NOT APPLICABLE" Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Values are stored trimmed and upper-cased, so differences in case or padding do not change
    ''' the hash.
    ''' </summary>
    Private Sub AddIfGood(list As List(Of String), value As String)
        If IsMeaningful(value) Then list.Add(value.Trim().ToUpperInvariant())
    End Sub

    ''' <summary>
    ''' A structural check only: the value must have 36 characters and four hyphens. The all-zero
    ''' value, the all-F value and one further fixed value are rejected. Hex digits are not
    ''' validated here; NormalizeUuid deals with values that do not parse.
    ''' </summary>
    Private Function IsValidUuid(uuid As String) As Boolean
        If String.IsNullOrWhiteSpace(uuid) Then Return False
        Dim u = uuid.Trim().ToUpperInvariant()

        If u.Length <> 36 OrElse u.Count(Function(c) c = "-"c) <> 4 Then Return False
        If u = "00000000-0000-0000-0000-000000000000" Then Return False
        If u = "FFFFFFFF-FFFF-FFFF-FFFF-FFFFFFFFFFFF" Then Return False

        Dim bad = {"03000200-0400-0500-0006-000700080009"}
        If bad.Contains(u) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Because the length must be exactly 36, only the bare hyphenated form can pass, even though
    ''' the pattern allows braces or parentheses.
    ''' </summary>
    Private Function IsValidGuid36(s As String) As Boolean
        If String.IsNullOrWhiteSpace(s) Then Return False
        Dim t = s.Trim()
        If t.Length <> 36 Then Return False
        Return System.Text.RegularExpressions.Regex.IsMatch(t, "^[{(]?[0-9A-Fa-f]{8}(-[0-9A-Fa-f]{4}){3}-[0-9A-Fa-f]{12}[)}]?$")
    End Function

    ''' <summary>
    ''' Gives a canonical uppercase hyphenated form when Guid.Parse succeeds. Otherwise it returns
    ''' the input trimmed and upper-cased.
    ''' </summary>
    Private Function NormalizeUuid(uuid As String) As String
        Dim g As Guid
        Try
            g = Guid.Parse(uuid)
            Return g.ToString().ToUpperInvariant()
        Catch
            Return uuid.Trim().ToUpperInvariant()
        End Try
    End Function

    ''' <summary>
    ''' Unlike SafeGetWmiProp, this skips instances whose value is empty after trimming. It keeps
    ''' looking for the first non-empty value.
    ''' </summary>
    Private Function GetWmi(className As String, prop As String) As String
        Try
            Using cls As New ManagementClass(className)
                Using col As ManagementObjectCollection = cls.GetInstances()
                    For Each mo As ManagementObject In col
                        Dim v = mo.Properties(prop)?.Value
                        If v IsNot Nothing Then
                            Dim s = v.ToString().Trim()
                            If s <> "" Then
                                Return s
                            End If
                        End If
                    Next
                End Using
            End Using
        Catch
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' SHA-256 produces 32 bytes, which is 64 hex characters. Only the first 32 characters, the
    ''' first 16 bytes, are kept, in lowercase.
    ''' </summary>
    Private Function Sha256Hex(src As String) As String
        Using sha = SHA256.Create()
            Dim b = sha.ComputeHash(Encoding.UTF8.GetBytes(src))
            Dim sb = New StringBuilder(b.Length * 2)
            For Each v In b
                sb.Append(v.ToString("x2"))
            Next


            If sb.Length < 32 Then
                Return sb.ToString().PadRight(32, "0"c)
            End If
            Return sb.ToString().Substring(0, 32)
        End Using
    End Function

    ''' <summary>
    ''' Removes non-hex characters, pads or cuts the result to 32, and splits it 8-4-4-4-12. For
    ''' example, "0123456789abcdef0123456789abcdef" becomes "01234567-89AB-CDEF-0123-456789ABCDEF".
    ''' </summary>
    Private Function Hex32ToGuidFormat(hex32 As String) As String

        Dim clean As String = System.Text.RegularExpressions.Regex.Replace(hex32, "[^0-9A-Fa-f]", "")

        If clean.Length < 32 Then
            clean = clean.PadRight(32, "0"c)
        End If
        clean = clean.Substring(0, 32)

        Dim a = clean.Substring(0, 8)
        Dim b = clean.Substring(8, 4)
        Dim c = clean.Substring(12, 4)
        Dim d = clean.Substring(16, 4)
        Dim e = clean.Substring(20, 12)
        Return $"{a}-{b}-{c}-{d}-{e}".ToUpperInvariant()
    End Function

    ''' <summary>
    ''' Opens a fresh verification WebSocket after closing any existing one. No connection is made
    ''' while a required update is active.
    ''' </summary>
    Public Sub CreateClineConnect()
        If Me.RequiredUpdateActive Then
            Return
        End If

        ' The flag is checked again after the old socket is torn down. If it became set in the
        ' meantime, no new socket is opened.
        Call StopAndCloseVerificationSocket(False)
        If Me.RequiredUpdateActive Then
            Return
        End If

        ' The installation id is URL-escaped so that characters such as & or spaces cannot break
        ' the query string.
        Dim draftUrl = "wss://verify-host.example/legacy/ws?installationId=" & Uri.EscapeDataString(Me.HostInstallationId)
        Me.websocket = New WebSocket(draftUrl, "")
        ' All handlers are attached before Open, so the Opened and Error events are not missed.
        AddHandler Me.websocket.MessageReceived, AddressOf Websocket_MessageReceived
        AddHandler Me.websocket.Opened, AddressOf Websocket_Opened
        AddHandler Me.websocket.Closed, AddressOf Websocket_Closed
        AddHandler Me.websocket.Error, AddressOf Websocket_Error
        Me.websocket.Open()
    End Sub

End Class

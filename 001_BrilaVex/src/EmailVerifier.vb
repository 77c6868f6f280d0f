Imports System.IO
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms
Imports Guna.UI2.WinForms

Friend Module EmailVerifier

    Private Const MAX_DAILY As Integer = 300       ' 每日最多寄 300 封
    Private Const MAX_BATCH As Integer = 50       ' 每批最多 50 封  
    Private Const SEND_DELAY_MS As Integer = 2000 ' 每封間隔 2 秒（避開 Google 風控）
    ''' <summary>
    ''' Earliest UTC moment a send is allowed. DateTime.MinValue means no cooldown has started yet,
    ''' so CanSend returns True until StartCooldown runs. Using UTC keeps local clock changes such
    ''' as daylight saving from moving the deadline.
    ''' </summary>
    Private _nextSendAllowedAtUtc As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Remembers which Tick handler StartCooldownUI attached to each timer. A restart on the same
    ''' timer can then detach the earlier closure instead of adding a second countdown.
    ''' </summary>
    Private ReadOnly cooldownHandlers As New Dictionary(Of Timer, EventHandler)

    ''' <summary>
    ''' Case-insensitive set of confirmed addresses. Init replaces it with the file contents;
    ''' MarkVerified adds to it and rewrites the file.
    ''' </summary>
    Private verifiedEmails As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' One address per line in the per-user application data folder. Init and SaveVerifiedEmails
    ''' each create the folder if it is missing.
    ''' </summary>
    Private ReadOnly verifiedFilePath As String = Path.Combine(
                                        Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                                        "CTSystem", "verified_emails.txt")
    ''' <summary>
    ''' Daily send counter, held only in memory, so it starts at 0 on every run. It is reset lazily:
    ''' CanSendToself, SendMailToSelf and SendMailToSelfAsync first compare Date.Today with
    ''' lastReset before using it.
    ''' </summary>
    Private sendCountToday As Integer = 0
    Private lastReset As Date = Date.Today
    ''' <summary>
    ''' IsVerified reports these addresses as verified even though they are not in the saved set.
    ''' Comparison ignores case.
    ''' </summary>
    Private skipVerifyEmails As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
"testbot@mail.example", "system@product.example"}
    ''' <summary>
    ''' UTF-8 bytes of fixed strings, used as the key and IV by both EncryptEmail and DecryptEmail.
    ''' Because the IV never changes, the same address always encrypts to the same Base64 text. If a
    ''' byte count is not a valid AES size, the assignment throws and both methods return
    ''' String.Empty.
    ''' </summary>
    Private ReadOnly AES_Key As Byte() = Encoding.UTF8.GetBytes("AES_KEY_16_BYTES")
    Private ReadOnly AES_IV As Byte() = Encoding.UTF8.GetBytes("AES_IV__16_BYTES")

    ''' <summary>
    ''' Replaces the in-memory set with the file's lines, which discards addresses added earlier in
    ''' the session. Any IO error is ignored and leaves the previous set in place.
    ''' </summary>
    Public Sub Init()
        Try
            Dim dir = Path.GetDirectoryName(verifiedFilePath)
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)

            If File.Exists(verifiedFilePath) Then
                Dim lines = File.ReadAllLines(verifiedFilePath)
                ' The comparer collapses lines that differ only in case into one entry.
                verifiedEmails = New HashSet(Of String)(lines, StringComparer.OrdinalIgnoreCase)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Function IsValidEmailFormat(email As String) As Boolean
        Try
            Dim addr = New System.Net.Mail.MailAddress(email)
            Return addr.Address = email AndAlso Not email.Contains("｜")
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Looks only at the StartCooldown deadline; the daily limit is checked separately by
    ''' CanSendToself.
    ''' </summary>
    Public Function CanSend() As Boolean
        Return DateTime.UtcNow >= _nextSendAllowedAtUtc
    End Function
    ''' <summary>
    ''' Rounds up, so a partial second still counts: 2.1 s left gives 3. Once the deadline has
    ''' passed it returns 0.
    ''' </summary>
    Public Function GetRemainSeconds() As Integer
        Dim remain = (_nextSendAllowedAtUtc - DateTime.UtcNow).TotalSeconds
        Return If(remain > 0, CInt(Math.Ceiling(remain)), 0)
    End Function
    ''' <summary>
    ''' Negative input is clamped to zero, so StartCooldown(-5) clears any wait. Each call
    ''' overwrites the deadline, which means a call can also shorten it.
    ''' </summary>
    Public Sub StartCooldown(seconds As Integer)
        Dim sec = Math.Max(0, seconds)
        _nextSendAllowedAtUtc = DateTime.UtcNow.AddSeconds(sec)
    End Sub
    ''' <summary>
    ''' Blank or Nothing input is never verified. The bypass set is checked before the saved set,
    ''' and both ignore case.
    ''' </summary>
    Public Function IsVerified(mail As String) As Boolean
        If String.IsNullOrWhiteSpace(mail) Then Return False
        If skipVerifyEmails.Contains(mail) Then Return True
        Return verifiedEmails.Contains(mail)
    End Function
    ''' <summary>
    ''' Rewrites the whole file on every call, even when the address was already in the set and Add
    ''' changed nothing.
    ''' </summary>
    Public Sub MarkVerified(mail As String)
        If String.IsNullOrWhiteSpace(mail) Then Exit Sub
        verifiedEmails.Add(mail)
        SaveVerifiedEmails()
    End Sub
    ''' <summary>
    ''' Write failures are ignored, so the in-memory set can hold addresses the file does not.
    ''' </summary>
    Private Sub SaveVerifiedEmails()
        Try
            Dim dir = Path.GetDirectoryName(verifiedFilePath)
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            File.WriteAllLines(verifiedFilePath, verifiedEmails)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Always uses the Gmail host on port 587 with TLS and sends from the account to itself. It
    ''' skips the daily counter, the domain check and the cooldown. Every failure collapses to False
    ''' with no reason given.
    ''' </summary>
    Public Function SendMailToSelf2(userMail As String, userPw As String, mSubject As String, msg As String) As Boolean
        Try
            Dim Account As String = userMail
            Dim pw As String = userPw
            Dim sSubject As String = $"📩{mSubject}"
            Dim sBody As String = msg
            Dim mail As New MailMessage With {
            .From = New MailAddress(Account, "BrilaVex 測試系統")
                }
            mail.To.Add(Account)
            mail.Subject = sSubject
            mail.Body = sBody
            mail.IsBodyHtml = False
            Using client As New SmtpClient("smtp.gmail.com", 587)
                client.Credentials = New System.Net.NetworkCredential(Account, pw)
                client.EnableSsl = True
                client.Send(mail)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs these steps in order: reset the counter on a new day, refuse once the limit is reached,
    ''' choose the host from the domain, send, then count the send. The returned message is meant
    ''' for the user.
    ''' </summary>
    Public Function SendMailToSelf(userMail As String, userPw As String, mSubject As String, msg As String) As (Success As Boolean, Message As String)
        Try
            If Date.Today > lastReset Then
                sendCountToday = 0
                lastReset = Date.Today
            End If

            ' The limit is checked before sending, so the send that brings the count to MAX_DAILY
            ' is the last one allowed that day.
            If sendCountToday >= EmailVerifier.MAX_DAILY Then
                Return (False, $"已超過每日寄送500封上限 {EmailVerifier.MAX_DAILY} 封，今日無法再寄送。")
            End If
            Dim smtpHost As String = ""
            Dim smtpPort As Integer = 587
            Dim enableSSL As Boolean = True
            ' Takes the text after the last "@", lowercased. If there is no "@", the whole string
            ' is used. If userMail is Nothing, this throws inside the Try and comes back as a
            ' failure message.
            Dim domain As String = userMail.Split("@"c).Last().ToLower()
            Select Case True
                Case domain.Contains("gmail.com")
                    smtpHost = "smtp.gmail.com"
                Case domain.Contains("yahoo.com") OrElse domain.Contains("yahoo.com.tw")
                    smtpHost = "smtp.mail.yahoo.com"
                Case domain.Contains("outlook.com") OrElse domain.Contains("hotmail.com") OrElse domain.Contains("live.com")
                    smtpHost = "smtp.office365.com"
                Case domain.Contains("icloud.com") OrElse domain.Contains("me.com")
                    smtpHost = "smtp.mail.me.com"
                Case domain.Contains("zoho.com")
                    smtpHost = "smtp.zoho.com"
                ' Returns before any message is built, so the counter stays unchanged.
                Case Else
                    Return (False, $"不支援的郵件平台: {domain}")
            End Select

            Dim sSubject As String = $"📩{mSubject}"
            Dim sBody As String = msg
            Dim mail As New MailMessage With {
            .From = New MailAddress(userMail, "BrilaVex")
            }
            mail.To.Add(userMail)
            mail.Subject = sSubject
            mail.Body = sBody
            mail.IsBodyHtml = False

            ' On port 587, EnableSsl makes SmtpClient upgrade the connection with STARTTLS. The
            ' login uses the sender's own address and password.
            Using client As New SmtpClient(smtpHost, smtpPort)
                client.Credentials = New System.Net.NetworkCredential(userMail, userPw)
                client.EnableSsl = enableSSL
                client.Send(mail)
            End Using

            ' Reached only when Send returns without throwing, so failed sends do not use up the
            ' daily quota.
            sendCountToday += 1
            Return (True, "寄送成功")
        Catch ex As Exception
            Return (False, $"寄送失敗：{ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Applies the same lazy day reset and then reports whether one more send fits. It does not
    ''' reserve a slot, so the count can still change before the send.
    ''' </summary>
    Public Function CanSendToself() As Boolean
        Dim today = Date.Today
        If today > lastReset Then
            sendCountToday = 0
            lastReset = today
        End If
        Return sendCountToday < EmailVerifier.MAX_DAILY
    End Function
    ''' <summary>
    ''' Counts down from 60 on the caller's WinForms timer, subtracting one per Tick. The timer's
    ''' Interval therefore sets the real duration: with 1000 ms, the countdown lasts 60 s. Button
    ''' and label changes happen inside the Tick handler. When the count reaches zero, the handler
    ''' stops the timer, detaches itself, drops its map entry, re-enables the button and hides the
    ''' label.
    ''' </summary>
    Public Sub StartCooldownUI(timer As Timer, btnSend As Control, lblInfo As Label, Optional animator As Guna2Transition = Nothing)

        Dim remainingSeconds As Integer = 60
        Dim oldTick As EventHandler = Nothing
        ' Detaches the previous countdown. Without this, two handlers would each subtract one per
        ' Tick.
        If cooldownHandlers.TryGetValue(timer, oldTick) Then RemoveHandler timer.Tick, oldTick
        ' Declared before the lambda so the lambda can refer to itself in RemoveHandler.
        Dim onTick As EventHandler = Nothing

        onTick = Sub()
                                   ' Captured by the closure. Each call creates a new counter, so
                                   ' a restarted countdown never shares state with the old one.
                                   remainingSeconds -= 1

                                   If remainingSeconds > 0 Then
                                       btnSend.Enabled = False
                                       btnSend.Text = $"請稍等 {remainingSeconds}s"
                                       lblInfo.Text = $"⏳ 剩餘時間：{remainingSeconds} 秒"
                                       animator?.ShowSync(lblInfo)
                                   Else
                                       timer.Stop()
                                       RemoveHandler timer.Tick, onTick
                                       cooldownHandlers.Remove(timer)
                                       btnSend.Enabled = True
                                       btnSend.Text = "寄送驗證碼"
                                       lblInfo.Visible = False
                                       animator?.HideSync(lblInfo)
                                   End If
                               End Sub
        cooldownHandlers(timer) = onTick
        AddHandler timer.Tick, onTick
        remainingSeconds = 60
        lblInfo.Text = "⏳ 剩餘時間：60 秒"
        lblInfo.Visible = True
        animator?.ShowSync(lblInfo)
        timer.Start()
    End Sub

    ''' <summary>
    ''' Follows the same steps and messages as SendMailToSelf, but awaits SendMailAsync. The counter
    ''' increments only after the await completes without an exception.
    ''' </summary>
    Public Async Function SendMailToSelfAsync(userMail As String, userPw As String, mSubject As String, msg As String) As Task(Of (Success As Boolean, Message As String))
        Try
            If Date.Today > lastReset Then
                sendCountToday = 0
                lastReset = Date.Today
            End If

            If sendCountToday >= MAX_DAILY Then
                Return (False, $"已超過每日寄送500封上限 {MAX_DAILY} 封")
            End If

            Dim smtpHost As String = ""
            Dim smtpPort As Integer = 587
            Dim enableSSL As Boolean = True
            Dim domain As String = userMail.Split("@"c).Last().ToLower()

            Select Case True
                Case domain.Contains("gmail.com")
                    smtpHost = "smtp.gmail.com"
                Case domain.Contains("yahoo.com") OrElse domain.Contains("yahoo.com.tw")
                    smtpHost = "smtp.mail.yahoo.com"
                Case domain.Contains("outlook.com") OrElse domain.Contains("hotmail.com") OrElse domain.Contains("live.com")
                    smtpHost = "smtp.office365.com"
                Case domain.Contains("icloud.com") OrElse domain.Contains("me.com")
                    smtpHost = "smtp.mail.me.com"
                Case domain.Contains("zoho.com")
                    smtpHost = "smtp.zoho.com"
                Case Else
                    Return (False, $"不支援的郵件平台: {domain}")
            End Select

            Dim mail As New MailMessage With {
            .From = New MailAddress(userMail, "BrilaVex")
        }
            mail.To.Add(userMail)
            mail.Subject = $"📩{mSubject}"
            mail.Body = msg
            mail.IsBodyHtml = False

            Using client As New SmtpClient(smtpHost, smtpPort)
                client.Credentials = New System.Net.NetworkCredential(userMail, userPw)
                client.EnableSsl = enableSSL
                ' The Await is inside the Using block, so the client is disposed only after
                ' sending finishes.
                Await client.SendMailAsync(mail)
            End Using

            sendCountToday += 1
            Return (True, "寄送成功")

        Catch ex As Exception
            Return (False, $"寄送失敗：{ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Encrypts the UTF-8 bytes with AES using the defaults from Aes.Create (CBC with PKCS7
    ''' padding) and returns Base64. Output is a whole number of 16-byte blocks. A 15-byte address
    ''' gives 16 bytes, which is 24 Base64 characters; a 16-byte address gives 32 bytes, which is 44
    ''' characters. Input that is Nothing throws and gives String.Empty.
    ''' </summary>
    Public Function EncryptEmail(email As String) As String
        Try
            Using aes As Aes = Aes.Create()
                aes.Key = AES_Key
                aes.IV = AES_IV
                Dim encryptor = aes.CreateEncryptor(aes.Key, aes.IV)
                Dim bytes = System.Text.Encoding.UTF8.GetBytes(email)
                Using ms As New MemoryStream()
                    Using cs As New CryptoStream(ms, encryptor, CryptoStreamMode.Write)
                        cs.Write(bytes, 0, bytes.Length)
                        ' Must run before ms.ToArray; otherwise the final padded block never
                        ' reaches the stream.
                        cs.FlushFinalBlock()
                        Return Convert.ToBase64String(ms.ToArray())
                    End Using
                End Using
            End Using
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reverses EncryptEmail: decodes the Base64, decrypts, then reads the text. Invalid Base64,
    ''' bad padding or a different key all give String.Empty. Callers therefore cannot tell a
    ''' failure from an encrypted empty address.
    ''' </summary>
    Public Function DecryptEmail(encryptedBase64 As String) As String
        Try
            Dim bytes = Convert.FromBase64String(encryptedBase64)
            Using aes As Aes = Aes.Create()
                aes.Key = AES_Key
                aes.IV = AES_IV
                Dim decryptor = aes.CreateDecryptor(aes.Key, aes.IV)
                Using ms As New MemoryStream(bytes)
                    Using cs As New CryptoStream(ms, decryptor, CryptoStreamMode.Read)
                        Using sr As New StreamReader(cs)
                            Return sr.ReadToEnd()
                        End Using
                    End Using
                End Using
            End Using
        Catch
            Return String.Empty
        End Try
    End Function
End Module

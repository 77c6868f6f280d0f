Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports BrilaVex
Imports WebSocket4Net
Imports Xunit

''' <summary>
''' Sharing the CTTrading collection with the other test classes makes xUnit run them one after
''' another, so no two tests touch the shared forms and settings at once.
''' </summary>
<Collection("CTTrading")>
Public Class CTLoginTests

    ' 程式啟動：主表單 CTTrading 的 Load 顯示 CTLogin，CTLogin_Shown 隱藏 CTTrading（在共用的 UI 執行緒上）；
    ' skipUpdatePrompt 時驗證主機替身公告的版本視為已提示過
    Friend Shared Function StartProgram(Optional skipUpdatePrompt As Boolean = True) As CTLogin
        ' 共用執行緒上已登入的主視窗與登入視窗先釋放，從未登入的程式開始
        EndProgram()
        Dim forms = CTTradingUi.Forms
        If skipUpdatePrompt Then CTTradingUi.SkipUpdatePrompt()
        forms.CTTrading.Show()
        ' Waits up to 20 seconds, but the form is returned whether or not the condition was met,
        ' so callers check its state themselves.
        PumpUntil(Function() forms.CTLogin.Visible AndAlso Not forms.CTTrading.Visible, 20)
        Return forms.CTLogin
    End Function

    ''' <summary>
    ''' Clears both form references so that the next access, as in StartProgram, works with forms
    ''' that have not logged in.
    ''' </summary>
    Friend Shared Sub EndProgram()
        Dim forms = CTTradingUi.Forms
        forms.CTLogin = Nothing
        forms.CTTrading = Nothing
    End Sub

    ''' <summary>
    ''' Polls done, pumping the calling thread's message queue with DoEvents and sleeping 10 ms
    ''' between checks until it is true or the deadline passes; it reports nothing, so callers
    ''' assert afterwards.
    ''' </summary>
    Friend Shared Sub PumpUntil(done As Func(Of Boolean), seconds As Integer)
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        While Not done() AndAlso DateTime.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ' 驗證主機送來的訊框，交給 CTLogin 的 websocket 訊息處理
    Friend Shared Sub ReceiveHostFrame(login As CTLogin, frame As String)
        ' Calls the non-public message handler by reflection with a Nothing sender and
        ' WebSocket4Net's MessageReceivedEventArgs built around the frame text.
        GetType(CTLogin).GetMethod("Websocket_MessageReceived", BindingFlags.Instance Or BindingFlags.NonPublic).
            Invoke(login, New Object() {Nothing, New MessageReceivedEventArgs(frame)})
    End Sub

    <Theory>
    <InlineData("王小明", True)>
    <InlineData("", False)>
    <InlineData("王 小明", False)>
    <InlineData("王小明!", False)>
    Public Sub CheckName_RefusesBlankAndSymbols(name As String, accepted As Boolean)
        CTTradingUi.OnUi(Sub()
            Using login As New CTLogin()
                ' Blank names, names with a space and names with punctuation are refused, and each
                ' refusal must also put a message in Lab_ApplyError.
                Assert.Equal(accepted, login.CheckName(name))
                If Not accepted Then Assert.NotEqual("", login.Lab_ApplyError.Text)
            End Using
        End Sub)
    End Sub

    <Theory>
    <InlineData("member@mail.example.com", True)>
    <InlineData("", False)>
    <InlineData("member@mail", False)>
    <InlineData("mem｜ber@mail.example.com", False)>
    Public Sub CheckMail_NeedsAddressWithDomain(mail As String, accepted As Boolean)
        CTTradingUi.OnUi(Sub()
            Using login As New CTLogin()
                ' An address needs a dotted domain after "@", and one containing the full-width
                ' bar "｜" is refused even when otherwise well formed.
                Assert.Equal(accepted, login.CheckMail(mail))
            End Using
        End Sub)
    End Sub

    <Theory>
    <InlineData("0912345678", True)>
    <InlineData("", False)>
    <InlineData("09123", False)>
    <InlineData("0912-345678", False)>
    Public Sub CheckPhone_NeedsNineToTwelveDigits(phone As String, accepted As Boolean)
        CTTradingUi.OnUi(Sub()
            Using login As New CTLogin()
                ' A hyphen makes CheckPhone refuse the number, unlike SMSVerifier.IsValidPhone,
                ' which skips separators.
                Assert.Equal(accepted, login.CheckPhone(phone))
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub CodeSenders_CheckAddressAndMobileNumber()
        ' 信箱驗證碼：不可含「｜」；簡訊驗證碼：台灣手機 09 開頭 10 碼（分隔符號略過）
        Assert.True(EmailVerifier.IsValidEmailFormat("member@mail.example.com"))
        Assert.False(EmailVerifier.IsValidEmailFormat("mem｜ber@mail.example.com"))
        Assert.False(EmailVerifier.IsValidEmailFormat("not-a-mail"))
        ' Separators are skipped, so the hyphenated number counts as ten digits starting with 09.
        Assert.True(SMSVerifier.IsValidPhone("0912-345-678"))
        ' A number starting 02 is refused, and so is a nine-digit one starting 09.
        Assert.False(SMSVerifier.IsValidPhone("0212345678"))
        Assert.False(SMSVerifier.IsValidPhone("091234567"))
    End Sub

    <Fact>
    Public Sub LoginRules_RefuseBeforeAnythingIsSent()
        CTTradingUi.OnUi(Sub()
            Using login As New CTLogin()
                login.CreatMsgTable()
                ' 帳號空白：CTLogin 自己的規則擋下
                login.TB_Login_ID.Text = ""
                login.TB_Login_PW.Text = "pw"
                ' True here means the ID was refused, with the reason written to Lab_CreateError.
                Assert.True(login.CheckAcountID())
                Assert.Equal("帳號欄位不可空白", login.Lab_CreateError.Text)
                ' 未取得 Host 更新政策前不送出登入
                login.IsLogingRule()
                Assert.Equal("正在確認 FenvoDex 最新版本，請稍候再登入。", login.Lab_CreateError.Text)
                ' 未連線不送出註冊
                login.IsApplyRule()
                Assert.Equal("與伺服器連線中斷!", login.Lab_ApplyError.Text)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub HostRefusal_ShowsMessage_LoginStays_TradingHidden()
        CTTradingUi.OnUi(Sub()
            Try
                Dim login = StartProgram()
                Assert.True(login.Visible)
                ' A plain-text failure frame from the host is shown unchanged in Lab_CreateError.
                ReceiveHostFrame(login, "帳號驗證失敗!")

                Assert.Equal("帳號驗證失敗!", login.Lab_CreateError.Text)
                Assert.True(login.Visible)
                Assert.False(Global.BrilaVex.My.MyProject.Forms.CTTrading.Visible)
            Finally
                EndProgram()
            End Try
        End Sub)
    End Sub

    ' 初次啟動（帳號、密碼、信箱皆未存）：安裝頁的安裝鈕立即按下，只執行安裝，不跑登入與註冊規則
    <Fact>
    Public Sub FirstStart_InstallButton_OnlyInstalls()
        CTTradingUi.OnUi(Sub()
            Try
                With Global.BrilaVex.My.MySettings.Default
                    ' With the ID, password and mail all blank, CTLogin treats this as a first
                    ' start.
                    .Login_ID = "" : .Login_PW = "" : .Apply_Mail = ""
                End With
                Dim login = StartProgram()
                CTTradingUi.Click(login.CircleBtn_Login)

                Assert.Equal("安裝", login.TabControlExt1.SelectedTab.Text)
                ' Only the API toggle ends up checked; the login and registration toggles stay
                ' off, so their rules never run.
                Assert.False(login.Btn_Login.Checked OrElse login.Btn_Apply.Checked)
                Assert.True(login.Btn_API.Checked)
            Finally
                EndProgram()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub BehindLogin_LoginSuccess_ShowsTrading()
        CTTradingUi.OnUi(Sub()
            Try
                Dim login = StartProgram()
                ' With SkipAPI checked, LoginSuccess does not log in to the broker, so CTTrading
                ' can appear with no broker connection.
                login.CheckBox_SkipAPI.Checked = True
                ' 登入前已完成註冊：信箱驗證成功時寫入 Apply_Mail
                Global.BrilaVex.My.MySettings.Default.Apply_Mail = "member@mail.example.com"
                ' CTLogin 收到 Host 的 驗證成功 並送出 ACK 後，以該訊框的欄位呼叫 LoginSuccess
                login.LoginSuccess("驗證成功|王小明|0912345678|member@mail.example.com|LitePro|正式版|2099/12/31".Split("|"c))

                PumpUntil(Function() Global.BrilaVex.My.MyProject.Forms.CTTrading.Visible, 20)

                Assert.True(Global.BrilaVex.My.MyProject.Forms.CTTrading.Visible)
                Assert.False(login.Visible)
            Finally
                EndProgram()
            End Try
        End Sub)
    End Sub

    ' 新會員按「信箱驗證碼」：驗證主機回覆版本查詢（版本頁顯示此版本）後，申請送到主機、驗證碼寄到郵件替身；填入驗證碼確認後為已驗證
    <Fact>
    Public Sub NewMember_MailCode_ReachesMailbox_AndVerifies()
        ' An address unique to this run, so mails kept from earlier runs cannot match.
        Dim mail = "new" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@mail.example.com"
        CTTradingUi.OnUi(Sub()
            Try
                Dim login = StartProgram()
                Dim trading = Global.BrilaVex.My.MyProject.Forms.CTTrading
                ' Waits until the version button shows the notification's version, the sign that
                ' the host has answered the version query.
                PumpUntil(Function() trading.Btn_Versino_New.Text = trading.NotificationPaint_Ver.Text, 15)
                Assert.Equal(trading.NotificationPaint_Ver.Text, trading.Btn_Versino_New.Text)
                login.TB_Apply_Mail.Text = mail
                CTTradingUi.Click(login.Btn_SendCode_Mail)
                Dim code As String = Nothing
                Using http As New Net.Http.HttpClient()
                    PumpUntil(Function()
                                  ' Fetches the kept mails from the local HTTP service as a JSON
                                  ' array and takes the first one sent to this address; .Result
                                  ' blocks inside the pump loop.
                                  Dim sent = Newtonsoft.Json.Linq.JArray.Parse(http.GetStringAsync("http://127.0.0.1/_stub/kept?service=mail").Result).FirstOrDefault(Function(m) m("to").ToString().Contains(mail))
                                  ' The null-conditional operators leave code as Nothing while no
                                  ' matching mail or code field exists, so polling continues.
                                  code = sent?("code")?.ToString()
                                  ' 寄出後按鈕倒數「請稍等 …s」
                                  Return code IsNot Nothing AndAlso login.Btn_SendCode_Mail.Text.StartsWith("請稍等")
                              End Function, 15)
                End Using
                Assert.NotNull(code)
                login.Txt_Code_Mail.Text = code
                CTTradingUi.Click(login.Btn_Confirm_Mail)
                PumpUntil(Function() login.Btn_SendCode_Mail.Text = "已驗證", 15)
                Assert.Equal("已驗證", login.Btn_SendCode_Mail.Text)
            Finally
                EndProgram()
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub BrokerEvents_NameGoesToTrading_CloseTimerStartsReopen()
        CTTradingUi.OnUi(Sub()
            Try
                Dim login = StartProgram()
                ' Btn_Login.TextChanged：券商名稱同步到 CTTrading
                login.Btn_Login.Text = "測試券商"
                Assert.Equal("測試券商", Global.BrilaVex.My.MyProject.Forms.CTTrading.CircleBtn_Broker.Text)
                login.Btn_Login.Text = "台新"
                ' 略過 API：關閉時不登出券商
                login.CheckBox_SkipAPI.Checked = True
                login.Timer_CloseBrokerAPI.Start()
                PumpUntil(Function() login.Timer_ReOpenBrokerAPI.Enabled, 5)

                ' The close timer stops itself after its tick and hands over to the reopen timer.
                Assert.False(login.Timer_CloseBrokerAPI.Enabled)
                Assert.True(login.Timer_ReOpenBrokerAPI.Enabled)
                ' Stopped here so the reopen does not fire during later tests.
                login.Timer_ReOpenBrokerAPI.Stop()
            Finally
                EndProgram()
            End Try
        End Sub)
    End Sub

    ' 簡訊寄不出去時（此處讓加密服務名稱的公鑰檔暫時不在）：提示寄送失敗，不開始冷卻倒數，按鈕可再按
    <Fact>
    Public Sub PhoneCode_SendFails_ToldFailed_NoCountdown()
        ' Resolved against the current directory; the file is moved aside to make the send fail,
        ' and is restored in Finally only if it is still aside.
        Dim pem = Path.GetFullPath("public.pem")
        CTTradingUi.OnUi(Sub()
            Try
                Dim login = StartProgram()
                CTTradingUi.Messages.Clear()
                File.Move(pem, pem & ".away")
                ' Eight random digits after 09 make a ten-digit mobile number; Next excludes its
                ' upper bound.
                login.TB_Apply_Phone.Text = "09" & New Random().Next(10000000, 99999999).ToString()
                CTTradingUi.Click(login.Btn_SendCode_Phone)
                PumpUntil(Function() CTTradingUi.Messages.Count > 0 AndAlso login.Btn_SendCode_Phone.Enabled, 15)

                ' Messages entries are a title and a text joined by "|".
                Assert.Equal("提醒|❌ 寄送失敗， 請稍後再試", CTTradingUi.Messages.FirstOrDefault())
                Assert.False(login.Timer_Cooldown_Phone.Enabled)
                Assert.True(login.Btn_SendCode_Phone.Enabled)
            Finally
                If File.Exists(pem & ".away") Then File.Move(pem & ".away", pem)
                EndProgram()
            End Try
        End Sub)
    End Sub

    ' 已驗證手機清單檔在讀入時被佔用（讀不到）：之後驗證新號碼寫檔時，檔內原有的號碼仍保留
    <Fact>
    Public Sub VerifiedPhones_FileBusyAtLoad_OldNumbersKeptOnSave()
        ' The verified list sits under the user's AppData in CTSystem; its bytes are saved first
        ' so Finally can put the file back as it was.
        Dim listFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CTSystem", "verified_phones.txt")
        Dim before = If(File.Exists(listFile), File.ReadAllBytes(listFile), Nothing)
        Dim rnd As New Random()
        Dim oldPhone = "09" & rnd.Next(10000000, 99999999).ToString()
        Dim newPhone = "09" & rnd.Next(10000000, 99999999).ToString()
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(listFile))
            File.WriteAllLines(listFile, {oldPhone})
            ' FileShare.None holds the file exclusively, so Init cannot read it and starts without
            ' the old number.
            Using busy As New FileStream(listFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                SMSVerifier.Init()
            End Using
            ' The save runs while the loaded list is empty, yet the two asserts require the number
            ' already in the file to survive it.
            SMSVerifier.SaveVerifiedPhones2(newPhone)

            Assert.Contains(oldPhone, File.ReadAllLines(listFile))
            Assert.Contains(newPhone, File.ReadAllLines(listFile))
        Finally
            ' Restores or removes the file, then calls Init again so the verifier reloads the list
            ' from disk.
            If before Is Nothing Then File.Delete(listFile) Else File.WriteAllBytes(listFile, before)
            SMSVerifier.Init()
        End Try
    End Sub

    ' 記住帳號：券商密碼存進 DB\UserAccountID 時不是可還原的 Base64；按台新時表單填回同一密碼，舊版存的 Base64 也照樣填回
    <Fact>
    Public Sub SavedAccount_FilePassword_NotBase64_FillsTheFormAgain()
        Dim accounts = Path.Combine(Application.StartupPath, "DB", "UserAccountID")
        CTTradingUi.OnUi(Sub()
            Try
                Dim login = StartProgram()
                login.Btn_Login.Text = "台新"
                login.TB_Login_ID.Text = "A123456789"
                login.TB_Login_PW.Text = "pw-Secret9"
                ' Starting unchecked means the click is what checks the box and writes the account
                ' file.
                login.Btn_SaveAcc.Checked = False
                CTTradingUi.Click(login.Btn_SaveAcc)
                ' The file must not hold the password in SetBase64 form.
                Assert.DoesNotContain(login.SetBase64("pw-Secret9"), File.ReadAllText(accounts))
                login.TB_Login_PW.Text = ""
                CTTradingUi.Click(login.Btn_YuanFu)
                Assert.Equal("pw-Secret9", login.TB_Login_PW.Text)

                EndProgram()
                ' Writes an older-format record, XML with 劵商, 帳號 and 密碼 elements, in which both
                ' the account and the password are in SetBase64 form; the button must still decode
                ' the password.
                File.WriteAllText(accounts, "<DocumentElement><AccountID><劵商>台新</劵商><帳號>" & login.SetBase64("A123456789") & "</帳號><密碼>" & login.SetBase64("pw-Old1") & "</密碼></AccountID></DocumentElement>")
                login = StartProgram()
                CTTradingUi.Click(login.Btn_YuanFu)
                Assert.Equal("pw-Old1", login.TB_Login_PW.Text)
            Finally
                EndProgram()
                File.Delete(accounts)
            End Try
        End Sub)
    End Sub

    ' 記住帳號後關閉登入畫面：設定的 Login_PW 不是明文；再次啟動時表單填回同一密碼，舊版存的明文也照樣填回
    <Fact>
    Public Sub SavedAccount_SettingPassword_NotPlain_FillsTheFormAgain()
        Dim settings = Global.BrilaVex.My.MySettings.Default
        CTTradingUi.OnUi(Sub()
            Try
                Dim login = StartProgram()
                login.TB_Login_ID.Text = "A123456789"
                login.TB_Login_PW.Text = "pw-Secret9"
                login.Btn_SaveAcc.Checked = True
                login.Close()
                Assert.NotEqual("pw-Secret9", settings.Login_PW)
                Assert.Equal("pw-Secret9", StartProgram().TB_Login_PW.Text)

                ' A plain password left in settings by an older format must still be filled back
                ' unchanged.
                settings.Login_PW = "pwOld123"
                Assert.Equal("pwOld123", StartProgram().TB_Login_PW.Text)
            Finally
                EndProgram()
                settings.Login_SaveAccount = False : settings.Login_ID = "" : settings.Login_PW = ""
                File.Delete(Path.Combine(Application.StartupPath, "DB", "UserAccountID"))
            End Try
        End Sub)
    End Sub

    ' 驗證主機連不上：登入畫面載入中（讀入記住的帳號時）連線就已關閉，訊息排回 UI 執行緒，載入完成後顯示連線失敗，程式不當掉
    <Fact>
    Public Sub HostClosedWhileLoginLoads_FailureShownAfterLoad()
        Dim settings = Global.BrilaVex.My.MySettings.Default
        CTTradingUi.OnUi(Sub()
            Try
                EndProgram()
                ' With an account saved, loading fills TB_Login_ID, which fires the handler below
                ' while the form is still loading.
                settings.Login_SaveAccount = True : settings.Login_ID = "A123456789"
                Dim login = CTTradingUi.Forms.CTLogin
                Dim failure As Exception = Nothing
                ' The handler runs Websocket_Closed on a separate thread, the way a socket event
                ' would arrive, and then waits for it.
                AddHandler login.TB_Login_ID.TextChanged, Sub()
                    Dim socket As New Threading.Thread(Sub()
                        Try
                            GetType(CTLogin).GetMethod("Websocket_Closed", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(login, {Nothing, EventArgs.Empty})
                        Catch ex As Exception
                            ' Any exception from the handler, including a reflection
                            ' TargetInvocationException, is kept for the assert.
                            failure = ex
                        End Try
                    End Sub)
                    ' Join blocks the UI thread until the handler returns, so this finishes only
                    ' if Websocket_Closed queues its UI work instead of waiting for the UI thread.
                    socket.Start() : socket.Join()
                End Sub
                CTTradingUi.SkipUpdatePrompt()
                CTTradingUi.Forms.CTTrading.Show()
                PumpUntil(Function() login.Lab_CreateError.Text = "驗證伺服器連線失敗", 10)

                Assert.Null(failure)
                Assert.Equal("驗證伺服器連線失敗", login.Lab_CreateError.Text)
            Finally
                EndProgram()
                settings.Login_SaveAccount = False : settings.Login_ID = ""
            End Try
        End Sub)
    End Sub
End Class

Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports FenvoDex
Imports Xunit
Imports FenvoDex.Tests.FenvoDexUi

''' <summary>
''' FenvoDex 的工作：富邦經路由下單、國票憑證登入、SMS 驗證碼、更新庫存、群益部位歸屬確認前的委託暫緩、關閉時儲存設定。
''' 驗證主機替身一律拒絕登入，所以由 CTLogin 在驗證成功後執行的 LoginSuccess / ReOpenBrokerAPI 開始。
''' </summary>
<Collection("FenvoDexUi")>
Public Class FenvoDexJobsTests

    ''' <summary>CTLogin 的券商與帳密（含憑證頁），再走 ReOpenBrokerAPI 開啟該券商視窗並登入。</summary>
    Private Shared Function OpenBroker(broker As String, id As String, Optional certPw As String = "cert-1234") As Form
        ' Runs LogInBroker on the UI thread through Run, because CTLogin and the broker windows
        ' are only touched there. Any exception raised there is rethrown here with its original
        ' stack.
        Return Run(Function() LogInBroker(broker, id, certPw))
    End Function

    ''' <summary>同 OpenBroker，在 UI 執行緒上呼叫。</summary>
    Private Shared Function LogInBroker(broker As String, id As String, certPw As String) As Form
        ' The password is always "pw-" followed by the ID, so every account in these tests follows
        ' one pattern. The certificate path points at the pfx under TestData in the output folder,
        ' whichever broker is chosen.
        Forms.CTLogin.TB_Login_ID.Text = id
        Forms.CTLogin.TB_Login_PW.Text = "pw-" & id
        Forms.CTLogin.TB_PingZhengPath.Text = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", "Z100000001.pfx")
        Forms.CTLogin.TB_PingZhengPW.Text = certPw
        ' The broker name in Btn_Login's text is how this helper tells ReOpenBrokerAPI which
        ' broker to open. The window is then found by its caption.
        Forms.CTLogin.Btn_Login.Text = broker
        Forms.CTLogin.ReOpenBrokerAPI()
        ' First throws when no open form has the caption broker & "API" (for example "國票API"). A
        ' broker window that never opened therefore fails the test through Run instead of
        ' returning Nothing.
        Return Application.OpenForms.Cast(Of Form).First(Function(f) f.Text = broker & "API")
    End Function

    ''' <summary>
    ''' Builds a one-row table with the six columns the order entry points read. Columns added by
    ''' name are String typed, so False and 0 are stored as the texts "False" and "0".
    ''' </summary>
    Private Shared Function OrderRow(symbol As String) As DataRow
        Dim dt As New DataTable()
        For Each c In {"代碼", "委託方式", "市價平倉Switch", "讓點Switch", "讓點", "當沖減半Switch"}
            dt.Columns.Add(c)
        Next
        ' Rows.Add returns the new DataRow, still attached to its throwaway table. The row is a
        ' limit order ("L") with every switch off and a zero offset.
        Return dt.Rows.Add(symbol, "L", False, False, 0, False)
    End Function

    <Fact>
    Public Sub Fubon_StrategyOrderGoesThroughTheRouterAndFills()
        Run(Function()
                Click(Forms.CTLogin.Btn_FubonNeo)
                Return True
            End Function)
        FubonBrokerTests.LogInFubon()
        ' Both conditions must hold: the main window's broker button shows 富邦, and the Fubon
        ' window already has an account code. On failure the message carries the last 20 log rows.
        Assert.True(WaitFor(Function() Forms.CTTrading.CircleBtn_Broker.Text = "富邦" AndAlso Forms.API_FubonNeo.GetAccountCode() <> "", 30), LastLog(20))
        ' 策略部位變動的下單入口（CTTrading.SetQtyChange 呼叫的路由）
        Run(Function()
                ' The call runs on the UI thread, but the fill arrives asynchronously. Success is
                ' therefore judged afterwards from the main log, not from this call.
                Forms.CTTrading.SetSendBorkerOrder(OrderRow("TXFG6"), 1S, 20000.0R, False)
                Return True
            End Function)
        ' The log line must name both the product and the fill marker, and it may take up to 20
        ' seconds to appear.
        Assert.True(WaitLog("【交易商品 : TXFG6】【委託成交】", 20), LastLog(30))
    End Sub

    <Fact>
    Public Sub Concord_Certificate_WrongPasswordRefused_RightOneLogsIn()
        ' The same ID is used both times, so the only difference between the two attempts is the
        ' certificate password.
        OpenBroker("國票", "Z200000001", "wrong")
        Assert.True(WaitLog("國票[登入] 登入失敗，憑證無法開啟", 5), LastLog(10))
        OpenBroker("國票", "Z200000001")
        Assert.True(WaitLog("國票[登入] 登入成功", 5), LastLog(10))
        Run(Function()
                ' Closes the broker API opened here. The UI thread and its default forms are
                ' shared by every test in the collection, so anything left open carries over.
                Forms.CTLogin.SetCloseAPI()
                Return True
            End Function)
    End Sub

    ''' <summary>
    ''' 換券商：登入頁選國票時顯示憑證設定鈕；再從券商選擇視窗（SelectBroker）點群益，憑證設定鈕隨之隱藏。
    ''' </summary>
    <Fact>
    Public Sub ChangeBroker_FromZALREREXThroughSelectBroker_HidesTheCertificateButton()
        Dim shown = Run(Function()
                            Forms.CTLogin.TB_PingZhengPath.Text = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", "Z100000001.pfx")
                            Forms.CTLogin.TB_PingZhengPW.Text = "cert-1234"
                            ' The login panel is hidden and the form shown before clicking. The
                            ' tab is then selected so the certificate button's parent chain is
                            ' visible. A WinForms control reports Visible as False whenever an
                            ' ancestor is hidden, which would make both readings False.
                            Forms.CTLogin.Pn_Login.Visible = False
                            Forms.CTLogin.Show()
                            Click(Forms.CTLogin.Btn_ZALREREX)
                            Forms.CTLogin.TabControlExt1.SelectTab("登入")
                            ' Captured before the broker changes, because the same button is read
                            ' again after the SelectBroker click.
                            Dim forZALREREX = Forms.CTLogin.Btn_CarSetup.Visible
                            ' The click goes to SelectBroker, a different default form. The effect
                            ' on CTLogin is read back through the shared Forms instance.
                            Click(Forms.SelectBroker.Btn_Captial)
                            Forms.CTLogin.TabControlExt1.SelectTab("登入")
                            ' Booleans concatenate as "True" or "False". The expected "群益 True
                            ' False" therefore means: login text 群益, button visible for ZALREREX,
                            ' button hidden after switching.
                            Return Forms.CTLogin.Btn_Login.Text & " " & forZALREREX & " " & Forms.CTLogin.Btn_CarSetup.Visible
                        End Function)
        Assert.Equal("群益 True False", shown)
    End Sub

    <Fact>
    Public Sub Yuanta_UpdateAccount_ShowsTheBrokerHolding()
        Dim window = OpenBroker("元大", "Y200000001")
        Assert.True(WaitLog("元大[登入] 登入成功", 5))
        Run(Function()
                ' window is typed only as Form, so SetSendOrder is called late-bound through
                ' CallByName on the broker window itself, not through the main window's router.
                CallByName(window, "SetSendOrder", CallType.Method, OrderRow("MXFG6"), 1S)
                Return True
            End Function)
        Assert.True(WaitLog("商品代碼:MXFG6 淨口數:1", 15), LastLog(20))
        ' Reads the private dt_Acc_List through reflection and returns 庫存 for the MXFG6 row.
        ' FirstOrDefault yields 0 when no such row exists. The lambda must run on the UI thread,
        ' which Run and WaitFor both provide.
        Dim holding = Function() CType(Field(Forms.CTTrading, "dt_Acc_List"), DataTable).Select("代碼='MXFG6'").Select(Function(r) CInt(r("庫存"))).FirstOrDefault()
        Assert.Equal(0, Run(Function()
                                ' 帳戶卡片（群組設定加入商品時由 Add_Acc_List 建立），再按更新庫存：先歸零，再由元大視窗重新讀取
                                Dim product As New DataTable()
                                For Each c In {"市場", "商品", "交易所", "合約月份", "代碼"}
                                    product.Columns.Add(c)
                                Next
                                ' The product row carries the five columns Add_Acc_List reads from
                                ' a group product. The False argument is passed as it is in the
                                ' program.
                                Forms.CTTrading.Add_Acc_List(product.Rows.Add("TF", "MXF", "TAIFEX", "202607", "MXFG6"), False)
                                Click(Forms.CTTrading.Btn_Update_Acc)
                                ' Read in the same UI turn as the click, so the value seen is the
                                ' one right after the reset, before the Yuanta window has
                                ' answered.
                                Return holding()
                            End Function))
        ' The holding then returns to the net quantity of 1 that the Yuanta log reported earlier.
        Assert.True(WaitFor(Function() holding() = 1, 15), LastLog(20))
        Run(Function()
                Forms.CTLogin.SetCloseAPI()
                Return True
            End Function)
    End Sub

    <Fact>
    Public Sub Capital_OrdersWaitUntilPositionsAreConfirmed()
        Dim sent = Run(Function()
                           ' An empty certificate password is passed. The Capital login here is
                           ' expected to proceed without one.
                           Dim window = LogInBroker("群益", "C200000001", "")
                           CallByName(window, "SetSendOrder", CallType.Method, OrderRow("TXFG6"), 1S)
                           ' The log is checked in the same UI callback as SetSendOrder. Work
                           ' queued for later turns of the message loop cannot yet have written a
                           ' send line, so False proves the order was held back.
                           Return LogRows().Any(Function(m) m.Contains("群益新單送單"))
                       End Function)
        Assert.False(sent)
        ' The order of the three waits matters: first the "not yet confirmed" notice, then the
        ' confirmation, and only then the actual send.
        Assert.True(WaitLog("群益 部位歸屬尚未確認", 1), LastLog(10))
        Assert.True(WaitLog("部位歸屬已確認", 10), LastLog(10))
        Assert.True(WaitLog("群益新單送單", 10), LastLog(10))
        Run(Function()
                Forms.CTLogin.SetCloseAPI()
                Return True
            End Function)
    End Sub

    ''' <summary>
    ''' 康和：驗證成功後的券商登入連續兩次（中間登出）都開到主視窗；登入逾時計時器若仍在跑，
    ''' 30 秒到時的 Tick 在此直接引發，登入成功後不得報逾時。
    ''' </summary>
    <Fact>
    Public Sub Concord_TwoLoginsInARow_ReachTheMainWindow_NoTimeoutAfter()
        For i = 1 To 2
            Run(Function()
                    ' On the second round the main window is visible from the first login, so
                    ' SetExit logs out before Concord is chosen again.
                    If Forms.CTTrading.Visible Then Forms.CTTrading.SetExit()
                    Click(Forms.CTLogin.Btn_Concord)
                    Return True
                End Function)
            LogInBehindHost("K100000001", "pw-K100000001")
            ' The round number is prefixed to the failure message, so a failure shows whether the
            ' first or second login stalled.
            Assert.True(WaitFor(Function() Forms.CTTrading.Visible, 30), i & ": " & LastLog(10))
            Assert.DoesNotContain("逾時", Run(Function()
                                                Dim timeout = Forms.CTLogin.Timer_LoginTimedOut
                                                ' OnTick is protected, so it is invoked through
                                                ' reflection to raise the timer's Tick at once
                                                ' instead of waiting for its interval. Nothing is
                                                ' raised when the timer has already stopped.
                                                If timeout.Enabled Then GetType(Timer).GetMethod("OnTick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(timeout, {EventArgs.Empty})
                                                ' DoesNotContain on a string checks for the
                                                ' substring 逾時 anywhere in the error label.
                                                Return Forms.CTLogin.Lab_CreateError.Text
                                            End Function))
        Next
    End Sub

    <Fact>
    Public Sub PhoneCode_ReachesTheSmsGateway()
        StandInServer.EnsureRunning()
        ' Ticks modulo 100000000, zero-padded to eight digits, gives a ten-character number
        ' starting with 09. For example, ticks ending in 12345678 give 0912345678. The value
        ' changes per run, so a record kept from an earlier run cannot match.
        Dim phone = "09" & (DateTime.Now.Ticks Mod 100000000).ToString("00000000")
        Run(Function()
                Forms.CTLogin.TB_Apply_Phone.Text = phone
                Click(Forms.CTLogin.Btn_SendCode_Phone)
                Return True
            End Function)
        Assert.True(WaitFor(Function()
                                Using client As New WebClient()
                                    ' Only the eight digits after the 09 prefix are searched for
                                    ' in the gateway's kept messages. Each poll opens a new
                                    ' WebClient and disposes it.
                                    Return client.DownloadString("http://127.0.0.1/_stub/kept?service=sms").Contains(phone.Substring(2))
                                End Using
                            End Function, 20))
    End Sub

    ''' <summary>
    ''' 關閉程式：另一個 AppDomain 從 FenvoDex.exe 的進入點啟動（資料夾為測試輸出的副本），登入畫面勾選自動登入後按關閉；
    ''' 程式結束而不重建主視窗，設定保存，下次啟動自動登入計時器啟動。
    ''' </summary>
    <Fact>
    Public Sub Closing_EndsCleanlyAndKeepsTheSettings()
        Dim folder As String = Nothing, domain As AppDomain = Nothing
        Dim program = StartProgramDomain(folder, domain)
        Try
            ' The first run ticks auto-login and closes. "ended" proves RunProgram got the
            ' callback's result back, which happens only after the program's entry point returned
            ' within 60 seconds.
            Assert.Equal("ended", program.StartAndClose(Path.Combine(folder, "FenvoDex.exe"), True))
            ' The second run reuses the same folder and domain and reports the auto-login timer
            ' state. True shows the choice from the first run survived the close.
            Assert.Equal("ended autologin=True", program.StartAndClose(Path.Combine(folder, "FenvoDex.exe"), False))
        Finally
            ' Unloading in Finally tears down the program's domain even when an assertion fails,
            ' so its threads and forms do not outlive the test.
            AppDomain.Unload(domain)
        End Try
    End Sub

    ''' <summary>
    ''' 初次啟動（新資料夾，帳密與信箱皆空）：登入畫面停在安裝頁並顯示安裝鈕；選群益後按下，
    ''' 更新伺服器替身上的群益 API 下載並安裝到 API\Capital。
    ''' </summary>
    <Fact>
    Public Sub FirstStart_InstallButtonInstallsTheChosenBrokersApi()
        StandInServer.EnsureRunning()
        Const release As String = "http://127.0.0.1/_stub/releases/CapitalAPI/stable/1.0.0/SKCOM.dll"
        Dim folder As String = Nothing, domain As AppDomain = Nothing
        Dim program = StartProgramDomain(folder, domain)
        ' 程式的 Application.StartupPath 是測試主機的資料夾
        Dim installed = Path.Combine(Application.StartupPath, "API", "Capital", "SKCOM.dll")
        ' The dll is deleted first, so the assertion after the install can only pass if the
        ' install wrote it again.
        File.Delete(installed)
        Using client As New WebClient()
            client.UploadData(release, "POST", Text.Encoding.UTF8.GetBytes("SKCOM"))
            Try
                ' Expects the install tab selected and the install button visible before the
                ' click, which is the state StartAndInstall captures.
                Assert.Equal("安裝 button=True", program.StartAndInstall(Path.Combine(folder, "FenvoDex.exe")))
                Assert.Equal("SKCOM", File.ReadAllText(installed))
            Finally
                AppDomain.Unload(domain)
                ' The release is removed only after the domain is unloaded, so the program cannot
                ' still be downloading it.
                client.UploadString(release, "DELETE", "")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 記住帳號後關閉：帳號檔的密碼不是 Base64，設定的登入與憑證密碼不是明文；再啟動時表單填回同樣的密碼，舊版的存法也照樣填回。
    ''' </summary>
    <Fact>
    Public Sub SavedAccount_PasswordsNotKeptReadable_FillTheFormAgain()
        Dim folder As String = Nothing, domain As AppDomain = Nothing
        Dim program = StartProgramDomain(folder, domain)
        Try
            Dim r = program.SaveAndFillPasswords(Path.Combine(folder, "FenvoDex.exe"))
            ' The password must not appear as Base64 of its UTF-16 bytes, the legacy account-file
            ' form written by SaveAndFillPasswords. It must not appear as plain text either.
            Assert.DoesNotContain(Convert.ToBase64String(Text.Encoding.Unicode.GetBytes("pw-Secret9")), r(0))
            Assert.DoesNotContain("pw-Secret9", r(0))
            Assert.DoesNotContain("cert-Pw77", r(0))
            ' The first two values come from settings; the third is what clicking Concord loads
            ' from the account file. All three must round-trip to the typed passwords.
            Assert.Equal("pw-Secret9 cert-Pw77 pw-Secret9", r(1))
            ' The legacy forms (Base64 account file and plain settings) must still fill the form
            ' with the same values.
            Assert.Equal("pwOld123 certOld1 pw-Old1", r(2))
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

    ''' <summary>測試輸出複製到新資料夾，在以它為基底的 AppDomain 中建立 ProgramRun；AppDomain 名稱不重複，程式設定從空白開始。</summary>
    Private Shared Function StartProgramDomain(ByRef folder As String, ByRef domain As AppDomain) As ProgramRun
        ' The "N" format gives 32 hex digits without hyphens, so each run gets its own empty
        ' folder and its own domain name.
        folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fdx-run-" & Guid.NewGuid().ToString("N"))).FullName
        ' GetFiles is not recursive, so only top-level files are copied. Subfolders such as
        ' TestData stay behind.
        For Each f In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            File.Copy(f, Path.Combine(folder, Path.GetFileName(f)))
        Next
        ' ApplicationBase is the copy, so FenvoDex.exe and its configuration resolve from that
        ' folder inside the new domain.
        domain = AppDomain.CreateDomain("FenvoDexRun-" & Path.GetFileName(folder), Nothing, New AppDomainSetup With {.ApplicationBase = folder})
        ' Loads the test assembly by path into the new domain. Because ProgramRun is a
        ' MarshalByRefObject, the caller gets a proxy, and every call runs inside that domain.
        Return CType(domain.CreateInstanceFromAndUnwrap(GetType(ProgramRun).Assembly.Location, GetType(ProgramRun).FullName), ProgramRun)
    End Function
End Class

''' <summary>在另一個 AppDomain 執行 FenvoDex.exe 的進入點，程式的 CTLogin 顯示後操作它，再按它的關閉鈕。</summary>
Public Class ProgramRun
    Inherits MarshalByRefObject

    Public Function StartAndClose(exe As String, checkAutoLogin As Boolean) As String
        Return RunProgram(exe, Function(login)
                                   ' Only ticks the box and returns. The close button is clicked
                                   ' afterwards by RunProgram, so the setting is in place when the
                                   ' program closes.
                                   If checkAutoLogin Then
                                       login.Btn_AutoLogin.Checked = True
                                       Return "ended"
                                   End If
                                   ' Without the tick, the run only reports whether the auto-login
                                   ' timer is running at the moment CTLogin became visible.
                                   Return "ended autologin=" & login.Timer_AutoLogin.Enabled
                               End Function)
    End Function

    ''' <summary>
    ''' 康和：填入登入與憑證密碼、勾選記住帳號後關閉，傳回帳號檔與設定裡存的內容；再啟動兩次（第二次前換成舊版存法：帳號檔 Base64、設定明文），
    ''' 各傳回表單從設定填回的登入、憑證密碼與按康和後從帳號檔填回的密碼。
    ''' </summary>
    Public Function SaveAndFillPasswords(exe As String) As String()
        ' The account file path is under Application.StartupPath, the test host folder noted in
        ' the test class, not the copied folder.
        Dim accounts = Path.Combine(Application.StartupPath, "DB", "UserAccountID")
        Dim settings = FenvoDex.My.MySettings.Default
        ' The settings passwords are read before Concord is clicked, because that click replaces
        ' TB_Login_PW with the password from the account file.
        Dim filled = Function(login As CTLogin)
                         Dim fromSettings = login.TB_Login_PW.Text & " " & login.TB_PingZhengPW.Text
                         FenvoDexUi.Click(login.Btn_Concord)
                         Return fromSettings & " " & login.TB_Login_PW.Text
                     End Function
        RunProgram(exe, Function(login)
                            ' Concord is chosen before typing, so the typed passwords belong to
                            ' Concord when the account is saved on close.
                            FenvoDexUi.Click(login.Btn_Concord)
                            login.TB_Login_PW.Text = "pw-Secret9"
                            login.TB_PingZhengPW.Text = "cert-Pw77"
                            login.Btn_SaveAcc.Checked = True
                            Return ""
                        End Function)
        ' Concatenates the raw account file with both settings values. The caller only checks that
        ' the secrets appear nowhere in this text.
        Dim saved = File.ReadAllText(accounts) & settings.Login_PW & " " & settings.PengZhengPW
        Dim again = RunProgram(exe, filled)
        ' Encoding.Unicode is UTF-16, matching the Base64 form the test class asserts is no longer
        ' written.
        File.WriteAllText(accounts, "<DocumentElement><AccountID><劵商>康和</劵商><帳號></帳號><密碼>" & Convert.ToBase64String(Text.Encoding.Unicode.GetBytes("pw-Old1")) & "</密碼></AccountID></DocumentElement>")
        settings.Login_PW = "pwOld123" : settings.PengZhengPW = "certOld1"
        Dim old = RunProgram(exe, filled)
        ' Removed so that later runs sharing this StartupPath begin without a saved account.
        File.Delete(accounts)
        Return {saved, again, old}
    End Function

    ''' <summary>登入畫面所在的分頁與安裝鈕是否顯示；再選群益、按安裝鈕。</summary>
    Public Function StartAndInstall(exe As String) As String
        Return RunProgram(exe, Function(login)
                                   ' Captured before the clicks, so it describes the first screen,
                                   ' not the state after choosing Capital.
                                   Dim shown = login.TabControlExt1.SelectedTab.Text & " button=" & login.CircleBtn_Login.Visible
                                   FenvoDexUi.Click(login.Btn_Capital)
                                   FenvoDexUi.Click(login.CircleBtn_Login)
                                   Return shown
                               End Function)
    End Function

    ''' <summary>
    ''' Runs the exe's entry point on a new STA thread, since WinForms needs one. A
    ''' Windows.Forms.Timer created on that thread starts ticking once the program's message loop
    ''' runs. It polls every 500 ms until a visible CTLogin exists, then stops itself so the
    ''' callback runs only once.
    ''' </summary>
    Private Function RunProgram(exe As String, onLogin As Func(Of CTLogin, String)) As String
        Dim result As String = Nothing
        Dim err As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Dim ui As New Windows.Forms.Timer With {.Interval = 500}
                                          AddHandler ui.Tick, Sub()
                                                                  Dim login = Application.OpenForms.OfType(Of CTLogin)().FirstOrDefault()
                                                                  If login Is Nothing OrElse Not login.Visible Then Return
                                                                  ui.Stop()
                                                                  ' MessageBoxCloser is started before the callback,
                                                                  ' so message boxes raised by the callback or by the
                                                                  ' close are dismissed instead of blocking.
                                                                  MessageBoxCloser.Start()
                                                                  result = onLogin(login)
                                                                  FenvoDexUi.Click(login.Btn_Close)
                                                              End Sub
                                          ui.Start()
                                          Try
                                              ' ExecuteAssembly blocks until the program's entry
                                              ' point returns. An exception from it is kept and
                                              ' returned as text instead of being lost on this
                                              ' thread.
                                              AppDomain.CurrentDomain.ExecuteAssembly(exe)
                                          Catch ex As Exception
                                              err = ex
                                          End Try
                                      End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        ' Returns after 60 seconds without stopping the thread. "still running" makes the
        ' assertion fail with a readable value.
        If Not t.Join(TimeSpan.FromSeconds(60)) Then Return "still running"
        ' After a successful Join, result and err hold what the program thread wrote. An
        ' exception's full text takes precedence over any result.
        Return If(err Is Nothing, result, err.ToString())
    End Function
End Class

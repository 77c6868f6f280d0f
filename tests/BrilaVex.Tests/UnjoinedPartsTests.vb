Imports System.IO
Imports System.Net.Http
Imports System.Threading
Imports System.Windows.Forms
Imports BrilaVex
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>
''' 主視窗中原本沒有接上的部分：手機綁定管理的移除、全域例外處理、診斷開關與異常回報、出廠的遙測權杖。
''' </summary>
<Collection("CTTrading")>
Public Class UnjoinedPartsTests

    ''' <summary>
    ''' Every stub route used below is appended to this local base address.
    ''' </summary>
    Private Const StubUrl As String = "http://127.0.0.1/_stub/"

    Private Shared Function GetJson(route As String) As JToken
        Using http As New HttpClient()
            ' Blocking on .Result is acceptable here because these helpers run off the UI thread.
            Return JToken.Parse(http.GetStringAsync(StubUrl & route).Result)
        End Using
    End Function

    ''' <summary>
    ''' The check runs before each 200 ms sleep, so it runs at least once even with zero seconds.
    ''' For 15 seconds it runs about 75 times. There is no final check after the deadline.
    ''' </summary>
    Private Shared Function Wait(check As Func(Of Boolean), seconds As Integer) As Boolean
        Dim deadline = DateTime.UtcNow.AddSeconds(seconds)
        Do
            If check() Then Return True
            Thread.Sleep(200)
        Loop Until DateTime.UtcNow > deadline
        Return False
    End Function

    Private Shared Function KeptContains(service As String, text As String) As Boolean
        ' Each kept entry is matched as text by substring. Callers pass random text, so entries
        ' from earlier runs do not match.
        Return GetJson("kept?service=" & service).Any(Function(k) k.ToString().Contains(text))
    End Function

    Private Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        ' The enumeration is depth-first, with each control followed by all of its descendants.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ' 手機以綁定碼完成綁定（手機端的動作由替身的 /_stub/sync/bind 代為完成）
    Private Shared Sub BindPhone(label As String)
        CTTradingUi.Run(Function(f)
                            ' Clearing the label first stops the wait below from picking up a code
                            ' from an earlier binding.
                            CTTradingUi.Forms.CTActionCenter.lblCode.Text = ""
                            CTTradingUi.Click(f.btnCreateBindingCode)
                            Return True
                        End Function)
        Dim code = ""
        Assert.True(Wait(Function()
                             code = CTTradingUi.Run(Function(f) CTTradingUi.Forms.CTActionCenter.lblCode.Text)
                             ' Wait leaves the last label text in code, and an eight-character
                             ' code counts as shown.
                             Return code.Length = 8
                         End Function, 30), "綁定碼沒有顯示")
        CTTradingUi.Run(Function(f)
                            CTTradingUi.Click(CTTradingUi.Forms.CTActionCenter.Btn_QRcode_Exit)
                            Return True
                        End Function)
        Using http As New HttpClient()
            ' Only the label is escaped for the query string; the code is sent as shown.
            Dim answer = JObject.Parse(http.PostAsync(StubUrl & "sync/bind?code=" & code & "&label=" & Uri.EscapeDataString(label), New StringContent("")).Result.Content.ReadAsStringAsync().Result)
            Assert.True(answer.Value(Of Boolean)("ok"), answer.ToString())
        End Using
    End Sub

    ' 1. 手機綁定管理：兩支手機移除一支，中繼與管理視窗都只剩另一支
    <Fact>
    Public Sub BindingManager_RemovingOneOfTwoPhones_LeavesTheOther()
        Assert.True(CTTradingUi.ConnectMobileSync(), "手機同步沒有連線")
        ' The tag suffix separates this run's phones from bindings that earlier runs left on the
        ' relay.
        Dim tag = New Random().Next(1000, 9999).ToString()
        BindPhone("手機A" & tag)
        BindPhone("手機B" & tag)

        Dim names = Function(m As Form) AllControls(m).Where(Function(c) c.Name = "MemberNameLabel").Select(Function(c) c.Text).ToList()
        Dim manager = Function() Application.OpenForms.OfType(Of FenvodexMobileBindingManagerForm)().FirstOrDefault()
        CTTradingUi.Run(Function(f)
                            CTTradingUi.Click(f.Guna2Panel16.Controls("Btn_MobileBindingManager"))
                            Return True
                        End Function)
        ' Waiting for phone B, bound last, makes it likely both phones are listed before the
        ' removal.
        Assert.True(Wait(Function() CTTradingUi.Run(Function(f) manager() IsNot Nothing AndAlso names(manager()).Contains("手機B" & tag)), 20), "管理視窗沒有列出手機")
        CTTradingUi.Run(Function(f)
                            Dim row = AllControls(manager()).First(Function(c) c.Name = "MemberRow" AndAlso c.Controls("MemberNameLabel").Text = "手機A" & tag)
                            CTTradingUi.Click(row.Controls("MemberRemoveButton"))
                            ' 確認卡片的「移除」
                            CTTradingUi.Click(AllControls(manager()).First(Function(c) c.Name = "" AndAlso TypeOf c Is Button AndAlso c.Text = "移除" AndAlso c.Visible))
                            Return True
                        End Function)

        ' Each top-level object property of sync/devices carries a bindings array. Bindings ending
        ' in the tag are mapped from label to status. ToDictionary throws if a label repeats.
        Dim bindings = Function() GetJson("sync/devices").OfType(Of JProperty)().Where(Function(p) TypeOf p.Value Is JObject).
                           SelectMany(Function(p) p.Value("bindings")).Where(Function(b) b.Value(Of String)("label").EndsWith(tag)).
                           ToDictionary(Function(b) b.Value(Of String)("label"), Function(b) b.Value(Of String)("status"))
        Assert.True(Wait(Function() bindings()("手機A" & tag) = "removed", 15), "中繼仍列出移除的手機")
        Assert.Equal("active", bindings()("手機B" & tag))
        Dim shown As List(Of String) = Nothing
        Assert.True(Wait(Function()
                             ' Shown keeps the last read, so the failure message can list what the
                             ' window displayed.
                             shown = CTTradingUi.Run(Function(f) names(manager()).Where(Function(n) n.EndsWith(tag)).ToList())
                             Return shown.Count = 1
                         End Function, 15), "管理視窗：" & String.Join(",", If(shown, New List(Of String))))
        CTTradingUi.Run(Function(f)
                            manager().Close()
                            Return True
                        End Function)
        Assert.Equal({"手機B" & tag}, shown)
    End Sub

    ' 2. 按鈕處理常式拋出的例外寫入錯誤紀錄，程式繼續執行（Mono 沒有 explorer，隱私權政策連結的 Shell 會拋出）
    <Fact>
    Public Sub ClickHandlerException_IsWrittenToErrorLog_AndProgramKeepsRunning()
        ' The relative path resolves against the current directory, with one file per day.
        Dim errFile = Path.Combine("ErrLog", Date.Now.ToString("yyyy-MM-dd") & "ErrLog.txt")
        ' Splitting on the handler name and subtracting one counts its occurrences. For example,
        ' two occurrences give three parts, which gives 2. A missing file counts as 0.
        Dim count = Function() If(File.Exists(errFile), File.ReadAllText(errFile).Split({"Btn_Privacy_Click"}, StringSplitOptions.None).Length - 1, 0)
        Dim before = count()
        CTTradingUi.Run(Function(f)
                            ' 程式啟動（My/MyApplication 的 OnStartup）
                            GetType(BrilaVex.My.MyApplication).GetMethod("OnStartup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                Invoke(BrilaVex.My.MyProject.Application, {New ApplicationServices.StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New String() {}))})
                            ' 點擊的處理常式拋出例外時，訊息迴圈把它交給 Application.OnThreadException
                            Try
                                CTTradingUi.Click(f.Btn_Privacy)
                            Catch ex As Reflection.TargetInvocationException
                                ' The catch expects the click's exception wrapped in
                                ' TargetInvocationException. The inner exception goes to
                                ' OnThreadException, as the message loop would pass an unhandled
                                ' click exception.
                                Application.OnThreadException(ex.InnerException)
                            End Try
                            Return True
                        End Function)
        Try
            ' Exactly one new entry must appear, and the form must still be open and not disposed.
            Assert.True(Wait(Function() count() = before + 1, 10), "錯誤紀錄沒有寫入")
            Assert.True(CTTradingUi.Run(Function(f) Not f.IsDisposed AndAlso Application.OpenForms.Cast(Of Form)().Contains(f)))
        Finally
            ' 測試主機結束時中止 UI 執行緒，不再寫入錯誤紀錄
            CTTradingUi.Run(Function(f)
                                RemoveHandler Application.ThreadException, AddressOf f.Application_ThreadeException
                                RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf f.CurrentDomain_UnhandledException
                                ' OnStartup 取得的單一執行個體鎖放掉，StartupGuardTests 的第二次取鎖才不會被本程序已持有的鎖放行
                                For Each name In {"HeldMutex", "HeldLockFile"}
                                    ' Both fields are private Shared on the guard. A Mutex is
                                    ' released before disposal, anything else disposable is only
                                    ' disposed, and each field is then cleared.
                                    Dim field = GetType(FenvodexSingleInstanceGuard).GetField(name, Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
                                    TryCast(field.GetValue(Nothing), Threading.Mutex)?.ReleaseMutex()
                                    TryCast(field.GetValue(Nothing), IDisposable)?.Dispose()
                                    field.SetValue(Nothing, Nothing)
                                Next
                                Return True
                            End Function)
        End Try
    End Sub

    ' 3. 診斷開關關閉時不送異常回報，開啟時送出
    <Fact>
    Public Sub DiagnosisSwitch_GatesErrorReports()
        Assert.True(Wait(Function() CTTradingUi.Run(Function(f) CTTradingUi.Forms.CTLogin.GetWebSocketStatus()), 20), "驗證主機沒有連線")
        ' Eight random hex characters make each report text unique to this run.
        Dim offText = "診斷關閉 " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim onText = "診斷開啟 " & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The switch is clicked only when its state differs, since a click toggles it.
        Dim setSwitch = Sub(f As CTTrading, value As Boolean)
                            If f.Switch_Diagnosis.Checked <> value Then CTTradingUi.Click(f.Switch_Diagnosis)
                        End Sub
        ' 假日勿擾（CTShortCut）關閉：開著時每天 05:00–06:00 與週末 Log_Add 不送回報，結果會隨測試的時刻而變
        Dim notDisturb = BrilaVex.My.MySettings.Default.ShortCut_NotDisturb_Holiday
        BrilaVex.My.MySettings.Default.ShortCut_NotDisturb_Holiday = False
        CTTradingUi.Run(Function(f)
                            ' 主機回應登入成功後的 ACK，回報通道就緒
                            Dim login = CTTradingUi.Forms.CTLogin
                            ' The flag is reset to False before the acknowledgement is invoked, so
                            ' the acknowledgement runs from a not-yet-acknowledged state.
                            GetType(CTLogin).GetField("HostLoginAcknowledged", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(login, False)
                            GetType(CTLogin).GetMethod("AcknowledgeHostLoginSuccess", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(login, Nothing)
                            setSwitch(f, False)
                            ' The sequence is one report with the switch off, one with it on, then
                            ' off again, so the program is left with diagnosis off.
                            f.Log_Add("異常", offText, False, True)
                            setSwitch(f, True)
                            f.Log_Add("異常", onText, False, True)
                            setSwitch(f, False)
                            Return True
                        End Function)
        ' The setting is restored once both reports have been logged, before the slow waits.
        BrilaVex.My.MySettings.Default.ShortCut_NotDisturb_Holiday = notDisturb
        Assert.True(Wait(Function() KeptContains("verify", onText), 30), "開啟時沒有送出異常回報")
        ' This is checked only after the on-text has arrived, which gives the earlier off-text the
        ' same time to show up.
        Assert.False(KeptContains("verify", offText))
    End Sub

    ' 4. 出廠的遙測權杖：broker_active 事件由遙測替身收下
    <Fact>
    Public Sub ShippedTelemetryToken_BrokerActiveIsKept()
        Dim broker = "出廠權杖" & New Random().Next(1000, 9999)
        CTTradingUi.Run(Function(f)
                            ' The token is reset to the default recorded in the settings metadata,
                            ' and the telemetry client is given that same value.
                            BrilaVex.My.MySettings.Default.ApTelemetryToken = CStr(BrilaVex.My.MySettings.Default.Properties("ApTelemetryToken").DefaultValue)
                            CtApTelemetryClient.TelemetryToken = BrilaVex.My.MySettings.Default.ApTelemetryToken
                            f.BrokerActiveBackground(broker)
                            Return True
                        End Function)
        ' The random broker name lets KeptContains find only this run's event.
        Assert.True(Wait(Function() KeptContains("telemetry", broker), 15), "遙測替身沒有收下事件")
    End Sub
End Class

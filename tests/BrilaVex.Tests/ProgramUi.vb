Imports System.IO
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Windows.Forms
Imports BrilaVex
Imports Xunit

''' <summary>
''' 全部視窗測試共用的一條 STA 執行緒（Mono 的 WinForms 只容得下一條 UI 執行緒）。
''' 預設表單（My.Forms）屬於建立它的執行緒，所以 CTTrading、CTLogin 等都在這條執行緒上建立與操作。
''' 第一次使用時先清掉上次執行在 Application.StartupPath 下留下的 DB\、Log\、ErrLog\、SignalFile\。
''' 主視窗（登入後）：登入主機替身一律拒絕，所以 Run 直接呼叫 CTLogin 驗證成功後的流程 LoginSuccess_EXE。
''' </summary>
Friend NotInheritable Class CTTradingUi
    ''' <summary>
    ''' Runs every UI test on one thread created by UiThread.Start, which is started lazily through
    ''' Started on the first OnUi call. OnUi posts an action to that thread with BeginInvoke on
    ''' Host, waits with a timeout and rethrows any exception the action raised. Run adds
    ''' EnsureLoggedIn, so each action receives a CTTrading default form that has already gone
    ''' through the login-success flow. Several fields hold shared state: StartError collects
    ''' exceptions reported while starting or logging in, LoggedIn remembers which CTTrading
    ''' instance was logged in, and Stuck blocks all later calls once an action has not finished
    ''' after a timeout. The other helpers read private fields, raise OnClick, add groups and poll
    ''' conditions on top of Run.
    ''' </summary>
    Private Shared Host As Control
    ''' <summary>
    ''' Filled by the error callback given to UiThread.Start, which keeps only the first exception.
    ''' EnsureLoggedIn clears it before logging in and checks it again afterwards.
    ''' </summary>
    Friend Shared StartError As Exception
    ''' <summary>
    ''' A Lazy built from a function caches the exception when Start throws, so every later
    ''' Started.Value rethrows the same start failure instead of trying again.
    ''' </summary>
    Private Shared ReadOnly Started As New Lazy(Of Boolean)(AddressOf Start)
    ' 已登入的主視窗；CTLoginTests 換掉預設表單後，下一次 Run 重新登入
    Private Shared LoggedIn As CTTrading
    ' 逾時仍未完成的工作：UI 執行緒卡住時，之後的測試立即失敗而不再各等一次
    Private Shared Stuck As IAsyncResult

    Private Shared Function Start() As Boolean
        Host = UiThread.Start(Sub()
                                ' 從乾淨的狀態開始：程式寫在 Application.StartupPath 下的資料夾在各次執行間共用
                                For Each name In {"DB", "Log", "ErrLog", "SignalFile"}
                                    Dim folder = Path.Combine(Application.StartupPath, name)
                                    ' Recursive delete, so files left by an earlier run are
                                    ' removed together with the folder.
                                    If Directory.Exists(folder) Then Directory.Delete(folder, True)
                                Next
                                ' 台新替身在程式資料夾保存的未平倉部位也從無開始（各帳號無部位）
                                File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TaishinSdk.positions"))
                                ' 程式連線的主機（驗證主機等）由伺服器替身回應，和實際執行時一樣先在線上
                                StandInServer.EnsureRunning()
                                FenvodexHostInstallationIdentityStore.Initialize()   ' 程式啟動守門（My/MyApplication）同樣先建立安裝識別
                              End Sub, Sub(ex) If StartError Is Nothing Then StartError = ex)
        ' The start callback may already have recorded an error. Throwing here makes the Lazy
        ' cache the failure, and every OnUi call reports it.
        If StartError IsNot Nothing Then Throw New InvalidOperationException("UI 執行緒啟動失敗", StartError)
        Return True
    End Function

    ''' <summary>測試中自動關閉的訊息框（標題|內文），依出現順序（MessageBoxCloser）。</summary>
    Friend Shared ReadOnly Messages As List(Of String) = MessageBoxCloser.Messages

    ''' <summary>主視窗：顯示 CTTrading（Load 顯示 CTLogin），再走驗證成功後的流程。在 UI 執行緒上呼叫。</summary>
    Private Shared Sub EnsureLoggedIn()
        ' The early return applies only when the logged-in form is still the current default
        ' instance. Once a test ends the program and My.Forms hands out a new CTTrading, the login
        ' runs again.
        If LoggedIn IsNot Nothing AndAlso LoggedIn Is Forms.CTTrading Then Return
        ' Cleared so the check at the end reports only errors raised during this login.
        StartError = Nothing
        ' 程式重新啟動（上一個測試結束了主視窗）：繫結舊主視窗資料表的異常訊號清單也重新建立
        If LoggedIn IsNot Nothing Then Forms.CTTradingViewErrorSignal = Nothing
        ' 淨值報表檔在主視窗建立前就位（Load 時讀取 DB\UserAccReport）
        Dim db = Directory.CreateDirectory(Path.Combine(Application.StartupPath, "DB")).FullName
        ' Overwrite is on because the DB folder can already hold this file from an earlier login
        ' in the same run.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", "UserAccReport"), Path.Combine(db, "UserAccReport"), True)
        BrilaVex.My.MySettings.Default.Apply_Mail = "test@example.com"
        ' Must run before Show, because showing CTTrading loads CTLogin, and the recorded prompt
        ' version has to be in place by then.
        SkipUpdatePrompt()
        Forms.CTTrading.Show()
        ' Load/Shown 排入的 Hide 先執行完（程式中登入前主視窗隱藏），再登入
        For i = 1 To 20 : Application.DoEvents() : Thread.Sleep(10) : Next
        ' 主機驗證成功時帶回的授權欄位（名稱、電話、信箱、類型、期限）
        GetType(CTLogin).GetField("LoginInfo", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Forms.CTLogin,
            New String() {"驗證成功", "測試", "0900000000", "test@example.com", "", "月租", Date.Today.AddDays(30).ToString("yyyy/MM/dd")})
        ' 券商登入（API_YuanFu）回報的帳號
        Forms.CTTrading.Cmb_Broker_Acc.Items.Add("F0001")
        Forms.CTTrading.Cmb_Broker_Acc.SelectedIndex = 0
        ' Called directly: the login server always refuses, so the post-authentication flow is
        ' entered with the account and LoginInfo set above.
        Forms.CTLogin.LoginSuccess_EXE()
        ' 登入後啟動的計時器（Timer_CheckBrokerSymbCode 等）先跑完，和使用者登入後才開始操作一樣
        For i = 1 To 30 : Application.DoEvents() : Thread.Sleep(10) : Next
        If StartError IsNot Nothing Then Throw New InvalidOperationException("CTTrading 啟動失敗", StartError)
        ' Recorded only after success, so a failed login is attempted again by the next Run.
        LoggedIn = Forms.CTTrading
    End Sub

    ''' <summary>
    ''' 驗證主機替身公告的候選版本（stubs/Servers/data/stub.ini 的 latestVersion）視為已提示過：
    ''' 沿用 CTLogin 自己「每個版本只提示一次」的紀錄，登入畫面不彈出 10 秒的更新對話框。在 UI 執行緒上呼叫。
    ''' </summary>
    Friend Shared Sub SkipUpdatePrompt()
        Dim folder = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Walks up from the base directory until stub.ini is found or the root is passed, when
        ' Parent returns Nothing.
        Do Until folder Is Nothing OrElse File.Exists(Path.Combine(folder.FullName, "stubs", "Servers", "data", "stub.ini"))
            folder = folder.Parent
        Loop
        If folder Is Nothing Then Return
        ' Multiline anchor and an optional leading "v". "latestVersion = 1.2" and
        ' "latestVersion=v1.2" both capture "1.2", and "v" is added back when the value is stored.
        Dim found = Text.RegularExpressions.Regex.Match(File.ReadAllText(Path.Combine(folder.FullName, "stubs", "Servers", "data", "stub.ini")), "(?m)^latestVersion\s*=\s*v?(\S+)")
        If found.Success Then GetType(CTLogin).GetField("LastAdvisoryVersionPrompt", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Forms.CTLogin, "v" & found.Groups(1).Value)
    End Sub

    ''' <summary>UI 執行緒上的預設表單（只在 UI 執行緒上讀取）。</summary>
    Friend Shared ReadOnly Property Forms As BrilaVex.My.MyProject.MyForms
        Get
            Return BrilaVex.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' 在 UI 執行緒執行 action，例外原樣拋回。逾時（例如留下了強制回應對話框）時關閉對話框，測試失敗而不卡住整個執行。
    ''' </summary>
    Friend Shared Sub OnUi(action As Action, Optional seconds As Integer = 60)
        ' Forces the one-time Start; a cached start failure is rethrown here before anything is
        ' posted.
        Dim ok = Started.Value
        ' Once a timed-out action has not finished, the UI thread is busy with it, so later calls
        ' fail at once instead of each waiting out its own timeout.
        If Stuck IsNot Nothing AndAlso Not Stuck.IsCompleted Then Throw New InvalidOperationException("UI 執行緒仍卡在先前逾時的工作")
        Dim err As Exception = Nothing
        ' BeginInvoke rather than Invoke lets the test thread stop waiting after the timeout.
        Dim done = Host.BeginInvoke(CType(Sub()
                                              Try
                                                  action()
                                              Catch ex As Exception
                                                  ' The exception is caught on the UI thread and
                                                  ' stored, so it reaches the calling test instead of
                                                  ' the UI thread's error callback.
                                                  err = ex
                                              End Try
                                          End Sub, MethodInvoker))
        If Not done.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(seconds)) Then
            ' This delegate queues behind the stuck action. It only runs if that action is pumping
            ' messages, for example inside a modal dialog's loop, and it closes the dialog so the
            ' action can return.
            Host.BeginInvoke(CType(Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                           f.Close()
                                       Next
                                   End Sub, MethodInvoker))
            ' Still not finished ten seconds after the dialogs were closed, so the wait is kept in
            ' Stuck and all later calls are refused.
            If Not done.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(10)) Then Stuck = done
            Throw New TimeoutException("UI 執行緒 " & seconds & " 秒內沒有完成（強制回應對話框？）")
        End If
        ' Capture and Throw rethrow the original exception with its UI-thread stack trace, not a
        ' wrapped one.
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>在 UI 執行緒對已登入的主視窗執行，之後讓訊息迴圈跑 waitMs（計時器、BeginInvoke）。</summary>
    Friend Shared Function Run(Of T)(action As Func(Of CTTrading, T), Optional waitMs As Integer = 0) As T
        ' Assigned inside the posted action; stays at T's default if the action throws, although
        ' OnUi rethrows in that case.
        Dim result As T = Nothing
        OnUi(Sub()
                 EnsureLoggedIn()
                 result = action(Forms.CTTrading)
             End Sub)
        ' The sleep happens on the test thread while the UI thread keeps running, so timers and
        ' queued BeginInvoke calls fire during the wait.
        If waitMs > 0 Then Thread.Sleep(waitMs)
        Return result
    End Function

    ''' <summary>主視窗的私有欄位（資料表、旗標）。</summary>
    Friend Shared Function Field(f As CTTrading, name As String) As Object
        ' Reads non-public instance fields only; an unknown name makes GetField return Nothing and
        ' the call throws.
        Return GetType(CTTrading).GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)
    End Function

    ''' <summary>使用者在 CTLogin 填入台新帳密，經 SetOpenAPI 開啟 API_YuanFu 並登入（替身中第一次使用的密碼即為該帳號密碼）。</summary>
    Friend Shared Sub OpenTaishin(id As String, Optional pw As String = "pw1")
        Run(Function(f)
                With Forms.CTLogin
                    .CheckBox_SkipAPI.Checked = False
                    .Btn_Login.Text = "台新"
                    .TB_Login_ID.Text = id
                    .TB_Login_PW.Text = pw
                    .SetOpenAPI()
                End With
                Return True
            End Function)
    End Sub

    ''' <summary>在 UI 執行緒上反覆檢查，直到成立或逾時。</summary>
    Friend Shared Function WaitFor(done As Func(Of CTTrading, Boolean), Optional seconds As Integer = 15) As Boolean
        ' The loop checks at least once even with a zero timeout. Each check is a full Run, so it
        ' also passes through EnsureLoggedIn.
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do
            If Run(done) Then Return True
            Thread.Sleep(100)
        Loop While DateTime.Now < deadline
        Return False
    End Function

    ''' <summary>新群組：訊號「群組名稱策略(TXF)」讀入、選取，以群組名稱建立（與 Btn_CreatGroup 相同的流程）。</summary>
    Friend Shared Sub AddGroup(f As CTTrading, groupName As String)
        Dim strategy = groupName & "策略(TXF)"
        ' The signal is one comma-separated record of nine values; the strategy name built from
        ' the group name is used again to select it.
        f.SetAddSignal(False, ("TXF," & strategy & ",2024/01/02 09:00:00,17000,1,0,0,3,0").Split(","c))
        f.SetDateTableAction("選取", strategy)
        f.Btn_CreatGroup.Checked = True
        f.TB_CreateSingleGroupName.Text = groupName
        f.Add_GroupData()
    End Sub

    ''' <summary>手機同步：程式的 StartMobileWebSync（尚未啟動時），等到設定頁顯示已連線。</summary>
    Friend Shared Function ConnectMobileSync() As Boolean
        Run(Function(f)
                ' StartMobileWebSync is called only while _sync is still Nothing, so a second call
                ' reuses the running sync.
                If Field(f, "_sync") Is Nothing Then f.StartMobileWebSync()
                Return True
            End Function)
        ' The connection is polled on the UI thread for up to 20 seconds through WaitFor.
        Return WaitFor(Function(f) f.Setup_DeviceStatus.Text = "已連線", 20)
    End Function

    Friend Shared Sub Click(button As Control)
        ' OnClick is protected, so it is reached by reflection. It raises the Click handlers
        ' directly, without the enabled and visible checks PerformClick makes for a button.
        button.GetType().GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(button, {EventArgs.Empty})
    End Sub
End Class

''' <summary>用到 UI 執行緒或伺服器替身的測試類別，依序執行。</summary>
<CollectionDefinition("CTTrading", DisableParallelization:=True)>
Public Class CTTradingCollection
End Class

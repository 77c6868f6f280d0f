Imports System.IO
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Windows.Forms
Imports FenvoDex
Imports Xunit

''' <summary>
''' 全部視窗測試共用的一條 STA 執行緒（Mono 的 WinForms 只容得下一條 UI 執行緒）。
''' 預設表單（My.Forms）每條執行緒各有一份，券商視窗讀的 CTLogin 也是 UI 執行緒上的那份，
''' 所以 CTTrading、CTLogin 與券商視窗都只在這條執行緒上經 Forms 取得與操作。
''' 第一次使用時先清掉上次執行在 Application.StartupPath 下留下的 DB\、Log\、ErrLog\、SignalFile\。
''' </summary>
Friend NotInheritable Class FenvoDexUi
    ''' <summary>
    ''' Created by UiThread.Start on the UI thread. Every BeginInvoke goes through it.
    ''' </summary>
    Private Shared Host As Control
    Friend Shared StartError As Exception
    ''' <summary>
    ''' Lazy runs Start once. With its default thread-safe mode, an exception from Start is cached
    ''' and rethrown on every later Value, so each test fails the same way.
    ''' </summary>
    Private Shared ReadOnly Started As New Lazy(Of Boolean)(AddressOf Start)
    Private Shared MainShown As Boolean

    Private Shared Function Start() As Boolean
        Host = UiThread.Start(Sub()
                                For Each name In {"DB", "Log", "ErrLog", "SignalFile"}
                                    Dim folder = Path.Combine(Application.StartupPath, name)
                                    If Directory.Exists(folder) Then Directory.Delete(folder, True)
                                Next
                                ' 券商替身在程式資料夾保存的未平倉部位也從無開始（各帳號無部位）
                                For Each kept In {"TaishinSdk", "FubonNeo", "BrokerSdks"}
                                    File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, kept & ".positions"))
                                Next
                                FenvodexHostInstallationIdentityStore.Initialize()   ' 程式啟動守門（My/MyApplication）同樣先建立安裝識別
                              End Sub, Sub(ex) If StartError Is Nothing Then StartError = ex)
        If StartError IsNot Nothing Then Throw New InvalidOperationException("UI 執行緒啟動失敗", StartError)
        Return True
    End Function

    ''' <summary>測試中自動關閉的訊息框（標題|內文），依出現順序（MessageBoxCloser）。</summary>
    Friend Shared ReadOnly Messages As List(Of String) = MessageBoxCloser.Messages

    ''' <summary>與程式啟動相同：主視窗 CTTrading 載入時顯示 CTLogin，之後主視窗隱藏。在 UI 執行緒上呼叫。</summary>
    Private Shared Sub EnsureMainShown()
        If MainShown Then Return
        ' The DB folder is created first, because the previous cleanup removed it, and
        ' UserAccReport from TestData is copied into it.
        Dim db = Directory.CreateDirectory(Path.Combine(Application.StartupPath, "DB")).FullName
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", "UserAccReport"), Path.Combine(db, "UserAccReport"), True)
        FenvoDex.My.MySettings.Default.Apply_Mail = "test@example.com"
        Forms.CTTrading.Show()
        ' Twenty rounds of DoEvents with 10 ms sleeps, about 200 ms in total, let the Load
        ' handlers and the CTLogin they open finish.
        For i = 1 To 20 : Application.DoEvents() : Thread.Sleep(10) : Next
        ' 登入畫面的對話框在測試中不彈出：沿用 CTLogin.SetMessageDialog 自己的「已開啟」旗標
        SetField(Forms.CTLogin, "isDialogOpen", True)
        MainShown = True
    End Sub

    ''' <summary>UI 執行緒上的預設表單（只在 UI 執行緒上讀取）。</summary>
    Friend Shared ReadOnly Property Forms As FenvoDex.My.MyProject.MyForms
        Get
            Return FenvoDex.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>在 UI 執行緒執行 action，例外原樣拋回。逾時（例如留下了強制回應對話框）時關閉對話框，測試失敗而不卡住整個執行。</summary>
    Friend Shared Sub OnUi(action As Action, Optional seconds As Integer = 60)
        Dim ok = Started.Value
        Dim err As Exception = Nothing
        ' BeginInvoke is used instead of Invoke, so the wait below can time out instead of
        ' blocking forever.
        Dim done = Host.BeginInvoke(CType(Sub()
                                              Try
                                                  ' Every call first makes sure the main window has
                                                  ' been shown once. After the first call this returns
                                                  ' at once.
                                                  EnsureMainShown()
                                                  action()
                                              Catch ex As Exception
                                                  err = ex
                                              End Try
                                          End Sub, MethodInvoker))
        If Not done.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(seconds)) Then
            Host.BeginInvoke(CType(Sub()
                                       ' ToList copies the modal forms before closing them,
                                       ' because closing changes Application.OpenForms while it is
                                       ' being read.
                                       For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                           f.Close()
                                       Next
                                   End Sub, MethodInvoker))
            done.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(10))
            Throw New TimeoutException("UI 執行緒 " & seconds & " 秒內沒有完成（強制回應對話框？）")
        End If
        ' ExceptionDispatchInfo rethrows the UI-thread exception with its original stack trace.
        If err IsNot Nothing Then ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    Friend Shared Function Run(Of T)(action As Func(Of T)) As T
        Dim result As T = Nothing
        OnUi(Sub() result = action())
        Return result
    End Function

    ''' <summary>每 200 ms 在 UI 執行緒上檢查一次，直到成立或逾時。</summary>
    Friend Shared Function WaitFor(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim deadline = DateTime.UtcNow.AddSeconds(seconds)
        Do
            ' The condition is checked at least once even when seconds is 0. Each check is a full
            ' UI-thread round-trip, so 5 seconds gives about 25 checks.
            If Run(condition) Then Return True
            Thread.Sleep(200)
        Loop While DateTime.UtcNow < deadline
        Return False
    End Function

    ''' <summary>主視窗日誌（訊息欄）；在 UI 執行緒上呼叫。</summary>
    Friend Shared Function LogRows() As List(Of String)
        ' dt_Log is private to CTTrading and read through reflection. Callers must already be on
        ' the UI thread.
        Dim dt = CType(Field(Forms.CTTrading, "dt_Log"), DataTable)
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) r("訊息").ToString()).ToList()
    End Function

    Friend Shared Function WaitLog(text As String, seconds As Integer) As Boolean
        Return WaitFor(Function() LogRows().Any(Function(m) m.Contains(text)), seconds)
    End Function

    Friend Shared Function LastLog(Optional count As Integer = 8) As String
        ' For example, with 30 rows and count 8, the first 22 are skipped. With fewer rows than
        ' count, Math.Max keeps the skip at 0.
        Return Run(Function() String.Join(" / ", LogRows().Skip(Math.Max(0, LogRows().Count - count))))
    End Function

    Friend Shared Function Field(target As Object, name As String) As Object
        ' GetField with Instance and NonPublic finds only fields declared on the runtime type
        ' itself, not private fields of its base classes.
        Return target.GetType().GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(target)
    End Function

    Friend Shared Sub SetField(target As Object, name As String, value As Object)
        target.GetType().GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    ''' <summary>驗證主機回「驗證成功」後 CTLogin 做的事（其替身一律拒絕）：登入面板隱藏時 LoginSuccess 以登入頁的帳密開啟券商視窗並登入。</summary>
    Friend Shared Sub LogInBehindHost(id As String, pw As String)
        Run(Function()
                Forms.CTLogin.TB_Login_ID.Text = id
                Forms.CTLogin.TB_Login_PW.Text = pw
                ' SkipAPI is unchecked so that LoginSuccess opens the broker window. The login
                ' panel is hidden because LoginSuccess takes the broker-opening path only then.
                Forms.CTLogin.CheckBox_SkipAPI.Checked = False
                Forms.CTLogin.Pn_Login.Visible = False
                Forms.CTLogin.LoginSuccess(New String() {"驗證成功", "測試", "0900000000", "t@example.com", "x", "一般", "2099/12/31"})
                Return True
            End Function)
    End Sub

    Friend Shared Sub Click(button As Control)
        ' Calls the protected OnClick directly through reflection instead of PerformClick, so the
        ' click handler runs even while the control's form is hidden.
        button.GetType().GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(button, {EventArgs.Empty})
    End Sub
End Class

''' <summary>用到 UI 執行緒的測試類別，依序執行。</summary>
<CollectionDefinition("FenvoDexUi", DisableParallelization:=True)>
Public Class FenvoDexUiCollection
End Class

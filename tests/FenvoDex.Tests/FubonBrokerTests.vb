Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports FenvoDex
Imports Xunit

''' <summary>
''' 富邦（憑證）：CTLogin 切換券商到富邦，驗證主機替身一律拒絕登入，所以直接呼叫 CTLogin 在驗證成功後
''' 執行的 LoginSuccess；之後 API_FubonNeo 以登入頁的帳密與 C:\CAFubon\{ID}\{ID}.pfx 登入富邦替身。
''' </summary>
<Collection("FenvoDexUi")>
Public Class FubonBrokerTests
    Private Const UserId As String = "F123456789"

    Private Shared ReadOnly Ready As New ManualResetEventSlim()
    Private Shared Host As Control

    ''' <summary>UI 執行緒（STA，訊息迴圈）只建立一次；不放在 Shared Sub New 裡，以免新執行緒等型別初始化。</summary>
    Private Shared Sub EnsureHost()
        If Host IsNot Nothing Then Return
        Dim created As Control = Nothing
        Dim t As New Thread(Sub()
                                created = New Control()
                                created.CreateControl()
                                Dim h = created.Handle
                                Ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        Ready.Wait()
        Host = created
    End Sub

    Private Shared Function Run(Of T)(action As Func(Of T)) As T
        Dim result As T = Nothing
        Dim err As Exception = Nothing
        Host.Invoke(CType(Sub()
                              Try
                                  result = action()
                              Catch ex As Exception
                                  err = ex
                              End Try
                          End Sub, MethodInvoker))
        If err IsNot Nothing Then Throw New InvalidOperationException(err.Message, err)
        Return result
    End Function

    Private Shared Function WaitFor(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim until = DateTime.UtcNow.AddSeconds(seconds)
        While DateTime.UtcNow < until
            If Run(condition) Then Return True
            Thread.Sleep(200)
        End While
        Return False
    End Function

    Private Shared Function LastLog(f As CTTrading) As String
        Dim log = CType(f.GetType().GetField("dt_Log", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f), DataTable)
        Return Run(Function() String.Join(" / ", log.Rows.Cast(Of DataRow)().Skip(Math.Max(0, log.Rows.Count - 8)).Select(Function(r) String.Join(" ", r.ItemArray))))
    End Function

    Private Shared Function GetField(target As Object, name As String) As Object
        Return target.GetType().GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(target)
    End Function

    Private Shared Sub SetField(target As Object, name As String, value As Object)
        target.GetType().GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    <Fact>
    Public Sub SwitchToFubonLogInListOrderAndEquity()
        ' 憑證：程式找 C:\CAFubon\{ID}\{ID}.pfx，這裡是 /CAFubon/{ID}/{ID}.pfx
        Dim certDir = Directory.CreateDirectory(Path.Combine(Path.GetPathRoot(Path.GetTempPath()), "CAFubon", UserId)).FullName
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", UserId & ".pfx"), Path.Combine(certDir, UserId & ".pfx"), True)

        EnsureHost()
        ' 與 OnStartup 相同：守門檢查通過後建立安裝識別
        FenvodexHostInstallationIdentityStore.Initialize()
        Dim forms = FenvoDex.My.MyProject.Forms
        Run(Function()
                ' 與程式啟動相同：主視窗 CTTrading 載入時顯示登入視窗，登入視窗顯示後把主視窗藏起來
                Dim db = Directory.CreateDirectory(Path.Combine(Application.StartupPath, "DB")).FullName
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", "UserAccReport"), Path.Combine(db, "UserAccReport"), True)
                SetField(forms.CTTrading, "isDialogOpen", True)
                forms.CTTrading.Show()
                Dim login = forms.CTLogin
                SetField(login, "isDialogOpen", True)
                If Not login.Visible Then login.Show()
                forms.CTTrading.Hide()
                login.Pn_Login.Visible = False
                login.Btn_FubonNeo.GetType().GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(login.Btn_FubonNeo, {EventArgs.Empty})
                Return True
            End Function)
        Assert.Equal("富邦", Run(Function() forms.CTLogin.Btn_Login.Text))

        ' 驗證成功後 CTLogin 做的事
        Run(Function()
                forms.CTLogin.TB_Login_ID.Text = UserId
                forms.CTLogin.TB_Login_PW.Text = "pw-1234"
                forms.CTLogin.CheckBox_SkipAPI.Checked = False
                forms.CTLogin.LoginSuccess(New String() {"驗證成功", "測試", "0900000000", "t@example.com", "x", "一般", "2099/12/31"})
                Return True
            End Function)

        Assert.True(WaitFor(Function() forms.CTTrading.Cmb_Broker_Acc.Items.Count > 0 AndAlso forms.CTTrading.GetBrokerConnectStatus(), 30), "富邦帳號沒有列出：" & Run(Function() $"api={Application.OpenForms.OfType(Of API_FubonNeo).Any} err={forms.CTLogin.Lab_CreateError.Text} pn={forms.CTLogin.Pn_Login.Visible} msg={forms.CTLogin.Lab_ProgressBar.Text} trading={forms.CTTrading.Visible} sdk={GetField(forms.API_FubonNeo, "Sdk") IsNot Nothing} acc={GetField(forms.API_FubonNeo, "accounts") IsNot Nothing} run={GetField(forms.API_FubonNeo, "isLoginRunning")} closing={GetField(forms.API_FubonNeo, "isClosing")} id={GetField(forms.API_FubonNeo, "loginUserId")} tb={forms.CTLogin.TB_Login_ID.Text} broker={forms.CTLogin.Btn_Login.Text} skip={forms.CTLogin.CheckBox_SkipAPI.Checked}") & LastLog(forms.CTTrading))
        Dim account = Run(Function() forms.CTTrading.Cmb_Broker_Acc.Text)
        Assert.Equal(account, Run(Function() forms.API_FubonNeo.GetAccountCode()))

        ' 市價買一口，成交後帳務查詢的權益顯示在主畫面
        Run(Function()
                Dim order As New DataTable()
                For Each c In {"代碼", "委託方式", "市價平倉Switch", "讓點Switch", "讓點", "當沖減半Switch"}
                    order.Columns.Add(c)
                Next
                Dim row = order.Rows.Add("TXFF6", "M", False, False, 0, False)
                forms.API_FubonNeo.SetSendOrder(row, 1S, 0R, False)
                Return True
            End Function)
        Thread.Sleep(1500)
        Assert.True(Run(Function() forms.API_FubonNeo.GetFreshAccountOrderAsync()).Wait(10000))
        Assert.True(WaitFor(Function() forms.API_FubonNeo.GetAccountMoneyAsync().IsCompleted AndAlso forms.CTTrading.Lab_Acc_Money_NTD.Text <> "", 15), "權益沒有顯示")
    End Sub
End Class

<CollectionDefinition("FenvoDexUi", DisableParallelization:=True)>
Public Class FenvoDexUiCollection
End Class

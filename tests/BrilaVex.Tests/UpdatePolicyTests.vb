Imports System.Net.Http
Imports System.Windows.Forms
Imports BrilaVex
Imports Newtonsoft.Json.Linq
Imports Xunit

''' <summary>
''' 驗證主機的更新政策：必要更新的提示（立即更新或倒數結束）啟動更新程式；替身只對較舊的版本公告。
''' </summary>
<Collection("CTTrading")>
Public Class UpdatePolicyTests

    Private Shared Function FindControl(parent As Control, text As String) As Control
        ' The search is depth-first and returns the first control whose Text matches, or Nothing
        ' if none does.
        For Each c As Control In parent.Controls
            If c.Text = text Then Return c
            Dim found = FindControl(c, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 主機送來必要更新政策：提示的「立即更新」與倒數結束都進入更新程式的啟動（先寫入更新嘗試紀錄）。
    ''' 測試主機不是 BrilaVex.exe，所以啟動在組參數時停下並標記為失敗，程式不結束；取消則仍是拒絕。
    ''' </summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub RequiredPolicy_UpdateNowOrCountdown_StartsUpdater(clickUpdateNow As Boolean)
        ' The whole test runs on the UI thread, so the Forms Timer can tick while ReceiveHostFrame
        ' and PumpUntil pump messages.
        CTTradingUi.OnUi(Sub()
                             Try
                                 Dim login = CTLoginTests.StartProgram(skipUpdatePrompt:=False)
                                 ' Messages are cleared after startup, so only messages caused by
                                 ' this policy are counted.
                                 CTTradingUi.Messages.Clear()
                                 Dim prompted As String = Nothing
                                 Using watcher As New Timer With {.Interval = 200}
                                     AddHandler watcher.Tick, Sub()
                                                                  Dim prompt = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Modal AndAlso x.Text.StartsWith("需要更新"))
                                                                  If prompt Is Nothing Then Return
                                                                  ' Stopping first makes sure the prompt is handled
                                                                  ' once, even if more ticks arrive.
                                                                  watcher.Stop()
                                                                  prompted = prompt.Text
                                                                  ' With False the prompt is left open, so its
                                                                  ' countdown has to start the updater.
                                                                  If clickUpdateNow Then CTTradingUi.Click(FindControl(prompt, "立即更新"))
                                                              End Sub
                                     watcher.Start()
                                     ' The frame is a command, a pipe, then JSON: latest 4.1.90,
                                     ' minimum 4.1.85, required. The watcher is disposed when this
                                     ' block ends, so the prompt must appear and be handled within
                                     ' this call.
                                     CTLoginTests.ReceiveHostFrame(login,
                                         "CTPro更新政策|{""productId"":""fenvodex"",""latestVersion"":""4.1.90"",""minimumVersion"":""4.1.85"",""enforcement"":""required"",""notes"":""測試"",""updateSource"":""zalrerel""}")
                                 End Using
                                 ' This waits up to 5 s for the launch-failure message.
                                 CTLoginTests.PumpUntil(Function() CTTradingUi.Messages.Count > 0, 5)

                                 Assert.Equal("需要更新 v4.1.90", prompted)
                                 Assert.Contains(CTTradingUi.Messages, Function(m) m.StartsWith("更新程式無法啟動|無法準備正式更新程式"))
                                 ' Evaluating from v4.1.80 must report an incomplete earlier
                                 ' attempt. That shows the attempt record was written before the
                                 ' launch stopped.
                                 Assert.Equal(FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete,
                                              ElvaLiaAttemptStore.EvaluateRequiredUpdate("v4.1.80", "v4.1.90", "4.1.85").State)
                             Finally
                                 ' 已達目標版本時程式自己清除更新嘗試紀錄
                                 ElvaLiaAttemptStore.EvaluateRequiredUpdate("v4.1.90", "v4.1.90", "4.1.85")
                                 CTLoginTests.EndProgram()
                             End Try
                         End Sub)
    End Sub

    ''' <summary>
    ''' 程式以自己的版本（v4.1.80）查詢，驗證主機替身公告的 latestVersion（stub.ini）不比它新：不回更新政策，登入畫面不提示。
    ''' </summary>
    <Fact>
    Public Sub NothingNewer_HostSendsNoPolicy_NoPrompt()
        Dim prompted As String = Nothing
        CTTradingUi.OnUi(Sub()
                             Try
                                 Using watcher As New Timer With {.Interval = 100}
                                     AddHandler watcher.Tick, Sub()
                                                                  ' Both optional and required prompt titles are
                                                                  ' caught. Closing the prompt keeps a modal window
                                                                  ' from blocking the pump.
                                                                  Dim prompt = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Modal AndAlso (x.Text.StartsWith("發現新版本") OrElse x.Text.StartsWith("需要更新")))
                                                                  If prompt Is Nothing Then Return
                                                                  prompted = prompt.Text
                                                                  prompt.Close()
                                                              End Sub
                                     watcher.Start()
                                     Dim login = CTLoginTests.StartProgram(skipUpdatePrompt:=False)
                                     ' The condition never holds, so this pumps the full 5 s and
                                     ' gives the host time to answer.
                                     CTLoginTests.PumpUntil(Function() False, 5)
                                     Assert.NotEqual("已釋出最新版本", login.Btn_Version.Text)
                                 End Using
                             Finally
                                 CTLoginTests.EndProgram()
                             End Try
                         End Sub)
        Assert.Null(prompted)
        Using http As New HttpClient()
            ' After the program ends, the verify stub's kept log must contain the version query
            ' sent as v4.1.80.
            Dim kept = JArray.Parse(http.GetStringAsync("http://127.0.0.1/_stub/kept?service=verify").Result)
            Assert.Contains(kept.OfType(Of JObject)(), Function(k) k.Value(Of String)("command") = "當前版本_下單機LitePro" AndAlso k.Value(Of String)("version") = "v4.1.80")
        End Using
    End Sub
End Class

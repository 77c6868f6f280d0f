Imports System.Reflection
Imports System.Windows.Forms
Imports FenvoDex
Imports WebSocket4Net
Imports Xunit

''' <summary>
''' 驗證主機的必要更新政策（004 的登入畫面）：提示的「立即更新」進入更新程式的啟動（先寫入更新嘗試紀錄）。
''' 測試主機不是 FenvoDex.exe，所以啟動在組參數時停下並標記為失敗，程式不結束。
''' </summary>
<Collection("FenvoDexUi")>
Public Class UpdatePolicyTests

    ''' <summary>
    ''' Searches nested controls depth-first and returns the first one whose Text matches exactly.
    ''' Returns Nothing when none does.
    ''' </summary>
    Private Shared Function FindControl(parent As Control, text As String) As Control
        For Each c As Control In parent.Controls
            If c.Text = text Then Return c
            Dim found = FindControl(c, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub RequiredPolicy_UpdateNow_StartsUpdater()
        ' All steps run through FenvoDexUi.OnUi, because the form, the timer and the modal prompt
        ' must share that thread's message loop.
        FenvoDexUi.OnUi(Sub()
                            ' Clearing first lets the wait loop and the later Contains check see
                            ' only messages produced here.
                            FenvoDexUi.Messages.Clear()
                            Dim prompted As String = Nothing
                            Try
                                ' A WinForms Timer ticks on the UI message loop, so it keeps
                                ' firing while a modal prompt runs its own loop. It checks for the
                                ' prompt every 200 ms.
                                Using login As New CTLogin(), watcher As New Timer With {.Interval = 200}
                                    AddHandler watcher.Tick, Sub()
                                                                 Dim prompt = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Modal AndAlso x.Text.StartsWith("需要更新"))
                                                                 If prompt Is Nothing Then Return
                                                                 ' The timer stops before the click so the modal loop
                                                                 ' cannot tick the handler again and click twice.
                                                                 watcher.Stop()
                                                                 prompted = prompt.Text
                                                                 FenvoDexUi.Click(FindControl(prompt, "立即更新"))
                                                             End Sub
                                    login.Show()   ' Load 建立登入畫面的計時器
                                    watcher.Start()
                                    ' The private handler is invoked by reflection with a null
                                    ' sender and a synthetic policy: latest 4.1.90, minimum
                                    ' 4.1.85, enforcement required.
                                    GetType(CTLogin).GetMethod("Websocket_MessageReceived", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(login, New Object() {Nothing, New MessageReceivedEventArgs(
                                        "CTPro更新政策|{""productId"":""fenvodex"",""latestVersion"":""4.1.90"",""minimumVersion"":""4.1.85"",""enforcement"":""required"",""notes"":""測試"",""updateSource"":""zalrerel""}")})
                                    ' Messages are pumped for at most 5 s, until the failed
                                    ' updater start adds a message.
                                    Dim deadline = DateTime.Now.AddSeconds(5)
                                    While FenvoDexUi.Messages.Count = 0 AndAlso DateTime.Now < deadline
                                        Application.DoEvents()
                                        Threading.Thread.Sleep(10)
                                    End While
                                End Using

                                Assert.Equal("需要更新 v4.1.90", prompted)
                                ' Only the message prefix is matched; anything after it is not
                                ' checked.
                                Assert.Contains(FenvoDexUi.Messages, Function(m) m.StartsWith("更新程式無法啟動|無法準備正式更新程式"))
                                ' Going from v4.1.80 toward v4.1.90 now reports the previous
                                ' attempt as incomplete. This shows the attempt record was written
                                ' before the start failed.
                                Assert.Equal(FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete,
                                             ElvaLiaAttemptStore.EvaluateRequiredUpdate("v4.1.80", "v4.1.90", "4.1.85").State)
                            Finally
                                ' 已達目標版本時程式自己清除更新嘗試紀錄
                                ElvaLiaAttemptStore.EvaluateRequiredUpdate("v4.1.90", "v4.1.90", "4.1.85")
                            End Try
                        End Sub)
    End Sub
End Class

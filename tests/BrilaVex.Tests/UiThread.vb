Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' 視窗測試共用的一條 STA 執行緒（Mono 的 WinForms 只容得下一條 UI 執行緒）的啟動。BrilaVex 與 FenvoDex 的測試共用這個檔案。
''' 在這條執行緒上建立視窗主控項、執行 prepare、啟動 MessageBoxCloser，然後跑訊息迴圈。
''' </summary>
Friend NotInheritable Class UiThread
    ''' <summary>
    ''' 傳回 UI 執行緒上的主控項。視窗程序內與 prepare 的例外交給 onError；
    ''' 視窗系統沒有起來時也交給 onError 並立即返回，最多等 120 秒，測試失敗而不是一直等下去。
    ''' </summary>
    Friend Shared Function Start(prepare As Action, onError As Action(Of Exception)) As Control
        ' Ready is set on either path: after onError when window creation fails, or after prepare
        ' and MessageBoxCloser have run.
        Dim ready As New ManualResetEventSlim()
        Dim host As Control = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    ' 視窗程序內的例外記下來（Mono 沒有處理常式時會 Application.Exit）
                                    AddHandler Application.ThreadException, Sub(s, e) onError(e.Exception)
                                    host = New Control()
                                    host.CreateControl()
                                    ' Reading Handle forces the native window to be created on
                                    ' this thread, so the host can later marshal calls onto it.
                                    ' The value itself is not used.
                                    Dim h = host.Handle
                                Catch ex As Exception
                                    onError(New InvalidOperationException("視窗系統沒有起來", ex))
                                    ready.Set()
                                    Return
                                End Try
                                Try
                                    prepare()
                                Catch ex As Exception
                                    ' An exception from prepare is reported, but the message loop
                                    ' still starts.
                                    onError(ex)
                                End Try
                                MessageBoxCloser.Start()
                                ready.Set()
                                ' Run with no form pumps until Application.Exit. IsBackground
                                ' keeps this loop from holding the process open.
                                Application.Run()
                            End Sub)
        ' STA is required for WinForms and clipboard use on this thread.
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        If Not ready.Wait(TimeSpan.FromSeconds(120)) Then Throw New TimeoutException("視窗系統沒有起來：UI 執行緒 120 秒內沒有就緒")
        ' Host is Nothing when window creation failed. The cause has already gone to onError.
        Return host
    End Function
End Class

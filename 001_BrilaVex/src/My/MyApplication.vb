' Gates application startup in a fixed order: an update-lock inspection, then a single-instance
' lock keyed by executable path and command line, then installation identity initialization.
' Global exception handlers are attached and base startup runs only after all three pass.
' Returning False at any gate cancels the launch.
Namespace My
    Partial Friend Class MyApplication

        Protected Overrides Function OnStartup(eventArgs As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean
            ' 二次啟動只能來自不同資料夾；同資料夾副本必須靠單一執行個體鎖。
            Try
                ' An Active lock means the updater holds it, so the app records a diagnostic,
                ' shows the updating notice and cancels startup.
                If ElvaLiaStartupLockGuard.Inspect(System.Windows.Forms.Application.StartupPath) = ElvaLiaStartupLockState.Active Then
                    ElvaLiaStartupLockGuard.RecordActiveLockDiagnostic()
                    Trace.TraceWarning("FenvoDex 啟動已停止：ElvaLia.lock 正由更新器占用。")
                    FenvodexStartupNoticeForm.ShowUpdating(3)
                    Return False
                End If
            Catch ex As Exception
                ' 鎖檢查是保護層，不應因診斷或路徑存取問題阻止正常啟動。
                ElvaLiaStartupLockGuard.RecordInspectionDiagnostic("OnStartup", ex)
                Trace.TraceWarning("FenvoDex 更新鎖檢查失敗，已記錄診斷並照常啟動：" & ex.GetType().FullName)
            End Try
            Try
                ' A failed check here cancels startup, unlike the update-lock catch above, and
                ' shows the same notice as a real second instance.
                If Not FenvodexSingleInstanceGuard.TryAcquire(System.Windows.Forms.Application.ExecutablePath, eventArgs.CommandLine) Then
                    FenvodexStartupNoticeForm.ShowAlreadyRunning(IO.Path.GetFileName(System.Windows.Forms.Application.ExecutablePath), 30)
                    Return False
                End If
            Catch lockEx As Exception
                Trace.TraceWarning("BrilaVex 單一執行個體鎖檢查失敗，為避免同資料夾重複啟動而停止：" & lockEx.GetType().FullName)
                FenvodexStartupNoticeForm.ShowAlreadyRunning(IO.Path.GetFileName(System.Windows.Forms.Application.ExecutablePath), 30)
                Return False
            End Try
            Try
                FenvodexHostInstallationIdentityStore.Initialize()
            Catch initEx As Exception
                Trace.TraceError("FenvoDex Host InstallationId 初始化失敗：" & initEx.GetType().FullName & " / " & initEx.Message)
                ' Without an installation identity the app does not start.
                Return False
            End Try
            ' 主視窗的全域例外處理：未處理的例外寫入 ErrLog，程式繼續執行
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Forms.CTTrading.Application_ThreadeException
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Forms.CTTrading.CurrentDomain_UnhandledException
            Return MyBase.OnStartup(eventArgs)
        End Function
    End Class
End Namespace

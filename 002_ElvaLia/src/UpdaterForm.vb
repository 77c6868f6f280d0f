' Runs one update session in a window. On Shown it either reports a startup failure or runs the
' installer on a background thread, with progress marshalled back to the UI thread for display.
' Success starts a one-second countdown that shows the remaining seconds and then carries out the
' completion decision. Every failure goes through CompleteFailure, which logs it and switches to
' the failure screen. Closing is refused until FlowFinished is set, and SuppressCloseAction stops
' a close started by ExecuteDecisionAndClose from running the decision a second time in
' OnFormClosing.
Imports System.Windows.Forms

Public NotInheritable Class UpdaterForm

    Private Const DownloadWebsite As String = "https://www.vendor-downloads.example/download/fenvodex"

    Private ReadOnly UpdateOptions As CommandLineOptions
    Private ReadOnly StartupReasonCode As String
    Private ReadOnly StartupError As Exception

    ''' <summary>
    ''' This is the Windows Forms timer, so Tick runs on the UI thread and may touch the form and
    ''' its state directly.
    ''' </summary>
    Private ReadOnly CountdownTimer As New Timer
    Private CurrentDecision As UpdateLaunchDecision
    Private CurrentResult As UpdateExecutionResult
    Private CurrentReasonCode As String = String.Empty
    Private CountdownSeconds As Integer
    Private FlowFinished As Boolean
    ''' <summary>
    ''' Set just before a deliberate Close so OnFormClosing closes without acting. It stays false
    ''' for a close started by the user, which lets OnFormClosing run the current decision.
    ''' </summary>
    Private SuppressCloseAction As Boolean

    Public Sub New(options As CommandLineOptions)
        Me.New(options, String.Empty, Nothing)
    End Sub

    Public Sub New(options As CommandLineOptions, startupFailureReason As String, startupFailure As Exception)
        If options Is Nothing Then
            Throw New ArgumentNullException(NameOf(options))
        End If

        UpdateOptions = options
        ' A Nothing reason becomes empty. HandleShown treats any non-empty reason as a startup
        ' failure and skips the install.
        StartupReasonCode = If(startupFailureReason, String.Empty)
        StartupError = startupFailure
        Text = "FenvoDex 安全更新"

        CountdownTimer.Interval = 1000
        AddHandler Shown, AddressOf HandleShown
        AddHandler ActionInvoked, AddressOf HandleAction
        AddHandler CountdownTimer.Tick, AddressOf HandleCountdownTick
    End Sub

    Private Sub CompleteFailure(reasonCode As String, failure As Exception)
        ' Stopping the countdown first keeps a pending tick from executing a decision that the
        ' failure has replaced.
        CountdownTimer.Stop()

        CurrentReasonCode = UpdateFailureMessages.Normalize(reasonCode)

        Dim mainExists As Boolean =
            Not String.IsNullOrWhiteSpace(UpdateOptions.MainExecutablePath) AndAlso
            System.IO.File.Exists(UpdateOptions.MainExecutablePath)

        CurrentDecision = UpdateLaunchDecision.ForFailure(CurrentReasonCode, mainExists)
        ' Marking the flow finished lets the user close the window from the failure screen.
        FlowFinished = True
        UpdateErrorLogger.Write(UpdateOptions.InstallRoot, CurrentReasonCode, failure)
        SetModel(UpdaterScreenModels.BuildFailure(UpdateOptions, CurrentReasonCode, CurrentDecision))
    End Sub

    Private Sub RefreshCompletionModel()
        If CurrentResult Is Nothing Then
            Return
        End If

        If CurrentResult.Updated Then
            SetModel(UpdaterScreenModels.BuildSuccess(UpdateOptions, CurrentResult.Version, CountdownSeconds))
        Else
            SetModel(UpdaterScreenModels.BuildNoUpdate(UpdateOptions, CurrentResult.Version, CountdownSeconds))
        End If
    End Sub

    Private Sub HandleCountdownTick(sender As Object, e As EventArgs)
        ' For a delay of 3, the first two ticks redraw with 2 and then 1. The third tick reaches
        ' 0, stops the timer and runs the decision.
        CountdownSeconds -= 1
        If CountdownSeconds > 0 Then
            RefreshCompletionModel()
            Return
        End If

        CountdownTimer.Stop()
        ExecuteDecisionAndClose(CurrentDecision, False)
    End Sub

    Private Sub HandleAction(actionId As String)
        ' Unknown action ids are ignored. A clipboard failure is only written to debug output and
        ' leaves the screen unchanged.
        Select Case actionId
            Case "copy"
                Try
                    Clipboard.SetText(CurrentReasonCode)
                Catch ex As Exception
                    Debug.WriteLine("複製更新原因碼失敗：" & ex.Message)
                End Try
            Case "open"
                ExecuteDecisionAndClose(NewDecision(UpdateExitAction.LaunchMainApplication), False)
            Case "website"
                ExecuteDecisionAndClose(NewDecision(UpdateExitAction.OpenDownloadWebsite), False)
            Case "dismiss"
                ExecuteDecisionAndClose(NewDecision(UpdateExitAction.None), False)
        End Select
    End Sub

    Private Shared Function NewDecision(action As UpdateExitAction) As UpdateLaunchDecision
        If action = UpdateExitAction.LaunchMainApplication Then
            Return UpdateLaunchDecision.ForCompletedFlow()
        ElseIf action = UpdateExitAction.OpenDownloadWebsite Then
            Return UpdateLaunchDecision.ForFailure("INSTALL_OR_ROLLBACK_FAILED", False)
        Else
            Return UpdateLaunchDecision.ForFailure("PARENT_EXIT_TIMEOUT", False)
        End If
    End Function

    ''' <summary>
    ''' When fromWindowClose is true, a website decision closes the window without opening the site.
    ''' Only the decision's Action is read here.
    ''' </summary>
    Private Sub ExecuteDecisionAndClose(decision As UpdateLaunchDecision, fromWindowClose As Boolean)
        Try
            If decision IsNot Nothing Then
                If decision.Action = UpdateExitAction.LaunchMainApplication Then
                    ' A False result means CompleteFailure has already shown the failure screen,
                    ' so the window must stay open.
                    If Not TryLaunchMainApplication() Then
                        Return
                    End If
                ElseIf decision.Action = UpdateExitAction.OpenDownloadWebsite AndAlso
                       Not fromWindowClose Then
                    Dim websiteResult = OpenDownloadWebsite()
                    If Not websiteResult.ShouldClose Then
                        CompleteFailure(websiteResult.FailureReasonCode, websiteResult.Failure)
                        Return
                    End If
                End If
            End If

            ' The flag must be set before Close, because Close raises OnFormClosing synchronously.
            SuppressCloseAction = True
            Close()
        Catch ex As Exception
            ' Resetting the flag means a later user close goes through OnFormClosing's decision
            ' handling again. The reason code reports which action failed.
            SuppressCloseAction = False
            CompleteFailure(If(decision IsNot Nothing AndAlso decision.Action = UpdateExitAction.OpenDownloadWebsite,
                "WEBSITE_OPEN_FAILED",
                "FENVODEX_RESTART_FAILED"),
                ex)
        End Try
    End Sub

    Private Function TryLaunchMainApplication() As Boolean
        ' The main program is not started while the original parent process is still running. The
        ' caller is told through CompleteFailure and a False return instead of an exception.
        If UpdateParentProcessGuard.IsOriginalParentStillRunning(UpdateOptions.ParentProcessId) Then
            CompleteFailure("PARENT_STILL_RUNNING", Nothing)
            Return False
        End If

        Dim mainExe As String = UpdateOptions.MainExecutablePath
        If String.IsNullOrWhiteSpace(mainExe) OrElse Not System.IO.File.Exists(mainExe) Then
            ' Thrown exceptions reach the callers, which report them as FENVODEX_RESTART_FAILED.
            Throw New System.IO.FileNotFoundException("找不到可重新開啟的 FenvoDex 主程式。", mainExe)
        End If

        ' UseShellExecute starts the executable through the shell with the install root as its
        ' working directory. Process.Start can return Nothing when no new process is created,
        ' which is treated as a failure below.
        Dim mainProcess = Process.Start(New ProcessStartInfo With {
            .FileName = mainExe,
            .WorkingDirectory = UpdateOptions.InstallRoot,
            .UseShellExecute = True
        })
        If mainProcess Is Nothing Then
            Throw New InvalidOperationException("Windows 未能建立 FenvoDex 程序。")
        End If

        Return True
    End Function

    Private Shared Function OpenDownloadWebsite() As UpdateWebsiteLaunchResult
        Return UpdateWebsiteLauncher.TryOpen(DownloadWebsite, Function(startInfo) Process.Start(startInfo))
    End Function

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' While installation is running, every close request is cancelled, whether it comes from
        ' the user or the system.
        If Not FlowFinished Then
            e.Cancel = True
            Return
        End If

        If SuppressCloseAction Then
            MyBase.OnFormClosing(e)
            Return
        End If

        CountdownTimer.Stop()

        Try
            ' A user close carries out only a launch decision. Any other decision simply lets the
            ' window close.
            If CurrentDecision IsNot Nothing AndAlso
               CurrentDecision.Action = UpdateExitAction.LaunchMainApplication Then
                If Not TryLaunchMainApplication() Then
                    e.Cancel = True
                    Return
                End If
            End If

            SuppressCloseAction = True
            MyBase.OnFormClosing(e)
        Catch ex As Exception
            e.Cancel = True
            CompleteFailure("FENVODEX_RESTART_FAILED", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Async Sub lets the installer run without blocking the message loop. Exceptions are caught
    ''' here because an Async Sub has no caller to receive them.
    ''' </summary>
    Private Async Sub HandleShown(sender As Object, e As EventArgs)
        Dim installer As UpdateInstaller = Nothing
        Dim progressReporter As IProgress(Of UpdateProgress) = Nothing

        If StartupReasonCode.Length > 0 Then
            CompleteFailure(StartupReasonCode, StartupError)
            Return
        End If

        installer = New UpdateInstaller()
        ' Progress(Of T) captures the UI synchronization context when it is created here, so
        ' ShowProgress runs on the UI thread even though Report is called from the worker.
        progressReporter = New Progress(Of UpdateProgress)(AddressOf ShowProgress)

        Try
            CurrentResult = Await Task.Run(Function() installer.Execute(UpdateOptions,
                    Sub(value) progressReporter.Report(value)))
            CurrentDecision = UpdateLaunchDecision.ForCompletedFlow()
            ' CountdownSeconds is set before RefreshCompletionModel so the first screen already
            ' shows the full delay. FlowFinished is set before the timer starts so a close during
            ' the countdown is allowed.
            CountdownSeconds = CurrentDecision.AutomaticDelaySeconds
            FlowFinished = True
            RefreshCompletionModel()
            CountdownTimer.Start()
        Catch ex As Exception
            ' The installer is assigned before the Try block, so it is never Nothing here. Its
            ' FailureReasonCode supplies the reason, and the exception is passed on for logging.
            CompleteFailure(installer.FailureReasonCode, ex)
        End Try
    End Sub

    Private Sub ShowProgress(value As UpdateProgress)
        SetModel(UpdaterScreenModels.BuildProgress(UpdateOptions, value))
    End Sub

End Class

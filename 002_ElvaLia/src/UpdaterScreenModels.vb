' Builds the updater window's view-model for four states: progress, success, no update and
' failure. Each builder starts from CreateBase, which sets the accent colours, update kind,
' channel and folder from the options. It then adds chips, title, description, a five-entry step
' list and buttons. BuildFailure groups reasons the same way as UpdateLaunchDecision.ForFailure
' and takes its primary button from that decision, so the screen matches the exit action.
Option Strict On
Option Explicit On
Option Infer Off

''' <summary>
'''   Converts parsed command-line state and download progress into the fully
'''   computed view-model for the updater screen.
''' </summary>
Public NotInheritable Class UpdaterScreenModels
    ''' <summary>
    ''' Within this class, only the progress screen uses this note.
    ''' </summary>
    Private Const SafetyNote As String =
        "過程中請勿關機。若更新失敗，會自動回復原本的版本。"

    Private Sub New()
    End Sub

    Public Shared Function BuildProgress(
            options As CommandLineOptions,
            value As UpdateProgress) As UpdaterViewModel
        ' Clamped to 0–98 so the bar never reads 100 before BuildSuccess. A Nothing progress
        ' counts as 0; an input of 100 shows 98, and -3 shows 0.
        Dim percentage As Integer = Math.Max(0, Math.Min(98, If(
            value Is Nothing, 0, value.Percentage)))

        Dim model As UpdaterViewModel = CreateBase(
            options, Palette.Gold, Palette.GoldLight)
        ' Passing Nothing as the target makes the chip fall back to ExpectedVersion.
        model.Chips.Add(MakeChip(
            BuildVersionChip(options, Nothing),
            Palette.ChipGoldBack, Palette.GoldLight))
        model.ShowProgress = True
        model.Progress = percentage
        model.Note = SafetyNote
        ' The only button is disabled and carries the action id "busy".
        model.Buttons.Add(MakeButton("更新中…", ButtonKind.Disabled, "busy"))

        ' Bands: below 5 is checking, 5–69 is download and verify, 70–74 is waiting for FenvoDex to
        ' close, and 75–98 is installing. Every StepsOf call passes five statuses in the same
        ' fixed order.
        If percentage < 5 Then
            model.Title = "正在檢查更新…"
            ' The policy match is ordinal and case-sensitive. Only exactly "manual" gets the
            ' stable-version wording; any other value gets the host-specified wording.
            model.Description =
                If(String.Equals(options.Policy, "manual", StringComparison.Ordinal),
                   "正在向 PriroLio 官方更新服務確認官網 stable 版本。",
                   "正在向 PriroLio 官方更新服務確認 Host 指定的版本。")
            model.Steps = StepsOf(
                StepStatus.Current, StepStatus.Pending, StepStatus.Pending,
                StepStatus.Pending, StepStatus.Pending)
        ElseIf percentage < 70 Then
            model.Title = "正在下載並核對更新檔"
            model.Description = "全部檔案下載並核對大小與 SHA-256 後，才會等待 FenvoDex 關閉並換檔。"
            model.Steps = StepsOf(
                StepStatus.Done, StepStatus.Current, StepStatus.Pending,
                StepStatus.Pending, StepStatus.Pending)
        ElseIf percentage < 75 Then
            model.Title = "正在等待 FenvoDex 安全關閉"
            model.Description = "FenvoDex 完全關閉後才會換檔，最多等待 30 秒。"
            model.Steps = StepsOf(
                StepStatus.Done, StepStatus.Done, StepStatus.Current,
                StepStatus.Pending, StepStatus.Pending)
        Else
            model.Title = "正在安裝新版本"
            model.Description = "換檔時會保留原版備份；任何一個檔案失敗都會倒序換回。"
            model.Steps = StepsOf(
                StepStatus.Done, StepStatus.Done, StepStatus.Done,
                StepStatus.Current, StepStatus.Pending)
        End If
        Return model
    End Function

    Public Shared Function BuildSuccess(
            options As CommandLineOptions,
            targetVersion As String,
            seconds As Integer) As UpdaterViewModel
        Dim model As UpdaterViewModel = CreateBase(
            options, Palette.Green, Palette.GreenLight)
        ' The chip reads as a reinstall only when the policy is exactly "manual" and the current
        ' version equals the target, such as 1.2.0 to 1.2.0. Every other case reads as updated.
        Dim chip As String = If(
            String.Equals(options.Policy, "manual", StringComparison.Ordinal) _
                AndAlso String.Equals(options.CurrentVersion, targetVersion, StringComparison.Ordinal),
            "重新安裝 v" & targetVersion,
            "已更新 v" & targetVersion)
        model.Chips.Add(MakeChip(
            chip, Palette.ChipGreenBack, Palette.GreenLight))
        model.Title = "更新完成"
        ' The seconds value is baked into the description and the button caption with invariant
        ' formatting. Showing a different count therefore needs a newly built model.
        model.Description = seconds.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                            " 秒後自動開啟 FenvoDex。原版已備份，可在需要時回復。"
        model.ShowProgress = True
        model.Progress = 100
        ' The bar reaches 100 with the first four steps done and the fifth, the one FailureSteps
        ' fails on a restart error, current.
        model.Steps = StepsOf(
            StepStatus.Done, StepStatus.Done, StepStatus.Done,
            StepStatus.Done, StepStatus.Current)
        model.Note = "開啟後會照常進入登入流程，不需要重新設定。"
        model.Buttons.Add(MakeButton(
            "立即開啟（" & seconds.ToString(System.Globalization.CultureInfo.InvariantCulture) & "）",
            ButtonKind.Primary, "open"))
        model.Closable = True
        Return model
    End Function

    Public Shared Function BuildNoUpdate(
            options As CommandLineOptions,
            targetVersion As String,
            seconds As Integer) As UpdaterViewModel
        Dim model As UpdaterViewModel = CreateBase(
            options, Palette.Gold, Palette.GoldLight)
        model.Chips.Add(MakeChip(
            "目前 v" & targetVersion,
            Palette.ChipGoldBack, Palette.GoldLight))
        model.Title = "目前已是最新版本"
        model.Description = seconds.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                            " 秒後回到 FenvoDex。"
        ' Only the checking step is done, since nothing is downloaded or installed. ShowProgress
        ' is left unset, and the primary button still uses "open".
        model.Steps = StepsOf(
            StepStatus.Done, StepStatus.Pending, StepStatus.Pending,
            StepStatus.Pending, StepStatus.Pending)
        model.Note = "不需要換檔，FenvoDex 會照常開啟。"
        model.Buttons.Add(MakeButton(
            "回到 FenvoDex（" & seconds.ToString(System.Globalization.CultureInfo.InvariantCulture) & "）",
            ButtonKind.Primary, "open"))
        model.Closable = True
        Return model
    End Function

    ''' <summary>
    ''' decision must not be Nothing, because its Action and caption form the primary button. There
    ''' are three groups: a broken install or failed website open, a parent still present, and every
    ''' other reason.
    ''' </summary>
    Public Shared Function BuildFailure(
            options As CommandLineOptions,
            reasonCode As String,
            decision As UpdateLaunchDecision) As UpdaterViewModel
        Dim normalizedReason As String = UpdateFailureMessages.Normalize(reasonCode)
        Dim model As UpdaterViewModel = CreateBase(
            options, Palette.Red, Palette.RedLight)
        ' The same normalized code feeds ErrorCode and, through UpdateFailureMessages.Build, the
        ' description, so both refer to one reason.
        model.ErrorCode = normalizedReason
        model.ShowProgress = False
        model.Closable = True
        model.Description = UpdateFailureMessages.Build(normalizedReason)

        If normalizedReason = "INSTALL_OR_ROLLBACK_FAILED" OrElse
           normalizedReason = "WEBSITE_OPEN_FAILED" Then
            model.Chips.Add(MakeChip(
                "需要重新安裝", Palette.ChipRedBack, Palette.RedLight))
            model.Title = If(
                normalizedReason = "WEBSITE_OPEN_FAILED",
                "無法開啟 FenvoDex 下載頁",
                "更新失敗，原版本也沒能完整換回")
            ' The fourth, install, step is marked failed.
            model.Steps = StepsOf(
                StepStatus.Done, StepStatus.Done, StepStatus.Done,
                StepStatus.Failed, StepStatus.Pending)
            model.Note = "為避免開到不完整的程式，這次不會開啟 FenvoDex。需要協助時請提供代碼。"
        ElseIf normalizedReason = "PARENT_EXIT_TIMEOUT" OrElse
               normalizedReason = "PARENT_STILL_RUNNING" Then
            model.Chips.Add(MakeChip(
                "更新未完成", Palette.ChipRedBack, Palette.RedLight))
            model.Title = If(
                normalizedReason = "PARENT_STILL_RUNNING",
                "FenvoDex 仍在執行",
                "FenvoDex 尚未安全關閉")
            ' The third, waiting-for-close, step is marked failed.
            model.Steps = StepsOf(
                StepStatus.Done, StepStatus.Done, StepStatus.Failed,
                StepStatus.Pending, StepStatus.Pending)
            model.Note = "目前的 FenvoDex 程序仍在執行，不會再開第二份。"
        Else
            ' Under the exactly "required" policy, the required chip is added before the
            ' incomplete chip, so the order is fixed.
            If String.Equals(options.Policy, "required", StringComparison.Ordinal) Then
                model.Chips.Add(MakeChip(
                    "必要更新", Palette.ChipRedBack, Palette.RedLight))
            End If
            model.Chips.Add(MakeChip(
                "更新未完成", Palette.ChipRedBack, Palette.RedLight))
            ' Any other reason, including an unrecognized code, gets the "original version
            ' unchanged" title.
            model.Title = If(
                normalizedReason = "INSTALL_FAILED_ROLLED_BACK",
                "更新未完成，已換回原版本",
                If(normalizedReason = "FENVODEX_RESTART_FAILED",
                   "無法重新開啟 FenvoDex",
                   "更新未完成，原版本沒有變動"))
            ' FailureSteps decides from the code which of the five steps shows as failed.
            model.Steps = FailureSteps(normalizedReason)
            model.Note = If(
                String.Equals(options.Policy, "required", StringComparison.Ordinal),
                "開啟原版後會停在登入畫面，可按「重試更新」或「結束程式」。",
                "原版可以照常使用；稍後可再按更新重試。")
        End If

        ' Copy-code is always added first as the secondary button, so the decision's button is
        ' always second.
        model.Buttons.Add(MakeButton(
            "複製代碼", ButtonKind.Secondary, "copy"))
        ' OpenDownloadWebsite maps to "website" and LaunchMainApplication to "open". Every other
        ' action, such as None, maps to "dismiss".
        Dim primaryAction As String = If(
            decision.Action = UpdateExitAction.OpenDownloadWebsite, "website",
            If(decision.Action = UpdateExitAction.LaunchMainApplication, "open", "dismiss"))
        model.Buttons.Add(MakeButton(
            decision.PrimaryButtonText, ButtonKind.Primary, primaryAction))
        Return model
    End Function

    Private Shared Function CreateBase(
            options As CommandLineOptions,
            accent As Color,
            accentText As Color) As UpdaterViewModel
        ' A blank InstallRoot shows "FenvoDex", while FolderFullPath keeps the raw value.
        ' "C:\Apps\FenvoDex" shows "FenvoDex".
        Dim folderName As String = If(
            String.IsNullOrWhiteSpace(options.InstallRoot),
            "FenvoDex",
            New System.IO.DirectoryInfo(options.InstallRoot).Name)
        ' Channel is always the stable label, whatever the options hold.
        Return New UpdaterViewModel() With {
            .Accent = accent,
            .AccentText = accentText,
            .UpdateKind = ResolveUpdateKind(options),
            .Channel = "正式版（stable）",
            .FolderName = folderName,
            .FolderFullPath = options.InstallRoot
        }
    End Function

    ''' <summary>
    ''' Compatibility mode takes precedence: with CompatibilityMode set and Policy "required", the
    ''' compatibility label still wins. The comparisons are ordinal, so "Required" falls through to
    ''' the recommended label.
    ''' </summary>
    Private Shared Function ResolveUpdateKind(options As CommandLineOptions) As String
        If options.CompatibilityMode Then Return "相容模式"
        If String.Equals(options.Policy, "required", StringComparison.Ordinal) Then Return "必要更新"
        If String.Equals(options.Policy, "manual", StringComparison.Ordinal) Then Return "手動更新"
        Return "建議更新"
    End Function

    ''' <summary>
    ''' A blank target falls back to ExpectedVersion, and if that is blank too, only the current
    ''' version is shown. For example, current 1.0 and expected 1.1 give "v1.0 → v1.1".
    ''' </summary>
    Private Shared Function BuildVersionChip(options As CommandLineOptions, targetVersion As String) As String
        Dim version As String = If(
            String.IsNullOrWhiteSpace(targetVersion), options.ExpectedVersion, targetVersion)
        If String.IsNullOrWhiteSpace(version) Then Return "目前 v" & options.CurrentVersion
        Return "v" & options.CurrentVersion & " → v" & version
    End Function

    ''' <summary>
    ''' Places the failure on one of five steps. Manifest, startup and installation-ID problems go
    ''' to step one, download or workspace to two, lock or parent to three, and restart to five.
    ''' Every other code, including unknown ones, goes to the install step, four.
    ''' </summary>
    Private Shared Function FailureSteps(reasonCode As String) As StepStatus()
        Select Case reasonCode
            Case "MANIFEST_CHECK_FAILED", "MANIFEST_MISMATCH",
                 "MANIFEST_INVALID", "UPDATER_STARTUP_FAILED",
                 "INSTALLATION_ID_REQUIRED"
                Return StepsOf(
                    StepStatus.Failed, StepStatus.Pending, StepStatus.Pending,
                    StepStatus.Pending, StepStatus.Pending)
            Case "DOWNLOAD_OR_INTEGRITY_FAILED", "WORKSPACE_PREPARE_FAILED"
                Return StepsOf(
                    StepStatus.Done, StepStatus.Failed, StepStatus.Pending,
                    StepStatus.Pending, StepStatus.Pending)
            Case "UPDATE_LOCK_FAILED", "PARENT_STILL_RUNNING"
                Return StepsOf(
                    StepStatus.Done, StepStatus.Done, StepStatus.Failed,
                    StepStatus.Pending, StepStatus.Pending)
            Case "FENVODEX_RESTART_FAILED"
                Return StepsOf(
                    StepStatus.Done, StepStatus.Done, StepStatus.Done,
                    StepStatus.Done, StepStatus.Failed)
            Case Else
                Return StepsOf(
                    StepStatus.Done, StepStatus.Done, StepStatus.Done,
                    StepStatus.Failed, StepStatus.Pending)
        End Select
    End Function

    Private Shared Function MakeChip(
            text As String, backColor As Color, foreColor As Color) As ChipModel
        Return New ChipModel() With {
            .Text = text, .BackColor = backColor, .ForeColor = foreColor
        }
    End Function

    Private Shared Function MakeButton(
            text As String, kind As ButtonKind, actionId As String) As ButtonModel
        Return New ButtonModel() With {
            .Text = text, .Kind = kind, .ActionId = actionId
        }
    End Function

    ''' <summary>
    ''' A call with separate arguments gets a new ParamArray array, so models never share a Steps
    ''' array.
    ''' </summary>
    Private Shared Function StepsOf(ByVal ParamArray values As StepStatus()) As StepStatus()
        Return values
    End Function
End Class

' Routes text frames from the host WebSocket to login, registration, license and update-policy
' handling, and shows update prompts. Update prompts appear either as blocking dialogs from this
' form or as a non-blocking notice panel on the main trading window. Each frame is moved to the UI
' thread, offered to three dedicated try-handlers, then dispatched on the text before its first
' "|". Login success and update policy are coordinated through shared fields: an advisory policy
' arriving before the login ACK waits in DeferredHostUpdatePolicyFrame, and a login success
' arriving while a prompt is open waits in DeferredHostLoginSuccess. A notice for a minimized
' trading window is queued and shown when that window is restored.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.Threading
Imports Guna.UI2.WinForms
Imports MaterialSkin
Imports MaterialSkin.Controls
Imports Newtonsoft.Json.Linq
Imports WebSocket4Net
Partial Public Class CTLogin

    ''' <summary>
    ''' Runs on the WebSocket4Net receive thread and re-posts itself with BeginInvoke, so all
    ''' control and field access below happens on the form's thread and the receive thread never
    ''' blocks on the UI.
    ''' </summary>
    Private Sub Websocket_MessageReceived(sender As Object, e As MessageReceivedEventArgs)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Sub() Websocket_MessageReceived(sender, e)))
        Else
            Dim message As String = e.Message
            ' Each try-handler sees the raw frame first; one that returns True consumes it and the
            ' Select below is skipped.
            If TryHandleHostEmailVerificationFrame(message) Then Return
            If TryHandleHostReportReplyFrame(message) Then Return
            If TryHandleHostReportLogFrame(message) Then Return
            ' The command is the first "|"-separated field; a frame without "|" is matched whole.
            ' Cases that read field (1) expect the frame to contain at least one "|".
            Select Case message.Split("|"c)(0)
                Case "CTPro更新政策"
                    ' The version query counts as answered before the policy is parsed, so a
                    ' malformed policy still counts as a reply.
                    HostVersionQueryReplyReceived = True
                    ApplyHostUpdatePolicy(message)
                Case "設備帳號未註冊開通!"
                    ' An unregistered device ends the handshake and switches the UI to the
                    ' registration tab. The login button gets the add-user image, and both
                    ' auto-login timers stop so the client does not keep retrying.
                    ResetHostLoginHandshakeState()
                    Dim registrationMessage As String = "設備帳號尚未完成註冊或綁定，請前往註冊頁面提交註冊資料。"
                    LoginFail_notDialog(registrationMessage)
                    SetMessageDialog("系統通知", registrationMessage, "info")
                    TabControlExt1.SelectTab("註冊")
                    Btn_Apply.Checked = True
                    CircleBtn_Login.Image = My.Resources.user_add_line_36_white
                    CircleBtn_Login.Visible = True
                    Timer_AutoLogin.Stop()
                    Timer_AutoLoginCheck.Stop()
                    SetProgressbar(False)
                ' These are terminal rejections; the command text itself is shown as the failure
                ' reason, and auto-login stops.
                Case "帳號使用權限已過期!", "帳號驗證失敗!", "下單機已超過開啟數量，請進行版本升級!", "下單機已超過開啟數量!"
                    ResetHostLoginHandshakeState()
                    LoginFail_notDialog(message.Split("|"c)(0))
                    Timer_AutoLogin.Stop()
                    Timer_AutoLoginCheck.Stop()
                    SetProgressbar(False)
                Case "交易平台版本Adviser", "交易平台版本LitePro"
                    HostVersionQueryReplyReceived = True
                    SetVersion(message.Split("|"c))
                Case "驗證成功"
                    Dim d As String() = message.Split("|"c)
                    ' Returns False when an ACK was already sent or could not be sent, so a
                    ' repeated success frame does nothing.
                    If Not AcknowledgeHostLoginSuccess() Then Return
                    ' The deferred policy is taken and cleared before it is applied. Because
                    ' HostLoginAcknowledged is now True, ApplyHostUpdatePolicy does not defer it
                    ' again, and the parked result in DeferredHostLoginSuccess is resumed or
                    ' discarded by that call.
                    Dim pendingUpdatePolicyFrame As String = DeferredHostUpdatePolicyFrame
                    DeferredHostUpdatePolicyFrame = String.Empty
                    If Not String.IsNullOrWhiteSpace(pendingUpdatePolicyFrame) Then
                        DeferredHostLoginSuccess = d
                        ApplyHostUpdatePolicy(pendingUpdatePolicyFrame)
                    ElseIf HostUpdatePromptActive Then
                        DeferredHostLoginSuccess = d
                    Else
                        CompleteHostLoginSuccess(d)
                    End If
                Case "公告推播"
                    SetAnnouncement(message.Split("|"c)(1))
                Case "註冊結果"
                    SetApplyResult(message.Split("|"c))
                Case "重新驗證"
                    ' A host-initiated re-verification is ignored, with DisConnect cleared, until
                    ' the first login has succeeded or when the account phone field is blank.
                    If LogingSuccess = False Then
                        Debug.WriteLine("略過 Host 主動重新驗證：首次登入尚未成功。")
                        DisConnect = False
                        Return
                    End If

                    Dim singleQueryPhone As String = If(TB_Apply_Phone.Text, String.Empty).Trim()
                    If String.IsNullOrWhiteSpace(singleQueryPhone) Then
                        Debug.WriteLine("略過 Host 主動重新驗證：會員帳號為空白。")
                        DisConnect = False
                        Return
                    End If

                    ' Re-sends the login request using the trimmed registration phone field as the
                    ' account.
                    SendHostLogin("下單機重新驗證LitePro", singleQueryPhone)
                Case "更新會期"
                    SaveUserLicense(message.Split("|"c), False, False)
                Case "剔除"
                    ' When the client is removed, the handshake is reset, the host's reason (field
                    ' 1) is logged to the trading window, CTTrading.SetExit runs, and then the
                    ' same reason is shown in a dialog.
                    ResetHostLoginHandshakeState()
                    CTTrading.Log_Add("系統", message.Split("|"c)(1), True, True)
                    CTTrading.SetExit()
                    SetMessageDialog("系統通知", message.Split("|"c)(1), "info")
                Case "APP"
                    APPProcessMessage(message)
            End Select

        End If
    End Sub
    ''' <summary>
    ''' Expects "command|JSON". For example, in "CTPro更新政策|{...}" the delimiter index is 10 and the
    ''' JSON starts at index 11. Any parse or validation error goes to the Catch block below instead
    ''' of changing update state.
    ''' </summary>
    Private Sub ApplyHostUpdatePolicy(frame As String)
        Try
            Dim delimiterIndex As Integer = frame.IndexOf("|"c)
            ' The frame is rejected when it has no "|" (index -1), an empty command (index 0), or
            ' nothing after the delimiter.
            If delimiterIndex < 1 OrElse delimiterIndex = frame.Length - 1 Then
                Throw New InvalidDataException("更新政策格式不完整。")
            End If

            Dim policy As JObject = JObject.Parse(frame.Substring(delimiterIndex + 1))
            Dim productId As String = CStr(policy("productId"))
            Dim latestVersion As String = CStr(policy("latestVersion"))
            Dim minimumVersionToken As JToken = policy("minimumVersion")
            ' A missing or JSON-null minimumVersion becomes "", which means no separate minimum;
            ' later checks and messages then fall back to the latest version.
            Dim minimumVersion As String = If(minimumVersionToken Is Nothing OrElse minimumVersionToken.Type = JTokenType.Null, "", CStr(minimumVersionToken))
            Dim enforcement As String = CStr(policy("enforcement"))
            Dim notes As String = CStr(policy("notes"))
            Dim updateSource As String = CStr(policy("updateSource"))

            ' productId must equal HostProductId and updateSource must equal the literal
            ' "zalrerel". Versions need an optional v, then 2 to 4 dot-separated numbers, then an
            ' optional "-suffix"; "v1.2.3-rc.1" passes and "1" fails. enforcement must be exactly
            ' "advisory" or "required", compared case-sensitively.
            If productId <> HostProductId OrElse updateSource <> "zalrerel" OrElse
               Not System.Text.RegularExpressions.Regex.IsMatch(latestVersion, "^v?\d+(?:\.\d+){1,3}(?:-[A-Za-z0-9.-]+)?$") OrElse
               (minimumVersion <> "" AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(minimumVersion, "^v?\d+(?:\.\d+){1,3}(?:-[A-Za-z0-9.-]+)?$")) OrElse
               Not {"advisory", "required"}.Contains(enforcement) Then
                Throw New InvalidDataException("更新政策欄位無效。")
            End If

            StopStartupUpdatePolicyTimeout(False)
            ClearStartupUpdatePolicyWaitingStatus()

            ' Only an advisory policy can be parked before the ACK; the "驗證成功" case replays it. A
            ' required policy is always acted on at once.
            If enforcement = "advisory" AndAlso HostLoginRequestPending AndAlso Not HostLoginAcknowledged Then
                DeferredHostUpdatePolicyFrame = frame
                StartupUpdatePolicyComplete = True
                CTTrading.Log_Add("系統", "候選版本通知已暫存，將在 Host 登入 ACK 送出後顯示。", False, False)
                Return
            End If

            ' Adds a "v" prefix only when missing, so "1.2.3" becomes "v1.2.3" and "V1.2.3" is
            ' kept as is.
            Dim normalizedLatestVersion As String = If(latestVersion.StartsWith("v", StringComparison.OrdinalIgnoreCase), latestVersion, "v" & latestVersion)
            With CTTrading
                .Btn_Versino_New.Text = normalizedLatestVersion
                .TB_Version_Msg.Text = FormatHostUpdateNotes(notes)
                .NotificationPaint_New.Visible = True
                .Btn_Version.Text = "已釋出最新版本"
            End With

            Btn_Version.Text = "已釋出最新版本"
            If enforcement = "required" Then
                ' The decision compares the running version text on
                ' CTTrading.NotificationPaint_Ver with the target and minimum. Its State selects
                ' the dialog wording and flags in ShowHostUpdatePrompt.
                Dim updateAttemptDecision As FenvodexRequiredUpdateAttemptDecision = ElvaLiaAttemptStore.EvaluateRequiredUpdate(
                    CTTrading.NotificationPaint_Ver.Text,
                    normalizedLatestVersion,
                    minimumVersion)
                ' A required update blocks login. Setting VerificationSocketStopping keeps
                ' AcknowledgeHostLoginSuccess from starting Timer_Disconnect, and every login and
                ' disconnect timer is stopped.
                RequiredUpdateActive = True
                RequiredUpdateVersion = normalizedLatestVersion
                RequiredMinimumVersion = minimumVersion
                RequiredUpdateAttemptState = updateAttemptDecision.State
                StartupUpdatePolicyComplete = True
                ManualLoginWaitingForUpdatePolicy = False
                VerificationSocketStopping = True
                Timer_AutoLogin.Stop()
                Timer_AutoLoginCheck.Stop()
                Timer_Disconnect.Stop()
                SetProgressbar(False)
                LoginFail_notDialog("目前版本低於最低可用版本 " & If(minimumVersion = "", normalizedLatestVersion, minimumVersion) & "，請先更新。")
                ' The attempt-store message is logged only when an automatic update attempt is not
                ' available.
                If updateAttemptDecision.State <> FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable Then
                    CTTrading.Log_Add("系統", updateAttemptDecision.Message, True, True)
                End If
                ' The flag stays set while the dialog is up so a concurrent login success is
                ' parked. Finally clears it and drops any parked login, so a required update never
                ' continues into login, even if the dialog throws.
                HostUpdatePromptActive = True
                RecordHostUpdatePromptOpened(True, normalizedLatestVersion)
                Try
                    ShowHostUpdatePrompt(True, normalizedLatestVersion, notes)
                Finally
                    HostUpdatePromptActive = False
                    DeferredHostLoginSuccess = Nothing
                    RecordHostUpdatePromptClosed(True, normalizedLatestVersion)
                End Try
            Else
                ' An advisory prompt appears once per version, tracked by
                ' LastAdvisoryVersionPrompt. Repeat frames skip the prompt but still reach the
                ' resume step. The trading-window notice is non-blocking, so continuing stays True
                ' in that path.
                Dim canContinueAfterPrompt As Boolean = True
                If LastAdvisoryVersionPrompt <> normalizedLatestVersion Then
                    LastAdvisoryVersionPrompt = normalizedLatestVersion
                    If IsTradingMainScreenVisible() Then
                        ShowMainTradingAdvisoryNotice(normalizedLatestVersion, notes)
                    Else
                        HostUpdatePromptActive = True
                        RecordHostUpdatePromptOpened(False, normalizedLatestVersion)
                        Try
                            canContinueAfterPrompt = ShowHostUpdatePrompt(False, normalizedLatestVersion, notes)
                        Finally
                            HostUpdatePromptActive = False
                            RecordHostUpdatePromptClosed(False, normalizedLatestVersion)
                        End Try
                    End If
                End If

                StartupUpdatePolicyComplete = True
                ShowStartupUpdatePolicyReadyStatus()
                ' False means the updater was started, so the parked login is not resumed.
                If canContinueAfterPrompt Then ResumeDeferredHostLoginSuccess()
            End If
        Catch ex As Exception
            ' A rejected policy is logged, and a login that is already ACKed and parked proceeds
            ' anyway, unless a required update is active. Without a parked login,
            ' StartupUpdatePolicyComplete is left unchanged here.
            CTTrading.Log_Add("異常", "Host 更新政策無法解析：" & ex.Message, False, True)
            If HostLoginAcknowledged AndAlso DeferredHostLoginSuccess IsNot Nothing AndAlso Not RequiredUpdateActive Then
                StartupUpdatePolicyComplete = True
                HostUpdatePromptActive = False
                ResumeDeferredHostLoginSuccess()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns whether login may continue. Required plus update chosen returns False whether or not
    ''' the updater starts. Required plus declined exits the application. Advisory plus declined
    ''' returns True. Advisory plus a failed updater start also returns True after the error dialog.
    ''' </summary>
    Private Function ShowHostUpdatePrompt(required As Boolean, version As String, notes As String) As Boolean
        Dim displayDurationSeconds As Integer = If(required, 10, 10)
        ' These flags are False only for required updates: manual-check when the state is not
        ' AutomaticAttemptAvailable, and self-restart when the updater is still running. Both are
        ' passed through to SetMessageDialog.
        Dim manualVersionCheckComplete As Boolean = Not required OrElse RequiredUpdateAttemptState = FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable
        Dim selfRestartUpdateComplete As Boolean = Not required OrElse RequiredUpdateAttemptState <> FenvodexRequiredUpdateAttemptState.UpdaterStillRunning
        Dim incompleteUpdateAttempt As Boolean = required AndAlso RequiredUpdateAttemptState = FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete
        Dim displayTitle As String
        Dim displayNotes As String = If(notes, String.Empty)

        ' A running updater takes precedence over an incomplete attempt, so the user is not
        ' offered a second launch while ElvaLia.exe is still running.
        If required AndAlso RequiredUpdateAttemptState = FenvodexRequiredUpdateAttemptState.UpdaterStillRunning Then
            displayTitle = "更新正在處理 " & version
            displayNotes = "此安裝資料夾的 ElvaLia.exe 仍在執行，系統不會重複啟動。" & If(displayNotes.Length = 0, String.Empty, vbCrLf & vbCrLf & displayNotes)
        ElseIf required AndAlso Not manualVersionCheckComplete Then
            displayTitle = "上次更新未完成 " & version
            displayNotes = "系統偵測到這套 FenvoDex 已嘗試更新，但目前仍是舊版。為避免自動更新循環，本次只允許手動重試。" & If(displayNotes.Length = 0, String.Empty, vbCrLf & vbCrLf & displayNotes)
        Else
            displayTitle = If(required, "需要更新 " & version, "發現新版本 " & version)
        End If
        Dim userChoice As DialogResult = SetMessageDialog(displayTitle, displayNotes,
                                                          If(required, "error", "warning"), displayDurationSeconds,
                                                          required, manualVersionCheckComplete,
                                                          selfRestartUpdateComplete, version)
        ' 立即更新 回傳 Retry，倒數結束回傳 OK；關閉或稍後再說（Cancel）視為拒絕。
        If userChoice = DialogResult.Retry OrElse userChoice = DialogResult.OK Then
            Dim startFailureMessage As String = String.Empty
            ' A required update whose updater fails to start is marked PreviousAttemptIncomplete,
            ' so a later prompt in this process uses the manual-retry wording.
            If CTTrading.TryStartOfficialUpdater(version, RequiredMinimumVersion, required, incompleteUpdateAttempt, startFailureMessage) Then
                ' The updater owns replacement and restart from here.  Do not let the old
                ' process create a visible login page while it releases its DLL locks.
                Return False
            Else
                If required Then
                    RequiredUpdateAttemptState = FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete
                End If
                SetMessageDialog("更新程式無法啟動",
                                 If(String.IsNullOrWhiteSpace(startFailureMessage),
                                    "請確認 FenvoDex 正式更新程式存在後再重試。",
                                    startFailureMessage),
                                 "error")
            End If
        ElseIf required Then
            ' Declining a required update closes the verification socket and ends the application.
            StopAndCloseVerificationSocket(True)
            Application.Exit()
            Return False
        End If
        Return Not required
    End Function

    Private Function IsTradingMainScreenVisible() As Boolean
        ' Only the first open CTTrading form is considered; it must exist, be undisposed and be
        ' visible.
        Dim mainWindow As CTTrading = Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
        Return mainWindow IsNot Nothing AndAlso Not mainWindow.IsDisposed AndAlso mainWindow.Visible
    End Function

    ''' <summary>
    ''' Clips the control to a rounded body with a triangular pointer above it. For 440x210 with
    ''' radius 16, pointer 24x12: the body spans y 12 to 209, the radius stays 16, pointerLeft is
    ''' clamped to 16..400, and the triangle runs from y 0 to 13.
    ''' </summary>
    Private Sub ApplyUpdateNoticeRegion(target As Control, cornerRadius As Integer, pointerLeft As Integer, pointerWidth As Integer, pointerHeight As Integer)
        If target Is Nothing OrElse target.IsDisposed OrElse target.Width <= 0 OrElse target.Height <= 0 Then Return
        ' The inset is capped at Height-2, so a very short control keeps a body at least 2 pixels
        ' tall.
        Dim pointerTopInset As Integer = Math.Max(0, Math.Min(pointerHeight, target.Height - 2))
        Dim panelTop As Integer = pointerTopInset
        Dim panelHeight As Integer = target.Height - pointerTopInset
        Dim radius As Integer = Math.Max(1, Math.Min(cornerRadius, Math.Min(target.Width, panelHeight) \ 2))
        Dim diameter As Integer = radius * 2
        Dim panelBounds = New Rectangle(0, panelTop, target.Width - 1, panelHeight - 1)
        ' When the control is narrower than the pointer plus two radii, Max wins and the pointer
        ' sits at the left radius.
        Dim safePointerLeft As Integer = Math.Max(radius, Math.Min(target.Width - pointerWidth - radius, pointerLeft))
        ' The triangle's base ends one pixel inside the body so the two figures overlap under
        ' Winding fill.
        Dim pointerOverlap As Integer = Math.Min(target.Height - 1, panelTop + 1)
        Dim shapedRegion As Region = Nothing

        Using path As New GraphicsPath(FillMode.Winding)
            path.AddArc(panelBounds.Left, panelBounds.Top, diameter, diameter, 180, 90)
            path.AddArc(panelBounds.Right - diameter, panelBounds.Top, diameter, diameter, 270, 90)
            path.AddArc(panelBounds.Right - diameter, panelBounds.Bottom - diameter, diameter, diameter, 0, 90)
            path.AddArc(panelBounds.Left, panelBounds.Bottom - diameter, diameter, diameter, 90, 90)
            path.CloseFigure()
            ' Let the body swallow the small anti-aliasing seam before Guna paints its border.
            Dim pointerVertices() As Point = {New Point(safePointerLeft + pointerWidth \ 2, 0),
                                             New Point(safePointerLeft + pointerWidth, pointerOverlap),
                                             New Point(safePointerLeft, pointerOverlap)}
            path.AddPolygon(pointerVertices)
            path.CloseFigure()
            shapedRegion = New Region(path)
        End Using

        ' The old Region is disposed only after the new one is assigned, since every resize builds
        ' a fresh Region.
        Dim previousRegion As Region = target.Region
        target.Region = shapedRegion
        previousRegion?.Dispose()
    End Sub

    ''' <summary>
    ''' Keeps at most 4 non-blank trimmed lines and about 180 characters. With two 100-character
    ''' lines, the first is kept (used 100) and the second is cut to 80 characters plus "…" (used
    ''' 181), which stops the loop. No visible lines yields a fallback sentence.
    ''' </summary>
    Private Function BuildMainTradingNoticePreview(formattedNotes As String) As String
        Dim visibleLines As New List(Of String)
        Dim characterBudget As Integer = 0
        ' Only CRLF separates lines here.
        For Each rawLine In If(formattedNotes, String.Empty).Split({vbCrLf}, StringSplitOptions.None)
            Dim visibleLine As String = rawLine.Trim()
            If visibleLine.Length = 0 Then Continue For

            Dim remainingBudget As Integer = 180 - characterBudget
            If remainingBudget <= 0 Then Exit For
            If visibleLine.Length > remainingBudget Then
                visibleLine = visibleLine.Substring(0, remainingBudget).TrimEnd() & "…"
            End If

            visibleLines.Add(visibleLine)
            characterBudget += visibleLine.Length
            If visibleLines.Count >= 4 OrElse characterBudget >= 180 Then Exit For
        Next

        Return If(visibleLines.Count = 0, "請開啟版本資訊查看本次改版內容。", String.Join(vbCrLf, visibleLines))
    End Function

    ''' <summary>
    ''' Holds one pending notice per trading window; a newer notice overwrites it. Switching to a
    ''' different owner first unhooks the old owner, and handlers are attached once per owner.
    ''' </summary>
    Private Sub QueueMainTradingAdvisoryNotice(owner As CTTrading, version As String, notes As String, notificationKind As String)
        If owner Is Nothing OrElse owner.IsDisposed Then Return
        If MainTradingAdvisoryRestoreOwner IsNot owner Then ClearPendingMainTradingAdvisoryNotice()

        ' Keep one pending notice for one main trading window. A later update
        ' replaces the older minimized prompt so restore cannot show stale data.
        PendingMainTradingAdvisoryVersion = version
        PendingMainTradingAdvisoryNotes = notes
        PendingMainTradingAdvisoryKind = notificationKind
        If MainTradingAdvisoryRestoreOwner Is Nothing Then
            MainTradingAdvisoryRestoreOwner = owner
            AddHandler owner.Resize, AddressOf MainTradingAdvisoryOwner_Resize
            AddHandler owner.Disposed, AddressOf MainTradingAdvisoryOwner_Disposed
        End If
        owner.Log_Add("系統", "版本通知已暫存，視窗還原後顯示：" & version, False, False)
    End Sub

    ''' <summary>
    ''' The fields are cleared before the handlers are removed; with no owner, only the fields are
    ''' reset.
    ''' </summary>
    Private Sub ClearPendingMainTradingAdvisoryNotice()
        Dim owner As CTTrading = MainTradingAdvisoryRestoreOwner
        MainTradingAdvisoryRestoreOwner = Nothing
        PendingMainTradingAdvisoryVersion = Nothing
        PendingMainTradingAdvisoryNotes = Nothing
        PendingMainTradingAdvisoryKind = Nothing
        If owner Is Nothing Then Return
        RemoveHandler owner.Resize, AddressOf MainTradingAdvisoryOwner_Resize
        RemoveHandler owner.Disposed, AddressOf MainTradingAdvisoryOwner_Disposed
    End Sub

    ''' <summary>
    ''' Restoring the window fires Resize; the notice stays queued while the window is still
    ''' minimized.
    ''' </summary>
    Private Sub MainTradingAdvisoryOwner_Resize(sender As Object, e As EventArgs)
        Dim owner As CTTrading = TryCast(sender, CTTrading)
        If owner Is Nothing OrElse owner IsNot MainTradingAdvisoryRestoreOwner Then Return
        If owner.IsDisposed Then
            ClearPendingMainTradingAdvisoryNotice()
            Return
        End If
        If owner.WindowState = FormWindowState.Minimized Then Return

        ' The pending values are copied first because ClearPendingMainTradingAdvisoryNotice nulls
        ' them.
        Dim version As String = PendingMainTradingAdvisoryVersion
        Dim notes As String = PendingMainTradingAdvisoryNotes
        Dim notificationKind As String = PendingMainTradingAdvisoryKind
        ClearPendingMainTradingAdvisoryNotice()
        ShowMainTradingAdvisoryNotice(version, notes, notificationKind)
    End Sub

    Private Sub MainTradingAdvisoryOwner_Disposed(sender As Object, e As EventArgs)
        Dim owner As CTTrading = TryCast(sender, CTTrading)
        If owner Is Nothing OrElse owner IsNot MainTradingAdvisoryRestoreOwner Then Return
        ClearPendingMainTradingAdvisoryNotice()
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread, queues the notice if the trading window is minimized, and
    ''' otherwise replaces any current notice with a freshly built panel.
    ''' </summary>
    Private Sub ShowMainTradingAdvisoryNotice(version As String, notes As String, Optional notificationKind As String = "")
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Sub() ShowMainTradingAdvisoryNotice(version, notes, notificationKind)))
            Return
        End If

        Dim targetForm As CTTrading =
            Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
        If targetForm Is Nothing OrElse targetForm.IsDisposed OrElse Not targetForm.Visible Then Return
        If targetForm.WindowState = FormWindowState.Minimized Then
            QueueMainTradingAdvisoryNotice(targetForm, version, notes, notificationKind)
            Return
        End If
        ClearPendingMainTradingAdvisoryNotice()
        CloseMainTradingAdvisoryNotice()

        Dim formattedNotes As String = FormatHostUpdateNotes(notes)
        Dim previewText As String = BuildMainTradingNoticePreview(formattedNotes)
        ' An empty or unknown kind gives the generic "已可更新" title and log text.
        Dim isManualCandidate As Boolean = String.Equals(notificationKind, HostManualCandidateNotificationKind, StringComparison.OrdinalIgnoreCase)
        Dim isManualStable As Boolean = String.Equals(notificationKind, HostManualStableNotificationKind, StringComparison.OrdinalIgnoreCase)
        Dim title As String = If(isManualCandidate,
                                 "FenvoDex " & version & " 候選版本通知",
                                 If(isManualStable, "FenvoDex " & version & " 正式版本通知", "FenvoDex " & version & " 已可更新"))
        Dim previewFont As New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Regular)
        Dim previewSize As Size = TextRenderer.MeasureText(
            previewText,
            previewFont,
            New Size(380, Integer.MaxValue),
            TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding)
        ' The preview height is clamped to 66..104. A 40-pixel measurement gives 66, so
        ' previewPanelHeight is 84, actionTop is 148, and panelHeight is 198. The control adds 12
        ' for the pointer, making it 210 pixels tall.
        Dim previewHeight As Integer = Math.Max(66, Math.Min(104, previewSize.Height + 6))
        Dim previewPanelHeight As Integer = previewHeight + 18
        Dim actionTop As Integer = 50 + previewPanelHeight + 14
        Dim panelHeight As Integer = actionTop + 36 + 14
        Dim noticeBackground As Color = Color.FromArgb(35, 48, 68)
        Dim previewBackground As Color = Color.FromArgb(48, 65, 90)
        Dim ctaBackground As Color = Color.FromArgb(233, 181, 80)

        Dim panelWidth As Integer = 440
        ' Right-aligned with a 16-pixel margin, but never closer than 16 pixels to the left edge.
        Dim panelLeft As Integer = Math.Max(16, targetForm.ClientSize.Width - panelWidth - 16)
        Dim panelTop As Integer = 54
        If targetForm.pnHeader IsNot Nothing AndAlso Not targetForm.pnHeader.IsDisposed Then
            panelTop = targetForm.pnHeader.Bottom
        End If
        ' The panel starts 12 pixels above the header bottom, so the pointer overlaps the header
        ' and the body begins at its edge.
        Dim pointerTarget As Integer = Math.Max(0, panelTop - 12)
        Dim buttonCenter As Integer = targetForm.ClientSize.Width - 96
        If targetForm.Btn_Notice IsNot Nothing AndAlso Not targetForm.Btn_Notice.IsDisposed AndAlso targetForm.Btn_Notice.Visible Then
            ' The notice button's center is mapped to form client coordinates. The fallback is 96
            ' pixels from the right edge.
            buttonCenter = targetForm.PointToClient(targetForm.Btn_Notice.PointToScreen(Point.Empty)).X + targetForm.Btn_Notice.Width \ 2
        End If
        ' Centers the 24-pixel triangle under the button and clamps it to 18..398, which is
        ' 440-24-18. ApplyUpdateNoticeRegion clamps again to its own radius bounds.
        Dim noticePointerLeft As Integer = buttonCenter - panelLeft - 12
        noticePointerLeft = Math.Max(18, Math.Min(398, noticePointerLeft))
        Dim noticePanel As New Guna2Panel() With {
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
            .BackColor = noticeBackground,
            .BorderThickness = 0,
            .FillColor = noticeBackground,
            .Location = New Point(panelLeft, Math.Max(0, pointerTarget)),
            .Size = New Size(440, 12 + panelHeight)
        }
        ApplyUpdateNoticeRegion(noticePanel, 16, noticePointerLeft, 24, 12)
        ' The region is rebuilt whenever the anchored panel resizes, reusing the same pointer
        ' position.
        AddHandler noticePanel.Resize, Sub(sender As Object, e As EventArgs) ApplyUpdateNoticeRegion(noticePanel, 16, noticePointerLeft, 24, 12)

        Dim titleLabel As New Label() With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 11.0F, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(18, 26),
            .Size = New Size(360, 28),
            .Text = title,
            .TextAlign = ContentAlignment.MiddleLeft
        }

        Dim previewPanel As New Guna2Panel() With {
            .BackColor = previewBackground,
            .BorderRadius = 9,
            .FillColor = previewBackground,
            .Location = New Point(18, 62),
            .Size = New Size(404, previewPanelHeight)
        }

        Dim previewLabel As New Label() With {
            .AutoEllipsis = True,
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = previewFont,
            .ForeColor = Color.FromArgb(235, 239, 245),
            .Location = New Point(12, 9),
            .Size = New Size(380, previewHeight),
            .Text = previewText,
            .TextAlign = ContentAlignment.TopLeft,
            .UseCompatibleTextRendering = False
        }

        ' Button tops add 12 to actionTop because the first 12 pixels of the panel belong to the
        ' pointer.
        Dim detailsButton As New Guna2Button() With {
            .BorderRadius = 8,
            .FillColor = ctaBackground,
            .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(226, 12 + actionTop),
            .Size = New Size(126, 36),
            .Text = "查看內容"
        }

        Dim laterButton As New Guna2Button() With {
            .BorderColor = Color.FromArgb(113, 128, 153),
            .BorderRadius = 8,
            .BorderThickness = 1,
            .FillColor = noticeBackground,
            .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Regular),
            .ForeColor = Color.White,
            .Location = New Point(364, 12 + actionTop),
            .Size = New Size(58, 36),
            .Text = "稍後"
        }

        Dim closeButton As New Guna2Button() With {
            .BorderRadius = 7,
            .FillColor = Color.Transparent,
            .Font = New Font("Segoe UI", 11.0F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(201, 210, 223),
            .Location = New Point(398, 20),
            .Size = New Size(30, 30),
            .Text = "×"
        }

        previewPanel.Controls.Add(previewLabel)
        noticePanel.Controls.Add(titleLabel)
        noticePanel.Controls.Add(previewPanel)
        noticePanel.Controls.Add(detailsButton)
        noticePanel.Controls.Add(laterButton)
        noticePanel.Controls.Add(closeButton)

        ' The details button reuses the version-info click handler and leaves the notice open.
        AddHandler detailsButton.Click, AddressOf Btn_VersionInfo_Click
        AddHandler laterButton.Click, Sub(sender As Object, e As EventArgs)
                                          CloseMainTradingAdvisoryNotice()
                                      End Sub
        AddHandler closeButton.Click, Sub(sender As Object, e As EventArgs)
                                          CloseMainTradingAdvisoryNotice()
                                      End Sub
        ' The notice's fonts are not owned by its controls, so they are released with the panel.
        AddHandler noticePanel.Disposed, Sub(sender As Object, e As EventArgs)
                                             previewFont.Dispose()
                                             titleLabel.Font.Dispose()
                                             detailsButton.Font.Dispose()
                                             laterButton.Font.Dispose()
                                             closeButton.Font.Dispose()
                                         End Sub

        ' Stored so CloseMainTradingAdvisoryNotice can find and dispose this panel later.
        MainTradingAdvisoryNotice = noticePanel
        targetForm.Controls.Add(noticePanel)
        noticePanel.BringToFront()
        Dim noticeKindMessage As String = If(isManualCandidate, "手動候選版本通知已在交易主畫面顯示：",
                                            If(isManualStable, "手動正式版本通知已在交易主畫面顯示：", "候選版本已在交易主畫面以非阻塞通知顯示："))
        targetForm.Log_Add("系統", noticeKindMessage & version, False, False)
    End Sub

    Private Sub CloseMainTradingAdvisoryNotice()
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(AddressOf CloseMainTradingAdvisoryNotice))
            Return
        End If

        ' The field is cleared before disposal, so a repeated close finds nothing. Disposing the
        ' panel runs its Disposed handler, which releases the fonts.
        Dim noticeToClose As Guna2Panel = MainTradingAdvisoryNotice
        MainTradingAdvisoryNotice = Nothing
        If noticeToClose Is Nothing OrElse noticeToClose.IsDisposed Then Return
        If noticeToClose.Parent IsNot Nothing Then
            noticeToClose.Parent.Controls.Remove(noticeToClose)
        End If
        noticeToClose.Dispose()
    End Sub

    ''' <summary>
    ''' Sends the login ACK once. It returns True only for the first successful send. On failure
    ''' every handshake flag is reset and False is returned.
    ''' </summary>
    Private Function AcknowledgeHostLoginSuccess() As Boolean
        If HostLoginAcknowledged Then
            Return False
        End If

        ' A verified session no longer uses the pre-login heartbeat timer.  Host
        ' liveness is owned by the WebSocket close/error/Host-silence handlers.
        Timer_AutoLoginCheck.Stop()
        AutoLoginCheckCount = 0

        Try
            ' A socket that is not open becomes an exception, so it takes the same failure path as
            ' a send error.
            If Not GetWebSocketStatus() Then
                Throw New IOException("HOST_SOCKET_NOT_OPEN")
            End If

            websocket.Send("下單機登入成功LitePro|")
            HostLoginAcknowledged = True
            HostLoginRequestPending = False
            AutoLogingStatus = True
            ' The report handlers are notified only after the acknowledged flags are set.
            NotifyHostReportLogSessionAcknowledged()
            NotifyHostReportReplySessionAcknowledged()
            Return True
        Catch ex As Exception
            HostLoginAcknowledged = False
            HostLoginRequestPending = False
            AutoLogingStatus = False
            CTTrading.Log_Add("異常", "Host 登入 ACK 無法送出，等待既有斷線重連機制。", False, False)
            ' A lost publication path is still an active-session fault.  Leave the
            ' account session connected, but recover the transport rather than
            ' waiting for a full Host report timeout.
            If Not VerificationSocketStopping Then
                ' The reconnect timer is skipped when the socket is being shut down on purpose, as
                ' after a required update.
                Timer_Disconnect.Start()
            End If
            Return False
        End Try
    End Function
End Class

' Drives the login form's message dialogs and a code-built update prompt with a countdown, and
' handles the report-log and report-reply frames exchanged with the host over the websocket. Both
' dialog routines set the shared isDialogOpen flag, and the simple one shows nothing while that
' flag is set. Host request/reply matching relies on a single pending TaskCompletionSource and an
' expected command name, both guarded by HostReportLogReplyGate. TryHandleHostReportLogFrame
' completes that pending reply, while SuspendHostReportLogSession faults it with a disconnect
' marker that IsRetryableHostReportLogFailure treats as retryable. The remaining shared helpers
' turn host replies and exceptions into error codes, user messages and published upload states.
Imports System.Net.Http
Imports System.Text
Imports System.Globalization
Imports System.IO.Compression
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports Guna.UI2.WinForms
Imports QRCoder
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports WebSocket4Net

Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marshals itself onto the UI thread with a blocking Invoke, then shows the form's shared
    ''' Guna2MessageDialog. msgType must not be Nothing because ToLower is called on it, and
    ''' matching is case-insensitive. Any request that arrives while isDialogOpen is set is dropped,
    ''' not queued.
    ''' </summary>
    Private Sub SetMessageDialog(ByVal caption As String, ByVal text As String, Optional ByVal msgType As String = "info")
        If Me.InvokeRequired Then
            ' 使用 Invoke 來確保所有 UI 操作都在同一個執行緒上執行
            Me.Invoke(New Action(Of String, String, String)(AddressOf SetMessageDialog), caption, text, msgType)
        Else
            ' 先檢查而不設置，以減少 UI 線程爭用
            If isDialogOpen Then Return

            ' 使用旗標來避免多次重複顯示訊息
            isDialogOpen = True

            ' 設置 MessageDialog 的外觀和行為
            Select Case msgType.ToLower()
                ' "success" and any unrecognised type both get the Information icon, so only
                ' "warning" and "error" change its look.
                Case "success"
                    Guna2MessageDialog1.Icon = Guna.UI2.WinForms.MessageDialogIcon.Information
                Case "warning"
                    Guna2MessageDialog1.Icon = Guna.UI2.WinForms.MessageDialogIcon.Warning
                Case "error"
                    Guna2MessageDialog1.Icon = Guna.UI2.WinForms.MessageDialogIcon.Error
                Case Else
                    Guna2MessageDialog1.Icon = Guna.UI2.WinForms.MessageDialogIcon.Information
            End Select

            With Guna2MessageDialog1
                .Style = Guna.UI2.WinForms.MessageDialogStyle.Light
                .Caption = caption
                .Buttons = Guna.UI2.WinForms.MessageDialogButtons.OK
                .Text = text
            End With

            ' 顯示對話框
            Guna2MessageDialog1.Show()
            ' The flag is cleared once Show returns, so the next request can display again.
            isDialogOpen = False
        End If
    End Sub


    Private Function FormatHostUpdateNotes(ByVal text As String) As String
        Return HostUpdateNotesFormatter.Format(text)
    End Function

    ''' <summary>
    ''' Picks the first non-blank line of the formatted notes to use as a one-line summary. The
    ''' split is on CRLF only, so text joined by bare LF stays as one line.
    ''' </summary>
    Private Function BuildHostUpdateSummary(ByVal formattedNotes As String) As String
        Dim firstNoteLine As String = String.Empty
        For Each rawLine As String In (If(formattedNotes, String.Empty)).Split(New String() {ChrW(13) & ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
            Dim normalized As String = rawLine.Trim()
            ' Trim can leave a whitespace-only line empty, and RemoveEmptyEntries does not drop
            ' such lines, so this skip is still needed.
            If normalized.Length = 0 Then Continue For
            firstNoteLine = normalized
            Exit For
        Next

        ' Null or blank notes give a fixed prompt pointing the user to the full release notes
        ' instead of an empty summary.
        If firstNoteLine.Length = 0 Then Return "請開啟改版內容查看本次更新說明。"
        ' For example, a 100-character line is cut to its first 72 characters, any trailing spaces
        ' are removed and an ellipsis is added, giving at most 73 characters.
        If firstNoteLine.Length > 72 Then
            firstNoteLine = firstNoteLine.Substring(0, 72).TrimEnd() & "…"
        End If

        Return firstNoteLine
    End Function

    ''' <summary>
    ''' Shows a modal, borderless update prompt built entirely in code and returns its DialogResult.
    ''' OK means "update now" was pressed or the automatic countdown ran out. Cancel means the later
    ''' or close button was pressed.
    ''' </summary>
    Private Function SetMessageDialog(ByVal caption As String,
                                      ByVal text As String,
                                      ByVal msgType As String,
                                      ByVal countdownSeconds As Integer,
                                      ByVal required As Boolean,
                                      ByVal automaticActionEnabled As Boolean,
                                      ByVal updateActionEnabled As Boolean,
                                      ByVal targetVersion As String) As DialogResult
        ' Local copies of the flags are passed through Invoke and captured by the lambdas below.
        Dim currentRequired As Boolean = required
        Dim automaticEnabled As Boolean = automaticActionEnabled
        Dim updateEnabled As Boolean = updateActionEnabled
        If Me.InvokeRequired Then
            ' Invoke blocks the calling thread until the dialog closes on the UI thread, then
            ' hands back its DialogResult.
            Return CType(Me.Invoke(New Func(Of String, String, String, Integer, Boolean, Boolean, Boolean, String, DialogResult)(AddressOf SetMessageDialog),
                                   caption, text, msgType, countdownSeconds, currentRequired, automaticEnabled, updateEnabled, targetVersion), DialogResult)
        End If

        ' In automatic mode the countdown is at least 1 second, so a countdownSeconds of 0 or less
        ' becomes 1. Without automatic mode it is 0 and is only used to set the bar.
        Dim remainingSeconds As Integer = If(automaticEnabled, Math.Max(1, countdownSeconds), 0)

        Dim formattedNotes As String = FormatHostUpdateNotes(text)
        Dim summary As String = BuildHostUpdateSummary(formattedNotes)
        ' The date shown is the local date at display time, not a value supplied by the host.
        Dim releaseDate As String = DateTime.Now.ToString("yyyy/MM/dd")
        ' Controls whether the toggle button exists at all, so empty notes hide the notes section
        ' entirely.
        Dim hasMoreNotes As Boolean = Not String.IsNullOrWhiteSpace(formattedNotes)
        Dim showNotes As Boolean = False

        ' An "error" type gets a red accent and every other type gets amber. The accent colours
        ' the progress label, the progress bar and the update button.
        Dim accentColor As Color = If(msgType.Equals("error", StringComparison.OrdinalIgnoreCase),
                                      Color.FromArgb(220, 68, 68),
                                      Color.FromArgb(233, 181, 80))
        Dim accentMutedColor As Color = Color.FromArgb(174, 181, 191)
        ' Every vertical position below is offset from this header height.
        Dim headerHeight As Integer = 40

        ' The Using blocks dispose the form, timer and Guna helpers after ShowDialog returns.
        ' owner is the actual dialog window, and the borderless helper adds rounded corners and a
        ' shadow to it through ContainerControl.
        Using owner As New Form()
            Using countdownTimer As New Timer()
                Using dialog As New Guna2BorderlessForm()
                    Using dialogDrag As New Guna2DragControl()
                        Using contentDrag As New Guna2DragControl()
                            With owner
                                .Text = caption
                                .StartPosition = FormStartPosition.CenterParent
                                .FormBorderStyle = FormBorderStyle.None
                                .MaximizeBox = False
                                .MinimizeBox = False
                                .ShowInTaskbar = False
                                .BackColor = Color.FromArgb(247, 248, 250)
                                .Font = New Font("Microsoft JhengHei UI", 10.0F, FontStyle.Regular)
                            End With

                            dialog.BorderRadius = 16
                            dialog.ContainerControl = owner
                            ' Dragging by the form itself is turned off. Moving the window is left
                            ' to the two drag controls attached to the header.
                            dialog.DragForm = False
                            dialog.HasFormShadow = True
                            dialog.ResizeForm = False
                            dialog.TransparentWhileDrag = False

                            Dim dialogHeader As New Guna2Panel() With {
                                .BackColor = Color.White,
                                .Location = New Point(0, 0),
                                .Size = New Size(640, headerHeight)
                            }

                            Dim headerTitle As New Guna2HtmlLabel() With {
                                .AutoSize = False,
                                .BackColor = Color.Transparent,
                                .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(65, 72, 82),
                                .Location = New Point(16, 4),
                                .Size = New Size(520, 32),
                                .Text = If(currentRequired, "FenvoDex 必要更新", "FenvoDex 更新通知"),
                                .TextAlignment = ContentAlignment.MiddleLeft
                            }

                            ' In required mode the close button is hidden, so the dialog can only
                            ' be left through the update or close-program buttons.
                            Dim closeButton As New Guna2Button() With {
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
                                .BorderRadius = 8,
                                .FillColor = Color.Transparent,
                                .Font = New Font("Segoe UI", 13.0F, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(65, 72, 82),
                                .Location = New Point(598, 4),
                                .Size = New Size(34, 32),
                                .Text = "×",
                                .Visible = Not currentRequired
                            }

                            dialogHeader.Controls.Add(headerTitle)
                            dialogHeader.Controls.Add(closeButton)

                            ' The title label covers most of the header, so the header panel and
                            ' the label each get a drag control. That way a press on either one
                            ' moves owner.
                            dialogDrag.ContainerControl = owner
                            dialogDrag.TargetControl = dialogHeader
                            dialogDrag.TransparentWhileDrag = False

                            contentDrag.ContainerControl = owner
                            contentDrag.TargetControl = headerTitle
                            contentDrag.TransparentWhileDrag = False

                            Dim headerSeparator As New Guna2Panel() With {
                                .BackColor = Color.FromArgb(230, 234, 240),
                                .Location = New Point(0, headerHeight),
                                .Size = New Size(640, 1)
                            }

                            Dim titleLabel As New Guna2HtmlLabel() With {
                                .AutoSize = False,
                                .BackColor = Color.Transparent,
                                .Font = New Font("Microsoft JhengHei UI", 16.0F, FontStyle.Bold),
                                .ForeColor = Color.FromArgb(38, 43, 52),
                                .Location = New Point(24, headerHeight + 22),
                                .Size = New Size(592, 38),
                                .Text = caption,
                                .TextAlignment = ContentAlignment.MiddleLeft
                            }

                            Dim metaPanel As New Guna2Panel() With {
                                .BorderColor = Color.FromArgb(224, 228, 235),
                                .BorderRadius = 8,
                                .BorderThickness = 1,
                                .FillColor = Color.White,
                                .Location = New Point(24, headerHeight + 66),
                                .Size = New Size(592, 62)
                            }

                            ' The separator is padded with U+3000 ideographic spaces.
                            ' targetVersion is inserted as given, with no check.
                            Dim versionLabel As New Label() With {
                                .AutoSize = False,
                                .BackColor = Color.Transparent,
                                .Font = New Font("Microsoft JhengHei UI", 8.5F, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(96, 104, 116),
                                .Location = New Point(12, 6),
                                .Size = New Size(566, 20),
                                .Text = "版本 " & targetVersion & ChrW(&H3000) & "｜" & ChrW(&H3000) & "通知日期 " & releaseDate,
                                .TextAlign = ContentAlignment.MiddleLeft
                            }

                            ' AutoEllipsis clips a summary that is too wide for the 566-pixel
                            ' label, on top of the 72-character limit already applied.
                            Dim summaryLabel As New Label() With {
                                .AutoSize = False,
                                .AutoEllipsis = True,
                                .BackColor = Color.Transparent,
                                .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(54, 60, 70),
                                .Location = New Point(12, 28),
                                .Size = New Size(566, 26),
                                .Text = "更新重點｜" & summary,
                                .TextAlign = ContentAlignment.MiddleLeft
                            }

                            metaPanel.Controls.Add(versionLabel)
                            metaPanel.Controls.Add(summaryLabel)

                            Dim progressLabel As New Guna2HtmlLabel() With {
                                .AutoSize = False,
                                .BackColor = Color.Transparent,
                                .Font = New Font("Microsoft JhengHei UI", 11.0F, FontStyle.Bold),
                                .ForeColor = accentColor,
                                .Location = New Point(24, headerHeight + 136),
                                .Size = New Size(592, 30),
                                .TextAlignment = ContentAlignment.MiddleLeft
                            }

                            ' showNotes starts False, so the button first offers to show the
                            ' notes.
                            Dim toggleNotesButton As New Guna2Button() With {
                                .BorderRadius = 7,
                                .FillColor = Color.FromArgb(235, 238, 243),
                                .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(70, 78, 90),
                                .Location = New Point(24, headerHeight + 174),
                                .Size = New Size(138, 32),
                                .Text = If(showNotes, "隱藏改版內容", "顯示改版內容"),
                                .Visible = hasMoreNotes
                            }

                            ' Read-only, multiline notes box with a scrollbar that takes the
                            ' 190-pixel slot under the toggle button. It is shown only while the
                            ' notes are expanded.
                            Dim notesTextBox As New Guna2TextBox() With {
                                .BorderColor = Color.FromArgb(218, 222, 230),
                                .BorderRadius = 8,
                                .Cursor = Cursors.IBeam,
                                .DefaultText = formattedNotes,
                                .FillColor = Color.White,
                                .Font = New Font("Microsoft JhengHei UI", 10.0F, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(54, 60, 70),
                                .Location = New Point(24, headerHeight + 216),
                                .Multiline = True,
                                .ReadOnly = True,
                                .ScrollBars = ScrollBars.Vertical,
                                .Size = New Size(592, 190),
                                .Visible = showNotes
                            }

                            ' The bar counts down from full. For example, with countdownSeconds 5
                            ' it starts at 5/5 and drains by one each tick. It is hidden when the
                            ' dialog is not automatic.
                            Dim progressBar As New Guna2ProgressBar() With {
                                .BorderRadius = 4,
                                .FillColor = Color.FromArgb(226, 229, 235),
                                .Location = New Point(24, headerHeight + 424),
                                .Maximum = Math.Max(1, countdownSeconds),
                                .ProgressColor = accentColor,
                                .ProgressColor2 = accentColor,
                                .Size = New Size(592, 8),
                                .Value = remainingSeconds,
                                .Visible = automaticEnabled
                            }

                            ' The caption becomes the retry wording only for required,
                            ' non-automatic prompts. The button is disabled when updating is not
                            ' possible, and TabIndex puts it first in required mode.
                            Dim updateButton As New Guna2Button() With {
                                .BorderRadius = 8,
                                .FillColor = accentColor,
                                .Font = New Font("Microsoft JhengHei UI", 10.0F, FontStyle.Bold),
                                .ForeColor = Color.White,
                                .Location = New Point(332, headerHeight + 452),
                                .Size = New Size(132, 42),
                                .Text = If(currentRequired AndAlso Not automaticEnabled, "重試更新", "立即更新"),
                                .Enabled = updateEnabled,
                                .TabIndex = If(currentRequired, 0, 1)
                            }

                            ' Its caption is not set here; updateCountdown fills it in on its
                            ' first call.
                            Dim laterButton As New Guna2Button() With {
                                .BorderColor = Color.FromArgb(190, 196, 205),
                                .BorderRadius = 8,
                                .BorderThickness = 1,
                                .FillColor = Color.White,
                                .Font = New Font("Microsoft JhengHei UI", 10.0F, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(65, 72, 82),
                                .Location = New Point(476, headerHeight + 452),
                                .Size = New Size(140, 42),
                                .TabIndex = If(currentRequired, 1, 0)
                            }

                            owner.Controls.Add(dialogHeader)
                            owner.Controls.Add(headerSeparator)
                            owner.Controls.Add(titleLabel)
                            owner.Controls.Add(metaPanel)
                            owner.Controls.Add(progressLabel)
                            owner.Controls.Add(toggleNotesButton)
                            owner.Controls.Add(notesTextBox)
                            owner.Controls.Add(progressBar)
                            owner.Controls.Add(updateButton)
                            owner.Controls.Add(laterButton)

                            ' Separates closes caused by the buttons or the countdown from closes
                            ' the user starts in other ways, such as Alt+F4.
                            Dim closeRequested As Boolean = False
                            ' Stops the timer and sets closeRequested before assigning
                            ' DialogResult. Assigning DialogResult on a modal form starts the
                            ' close, and the FormClosing handler reads the flag.
                            Dim closeDialog As Action(Of DialogResult) = Sub(result As DialogResult)
                                                                             countdownTimer.Stop()
                                                                             closeRequested = True
                                                                             owner.DialogResult = result
                                                                         End Sub
                            ' Runs once before showing and then on every tick, and shows the
                            ' current value before decrementing. With countdownSeconds 3, the
                            ' first call shows 3 and moves to 2; the ticks then show 2, 1 and 0,
                            ' and on the third tick the dialog closes with OK.
                            Dim updateCountdown As Action = Sub()
                                                                If automaticEnabled Then
                                                                    progressLabel.Text = remainingSeconds.ToString(CultureInfo.InvariantCulture) & " 秒後自動更新"
                                                                    progressBar.Value = Math.Max(0, remainingSeconds)
                                                                    If remainingSeconds <= 0 Then
                                                                        countdownTimer.Stop()
                                                                        ' When updating is disabled, the countdown stops at
                                                                        ' 0 without closing, leaving the user to press the
                                                                        ' later button.
                                                                        If updateEnabled Then closeDialog(DialogResult.OK)
                                                                        Return
                                                                    End If
                                                                    remainingSeconds -= 1
                                                                Else
                                                                    ' Without a countdown, the label shows a fixed hint
                                                                    ' in a muted colour that depends on whether updating
                                                                    ' is possible.
                                                                    progressLabel.ForeColor = accentMutedColor
                                                                    progressLabel.Text = If(updateEnabled, "請按「立即更新」開始更新", "目前無法更新，請稍後再試")
                                                                End If
                                                                ' Required prompts label this button as closing the
                                                                ' program. Its result is still Cancel, so acting on
                                                                ' that is left to the caller.
                                                                laterButton.Text = If(currentRequired, "關閉程式", "稍後再說")
                                                            End Sub
                            ' Moves the bottom block either below the expanded notes box (header +
                            ' 424) or into its slot (header + 216). When collapsed, the bar is at
                            ' 256, the buttons at 284 to 326, and the client height is 350.
                            Dim updateNotesLayout As Action = Sub()
                                                                  notesTextBox.Visible = showNotes
                                                                  Dim bottomTop As Integer = headerHeight + If(showNotes, 424, 216)
                                                                  progressBar.Top = bottomTop
                                                                  updateButton.Top = bottomTop + 28
                                                                  laterButton.Top = bottomTop + 28
                                                                  owner.ClientSize = New Size(640, laterButton.Bottom + 24)
                                                              End Sub
                            AddHandler toggleNotesButton.Click, Sub(sender, e)
                                                                    showNotes = Not showNotes
                                                                    toggleNotesButton.Text = If(showNotes, "隱藏改版內容", "顯示改版內容")
                                                                    updateNotesLayout()
                                                                End Sub
                            AddHandler updateButton.Click, Sub(sender, e) closeDialog(DialogResult.OK)
                            AddHandler laterButton.Click, Sub(sender, e) closeDialog(DialogResult.Cancel)
                            AddHandler closeButton.Click, Sub(sender, e) closeDialog(DialogResult.Cancel)
                            AddHandler countdownTimer.Tick, Sub(sender, e) updateCountdown()
                            ' A required prompt can only be closed through closeDialog; every
                            ' other close attempt is cancelled.
                            AddHandler owner.FormClosing, Sub(sender, e)
                                                              If currentRequired AndAlso Not closeRequested Then e.Cancel = True
                                                          End Sub
                            ' The countdown starts only once the dialog is visible, and focus goes
                            ' to the button the mode wants pressed first.
                            AddHandler owner.Shown, Sub(sender, e)
                                                        If automaticEnabled Then countdownTimer.Start()
                                                        If currentRequired Then updateButton.Focus() Else laterButton.Focus()
                                                    End Sub

                            ' One-second ticks, matching the seconds shown in the label.
                            countdownTimer.Interval = 1000
                            ' These calls fill the label, the bar and the client size before the
                            ' first paint. The countdown call also moves the count down by one
                            ' second before the form is shown.
                            updateCountdown()
                            updateNotesLayout()

                            ' While this prompt is up, the simple SetMessageDialog overload sees
                            ' the flag and drops its messages.
                            isDialogOpen = True

                            Try
                                ' Owned by the login form. The Finally block stops the timer and
                                ' clears the flag even if ShowDialog throws.
                                Return owner.ShowDialog(Me)
                            Finally
                                countdownTimer.Stop()
                                isDialogOpen = False
                            End Try
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Function


    ''' <summary>
    ''' Clears the path text box when this button is clicked.
    ''' </summary>
    Private Sub Btn_loginNotice_Click(sender As Object, e As EventArgs) Handles Btn_loginNotice.Click
        TB_PingZhengPath.Text = ""
    End Sub

    Private Sub Guna2HtmlLabel8_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel8.Click
    End Sub


    ''' <summary>
    ''' The task is started and not awaited, so the caller returns at once and any failure has to be
    ''' handled inside the async method.
    ''' </summary>
    Public Sub QueueHostProblemReportInBackground(ByVal message As String, ByVal logDate As String, ByVal includeLog As Boolean)
        ' Host 通訊在另一條執行緒進行，不阻塞登入表單的 UI 執行緒
        Dim runner As Task = QueueHostProblemReportInBackgroundAsync(message, logDate, includeLog)
    End Sub

    ''' <summary>
    ''' Marks the log session ready before resuming, so the session counts as ready by the time the
    ''' pending upload restarts.
    ''' </summary>
    Friend Sub NotifyHostReportLogSessionAcknowledged()
        HostReportLogSessionReady = True
        ResumePendingHostReportLogUpload()
    End Sub

    ''' <summary>
    ''' Marks both the log and reply sessions as not ready, then detaches any waiting request under
    ''' the gate. It faults that request outside the lock, so a continuation that runs synchronously
    ''' never runs while the gate is held.
    ''' </summary>
    Friend Sub SuspendHostReportLogSession()
        HostReportLogSessionReady = False
        SuspendHostReportReplySession()
        Dim pendingReply As TaskCompletionSource(Of JObject) = Nothing
        SyncLock HostReportLogReplyGate
            pendingReply = HostReportLogPendingReply
            HostReportLogPendingReply = Nothing
            HostReportLogExpectedCommand = String.Empty
        End SyncLock
        If pendingReply IsNot Nothing Then
            ' This exact message is what IsRetryableHostReportLogFailure looks for to treat a
            ' dropped session as retryable.
            pendingReply.TrySetException(New IO.IOException("HOST_SESSION_DISCONNECTED"))
        End If
    End Sub

    ''' <summary>
    ''' Frames have the form "Command|json". A frame with no bar, or with an empty command before
    ''' the bar, is rejected. Only the five report commands are claimed; for any other command it
    ''' returns False so other handlers can try it.
    ''' </summary>
    Friend Function TryHandleHostReportLogFrame(ByVal frame As String) As Boolean
        If String.IsNullOrEmpty(frame) Then Return False
        Dim separatorIndex = frame.IndexOf("|"c)
        If separatorIndex <= 0 Then Return False

        Dim commandName = frame.Substring(0, separatorIndex)
        If commandName <> "HostReport" AndAlso commandName <> "HostReportStatus" AndAlso
           commandName <> "HostReportReplyAck" AndAlso commandName <> "HostReportReplyRead" AndAlso
           commandName <> "HostReportLogUpload" Then Return False

        Dim replyJson As JObject
        Try
            replyJson = JObject.Parse(frame.Substring(separatorIndex + 1))
        Catch ex As JsonException
            ' Unparseable JSON is turned into a failure reply, so a waiting request still gets an
            ' answer, which EnsureHostCommandSucceeded would reject as non-retryable, instead of
            ' waiting forever.
            replyJson = New JObject From {
                {"ok", False},
                {"error", "INVALID_HOST_JSON"}
            }
        End Try

        ' A reply completes the waiter only when its command matches the expected one exactly. For
        ' example, a HostReport frame that arrives while HostReportStatus is expected is consumed
        ' and discarded, and the waiter keeps waiting.
        Dim pendingReply As TaskCompletionSource(Of JObject) = Nothing
        SyncLock HostReportLogReplyGate
            If HostReportLogPendingReply IsNot Nothing AndAlso
               String.Equals(HostReportLogExpectedCommand, commandName, StringComparison.Ordinal) Then
                pendingReply = HostReportLogPendingReply
                HostReportLogPendingReply = Nothing
                HostReportLogExpectedCommand = String.Empty
            End If
        End SyncLock
        If pendingReply IsNot Nothing Then pendingReply.TrySetResult(replyJson)
        Return True
    End Function

    ''' <summary>
    ''' Success needs "ok" to be a JSON boolean true; a missing or null "ok" counts as failure. Four
    ''' host codes become retryable exceptions and every other code is rejected outright.
    ''' </summary>
    Private Shared Sub EnsureHostCommandSucceeded(ByVal reply As JObject)
        If reply IsNot Nothing AndAlso reply.Value(Of Boolean?)("ok").GetValueOrDefault(False) Then Return

        ' Convert.ToString of a missing "error" token gives an empty string, which the message
        ' below reports as UNKNOWN_HOST_ERROR.
        Dim errorCode As String = If(reply Is Nothing, "EMPTY_HOST_REPLY", Convert.ToString(reply("error"), CultureInfo.InvariantCulture))
        Select Case errorCode
            Case "ACTIVE_SESSION_REQUIRED", "SERVICE_UNAVAILABLE", "REPORT_RATE_LIMIT", "RETRY_REQUEST"
                Throw New FenvodexReportLogRetryableException(errorCode)
        End Select

        Throw New IO.InvalidDataException("Host 拒絕問題回報（" &
                                           (If(String.IsNullOrWhiteSpace(errorCode),
                                               "UNKNOWN_HOST_ERROR",
                                               errorCode)) &
                                           "）。")
    End Sub

    ''' <summary>
    ''' Adds the case number only when FenvodexReportReplyInbox accepts the display code. Otherwise
    ''' the prefix simply ends with a full stop.
    ''' </summary>
    Private Shared Function FormatHostReportCompletedMessage(ByVal prefix As String,
                                                            ByVal displayCode As String) As String
        If FenvodexReportReplyInbox.IsValidDisplayCode(displayCode) Then
            Return prefix & "，案件編號：" & displayCode
        End If
        Return prefix & "。"
    End Function

    ''' <summary>
    ''' Checks that the host's upload grant matches the local snapshot. The report id is compared
    ''' case-insensitively, the byte size exactly, the SHA-256 text case-sensitively, and the method
    ''' must be exactly "PUT". A missing sizeBytes becomes -1 and so can never match.
    ''' </summary>
    Private Shared Sub ValidateTicketReply(ByVal reply As JObject,
                                           ByVal reportId As String,
                                           ByVal payload As FenvodexReportLogPayload)
        If Not String.Equals(Convert.ToString(reply("reportId"), CultureInfo.InvariantCulture), reportId, StringComparison.OrdinalIgnoreCase) OrElse
           reply.Value(Of Long?)("sizeBytes").GetValueOrDefault(-1) <> payload.Bytes.Length OrElse
           Not String.Equals(Convert.ToString(reply("sha256"), CultureInfo.InvariantCulture), payload.Sha256, StringComparison.Ordinal) OrElse
           Not String.Equals(Convert.ToString(reply("method"), CultureInfo.InvariantCulture), "PUT", StringComparison.Ordinal) Then
            ' InvalidDataException maps to INVALID_LOG_OR_HOST_RESPONSE in SafeErrorCode and is
            ' not retryable.
            Throw New IO.InvalidDataException("Host 回傳的 Log 票券內容與本機快照不符。")
        End If
    End Sub

    ''' <summary>
    ''' For example, status 503 with code X gives "HTTP_503 / X". A status of 0 or less with a blank
    ''' code gives "HTTP_NO_RESPONSE / NO_HOST_CODE".
    ''' </summary>
    Private Shared Function BuildReportLogPutDiagnostic(ByVal result As FenvodexReportLogPutResult) As String
        Dim httpText = If(result.HttpStatusCode > 0,
            "HTTP_" & result.HttpStatusCode.ToString(CultureInfo.InvariantCulture),
            "HTTP_NO_RESPONSE")
        Dim hostCodeText = If(String.IsNullOrWhiteSpace(result.ErrorCode), "NO_HOST_CODE", result.ErrorCode)
        Return httpText & " / " & hostCodeText
    End Function

    ''' <summary>
    ''' Creates the outbox lazily, once, from the installation identity's storage directory and id.
    ''' Later calls reuse the same instance.
    ''' </summary>
    Private Sub EnsureHostReportLogOutbox()
        If HostReportLogOutbox IsNot Nothing Then Return
        Dim identity = FenvodexHostInstallationIdentityStore.Current
        HostReportLogOutbox = New FenvodexReportLogOutbox(identity.StorageDirectory, identity.Id)
    End Sub

    ''' <summary>
    ''' Requires the outbox to exist already. A Nothing errorCode is stored as empty, and the item
    ''' is saved through the outbox after both fields change.
    ''' </summary>
    Private Sub SetHostReportLogItemState(ByVal item As FenvodexReportLogPendingItem,
                                          ByVal state As FenvodexReportLogUploadState,
                                          ByVal errorCode As String)
        item.State = state
        item.LastErrorCode = If(errorCode, String.Empty)
        HostReportLogOutbox.Update(item)
    End Sub

    ''' <summary>
    ''' Raises the state event, writes a log line (in the failure category only for Failed), and
    ''' returns a result that mirrors the event. A Nothing reportId becomes empty in the result.
    ''' </summary>
    Private Function PublishHostReportLogState(ByVal state As FenvodexReportLogUploadState,
                                               ByVal reportId As String,
                                               ByVal displayMessage As String,
                                               ByVal canRetry As Boolean) As FenvodexReportLogUploadResult
        Dim eventArgs As New FenvodexReportLogUploadStateChangedEventArgs(state, reportId, displayMessage, canRetry)
        RaiseEvent ReportLogUploadStateChanged(Me, eventArgs)
        CTTrading.Log_Add(If(state = FenvodexReportLogUploadState.Failed, "異常", "系統"), displayMessage, False, True)
        Return New FenvodexReportLogUploadResult() With {
            .State = state,
            .ReportId = If(reportId, String.Empty),
            .DisplayMessage = displayMessage,
            .CanRetry = canRetry
        }
    End Function

    ''' <summary>
    ''' An IOException is treated as retryable only when it carries the exact disconnect marker set
    ''' by SuspendHostReportLogSession. Other IOExceptions, such as a missing log file, are final.
    ''' </summary>
    Private Shared Function IsRetryableHostReportLogFailure(ByVal ex As Exception) As Boolean
        Return TypeOf ex Is FenvodexReportLogRetryableException OrElse
               TypeOf ex Is HttpRequestException OrElse
               TypeOf ex Is TaskCanceledException OrElse
               (TypeOf ex Is IO.IOException AndAlso
                String.Equals(ex.Message, "HOST_SESSION_DISCONNECTED", StringComparison.Ordinal))
    End Function

    ''' <summary>
    ''' Maps an exception to a stable code. A retryable exception passes its host code through
    ''' unchanged, and any type not listed falls back to REPORT_LOG_FAILED.
    ''' </summary>
    Private Shared Function SafeErrorCode(ByVal ex As Exception) As String
        Dim retryable As FenvodexReportLogRetryableException = TryCast(ex, FenvodexReportLogRetryableException)
        If retryable IsNot Nothing Then Return retryable.ErrorCode
        If TypeOf ex Is HttpRequestException Then Return "UPLOAD_NETWORK_ERROR"
        If TypeOf ex Is TaskCanceledException Then Return "UPLOAD_TIMEOUT"
        If TypeOf ex Is IO.FileNotFoundException Then Return "LOG_NOT_FOUND"
        If TypeOf ex Is DecoderFallbackException Then Return "LOG_NOT_UTF8"
        If TypeOf ex Is IO.InvalidDataException Then Return "INVALID_LOG_OR_HOST_RESPONSE"
        Return "REPORT_LOG_FAILED"
    End Function

    ''' <summary>
    ''' Only InvalidDataException and ArgumentException pass their own text to the user, such as the
    ''' host-rejection message with its code or the snapshot-mismatch message. Unlisted exceptions
    ''' get a generic hint to check the host connection.
    ''' </summary>
    Private Shared Function SafeFailureMessage(ByVal ex As Exception) As String
        If TypeOf ex Is IO.FileNotFoundException Then Return "找不到指定日期的 Log。"
        If TypeOf ex Is DecoderFallbackException Then Return "Log 不是有效的 UTF-8 純文字。"
        If TypeOf ex Is UnauthorizedAccessException Then Return "沒有讀取 Log 或保存待送狀態的權限。"
        If TypeOf ex Is IO.InvalidDataException OrElse TypeOf ex Is ArgumentException Then Return ex.Message
        Return "請確認 Host 連線後再試。"
    End Function

    ''' <summary>
    ''' Only sets the flag; SendHostReportReplyAck checks it before sending.
    ''' </summary>
    Friend Sub NotifyHostReportReplySessionAcknowledged()
        HostReportReplySessionReady = True
    End Sub

    ''' <summary>
    ''' Restores notifications first, then starts flushing pending read receipts without waiting for
    ''' it to finish.
    ''' </summary>
    Friend Sub ResumeHostReportReplyAfterMainScreenReady()
        RestoreHostReportReplyNotifications()
        Dim runner As Task = FlushPendingHostReportReplyReadsAsync()
    End Sub

    Friend Sub SuspendHostReportReplySession()
        HostReportReplySessionReady = False
    End Sub

    ''' <summary>
    ''' Claims every frame that starts with the reply prefix, even invalid ones, which are logged
    ''' and ignored so no other handler picks them up. The report id must parse as a non-empty GUID,
    ''' the display code must be valid, and revision must be at least 1; a missing revision becomes
    ''' 0 and is rejected.
    ''' </summary>
    Friend Function TryHandleHostReportReplyFrame(ByVal frame As String) As Boolean
        If String.IsNullOrEmpty(frame) OrElse Not frame.StartsWith("HostReportReply|", StringComparison.Ordinal) Then
            Return False
        End If
        Try
            Dim payload As JObject = JObject.Parse(frame.Substring("HostReportReply|".Length))
            Dim reportId As String = Convert.ToString(payload("reportId"), CultureInfo.InvariantCulture)
            Dim displayCode As String = Convert.ToString(payload("displayCode"), CultureInfo.InvariantCulture)
            Dim revision As Integer = payload.Value(Of Integer?)("revision").GetValueOrDefault(0)
            Dim parsedReportId As Guid
            If Not Guid.TryParse(reportId, parsedReportId) OrElse parsedReportId = Guid.Empty OrElse Not FenvodexReportReplyInbox.IsValidDisplayCode(displayCode) OrElse revision < 1 Then
                CTTrading.Log_Add("異常", "收到格式不符的客服回覆通知，已忽略。", False, False)
                Return True
            End If
            ' The id is normalised to the lowercase hyphenated "D" format, and the processing task
            ' is started without being awaited.
            Dim runner As Task = ProcessHostReportReplyEventAsync(parsedReportId.ToString("D"), displayCode, revision)
        Catch ex As JsonException
            CTTrading.Log_Add("異常", "收到無法解析的客服回覆通知，已忽略。", False, False)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Sends only while the reply session is acknowledged and the websocket reports a connection.
    ''' Any exception from Send is caught and dropped, so the acknowledgement is best-effort and
    ''' never reaches the caller.
    ''' </summary>
    Private Sub SendHostReportReplyAck(ByVal reportId As String, ByVal revision As Integer)
        If Not HostReportReplySessionReady OrElse Not GetWebSocketStatus() Then Return
        Try
            websocket.Send("HostReportReplyAck|" & (New JObject() From {
                {"reportId", reportId},
                {"revision", revision}
            }).ToString(Formatting.None))
        Catch ex As Exception
        End Try
    End Sub


End Class

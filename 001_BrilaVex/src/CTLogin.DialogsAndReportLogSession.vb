' Builds the login form's update-notice dialog and its plain message dialog, and handles the host
' frames for problem-report log uploads and customer-service reply notices. The update dialog lays
' out its controls in code, runs a one-second countdown, and maps each button or the countdown's
' end to a DialogResult. Both dialog methods share the isDialogOpen flag. A log request waits on
' one pending TaskCompletionSource guarded by HostReportLogReplyGate. TryHandleHostReportLogFrame
' completes it when a frame with the expected command arrives, and SuspendHostReportLogSession
' faults it when the session drops. Shared helpers check host replies, turn exceptions into
' retryable flags, error codes and user messages, and restore unread reply notices onto the
' trading form.
Imports System.Globalization
Imports Guna.UI2.WinForms
Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports Newtonsoft.Json
Partial Public Class CTLogin
    Inherits Form

    ''' <summary>對話框</summary>
    Private Function SetMessageDialog(caption As String, text As String, msgType As String,
                                      countdownSeconds As Integer, required As Boolean,
                                      automaticActionEnabled As Boolean, updateActionEnabled As Boolean,
                                      targetVersion As String) As DialogResult

        ' Calls from a worker thread are re-run on the UI thread through Invoke. This blocks the
        ' caller until the dialog closes, and the boxed DialogResult comes back as an Object that
        ' must be cast.
        If InvokeRequired Then
            Return CType(Invoke(
                New Func(Of String, String, String, Integer, Boolean, Boolean, Boolean, String, DialogResult)(AddressOf SetMessageDialog),
                caption,
                text,
                msgType,
                countdownSeconds,
                required,
                automaticActionEnabled,
                updateActionEnabled,
                targetVersion),
                DialogResult)
        End If

        ' The countdown only runs when automaticActionEnabled is set, and then starts at no less
        ' than 1. For example, countdownSeconds 5 gives 5 and 0 gives 1, which ends about one
        ' second after Shown. Without the automatic action it is 0, so the label shows its static
        ' end message from the start.
        Dim remainingSeconds = If(automaticActionEnabled, Math.Max(1, countdownSeconds), 0)
        Dim releaseNotes = FormatHostUpdateNotes(text)
        ' The summary comes from the already formatted notes, so both the one-line summary and the
        ' notes box show the same text.
        Dim releaseSummary = BuildHostUpdateSummary(releaseNotes)
        Dim publishDate = DateTime.Now.ToString("yyyy/MM/dd")
        Dim hasUpdateNotes = Not String.IsNullOrWhiteSpace(releaseNotes)
        Dim updateNotesVisible = False
        ' An "error" type, in any letter case, gives a red accent; every other type gives amber.
        ' The accent is used by the countdown label, the progress bar and the primary button.
        Dim accent = If(msgType.Equals("error", StringComparison.OrdinalIgnoreCase),
                        Color.FromArgb(220, 68, 68),
                        Color.FromArgb(233, 181, 80))
        Dim secondary = Color.FromArgb(174, 181, 191)
        ' The header height; every vertical position below is an offset from it, so changing it
        ' moves the whole body.
        Dim contentHeight = 40

        Using dialog As New Form()
            Using timer As New System.Windows.Forms.Timer()

                Using shell As New Guna2BorderlessForm()

                    Using dragHeader As New Guna2DragControl()

                        Using dragBody As New Guna2DragControl()

                            Dim actionCompleted As Action(Of DialogResult)

                            Dim updateLayoutForNotes As Action

                            Dim updateCountdownLabel As Action

                            dialog.Text = caption
                            dialog.StartPosition = FormStartPosition.CenterParent
                            dialog.FormBorderStyle = FormBorderStyle.None
                            dialog.MaximizeBox = False
                            dialog.MinimizeBox = False
                            dialog.ShowInTaskbar = False
                            dialog.BackColor = Color.FromArgb(247, 248, 250)
                            dialog.Font = New Font("Microsoft JhengHei UI", 10.0!, FontStyle.Regular)

                            shell.BorderRadius = 16
                            shell.ContainerControl = dialog
                            ' Dragging the whole form through the shell is turned off; the dialog
                            ' moves only through the two drag controls set up below.
                            shell.DragForm = False
                            shell.HasFormShadow = True
                            shell.ResizeForm = False
                            shell.TransparentWhileDrag = False

                            Dim headerPanel As New Guna2Panel() With {
                                .BackColor = Color.White,
                                .Location = Point.Empty,
                                .Size = New Size(640, contentHeight)
                            }

                            Dim headerTag As New Guna2HtmlLabel() With {
                                .AutoSize = False,
                                .BackColor = Color.Transparent,
                                .Font = New Font("Microsoft JhengHei UI", 9.0!, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(65, 72, 82),
                                .Location = New Point(16, 4),
                                .Size = New Size(520, 32),
                                .Text = If(required, "FenvoDex 必要更新", "FenvoDex 更新通知"),
                                .TextAlignment = ContentAlignment.MiddleLeft
                            }

                            ' The close button is hidden for a required update. Closing then goes
                            ' through laterButton, which still returns Cancel.
                            Dim closeButton As New Guna2Button() With {
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
                                .BorderRadius = 8,
                                .FillColor = Color.Transparent,
                                .Font = New Font("Segoe UI", 13.0!, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(65, 72, 82),
                                .Location = New Point(598, 4),
                                .Size = New Size(34, 32),
                                .Text = "×",
                                .Visible = Not required
                            }

                            headerPanel.Controls.Add(headerTag)
                            headerPanel.Controls.Add(closeButton)

                            dragHeader.ContainerControl = dialog
                            dragHeader.TargetControl = headerPanel
                            dragHeader.TransparentWhileDrag = False

                            dragBody.ContainerControl = dialog
                            ' The header tag label covers most of the header panel and would take
                            ' the mouse events, so it needs its own drag target for the dialog to
                            ' stay movable from the header.
                            dragBody.TargetControl = headerTag
                            dragBody.TransparentWhileDrag = False

                            Dim headerLine As New Guna2Panel() With {
                                .BackColor = Color.FromArgb(230, 234, 240),
                                .Location = New Point(0, contentHeight),
                                .Size = New Size(640, 1)
                            }

                            Dim titleLabel As New Guna2HtmlLabel() With {
                                .AutoSize = False,
                                .BackColor = Color.Transparent,
                                .Font = New Font("Microsoft JhengHei UI", 16.0!, FontStyle.Bold),
                                .ForeColor = Color.FromArgb(38, 43, 52),
                                .Location = New Point(24, contentHeight + 22),
                                .Size = New Size(592, 38),
                                .Text = caption,
                                .TextAlignment = ContentAlignment.MiddleLeft
                            }

                            Dim metaPanel As New Guna2Panel() With {
                                .BorderColor = Color.FromArgb(224, 228, 235),
                                .BorderRadius = 8,
                                .BorderThickness = 1,
                                .FillColor = Color.White,
                                .Location = New Point(24, contentHeight + 66),
                                .Size = New Size(592, 62)
                            }

                            Dim versionLabel As New Label() With {
                                .AutoSize = False,
                                .BackColor = Color.Transparent,
                                .Font = New Font("Microsoft JhengHei UI", 8.5!, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(96, 104, 116),
                                .Location = New Point(12, 6),
                                .Size = New Size(566, 20),
                                .Text = "版本 " + targetVersion + "　｜　通知日期 " + publishDate,
                                .TextAlign = ContentAlignment.MiddleLeft
                            }

                            Dim summaryLabel As New Label() With {
                                .AutoSize = False,
                                .AutoEllipsis = True,
                                .BackColor = Color.Transparent,
                                .Font = New Font("Microsoft JhengHei UI", 9.0!, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(54, 60, 70),
                                .Location = New Point(12, 28),
                                .Size = New Size(566, 26),
                                .Text = "更新重點｜" + releaseSummary,
                                .TextAlign = ContentAlignment.MiddleLeft
                            }

                            metaPanel.Controls.Add(versionLabel)
                            metaPanel.Controls.Add(summaryLabel)

                            Dim countdownLabel = New Guna2HtmlLabel() With {
                                .AutoSize = False,
                                .BackColor = Color.Transparent,
                                .Font = New Font("Microsoft JhengHei UI", 11.0!, FontStyle.Bold),
                                .ForeColor = accent,
                                .Location = New Point(24, contentHeight + 136),
                                .Size = New Size(592, 30),
                                .TextAlignment = ContentAlignment.MiddleLeft
                            }

                            Dim toggleNotesButton = New Guna2Button() With {
                                .BorderRadius = 7,
                                .FillColor = Color.FromArgb(235, 238, 243),
                                .Font = New Font("Microsoft JhengHei UI", 9.0!, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(70, 78, 90),
                                .Location = New Point(24, contentHeight + 174),
                                .Size = New Size(138, 32),
                                .Text = If(updateNotesVisible, "隱藏改版內容", "顯示改版內容"),
                                .Visible = hasUpdateNotes
                            }

                            Dim notesTextBox = New Guna2TextBox() With {
                                .BorderColor = Color.FromArgb(218, 222, 230),
                                .BorderRadius = 8,
                                .Cursor = Cursors.IBeam,
                                .DefaultText = releaseNotes,
                                .FillColor = Color.White,
                                .Font = New Font("Microsoft JhengHei UI", 10.0!, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(54, 60, 70),
                                .Location = New Point(24, contentHeight + 216),
                                .Multiline = True,
                                .ReadOnly = True,
                                .ScrollBars = ScrollBars.Vertical,
                                .Size = New Size(592, 190),
                                .Visible = updateNotesVisible
                            }

                            ' Maximum uses the same Max(1, …) floor as remainingSeconds, so a zero
                            ' countdown still gives a valid bar range and Value never exceeds
                            ' Maximum.
                            Dim countdownBar = New Guna2ProgressBar() With {
                                .BorderRadius = 4,
                                .FillColor = Color.FromArgb(226, 229, 235),
                                .Location = New Point(24, contentHeight + 424),
                                .Maximum = Math.Max(1, countdownSeconds),
                                .ProgressColor = accent,
                                .ProgressColor2 = accent,
                                .Size = New Size(592, 8),
                                .Value = remainingSeconds,
                                .Visible = automaticActionEnabled
                            }

                            ' When the update is required and no automatic action runs, the button
                            ' reads as a retry. Enabled follows updateActionEnabled, so a required
                            ' update with no action offered leaves only the close option usable.
                            Dim primaryButton = New Guna2Button() With {
                                .BorderRadius = 8,
                                .FillColor = accent,
                                .Font = New Font("Microsoft JhengHei UI", 10.0!, FontStyle.Bold),
                                .ForeColor = Color.White,
                                .Location = New Point(332, contentHeight + 452),
                                .Size = New Size(132, 42),
                                .Text = If(required AndAlso Not automaticActionEnabled, "重試更新", "立即更新"),
                                .Enabled = updateActionEnabled,
                                .TabIndex = If(required, 0, 1)
                            }

                            Dim laterButton = New Guna2Button() With {
                                .BorderColor = Color.FromArgb(190, 196, 205),
                                .BorderRadius = 8,
                                .BorderThickness = 1,
                                .FillColor = Color.White,
                                .Font = New Font("Microsoft JhengHei UI", 10.0!, FontStyle.Regular),
                                .ForeColor = Color.FromArgb(65, 72, 82),
                                .Location = New Point(476, contentHeight + 452),
                                .Size = New Size(140, 42),
                                .Text = If(required, "關閉", "稍後再說"),
                                .TabIndex = If(required, 1, 0)
                            }

                            dialog.Controls.Add(headerPanel)
                            dialog.Controls.Add(headerLine)
                            dialog.Controls.Add(titleLabel)
                            dialog.Controls.Add(metaPanel)
                            dialog.Controls.Add(countdownLabel)
                            dialog.Controls.Add(toggleNotesButton)
                            dialog.Controls.Add(notesTextBox)
                            dialog.Controls.Add(countdownBar)
                            dialog.Controls.Add(primaryButton)
                            dialog.Controls.Add(laterButton)

                            ' Setting DialogResult on a form shown with ShowDialog closes it, so
                            ' this one delegate is the only way any button or the timer ends the
                            ' dialog. The timer is stopped first so no Tick runs while the form
                            ' closes.
                            actionCompleted = Sub(result As DialogResult)
                                                  timer.Stop()
                                                  dialog.DialogResult = result
                                              End Sub

                            updateLayoutForNotes = Sub()
                                                       ' The client height is 482 with the notes hidden and
                                                       ' 692 when the notes are shown and exist. The bar
                                                       ' sits 58 px and the buttons 30 px above the bottom:
                                                       ' at 482 they land at 424 and 452, and at 692 at 634
                                                       ' and 662. This leaves room for the notes box, which
                                                       ' runs from 256 to 446.
                                                       Dim targetHeight = 482 + If(updateNotesVisible AndAlso hasUpdateNotes, 210, 0)
                                                       If dialog.ClientSize.Height <> targetHeight Then
                                                           dialog.ClientSize = New Size(640, targetHeight)
                                                       End If
                                                       metaPanel.Visible = True
                                                       notesTextBox.Visible = updateNotesVisible AndAlso hasUpdateNotes

                                                       toggleNotesButton.Text = If(updateNotesVisible, "隱藏改版內容", "顯示改版內容")
                                                       countdownLabel.Top = contentHeight + 136
                                                       toggleNotesButton.Top = contentHeight + 174
                                                       notesTextBox.Top = contentHeight + 216
                                                       countdownBar.Top = targetHeight - 58
                                                       primaryButton.Top = targetHeight - 30
                                                       laterButton.Top = targetHeight - 30
                                                   End Sub

                            updateCountdownLabel = Sub()
                                                       ' With time left, the label shows the seconds
                                                       ' remaining. At zero, a required update with no
                                                       ' action shows the official-page message, and any
                                                       ' other case shows the installer-opening message.
                                                       countdownLabel.Text = If(remainingSeconds > 0,
                                                           If(required, "將於 ", "自動安裝約在 ") & remainingSeconds & " 秒後開始，更新期間請勿關閉視窗。",
                                                           If(required AndAlso Not updateActionEnabled,
                                                              "已開啟官方頁面，請完成更新後重新檢查。",
                                                              "正在開啟安裝精靈..."))
                                                       ' The clamp keeps Value within the bar's range even
                                                       ' if remainingSeconds is larger than Maximum.
                                                       countdownBar.Value = Math.Min(remainingSeconds, countdownBar.Maximum)
                                                   End Sub

                            AddHandler toggleNotesButton.Click,
                                Sub()
                                    ' This flips the shared flag, and the layout is then
                                    ' recomputed from it, so the button text, the box's visibility
                                    ' and the form height all change together.
                                    updateNotesVisible = Not updateNotesVisible
                                    updateLayoutForNotes()
                                End Sub

                            AddHandler primaryButton.Click,
                                Sub()
                                    ' Retry tells the caller the user asked to update now; Cancel
                                    ' means later or closed; OK means the countdown reached zero.
                                    actionCompleted(DialogResult.Retry)
                                End Sub

                            AddHandler laterButton.Click,
                                Sub()
                                    actionCompleted(DialogResult.Cancel)
                                End Sub

                            AddHandler closeButton.Click,
                                Sub()
                                    actionCompleted(DialogResult.Cancel)
                                End Sub

                            AddHandler timer.Tick,
                                Sub()
                                    ' Each one-second tick counts down one step. With 3 seconds,
                                    ' the first two ticks show 2 and 1, and the third reaches 0
                                    ' and returns OK without updating the label again.
                                    remainingSeconds -= 1
                                    If remainingSeconds > 0 Then
                                        updateCountdownLabel()
                                    Else
                                        timer.Stop()
                                        actionCompleted(DialogResult.OK)
                                    End If
                                End Sub

                            AddHandler dialog.FormClosing,
                                Sub(sender As Object, e As FormClosingEventArgs)
                                    ' The timer is stopped however the form closes, so no Tick can
                                    ' touch disposed controls.
                                    If remainingSeconds >= 0 AndAlso timer.Enabled Then
                                        timer.Stop()
                                    End If
                                End Sub

                            AddHandler dialog.Shown,
                                Sub()
                                    ' The countdown starts only once the form is on screen, so the
                                    ' time spent building the form does not count against it.
                                    If automaticActionEnabled Then
                                        timer.Start()
                                    End If
                                End Sub

                            timer.Interval = 1000

                            ' The layout and label are set before showing, because the form's size
                            ' and the bar positions only come from updateLayoutForNotes.
                            updateLayoutForNotes()
                            updateCountdownLabel()
                            ' The flag is raised while the modal dialog is open so the simple
                            ' SetMessageDialog overload skips its messages meanwhile. The Finally
                            ' block clears the flag and stops the timer even if ShowDialog throws.
                            isDialogOpen = True

                            Try
                                ' Return inside the nested Using blocks still disposes the timer,
                                ' the drag controls, the shell and the dialog after ShowDialog
                                ' ends.
                                Return dialog.ShowDialog(Me)
                            Finally
                                timer.Stop()
                                isDialogOpen = False
                            End Try

                        End Using
                    End Using
                End Using
            End Using
        End Using

    End Function

    ''' <summary>
    ''' A simple single-button message box sharing isDialogOpen with the update dialog. A message
    ''' that arrives while either dialog is open is dropped, not queued.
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
                ' The type is lower-cased before matching. "success" and any unknown type both use
                ' the Information icon.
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
            ' The flag is cleared once Show returns, so the next message can be shown.
            isDialogOpen = False
        End If
    End Sub


    ''' <summary>
    ''' Formatting is left to HostUpdateNotesFormatter; the dialog relies on its output using CRLF
    ''' line breaks when it builds the summary.
    ''' </summary>
    Private Function FormatHostUpdateNotes(ByVal text As String) As String
        Return HostUpdateNotesFormatter.Format(text)
    End Function

    ''' <summary>
    ''' The summary is the first non-blank line of the formatted notes, trimmed and cut to 72
    ''' characters. A 100-character first line becomes its first 72 characters, with trailing spaces
    ''' removed, plus "…". Null or blank notes give the fixed prompt to open the change notes.
    ''' </summary>
    Private Function BuildHostUpdateSummary(ByVal formattedNotes As String) As String
        Dim firstNoteLine As String = String.Empty
        ' Lines are split only on CRLF. Notes that use bare LF stay one line here, and the
        ' 72-character cut then applies to the whole text.
        For Each rawLine As String In (If(formattedNotes, String.Empty)).Split(New String() {ChrW(13) & ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
            Dim normalized As String = rawLine.Trim()
            If normalized.Length = 0 Then Continue For
            firstNoteLine = normalized
            Exit For
        Next

        If firstNoteLine.Length = 0 Then Return "請開啟改版內容查看本次更新說明。"
        If firstNoteLine.Length > 72 Then
            firstNoteLine = firstNoteLine.Substring(0, 72).TrimEnd() & "…"
        End If

        Return firstNoteLine
    End Function

    Private Sub Guna2HtmlLabel8_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel8.Click

    End Sub

    ''' <summary>
    ''' Starts the async report and discards the task, so the caller returns at once. Failures
    ''' surface only through whatever the async path itself reports.
    ''' </summary>
    Public Sub QueueHostProblemReportInBackground(message As String, logDate As String, includeLog As Boolean)
        Dim ignored = QueueHostProblemReportInBackgroundAsync(message, logDate, includeLog)
    End Sub

    Friend Sub NotifyHostReportLogSessionAcknowledged()
        ' The flag is set before the resume call, so the pending upload sees a ready session.
        HostReportLogSessionReady = True
        ResumePendingHostReportLogUpload()
    End Sub

    ''' <summary>
    ''' Called when the host session drops. It marks both the log and reply sessions as not ready,
    ''' then detaches any waiting request under the lock. The request is faulted outside the lock
    ''' with HOST_SESSION_DISCONNECTED, which IsRetryableHostReportLogFailure treats as retryable.
    ''' </summary>
    Friend Sub SuspendHostReportLogSession()
        HostReportLogSessionReady = False
        SuspendHostReportReplySession()
        Dim failedReply As TaskCompletionSource(Of JObject) = Nothing
        SyncLock HostReportLogReplyGate
            failedReply = HostReportLogPendingReply
            HostReportLogPendingReply = Nothing
            HostReportLogExpectedCommand = String.Empty
        End SyncLock
        If failedReply IsNot Nothing Then
            failedReply.TrySetException(New IO.IOException("HOST_SESSION_DISCONNECTED"))
        End If
    End Sub

    ''' <summary>
    ''' A frame is "Command|json". It returns False when there is no "|", when the command is empty,
    ''' or when the command is not one of the five report commands, so other handlers can try the
    ''' frame. Any recognised frame returns True even when no request is waiting for it.
    ''' </summary>
    Friend Function TryHandleHostReportLogFrame(frame As String) As Boolean
        If String.IsNullOrEmpty(frame) Then Return False
        Dim separatorIndex = frame.IndexOf("|"c)
        If separatorIndex <= 0 Then Return False

        Dim command = frame.Substring(0, separatorIndex)
        If command <> "HostReport" AndAlso
           command <> "HostReportStatus" AndAlso
           command <> "HostReportReplyAck" AndAlso
           command <> "HostReportReplyRead" AndAlso
           command <> "HostReportLogUpload" Then Return False

        Dim reply As JObject
        Try
            ' Bad JSON is turned into a failed reply, not a thrown error. A waiting request then
            ' still completes, and EnsureHostCommandSucceeded rejects it with the non-retryable
            ' INVALID_HOST_JSON code.
            reply = JObject.Parse(frame.Substring(separatorIndex + 1))
        Catch ex As JsonException
            reply = New JObject From {
                {"ok", False},
                {"error", "INVALID_HOST_JSON"}
            }
        End Try

        Dim waiter As TaskCompletionSource(Of JObject) = Nothing
        ' Only one request waits at a time. It is completed only when the frame's command matches
        ' the expected command exactly, and then it is cleared so a late duplicate frame is
        ' ignored. The result is set outside the lock so continuations do not run while the lock
        ' is held.
        SyncLock HostReportLogReplyGate
            If HostReportLogPendingReply IsNot Nothing AndAlso
               String.Equals(HostReportLogExpectedCommand, command, StringComparison.Ordinal) Then
                waiter = HostReportLogPendingReply
                HostReportLogPendingReply = Nothing
                HostReportLogExpectedCommand = String.Empty
            End If
        End SyncLock
        If waiter IsNot Nothing Then waiter.TrySetResult(reply)
        Return True
    End Function

    ''' <summary>
    ''' A reply passes only when "ok" is the boolean true; a missing or null "ok" counts as failure.
    ''' Four host codes throw the retryable exception. Every other code, including EMPTY_HOST_REPLY
    ''' for a null reply and INVALID_HOST_JSON, throws InvalidDataException with the code in its
    ''' message, or UNKNOWN_HOST_ERROR when the code is blank.
    ''' </summary>
    Private Shared Sub EnsureHostCommandSucceeded(reply As JObject)
        If reply IsNot Nothing AndAlso reply.Value(Of Boolean?)("ok").GetValueOrDefault() Then
            Return
        End If
        Dim errorCode = If(reply Is Nothing, "EMPTY_HOST_REPLY", Convert.ToString(reply("error"), CultureInfo.InvariantCulture))
        Select Case errorCode
            Case "ACTIVE_SESSION_REQUIRED", "SERVICE_UNAVAILABLE", "REPORT_RATE_LIMIT", "RETRY_REQUEST"
                Throw New FenvodexReportLogRetryableException(errorCode)
        End Select
        Throw New IO.InvalidDataException("Host 拒絕問題回報（" & If(String.IsNullOrWhiteSpace(errorCode), "UNKNOWN_HOST_ERROR", errorCode) & "）。")
    End Sub

    ''' <summary>
    ''' The case number is added only when it is a valid display code; otherwise the message just
    ''' ends with a full stop.
    ''' </summary>
    Private Shared Function FormatHostReportCompletedMessage(prefix As String, displayCode As String) As String
        If FenvodexReportReplyInbox.IsValidDisplayCode(displayCode) Then
            Return prefix & "，案件編號：" & displayCode
        End If
        Return prefix & "。"
    End Function

    ''' <summary>
    ''' The upload ticket must echo the local snapshot. The reportId is compared ignoring case, the
    ''' sizeBytes must equal the payload's byte length (a missing value reads as -1 and never
    ''' matches), the sha256 must match exactly, and the method must be "PUT". Any mismatch throws
    ''' InvalidDataException, which is classed as not retryable.
    ''' </summary>
    Private Shared Sub ValidateTicketReply(reply As JObject, reportId As String, payload As FenvodexReportLogPayload)
        If String.Equals(Convert.ToString(reply("reportId"), CultureInfo.InvariantCulture), reportId, StringComparison.OrdinalIgnoreCase) AndAlso
           reply.Value(Of Long?)("sizeBytes").GetValueOrDefault(-1L) = payload.Bytes.Length AndAlso
           String.Equals(Convert.ToString(reply("sha256"), CultureInfo.InvariantCulture), payload.Sha256, StringComparison.Ordinal) AndAlso
           String.Equals(Convert.ToString(reply("method"), CultureInfo.InvariantCulture), "PUT", StringComparison.Ordinal) Then
            Return
        End If
        Throw New IO.InvalidDataException("Host 回傳的 Log 票券內容與本機快照不符。")
    End Sub

    ''' <summary>
    ''' Builds a short status string, for example "HTTP_503 / NO_HOST_CODE", or "HTTP_NO_RESPONSE /
    ''' &lt;code&gt;" when no status code was received (HttpStatusCode 0).
    ''' </summary>
    Private Shared Function BuildReportLogPutDiagnostic(result As FenvodexReportLogPutResult) As String
        Dim status = If(result.HttpStatusCode > 0,
                        "HTTP_" & result.HttpStatusCode.ToString(CultureInfo.InvariantCulture),
                        "HTTP_NO_RESPONSE")
        Dim hostCode = If(String.IsNullOrWhiteSpace(result.ErrorCode),
                          "NO_HOST_CODE",
                          result.ErrorCode)
        Return status & " / " & hostCode
    End Function

    ''' <summary>
    ''' Creates the outbox once, on first use, keyed on the installation's storage directory and id.
    ''' Later calls reuse the same instance.
    ''' </summary>
    Private Sub EnsureHostReportLogOutbox()
        If HostReportLogOutbox IsNot Nothing Then Return
        Dim identity = FenvodexHostInstallationIdentityStore.Current
        HostReportLogOutbox = New FenvodexReportLogOutbox(identity.StorageDirectory, identity.Id)
    End Sub

    ''' <summary>
    ''' Requires EnsureHostReportLogOutbox to have run first. A null errorCode is stored as an empty
    ''' string, and every state change is saved through the outbox at once.
    ''' </summary>
    Private Sub SetHostReportLogItemState(item As FenvodexReportLogPendingItem,
                                          state As FenvodexReportLogUploadState,
                                          errorCode As String)
        item.State = state
        item.LastErrorCode = If(errorCode, String.Empty)
        HostReportLogOutbox.Update(item)
    End Sub

    ''' <summary>
    ''' Notifies listeners and writes the log, tagging Failed states as errors and all others as
    ''' system entries. The returned result carries the same values, with a null reportId stored as
    ''' empty.
    ''' </summary>
    Private Function PublishHostReportLogState(state As FenvodexReportLogUploadState,
                                               reportId As String,
                                               displayMessage As String,
                                               canRetry As Boolean) As FenvodexReportLogUploadResult
        Dim eventArgs = New FenvodexReportLogUploadStateChangedEventArgs(state, reportId, displayMessage, canRetry)
        RaiseEvent ReportLogUploadStateChanged(Me, eventArgs)
        CTTrading.Log_Add(If(state = FenvodexReportLogUploadState.Failed, "異常", "系統"), displayMessage, False, True)
        Return New FenvodexReportLogUploadResult With {
            .State = state,
            .ReportId = If(reportId, String.Empty),
            .DisplayMessage = displayMessage,
            .CanRetry = canRetry
        }
    End Function

    ''' <summary>
    ''' Only host retry codes, network errors, timeouts and a dropped session count as retryable. A
    ''' missing log, bad UTF-8, an access error or an InvalidDataException do not.
    ''' </summary>
    Private Shared Function IsRetryableHostReportLogFailure(ex As Exception) As Boolean
        Return TypeOf ex Is FenvodexReportLogRetryableException OrElse
               TypeOf ex Is HttpRequestException OrElse
               TypeOf ex Is TaskCanceledException OrElse
               (TypeOf ex Is IO.IOException AndAlso String.Equals(ex.Message, "HOST_SESSION_DISCONNECTED", StringComparison.Ordinal))
    End Function

    ''' <summary>
    ''' The order matters. Host codes from retryable exceptions pass through as-is, for example
    ''' REPORT_RATE_LIMIT. FileNotFoundException is mapped before the general cases, and an
    ''' IOException such as HOST_SESSION_DISCONNECTED falls through to REPORT_LOG_FAILED.
    ''' </summary>
    Private Shared Function SafeErrorCode(ex As Exception) As String
        Dim retryableError = TryCast(ex, FenvodexReportLogRetryableException)
        If retryableError IsNot Nothing Then Return retryableError.ErrorCode
        If TypeOf ex Is HttpRequestException Then Return "UPLOAD_NETWORK_ERROR"
        If TypeOf ex Is TaskCanceledException Then Return "UPLOAD_TIMEOUT"
        If TypeOf ex Is IO.FileNotFoundException Then Return "LOG_NOT_FOUND"
        If TypeOf ex Is Text.DecoderFallbackException Then Return "LOG_NOT_UTF8"
        If TypeOf ex Is IO.InvalidDataException Then Return "INVALID_LOG_OR_HOST_RESPONSE"
        Return "REPORT_LOG_FAILED"
    End Function

    ''' <summary>
    ''' Only InvalidDataException and ArgumentException show their own message, which is why the
    ''' messages thrown above are written for the user. Anything not listed gets the generic
    ''' check-the-host-connection text.
    ''' </summary>
    Private Shared Function SafeFailureMessage(ex As Exception) As String
        If TypeOf ex Is IO.FileNotFoundException Then Return "找不到指定日期的 Log。"
        If TypeOf ex Is Text.DecoderFallbackException Then Return "Log 不是有效的 UTF-8 純文字。"
        If TypeOf ex Is UnauthorizedAccessException Then Return "沒有讀取 Log 或保存待送狀態的權限。"
        If TypeOf ex Is IO.InvalidDataException OrElse TypeOf ex Is ArgumentException Then Return ex.Message
        Return "請確認 Host 連線後再試。"
    End Function

    Friend Sub NotifyHostReportReplySessionAcknowledged()
        HostReportReplySessionReady = True
    End Sub

    ''' <summary>
    ''' The notices are restored onto the main screen first, and then any locally pending read
    ''' confirmations are sent without waiting.
    ''' </summary>
    Friend Sub ResumeHostReportReplyAfterMainScreenReady()
        RestoreHostReportReplyNotifications()
        Dim ignored = FlushPendingHostReportReplyReadsAsync()
    End Sub

    Friend Sub SuspendHostReportReplySession()
        HostReportReplySessionReady = False
    End Sub

    ''' <summary>
    ''' Handles only frames starting with "HostReportReply|". Ack frames such as
    ''' "HostReportReplyAck|" do not match, because the character after "HostReportReply" is not
    ''' "|". A malformed push is logged and still returns True, so no other handler takes it.
    ''' </summary>
    Friend Function TryHandleHostReportReplyFrame(frame As String) As Boolean
        If String.IsNullOrEmpty(frame) OrElse Not frame.StartsWith("HostReportReply|", StringComparison.Ordinal) Then Return False
        Try
            Dim push = JObject.Parse(frame.Substring("HostReportReply|".Length))
            Dim reportId = Convert.ToString(push("reportId"), CultureInfo.InvariantCulture)
            Dim displayCode = Convert.ToString(push("displayCode"), CultureInfo.InvariantCulture)
            ' A missing revision reads as 0 and is rejected by the revision < 1 check.
            Dim revision = push.Value(Of Integer?)("revision").GetValueOrDefault()
            Dim parsedReportId As Guid
            If Not Guid.TryParse(reportId, parsedReportId) OrElse parsedReportId = Guid.Empty OrElse
               Not FenvodexReportReplyInbox.IsValidDisplayCode(displayCode) OrElse revision < 1 Then
                CTTrading.Log_Add("異常", "收到格式不符的客服回覆通知，已忽略。", False, False)
                Return True
            End If
            ' The reportId is passed on in the GUID "D" form, so braces or letter case in the push
            ' do not create a second inbox entry. The task is not awaited.
            Dim ignored = ProcessHostReportReplyEventAsync(parsedReportId.ToString("D"), displayCode, revision)
        Catch ex As JsonException
            CTTrading.Log_Add("異常", "收到無法解析的客服回覆通知，已忽略。", False, False)
        End Try
        Return True
    End Function

    Private Sub SendHostReportReplyAck(reportId As String, revision As Integer)
        ' An ack is sent only when the reply session is ready and the socket is connected. Any
        ' exception from Send is discarded, so an ack is attempted once at most.
        If Not HostReportReplySessionReady OrElse Not GetWebSocketStatus() Then Return
        Try
            websocket.Send("HostReportReplyAck|" & (New JObject From {
                {"reportId", reportId},
                {"revision", revision}
            }).ToString(Formatting.None))
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub RestoreHostReportReplyNotifications()
        ' Uses BeginInvoke, so a call from a worker thread returns at once and the restore runs
        ' later on the UI thread.
        If InvokeRequired Then
            BeginInvoke(Sub() RestoreHostReportReplyNotifications())
            Return
        End If
        Try
            EnsureHostReportReplyInbox()
            Dim tradingForm = Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
            ' Without a visible trading form nothing is shown. The items stay unread in the inbox,
            ' so a later call can still show them.
            If tradingForm Is Nothing OrElse tradingForm.IsDisposed OrElse Not tradingForm.Visible Then Return
            Dim unread = HostReportReplyInbox.GetItems().
                Where(Function(item) item.IsUnread).
                ToList()
            For Each item In unread
                tradingForm.SetAddCustomerServiceReplyNotice(item.ReportId, item.DisplayCode, item.Revision)
            Next
            ' Every unread item gets a notice, but only one popup is shown: the first unread item
            ' with a revision newer than the one last notified. For example, an item at revision 3
            ' notified at 3 is skipped, and one at revision 2 notified at 1 is shown.
            Dim newReply = unread.FirstOrDefault(Function(item) item.LastNotifiedRevision < item.Revision)
            If newReply IsNot Nothing Then ShowMainTradingReportReplyNotice(newReply)
        Catch ex As Exception
            CTTrading.Log_Add("異常", "客服回覆提醒恢復失敗。", False, False)
        End Try
    End Sub

    ''' <summary>
    ''' After the reply center confirms a read, the pending read confirmations are sent to the host
    ''' without waiting.
    ''' </summary>
    Private Sub CTReportReplyCenter_ReadConfirmed(reportId As String, revision As Integer)
        Dim ignored = FlushPendingHostReportReplyReadsAsync()
    End Sub
End Class

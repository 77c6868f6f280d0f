' Holds the login form's update prompts, its advisory card on the trading main screen, the
' host-login acknowledgement, and the steps from a confirmed login to the visible trading screen.
' A required update prompt can start the updater or exit the application, while an optional one
' lets the caller continue. Advisory cards are drawn directly onto the open CTTrading form; while
' that form is minimized the latest card's data is held in the Pending fields together with a
' restore owner, whose Resize and Disposed handlers either show the card or drop it. A login
' either finishes at once when the broker is connected, or starts Timer_LoadAPI, whose ticks
' advance the progress label and call LoginSuccess_EXE once the broker connects. The state these
' paths share includes RequiredUpdateAttemptState, HostLoginAcknowledged, DeferredHostLoginSuccess
' and MainTradingAdvisoryNotice.
Imports System.IO

Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only for an optional update whose updater was not started, meaning the caller
    ''' may carry on. Starting the updater returns False. Declining a required update exits the
    ''' application. A required update whose updater fails to start returns False after showing the
    ''' error.
    ''' </summary>
    Private Function ShowHostUpdatePrompt(ByVal required As Boolean, ByVal version As String, ByVal notes As String) As Boolean
        Dim importanceLevel As Integer = If(required, 10, 10)
        ' Always True for an optional update; for a required one only while the attempt state
        ' still allows an automatic try.
        Dim canAutomaticallyAttempt As Boolean = Not required OrElse RequiredUpdateAttemptState = FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable
        ' Despite its name this is True unless a required update finds the updater still running,
        ' and it is passed to the dialog as computed.
        Dim updaterStillRunning As Boolean = Not required OrElse RequiredUpdateAttemptState <> FenvodexRequiredUpdateAttemptState.UpdaterStillRunning
        Dim previousAttemptIncomplete As Boolean = required AndAlso RequiredUpdateAttemptState = FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete
        Dim message As String
        Dim updateNotes As String = If(notes, String.Empty)

        ' The still-running case must be tested first, because in that state
        ' canAutomaticallyAttempt is also False and the manual-retry branch below would otherwise
        ' claim it.
        If required AndAlso RequiredUpdateAttemptState = FenvodexRequiredUpdateAttemptState.UpdaterStillRunning Then
            message = "更新正在處理 " & version
            ' Caller-supplied notes are appended after a blank line only when they are non-empty.
            updateNotes = "此安裝資料夾的 ElvaLia.exe 仍在執行，系統不會重複啟動。" & If(updateNotes.Length = 0, String.Empty, vbCrLf & vbCrLf & updateNotes)
        ElseIf required AndAlso Not canAutomaticallyAttempt Then
            message = "上次更新未完成 " & version
            updateNotes = "系統偵測到這套 FenvoDex 已嘗試更新，但目前仍是舊版。為避免自動更新循環，本次只允許手動重試。" & If(updateNotes.Length = 0, String.Empty, vbCrLf & vbCrLf & updateNotes)
        Else
            message = If(required, "需要更新 " & version, "發現新版本 " & version)
        End If

        Dim promptResult As DialogResult = SetMessageDialog(message, updateNotes, If(required, "error", "warning"), importanceLevel, required, canAutomaticallyAttempt, updaterStillRunning, version)
        If promptResult = DialogResult.OK Then
            Dim updaterStartError As String = String.Empty
            ' On success the updater takes over, so False tells the caller not to continue the
            ' normal flow.
            If CTTrading.TryStartOfficialUpdater(version, RequiredMinimumVersion, required, previousAttemptIncomplete, updaterStartError) Then
                Return False
            End If
            If required Then
                ' With this state the next required prompt fails the AutomaticAttemptAvailable
                ' test and is not UpdaterStillRunning, so it lands in the manual-retry branch.
                RequiredUpdateAttemptState = FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete
            End If
            SetMessageDialog("更新程式無法啟動", If(String.IsNullOrWhiteSpace(updaterStartError), "請確認 FenvoDex 正式更新程式存在後再重試。", updaterStartError), "error")
        ElseIf required Then
            ' Declining a required update closes the verification socket before exiting, so the
            ' application never keeps running on an outdated build.
            StopAndCloseVerificationSocket(True)
            Application.Exit()
            Return False
        End If
        Return Not required
    End Function

    ''' <summary>
    ''' Looks only at the first open CTTrading form; it counts as visible only when it exists, is
    ''' not disposed and is shown.
    ''' </summary>
    Private Function IsTradingMainScreenVisible() As Boolean
        Dim owner = Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
        Return owner IsNot Nothing AndAlso Not owner.IsDisposed AndAlso owner.Visible
    End Function

    ''' <summary>
    ''' Clips the control to a rounded body with an upward triangle pointer on top. Example for a
    ''' 440-wide card with cornerRadius 16, pointerLeft 18, pointerWidth 24, pointerHeight 12:
    ''' arrowHeight 12, radius 16, diameter 32, arrowLeft = Max(16, Min(400, 18)) = 18.
    ''' </summary>
    Private Sub ApplyUpdateNoticeRegion(ByVal target As Control, ByVal cornerRadius As Integer, ByVal pointerLeft As Integer, ByVal pointerWidth As Integer, ByVal pointerHeight As Integer)
        If target Is Nothing OrElse target.IsDisposed OrElse target.Width <= 0 OrElse target.Height <= 0 Then Exit Sub
        ' The arrow is capped at Height-2 so the body always keeps some height, and it never goes
        ' negative.
        Dim arrowHeight As Integer = Math.Max(0, Math.Min(pointerHeight, target.Height - 2))
        Dim bodyTop As Integer = target.Height - arrowHeight
        ' The radius is at least 1 so the arcs stay valid, and at most half of the smaller body
        ' side so opposite corners cannot overlap.
        Dim radius As Integer = Math.Max(1, Math.Min(cornerRadius, Math.Min(target.Width, bodyTop) \ 2))
        Dim diameter As Integer = radius * 2
        ' Width-1 and bodyTop-1 keep the right and bottom edges inside the control; Bottom works
        ' out to Height-1.
        Dim bodyRect As New Rectangle(0, arrowHeight, target.Width - 1, bodyTop - 1)
        Dim arrowLeft As Integer = Math.Max(radius, Math.Min(target.Width - pointerWidth - radius, pointerLeft))
        ' The triangle base sits one pixel below the body's top edge, so the two shapes overlap
        ' and no gap appears between them.
        Dim arrowBaseY As Integer = Math.Min(target.Height - 1, arrowHeight + 1)

        ' Winding fill merges the overlapping triangle and body into one shape; alternate filling
        ' would cut a hole where they overlap.
        Using path As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)
            path.AddArc(bodyRect.Left, bodyRect.Top, diameter, diameter, 180, 90)
            path.AddArc(bodyRect.Right - diameter, bodyRect.Top, diameter, diameter, 270, 90)
            path.AddArc(bodyRect.Right - diameter, bodyRect.Bottom - diameter, diameter, diameter, 0, 90)
            path.AddArc(bodyRect.Left, bodyRect.Bottom - diameter, diameter, diameter, 90, 90)
            path.CloseFigure()
            ' The apex is at y=0, centred over the pointer; the base runs along the body's top
            ' edge.
            Dim arrow() As Point = {
                New Point(arrowLeft + pointerWidth \ 2, 0),
                New Point(arrowLeft + pointerWidth, arrowBaseY),
                New Point(arrowLeft, arrowBaseY)
            }
            path.AddPolygon(arrow)
            path.CloseFigure()
            Dim nextRegion As New Region(path)
            ' The old region is disposed only after the control already refers to the new one.
            Dim previousRegion = target.Region
            target.Region = nextRegion
            If previousRegion IsNot Nothing Then previousRegion.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' Keeps at most 4 non-blank lines and about 180 characters. Example: lines of 100 and 120
    ''' characters give 100, then the second is cut to 80 plus "…", bringing the total to 181 and
    ''' ending the loop. The total can therefore pass 180 by the ellipsis.
    ''' </summary>
    Private Function BuildMainTradingNoticePreview(ByVal formattedNotes As String) As String
        Dim previewLines As New List(Of String)()
        Dim totalLength As Integer = 0
        ' Only CRLF separates lines here, so a text joined with bare LF counts as one line.
        For Each rawLine In If(formattedNotes, String.Empty).Split(New String() {vbCrLf}, StringSplitOptions.None)
            Dim line As String = rawLine.Trim()
            If line.Length = 0 Then Continue For
            Dim remaining As Integer = 180 - totalLength
            If remaining <= 0 Then Exit For
            If line.Length > remaining Then
                line = line.Substring(0, remaining).TrimEnd() + "…"
            End If
            previewLines.Add(line)
            totalLength += line.Length
            If previewLines.Count >= 4 OrElse totalLength >= 180 Then Exit For
        Next

        ' Empty, null or all-blank notes yield a fixed hint to open the version information
        ' instead of an empty card.
        If previewLines.Count = 0 Then Return "請開啟版本資訊查看本次改版內容。"
        Return String.Join(vbCrLf, previewLines)
    End Function

    ''' <summary>
    ''' Stores only the newest notice; each call overwrites any earlier pending version, notes and
    ''' kind.
    ''' </summary>
    Private Sub QueueMainTradingAdvisoryNotice(ByVal owner As CTTrading, ByVal version As String, ByVal notes As String, ByVal notificationKind As String)
        If owner Is Nothing OrElse owner.IsDisposed Then Exit Sub
        ' Switching to a different trading form drops the old pending notice and unhooks the old
        ' form, so that form's events can no longer show anything.
        If Not ReferenceEquals(MainTradingAdvisoryRestoreOwner, owner) Then
            ClearPendingMainTradingAdvisoryNotice()
        End If
        PendingMainTradingAdvisoryVersion = version
        PendingMainTradingAdvisoryNotes = notes
        PendingMainTradingAdvisoryKind = notificationKind
        ' Handlers are attached only when no owner is registered, so repeated queuing for the same
        ' form never subscribes twice.
        If MainTradingAdvisoryRestoreOwner Is Nothing Then
            MainTradingAdvisoryRestoreOwner = owner
            AddHandler owner.Resize, AddressOf MainTradingAdvisoryOwner_Resize
            AddHandler owner.Disposed, AddressOf MainTradingAdvisoryOwner_Disposed
        End If
        owner.Log_Add("系統", "版本通知已暫存，視窗還原後顯示：" & version, False, False)
    End Sub

    ''' <summary>
    ''' Fields are cleared before the handlers are removed, and the method is a harmless no-op when
    ''' nothing is pending.
    ''' </summary>
    Private Sub ClearPendingMainTradingAdvisoryNotice()
        Dim owner = MainTradingAdvisoryRestoreOwner
        MainTradingAdvisoryRestoreOwner = Nothing
        PendingMainTradingAdvisoryVersion = Nothing
        PendingMainTradingAdvisoryNotes = Nothing
        PendingMainTradingAdvisoryKind = Nothing
        If owner Is Nothing Then Exit Sub
        RemoveHandler owner.Resize, AddressOf MainTradingAdvisoryOwner_Resize
        RemoveHandler owner.Disposed, AddressOf MainTradingAdvisoryOwner_Disposed
    End Sub

    ''' <summary>
    ''' Any resize reaches this method, but it acts only for the registered owner and only once that
    ''' owner is no longer minimized.
    ''' </summary>
    Private Sub MainTradingAdvisoryOwner_Resize(ByVal sender As Object, ByVal e As EventArgs)
        Dim owner = TryCast(sender, CTTrading)
        If owner Is Nothing OrElse Not ReferenceEquals(owner, MainTradingAdvisoryRestoreOwner) Then Exit Sub
        If owner.IsDisposed Then
            ClearPendingMainTradingAdvisoryNotice()
            Exit Sub
        End If
        If owner.WindowState = FormWindowState.Minimized Then Exit Sub

        Dim version = PendingMainTradingAdvisoryVersion
        Dim notes = PendingMainTradingAdvisoryNotes
        Dim notificationKind = PendingMainTradingAdvisoryKind
        ' Clearing before showing unhooks the handlers first, so later resizes cannot show the
        ' same notice again. If the form is minimized once more, Show queues it afresh.
        ClearPendingMainTradingAdvisoryNotice()
        ShowMainTradingAdvisoryNotice(version, notes, notificationKind)
    End Sub

    ''' <summary>
    ''' Drops the pending notice when its form goes away, so no reference to the disposed form is
    ''' kept.
    ''' </summary>
    Private Sub MainTradingAdvisoryOwner_Disposed(ByVal sender As Object, ByVal e As EventArgs)
        Dim owner = TryCast(sender, CTTrading)
        If owner Is Nothing OrElse Not ReferenceEquals(owner, MainTradingAdvisoryRestoreOwner) Then Exit Sub
        ClearPendingMainTradingAdvisoryNotice()
    End Sub

    ''' <summary>
    ''' Callers on other threads are marshalled with BeginInvoke, which returns at once. Without a
    ''' visible trading form the notice is silently dropped; a minimized form queues it instead.
    ''' </summary>
    Private Sub ShowMainTradingAdvisoryNotice(ByVal version As String, ByVal notes As String, Optional ByVal notificationKind As String = "")
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Sub() ShowMainTradingAdvisoryNotice(version, notes, notificationKind)))
            Exit Sub
        End If

        Dim owner = Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
        If owner Is Nothing OrElse owner.IsDisposed OrElse Not owner.Visible Then Exit Sub
        If owner.WindowState = FormWindowState.Minimized Then
            'Minimized owner安靜暫存；成功還原後才出現，避免候選版在工作列時被動彈出。
            QueueMainTradingAdvisoryNotice(owner, version, notes, notificationKind)
            Exit Sub
        End If

        ' Any queued notice and any existing card are removed first, so only one card is ever on
        ' screen.
        ClearPendingMainTradingAdvisoryNotice()
        CloseMainTradingAdvisoryNotice()
        Dim formattedNotes = FormatHostUpdateNotes(notes)
        Dim preview As String = BuildMainTradingNoticePreview(formattedNotes)

        ' Kinds are compared case-insensitively; any other or empty kind gets the generic "update
        ' available" title.
        Dim isManualCandidate As Boolean = String.Equals(notificationKind, HostManualCandidateNotificationKind, StringComparison.OrdinalIgnoreCase)
        Dim isManualStable As Boolean = String.Equals(notificationKind, HostManualStableNotificationKind, StringComparison.OrdinalIgnoreCase)
        Dim title As String = If(isManualCandidate, "FenvoDex " & version & " 候選版本通知", If(isManualStable, "FenvoDex " & version & " 正式版本通知", "FenvoDex " & version & " 已可更新"))
        Dim cardBack As Color = Color.FromArgb(35, 48, 68)
        Dim bodyBack As Color = Color.FromArgb(48, 65, 90)
        Dim warningGold As Color = Color.FromArgb(233, 181, 80)
        Dim bodyFont As New Font("Microsoft JhengHei UI", 9.0!, FontStyle.Regular)
        ' Example: a measured height of 40 gives 46, which is raised to 66 (the range is 66 to
        ' 104). bodyHeight is 84, buttonTop is 50+84+14=148, contentHeight is 148+36+14=198, and
        ' the panel is 12+198=210 tall. The extra 12 is the arrow, which is why child controls are
        ' shifted down by 12.
        Dim bodySize As Size = TextRenderer.MeasureText(preview, bodyFont, New Size(380, Integer.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding)
        Dim bodyDisplayHeight As Integer = Math.Max(66, Math.Min(104, bodySize.Height + 6))
        Dim bodyHeight As Integer = bodyDisplayHeight + 18
        Dim buttonTop As Integer = 50 + bodyHeight + 14
        Dim contentHeight As Integer = buttonTop + 36 + 14
        Dim panelWidth As Integer = 440
        ' Despite its name this is the card's left X: right-aligned with a 16 px margin, and never
        ' less than 16.
        Dim noticeRight As Integer = Math.Max(16, owner.ClientSize.Width - panelWidth - 16)
        ' The default pointer target is 96 px from the right edge; the notice button's centre
        ' replaces it when that button is visible.
        Dim targetRight As Integer = owner.ClientSize.Width - 96
        Dim noticeTop As Integer = 54
        If owner.pnHeader IsNot Nothing AndAlso Not owner.pnHeader.IsDisposed Then noticeTop = owner.pnHeader.Bottom
        ' The card is lifted 12 px so its arrow overlaps the header's bottom edge; it is clamped
        ' at 0.
        Dim noticeMinTop As Integer = Math.Max(0, noticeTop - 12)
        If owner.Btn_Notice IsNot Nothing AndAlso Not owner.Btn_Notice.IsDisposed AndAlso owner.Btn_Notice.Visible Then
            ' Going through screen coordinates gives the button's position in owner client space
            ' even when it sits inside nested containers.
            targetRight = owner.PointToClient(owner.Btn_Notice.PointToScreen(Point.Empty)).X + owner.Btn_Notice.Width \ 2
        End If
        ' Aims the pointer's centre (pointerLeft+12) at targetRight. Example: with a client width
        ' of 1200, the card's left is 744 and the target is 1104, so the result is 1104-744-12=348
        ' and the centre lands at 1104.
        Dim noticePointerLeft As Integer = Math.Max(18, Math.Min(panelWidth - 42, targetRight - noticeRight - 12))

        Dim noticePanel As New Guna.UI2.WinForms.Guna2Panel() With {
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
            .BackColor = cardBack,
            .BorderThickness = 0,
            .FillColor = cardBack,
            .Location = New Point(noticeRight, Math.Max(0, noticeMinTop)),
            .Size = New Size(panelWidth, 12 + contentHeight)
        }
        ApplyUpdateNoticeRegion(noticePanel, 16, noticePointerLeft, 24, 12)
        ' The region depends on the control's size, so it is rebuilt on each resize. The lambda
        ' reuses the pointer offset computed here.
        AddHandler noticePanel.Resize, Sub(s, args) ApplyUpdateNoticeRegion(noticePanel, 16, noticePointerLeft, 24, 12)

        Dim lbTitle As New Label() With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 11.0!, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(18, 26),
            .Size = New Size(360, 28),
            .Text = title,
            .TextAlign = ContentAlignment.MiddleLeft
        }

        Dim noticeBody As New Guna.UI2.WinForms.Guna2Panel() With {
            .BackColor = bodyBack,
            .BorderRadius = 9,
            .FillColor = bodyBack,
            .Location = New Point(18, 62),
            .Size = New Size(404, bodyHeight)
        }
        ' AutoEllipsis trims a preview that is taller than the clamped body height.
        Dim lbNotes As New Label() With {
            .AutoEllipsis = True,
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = bodyFont,
            .ForeColor = Color.FromArgb(235, 239, 245),
            .Location = New Point(12, 9),
            .Size = New Size(380, bodyDisplayHeight),
            .Text = preview,
            .TextAlign = ContentAlignment.TopLeft,
            .UseCompatibleTextRendering = False
        }

        Dim btnView As New Guna.UI2.WinForms.Guna2Button() With {
            .BorderRadius = 8,
            .FillColor = warningGold,
            .Font = New Font("Microsoft JhengHei UI", 9.0!, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(226, 12 + buttonTop),
            .Size = New Size(126, 36),
            .Text = "查看內容"
        }
        Dim btnLater As New Guna.UI2.WinForms.Guna2Button() With {
            .BorderColor = Color.FromArgb(113, 128, 153),
            .BorderRadius = 8,
            .BorderThickness = 1,
            .FillColor = cardBack,
            .Font = New Font("Microsoft JhengHei UI", 9.0!, FontStyle.Regular),
            .ForeColor = Color.White,
            .Location = New Point(364, 12 + buttonTop),
            .Size = New Size(58, 36),
            .Text = "稍後"
        }
        Dim btnClose As New Guna.UI2.WinForms.Guna2Button() With {
            .BorderRadius = 7,
            .FillColor = Color.Transparent,
            .Font = New Font("Segoe UI", 11.0!, FontStyle.Regular),
            .ForeColor = Color.FromArgb(201, 210, 223),
            .Location = New Point(398, 20),
            .Size = New Size(30, 30),
            .Text = "×"
        }

        noticeBody.Controls.Add(lbNotes)
        noticePanel.Controls.Add(lbTitle)
        noticePanel.Controls.Add(noticeBody)
        noticePanel.Controls.Add(btnView)
        noticePanel.Controls.Add(btnLater)
        noticePanel.Controls.Add(btnClose)
        AddHandler btnView.Click, AddressOf MainTradingAdvisoryNotice_View_Click
        ' "Later" and the close button only remove the card; neither records a dismissal, so the
        ' next call can show it again.
        AddHandler btnLater.Click, Sub(s, args) CloseMainTradingAdvisoryNotice()
        AddHandler btnClose.Click, Sub(s, args) CloseMainTradingAdvisoryNotice()
        ' The notice's fonts are not owned by its controls, so they are released with the panel.
        AddHandler noticePanel.Disposed, Sub(s, args)
                                             bodyFont.Dispose()
                                             lbTitle.Font.Dispose()
                                             btnView.Font.Dispose()
                                             btnLater.Font.Dispose()
                                             btnClose.Font.Dispose()
                                         End Sub

        ' The field is set before the card is shown so CloseMainTradingAdvisoryNotice can find and
        ' remove it.
        MainTradingAdvisoryNotice = noticePanel
        owner.Controls.Add(noticePanel)
        noticePanel.BringToFront()
        ' An empty or unknown kind is logged as a non-blocking candidate notice.
        Dim logPrefix As String = If(isManualCandidate, "手動候選版本通知已在交易主畫面顯示：", If(isManualStable, "手動正式版本通知已在交易主畫面顯示：", "候選版本已在交易主畫面以非阻塞通知顯示："))
        owner.Log_Add("系統", logPrefix & version, False, False)
    End Sub

    ''' <summary>
    ''' Clearing the field before disposing makes repeated or queued calls no-ops. Dispose also
    ''' raises the panel's Disposed handler, which frees the card's fonts.
    ''' </summary>
    Private Sub CloseMainTradingAdvisoryNotice()
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(AddressOf CloseMainTradingAdvisoryNotice))
            Exit Sub
        End If
        Dim target = MainTradingAdvisoryNotice
        MainTradingAdvisoryNotice = Nothing
        If target Is Nothing OrElse target.IsDisposed Then Exit Sub
        If target.Parent IsNot Nothing Then target.Parent.Controls.Remove(target)
        target.Dispose()
    End Sub

    ''' <summary>
    ''' Acknowledges at most once per HostLoginAcknowledged cycle and returns True only when the ACK
    ''' was sent. The login checks are stopped even when sending fails; reconnection is then left to
    ''' Timer_Disconnect unless the socket is being stopped.
    ''' </summary>
    Private Function AcknowledgeHostLoginSuccess() As Boolean
        If HostLoginAcknowledged Then Return False

        '登入正式成功後才停止等回應檢查，ACK 未送成功前一律交給既有斷線重連。
        Timer_AutoLoginCheck.Stop()
        AutoLoginCheckCount = 0
        StopHostLoginResponseTimeout(False)

        Try
            ' A closed socket is thrown as an IOException so it takes the same failure path as a
            ' send error.
            If Not GetWebSocketStatus() Then Throw New IOException("HOST_SOCKET_NOT_OPEN")

            websocket.Send("下單機登入成功LitePro|")
            ' The flags change only after Send returns without throwing, and the report sessions
            ' are notified only in that case.
            HostLoginAcknowledged = True
            HostLoginRequestPending = False
            AutoLogingStatus = True
            NotifyHostReportLogSessionAcknowledged()
            NotifyHostReportReplySessionAcknowledged()
            Return True
        Catch ex As Exception
            HostLoginAcknowledged = False
            HostLoginRequestPending = False
            AutoLogingStatus = False
            CTTrading.Log_Add("異常", "Host 登入 ACK 無法送出，等待既有斷線重連機制。", False, False)
            If Not VerificationSocketStopping Then Timer_Disconnect.Start()
            Return False
        End Try
    End Function

    Private Sub RecordHostUpdatePromptOpened(ByVal required As Boolean, ByVal version As String)
        CTTrading.Log_Add("系統", If(required, "必要更新通知已開啟：", "候選版本通知已開啟：") & version, False, False)
    End Sub

    ''' <summary>
    ''' After an optional prompt with an acknowledged, open socket, a keep-alive is sent and its
    ''' result decides whether the entry is logged as system or error. Other cases only log the
    ''' socket state.
    ''' </summary>
    Private Sub RecordHostUpdatePromptClosed(ByVal required As Boolean, ByVal version As String)
        If Not required AndAlso HostLoginAcknowledged AndAlso GetWebSocketStatus() Then
            Dim keepAliveSent As Boolean = TrySendHostKeepAlive()
            CTTrading.Log_Add(If(keepAliveSent, "系統", "異常"), "候選版本通知已關閉：" & version & If(keepAliveSent, "；Host WebSocket 在線，心跳已送出。", "；Host WebSocket 在線，但心跳送出失敗。"), False, False)
        Else
            CTTrading.Log_Add("系統", If(required, "必要更新通知已關閉：", "更新通知已關閉：") & version & "；Host WebSocket 在線=" & GetWebSocketStatus().ToString(), False, False)
        End If
    End Sub

    Private Sub CompleteHostLoginSuccess(ByVal info() As String)
        AutoLogingStatus = True
        LoginSuccess(info)
    End Sub

    ''' <summary>
    ''' The deferred login data is taken and cleared first, so it runs at most once. It is
    ''' discarded, not kept, when a required update or an update prompt is active.
    ''' </summary>
    Private Sub ResumeDeferredHostLoginSuccess()
        Dim deferredInfo = DeferredHostLoginSuccess
        DeferredHostLoginSuccess = Nothing
        If deferredInfo Is Nothing OrElse RequiredUpdateActive OrElse HostUpdatePromptActive Then Exit Sub

        CompleteHostLoginSuccess(deferredInfo)
    End Sub

    ''' <summary>
    ''' When the trading screen is already visible, this refreshes the license and the bridge.
    ''' Otherwise it runs only while the login panel is hidden or showing the permission-check text,
    ''' and does nothing in any other state.
    ''' </summary>
    Public Sub LoginSuccess(ByVal Info() As String)


        If CTTrading.Visible Then

            ' The previous identity is captured before SaveUserLicense, and the comparison below
            ' reads the settings after it.
            Dim oldMail = My.Settings.Licens_Mail
            Dim oldPhone = My.Settings.Licens_Phone

            LoginInfo = Info
            SaveUserLicense(LoginInfo)

            ' Mail is compared case-insensitively and phone exactly; a change in either restarts
            ' the bridge from scratch.
            Dim identityChanged = Not String.Equals(oldMail, My.Settings.Licens_Mail, StringComparison.OrdinalIgnoreCase) OrElse Not String.Equals(oldPhone, My.Settings.Licens_Phone, StringComparison.Ordinal)

            If identityChanged Then
                ' 身分改變，完整重建 socket
                CTTrading.StopBridgeReceiving()
            End If

            CTTrading.MarkLoginSessionActive()
            CTTrading.StartBridgeReceiving()

            Return
        End If

        ' The "權限確認中" prefix is the text SetLoginCheckAccStatus puts on the label, which marks a
        ' pending host login.
        If Pn_Login.Visible = False Or Lab_ProgressBar.Text.StartsWith("權限確認中") Then
            LoginInfo = Info

            Dim brokerReady As Boolean = CTTrading.GetBrokerConnectStatus()

            ' With the broker already connected there is nothing to wait for, so the progress
            ' timer is stopped and the screen switch happens at once.
            If brokerReady Then
                ' 券商已連線：直接完成登入流程。
                SetProgressbar(False)
                Timer_LoadAPI.Stop()
                SaveLincesCode()
                LoginSuccess_EXE()
                Return
            End If

            'here is after login success

            If CheckAcountID() Then Return
            ' Otherwise SetProgressbar(True) enables Timer_LoadAPI, and its tick calls
            ' LoginSuccess_EXE once the broker reports connected.
            SetProgressbar(True)
            SetOpenAPI()
            SaveLincesCode()
            Timer_AutoLogin.Stop() '看門狗


        End If

    End Sub

    ''' <summary>
    ''' True means a blank field was found and the failure was already shown; the skip-API checkbox
    ''' bypasses the check.
    ''' </summary>
    Public Function CheckAcountID() As Boolean
        If CheckBox_SkipAPI.Checked Then Return False 'skip api

        If String.IsNullOrWhiteSpace(TB_Login_ID.Text) Then
            LoginFail_notDialog("帳號欄位不可空白") : Return True
        End If
        If String.IsNullOrWhiteSpace(TB_Login_PW.Text) Then
            LoginFail_notDialog("密碼欄位不可空白") : Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns True when either field is empty, unless API login is skipped.
    ''' </summary>
    Public Function CheckAcountID2() As Boolean
        '檢查帳號密碼是否為空白 true代表有空白
        If CheckBox_SkipAPI.Checked Then Return False

        CheckAcountID2 = TB_Login_ID.Text = "" Or TB_Login_PW.Text = ""
        If CheckAcountID() Then
            LoginFail_notDialog(If(TB_Login_ID.Text = "", "帳號欄位不可空白", "密碼欄位不可空白"))
        End If
    End Function

    ''' <summary>
    ''' Resets the counter to 0% and shows or hides the progress panel, grid and animation together.
    ''' It clears the message table and starts or stops the timer.
    ''' </summary>
    Public Sub SetProgressbar(ByVal status As Boolean)
        ProgressBarValue = 0
        With Lab_ProgressBar
            .Text = "0%"
            .TextAlignment = ContentAlignment.TopCenter
            .Font = New Font("Segoe UI", 28, FontStyle.Bold)
        End With
        Pn_Login.Visible = status
        ProgressBar_LoginAPI.Animated = status
        DataGridView_LoadMsg.Visible = status
        dt_Msg.Clear()
        StartLoginCheck(status)

        ' The login and broker buttons are hidden while progress runs, which prevents a second
        ' start.
        Btn_LoginNew.Visible = If(status, False, True)
        Btn_changeBroker.Visible = If(status, False, True)
    End Sub

    ''' <summary>
    ''' Caps how far Timer_LoadAPI_Tick lets the percentage climb.
    ''' </summary>
    Public Sub SetProgressLimit(ByVal value As Short)
        ProgressLimit = value
    End Sub

    ''' <summary>
    ''' Shows the panel with the permission-check text but does not start Timer_LoadAPI.
    ''' </summary>
    Public Sub SetLoginCheckAccStatus()
        With Lab_ProgressBar
            .Text = "權限確認中..."
            .TextAlignment = ContentAlignment.BottomCenter
            .Font = New Font("Segoe UI", 10, FontStyle.Bold)
        End With
        Pn_Login.Visible = True
        ProgressBar_LoginAPI.Animated = True
    End Sub

    Public Sub Add_LoadMsg(ByVal msg As String)
        Dim x As DataRow = dt_Msg.NewRow '產生新資料列
        x("訊息") = msg
        dt_Msg.Rows.Add(x)
        SetSelectLast()

    End Sub

    ''' <summary>
    ''' Moving the current cell to the last row scrolls the newest message into view.
    ''' </summary>
    Public Sub SetSelectLast()
        With DataGridView_LoadMsg
            .ClearSelection()
            .CurrentCell = Nothing
            If .Rows.Count > 0 Then .CurrentCell = .Rows(.Rows.Count - 1).Cells(0)
        End With
    End Sub
    ''' <summary>
    ''' Resets the timeout clock. Stopping also sets a 25 ms interval for the next run, while
    ''' starting keeps the current interval.
    ''' </summary>
    Private Sub StartLoginCheck(ByVal status As Boolean)
        startTime = DateTime.Now
        With Timer_LoadAPI
            Timer_LoadAPI.Interval = If(status = False, 25, .Interval)
            Timer_LoadAPI.Enabled = status
        End With
    End Sub

    '開啟後會重覆執行
    Private Sub Timer_LoadAPI_Tick(sender As Object, e As EventArgs) Handles Timer_LoadAPI.Tick
        ' Each tick adds 1% up to ProgressLimit. The timeout and broker checks run only once the
        ' value is 100, which requires ProgressLimit to be at least 100.
        Dim elapsedSeconds As Double = (DateTime.Now - startTime).TotalSeconds

        Select Case ProgressBarValue < 100
            Case True
                If ProgressBarValue < ProgressLimit Then
                    ProgressBarValue += 1
                Else
                    '到設定值就不要加了
                    ProgressBarValue = ProgressLimit
                End If
                Lab_ProgressBar.Text = CStr(ProgressBarValue) & "%"

            Case False
                ' The 60 seconds are measured from StartLoginCheck, so they include the time spent
                ' counting up to 100.
                If elapsedSeconds >= 60 Then
                    SetProgressbar(False)
                    Timer_LoadAPI.Stop()
                    If Me.Visible Then SetMessageDialog("系統", "登入逾時，請檢查網路或主機狀態", "info")
                    Exit Sub
                End If

                ' Completes when the broker is connected, when API login is skipped, or for one
                ' specific broker label.
                If CTTrading.GetBrokerConnectStatus() = True Or CheckBox_SkipAPI.Checked = True Or Btn_Login.Text = "國票" Then
                    SetProgressbar(False)
                    Timer_LoadAPI.Stop()
                    LoginSuccess_EXE()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Stops the watchdogs, hides the login form and saves login data, then opens the client
    ''' connection and shows the trading screen. After that it starts the background sync, timers,
    ''' schedules and app pushes.
    ''' </summary>
    Public Sub LoginSuccess_EXE()

        '看門狗
        Timer_AutoLogin.Stop()
        Timer_LoginTimedOut.Stop()

        CTTrading.MarkLoginSessionActive()

        '登入視窗隱藏
        Me.Hide()
        Me.Opacity = 0

        SetSaveLoginINFO() '儲存登入資訊
        SaveUserLicense(LoginInfo, True, False)

        CTTrading.SetMailangClienkey()
        CTTrading.CreateClientConnect()

        CTTrading.BrokerActiveBackground(Btn_Login.Text)

        CTTrading.Log_Add("系統", "系統登入", False, False)

        ' 主畫面開啟前，紀錄目前訊息通知數量。
        CTMessages.SetLoginSuccessNotifyCount(True)
        CTMessagesNotice.SetLoginSuccessNotifyCount(True)

        LogingSuccess = True
        Dim trading = CTTrading
        With trading
            .Opacity = 1
            If Me.Visible Then .Left = Me.Left
            If Me.Visible Then .Top = Me.Top
            .Show()
            .Visible = True

            .TradingStatus()
            .StartOverseasSettlementBackgroundSync()
            ' Runs after the trading form has been shown and made visible.
            ResumeHostReportReplyAfterMainScreenReady()
            .SetNotifyIcon() '設定右下角ICO
        End With

        ' Show followed by Hide leaves the notify form loaded but not on screen.
        CTNotify.Show()
        CTNotify.Hide()

        SaveAccountID()
        SetPFCFAccountData()
        CTTradingModule2.SetSymbByOF(True)
        SetLoginReturn("登入回報")

        CTTrading.SetBrokerAccALL()

        ' Timers and schedules start only after the broker accounts are set.
        CTTrading.Timer_CheckBrokerSymbCode.Start()
        CTTrading.Timer_Runing.Start()
        CTTrading.StartBridgeReceiving()
        CTTrading.ScheduleNext830()
        CTTrading.ScheduleNext0800()

        CTTrading.ToAPP_all()


    End Sub


    ''' <summary>
    ''' Clicks are ignored while Timer_LoadAPI runs. For two broker labels a broker-specific check
    ''' must pass before the login rules run.
    ''' </summary>
    Private Sub CircleBtn_Login_Click(sender As Object, e As EventArgs) Handles CircleBtn_Login.Click, Btn_LoginNew.Click
        SetHideFunctionObject()
        If Timer_LoadAPI.Enabled Then Exit Sub

        If Btn_Login.Checked Then
            Dim IsNext As Boolean = True
            If Btn_Login.Text = "國票" Then IsNext = CheckZALREREXPingzheng()
            If Btn_Login.Text = "統一" Then IsNext = CheckTongyiAccNO()
            If IsNext Then IsLogingRule()
        End If

        If Btn_Apply.Checked Then IsApplyRule()

        If Btn_API.Checked Then IsSetupAPIRule()

    End Sub

    Public Sub SetHideFunctionObject()
        GroupBox_CreateError.Hide()
        GroupBox_APIError.Hide()
    End Sub


    ''' <summary>
    ''' Needs a non-empty mail and phone with both verification buttons checked and labelled
    ''' verified; otherwise registration is requested. Any exception is shown as a login failure.
    ''' </summary>
    Public Sub IsLogingRule()
        Dim response As Boolean = True

        Try
            If Not CanStartHostLogin(True) Then Exit Sub

            'mail 確認
            If (String.IsNullOrWhiteSpace(TB_Apply_Mail.Text) = False AndAlso
                String.IsNullOrWhiteSpace(TB_Apply_Phone.Text) = False AndAlso
                Me.Btn_SendCode_mail.Checked AndAlso
                Me.Btn_SendCode_mail.Text = "已驗證") _
                AndAlso
                (
                Me.Btn_SendCode_Phone.Checked _
                AndAlso
                Me.Btn_SendCode_Phone.Text = "已驗證") Then

                ' response is always True, so the second case matches a live connection, which
                ' then switches to the checking state and sends the host login with the mail.
                Select Case ConectStatus
                    Case False : LoginFail_notDialog("與伺服器連線中斷!")
                    Case response
                        SetLoginCheckAccStatus()
                        'here login dowork
                        SendHostLogin("下單機登入LitePro", TB_Apply_Mail.Text)
                End Select

            Else
                ShowRegistrationRequired()
            End If

        Catch ex As Exception
            LoginFail_notDialog(ex.Message)
        End Try

    End Sub


End Class

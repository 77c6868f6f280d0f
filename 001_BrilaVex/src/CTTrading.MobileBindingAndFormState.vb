' Keeps the trading window's mobile features working: a safety net for mobile log sync, automatic
' owner registration, the phone-binding manager window with its removal flow, a plain-text support
' log export, and customer-service reply notices, followed by the form's shared fields. Events
' from the sync client can arrive on other threads. SafeMobileBindingUi and
' SafeMobileBindingOwnerUi move that work onto the UI thread before any form or tracker state is
' touched. Registration, member refresh and removal each run as a single task, and a new start is
' refused while the previous task has not completed. A removal ends either through the server's
' reply or through a local timeout, and both paths go through _mobileBindingRemovalTracker.
Imports Newtonsoft.Json.Linq
Imports MaterialSkin

Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Text

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    Private Shared ReadOnly ResourceSnapshotInterval As TimeSpan = TimeSpan.FromMinutes(10)

    Public Sub New()
        ' 此為設計工具所需的呼叫。
        InitializeComponent()
        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
    End Sub


    '===== 手機 Log 安全網與手機綁定管理 =====
    ' 自動歸戶與生命週期回呼互相獨立。

    Private Sub MobileLogSafety_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Disposing the client and stopping the timer sit in separate Try blocks, so a failure in
        ' the first still lets the timer stop. The dispose failure is traced by exception type
        ' name only, and any stop failure is ignored.
        Try
            If _sync IsNot Nothing Then _sync.Dispose()
        Catch ex As Exception
            Trace.TraceWarning("關閉手機同步：" & ex.GetType().Name)
        End Try
        Try
            TmrMobileLogSync.Stop()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, re-posting itself with BeginInvoke when called from another thread.
    ''' The outer Catch swallows everything, so reporting a failure can never raise a second one.
    ''' </summary>
    Private Sub ReportMobileLogSafetyFailure(failure As Exception)
        Try
            ' BeginInvoke needs a live window handle, so nothing is posted once the form is
            ' closing or before its handle exists.
            If IsDisposed OrElse Disposing OrElse Not IsHandleCreated Then Exit Sub
            If InvokeRequired Then
                BeginInvoke(New Action(Of Exception)(AddressOf ReportMobileLogSafetyFailure), failure)
                Exit Sub
            End If
            ' The retry deadline moves 30 seconds ahead on every failure, and this happens before
            ' the throttle check. That means a failure delays the retry even when no warning is
            ' shown.
            _mobileLogSafetyRetryUtc = DateTime.UtcNow.AddSeconds(30)
            ' Warnings are throttled to one per minute. For example, failures at 0 s, 40 s and 70
            ' s each push the retry back, but only the ones at 0 s and 70 s show a balloon.
            If DateTime.UtcNow < _mobileLogSafetyWarningUtc.AddMinutes(1) Then Exit Sub
            _mobileLogSafetyWarningUtc = DateTime.UtcNow

            Dim warning = "手機日誌暫時無法同步，30 秒後再試。"
            ' The warning is chosen by type. An InvalidOperationException whose message contains
            ' "outbox is full" (compared case-insensitively) gets the full-outbox text. IO and
            ' access errors get the disk or permission text. Anything else keeps the generic
            ' 30-second text.
            If TypeOf failure Is InvalidOperationException AndAlso failure.Message.IndexOf("outbox is full", StringComparison.OrdinalIgnoreCase) >= 0 Then
                warning = "待傳手機日誌已滿，暫停新增傳送，30 秒後再試。"
            ElseIf TypeOf failure Is IOException OrElse TypeOf failure Is UnauthorizedAccessException Then
                warning = "手機日誌暫存無法寫入，請檢查磁碟空間或資料夾權限。"
            End If
            Trace.TraceWarning("手機日誌同步：" & warning & "（" & failure.GetType().Name & "）")
            If NotifyIcon1 IsNot Nothing Then
                ' The balloon stays up for 5000 ms and tells the user that the rest of the program
                ' keeps running.
                NotifyIcon1.ShowBalloonTip(5000, "手機日誌同步暫停", warning & " 下單機其他功能繼續運作。", ToolTipIcon.Warning)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Restarts the sync timer only when the log holds rows past the last published index. With
    ''' _lastPublishedLogRowIndex at 4, rows 0 to 4 are published, so 6 rows (6 &gt; 5) start the
    ''' timer while 5 rows do not. Any error is passed to ReportMobileLogSafetyFailure.
    ''' </summary>
    Private Sub ResumeMobileLogSafetyTimer()
        Try
            If IsDisposed OrElse Disposing OrElse Not IsHandleCreated Then Exit Sub
            If InvokeRequired Then
                BeginInvoke(New Action(AddressOf ResumeMobileLogSafetyTimer)) : Exit Sub
            End If
            If _sync Is Nothing Then Exit Sub
            If dt_Log IsNot Nothing AndAlso dt_Log.Rows.Count > _lastPublishedLogRowIndex + 1 Then TmrMobileLogSync.Start()
        Catch failure As Exception
            ReportMobileLogSafetyFailure(failure)
        End Try
    End Sub

    ''' <summary>
    ''' Null inputs are treated as empty and both inputs are trimmed. A blank value writes a failure
    ''' log line and stops. The account id only has to be present and is not stored. Only the email
    ''' is queued, and a later call replaces an earlier pending email, so the latest one wins.
    ''' </summary>
    Public Sub QueueFenvodexMobileOwnerRegistration(registrationEmail As String, brokerAccountId As String)
        Dim normalizedEmail = (If(registrationEmail, String.Empty)).Trim()
        Dim accountId = (If(brokerAccountId, String.Empty)).Trim()
        If String.IsNullOrWhiteSpace(normalizedEmail) Then
            WriteFenvodexMobileOwnerRegistrationLog("手機版自動歸戶未啟動：8081 登入信箱為空。", False)
            Exit Sub
        End If
        If String.IsNullOrWhiteSpace(accountId) Then
            WriteFenvodexMobileOwnerRegistrationLog("手機版自動歸戶未啟動：尚未取得券商下單帳戶。", False)
            Exit Sub
        End If
        SyncLock _mobileOwnerRegistrationGate
            _mobileOwnerRegistrationPendingEmail = normalizedEmail
        End SyncLock
        TryStartPendingFenvodexMobileOwnerRegistration()
    End Sub

    ''' <summary>
    ''' Repeats the start attempt. A queued email stays pending until an attempt actually starts a
    ''' task.
    ''' </summary>
    Public Sub RetryPendingFenvodexMobileOwnerRegistration()
        TryStartPendingFenvodexMobileOwnerRegistration()
    End Sub

    ''' <summary>
    ''' Everything is decided under _mobileOwnerRegistrationGate. With no sync client,
    ''' StartFenvodexMobileSyncWaitLocked is called while the gate is held and the email stays
    ''' queued. While an earlier registration task is still running, the email also stays queued for
    ''' a later call.
    ''' </summary>
    Private Sub TryStartPendingFenvodexMobileOwnerRegistration()
        Dim localSync As FenvodexSyncClient = Nothing
        Dim email As String = Nothing
        SyncLock _mobileOwnerRegistrationGate
            If _sync Is Nothing Then
                StartFenvodexMobileSyncWaitLocked()
                Exit Sub
            End If
            If _mobileOwnerRegistrationTask IsNot Nothing AndAlso Not _mobileOwnerRegistrationTask.IsCompleted Then Exit Sub
            If String.IsNullOrWhiteSpace(_mobileOwnerRegistrationPendingEmail) Then Exit Sub
            ' The client is copied into a local so the task keeps using the instance seen under
            ' the lock, even if _sync changes afterwards.
            localSync = _sync
            email = _mobileOwnerRegistrationPendingEmail
            ' The pending email is cleared before the task starts, so a registration that later
            ' fails is not picked up again from the queue.
            _mobileOwnerRegistrationPendingEmail = Nothing
            _mobileOwnerRegistrationTask =
                    Task.Run(Async Function() Await localSync.EnsureOwnerRegisteredByEmailAsync(
                        email,
                        TimeSpan.FromMinutes(5),
                        Nothing))
        End SyncLock
    End Sub

    ''' <summary>
    ''' Writes the line through Log_Add on the UI thread, posting asynchronously from other threads.
    ''' An InvalidOperationException, which BeginInvoke raises when the form has no usable handle,
    ''' is swallowed so logging never throws.
    ''' </summary>
    Private Sub WriteFenvodexMobileOwnerRegistrationLog(message As String, success As Boolean)
        If IsDisposed OrElse Disposing Then Exit Sub
        Dim writer As Action = Sub() Log_Add("系統", message, success, False)
        Try
            If InvokeRequired Then BeginInvoke(writer) Else writer.Invoke()
        Catch ex As InvalidOperationException
        End Try
    End Sub

    ''' <summary>
    ''' The button field doubles as an "already built" flag, so repeat calls do nothing. The
    ''' existing code button is anchored at the left entry edge. The new button is anchored at the
    ''' right edge, and the status label also opens the manager.
    ''' </summary>
    Private Sub InitializeMobileBindingManagerUi()
        If _mobileBindingManagerButton IsNot Nothing Then Exit Sub
        btnCreateBindingCode.Location = New Point(MobileBindingEntryLeft, 262)
        btnCreateBindingCode.Size = New Size(110, 28)
        btnCreateBindingCode.Text = "產生綁定碼"
        btnCreateBindingCode.TextAlign = HorizontalAlignment.Left
        btnCreateBindingCode.TextOffset = Point.Empty
        Dim buttonFont As New Font("微軟正黑體", 10.0!, FontStyle.Bold, GraphicsUnit.Point, CType(136, Byte))
        Dim buttonWidth = MeasureMobileBindingEntryButtonWidth("手機綁定管理", buttonFont)
        _mobileBindingManagerButton = New Guna.UI2.WinForms.Guna2Button() With {
            .BackColor = Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer)),
            .BorderRadius = 6,
            .Cursor = Cursors.Hand,
            .FillColor = Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(238, Byte), Integer), CType(CType(230, Byte), Integer)),
            .Font = buttonFont,
            .ForeColor = Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(34, Byte), Integer)),
            .Location = New Point(MobileBindingEntryRight - buttonWidth, 262),
            .Name = "Btn_MobileBindingManager",
            .PressedColor = Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(197, Byte), Integer)),
            .Size = New Size(buttonWidth, 28),
            .TabIndex = 11522,
            .Text = "手機綁定管理"
        }
        _mobileBindingManagerButton.HoverState.FillColor = Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(210, Byte), Integer))
        AddHandler _mobileBindingManagerButton.Click, AddressOf MobileBindingManagerButton_Click
        AddHandler Setup_WebBindingStatus.Click, AddressOf MobileBindingManagerButton_Click
        Setup_WebBindingStatus.Cursor = Cursors.Hand
        Guna2Panel16.Controls.Add(_mobileBindingManagerButton)
        _mobileBindingManagerButton.BringToFront()
        ' Starts in the unbound state until member data arrives.
        UpdateMobileBindingCardCount(0)
    End Sub

    ''' <summary>
    ''' Measures the text as a single line with no built-in padding, treating null as empty, then
    ''' adds MobileBindingEntryHorizontalPadding. The result is floored at 1 so the button never
    ''' gets a zero width.
    ''' </summary>
    Private Shared Function MeasureMobileBindingEntryButtonWidth(text As String, font As Font) As Integer
        Dim textSize = TextRenderer.MeasureText(If(text, String.Empty), font, Size.Empty, TextFormatFlags.SingleLine Or TextFormatFlags.NoPadding)
        Return Math.Max(1, textSize.Width + MobileBindingEntryHorizontalPadding)
    End Function

    ''' <summary>
    ''' Does nothing without a client. AddHandler adds a new subscription on every call, so repeated
    ''' calls on the same client would deliver each event more than once.
    ''' </summary>
    Private Sub AttachMobileBindingManagerSyncHandlers()
        If _sync Is Nothing Then Exit Sub
        AddHandler _sync.ServerReady, AddressOf OnMobileBindingManagerServerReady
        AddHandler _sync.Disconnected, AddressOf OnMobileBindingManagerDisconnected
        AddHandler _sync.BindingMembersReceived, AddressOf OnMobileBindingMembersReceived
        AddHandler _sync.BindingRemoved, AddressOf OnMobileBindingRemovalResult
    End Sub

    ''' <summary>
    ''' Negative counts are clamped to zero, and the stored count is what a successful removal later
    ''' decrements. A count of 2 shows "2 台手機" and checks the status. A count of 0 or -3 shows
    ''' "尚未綁定" and unchecks it.
    ''' </summary>
    Private Sub UpdateMobileBindingCardCount(count As Integer)
        Dim displayedCount = Math.Max(0, count)
        Dim bound = displayedCount > 0
        _mobileBindingLastCount = displayedCount
        Setup_WebBindingStatus.Text = If(bound, displayedCount.ToString() & " 台手機", "尚未綁定")
        Setup_WebBindingStatus.Checked = bound
    End Sub

    ''' <summary>
    ''' Any exception while opening the window becomes a log line instead of escaping the click
    ''' handler.
    ''' </summary>
    Private Sub MobileBindingManagerButton_Click(sender As Object, e As EventArgs)
        Try
            OpenMobileBindingManager()
        Catch
            Log_Add("系統", "無法開啟手機綁定管理，請稍後再試。", False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Only one manager window exists at a time: a live one is brought forward and activated
    ''' instead of creating another. A new window is wired to this form's handlers, centred and
    ''' shown modeless.
    ''' </summary>
    Private Sub OpenMobileBindingManager()
        If _mobileBindingManagerForm IsNot Nothing AndAlso Not _mobileBindingManagerForm.IsDisposed Then
            _mobileBindingManagerForm.BringToFront()
            _mobileBindingManagerForm.Activate()
            Exit Sub
        End If
        _mobileBindingManagerForm = New FenvodexMobileBindingManagerForm(Me)
        AddHandler _mobileBindingManagerForm.RefreshRequested, AddressOf MobileBindingManager_RefreshRequested
        AddHandler _mobileBindingManagerForm.RemoveRequested, AddressOf MobileBindingManager_RemoveRequested
        AddHandler _mobileBindingManagerForm.CreateBindingCodeRequested, AddressOf MobileBindingManager_CreateBindingCodeRequested
        AddHandler _mobileBindingManagerForm.FormClosed, AddressOf MobileBindingManager_FormClosed
        SetOpacityScreen(_mobileBindingManagerForm)
        _mobileBindingManagerForm.CenterOverOwner()
        _mobileBindingManagerForm.Show()
        _mobileBindingManagerForm.BringToFront()

        ' A missing, disconnected or not-yet-ready client shows the disconnected state instead of
        ' starting a members request that could not succeed.
        If _sync Is Nothing OrElse Not _sync.IsConnected OrElse Not _sync.IsServerReady Then
            _mobileBindingManagerForm.ShowDisconnected(FenvodexDeviceIdentity.BuildDeviceName(Nothing))
            Exit Sub
        End If
        StartMobileBindingMembersRefresh(True)
    End Sub

    Private Sub MobileBindingManager_RefreshRequested(sender As Object, e As EventArgs)
        StartMobileBindingMembersRefresh(True)
    End Sub

    Private Sub MobileBindingManager_CreateBindingCodeRequested(sender As Object, e As EventArgs)
        ' Reuses the main form's create-code click handler, passing the original button as sender.
        BtnCreateBindingCode_Click(btnCreateBindingCode, EventArgs.Empty)
    End Sub

    Private Sub MobileBindingManager_RemoveRequested(sender As Object, e As FenvodexBindingMemberEventArgs)
        ' Null arguments are ignored. While a removal task is unfinished, further requests are
        ' dropped, so only one removal runs at a time.
        If e Is Nothing OrElse e.Member Is Nothing OrElse
           (_mobileBindingRemovalTask IsNot Nothing AndAlso Not _mobileBindingRemovalTask.IsCompleted) Then Exit Sub
        _mobileBindingRemovalTask = RemoveMobileBindingAsync(e.Member)
    End Sub

    ''' <summary>
    ''' Unhooking all four handlers stops the closed window from calling back into this form.
    ''' Clearing the field makes the next open build a fresh window.
    ''' </summary>
    Private Sub MobileBindingManager_FormClosed(sender As Object, e As FormClosedEventArgs)
        If _mobileBindingManagerForm IsNot Nothing Then
            RemoveHandler _mobileBindingManagerForm.RefreshRequested, AddressOf MobileBindingManager_RefreshRequested
            RemoveHandler _mobileBindingManagerForm.RemoveRequested, AddressOf MobileBindingManager_RemoveRequested
            RemoveHandler _mobileBindingManagerForm.CreateBindingCodeRequested, AddressOf MobileBindingManager_CreateBindingCodeRequested
            RemoveHandler _mobileBindingManagerForm.FormClosed, AddressOf MobileBindingManager_FormClosed
        End If
        _mobileBindingManagerForm = Nothing
    End Sub

    ''' <summary>
    ''' Refresh runs as a single flight: a request that arrives while one is in progress is dropped,
    ''' not queued.
    ''' </summary>
    Private Sub StartMobileBindingMembersRefresh(showLoading As Boolean)
        If _mobileBindingRefreshTask IsNot Nothing AndAlso Not _mobileBindingRefreshTask.IsCompleted Then
            Exit Sub
        End If
        _mobileBindingRefreshTask = RequestMobileBindingMembersWithBoundaryAsync(showLoading)
    End Sub

    ''' <summary>
    ''' Builds a failure reply shaped like a server message and completes the tracker with it. This
    ''' only happens while the tracker is busy, so a late timeout after a real reply does nothing.
    ''' </summary>
    Private Sub CompleteMobileBindingSendFailure(requestId As String)
        If Not _mobileBindingRemovalTracker.IsBusy Then Exit Sub
        _mobileBindingRemovalTracker.Complete(
            New JObject(
                New JProperty("type", "binding.remove.failed"),
                New JProperty("requestId", requestId),
                New JProperty("code", "BINDING_REMOVE_FAILED")),
            DateTimeOffset.UtcNow)
    End Sub

    ''' <summary>
    ''' Any earlier timeout is cancelled first. Task.Delay is not given the token, so cancellation
    ''' is checked after the delay and again on the UI thread, which catches a cancel that lands
    ''' while the callback is queued.
    ''' </summary>
    Private Sub StartMobileBindingRemovalTimeout()
        CancelMobileBindingRemovalTimeout()
        _mobileBindingRemovalTimeoutCts = New Threading.CancellationTokenSource()
        Dim token = _mobileBindingRemovalTimeoutCts.Token
        Task.Run(Async Function()
                     Try
                         Await Task.Delay(TimeSpan.FromSeconds(MobileBindingRemovalTimeoutSeconds))
                     Catch
                         Exit Function
                     End Try
                     If token.IsCancellationRequested Then Exit Function
                     SafeMobileBindingOwnerUi(Sub()
                                                  If token.IsCancellationRequested Then Exit Sub
                                                  CompleteMobileBindingSendFailure(_mobileBindingRemovalTracker.PendingRequestId)
                                                  ' The source is disposed only if it is still the one
                                                  ' this timer created. A newer removal's timeout is
                                                  ' therefore left alone.
                                                  If _mobileBindingRemovalTimeoutCts IsNot Nothing AndAlso _mobileBindingRemovalTimeoutCts.Token = token Then
                                                      _mobileBindingRemovalTimeoutCts.Dispose()
                                                      _mobileBindingRemovalTimeoutCts = Nothing
                                                  End If
                                              End Sub)
                 End Function)
    End Sub

    ''' <summary>
    ''' Cancel runs before Dispose so a pending timer sees the request. The method does nothing when
    ''' no timeout is active.
    ''' </summary>
    Private Sub CancelMobileBindingRemovalTimeout()
        If _mobileBindingRemovalTimeoutCts Is Nothing Then Exit Sub
        _mobileBindingRemovalTimeoutCts.Cancel()
        _mobileBindingRemovalTimeoutCts.Dispose()
        _mobileBindingRemovalTimeoutCts = Nothing
    End Sub

    ''' <summary>
    ''' Fires from the client, then refreshes on the UI thread without a loading indicator. The
    ''' refresh happens only when the open window reports CanReceiveUpdates.
    ''' </summary>
    Private Sub OnMobileBindingManagerServerReady()
        SafeMobileBindingUi(Sub(form)
                                If form.CanReceiveUpdates Then
                                    StartMobileBindingMembersRefresh(False)
                                End If
                            End Sub)
    End Sub

    Private Sub OnMobileBindingManagerDisconnected(reason As String)
        ' The disconnect reason is not shown; the window simply switches to its disconnected
        ' state.
        SafeMobileBindingUi(Sub(form) form.ShowDisconnected(FenvodexDeviceIdentity.BuildDeviceName(Nothing)))
    End Sub

    Private Sub OnMobileBindingMembersReceived(sender As Object, e As FenvodexBindingMembersEventArgs)
        ' Null payloads are ignored. The event args are captured by the lambda and read once it
        ' runs on the UI thread.
        If e Is Nothing OrElse e.Result Is Nothing Then Exit Sub
        SafeMobileBindingUi(Sub(form) form.ShowMembers(FenvodexDeviceIdentity.BuildDeviceName(Nothing), e.Result))
    End Sub

    Private Sub OnMobileBindingRemovalResult(message As JObject)
        If message Is Nothing Then Exit Sub
        ' Uses the owner-level wrapper so the tracker is updated even with no window open. In that
        ' case the form argument is Nothing.
        SafeMobileBindingOwnerUi(Sub() ApplyMobileBindingRemovalResult(_mobileBindingManagerForm, message))
    End Sub

    ''' <summary>
    ''' The tracker decides the outcome. Ignored does nothing, and RefreshOnly only refreshes an
    ''' open window.
    ''' </summary>
    Private Sub ApplyMobileBindingRemovalResult(form As FenvodexMobileBindingManagerForm, message As JObject)
        Select Case _mobileBindingRemovalTracker.Complete(message, DateTimeOffset.UtcNow)
            Case FenvodexBindingRemovalDisposition.Ignored
            Case FenvodexBindingRemovalDisposition.RefreshOnly
                If form IsNot Nothing Then StartMobileBindingMembersRefresh(False)
            ' On success the count drops by one, floored at zero, so 1 becomes 0 and the status
            ' shows unbound. The change is logged even with no window open. With a window, the
            ' member is removed locally first, then a refresh confirms it against the server.
            Case FenvodexBindingRemovalDisposition.AppliedSuccess
                CancelMobileBindingRemovalTimeout()
                UpdateMobileBindingCardCount(Math.Max(0, _mobileBindingLastCount - 1))
                If form IsNot Nothing Then
                    form.RemoveMemberLocally(_mobileBindingRemovalTracker.RemovedBindingId,
                                             _mobileBindingRemovalTracker.RemovedLabel)
                End If
                Log_Add("系統", "已移除手機綁定：" & _mobileBindingRemovalTracker.RemovedLabel, True, False)
                If form IsNot Nothing Then StartMobileBindingMembersRefresh(False)
            ' On failure the timeout is stopped and the window shows either the owner-verification
            ' prompt or the tracker's message. When the tracker asks for a refresh, the preserve
            ' flag is set before that refresh starts.
            Case FenvodexBindingRemovalDisposition.AppliedFailure
                CancelMobileBindingRemovalTimeout()
                If form IsNot Nothing Then
                    If _mobileBindingRemovalTracker.RequiresOwnerVerification Then
                        form.ShowOwnerVerificationRequired()
                    Else
                        form.ShowRemovalFailure(_mobileBindingRemovalTracker.UserMessage)
                    End If
                End If
                If form IsNot Nothing AndAlso _mobileBindingRemovalTracker.ShouldRefresh Then
                    _mobileBindingPreserveStatusOnNextRefresh = True
                    StartMobileBindingMembersRefresh(False)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The window field is read when the lambda runs, not when it is queued. A window closed in
    ''' between is therefore skipped.
    ''' </summary>
    Private Sub SafeMobileBindingUi(action As Action(Of FenvodexMobileBindingManagerForm))
        If action Is Nothing OrElse IsDisposed OrElse Disposing Then Exit Sub
        Dim updateUi As Action = Sub()
                                     Dim form = _mobileBindingManagerForm
                                     If form IsNot Nothing AndAlso Not form.IsDisposed Then action(form)
                                 End Sub
        Try
            If InvokeRequired Then BeginInvoke(updateUi) Else updateUi.Invoke()
        Catch ex As InvalidOperationException

        End Try
    End Sub

    ''' <summary>
    ''' Same marshalling as SafeMobileBindingUi, but the action runs whether or not a manager window
    ''' is open.
    ''' </summary>
    Private Sub SafeMobileBindingOwnerUi(action As Action)
        If action Is Nothing OrElse IsDisposed OrElse Disposing Then Exit Sub
        Try
            If InvokeRequired Then BeginInvoke(action) Else action.Invoke()
        Catch ex As InvalidOperationException

        End Try
    End Sub

    ''' <summary>
    ''' Calls from other threads block on Invoke until the UI thread has built the bytes. This is
    ''' needed because the method reads dt_Log and a label.
    ''' </summary>
    Public Function CreateHostReportLogSnapshot(logDate As String) As Byte()
        If InvokeRequired Then
            Return DirectCast(Invoke(New Func(Of String, Byte())(AddressOf CreateHostReportLogSnapshot), logDate), Byte())
        End If

        Dim parsedDate As DateTime
        ' The date must be exactly eight digits in year-month-day order, parsed with the invariant
        ' culture. Any other shape throws ArgumentException.
        If Not DateTime.TryParseExact(
            logDate,
            "yyyyMMdd",
            CultureInfo.InvariantCulture,
            DateTimeStyles.None,
            parsedDate) Then

            Throw New ArgumentException("Log 日期格式必須是 yyyyMMdd。", "logDate")
        End If

        Dim source As DataTable = Nothing
        ' Today's log is a copy of the live table, so later rows do not join this snapshot. Other
        ' days are read as XML from a file under Log named by the raw date text.
        If parsedDate.Date = DateTime.Today Then
            If dt_Log IsNot Nothing Then source = dt_Log.Copy()
        Else
            Dim logPath = Path.Combine(Application.StartupPath, "Log", logDate)
            If Not File.Exists(logPath) Then
                Throw New FileNotFoundException("找不到指定日期的 FenvoDex Log。", logPath)
            End If
            Dim historicalLog As New DataTable("Log")
            historicalLog.ReadXml(logPath)
            source = historicalLog
        End If

        If source Is Nothing OrElse source.Rows.Count = 0 Then
            Throw New InvalidDataException("指定日期沒有可上傳的 FenvoDex Log。")
        End If

        ' Capacity is estimated at 96 characters per row, capped at 5 MiB of characters. For
        ' example, 1000 rows reserve 96,000.
        Dim builder As New StringBuilder(Math.Min(source.Rows.Count * 96, 5 * 1024 * 1024))
        builder.AppendLine("FenvoDex AP support log")
        builder.Append("LogDate: ").AppendLine(parsedDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
        builder.Append("GeneratedAt: ").AppendLine(DateTimeOffset.Now.ToString("O", CultureInfo.InvariantCulture))
        builder.Append("Version: ").AppendLine(If(NotificationPaint_Ver Is Nothing, String.Empty, NotificationPaint_Ver.Text))
        builder.AppendLine("---")

        For Each row As DataRow In source.Rows
            Dim date1 = ReadLogColumn(row, "日期")
            Dim time1 = ReadLogColumn(row, "時間")
            Dim type1 = ReadLogColumn(row, "類別")
            Dim msg = NormalizeLogMessage(ReadLogColumn(row, "訊息"))
            ' Rows with all four fields blank are skipped.
            If String.IsNullOrWhiteSpace(date1) AndAlso
                String.IsNullOrWhiteSpace(time1) AndAlso
                String.IsNullOrWhiteSpace(type1) AndAlso
                String.IsNullOrWhiteSpace(msg) Then
                Continue For
            End If
            ' Each line is written as "[date time] [type] message". The 5 MiB limit is 5,242,880,
            ' checked once for a single message and again for the running total after every row.
            ' Both checks count UTF-16 characters, not encoded bytes.
            If msg.Length > 5 * 1024 * 1024 Then
                Throw New InvalidDataException("指定日期的 FenvoDex Log 超過 5 MiB 上傳上限。")
            End If
            builder.Append("[").Append(date1).Append(" ").Append(time1).Append("] ")
            builder.Append("[").Append(type1).Append("] ").AppendLine(msg)
            If builder.Length > 5 * 1024 * 1024 Then
                Throw New InvalidDataException("指定日期的 FenvoDex Log 超過 5 MiB 上傳上限。")
            End If
        Next

        ' The encoder writes no byte-order mark and throws on invalid surrogate pairs rather than
        ' replacing them.
        Return New UTF8Encoding(False, True).GetBytes(builder.ToString())
    End Function

    ''' <summary>
    ''' Returns an empty string for a null row, a detached row, a missing column or DBNull.
    ''' Otherwise it returns the value as invariant-culture text, trimmed.
    ''' </summary>
    Private Shared Function ReadLogColumn(row As DataRow, columnName As String) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse
                Not row.Table.Columns.Contains(columnName) OrElse row.IsNull(columnName) Then
            Return String.Empty
        End If
        Return Convert.ToString(row(columnName), CultureInfo.InvariantCulture).Trim()
    End Function

    ''' <summary>
    ''' CRLF is replaced before a lone CR, because the reverse order would turn each CRLF into two
    ''' breaks. Continuation lines are then indented four spaces so they sit under their entry.
    ''' "a\r\nb" becomes "a\n    b", and a trailing "a\n" trims down to "a".
    ''' </summary>
    Private Shared Function NormalizeLogMessage(message As String) As String
        Dim normalized = If(message, String.Empty) _
            .Replace(ControlChars.CrLf, ControlChars.Lf) _
            .Replace(ControlChars.Cr, ControlChars.Lf)
        Return normalized.Replace(ControlChars.Lf, ControlChars.Lf & "    ").Trim()
    End Function

    ''' <summary>
    ''' The notice key is "CTRR", then the report GUID as 32 hex digits, then the revision, so each
    ''' revision of a report notifies once. Invalid ids, display codes or revisions below 1 are
    ''' ignored. A duplicate is found with Rows.Find on the table's primary key.
    ''' </summary>
    Public Sub SetAddCustomerServiceReplyNotice(reportId As String, displayCode As String, revision As Integer)
        Try
            EnsureCustomerServiceReplyNoticeSchema()
            Dim id As Guid
            If Not Guid.TryParse(reportId, id) OrElse Not FenvodexReportReplyInbox.IsValidDisplayCode(displayCode) OrElse revision < 1 Then Exit Sub

            Dim dateCode = "CTRR" & id.ToString("N") & revision.ToString(CultureInfo.InvariantCulture)
            If dt_MessagesNotice.Rows.Find(dateCode) IsNot Nothing Then Exit Sub

            Dim rowNew = dt_MessagesNotice.NewRow()
            rowNew("日期") = Now.ToString("yyyy/MM/dd")
            rowNew("時間") = Now.ToString("HH:mm:ss.fff")
            rowNew("訊息") = "客服已回覆 · " & displayCode
            rowNew("DateCode") = dateCode
            rowNew("ReferenceId") = id.ToString("D")
            dt_MessagesNotice.Rows.Add(rowNew)
            My.Forms.CTMessagesNotice.SetAddNewMsg(dt_MessagesNotice, dateCode)
        Catch
            Log_Add("異常", "客服回覆通知無法加入小鈴噹。", False, False)
        End Try
    End Sub

    Private ReadOnly _bridgeExpiryNotices As New HashSet(Of String)(StringComparer.Ordinal)
    ''' <summary>
    ''' Keys are compared case-insensitively, so sources differing only in letter case share one
    ''' entry.
    ''' </summary>
    Private ReadOnly _bridgeSources As New Dictionary(Of String, BridgeSourceState)(StringComparer.OrdinalIgnoreCase)
    Private Fxprice As Decimal
    Private FxBridgeURL As String
    Private FxBridgeKEY As String
    Private FxBridgeSource As String
    Private MT_BROKER As String
    Private MT_ACCOUNT_ID As String
    Private _bridgeLastLog As String = String.Empty
    Private _bridgeStrategyListRefreshGeneration As Long = -1

    Private _mobileBindingCreateCancellation As Threading.CancellationTokenSource

    Private ConectStatus As Boolean = True

    Private DisConnect As Boolean = False    'Ssocket版本
    Private ClientStatus As Boolean = False '登入驗證狀態
    Private mailKey As String = "" '登入驗證碼
    Private clientKey As String = "" '登入驗證碼

    Private ReadOnly ScrollLifecycle As Guna2ScrollLifecycle = New Guna2ScrollLifecycle()

    Private ReadOnly SkinManager As MaterialSkinManager = MaterialSkinManager.Instance
    Private ReadOnly TextXML_UserConfig As String = "UserConfig"
    Private ReadOnly TextXML_Group_Signal As String = "GroupSignalNew"
    Private ReadOnly TextXML_StrategyList As String = "UserStrategyList"
    Private ReadOnly TextXML_Acc_List As String = "UserAccount"
    Private ReadOnly TextXML_Acc_ListOP As String = "UserAccountOP"
    Private ReadOnly TextXML_Messages As String = "UserMessage"
    Private ReadOnly TextXML_MessagesNotice As String = "UserMessageNotice"
    Private ReadOnly TextXML_UpdateStatus As String = "UpdateStatus"
    Private ReadOnly TextXML_AccRepoort As String = "UserAccReport"

    Private ReadOnly TextXML_Strategy As String = "UserStrategy"
    Private ReadOnly TextXML_StrategyUsed As String = "UserStrategyUsed"
    Private ReadOnly TextXML_StrategyError As String = "UserStrategyError"

    ''' <summary>
    ''' The trailing backslash lets paths such as UpdateKey be formed by simple concatenation.
    ''' </summary>
    Private ReadOnly Dir As String = Application.StartupPath & "\"
    Private ReadOnly UpdateKey As String = Dir & "DB\ElvaLiaStatus"

    ''' <summary>
    ''' The formatted string converts implicitly back to Date. The result is today's date with no
    ''' time part, fixed when the form is constructed.
    ''' </summary>
    Private TodayDate As Date = Now.ToString("yyyy/MM/dd")

    Private ShownStatus As Boolean = False
    ''' <summary>
    ''' These builders start empty with room for 9999 characters before they grow.
    ''' </summary>
    Private ReadOnly Str As System.Text.StringBuilder = New System.Text.StringBuilder("", 9999)
    Private ReadOnly Str2 As System.Text.StringBuilder = New System.Text.StringBuilder("", 9999)
    Private ReadOnly StrQty As System.Text.StringBuilder = New System.Text.StringBuilder("", 9999)

    Private StartStatus As Boolean = False
    ''' <summary>
    ''' Takes the last backslash-separated segment of the startup path. A path ending in
    ''' "\Apps\Trader" gives "Trader".
    ''' </summary>
    Private ReadOnly PathNo As String = Application.StartupPath.Split("\"c)(Application.StartupPath.Split("\"c).Count - 1)
    Private ReadOnly PathKey As String = Application.StartupPath & "\" & Application.ProductName & ".exe"

    Private OnceSignal As Boolean = False '系統時間重回時僅執行一次
    Private OnceQty As Integer = 0 '系統時間重回時僅執行一次
    ''' <summary>
    ''' The two-digit hour text converts implicitly to Short, giving 0 to 23 at construction.
    ''' </summary>
    Private CheckHour As Short = Now.ToString("HH") '停止交易後再次恢復
    Private ReadOnly ReSetMoneymanageArray As ArrayList = New ArrayList '停損回復後策略僅執行一次
    Private MoneymanageCanGO As Boolean = False

    Private LogAccOpenProfit As Decimal = 0 '紀錄帳號浮動損益(只記第一筆有值的數字)
    ''' <summary>
    ''' Declared without As, so the field is typed Object.
    ''' </summary>
    Private accountINFO = ""
    Private SkipAPI As Boolean = False '系統正在結算情況下 停止自動交易功能
    Private RunErrorCount As Integer = 0 '記錄運行錯誤次數(錯誤三次即停止後續運行
    Private Settlementing As Boolean = False '正在結算中
    Private _fullTitle As String = "FenvoDex"   ' 手機版開啟時的標題

    '===== For 交易風控狀態提示,追加 =====
    Private eToroStatus As Boolean = False ' eToro 狀態
    '===== For 交易風控狀態提示, END =====

    Private CheckDiskStatus As Boolean = True '記錄磁碟剩餘空間

    ''' <summary>
    ''' 最後收到 8080 伺服器訊息的 UTC 時間。
    ''' </summary>
    Public LastServerMessageAt As DateTime = DateTime.UtcNow

    Private SecCount As Integer = 0

    ''' <summary>止損訊號任一鍵（SIDOUT）：上次進來時的 NewOrder 持倉數，同策略連續重複抵銷進來時跳過同步。</summary>
    Private ReadOnly LastReceivedOrderBySignalKey As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' This and the neighbouring dictionaries are keyed by the same signal key, compared
    ''' case-insensitively.
    ''' </summary>
    Private ReadOnly LastReceivedAtBySignalKey As New Dictionary(Of String, DateTimeOffset)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly LastPositionBySignalKey As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Private GetNewSignalCount As Integer = 0

    ' 【手機綁定狀態】APP 是否已綁定手機
    Private APPBinding As Boolean = False
    Private _bindingCodeLoading As Boolean = False
    Private tMobilstatus As String = ""

    ''' <summary>
    ''' A value of -1 means no log row has been published yet, so any row makes
    ''' ResumeMobileLogSafetyTimer start the timer.
    ''' </summary>
    Private _lastPublishedLogRowIndex As Integer = -1
    Private _lastPublishedLogDate As Date = Date.Today

    Private SelfSwitch As Boolean = True '自動交易開關
    Private SetExitStr As String = ""
    Private SearchShowQty As Integer = 0
    Private AccUpdateLocked As Boolean = False
    Private CanSendChangOrder As Boolean = True
    Private _waitChangOrder As Boolean = False
    Private APIReposnsErrorStatua As Boolean = False 'API未響應
    Private SumLoadCount As Integer = 0

    Private SelectAllStatus As Boolean = False '全選狀態
    Private ReadOnly StrategyDateCount As Integer = 9
    Private UseStrategyReader As Boolean = False
    Private WinFillColor As Color = Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(227, Byte), Integer))
    Private WinForeColor As Color = Color.FromArgb(CType(CType(189, Byte), Integer), CType(CType(94, Byte), Integer), CType(CType(106, Byte), Integer))
    Private LossFillColor As Color = Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(252, Byte), Integer), CType(CType(250, Byte), Integer))
    Private LossForeColor As Color = Color.FromArgb(CType(CType(54, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(127, Byte), Integer))
    ' WPF 型別欄位放在巢狀類別：CTTrading 載入時不必解析 WPF（無 WPF 的環境也能建立表單）
    Private NotInheritable Class ChatLineColors
        Public Shared ChatLineColor As System.Windows.Media.Color = System.Windows.Media.Color.FromRgb(CType(241, Byte), CType(211, Byte), CType(150, Byte))
        Public Shared ChatLineFillColor As System.Windows.Media.Color = System.Windows.Media.Color.FromRgb(CType(250, Byte), CType(247, Byte), CType(239, Byte))
    End Class

    ' 績效報表檔案狀態：未載入、啟動中或已就緒；只有 Ready 可保存主檔。
    Private _accReportLoadState As AccReportLoadState = AccReportLoadState.NotLoaded
    Private _accReportKeepMainFileOnClose As Boolean = False
    Private _accReportSnapshotSkipLogged As Boolean = False

    Private LogItem As String = ""

    '===== For 交易風控狀態提示,錯誤訊息 =====
    Private ReadOnly settlementFailureLogKeys As New HashSet(Of String)(StringComparer.Ordinal)
    '===== For 交易風控狀態提示,錯誤訊息  end =====

    '===== For 交易風控狀態提示,LastWebSocketStatus =====
    Private LastWebSocketStatus As Boolean = True
    Private isDialogOpen As Boolean = False

    '===== For 交易風控狀態提示,LastWebSocketStatus, END =====

    Private ReUpdateAccQtyStatus As Boolean = False '重更新帳戶帳戶數初始化資料表
    Private ApId As String = ""
End Class

' Manages two things for the login form: the host's replies to user reports, and the broker API
' lifecycle. For replies, an inbox tied to this installation is created on first use and records
' pending reports. When an unread reply arrives, a popover is drawn on the open trading form
' beneath its bell button, and choosing to view the reply opens one reply-center window or reuses
' the open one. Closing that window clears it and restores notifications, and a host read
' confirmation must match the expected report id and revision. For the broker, files are moved
' between an API subfolder and Dir before login, a timer pair closes and then reopens the API, and
' helpers delete broker log files or folders found by a folder key. The shared state is
' HostReportReplyInbox, MainTradingReportReplyNotice and ActiveReportReplyCenter, and the UI
' members marshal onto the form's thread before touching them.
Imports System.Net.Http
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class CTLogin
    Inherits Form

#Region "HOST REPLY NOTICE BELL"

#End Region

#Region "HOST REPORT REPLY CENTER"
    ''' <summary>
    ''' Checks the host's answer to a report-read command. It throws
    ''' InvalidDataException("REPORT_REPLY_READ_MISMATCH") unless "ok" is true, reply.reportId
    ''' equals reportId ignoring case, reply.revision equals revision, and reply.readAt parses as a
    ''' date. For example, expecting id "a1" at revision 3, a reply of
    ''' {"ok":true,"reply":{"reportId":"A1","revision":3,"readAt":&lt;valid timestamp&gt;}} passes,
    ''' while the same reply with revision 2 throws.
    ''' </summary>
    Private Shared Sub EnsureHostReportReplyReadSucceeded(reply As JObject,
                                                         reportId As String,
                                                         revision As Integer)
        ' The generic command check runs first, so its failures surface before the report-specific
        ' matching below.
        EnsureHostCommandSucceeded(reply)
        ' The nested "reply" object carries the read receipt; if it is missing or not an object,
        ' every derived field falls back to an empty or zero value.
        Dim readPayload = If(reply Is Nothing, Nothing, TryCast(reply("reply"), JObject))
        Dim replyReportId = If(readPayload Is Nothing, String.Empty, Convert.ToString(readPayload("reportId"), Globalization.CultureInfo.InvariantCulture))
        ' A missing or null revision reads as 0, so it only passes when the caller also expected
        ' revision 0.
        Dim replyRevision = If(readPayload Is Nothing, 0, readPayload.Value(Of Integer?)("revision").GetValueOrDefault())
        ' With no payload, readAt is empty, which TryParse rejects, so a reply without a "reply"
        ' object always fails.
        Dim readAt = If(readPayload Is Nothing, String.Empty, Convert.ToString(readPayload("readAt"), Globalization.CultureInfo.InvariantCulture))
        Dim readAtValue As DateTimeOffset
        ' A missing "ok" counts as false. RoundtripKind keeps any offset written in readAt instead
        ' of converting it to local time.
        If reply Is Nothing OrElse
           Not reply.Value(Of Boolean?)("ok").GetValueOrDefault(False) OrElse
           Not String.Equals(replyReportId, reportId, StringComparison.OrdinalIgnoreCase) OrElse
           replyRevision <> revision OrElse
           Not DateTimeOffset.TryParse(readAt, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind, readAtValue) Then
            Throw New IO.InvalidDataException("REPORT_REPLY_READ_MISMATCH")
        End If
    End Sub

    ''' <summary>
    ''' Records a report as awaiting a reply. The inbox is created first, so callers need not have
    ''' initialised it.
    ''' </summary>
    Private Sub RegisterHostReportPending(reportId As String,
                                          displayCode As String,
                                          originalSummary As String)
        EnsureHostReportReplyInbox()
        HostReportReplyInbox.RegisterPending(reportId, displayCode, originalSummary)
    End Sub

    ''' <summary>
    ''' Lazy, idempotent creation: after the first call the existing inbox is kept. The inbox is
    ''' keyed by the current installation's storage directory and id, so replies are stored per
    ''' installation.
    ''' </summary>
    Private Sub EnsureHostReportReplyInbox()
        If HostReportReplyInbox IsNot Nothing Then Return
        Dim installation = FenvodexHostInstallationIdentityStore.Current
        HostReportReplyInbox = New FenvodexReportReplyInbox(installation.StorageDirectory, installation.Id)
    End Sub

    ''' <summary>
    ''' Decides whether an unread reply gets a popover on the trading form. Every unread item
    ''' refreshes the form's reply badge and hooks the bell. A popover is built only when this
    ''' revision has not been notified yet, the trading form is visible, the message notice is
    ''' hidden and the reply center is not showing. Items that are Nothing or already read stop
    ''' immediately.
    ''' </summary>
    Private Sub ShowMainTradingReportReplyNotice(item As FenvodexReportReplyItem)
        If item Is Nothing OrElse Not item.IsUnread Then Return
        ' Called from a background thread, it re-enters itself on the UI thread through
        ' BeginInvoke and returns without waiting.
        If Me.InvokeRequired Then
            Me.BeginInvoke(CType(Sub() ShowMainTradingReportReplyNotice(item), MethodInvoker))
            Return
        End If

        ' The first open CTTrading form is the target; if none is open or it is disposed, nothing
        ' is shown or marked.
        Dim tradingForm = System.Windows.Forms.Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
        If tradingForm Is Nothing OrElse tradingForm.IsDisposed Then Return
        ' The badge is set before the revision check, so it stays current even when the popover
        ' itself is suppressed.
        tradingForm.SetAddCustomerServiceReplyNotice(item.ReportId, item.DisplayCode, item.Revision)
        EnsureMainTradingNoticeCenterOverlapGuard(tradingForm)
        ' Shows each revision at most once. With LastNotifiedRevision 2, Revision 2 stops here and
        ' Revision 3 continues.
        If item.LastNotifiedRevision >= item.Revision Then Return
        If Not tradingForm.Visible Then Return
        ' While the message notice is open, this revision is marked notified without a popover, so
        ' it will not pop up later.
        If CTMessagesNotice.Visible Then
            HostReportReplyInbox.MarkNotified(item.ReportId, item.Revision)
            Return
        End If
        ' If the reply center is already visible, this returns without marking, so a later call
        ' can still show the popover for this revision.
        If ActiveReportReplyCenter IsNot Nothing AndAlso Not ActiveReportReplyCenter.IsDisposed AndAlso ActiveReportReplyCenter.Visible Then Return

        ' Only one popover exists at a time; any earlier one is removed before the new one is
        ' built.
        CloseMainTradingReportReplyNotice()
        Dim noticeBackground = Color.FromArgb(35, 48, 68)
        Dim previewBackground = Color.FromArgb(48, 65, 90)
        Dim accent = Color.FromArgb(233, 181, 80)
        ' The popover is 440 px wide, right-aligned with a 16 px margin, and never placed left of
        ' x=16. A client width of 1200 gives 744; a width of 400 gives 16.
        Dim left = Math.Max(16, tradingForm.ClientSize.Width - 440 - 16)
        ' Gives the bell's horizontal centre in trading-form client coordinates. It converts
        ' through screen coordinates because the bell may sit inside nested panels. When the bell
        ' is missing, disposed or hidden, it falls back to 96 px from the right edge.
        Dim bellAnchorX = If(tradingForm.Btn_Notice IsNot Nothing AndAlso Not tradingForm.Btn_Notice.IsDisposed AndAlso tradingForm.Btn_Notice.Visible,
                             tradingForm.PointToClient(tradingForm.Btn_Notice.PointToScreen(Point.Empty)).X + tradingForm.Btn_Notice.Width \ 2,
                             tradingForm.ClientSize.Width - 96)
        ' The popover hangs from the header's bottom edge, or from y=54 when the header panel is
        ' missing or disposed.
        Dim headerBottom = If(tradingForm.pnHeader Is Nothing OrElse tradingForm.pnHeader.IsDisposed,
                              54,
                              tradingForm.pnHeader.Bottom)
        Dim top = headerBottom
        ' Keeps the pointer within 18..398 of the panel's left edge. With bellAnchorX 1100 and
        ' left 744, it becomes 1100-744-12=344.
        Dim pointerX = Math.Max(18, Math.Min(398, bellAnchorX - left - 12))
        ' The panel starts 12 px above the header bottom, clamped at 0. Anchoring it top-right
        ' keeps it beside the bell when the trading form resizes.
        Dim replyNotice As New Guna.UI2.WinForms.Guna2Panel With {
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
            .BackColor = noticeBackground,
            .FillColor = noticeBackground,
            .BorderThickness = 0,
            .Location = New Point(left, Math.Max(0, top - 12)),
            .Size = New Size(440, 230)
        }
        ' The shaped region is applied now and again on every resize, using the pointerX captured
        ' at build time.
        ApplyUpdateNoticeRegion(replyNotice, 16, pointerX, 24, 12)
        AddHandler replyNotice.Resize,
            Sub(__, ___) ApplyUpdateNoticeRegion(replyNotice, 16, pointerX, 24, 12)

        ' The header shows the reply caption followed by the item's display code.
        Dim header As New Label With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 11.0!, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(18, 26),
            .Size = New Size(360, 28),
            .Text = "客服已回覆 · " & item.DisplayCode,
            .TextAlign = ContentAlignment.MiddleLeft
        }
        Dim preview As New Guna.UI2.WinForms.Guna2Panel With {
            .BackColor = previewBackground,
            .BorderRadius = 9,
            .FillColor = previewBackground,
            .Location = New Point(18, 62),
            .Size = New Size(404, 100)
        }
        ' The label shows the condensed reply text, and AutoEllipsis trims whatever still
        ' overflows its 380×80 area.
        Dim messageLabel As New Label With {
            .AutoEllipsis = True,
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 9.0!, FontStyle.Regular),
            .ForeColor = Color.FromArgb(235, 239, 245),
            .Location = New Point(12, 10),
            .Size = New Size(380, 80),
            .Text = BuildReportReplyPreview(item.Response),
            .TextAlign = ContentAlignment.TopLeft
        }
        ' The label is parented to the rounded preview panel, so its location is relative to that
        ' panel.
        preview.Controls.Add(messageLabel)
        Dim viewResponse As New Guna.UI2.WinForms.Guna2Button With {
            .BorderRadius = 8,
            .FillColor = accent,
            .Font = New Font("Microsoft JhengHei UI", 9.0!, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(226, 178),
            .Size = New Size(126, 36),
            .Text = "查看回覆"
        }
        Dim later As New Guna.UI2.WinForms.Guna2Button With {
            .BorderColor = Color.FromArgb(113, 128, 153),
            .BorderRadius = 8,
            .BorderThickness = 1,
            .FillColor = noticeBackground,
            .Font = New Font("Microsoft JhengHei UI", 9.0!, FontStyle.Regular),
            .ForeColor = Color.White,
            .Location = New Point(364, 178),
            .Size = New Size(58, 36),
            .Text = "稍後"
        }
        Dim close As New Guna.UI2.WinForms.Guna2Button With {
            .BorderRadius = 7,
            .FillColor = Color.Transparent,
            .Font = New Font("Segoe UI", 11.0!, FontStyle.Regular),
            .ForeColor = Color.FromArgb(201, 210, 223),
            .Location = New Point(398, 20),
            .Size = New Size(30, 30),
            .Text = "×"
        }
        ' Viewing the reply closes the popover and then opens or reuses the reply center for this
        ' report id.
        AddHandler viewResponse.Click,
            Sub(__, ___)
                CloseMainTradingReportReplyNotice()
                ShowReportReplyCenter(item.ReportId)
            End Sub
        ' "Later" and the close button only remove the popover; the revision was already marked
        ' notified, so it will not pop up again.
        AddHandler later.Click, Sub(__, ___) CloseMainTradingReportReplyNotice()
        AddHandler close.Click, Sub(__, ___) CloseMainTradingReportReplyNotice()
        replyNotice.Controls.Add(header)
        replyNotice.Controls.Add(preview)
        replyNotice.Controls.Add(viewResponse)
        replyNotice.Controls.Add(later)
        replyNotice.Controls.Add(close)
        ' The popover is added to the trading form itself and brought to the front so it draws
        ' above the form's other controls.
        tradingForm.Controls.Add(replyNotice)
        replyNotice.BringToFront()
        ' The field is what CloseMainTradingReportReplyNotice looks up. Marking happens last, so
        ' if building the popover throws, the revision stays unnotified.
        MainTradingReportReplyNotice = replyNotice
        HostReportReplyInbox.MarkNotified(item.ReportId, item.Revision)
    End Sub

    ''' <summary>
    ''' Lets the notification center remove the reply popover so the two do not overlap.
    ''' </summary>
    Friend Sub DismissMainTradingReportReplyNoticeForNotificationCenter()
        CloseMainTradingReportReplyNotice()
    End Sub

    ''' <summary>
    ''' Remove-then-add keeps exactly one subscription of MainTradingNoticeBell_Click, however often
    ''' this runs, because RemoveHandler on an absent handler does nothing.
    ''' </summary>
    Private Sub EnsureMainTradingNoticeCenterOverlapGuard(owner As CTTrading)
        If owner Is Nothing OrElse owner.IsDisposed OrElse owner.Btn_Notice Is Nothing Then Return
        RemoveHandler owner.Btn_Notice.Click, AddressOf MainTradingNoticeBell_Click
        AddHandler owner.Btn_Notice.Click, AddressOf MainTradingNoticeBell_Click
    End Sub

    ''' <summary>
    ''' Clicking the bell dismisses the reply popover.
    ''' </summary>
    Private Sub MainTradingNoticeBell_Click(sender As Object, e As EventArgs)
        CloseMainTradingReportReplyNotice()
    End Sub

    ''' <summary>
    ''' Condenses a reply for the popover. It normalises CRLF and CR to LF, drops blank and
    ''' whitespace-only lines, keeps the first four trimmed lines joined with CRLF, and caps the
    ''' result at 180 characters. Six lines "a" to "f" give "a", "b", "c", "d". Text longer than 180
    ''' is cut to 179 characters, trailing spaces are removed, and "…" is added. Nothing or
    ''' whitespace-only input returns the fixed fallback sentence.
    ''' </summary>
    Private Shared Function BuildReportReplyPreview(value As String) As String
        Dim lines = (If(value, String.Empty)).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Trim().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim previewLines = lines.Select(Function(line) line.Trim()).Where(Function(line) line.Length > 0).Take(4).ToArray()
        Dim preview = String.Join(vbCrLf, previewLines)
        If preview.Length = 0 Then Return "客服已更新案件內容，請查看完整回覆。"
        Return If(preview.Length <= 180, preview, preview.Substring(0, 179).TrimEnd() & "…")
    End Function

    ''' <summary>
    ''' Removes and disposes the current popover; with none present it does nothing. It marshals to
    ''' the popover's own thread when needed.
    ''' </summary>
    Private Sub CloseMainTradingReportReplyNotice()
        Dim notice = MainTradingReportReplyNotice
        If notice Is Nothing OrElse notice.IsDisposed Then Return
        If notice.InvokeRequired Then
            notice.BeginInvoke(CType(Sub() CloseMainTradingReportReplyNotice(), MethodInvoker))
            Return
        End If
        ' The field is cleared before disposal, so any re-entrant call finds Nothing and returns.
        MainTradingReportReplyNotice = Nothing
        If notice.Parent IsNot Nothing Then notice.Parent.Controls.Remove(notice)
        notice.Dispose()
    End Sub

    ''' <summary>
    ''' Friend entry point that lets other forms open the reply center for a report.
    ''' </summary>
    Friend Sub OpenHostReportReplyCenter(reportId As String)
        ShowReportReplyCenter(reportId)
    End Sub

    ''' <summary>
    ''' Opens the reply center for reportId, or switches the open one to that case. It marshals
    ''' first to this form's thread and then to the trading form's thread. The popover is closed
    ''' even when the inbox has no item for the id, in which case nothing else happens.
    ''' </summary>
    Private Sub ShowReportReplyCenter(reportId As String)
        If Me.InvokeRequired Then
            Me.BeginInvoke(CType(Sub() ShowReportReplyCenter(reportId), MethodInvoker))
            Return
        End If

        Dim tradingForm = System.Windows.Forms.Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
        If tradingForm Is Nothing OrElse tradingForm.IsDisposed Then Return
        If tradingForm.InvokeRequired Then
            tradingForm.BeginInvoke(CType(Sub() ShowReportReplyCenter(reportId), MethodInvoker))
            Return
        End If

        CloseMainTradingReportReplyNotice()
        EnsureHostReportReplyInbox()
        Dim item = HostReportReplyInbox.GetItem(reportId)
        If item Is Nothing Then Return
        ' Only one reply center exists: a live one is retargeted with ShowCase and raised instead
        ' of building another.
        If ActiveReportReplyCenter IsNot Nothing AndAlso Not ActiveReportReplyCenter.IsDisposed Then
            ActiveReportReplyCenter.ShowCase(item)
            ActiveReportReplyCenter.BringToFront()
            Return
        End If

        ' The new center gets the shared inbox, the item and the trading form as owner context,
        ' and ShowCase runs before it is shown.
        Dim replyCenter As New CTReportReplyCenter(HostReportReplyInbox, item, tradingForm)
        AddHandler replyCenter.ReadConfirmed, AddressOf CTReportReplyCenter_ReadConfirmed
        replyCenter.ShowCase(item)
        ActiveReportReplyCenter = replyCenter
        ' On close, the field is cleared so the next request builds a fresh center, and
        ' RestoreHostReportReplyNotifications runs.
        AddHandler replyCenter.FormClosed,
            Sub(sender As Object, e As FormClosedEventArgs)
                ActiveReportReplyCenter = Nothing
                RestoreHostReportReplyNotifications()
            End Sub
        ' SetOpacityScreen receives the center before it is positioned and shown.
        tradingForm.SetOpacityScreen(replyCenter)
        ' Centres the center over the trading form in screen coordinates. Offsets are clamped at
        ' 0, so a center larger than the form aligns to its top-left corner. A 1200×800 form at
        ' (100,50) and a 600×400 center give (400,250).
        replyCenter.Location = New Point(
            tradingForm.Left + Math.Max(0, (tradingForm.Width - replyCenter.Width) \ 2),
            tradingForm.Top + Math.Max(0, (tradingForm.Height - replyCenter.Height) \ 2))
        replyCenter.Show()
        replyCenter.BringToFront()
    End Sub
#End Region

    ''' <summary>
    ''' IOException that carries a code. A Nothing code becomes "REPORT_LOG_RETRY", which is used
    ''' for both the message and ErrorCode.
    ''' </summary>
    Private NotInheritable Class FenvodexReportLogRetryableException
        Inherits IO.IOException

        Public Sub New(code As String)
            MyBase.New(If(code, "REPORT_LOG_RETRY"))
            ErrorCode = If(code, "REPORT_LOG_RETRY")
        End Sub

        Public ReadOnly Property ErrorCode As String
    End Class

    ''' <summary>
    ''' Result record for a report-log upload. ErrorCode starts as an empty string rather than
    ''' Nothing.
    ''' </summary>
    Private NotInheritable Class FenvodexReportLogPutResult
        Public Property Accepted As Boolean
        Public Property HttpStatusCode As Integer
        Public Property TicketExpired As Boolean
        Public Property Retryable As Boolean
        Public Property ErrorCode As String = String.Empty
    End Class

    ''' <summary>
    ''' Waits delayMs, then on the UI thread sends the version query over the websocket, but only if
    ''' ConectStatus is still true at that moment.
    ''' </summary>
    Private Async Sub DelayThenGetVerson(delayMs As Integer)
        ' Any exception is caught and dropped, because an exception escaping an Async Sub would
        ' reach the synchronization context unobserved. One example is BeginInvoke after the
        ' form's handle is gone.
        Try
            Await Task.Delay(delayMs)
            Me.BeginInvoke(CType(Sub()
                                     If ConectStatus Then websocket.Send("當前版本_下單機LitePro|")
                                 End Sub, MethodInvoker))
        Catch ex As Exception
        End Try
    End Sub


#Region "API DLL設定"
    ''' <summary>
    ''' Opens the broker connection named by Btn_Login.Text: it moves that broker's files into place
    ''' with SetDLL, logs progress, then shows the broker form and logs in. When CheckBox_SkipAPI is
    ''' checked, nothing happens at all.
    ''' </summary>
    Public Sub SetOpenAPI()
        If CheckBox_SkipAPI.Checked Then
            Exit Sub
        End If
        ' SetDLL has no case for the broker handled below, so for it this call moves nothing.
        SetDLL(Btn_Login.Text)
        Add_LoadMsg("建立" & Btn_Login.Text & "下單接口物件")
        ' BrilaVex has one broker: 台新 through API_YuanFu.
        Select Case Btn_Login.Text
            Case "台新"
                API_YuanFu.Show()
                Add_LoadMsg("執行帳戶登入")
                API_YuanFu.APILogin()
        End Select
    End Sub
    ''' <summary>
    ''' The close timer fires once per start: it stops itself, logs out and closes the broker form,
    ''' then starts the reopen timer.
    ''' </summary>
    Private Sub Timer_CloseBrokerAPI_Tick(sender As Object, e As EventArgs) Handles Timer_CloseBrokerAPI.Tick
        Timer_CloseBrokerAPI.Stop()
        SetCloseBrokerAPI()
        Timer_ReOpenBrokerAPI.Start()
    End Sub
    ''' <summary>
    ''' Logs out using Btn_Login.Text, then closes the broker form named by My.Settings.Broker_Name.
    ''' </summary>
    Public Sub SetCloseBrokerAPI()
        SetCloseAPI()
        SetDelFROM(My.Settings.Broker_Name)
    End Sub
    ''' <summary>
    ''' Logout is skipped when the skip box is checked. Any exception during logout is dropped, so
    ''' SetCloseBrokerAPI still goes on to close the form.
    ''' </summary>
    Public Sub SetCloseAPI()
        If CheckBox_SkipAPI.Checked Then
            Exit Sub
        End If
        Try
            '執行登出
            Dim sMaseage As String = "API登出--------------------------"
            Select Case Btn_Login.Text
                Case "台新"
                    API_YuanFu.APILogout(sMaseage)
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stops itself so the reopen runs once per start of this timer.
    ''' </summary>
    Private Sub Timer_ReOpenBrokerAPI_Tick(sender As Object, e As EventArgs) Handles Timer_ReOpenBrokerAPI.Tick
        Timer_ReOpenBrokerAPI.Stop()
        ReOpenBrokerAPI()
    End Sub
    ''' <summary>
    ''' Unlike SetOpenAPI, this does not check the skip box or call SetDLL.
    ''' </summary>
    Public Sub ReOpenBrokerAPI()
        Select Case Btn_Login.Text
            Case "台新"
                API_YuanFu.Show()
                Add_LoadMsg("執行帳戶登入")
                API_YuanFu.APILogin()
        End Select
    End Sub
    ''' <summary>
    ''' Maps a broker name to a log-folder key and deletes matching logs. Three names delete files
    ''' through SetDel_Txt, one deletes whole folders under "Logs" through SetDel_File, and any
    ''' other name deletes nothing.
    ''' </summary>
    Public Sub SetDelLog(ByVal sBorkerName As String)
        If sBorkerName = "元大" Then
            SetDel_Txt("")
        End If
        If sBorkerName = "康和" Then
            SetDel_Txt("ConcordLog")
        End If
        If sBorkerName = "群益" Then
            SetDel_Txt("CapitalLog")
        End If
        If sBorkerName = "凱基" Then
            SetDel_File("Logs")
        End If
    End Sub
    ''' <summary>
    ''' Deletes files in GetPath(key) that match GetExtensionName(key) and pass GetCheckWord. For
    ''' key "", it deletes only the startup folder's *.log files whose first 12 characters equal the
    ''' checked prefix. Because of On Error Resume Next, a missing folder or locked file skips that
    ''' step without raising.
    ''' </summary>
    Public Sub SetDel_Txt(ByVal BrokerName As String)
        On Error Resume Next
        Dim DeleteFolder As String = GetPath(BrokerName)
        Dim di As New IO.DirectoryInfo(DeleteFolder)
        Dim aryFi As IO.FileInfo() = di.GetFiles(GetExtensionName(BrokerName), SearchOption.TopDirectoryOnly)
        For Each fi As FileInfo In aryFi
            If GetCheckWord(BrokerName, fi.Name) = False Then
                Continue For
            End If
            ' GetPath always ends with a backslash, so the folder and file name join directly.
            Kill(DeleteFolder & fi.Name)
        Next
    End Sub
    ''' <summary>
    ''' Deletes whole subdirectories rather than files. With key "Logs", the pattern is "*", so
    ''' every subfolder of StartupPath\Logs\ is removed along with its contents. Errors are skipped
    ''' because of On Error Resume Next.
    ''' </summary>
    Public Sub SetDel_File(ByVal BrokerName As String)
        On Error Resume Next
        Dim DeleteFolder As String = GetPath(BrokerName)
        Dim di As New IO.DirectoryInfo(DeleteFolder)
        Dim aryFi As IO.DirectoryInfo() = di.GetDirectories(GetExtensionName(BrokerName), SearchOption.TopDirectoryOnly)
        For Each fi As DirectoryInfo In aryFi
            My.Computer.FileSystem.DeleteDirectory(DeleteFolder & fi.Name, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Next
    End Sub
    ''' <summary>
    ''' Returns an 8-character slice of a log name. For key "" it takes characters 14 to 21 (Mid is
    ''' 1-based); for any other key it takes the first 8. A name shorter than that yields a shorter
    ''' or empty string, not an error.
    ''' </summary>
    Public Function GetWord(ByVal BrokerName As String, Name As String) As String
        Select Case BrokerName
            Case ""
                Return Mid(Name, 14, 8)
            Case "CapitalLog"
                Return Microsoft.VisualBasic.Left(Name, 8)
            Case Else
                Return Microsoft.VisualBasic.Left(Name, 8)
        End Select
    End Function
    ''' <summary>
    ''' Folder for a log key, always ending in a backslash. Key "" and one other key give the
    ''' startup folder itself; every other key gives a subfolder with the key's name.
    ''' </summary>
    Public Function GetPath(ByVal BrokerName As String) As String
        Select Case BrokerName
            Case "", "ConcordLog"
                Return Application.StartupPath & "\"
            Case "CapitalLog", "Logs"
                Return Application.StartupPath & "\" & BrokerName & "\"
            Case Else
                Return Application.StartupPath & "\" & BrokerName & "\"
        End Select
    End Function
    ''' <summary>
    ''' Search pattern per key: "*.log" in the startup folder, "*" for the two subfolder keys, and
    ''' "*.txt" for anything else.
    ''' </summary>
    Public Function GetExtensionName(ByVal BrokerName As String) As String
        Select Case BrokerName
            Case "", "ConcordLog"
                Return "*.log"
            Case "CapitalLog", "Logs"
                Return "*"
            Case Else
                Return "*.txt"
        End Select
    End Function
    ''' <summary>
    ''' Filename filter. Key "" requires the 12-character prefix, the subfolder key checked below
    ''' requires a name of at least 18 characters, and every other key accepts all names.
    ''' </summary>
    Public Function GetCheckWord(ByVal BrokerName As String, ByVal sWord As String) As Boolean
        Select Case BrokerName
            Case ""
                Return Microsoft.VisualBasic.Left(sWord, 12) = "YuantaApiLog"
            Case "CapitalLog"
                Return Len(sWord) >= 18
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Reverse of SetDLL: each listed file of the broker that exists in Dir is moved back into
    ''' StartupPath\API\&lt;folder&gt;\. Unknown names, and the case with an empty body, move
    ''' nothing.
    ''' </summary>
    Public Sub SetMoveDLL(BrokerName As String)
        Select Case (BrokerName)
            Case "元大"

            Case "群益"
                Dim DLLPack As String = Application.StartupPath & "\API\Capital\"
                ' Existence is checked before each move, so files already moved back are skipped.
                ' Dir is concatenated directly with the file name here.
                If My.Computer.FileSystem.FileExists(Dir & "CTSecuritiesATL.dll") = True Then
                    Dim dll = Dir & "CTSecuritiesATL.dll"
                    Dim dir2 = DLLPack & "CTSecuritiesATL.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Interop.SKCOMLib.dll") = True Then
                    Dim dll = Dir & "Interop.SKCOMLib.dll"
                    Dim dir2 = DLLPack & "Interop.SKCOMLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "libsolclient_64.dll") = True Then
                    Dim dll = Dir & "libsolclient_64.dll"
                    Dim dir2 = DLLPack & "libsolclient_64.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SecuCompx64.dll") = True Then
                    Dim dll = Dir & "SecuCompx64.dll"
                    Dim dir2 = DLLPack & "SecuCompx64.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SKCOM.dll") = True Then
                    Dim dll = Dir & "SKCOM.dll"
                    Dim dir2 = DLLPack & "SKCOM.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SKProxyLIB.dll") = True Then
                    Dim dll = Dir & "SKProxyLIB.dll"
                    Dim dir2 = DLLPack & "SKProxyLIB.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SKTradeLib.dll") = True Then
                    Dim dll = Dir & "SKTradeLib.dll"
                    Dim dir2 = DLLPack & "SKTradeLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SKWebCALib.dll") = True Then
                    Dim dll = Dir & "SKWebCALib.dll"
                    Dim dir2 = DLLPack & "SKWebCALib.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "凱基"
                Dim DLLPack As String = Application.StartupPath & "\API\KGI\"
                If My.Computer.FileSystem.FileExists(Dir & "ICSharpCode.SharpZipLib.dll") = True Then
                    Dim dll = Dir & "ICSharpCode.SharpZipLib.dll"
                    Dim dir2 = DLLPack & "ICSharpCode.SharpZipLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Interop.KGICGCAPIATLLib.dll") = True Then
                    Dim dll = Dir & "Interop.KGICGCAPIATLLib.dll"
                    Dim dir2 = DLLPack & "Interop.KGICGCAPIATLLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Package.dll") = True Then
                    Dim dll = Dir & "Package.dll"
                    Dim dir2 = DLLPack & "Package.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "PushClient.dll") = True Then
                    Dim dll = Dir & "PushClient.dll"
                    Dim dir2 = DLLPack & "PushClient.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "TradeCom.dll") = True Then
                    Dim dll = Dir & "TradeCom.dll"
                    Dim dir2 = DLLPack & "TradeCom.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "康和"
                Dim DLLPack As String = Application.StartupPath & "\API\Concord\"
                If My.Computer.FileSystem.FileExists(Dir & "Concord.API.Future.Client.dll") = True Then
                    Dim dll = Dir & "Concord.API.Future.Client.dll"
                    Dim dir2 = DLLPack & "Concord.API.Future.Client.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Concord.SDK.Logging.dll") = True Then
                    Dim dll = Dir & "Concord.SDK.Logging.dll"
                    Dim dir2 = DLLPack & "Concord.SDK.Logging.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Concord.SDK.Utility.dll") = True Then
                    Dim dll = Dir & "Concord.SDK.Utility.dll"
                    Dim dir2 = DLLPack & "Concord.SDK.Utility.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "ConcordsCAPIATL.dll") = True Then
                    Dim dll = Dir & "ConcordsCAPIATL.dll"
                    Dim dir2 = DLLPack & "ConcordsCAPIATL.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "ConcordsCAPIATLx64.dll") = True Then
                    Dim dll = Dir & "ConcordsCAPIATLx64.dll"
                    Dim dir2 = DLLPack & "ConcordsCAPIATLx64.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Interop.ConcordsCAPIATLLib.dll") = True Then
                    Dim dll = Dir & "Interop.ConcordsCAPIATLLib.dll"
                    Dim dir2 = DLLPack & "Interop.ConcordsCAPIATLLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "log4net.dll") = True Then
                    Dim dll = Dir & "log4net.dll"
                    Dim dir2 = DLLPack & "log4net.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "華南"
                Dim DLLPack As String = Application.StartupPath & "\API\Huanan\"
                If My.Computer.FileSystem.FileExists(Dir & "com.ddsc.BI.dll") = True Then
                    Dim dll = Dir & "com.ddsc.BI.dll"
                    Dim dir2 = DLLPack & "com.ddsc.BI.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "com.ddsc.core.dll") = True Then
                    Dim dll = Dir & "com.ddsc.core.dll"
                    Dim dir2 = DLLPack & "com.ddsc.core.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "com.ddsc.nets.client.dll") = True Then
                    Dim dll = Dir & "com.ddsc.nets.client.dll"
                    Dim dir2 = DLLPack & "com.ddsc.nets.client.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "com.ddsc.tool.dll") = True Then
                    Dim dll = Dir & "com.ddsc.tool.dll"
                    Dim dir2 = DLLPack & "com.ddsc.tool.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "HNTradeAPI.dll") = True Then
                    Dim dll = Dir & "HNTradeAPI.dll"
                    Dim dir2 = DLLPack & "HNTradeAPI.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "HNSecuritiesATLx64.dll") = True Then
                    Dim dll = Dir & "HNSecuritiesATLx64.dll"
                    Dim dir2 = DLLPack & "HNSecuritiesATLx64.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SecuCompx64.dll") = True Then
                    Dim dll = Dir & "SecuCompx64.dll"
                    Dim dir2 = DLLPack & "SecuCompx64.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "永豐"
                Dim DLLPack As String = Application.StartupPath & "\API\SinoPac\"
                If My.Computer.FileSystem.FileExists(Dir & "libns.dll") = True Then
                    Dim dll = Dir & "libns.dll"
                    Dim dir2 = DLLPack & "libns.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "msvcp100.dll") = True Then
                    Dim dll = Dir & "msvcp100.dll"
                    Dim dir2 = DLLPack & "msvcp100.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "msvcr100.dll") = True Then
                    Dim dll = Dir & "msvcr100.dll"
                    Dim dir2 = DLLPack & "msvcr100.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SinoPacSorApiCA.dll") = True Then
                    Dim dll = Dir & "SinoPacSorApiCA.dll"
                    Dim dir2 = DLLPack & "SinoPacSorApiCA.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SorApi.dll") = True Then
                    Dim dll = Dir & "SorApi.dll"
                    Dim dir2 = DLLPack & "SorApi.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "SorApiCS.ini") = True Then
                    Dim dll = Dir & "SorApiCS.ini"
                    Dim dir2 = DLLPack & "SorApiCS.ini"
                    Call MoveFile(dll, dir2)
                End If
            Case "統一"
                Dim DLLPack As String = Application.StartupPath & "\API\PFCF\"
                If My.Computer.FileSystem.FileExists(Dir & "SQuotaAPI.dll") = True Then
                    Dim dll = Dir & "SQuotaAPI.dll"
                    Dim dir2 = DLLPack & "SQuotaAPI.dll"
                    Call MoveFile(dll, dir2)
                End If

                If My.Computer.FileSystem.FileExists(Dir & "RabbitMQ.Client.dll") = True Then
                    Dim dll = Dir & "RabbitMQ.Client.dll"
                    Dim dir2 = DLLPack & "RabbitMQ.Client.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "PFCFAPI.dll") = True Then
                    Dim dll = Dir & "PFCFAPI.dll"
                    Dim dir2 = DLLPack & "PFCFAPI.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "pfcf.trade.dll") = True Then
                    Dim dll = Dir & "pfcf.trade.dll"
                    Dim dir2 = DLLPack & "pfcf.trade.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "pfcf.tool.dll") = True Then
                    Dim dll = Dir & "pfcf.tool.dll"
                    Dim dir2 = DLLPack & "pfcf.tool.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "Interop.FSCAPIATLLib.dll") = True Then
                    Dim dll = Dir & "Interop.FSCAPIATLLib.dll"
                    Dim dir2 = DLLPack & "Interop.FSCAPIATLLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "ICSharpCode.SharpZipLib.dll") = True Then
                    Dim dll = Dir & "ICSharpCode.SharpZipLib.dll"
                    Dim dir2 = DLLPack & "ICSharpCode.SharpZipLib.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "com.ddsc.BI.dll") = True Then
                    Dim dll = Dir & "com.ddsc.BI.dll"
                    Dim dir2 = DLLPack & "com.ddsc.BI.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "CGCAPIDll64.dll") = True Then
                    Dim dll = Dir & "CGCAPIDll64.dll"
                    Dim dir2 = DLLPack & "CGCAPIDll64.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "富邦"
                Dim DLLPack As String = Application.StartupPath & "\API\FubonNeo\"
                If My.Computer.FileSystem.FileExists(Dir & "fubon.dll") = True Then
                    Dim dll = Dir & "fubon.dll"
                    Dim dir2 = DLLPack & "fubon.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "FubonNeo.dll") = True Then
                    Dim dll = Dir & "FubonNeo.dll"
                    Dim dir2 = DLLPack & "FubonNeo.dll"
                    Call MoveFile(dll, dir2)
                End If
            Case "國票"
                Dim DLLPack As String = Application.StartupPath & "\API\ZALREREX\"
                If My.Computer.FileSystem.FileExists(Dir & "StarWaveOCXAPI_64.dll") = True Then
                    Dim dll = Dir & "StarWaveOCXAPI_64.dll"
                    Dim dir2 = DLLPack & "StarWaveOCXAPI_64.dll"
                    Call MoveFile(dll, dir2)
                End If
                If My.Computer.FileSystem.FileExists(Dir & "WLSecuritiesATLx64.dll") = True Then
                    Dim dll = Dir & "WLSecuritiesATLx64.dll"
                    Dim dir2 = DLLPack & "WLSecuritiesATLx64.dll"
                    Call MoveFile(dll, dir2)
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Closes the broker form only for the one handled broker name. Exceptions are dropped so a
    ''' failed close does not interrupt the caller.
    ''' </summary>
    Public Sub SetDelFROM(BrokerName As String)
        Try
            Select Case (BrokerName)
                Case "台新"
                    ' Checking OpenForms first avoids creating the default instance only to close it.
                    If Application.OpenForms().OfType(Of API_YuanFu).Any Then
                        API_YuanFu.Close()
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Moves each of the broker's listed files from StartupPath\API\&lt;folder&gt;\ into Dir with
    ''' no existence check, so what happens to an absent file depends on MoveFile. Unknown names,
    ''' and the case with an empty body, move nothing.
    ''' </summary>
    Public Sub SetDLL(BorkerName As String)
        Select Case (BorkerName)
            Case "元大"

            Case "群益"
                ' DLLPack already ends with a backslash and each name adds another, so source
                ' paths contain a doubled separator.
                Dim DLLPack As String = Application.StartupPath & "\API\Capital\"
                Call MoveFile(DLLPack & "\CTSecuritiesATL.dll", Dir & "\CTSecuritiesATL.dll")
                Call MoveFile(DLLPack & "\Interop.SKCOMLib.dll", Dir & "\Interop.SKCOMLib.dll")
                Call MoveFile(DLLPack & "\libsolclient_64.dll", Dir & "\libsolclient_64.dll")
                Call MoveFile(DLLPack & "\SecuCompx64.dll", Dir & "\SecuCompx64.dll")
                Call MoveFile(DLLPack & "\SKCOM.dll", Dir & "\SKCOM.dll")
                Call MoveFile(DLLPack & "\SKProxyLIB.dll", Dir & "\SKProxyLIB.dll")
                Call MoveFile(DLLPack & "\SKTradeLib.dll", Dir & "\SKTradeLib.dll")
                Call MoveFile(DLLPack & "\SKWebCALib.dll", Dir & "\SKWebCALib.dll")
            Case "凱基"
                Dim DLLPack As String = Application.StartupPath & "\API\KGI\"
                Call MoveFile(DLLPack & "\ICSharpCode.SharpZipLib.dll", Dir & "\ICSharpCode.SharpZipLib.dll")
                Call MoveFile(DLLPack & "\Interop.KGICGCAPIATLLib.dll", Dir & "\Interop.KGICGCAPIATLLib.dll")
                Call MoveFile(DLLPack & "\Package.dll", Dir & "\Package.dll")
                Call MoveFile(DLLPack & "\PushClient.dll", Dir & "\PushClient.dll")
                Call MoveFile(DLLPack & "\TradeCom.dll", Dir & "\TradeCom.dll")
            Case "康和"
                Dim DLLPack As String = Application.StartupPath & "\API\Concord\"
                Call MoveFile(DLLPack & "\Concord.API.Future.Client.dll", Dir & "\Concord.API.Future.Client.dll")
                Call MoveFile(DLLPack & "\Concord.SDK.Logging.dll", Dir & "\Concord.SDK.Logging.dll")
                Call MoveFile(DLLPack & "\Concord.SDK.Utility.dll", Dir & "\Concord.SDK.Utility.dll")
                Call MoveFile(DLLPack & "\ConcordsCAPIATL.dll", Dir & "\ConcordsCAPIATL.dll")
                Call MoveFile(DLLPack & "\ConcordsCAPIATLx64.dll", Dir & "\ConcordsCAPIATLx64.dll")
                Call MoveFile(DLLPack & "\Interop.ConcordsCAPIATLLib.dll", Dir & "\Interop.ConcordsCAPIATLLib.dll")
                Call MoveFile(DLLPack & "\log4net.dll", Dir & "\log4net.dll")
            Case "華南"
                Dim DLLPack As String = Application.StartupPath & "\API\Huanan\"
                Call MoveFile(DLLPack & "\com.ddsc.core.dll", Dir & "\com.ddsc.core.dll")
                Call MoveFile(DLLPack & "\com.ddsc.nets.client.dll", Dir & "\com.ddsc.nets.client.dll")
                Call MoveFile(DLLPack & "\com.ddsc.tool.dll", Dir & "\com.ddsc.tool.dll")
                Call MoveFile(DLLPack & "\HNTradeAPI.dll", Dir & "\HNTradeAPI.dll")
                Call MoveFile(DLLPack & "\HNSecuritiesATLx64.dll", Dir & "\HNSecuritiesATLx64.dll")
                Call MoveFile(DLLPack & "\SecuCompx64.dll", Dir & "\SecuCompx64.dll")
            Case "永豐"
                Dim DLLPack As String = Application.StartupPath & "\API\SinoPac\"
                Call MoveFile(DLLPack & "\libns.dll", Dir & "\libns.dll")
                Call MoveFile(DLLPack & "\msvcp100.dll", Dir & "\msvcp100.dll")
                Call MoveFile(DLLPack & "\msvcr100.dll", Dir & "\msvcr100.dll")
                Call MoveFile(DLLPack & "\SinoPacSorApiCA.dll", Dir & "\SinoPacSorApiCA.dll")
                Call MoveFile(DLLPack & "\SorApi.dll", Dir & "\SorApi.dll")
                Call MoveFile(DLLPack & "\SorApiCS.ini", Dir & "\SorApiCS.ini")

            Case "統一"
                Dim DLLPack As String = Application.StartupPath & "\API\PFCF\"
                Call MoveFile(DLLPack & "\SQuotaAPI.dll", Dir & "\SQuotaAPI.dll")
                Call MoveFile(DLLPack & "\RabbitMQ.Client.dll", Dir & "\RabbitMQ.Client.dll")
                Call MoveFile(DLLPack & "\PFCFAPI.dll", Dir & "\PFCFAPI.dll")
                Call MoveFile(DLLPack & "\pfcf.trade.dll", Dir & "\pfcf.trade.dll")
                Call MoveFile(DLLPack & "\pfcf.tool.dll", Dir & "\pfcf.tool.dll")
                Call MoveFile(DLLPack & "\Interop.FSCAPIATLLib.dll", Dir & "\Interop.FSCAPIATLLib.dll")
                Call MoveFile(DLLPack & "\ICSharpCode.SharpZipLib.dll", Dir & "\ICSharpCode.SharpZipLib.dll")
                Call MoveFile(DLLPack & "\CGCAPIDll64.dll", Dir & "\CGCAPIDll64.dll")
            Case "富邦"
                Dim DLLPack As String = Application.StartupPath & "\API\FubonNeo\"
                Call MoveFile(DLLPack & "\fubon.dll", Dir & "\fubon.dll")
                Call MoveFile(DLLPack & "\FubonNeo.dll", Dir & "\FubonNeo.dll")
            Case "國票"
                Dim DLLPack As String = Application.StartupPath & "\API\ZALREREX\"
                Call MoveFile(DLLPack & "\StarWaveOCXAPI_64.dll", Dir & "\StarWaveOCXAPI_64.dll")
                Call MoveFile(DLLPack & "\WLSecuritiesATLx64.dll", Dir & "\WLSecuritiesATLx64.dll")

        End Select
    End Sub
#End Region

End Class

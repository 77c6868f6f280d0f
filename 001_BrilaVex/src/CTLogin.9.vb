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
    ''' Throws unless the server confirmed this exact read: ok is true, reportId matches ignoring
    ''' case, revision is equal and readAt parses as a date and offset. A missing "reply" object
    ''' leaves readAt empty, so the parse fails and it throws.
    ''' </summary>
    Private Shared Sub EnsureHostReportReplyReadSucceeded(reply As JObject,
                                                         reportId As String,
                                                         revision As Integer)
        EnsureHostCommandSucceeded(reply)
        Dim readPayload = If(reply Is Nothing, Nothing, TryCast(reply("reply"), JObject))
        Dim replyReportId = If(readPayload Is Nothing, String.Empty, Convert.ToString(readPayload("reportId"), Globalization.CultureInfo.InvariantCulture))
        Dim replyRevision = If(readPayload Is Nothing, 0, readPayload.Value(Of Integer?)("revision").GetValueOrDefault())
        Dim readAt = If(readPayload Is Nothing, String.Empty, Convert.ToString(readPayload("readAt"), Globalization.CultureInfo.InvariantCulture))
        Dim readAtValue As DateTimeOffset
        If reply Is Nothing OrElse
           Not reply.Value(Of Boolean?)("ok").GetValueOrDefault(False) OrElse
           Not String.Equals(replyReportId, reportId, StringComparison.OrdinalIgnoreCase) OrElse
           replyRevision <> revision OrElse
           Not DateTimeOffset.TryParse(readAt, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind, readAtValue) Then
            Throw New IO.InvalidDataException("REPORT_REPLY_READ_MISMATCH")
        End If
    End Sub

    Private Sub RegisterHostReportPending(reportId As String,
                                          displayCode As String,
                                          originalSummary As String)
        EnsureHostReportReplyInbox()
        HostReportReplyInbox.RegisterPending(reportId, displayCode, originalSummary)
    End Sub

    ''' <summary>
    ''' The inbox is created once, keyed to this installation's storage directory and id.
    ''' </summary>
    Private Sub EnsureHostReportReplyInbox()
        If HostReportReplyInbox IsNot Nothing Then Return
        Dim installation = FenvodexHostInstallationIdentityStore.Current
        HostReportReplyInbox = New FenvodexReportReplyInbox(installation.StorageDirectory, installation.Id)
    End Sub

    Private Sub ShowMainTradingReportReplyNotice(item As FenvodexReportReplyItem)
        If item Is Nothing OrElse Not item.IsUnread Then Return
        ' Controls are created and added only on this form's UI thread.
        If Me.InvokeRequired Then
            Me.BeginInvoke(CType(Sub() ShowMainTradingReportReplyNotice(item), MethodInvoker))
            Return
        End If

        Dim tradingForm = System.Windows.Forms.Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
        If tradingForm Is Nothing OrElse tradingForm.IsDisposed Then Return
        ' The bell badge is set for every unread item before the revision check, so it stays set
        ' even when no pop-up is shown.
        tradingForm.SetAddCustomerServiceReplyNotice(item.ReportId, item.DisplayCode, item.Revision)
        EnsureMainTradingNoticeCenterOverlapGuard(tradingForm)
        ' The pop-up appears once per revision. A newer revision from the server shows it again
        ' even after an earlier one was seen.
        If item.LastNotifiedRevision >= item.Revision Then Return
        If Not tradingForm.Visible Then Return
        ' With the messages notice open, the revision is still marked notified, so it will not pop
        ' up later. A hidden trading form or an open reply center returns without marking, so the
        ' pop-up can still appear afterwards.
        If CTMessagesNotice.Visible Then
            HostReportReplyInbox.MarkNotified(item.ReportId, item.Revision)
            Return
        End If
        If ActiveReportReplyCenter IsNot Nothing AndAlso Not ActiveReportReplyCenter.IsDisposed AndAlso ActiveReportReplyCenter.Visible Then Return

        CloseMainTradingReportReplyNotice()
        Dim noticeBackground = Color.FromArgb(35, 48, 68)
        Dim previewBackground = Color.FromArgb(48, 65, 90)
        Dim accent = Color.FromArgb(233, 181, 80)
        ' Right-aligned, 440 wide with a 16 px margin, never left of 16. A client width of 1280
        ' gives 824.
        Dim left = Math.Max(16, tradingForm.ClientSize.Width - 440 - 16)
        Dim bellAnchorX = If(tradingForm.Btn_Notice IsNot Nothing AndAlso Not tradingForm.Btn_Notice.IsDisposed AndAlso tradingForm.Btn_Notice.Visible,
                             tradingForm.PointToClient(tradingForm.Btn_Notice.PointToScreen(Point.Empty)).X + tradingForm.Btn_Notice.Width \ 2,
                             tradingForm.ClientSize.Width - 96)
        Dim headerBottom = If(tradingForm.pnHeader Is Nothing OrElse tradingForm.pnHeader.IsDisposed,
                              54,
                              tradingForm.pnHeader.Bottom)
        Dim top = headerBottom
        ' Pointer offset inside the panel, clamped to 18..398. With the bell centre at 1180 and
        ' left at 824, it is 1180 - 824 - 12 = 344.
        Dim pointerX = Math.Max(18, Math.Min(398, bellAnchorX - left - 12))
        Dim replyNotice As New Guna.UI2.WinForms.Guna2Panel With {
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
            .BackColor = noticeBackground,
            .FillColor = noticeBackground,
            .BorderThickness = 0,
            .Location = New Point(left, Math.Max(0, top - 12)),
            .Size = New Size(440, 230)
        }
        ApplyUpdateNoticeRegion(replyNotice, 16, pointerX, 24, 12)
        ' On resize the region is rebuilt with the pointerX captured here. It is not recomputed
        ' from the bell's new position.
        AddHandler replyNotice.Resize,
            Sub(__, ___) ApplyUpdateNoticeRegion(replyNotice, 16, pointerX, 24, 12)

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
        AddHandler viewResponse.Click,
            Sub(__, ___)
                CloseMainTradingReportReplyNotice()
                ShowReportReplyCenter(item.ReportId)
            End Sub
        AddHandler later.Click, Sub(__, ___) CloseMainTradingReportReplyNotice()
        AddHandler close.Click, Sub(__, ___) CloseMainTradingReportReplyNotice()
        replyNotice.Controls.Add(header)
        replyNotice.Controls.Add(preview)
        replyNotice.Controls.Add(viewResponse)
        replyNotice.Controls.Add(later)
        replyNotice.Controls.Add(close)
        tradingForm.Controls.Add(replyNotice)
        replyNotice.BringToFront()
        MainTradingReportReplyNotice = replyNotice
        ' Marked only after the panel is on screen.
        HostReportReplyInbox.MarkNotified(item.ReportId, item.Revision)
    End Sub

    Friend Sub DismissMainTradingReportReplyNoticeForNotificationCenter()
        CloseMainTradingReportReplyNotice()
    End Sub

    Private Sub EnsureMainTradingNoticeCenterOverlapGuard(owner As CTTrading)
        If owner Is Nothing OrElse owner.IsDisposed OrElse owner.Btn_Notice Is Nothing Then Return
        ' Removing before adding keeps exactly one bell handler, however often this runs. Clicking
        ' the bell closes the pop-up so it does not cover the notice center.
        RemoveHandler owner.Btn_Notice.Click, AddressOf MainTradingNoticeBell_Click
        AddHandler owner.Btn_Notice.Click, AddressOf MainTradingNoticeBell_Click
    End Sub

    Private Sub MainTradingNoticeBell_Click(sender As Object, e As EventArgs)
        CloseMainTradingReportReplyNotice()
    End Sub

    ''' <summary>
    ''' Keeps the first four non-blank lines, trimmed and joined with CRLF, for any line-ending
    ''' style. If nothing is left, a fixed message is used. Longer than 180 characters, it keeps 179
    ''' characters, trims the end and adds "…". For example, 200 characters become 179 plus the
    ''' ellipsis.
    ''' </summary>
    Private Shared Function BuildReportReplyPreview(value As String) As String
        Dim lines = (If(value, String.Empty)).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Trim().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim previewLines = lines.Select(Function(line) line.Trim()).Where(Function(line) line.Length > 0).Take(4).ToArray()
        Dim preview = String.Join(vbCrLf, previewLines)
        If preview.Length = 0 Then Return "客服已更新案件內容，請查看完整回覆。"
        Return If(preview.Length <= 180, preview, preview.Substring(0, 179).TrimEnd() & "…")
    End Function

    Private Sub CloseMainTradingReportReplyNotice()
        Dim notice = MainTradingReportReplyNotice
        If notice Is Nothing OrElse notice.IsDisposed Then Return
        If notice.InvokeRequired Then
            notice.BeginInvoke(CType(Sub() CloseMainTradingReportReplyNotice(), MethodInvoker))
            Return
        End If
        ' The field is cleared before disposing, so a repeated or re-entrant call returns early
        ' and never disposes the same panel twice.
        MainTradingReportReplyNotice = Nothing
        If notice.Parent IsNot Nothing Then notice.Parent.Controls.Remove(notice)
        notice.Dispose()
    End Sub

    Friend Sub OpenHostReportReplyCenter(reportId As String)
        ShowReportReplyCenter(reportId)
    End Sub

    Private Sub ShowReportReplyCenter(reportId As String)
        If Me.InvokeRequired Then
            Me.BeginInvoke(CType(Sub() ShowReportReplyCenter(reportId), MethodInvoker))
            Return
        End If

        Dim tradingForm = System.Windows.Forms.Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
        If tradingForm Is Nothing OrElse tradingForm.IsDisposed Then Return
        ' The sign-in form and the trading form are marshalled separately. The code does not
        ' assume they share a UI thread.
        If tradingForm.InvokeRequired Then
            tradingForm.BeginInvoke(CType(Sub() ShowReportReplyCenter(reportId), MethodInvoker))
            Return
        End If

        CloseMainTradingReportReplyNotice()
        EnsureHostReportReplyInbox()
        Dim item = HostReportReplyInbox.GetItem(reportId)
        ' An id unknown to the inbox opens nothing.
        If item Is Nothing Then Return
        ' An existing reply center is reused and switched to this case, so only one is open.
        If ActiveReportReplyCenter IsNot Nothing AndAlso Not ActiveReportReplyCenter.IsDisposed Then
            ActiveReportReplyCenter.ShowCase(item)
            ActiveReportReplyCenter.BringToFront()
            Return
        End If

        Dim replyCenter As New CTReportReplyCenter(HostReportReplyInbox, item, tradingForm)
        AddHandler replyCenter.ReadConfirmed, AddressOf CTReportReplyCenter_ReadConfirmed
        replyCenter.ShowCase(item)
        ActiveReportReplyCenter = replyCenter
        ' Closing clears the reference, so the next request creates a new center.
        AddHandler replyCenter.FormClosed,
            Sub(sender As Object, e As FormClosedEventArgs)
                ActiveReportReplyCenter = Nothing
                RestoreHostReportReplyNotifications()
            End Sub
        tradingForm.SetOpacityScreen(replyCenter)
        ' Centred on the trading form. When the center is larger than the form, it is pinned to
        ' the form's top-left instead of going above or left of it.
        replyCenter.Location = New Point(
            tradingForm.Left + Math.Max(0, (tradingForm.Width - replyCenter.Width) \ 2),
            tradingForm.Top + Math.Max(0, (tradingForm.Height - replyCenter.Height) \ 2))
        replyCenter.Show()
        replyCenter.BringToFront()
    End Sub
#End Region

    Private NotInheritable Class FenvodexReportLogRetryableException
        Inherits IO.IOException

        ''' <summary>
        ''' A null code becomes "REPORT_LOG_RETRY" for both the message and ErrorCode.
        ''' </summary>
        Public Sub New(code As String)
            MyBase.New(If(code, "REPORT_LOG_RETRY"))
            ErrorCode = If(code, "REPORT_LOG_RETRY")
        End Sub

        Public ReadOnly Property ErrorCode As String
    End Class

    Private NotInheritable Class FenvodexReportLogPutResult
        Public Property Accepted As Boolean
        Public Property HttpStatusCode As Integer
        Public Property TicketExpired As Boolean
        Public Property Retryable As Boolean
        Public Property ErrorCode As String = String.Empty
    End Class

    ''' <summary>
    ''' Only the delay and the BeginInvoke call are inside the Try. The send runs later on the UI
    ''' thread, outside it, and only while ConectStatus is true.
    ''' </summary>
    Private Async Sub DelayThenGetVerson(delayMs As Integer)
        Try
            Await Task.Delay(delayMs)
            Me.BeginInvoke(CType(Sub()
                                     If ConectStatus Then websocket.Send("當前版本_下單機LitePro|")
                                 End Sub, MethodInvoker))
        Catch ex As Exception
        End Try
    End Sub

End Class

' Manages customer-service reply notices on the main trading window. The reply inbox is created on
' first use and then reused. Unread items are pushed onto the trading form's notice list. A single
' bubble near the bell is shown for the first unread item whose notified revision is behind its
' current revision, and showing it marks that revision as notified. The bubble's view button opens
' one reply window, which is reused when another reply is clicked. That window's ReadConfirmed
' event flushes pending reads, and closing it runs the restore again. Work that reaches a UI
' control is first moved onto the UI thread with BeginInvoke.
Imports K8P = Newtonsoft.Json

Partial Public Class CTLogin
    Inherits Form

    ''' <summary>
    ''' 恢復客服回覆提醒：主交易畫面重新開啟時，將仍未讀的回覆重新補回提醒。
    ''' </summary>
    ''' <remarks>提醒氣泡只是入口，查看回覆後仍以單一查看成功為已讀依據。</remarks>
    Friend Sub RestoreHostReportReplyNotifications()
        ' BeginInvoke queues the call on the UI thread and returns at once, so this call exits and
        ' the queued one does the work.
        If InvokeRequired Then
            BeginInvoke(Sub() RestoreHostReportReplyNotifications())
            Return
        End If

        Try
            EnsureHostReportReplyInbox()
            ' Only the first open CTTrading is used; if it is hidden or disposed, nothing is
            ' restored.
            Dim activeTrading As CTTrading = Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
            If activeTrading Is Nothing OrElse activeTrading.IsDisposed OrElse Not activeTrading.Visible Then Return

            ' The unread items are copied into a list once, so the loop and the bubble choice
            ' below both work from the same set.
            Dim unreadItems As List(Of FenvodexReportReplyItem) = HostReportReplyInbox.GetItems().Where(Function(item) item.IsUnread).ToList()
            For Each item As FenvodexReportReplyItem In unreadItems
                activeTrading.SetAddCustomerServiceReplyNotice(item.ReportId, item.DisplayCode, item.Revision)
            Next

            ' At most one bubble is shown. For example, an item notified at revision 2 that now
            ' has revision 3 qualifies, while one notified at 3 with revision 3 is listed but gets
            ' no bubble.
            Dim visibleItem As FenvodexReportReplyItem = unreadItems.FirstOrDefault(Function(item) item.LastNotifiedRevision < item.Revision)
            If visibleItem IsNot Nothing Then ShowMainTradingReportReplyNotice(visibleItem)
        Catch ex As Exception
            ' Any failure is logged as a fixed message without exception details, and the method
            ' returns normally.
            My.Forms.CTTrading.Log_Add("異常", "客服回覆提醒恢復失敗。", False, False)
        End Try
    End Sub

    ''' <summary>
    ''' 查看成功後送出待同步的已讀狀態。
    ''' </summary>
    Private Sub CTReportReplyCenter_ReadConfirmed(reportId As String, revision As Integer)
        ' reportId and revision are not used here; any returned task is discarded, so the handler
        ' does not wait for the flush.
        FlushPendingHostReportReplyReadsAsync()
    End Sub

    ''' <summary>驗證 read 回應屬於同一個 revision，避免舊版成功回應污到新回覆。</summary>
    Private Shared Sub EnsureHostReportReplyReadSucceeded(reply As K8P.Linq.JObject, reportId As String, revision As Integer)
        ' The generic command check runs first; the checks below then tie the reply to this exact
        ' report and revision.
        EnsureHostCommandSucceeded(reply)
        ' A missing "reply" object gives an empty id, revision 0 and an empty readAt; the empty
        ' readAt fails TryParse, so such a reply always throws.
        Dim payload As K8P.Linq.JObject = If(reply Is Nothing, Nothing, TryCast(reply("reply"), K8P.Linq.JObject))
        Dim replyReportId As String = If(payload Is Nothing, String.Empty, Convert.ToString(payload("reportId"), Globalization.CultureInfo.InvariantCulture))
        Dim replyRevision As Integer = If(payload Is Nothing, 0, payload.Value(Of Integer?)("revision").GetValueOrDefault(0))
        Dim readAt As String = If(payload Is Nothing, String.Empty, Convert.ToString(payload("readAt"), Globalization.CultureInfo.InvariantCulture))
        Dim readTime As DateTimeOffset
        ' All of these must hold: ok is true, the report id matches ignoring case, the revision is
        ' equal, and readAt parses as a round-trip time. A reply for revision 2 when 3 was sent
        ' throws.
        If reply Is Nothing OrElse Not reply.Value(Of Boolean?)("ok").GetValueOrDefault(False) OrElse
           Not String.Equals(replyReportId, reportId, StringComparison.OrdinalIgnoreCase) OrElse
           replyRevision <> revision OrElse Not DateTimeOffset.TryParse(readAt, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind, readTime) Then
            Throw New IO.InvalidDataException("REPORT_REPLY_READ_MISMATCH")
        End If
    End Sub

    Private Sub RegisterHostReportPending(reportId As String, displayCode As String, originalSummary As String)
        ' The inbox is created before registering, because it may not exist yet.
        EnsureHostReportReplyInbox()
        HostReportReplyInbox.RegisterPending(reportId, displayCode, originalSummary)
    End Sub

    Private Sub EnsureHostReportReplyInbox()
        ' The inbox is built only once; later calls reuse it with the storage directory and id of
        ' the installation current at that time.
        If HostReportReplyInbox IsNot Nothing Then Return
        Dim installation As FenvodexHostInstallationIdentity = FenvodexHostInstallationIdentityStore.Current
        HostReportReplyInbox = New FenvodexReportReplyInbox(installation.StorageDirectory, installation.Id)
    End Sub

    Private Sub ShowMainTradingReportReplyNotice(item As FenvodexReportReplyItem)
        ' Missing or already-read items are dropped before any thread marshalling.
        If item Is Nothing OrElse Not item.IsUnread Then Return
        If InvokeRequired Then
            BeginInvoke(Sub() ShowMainTradingReportReplyNotice(item))
            Return
        End If

        Dim activeTrading As CTTrading = Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
        If activeTrading Is Nothing OrElse activeTrading.IsDisposed Then Return
        ' The item is added to the trading notice list even when the checks below stop the bubble.
        activeTrading.SetAddCustomerServiceReplyNotice(item.ReportId, item.DisplayCode, item.Revision)
        ' The bell click handler is attached here, so clicking the bell closes any open bubble.
        EnsureMainTradingNoticeCenterOverlapGuard(activeTrading)
        ' An item whose revision was already notified stays listed but gets no second bubble.
        If item.LastNotifiedRevision >= item.Revision Then Return
        If Not activeTrading.Visible Then Return
        If My.Forms.CTMessagesNotice.Visible Then
            ' 消息中心開啟時避免底層氣泡與中心下拉搶佔互動，僅記錄為已通知。
            HostReportReplyInbox.MarkNotified(item.ReportId, item.Revision)
            Return
        End If
        ' While the reply window is visible, no bubble is shown and the revision is not marked
        ' notified, so the restore that runs when the window closes can show it.
        If ActiveReportReplyCenter IsNot Nothing AndAlso Not ActiveReportReplyCenter.IsDisposed AndAlso ActiveReportReplyCenter.Visible Then Return
        ' Any earlier bubble is removed first, so only one bubble exists at a time.
        CloseMainTradingReportReplyNotice()

        Dim cardColor As Color = Color.FromArgb(35, 48, 68)
        Dim secondarySurface As Color = Color.FromArgb(48, 65, 90)
        Dim accentColor As Color = Color.FromArgb(233, 181, 80)
        ' The panel is 440 wide with a 16 px right margin. A client width of 1200 gives left =
        ' 744; narrow windows are held at 16.
        Dim left As Integer = Math.Max(16, activeTrading.ClientSize.Width - 440 - 16)
        Dim bellCenterX As Integer = activeTrading.ClientSize.Width - 96
        Dim headerBottom As Integer = 54
        If activeTrading.pnHeader IsNot Nothing AndAlso Not activeTrading.pnHeader.IsDisposed Then
            headerBottom = activeTrading.pnHeader.Bottom
        End If
        If activeTrading.Btn_Notice IsNot Nothing AndAlso Not activeTrading.Btn_Notice.IsDisposed AndAlso activeTrading.Btn_Notice.Visible Then
            ' The bell's screen position is converted to form client coordinates, then its half
            ' width is added to get the center.
            bellCenterX = activeTrading.PointToClient(activeTrading.Btn_Notice.PointToScreen(Point.Empty)).X + activeTrading.Btn_Notice.Width \ 2
        End If
        ' The stem is kept between 18 and 398. With a bell center of 1104 and left of 744, the
        ' offset is 1104 - 744 - 12 = 348.
        Dim stemOffset As Integer = Math.Max(18, Math.Min(398, bellCenterX - left - 12))
        ' The panel top sits 12 px above the header bottom, but never above 0; it is anchored
        ' top-right so it tracks the window's right edge.
        Dim panel As New Guna.UI2.WinForms.Guna2Panel() With {
                .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
                .BackColor = cardColor,
                .FillColor = cardColor,
                .BorderThickness = 0,
                .Location = New Point(left, Math.Max(0, headerBottom - 12)),
                .Size = New Size(440, 230)
            }
        ApplyUpdateNoticeRegion(panel, 16, stemOffset, 24, 12)
        ' The same region call runs again on every resize, so the shape follows the panel's size.
        AddHandler panel.Resize, Sub(sender As Object, e As EventArgs) ApplyUpdateNoticeRegion(panel, 16, stemOffset, 24, 12)

        Dim title As New Label() With {
                .AutoSize = False,
                .BackColor = Color.Transparent,
                .Font = New Font("Microsoft JhengHei UI", 11, FontStyle.Bold),
                .ForeColor = Color.White,
                .Location = New Point(18, 26),
                .Size = New Size(360, 28),
                .Text = "客服已回覆 · " & item.DisplayCode,
                .TextAlign = ContentAlignment.MiddleLeft
            }
        Dim preview As New Guna.UI2.WinForms.Guna2Panel() With {
                .BackColor = secondarySurface,
                .BorderRadius = 9,
                .FillColor = secondarySurface,
                .Location = New Point(18, 62),
                .Size = New Size(404, 100)
            }
        Dim previewText As New Label() With {
                .AutoEllipsis = True,
                .AutoSize = False,
                .BackColor = Color.Transparent,
                .Font = New Font("Microsoft JhengHei UI", 9, FontStyle.Regular),
                .ForeColor = Color.FromArgb(235, 239, 245),
                .Location = New Point(12, 10),
                .Size = New Size(380, 80),
                .Text = BuildReportReplyPreview(item.Response),
                .TextAlign = ContentAlignment.TopLeft
            }
        preview.Controls.Add(previewText)
        Dim viewButton As New Guna.UI2.WinForms.Guna2Button() With {
                .BorderRadius = 8,
                .FillColor = accentColor,
                .Font = New Font("Microsoft JhengHei UI", 9, FontStyle.Bold),
                .ForeColor = Color.White,
                .Location = New Point(226, 178),
                .Size = New Size(126, 36),
                .Text = "查看回覆"
            }
        Dim laterButton As New Guna.UI2.WinForms.Guna2Button() With {
                .BorderColor = Color.FromArgb(113, 128, 153),
                .BorderRadius = 8,
                .BorderThickness = 1,
                .FillColor = cardColor,
                .Font = New Font("Microsoft JhengHei UI", 9, FontStyle.Regular),
                .ForeColor = Color.White,
                .Location = New Point(364, 178),
                .Size = New Size(58, 36),
                .Text = "稍後"
            }
        Dim xButton As New Guna.UI2.WinForms.Guna2Button() With {
                .BorderRadius = 7,
                .FillColor = Color.Transparent,
                .Font = New Font("Segoe UI", 11, FontStyle.Regular),
                .ForeColor = Color.FromArgb(201, 210, 223),
                .Location = New Point(398, 20),
                .Size = New Size(30, 30),
                .Text = "×"
            }
        ' The view button opens the reply window, which closes this bubble itself. Later and ×
        ' only close the bubble; the revision stays notified, so restore will not show it again.
        AddHandler viewButton.Click, Sub(sender As Object, e As EventArgs) OpenHostReportReplyCenter(item.ReportId)
        AddHandler laterButton.Click, Sub(sender As Object, e As EventArgs) CloseMainTradingReportReplyNotice()
        AddHandler xButton.Click, Sub(sender As Object, e As EventArgs) CloseMainTradingReportReplyNotice()
        panel.Controls.Add(title)
        panel.Controls.Add(preview)
        panel.Controls.Add(viewButton)
        panel.Controls.Add(laterButton)
        panel.Controls.Add(xButton)
        activeTrading.Controls.Add(panel)
        panel.BringToFront()
        ' The panel is stored so that CloseMainTradingReportReplyNotice can find and dispose it.
        MainTradingReportReplyNotice = panel
        ' 氣泡已顯示；將此 revision 記錄為已通知，避免重啟後重複彈出。
        HostReportReplyInbox.MarkNotified(item.ReportId, item.Revision)
    End Sub

    Friend Sub DismissMainTradingReportReplyNoticeForNotificationCenter()
        ' 消息中心只是查看入口；實際關閉與已讀仍由查看按鈕的單一成功路徑負責。
        CloseMainTradingReportReplyNotice()
    End Sub

    Private Sub EnsureMainTradingNoticeCenterOverlapGuard(owner As CTTrading)
        If owner Is Nothing OrElse owner.IsDisposed OrElse owner.Btn_Notice Is Nothing Then Return
        ' Removing before adding keeps exactly one subscription, however many times this runs for
        ' the same bell.
        RemoveHandler owner.Btn_Notice.Click, AddressOf MainTradingNoticeBell_Click
        AddHandler owner.Btn_Notice.Click, AddressOf MainTradingNoticeBell_Click
    End Sub

    Private Sub MainTradingNoticeBell_Click(sender As Object, e As EventArgs)
        CloseMainTradingReportReplyNotice()
    End Sub

    Private Shared Function BuildReportReplyPreview(value As String) As String
        ' CRLF and lone CR both become LF before splitting, so either line-ending style yields the
        ' same lines.
        Dim normalized As String = (If(value, String.Empty)).Replace(ChrW(13) & ChrW(10), ChrW(10)).Replace(ChrW(13), ChrW(10)).Trim()
        ' Blank and whitespace-only lines are dropped, and only the first four trimmed lines are
        ' kept.
        Dim lines As String() = normalized.Split(New String() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries).Select(Function(line) line.Trim()).Where(Function(line) line.Length > 0).Take(4).ToArray()
        Dim preview As String = String.Join(ChrW(13) & ChrW(10), lines)
        ' A null or blank response shows a fixed fallback message instead of an empty box.
        If preview.Length = 0 Then Return "客服已更新案件內容，請查看完整回覆。"
        ' Previews longer than 180 characters are cut to 179 characters, trimmed, and given an
        ' ellipsis, so the result is at most 180 characters.
        Return If(preview.Length <= 180, preview, preview.Substring(0, 179).TrimEnd() & ChrW(8230))
    End Function

    Private Sub CloseMainTradingReportReplyNotice()
        ' The field is read into a local so that the checks, the marshalling and the disposal all
        ' act on the same panel.
        Dim notice As Guna.UI2.WinForms.Guna2Panel = MainTradingReportReplyNotice
        If notice Is Nothing OrElse notice.IsDisposed Then Return
        If notice.InvokeRequired Then
            notice.BeginInvoke(Sub() CloseMainTradingReportReplyNotice())
            Return
        End If

        ' The field is cleared before disposal, so a repeated call, such as one from a bell click,
        ' returns early.
        MainTradingReportReplyNotice = Nothing
        If notice.Parent IsNot Nothing Then notice.Parent.Controls.Remove(notice)
        notice.Dispose()
    End Sub

    ''' <summary>開啟單一客服回覆的查看視窗。</summary>
    Friend Sub OpenHostReportReplyCenter(reportId As String)
        ShowReportReplyCenter(reportId)
    End Sub

    ''' <summary>客服回覆中心只作為查看視窗；已讀由 CTReportReplyCenter 的查看成功後觸發。</summary>
    Private Sub ShowReportReplyCenter(reportId As String)
        ' The call is marshalled twice: first onto this form's thread, then onto the trading
        ' form's thread.
        If InvokeRequired Then
            BeginInvoke(Sub() ShowReportReplyCenter(reportId))
            Return
        End If
        Dim owner = Application.OpenForms.OfType(Of CTTrading)().FirstOrDefault()
        If owner Is Nothing OrElse owner.IsDisposed Then Return
        If owner.InvokeRequired Then
            owner.BeginInvoke(Sub() ShowReportReplyCenter(reportId))
            Return
        End If
        ' The bubble is closed before the lookup, so an unknown reportId still removes the bubble
        ' but shows nothing.
        CloseMainTradingReportReplyNotice()
        EnsureHostReportReplyInbox()
        Dim clickedItem As FenvodexReportReplyItem = HostReportReplyInbox.GetItem(reportId)
        If clickedItem Is Nothing Then Return
        ' A reply window that still exists is reused for the new case, and its existing
        ' ReadConfirmed subscription is kept.
        If ActiveReportReplyCenter IsNot Nothing AndAlso Not ActiveReportReplyCenter.IsDisposed Then
            ' 點擊另一筆回覆時更新同一個互動面板，不再先關閉再開啟。
            ActiveReportReplyCenter.ShowCase(clickedItem)
            ActiveReportReplyCenter.BringToFront()
            Return
        End If
        Dim center As New CTReportReplyCenter(HostReportReplyInbox, clickedItem, owner)
        ' ReadConfirmed is wired only when a new window is created, so each window has one
        ' subscription.
        AddHandler center.ReadConfirmed, AddressOf CTReportReplyCenter_ReadConfirmed
        center.ShowCase(clickedItem)
        ActiveReportReplyCenter = center
        ' On close, the field is cleared first, so the restore can show bubbles that were held
        ' back while the window was visible.
        AddHandler center.FormClosed, Sub(sender As Object, e As FormClosedEventArgs)
                                          ActiveReportReplyCenter = Nothing
                                          RestoreHostReportReplyNotifications()
                                      End Sub
        owner.SetOpacityScreen(center)
        ' The window is centered over the owner; Math.Max keeps it from starting left of or above
        ' the owner when it is larger.
        center.Location = New Point(
            owner.Left + Math.Max(0, (owner.Width - center.Width) \ 2),
            owner.Top + Math.Max(0, (owner.Height - center.Height) \ 2))
        center.Show()
        center.BringToFront()
    End Sub

    ''' <summary>
    ''' A null error code becomes "REPORT_LOG_RETRY" for both the exception message and ErrorCode.
    ''' </summary>
    Private NotInheritable Class FenvodexReportLogRetryableException
        Inherits IO.IOException

        Public Sub New(errorCode As String)
            MyBase.New(If(errorCode, "REPORT_LOG_RETRY"))
            Me.ErrorCode = If(errorCode, "REPORT_LOG_RETRY")
        End Sub

        Public ReadOnly Property ErrorCode As String
    End Class

    ''' <summary>
    ''' Holds the outcome of a log upload; ErrorCode starts as an empty string rather than Nothing.
    ''' </summary>
    Private NotInheritable Class FenvodexReportLogPutResult
        Public Property Accepted As Boolean
        Public Property HttpStatusCode As Integer
        Public Property TicketExpired As Boolean
        Public Property Retryable As Boolean
        Public Property ErrorCode As String = String.Empty
    End Class

End Class

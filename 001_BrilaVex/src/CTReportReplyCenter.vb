' Builds a borderless, always-on-top dialog that shows one customer-service reply case and lets
' the user switch its read state or copy its case code. The constructor only builds the controls.
' ShowCase fills them from a FenvodexReportReplyItem and can be called again to swap cases. A
' read-state change goes through the shared inbox first, then is passed on to the owning CTTrading
' form; marking a case read also raises ReadConfirmed. Closing hides any open CTOpacityScreen and
' returns focus to the owner.
Imports System.Globalization
Imports Guna.UI2.WinForms

Public NotInheritable Class CTReportReplyCenter

    Private ReadOnly ReplyInbox As FenvodexReportReplyInbox
    Private ReadOnly TradingOwner As CTTrading
    ''' <summary>
    ''' The case on display. The constructor and ShowCase only assign non-Nothing items. The read
    ''' toggle replaces it with the item the inbox returns, so IsUnread and Revision always come
    ''' from the inbox's latest answer.
    ''' </summary>
    Private CurrentItem As FenvodexReportReplyItem

    ''' <summary>
    ''' Raised only when a case goes from unread to read, with the id and revision of the item the
    ''' inbox returned. Marking a case unread raises nothing.
    ''' </summary>
    Public Event ReadConfirmed(reportId As String, revision As Integer)

    ''' <summary>
    ''' All three arguments are required and throw ArgumentNullException when Nothing. The item is
    ''' stored but not displayed: the labels and text boxes stay empty, and the read button says
    ''' 標記已讀, until ShowCase runs.
    ''' </summary>
    Public Sub New(inbox As FenvodexReportReplyInbox, item As FenvodexReportReplyItem, owner As CTTrading)
        If inbox Is Nothing Then Throw New ArgumentNullException(NameOf(inbox))
        If item Is Nothing Then Throw New ArgumentNullException(NameOf(item))
        If owner Is Nothing Then Throw New ArgumentNullException(NameOf(owner))

        ReplyInbox = inbox
        CurrentItem = item
        TradingOwner = owner

        SuspendLayout()
        Name = "CTReportReplyCenter"
        Text = "FenvoDex 客服回覆"
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = Color.FromArgb(244, 247, 251)
        ' Fixed 720×610 client area. The reply panel spans y 94 to 524 and the bottom buttons y
        ' 546 to 586, leaving a 24-pixel bottom margin.
        ClientSize = New Size(720, 610)
        ' With no system border there is no title bar. Dragging comes from WindowDrag on the
        ' header panel, and closing from the two close buttons.
        FormBorderStyle = FormBorderStyle.None
        MaximizeBox = False
        MinimizeBox = False
        ShowIcon = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        TopMost = True

        RoundCorners = New Guna2Elipse With {.BorderRadius = 24, .TargetControl = Me}
        WindowShadow = New Guna2ShadowForm With {.ShadowColor = Color.FromArgb(35, 48, 68)}
        WindowDrag = New Guna2DragControl With {.DockIndicatorTransparencyValue = 0.6R, .TransparentWhileDrag = False}

        Dim headerPanel As New Guna2Panel With {
            .BackColor = Color.FromArgb(35, 48, 68),
            .Dock = DockStyle.Top,
            .FillColor = Color.FromArgb(35, 48, 68),
            .Height = 72
        }
        WindowDrag.TargetControl = headerPanel

        HeaderTitleLabel = New Label With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 15.0F, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(26, 20),
            .Size = New Size(560, 34),
            .Text = "客服回覆",
            .TextAlign = ContentAlignment.MiddleLeft
        }

        Dim closeButton As New Guna2Button With {
            .BorderRadius = 8,
            .FillColor = Color.Transparent,
            .Font = New Font("Segoe UI", 14.0F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(220, 228, 239),
            .Location = New Point(658, 17),
            .Size = New Size(38, 38),
            .Text = "×"
        }
        AddHandler closeButton.Click, Sub(sender, e) Me.Close()

        headerPanel.Controls.Add(HeaderTitleLabel)
        headerPanel.Controls.Add(closeButton)

        Dim replyPanel As New Guna2Panel With {
            .BackColor = Color.Transparent,
            .BorderColor = Color.FromArgb(221, 227, 236),
            .BorderRadius = 16,
            .BorderThickness = 1,
            .FillColor = Color.White,
            .Location = New Point(26, 94),
            .Size = New Size(668, 430)
        }

        Dim titleLabel As New Label With {
            .AutoSize = True,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(100, 112, 130),
            .Location = New Point(22, 19),
            .Text = "案件編號"
        }

        CaseCodeLabel = New Label With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 16.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(35, 48, 68),
            .Location = New Point(20, 43),
            .Size = New Size(390, 38),
            .TextAlign = ContentAlignment.MiddleLeft
        }

        ' Disabled so it acts as a status badge rather than a clickable button. ShowCase replaces
        ' its text.
        StatusChip = New Guna2Button With {
            .BorderRadius = 13,
            .Enabled = False,
            .FillColor = Color.FromArgb(236, 246, 241),
            .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(46, 130, 91),
            .Location = New Point(522, 42),
            .Size = New Size(120, 30),
            .Text = "客服已回覆"
        }

        ' Right-aligned in a box ending at x 642, the same right edge as the text boxes (22 +
        ' 620).
        UpdatedAtLabel = New Label With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 8.5F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(124, 136, 153),
            .Location = New Point(416, 75),
            .Size = New Size(226, 24),
            .TextAlign = ContentAlignment.MiddleRight
        }

        Dim originalTitle As New Label With {
            .AutoSize = True,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(69, 81, 99),
            .Location = New Point(22, 108),
            .Text = "您回報的問題"
        }

        OriginalTextBox = CreateReadOnlyTextBox(New Point(22, 134), New Size(620, 82), Color.FromArgb(248, 250, 253))

        Dim replyTitle As New Label With {
            .AutoSize = True,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 10.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(35, 48, 68),
            .Location = New Point(22, 235),
            .Text = "客服回覆"
        }

        ReplyTextBox = CreateReadOnlyTextBox(New Point(22, 264), New Size(620, 140), Color.White)
        ReplyTextBox.BorderColor = Color.FromArgb(213, 221, 232)
        ReplyTextBox.FocusedState.BorderColor = Color.FromArgb(233, 181, 80)

        replyPanel.Controls.Add(titleLabel)
        replyPanel.Controls.Add(CaseCodeLabel)
        replyPanel.Controls.Add(StatusChip)
        replyPanel.Controls.Add(UpdatedAtLabel)
        replyPanel.Controls.Add(originalTitle)
        replyPanel.Controls.Add(OriginalTextBox)
        replyPanel.Controls.Add(replyTitle)
        replyPanel.Controls.Add(ReplyTextBox)

        ReadStateButton = New Guna2Button With {
            .BorderColor = Color.FromArgb(169, 180, 195),
            .BorderRadius = 9,
            .BorderThickness = 1,
            .FillColor = Color.White,
            .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(55, 68, 88),
            .Location = New Point(26, 546),
            .Size = New Size(116, 40),
            .Text = "標記已讀"
        }

        Dim copyButton As New Guna2Button With {
            .BorderColor = Color.FromArgb(169, 180, 195),
            .BorderRadius = 9,
            .BorderThickness = 1,
            .FillColor = Color.White,
            .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(55, 68, 88),
            .Location = New Point(406, 546),
            .Size = New Size(138, 40),
            .Text = "複製案件編號"
        }

        Dim closeDialogButton As New Guna2Button With {
            .BorderRadius = 9,
            .FillColor = Color.FromArgb(233, 181, 80),
            .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(558, 546),
            .Size = New Size(136, 40),
            .Text = "關閉"
        }
        AddHandler ReadStateButton.Click, AddressOf ReadStateButton_Click
        AddHandler copyButton.Click, AddressOf CopyButton_Click
        AddHandler closeDialogButton.Click, Sub(sender, e) Me.Close()

        Controls.Add(headerPanel)
        Controls.Add(replyPanel)
        Controls.Add(ReadStateButton)
        Controls.Add(copyButton)
        Controls.Add(closeDialogButton)
        ResumeLayout(False)
        ' Shown fires on first display, so the shadow is bound only once the window is on screen.
        ' FormClosed handles the overlay and the owner.
        AddHandler Shown, AddressOf CTReportReplyCenter_Shown
        AddHandler FormClosed, AddressOf CTReportReplyCenter_FormClosed
    End Sub

    ''' <summary>
    ''' Shared factory for the two multiline, vertically scrolling, read-only boxes. The user can
    ''' select and copy text but not edit it; only position, size and fill colour differ.
    ''' </summary>
    Private Shared Function CreateReadOnlyTextBox(textBoxLocation As Point, textBoxSize As Size, fillColor As Color) As Guna2TextBox
        Return New Guna2TextBox With {
            .BorderColor = Color.FromArgb(229, 234, 241),
            .BorderRadius = 9,
            .Cursor = Cursors.IBeam,
            .FillColor = fillColor,
            .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(48, 59, 76),
            .Location = textBoxLocation,
            .Multiline = True,
            .ReadOnly = True,
            .ScrollBars = ScrollBars.Vertical,
            .Size = textBoxSize,
            .TextOffset = New Point(6, 5)
        }
    End Function

    ''' <summary>
    ''' Loads a case into every display control and replaces CurrentItem. A Nothing item is ignored
    ''' and leaves the previous case showing.
    ''' </summary>
    Public Sub ShowCase(item As FenvodexReportReplyItem)
        If item Is Nothing Then Return

        CurrentItem = item
        HeaderTitleLabel.Text = "客服回覆"
        CaseCodeLabel.Text = item.DisplayCode
        ' Only a status equal to "closed", in any letter case, shows 客服已回覆. Anything else,
        ' including Nothing or "closed " with a trailing space, shows 處理中.
        StatusChip.Text = If(String.Equals(item.Status, "closed", StringComparison.OrdinalIgnoreCase), "客服已回覆", "處理中")
        ' A missing or whitespace-only summary shows a fixed placeholder instead of an empty box.
        ' The reply text is shown as-is.
        OriginalTextBox.Text = If(String.IsNullOrWhiteSpace(item.OriginalSummary),
                                  "未保存原問題摘要",
                                  item.OriginalSummary)
        ReplyTextBox.Text = item.Response
        UpdatedAtLabel.Text = FormatUpdatedAt(item.UpdatedAtUtc)
        UpdateReadStateButton()
    End Sub

    Private Sub CTReportReplyCenter_Shown(sender As Object, e As EventArgs)
        WindowShadow.SetShadowForm(Me)
    End Sub

    ''' <summary>
    ''' Switches on the current IsUnread flag. The inbox call comes first; if it returns Nothing,
    ''' CurrentItem, the owner form and the button text all stay as they were.
    ''' </summary>
    Private Sub ReadStateButton_Click(sender As Object, e As EventArgs)
        If CurrentItem Is Nothing Then Return

        If CurrentItem.IsUnread Then
            Dim readItem = ReplyInbox.MarkRead(CurrentItem.ReportId)
            If readItem Is Nothing Then Return

            CurrentItem = readItem
            ' Read path: clears the owner's notice for this report, then tells listeners the
            ' revision the inbox assigned.
            TradingOwner.SetCustomerServiceReplyNoticeRead(readItem.ReportId)
            RaiseEvent ReadConfirmed(readItem.ReportId, readItem.Revision)
        Else
            Dim unreadItem = ReplyInbox.MarkUnread(CurrentItem.ReportId)
            If unreadItem Is Nothing Then Return

            CurrentItem = unreadItem
            ' Unread path: re-adds the owner's notice using the returned item's code and revision.
            TradingOwner.SetAddCustomerServiceReplyNotice(
                unreadItem.ReportId,
                unreadItem.DisplayCode,
                unreadItem.Revision)
        End If

        ' Runs after CurrentItem is replaced, so the label offers the opposite of the new state.
        ' For example, after a successful mark-read it reads 標記未讀.
        UpdateReadStateButton()
    End Sub

    Private Sub UpdateReadStateButton()
        If CurrentItem Is Nothing Then Return
        ReadStateButton.Text = If(CurrentItem.IsUnread, "標記已讀", "標記未讀")
    End Sub

    Private Sub CopyButton_Click(sender As Object, e As EventArgs)
        ' Empty or whitespace-only codes are skipped, and the clipboard keeps its previous
        ' content.
        If Not String.IsNullOrWhiteSpace(CurrentItem.DisplayCode) Then
            Clipboard.SetText(CurrentItem.DisplayCode)
        End If
    End Sub

    Private Sub CTReportReplyCenter_FormClosed(sender As Object, e As FormClosedEventArgs)
        ' Only the first open CTOpacityScreen is affected, and it is hidden rather than closed.
        Dim overlay = Application.OpenForms.OfType(Of CTOpacityScreen)().FirstOrDefault()
        If overlay IsNot Nothing AndAlso Not overlay.IsDisposed Then
            overlay.Hide()
        End If

        If TradingOwner IsNot Nothing AndAlso Not TradingOwner.IsDisposed Then
            TradingOwner.BringToFront()
            TradingOwner.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Parses the stored timestamp invariantly, keeping any offset or Z suffix, and shows it in
    ''' Taipei time. For example, a UTC value at 00:30 becomes 08:30 under Taipei's +8 offset.
    ''' Unparseable or Nothing input gives an empty label.
    ''' </summary>
    Private Shared Function FormatUpdatedAt(value As String) As String
        Dim timestamp As DateTimeOffset
        If Not DateTimeOffset.TryParse(
            value,
            CultureInfo.InvariantCulture,
            DateTimeStyles.RoundtripKind,
            timestamp) Then
            Return String.Empty
        End If

        Try
            Dim tpeZone = TimeZoneInfo.FindSystemTimeZoneById("Taipei Standard Time")
            Dim localTime = TimeZoneInfo.ConvertTime(timestamp, tpeZone)
            Return "更新時間 " & localTime.ToString("yyyy/MM/dd HH:mm", CultureInfo.InvariantCulture)
        Catch ex As TimeZoneNotFoundException
            Return "更新時間 " & timestamp.ToLocalTime().ToString("yyyy/MM/dd HH:mm", CultureInfo.InvariantCulture)
        End Try
    End Function

End Class

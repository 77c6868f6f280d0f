' Implements a borderless, always-on-top dialog that lists the phones bound to the trading
' window's device and lets the user remove one after a confirmation card. The owner form drives it
' through the public Show* and removal methods and listens for the three events; each state change
' rebuilds the member rows, then AdjustSizeToContent resizes the dialog to fit, lays out the
' controls and centres it over the owner. Confirmation mode hides the management controls, shrinks
' the window to the card and remembers the scroll offset, which is restored on exit. Owner move
' and resize events are hooked in the constructor and unhooked when the form closes.
Imports System.Globalization
Imports Guna.UI2.WinForms
Imports Guna.UI2.WinForms.Helpers

Public NotInheritable Class FenvodexMobileBindingManagerForm

    ''' <summary>
    ''' Distance from a row's right edge to the remove button, which is also the left inset where
    ''' badges or row text start.
    ''' </summary>
    Private Const MemberRemoveButtonRightInset As Integer = 14
    Private Const MemberRemoveButtonWidth As Integer = 86
    Private Const MemberContentGap As Integer = 12
    Private Const ContentColumnLeft As Integer = 24
    Private Const MemberScrollBarGap As Integer = 4
    Private Const BaseDialogWidth As Integer = 520
    Private Const MaximumOwnerRatio As Double = 0.8
    ''' <summary>
    ''' Top of the member list when no status banner is shown; it is also the header panel's height.
    ''' </summary>
    Private Const MemberListTopWithoutStatus As Integer = 92
    ''' <summary>
    ''' Top of the member list when the status banner is shown: the banner sits at 90 and is 50
    ''' high, so the list starts 8 pixels below it.
    ''' </summary>
    Private Const MemberListTopWithStatus As Integer = 148
    ''' <summary>
    ''' One member row occupies MemberRowHeight plus MemberRowSpacing, so 114 pixels in the list's
    ''' content height.
    ''' </summary>
    Private Const MemberRowHeight As Integer = 104
    Private Const MemberRowSpacing As Integer = 10
    Private Const ProviderBadgeWidth As Integer = 52
    Private Const ProviderBadgeSpacing As Integer = 6
    ''' <summary>
    ''' Height reserved for the single placeholder panel when no member rows exist; sizing uses it
    ''' whenever the displayed count is zero.
    ''' </summary>
    Private Const EmptyMemberListHeight As Integer = 220
    ''' <summary>
    ''' Space under the list for the Refresh and primary buttons; layout puts the buttons 22 pixels
    ''' below the list.
    ''' </summary>
    Private Const DialogBottomControlsHeight As Integer = 82

    Private ReadOnly TradingOwner As CTTrading
    Private ReadOnly ScrollLifecycle As New Guna2ScrollLifecycle()
    Private RoundedWindowRegion As Region
    Private MemberScrollHelper As PanelScrollHelper
    ''' <summary>
    ''' Starts as an empty array and is never set to Nothing, so the rendering and filtering code
    ''' can use Length without a null check.
    ''' </summary>
    Private CurrentMembers() As FenvodexBindingMember = Array.Empty(Of FenvodexBindingMember)()
    Private CurrentCanRemove As Boolean = True
    Private ConfirmationMember As FenvodexBindingMember
    ''' <summary>
    ''' A non-blank value means a removal is in flight: every other row is disabled, the refresh and
    ''' new confirmations are blocked, and the matching row shows the busy caption.
    ''' </summary>
    Private RemovalBusyBindingId As String
    ''' <summary>
    ''' True only for the empty state that offers to create a binding code; it decides whether the
    ''' primary button raises CreateBindingCodeRequested before closing.
    ''' </summary>
    Private EmptyStateMode As Boolean
    ''' <summary>
    ''' Row count that sizing uses; zero selects the empty-state height, so it must match what the
    ''' list actually holds.
    ''' </summary>
    Private DisplayedMemberCount As Integer
    ''' <summary>
    ''' Remembers whether a status message is active apart from StatusPanel.Visible, which
    ''' confirmation mode forces off; it also moves the list down and adds to the dialog height.
    ''' </summary>
    Private StatusContentVisible As Boolean
    ''' <summary>
    ''' Scroll value captured on entering confirmation mode and clamped back in on exit.
    ''' </summary>
    Private SavedMemberScrollValue As Integer
    Private ReadOnly ManagementBackColor As Color = Color.FromArgb(241, 245, 254)

    Public Event RefreshRequested(sender As Object, e As EventArgs)
    Public Event RemoveRequested(sender As Object, e As FenvodexBindingMemberEventArgs)
    Public Event CreateBindingCodeRequested(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Builds every control in code. Setting ClientSize this early raises OnResize before the child
    ''' controls exist, which is why LayoutControlsForCurrentSize and ApplyRoundedWindowRegion check
    ''' for Nothing.
    ''' </summary>
    Public Sub New(owner As CTTrading)
        If owner Is Nothing Then
            Throw New ArgumentNullException(NameOf(owner))
        End If

        TradingOwner = owner
        SuspendLayout()

        Name = "FenvodexMobileBindingManagerForm"
        Text = "手機綁定管理"
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = ManagementBackColor
        ' Sized for zero members at first; for an owner of 1000 by 700 this gives 520 by 394 (92
        ' plus 220 plus 82).
        ClientSize = CalculateDialogClientSize(TradingOwner.Size, 0)
        FormBorderStyle = FormBorderStyle.None
        MaximizeBox = False
        MinimizeBox = False
        ShowIcon = False
        ShowInTaskbar = False
        ' Manual start position because CenterOverOwner places the dialog relative to the owner's
        ' bounds.
        StartPosition = FormStartPosition.Manual
        TopMost = True
        ' KeyPreview together with the ProcessCmdKey override lets Escape be handled before any
        ' child control sees it.
        KeyPreview = True

        WindowShadow = New Guna2ShadowForm() With {.ShadowColor = Color.FromArgb(35, 48, 68)}
        WindowDrag = New Guna2DragControl() With {.TransparentWhileDrag = False}

        HeaderPanel = New Guna2Panel() With {
            .BackColor = Color.Transparent,
            .FillColor = Color.FromArgb(241, 245, 254),
            .Location = New Point(0, 0),
            .Size = New Size(BaseDialogWidth, MemberListTopWithoutStatus)
        }
        ' The header is the only drag handle, so the window is moved by dragging its top strip.
        WindowDrag.TargetControl = HeaderPanel

        HeaderTitle = New Label() With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 16.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(35, 48, 68),
            .Location = New Point(ContentColumnLeft, 18),
            .Size = New Size(390, 34),
            .Text = "手機綁定管理",
            .TextAlign = ContentAlignment.MiddleLeft
        }

        SubtitleLabel = New Label() With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 9.5F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(107, 116, 134),
            .Location = New Point(ContentColumnLeft, 53),
            .Size = New Size(430, ContentColumnLeft),
            .TextAlign = ContentAlignment.MiddleLeft
        }

        CloseWindowButton = New Guna2Button() With {
            .BorderRadius = 8,
            .FillColor = Color.Transparent,
            .Font = New Font("Segoe UI", 15.0F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(107, 116, 134),
            .Location = New Point(464, 18),
            .Size = New Size(34, 34),
            .Text = "×"
        }
        AddHandler CloseWindowButton.Click, AddressOf CloseButton_Click

        HeaderPanel.Controls.Add(HeaderTitle)
        HeaderPanel.Controls.Add(SubtitleLabel)
        HeaderPanel.Controls.Add(CloseWindowButton)

        StatusPanel = New Guna2Panel() With {
            .BorderRadius = MemberRowSpacing,
            .FillColor = Color.FromArgb(221, 243, 230),
            .Location = New Point(ContentColumnLeft, 90),
            .Size = New Size(458, 50),
            .Visible = False
        }
        StatusLabel = New Label() With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 9.5F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(45, 125, 90),
            .Location = New Point(14, 8),
            .Size = New Size(430, 34),
            .TextAlign = ContentAlignment.MiddleLeft
        }
        StatusPanel.Controls.Add(StatusLabel)

        ' Automatic scrolling is off; a separate Guna scroll bar, driven by PanelScrollHelper once
        ' the form is shown, scrolls the list.
        MemberList = New FlowLayoutPanel() With {
            .AutoScroll = False,
            .BackColor = Color.Transparent,
            .FlowDirection = FlowDirection.TopDown,
            .Location = New Point(ContentColumnLeft, MemberListTopWithoutStatus),
            .Margin = New Padding(0),
            .Padding = New Padding(0),
            .Size = New Size(442, 340),
            .WrapContents = False
        }
        MemberScrollBar = New Guna2VScrollBar() With {
            .BorderRadius = 4,
            .FillColor = Color.FromArgb(226, 230, 237),
            .InUpdate = False,
            .LargeChange = MemberRowSpacing,
            .Location = New Point(MemberList.Right - SystemInformation.VerticalScrollBarWidth, MemberList.Top),
            .Size = New Size(SystemInformation.VerticalScrollBarWidth, MemberList.Height),
            .ThumbColor = Color.FromArgb(154, 162, 177),
            .Visible = False
        }

        RefreshButton = New Guna2Button() With {
            .BorderRadius = 8,
            .FillColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 10.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(35, 48, 68),
            .Location = New Point(ContentColumnLeft, 510),
            .Size = New Size(130, 40),
            .Text = "↻  重新整理"
        }
        AddHandler RefreshButton.Click, AddressOf RefreshButton_Click

        PrimaryButton = New Guna2Button() With {
            .BorderRadius = 9,
            .FillColor = Color.FromArgb(202, 164, 82),
            .Font = New Font("Microsoft JhengHei UI", 10.0F, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(352, 510),
            .Size = New Size(130, 40),
            .Text = "關閉"
        }
        AddHandler PrimaryButton.Click, AddressOf PrimaryButton_Click
        ' The card is built before the controls are added because CreateConfirmationCard also
        ' assigns the card's badge, label and button fields.
        ConfirmationCard = CreateConfirmationCard()

        Controls.Add(HeaderPanel)
        Controls.Add(StatusPanel)
        Controls.Add(MemberList)
        Controls.Add(MemberScrollBar)
        Controls.Add(RefreshButton)
        Controls.Add(PrimaryButton)
        Controls.Add(ConfirmationCard)
        ' The card is kept on top in z-order so it draws over the management controls when it
        ' becomes visible.
        ConfirmationCard.BringToFront()
        ' Layout is resumed without a pass because LayoutControlsForCurrentSize positions
        ' everything explicitly right after.
        ResumeLayout(False)
        LayoutControlsForCurrentSize()

        AddHandler Shown, AddressOf BindingManager_Shown
        AddHandler FormClosed, AddressOf BindingManager_FormClosed
        ' Following the owner's move and resize keeps the dialog centred and capped at 80 percent
        ' of the owner's size.
        AddHandler TradingOwner.LocationChanged, AddressOf OwnerBoundsChanged
        AddHandler TradingOwner.SizeChanged, AddressOf OwnerBoundsChanged
        ApplyRoundedWindowRegion()
    End Sub

    ''' <summary>
    ''' True only while the form is visible and not disposed or disposing, so the owner can skip
    ''' pushing results into a closed dialog.
    ''' </summary>
    Public ReadOnly Property CanReceiveUpdates As Boolean
        Get
            Return Not IsDisposed AndAlso Not Disposing AndAlso Visible
        End Get
    End Property

    ''' <summary>
    ''' Shows the placeholder with no member count in the subtitle and disables Refresh until
    ''' ShowMembers or ShowDisconnected turns it back on.
    ''' </summary>
    Public Sub ShowLoading(deviceName As String)
        DisplayedMemberCount = 0
        UpdateSubtitle(deviceName, Nothing)
        HideStatus()
        ShowEmptyState("正在取得手機清單…", "請稍候。", createBinding:=False)
        RefreshButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Shows the placeholder but leaves Refresh enabled so the user can retry.
    ''' </summary>
    Public Sub ShowDisconnected(deviceName As String)
        DisplayedMemberCount = 0
        UpdateSubtitle(deviceName, Nothing)
        HideStatus()
        ShowEmptyState("尚未連線同步主機", "連線恢復後會自動更新清單。", createBinding:=False)
        RefreshButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Takes the member list as the new state and clears any pending removal. A missing Members
    ''' array counts as zero members. When removal is not allowed the verification banner always
    ''' shows; otherwise preserveStatus keeps an existing banner, for example a previous removal
    ''' result.
    ''' </summary>
    Public Sub ShowMembers(deviceName As String, result As FenvodexBindingMembersResult,
                           Optional preserveStatus As Boolean = False)
        If result Is Nothing Then
            Throw New ArgumentNullException(NameOf(result))
        End If

        CurrentMembers = If(result.Members, Array.Empty(Of FenvodexBindingMember)())
        DisplayedMemberCount = CurrentMembers.Length
        CurrentCanRemove = result.CanRemove
        RemovalBusyBindingId = Nothing
        RefreshButton.Enabled = True
        UpdateSubtitle(deviceName, CurrentMembers.Length)
        If Not CurrentCanRemove Then
            ShowStatus("暫時不能移除手機" & Environment.NewLine &
                       "這台 FenvoDex 還沒完成帳戶驗證。請重新登入 FenvoDex 後再試。", isError:=True)
        ElseIf Not preserveStatus Then
            HideStatus()
        End If
        ' RenderMembers comes after the status change because the banner moves the list top and
        ' the size calculation reads StatusContentVisible.
        RenderMembers()
    End Sub

    ''' <summary>
    ''' Marks one binding as being removed; the re-render disables the other rows and gives this
    ''' row's button the busy caption, and Refresh stays disabled until a success or failure call.
    ''' </summary>
    Public Sub SetRemovalInProgress(bindingId As String)
        RemovalBusyBindingId = bindingId
        RefreshButton.Enabled = False
        HideStatus()
        RenderMembers()
    End Sub

    Public Sub ShowRemovalSuccess(label As String)
        RemovalBusyBindingId = Nothing
        RefreshButton.Enabled = True
        ShowStatus("✓  已移除「" & If(String.IsNullOrWhiteSpace(label), "手機帳號", label) &
                   "」的手機", isError:=False)
        RenderMembers()
    End Sub

    ''' <summary>
    ''' Drops the removed binding from the cached array with an ordinal ID match, instead of
    ''' fetching the list again, and rebuilds the subtitle from the device name parsed out of the
    ''' current subtitle.
    ''' </summary>
    Public Sub RemoveMemberLocally(bindingId As String, label As String)
        CurrentMembers = CurrentMembers _
            .Where(Function(member) Not String.Equals(member.BindingId, bindingId, StringComparison.Ordinal)) _
            .ToArray()
        UpdateSubtitle(ExtractDeviceName(), CurrentMembers.Length)
        ShowRemovalSuccess(label)
    End Sub

    Public Sub ShowRemovalFailure(message As String)
        RemovalBusyBindingId = Nothing
        RefreshButton.Enabled = True
        ShowStatus(message, isError:=True)
        RenderMembers()
    End Sub

    ''' <summary>
    ''' Withdraws removal permission after the list was shown; the re-render disables every remove
    ''' button.
    ''' </summary>
    Public Sub ShowOwnerVerificationRequired()
        CurrentCanRemove = False
        RemovalBusyBindingId = Nothing
        RefreshButton.Enabled = True
        ShowStatus("暫時不能移除手機" & Environment.NewLine &
                   "這台 FenvoDex 還沒完成帳戶驗證。請重新登入 FenvoDex 後再試。", isError:=True)
        RenderMembers()
    End Sub

    ''' <summary>
    ''' Ignored when there is no member, when a confirmation is already open or when a removal is
    ''' still pending, so only one removal can be asked for at a time.
    ''' </summary>
    Private Sub ShowRemovalConfirmation(member As FenvodexBindingMember)
        If member Is Nothing OrElse ConfirmationCard.Visible OrElse
           Not String.IsNullOrWhiteSpace(RemovalBusyBindingId) Then
            Return
        End If

        ConfirmationMember = member
        Dim badgeText = String.Empty
        Dim badgeColor = Color.Transparent
        Dim badgeForeColor = Color.Transparent
        Dim hasProviderBadge As Boolean
        ' Only the first provider with a known style sets the card's badge; unknown providers are
        ' skipped and a missing Providers array means no badge.
        For Each provider In If(member.Providers, Array.Empty(Of String)())
            If TryGetProviderBadgeStyle(provider, badgeText, badgeColor, badgeForeColor) Then
                hasProviderBadge = True
                Exit For
            End If
        Next
        ConfirmationProviderBadge.Visible = hasProviderBadge
        If hasProviderBadge Then
            ConfirmationProviderBadge.Text = badgeText
            ConfirmationProviderBadge.FillColor = badgeColor
            ConfirmationProviderBadge.ForeColor = badgeForeColor
            ConfirmationProviderBadge.DisabledState.FillColor = badgeColor
            ConfirmationProviderBadge.DisabledState.ForeColor = badgeForeColor
            ' With a badge the label starts at 76 (12 plus the 52-pixel badge plus 12) and is 250
            ' wide; without one it starts at 12 and takes the freed 64 pixels, becoming 314 wide.
            ConfirmationMemberLabel.Location = New Point(76, MemberContentGap)
            ConfirmationMemberLabel.Size = New Size(250, 34)
        Else
            ConfirmationProviderBadge.Text = String.Empty
            ConfirmationMemberLabel.Location = New Point(MemberContentGap, MemberContentGap)
            ConfirmationMemberLabel.Size = New Size(314, 34)
        End If
        ConfirmationMemberLabel.Text = member.Label
        EnterConfirmationMode()
        ConfirmationCard.BringToFront()
        ' Both Enter and Escape map to Cancel, so a stray keypress cannot confirm a removal.
        AcceptButton = CancelConfirmationButton
        CancelButton = CancelConfirmationButton
        CancelConfirmationButton.Focus()
    End Sub

    ''' <summary>
    ''' The scroll value is saved before the list is hidden. Setting ClientSize to the card's 396 by
    ''' 318 raises OnResize, whose layout places the card at the origin and whose region uses the
    ''' card's corner radius.
    ''' </summary>
    Private Sub EnterConfirmationMode()
        SavedMemberScrollValue = MemberScrollBar.Value
        ConfirmationCard.Visible = True
        SetManagementContentVisible(False)
        BackColor = ConfirmationCard.FillColor
        ClientSize = ConfirmationCard.Size
        LayoutControlsForCurrentSize()
        CenterOverOwner()
    End Sub

    ''' <summary>
    ''' Order matters: the content must be visible before resizing so the layout pass targets the
    ''' management view, and the scroll helper is refreshed synchronously so the scroll bar's range
    ''' is current before the saved value is clamped into it.
    ''' </summary>
    Private Sub ExitConfirmationMode()
        ConfirmationCard.Visible = False
        BackColor = ManagementBackColor
        SetManagementContentVisible(True)
        AdjustSizeToContent()
        ScrollLifecycle.RefreshNow()
        RestoreManagementScrollPosition()
    End Sub

    ''' <summary>
    ''' The status banner only reappears if a message is still active; the scroll bar is only forced
    ''' hidden here, because its visibility when showing depends on the content height.
    ''' </summary>
    Private Sub SetManagementContentVisible(visible As Boolean)
        HeaderPanel.Visible = visible
        StatusPanel.Visible = visible AndAlso StatusContentVisible
        MemberList.Visible = visible
        RefreshButton.Visible = visible
        PrimaryButton.Visible = visible
        If Not visible Then
            MemberScrollBar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Clamps the saved value to the highest value the bar can scroll to, Maximum minus
    ''' (LargeChange minus 1); with Maximum 100 and LargeChange 10 a saved value of 95 becomes 91.
    ''' </summary>
    Private Sub RestoreManagementScrollPosition()
        Dim maximumValue = Math.Max(MemberScrollBar.Minimum,
            MemberScrollBar.Maximum - Math.Max(0, MemberScrollBar.LargeChange - 1))
        MemberScrollBar.Value = Math.Max(MemberScrollBar.Minimum, Math.Min(SavedMemberScrollValue, maximumValue))
    End Sub

    ''' <summary>
    ''' Builds the confirmation card hidden. Its badge, label and buttons are stored in fields so
    ''' ShowRemovalConfirmation can restyle them for each member.
    ''' </summary>
    Private Function CreateConfirmationCard() As Guna2Panel
        Dim card As New Guna2Panel() With {
            .BackColor = Color.Transparent,
            .BorderColor = Color.FromArgb(225, 230, 239),
            .BorderRadius = 16,
            .BorderThickness = 1,
            .FillColor = Color.White,
            .Location = New Point(62, 126),
            .Size = New Size(396, 318),
            .Visible = False
        }
        card.ShadowDecoration.BorderRadius = 16
        card.ShadowDecoration.Color = Color.FromArgb(205, 211, 222)
        card.ShadowDecoration.Depth = MemberContentGap
        card.ShadowDecoration.Enabled = True
        card.ShadowDecoration.Shadow = New Padding(2, 2, 4, 5)

        Dim title As New Label() With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 15.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(35, 48, 68),
            .Location = New Point(22, 18),
            .Size = New Size(350, 36),
            .Text = "移除這支手機？",
            .TextAlign = ContentAlignment.MiddleLeft
        }
        Dim memberRow As New Guna2Panel() With {
            .BorderRadius = MemberRowSpacing,
            .FillColor = Color.FromArgb(241, 245, 254),
            .Location = New Point(22, 66),
            .Size = New Size(352, 58)
        }
        ConfirmationProviderBadge = New Guna2Button() With {
            .BorderRadius = 8,
            .Enabled = False,
            .FillColor = Color.FromArgb(6, 199, 85),
            .Font = New Font("Segoe UI", 8.5F, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(MemberContentGap, MemberContentGap),
            .Size = New Size(ProviderBadgeWidth, 34),
            .Text = "手機",
            .TextAlign = HorizontalAlignment.Center
        }
        ' The badge is disabled so it cannot be clicked, so its disabled-state colours are set to
        ' match the normal look.
        ConfirmationProviderBadge.DisabledState.BorderColor = Color.FromArgb(6, 199, 85)
        ConfirmationProviderBadge.DisabledState.FillColor = Color.FromArgb(6, 199, 85)
        ConfirmationProviderBadge.DisabledState.ForeColor = Color.White
        ConfirmationMemberLabel = New Label() With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 12.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(35, 48, 68),
            .Location = New Point(76, MemberContentGap),
            .Size = New Size(250, 34),
            .TextAlign = ContentAlignment.MiddleLeft
        }
        memberRow.Controls.Add(ConfirmationProviderBadge)
        memberRow.Controls.Add(ConfirmationMemberLabel)
        Dim description As New Label() With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 9.5F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(74, 85, 104),
            .Location = New Point(22, 138),
            .Size = New Size(352, 92),
            .Text = "移除後，這支手機不能再查看這台 FenvoDex，也不能下指令。" &
                    Environment.NewLine & Environment.NewLine &
                    "對方和其他綁定的手機會收到通知，註冊信箱也會收到通知信。"
        }
        CancelConfirmationButton = New Guna2Button() With {
            .BorderColor = Color.FromArgb(202, 164, 82),
            .BorderRadius = 9,
            .BorderThickness = 1,
            .FillColor = Color.White,
            .Font = New Font("Microsoft JhengHei UI", 9.5F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(35, 48, 68),
            .Location = New Point(174, 252),
            .Size = New Size(88, 42),
            .Text = "取消"
        }
        RemoveConfirmationButton = New Guna2Button() With {
            .BorderRadius = 9,
            .FillColor = Color.FromArgb(180, 71, 63),
            .Font = New Font("Microsoft JhengHei UI", 9.5F, FontStyle.Bold),
            .ForeColor = Color.White,
            .Location = New Point(276, 252),
            .Size = New Size(98, 42),
            .Text = "移除"
        }

        AddHandler CancelConfirmationButton.Click, AddressOf CancelConfirmation_Click
        AddHandler RemoveConfirmationButton.Click, AddressOf RemoveConfirmation_Click

        card.Controls.Add(title)
        card.Controls.Add(memberRow)
        card.Controls.Add(description)
        card.Controls.Add(CancelConfirmationButton)
        card.Controls.Add(RemoveConfirmationButton)
        Return card
    End Function

    ''' <summary>
    ''' Removes every row or placeholder from the list and disposes them; the list is detached first
    ''' so disposal does not run while the controls are still parented.
    ''' </summary>
    Private Sub ClearMemberListControls()
        Dim oldControls = MemberList.Controls.Cast(Of Control)().ToArray()
        MemberList.Controls.Clear()
        For Each oldControl In oldControls
            ' Fonts set on the children are collected first, because disposing a control does not
            ' free a font assigned to it.
            Dim ownFonts As New List(Of Font)()
            For Each child As Control In oldControl.Controls
                ' Fonts equal to the parent row's font are skipped and duplicates are added once,
                ' so no font is disposed twice.
                If child.Font IsNot oldControl.Font AndAlso Not ownFonts.Contains(child.Font) Then
                    ownFonts.Add(child.Font)
                End If
            Next
            oldControl.Dispose()
            For Each ownFont In ownFonts
                ownFont.Dispose()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the list from CurrentMembers, then resizes the dialog; the scroll bar is shown only
    ''' when the rows are taller than the list's client area. Two rows need 228 pixels, which fits
    ''' exactly in a 402-high dialog without a banner, so the bar stays hidden.
    ''' </summary>
    Private Sub RenderMembers()
        DisplayedMemberCount = CurrentMembers.Length
        MemberList.SuspendLayout()
        ClearMemberListControls()
        ' Zero members switch to the placeholder, which also sets EmptyStateMode and the primary
        ' button's caption.
        If CurrentMembers.Length = 0 Then
            ShowEmptyState("目前沒有綁定的手機", "用手機掃描綁定碼即可加入。",
                           createBinding:=True)
        Else
            EmptyStateMode = False
            PrimaryButton.Text = "關閉"
            For Each member In CurrentMembers
                MemberList.Controls.Add(CreateMemberRow(member))
            Next
        End If
        MemberList.ResumeLayout(True)
        AdjustSizeToContent()
        MemberScrollBar.Visible =
            CalculateMemberListContentHeight(DisplayedMemberCount) > MemberList.ClientSize.Height
        ScrollLifecycle.RequestRefresh(Me)
    End Sub

    ''' <summary>
    ''' Builds one fixed-height row: up to three provider badges on the left, the name and time
    ''' labels, and a remove button anchored on the right whose Tag carries the member for the click
    ''' handler.
    ''' </summary>
    Private Function CreateMemberRow(member As FenvodexBindingMember) As Guna2Panel
        Dim rowMargin As New Padding(0, 0, 0, MemberRowSpacing)
        ' With the default layout the content column is 458 wide, so the row is 458 and the remove
        ' button starts at 458 minus 14 minus 86, which is 358.
        Dim rowWidth = CalculateMemberRowWidth(CalculateContentColumnWidth(), rowMargin)
        Dim removeButtonLeft = CalculateMemberRemoveButtonLeft(rowWidth)
        Dim row As New Guna2Panel() With {
            .Name = "MemberRow",
            .BorderColor = Color.FromArgb(225, 230, 239),
            .BorderRadius = MemberContentGap,
            .BorderThickness = 1,
            .FillColor = Color.White,
            .Margin = rowMargin,
            .Size = New Size(rowWidth, MemberRowHeight)
        }

        Dim providerBadgeLeft = MemberRemoveButtonRightInset
        Dim providerBadgeCount = 0
        For Each provider In If(member.Providers, Array.Empty(Of String)())
            ' At most three recognised badges are drawn; unrecognised providers are skipped by
            ' Continue For and do not count toward the three.
            If providerBadgeCount >= 3 Then
                Exit For
            End If
            Dim badgeText = String.Empty
            Dim badgeColor = Color.Transparent
            Dim badgeForeColor = Color.Transparent
            If Not TryGetProviderBadgeStyle(provider, badgeText, badgeColor, badgeForeColor) Then
                Continue For
            End If

            Dim providerBadge As New Guna2Button() With {
                .Name = "ProviderBadge",
                .BorderRadius = 9,
                .Enabled = False,
                .FillColor = badgeColor,
                .Font = New Font("Segoe UI",
                    If(badgeText = "LINE", 8.5F, 9.5F),
                    FontStyle.Bold),
                .ForeColor = badgeForeColor,
                .Location = New Point(providerBadgeLeft, 27),
                .Size = New Size(ProviderBadgeWidth, 42),
                .Text = badgeText,
                .TextAlign = HorizontalAlignment.Center
            }
            providerBadge.DisabledState.BorderColor = badgeColor
            providerBadge.DisabledState.FillColor = badgeColor
            providerBadge.DisabledState.ForeColor = badgeForeColor
            row.Controls.Add(providerBadge)
            providerBadgeCount += 1
            providerBadgeLeft += ProviderBadgeWidth + ProviderBadgeSpacing
        Next

        ' Text starts 4 pixels after the last badge; with one badge that is 14 plus 58 plus 4,
        ' which is 76, leaving 358 minus 12 minus 76, which is 270 pixels of text width.
        Dim contentLeft = If(providerBadgeCount = 0,
                             MemberRemoveButtonRightInset,
                             providerBadgeLeft + MemberScrollBarGap)
        Dim memberTextWidth = CalculateMemberTextWidth(contentLeft, removeButtonLeft)
        Dim label As New Label() With {
            .Name = "MemberNameLabel",
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 12.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(35, 48, 68),
            .Location = New Point(contentLeft, 9),
            .Size = New Size(memberTextWidth, 32),
            .Text = member.Label,
            .TextAlign = ContentAlignment.MiddleLeft
        }

        Dim meta As New Label() With {
            .Name = "MemberTimeLabel",
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 8.5F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(107, 116, 134),
            .Location = New Point(contentLeft, 43),
            .Size = New Size(memberTextWidth, 47),
            .Text = BuildTimeText(member),
            .TextAlign = ContentAlignment.TopLeft
        }
        ' May move the time label below the badges when its longest line is wider than the space
        ' beside them.
        LayoutMemberTimeLabel(meta, contentLeft, removeButtonLeft, row.ClientSize.Height)

        Dim remove As New Guna2Button() With {
            .Name = "MemberRemoveButton",
            .BorderColor = Color.FromArgb(227, 184, 178),
            .BorderRadius = 9,
            .BorderThickness = 1,
            .Enabled = CurrentCanRemove AndAlso String.IsNullOrWhiteSpace(RemovalBusyBindingId),
            .FillColor = Color.White,
            .Font = New Font("Microsoft JhengHei UI", 9.5F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(180, 71, 63),
            .Location = New Point(removeButtonLeft, 32),
            .Size = New Size(MemberRemoveButtonWidth, 38),
            .Tag = member,
            .Text = If(String.Equals(RemovalBusyBindingId, member.BindingId, StringComparison.Ordinal),
                       "移除中…", "移除")
        }
        AddHandler remove.Click, AddressOf RemoveMemberButton_Click

        row.Controls.Add(label)
        row.Controls.Add(meta)
        row.Controls.Add(remove)
        ' Rows other than the one being removed are disabled as a whole while a removal is
        ' pending; the busy row keeps its own enabled state.
        If Not String.IsNullOrWhiteSpace(RemovalBusyBindingId) AndAlso
           Not String.Equals(RemovalBusyBindingId, member.BindingId, StringComparison.Ordinal) Then
            row.Enabled = False
        End If
        Return row
    End Function

    ''' <summary>
    ''' The result is never below 1, so a very narrow row never gives a zero or negative label
    ''' width.
    ''' </summary>
    Private Shared Function CalculateMemberTextWidth(contentLeft As Integer, removeButtonLeft As Integer) As Integer
        Return Math.Max(1, removeButtonLeft - MemberContentGap - contentLeft)
    End Function

    ''' <summary>
    ''' Measures each line of the time text on one line without padding and keeps the widest. If
    ''' that fits beside the badges the label keeps its normal place; otherwise it moves to the
    ''' row's left inset at y 70, using the full width up to the remove button and the rest of the
    ''' row height, 34 pixels for a 104-pixel row.
    ''' </summary>
    Private Shared Sub LayoutMemberTimeLabel(timeLabel As Control, contentLeft As Integer,
                                             removeButtonLeft As Integer, memberRowHeight As Integer)
        Dim wideTextWidth = CalculateMemberTextWidth(contentLeft, removeButtonLeft)
        Dim measuredLineWidth = 1
        For Each line In timeLabel.Text.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
            measuredLineWidth = Math.Max(measuredLineWidth,
                TextRenderer.MeasureText(line, timeLabel.Font, New Size(Int32.MaxValue, Int32.MaxValue),
                                         TextFormatFlags.SingleLine Or TextFormatFlags.NoPadding).Width)
        Next

        If measuredLineWidth <= wideTextWidth Then
            timeLabel.Location = New Point(contentLeft, 43)
            timeLabel.Size = New Size(wideTextWidth, 47)
        Else
            Dim fullWidth = CalculateMemberTextWidth(MemberRemoveButtonRightInset, removeButtonLeft)
            timeLabel.Location = New Point(MemberRemoveButtonRightInset, 70)
            timeLabel.Size = New Size(fullWidth, Math.Max(1, memberRowHeight - 70))
        End If
    End Sub

    ''' <summary>
    ''' Anchors the remove button 14 pixels from the row's right edge; the result is never below 0.
    ''' </summary>
    Private Shared Function CalculateMemberRemoveButtonLeft(memberRowWidth As Integer) As Integer
        Return Math.Max(0, memberRowWidth - MemberRemoveButtonRightInset - MemberRemoveButtonWidth)
    End Function

    Private Shared Function CalculateMemberRowWidth(contentColumnWidth As Integer,
                                                    rowMargin As Padding) As Integer
        Return Math.Max(1, contentColumnWidth - rowMargin.Horizontal)
    End Function

    ''' <summary>
    ''' The content column runs from the left margin to the primary button's right edge, so it
    ''' follows the button's position set during layout.
    ''' </summary>
    Private Function CalculateContentColumnWidth() As Integer
        Return Math.Max(1, PrimaryButton.Right - ContentColumnLeft)
    End Function

    ''' <summary>
    ''' Zero or negative counts get the placeholder height; otherwise 114 pixels per row, so three
    ''' rows need 342.
    ''' </summary>
    Private Shared Function CalculateMemberListContentHeight(memberCount As Integer) As Integer
        Return If(memberCount <= 0, EmptyMemberListHeight, memberCount * (MemberRowHeight + MemberRowSpacing))
    End Function

    Private Shared Function CalculateMemberListTop(showStatus As Boolean) As Integer
        Return If(showStatus, MemberListTopWithStatus, MemberListTopWithoutStatus)
    End Function

    Friend Shared Function CalculateDialogClientSize(ownerSize As Size, memberCount As Integer) As Size
        Return CalculateDialogClientSize(ownerSize, memberCount, False, False)
    End Function

    ''' <summary>
    ''' Width is 520 unless the owner is narrow; height is the list top plus the content plus 82,
    ''' capped at 80 percent of the owner's height. For a 1000 by 700 owner and two members without
    ''' a banner: 92 plus 228 plus 82 is 402, giving 520 by 402; five members want 744 and are
    ''' capped at 560.
    ''' </summary>
    Friend Shared Function CalculateDialogClientSize(ownerSize As Size, memberCount As Integer,
                                                     showStatus As Boolean,
                                                     _showConfirmation As Boolean) As Size
        Dim maximumWidth = Math.Max(1, CInt(Math.Floor(ownerSize.Width * MaximumOwnerRatio)))
        Dim maximumHeight = Math.Max(1, CInt(Math.Floor(ownerSize.Height * MaximumOwnerRatio)))
        Dim preferredHeight = CalculateMemberListTop(showStatus) +
            CalculateMemberListContentHeight(memberCount) + DialogBottomControlsHeight
        Dim dialogHeight = Math.Min(preferredHeight, maximumHeight)
        Return New Size(Math.Min(BaseDialogWidth, maximumWidth), Math.Max(1, dialogHeight))
    End Function

    ''' <summary>
    ''' While confirming, the dialog is exactly the size of the card; otherwise the size follows the
    ''' displayed count and the banner state.
    ''' </summary>
    Private Function CalculateCurrentClientSize() As Size
        If ConfirmationCard.Visible Then
            Return ConfirmationCard.Size
        End If
        Return CalculateDialogClientSize(TradingOwner.Size, DisplayedMemberCount, StatusContentVisible, False)
    End Function

    ''' <summary>
    ''' Assigning ClientSize only when it differs avoids a redundant resize, but layout and centring
    ''' always run because the owner or the content may have moved.
    ''' </summary>
    Private Sub AdjustSizeToContent()
        Dim targetSize = CalculateCurrentClientSize()
        If ClientSize <> targetSize Then
            ClientSize = targetSize
        End If
        LayoutControlsForCurrentSize()
        CenterOverOwner()
    End Sub

    ''' <summary>
    ''' Returns early during construction, before the child controls exist. In confirmation mode it
    ''' only hides the management content and pins the card to the origin.
    ''' </summary>
    Private Sub LayoutControlsForCurrentSize()
        If MemberList Is Nothing OrElse HeaderPanel Is Nothing OrElse ConfirmationCard Is Nothing Then
            Return
        End If

        If ConfirmationCard.Visible Then
            SetManagementContentVisible(False)
            ConfirmationCard.Location = Point.Empty
            Return
        End If

        SetManagementContentVisible(True)
        HeaderPanel.Width = ClientSize.Width
        ' Keeps the close button 56 pixels from the right edge; at 520 wide it sits at 464,
        ' matching its starting position.
        CloseWindowButton.Left = Math.Max(0, ClientSize.Width - 56)
        HeaderTitle.Width = Math.Max(1, CloseWindowButton.Left - HeaderTitle.Left - 8)
        SubtitleLabel.Width = Math.Max(1, ClientSize.Width - SubtitleLabel.Left - 42)

        Dim listTop = CalculateMemberListTop(StatusContentVisible)
        MemberList.Location = New Point(ContentColumnLeft, listTop)
        ' The list takes whatever height is left between its top and the bottom button area; with
        ' 402 and no banner that is 228, and the buttons go at 92 plus 228 plus 22, which is 342.
        Dim listHeight = Math.Max(1, ClientSize.Height - listTop - DialogBottomControlsHeight)
        Dim bottomTop = listTop + listHeight + 22
        RefreshButton.Location = New Point(ContentColumnLeft, bottomTop)
        ' At 520 wide the primary button's left is 352, so its right edge is 482 and the content
        ' column is 482 minus 24, which is 458.
        PrimaryButton.Location = New Point(Math.Max(ContentColumnLeft, ClientSize.Width - 168), bottomTop)
        Dim contentColumnWidth = CalculateContentColumnWidth()

        StatusPanel.Width = contentColumnWidth
        StatusLabel.Width = Math.Max(1, StatusPanel.ClientSize.Width - 28)
        ' The list is wider than the content column by the gap and the system scroll-bar width, so
        ' the custom bar overlays that strip without covering any row.
        MemberList.Size = New Size(contentColumnWidth + MemberScrollBarGap +
            SystemInformation.VerticalScrollBarWidth, listHeight)
        MemberScrollBar.Location = New Point(MemberList.Right - SystemInformation.VerticalScrollBarWidth,
                                             MemberList.Top)
        MemberScrollBar.Size = New Size(SystemInformation.VerticalScrollBarWidth, MemberList.Height)
        ConfirmationCard.Location = New Point(
            Math.Max(0, ClientSize.Width - ConfirmationCard.Width) \ 2,
            Math.Max(0, ClientSize.Height - ConfirmationCard.Height) \ 2)

        ' Looks up the placeholder by its control name and widens it and its labels to the new
        ' column width, keeping an 18-pixel inset on both sides.
        Dim emptyState = MemberList.Controls("EmptyStatePanel")
        If emptyState IsNot Nothing Then
            emptyState.Width = CalculateContentColumnWidth()
            Dim title = emptyState.Controls("EmptyStateTitle")
            Dim description = emptyState.Controls("EmptyStateDescription")
            If title IsNot Nothing Then
                title.Width = Math.Max(1, emptyState.ClientSize.Width - 36)
            End If
            If description IsNot Nothing Then
                description.Width = Math.Max(1, emptyState.ClientSize.Width - 36)
            End If
        End If
        ResizeMemberRowsToVisibleWidth()
    End Sub

    ''' <summary>
    ''' Only controls named MemberRow are resized, which skips the placeholder; each row's inner
    ''' layout is redone because the remove button is anchored from the right.
    ''' </summary>
    Private Sub ResizeMemberRowsToVisibleWidth()
        For Each control As Control In MemberList.Controls
            If Not String.Equals(control.Name, "MemberRow", StringComparison.Ordinal) Then
                Continue For
            End If
            control.Width = CalculateMemberRowWidth(CalculateContentColumnWidth(), control.Margin)
            LayoutMemberRowContent(control)
        Next
        MemberList.PerformLayout()
    End Sub

    ''' <summary>
    ''' Recomputes the remove button from the row's current width and fits the labels to it. The
    ''' name label's existing Left already holds the badge offset, so the badges never need
    ''' repositioning.
    ''' </summary>
    Private Shared Sub LayoutMemberRowContent(row As Control)
        Dim removeButton = row.Controls("MemberRemoveButton")
        If removeButton Is Nothing Then
            Return
        End If

        removeButton.Left = CalculateMemberRemoveButtonLeft(row.ClientSize.Width)
        Dim nameLabel = row.Controls("MemberNameLabel")
        If nameLabel IsNot Nothing Then
            nameLabel.Width = CalculateMemberTextWidth(nameLabel.Left, removeButton.Left)
        End If
        Dim timeLabel = row.Controls("MemberTimeLabel")
        If timeLabel IsNot Nothing AndAlso nameLabel IsNot Nothing Then
            LayoutMemberTimeLabel(timeLabel, nameLabel.Left, removeButton.Left, row.ClientSize.Height)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the list with one dashed placeholder panel. createBinding decides whether the
    ''' primary button offers to create a binding code or just closes, and the scroll bar is hidden
    ''' because the placeholder always fits.
    ''' </summary>
    Private Sub ShowEmptyState(title As String, description As String, createBinding As Boolean)
        DisplayedMemberCount = 0
        MemberList.SuspendLayout()
        ClearMemberListControls()
        Dim emptyState As New Guna2Panel() With {
            .Name = "EmptyStatePanel",
            .BorderColor = Color.FromArgb(205, 211, 222),
            .BorderRadius = MemberContentGap,
            .BorderStyle = Drawing2D.DashStyle.Dash,
            .BorderThickness = 1,
            .FillColor = Color.White,
            .Margin = New Padding(0),
            .Size = New Size(CalculateContentColumnWidth(), EmptyMemberListHeight)
        }
        Dim emptyTitle As New Label() With {
            .Name = "EmptyStateTitle",
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 11.0F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(35, 48, 68),
            .Location = New Point(18, 70),
            .Size = New Size(Math.Max(1, emptyState.ClientSize.Width - 36), 34),
            .Text = title,
            .TextAlign = ContentAlignment.MiddleCenter
        }
        Dim emptyDescription As New Label() With {
            .Name = "EmptyStateDescription",
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Microsoft JhengHei UI", 9.0F, FontStyle.Regular),
            .ForeColor = Color.FromArgb(107, 116, 134),
            .Location = New Point(18, 108),
            .Size = New Size(Math.Max(1, emptyState.ClientSize.Width - 36), 50),
            .Text = description,
            .TextAlign = ContentAlignment.TopCenter
        }
        emptyState.Controls.Add(emptyTitle)
        emptyState.Controls.Add(emptyDescription)
        MemberList.Controls.Add(emptyState)
        MemberList.ResumeLayout(True)
        EmptyStateMode = createBinding
        PrimaryButton.Text = If(createBinding, "產生綁定碼", "關閉")
        MemberScrollBar.Visible = False
        AdjustSizeToContent()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub

    ''' <summary>
    ''' Sets the colours for success or error and marks the banner active, but leaves the panel
    ''' hidden while the confirmation card is open; callers re-render afterwards so the list moves
    ''' down and the dialog grows.
    ''' </summary>
    Private Sub ShowStatus(message As String, isError As Boolean)
        StatusLabel.Text = message
        StatusLabel.ForeColor = If(isError, Color.FromArgb(180, 71, 63), Color.FromArgb(45, 125, 90))
        StatusPanel.FillColor = If(isError, Color.FromArgb(251, 239, 237), Color.FromArgb(221, 243, 230))
        StatusContentVisible = True
        StatusPanel.Visible = Not ConfirmationCard.Visible
    End Sub

    Private Sub HideStatus()
        StatusContentVisible = False
        StatusPanel.Visible = False
        StatusLabel.Text = String.Empty
    End Sub

    ''' <summary>
    ''' A Nothing count omits the count suffix, as in the loading and disconnected states; the count
    ''' is formatted with the invariant culture.
    ''' </summary>
    Private Sub UpdateSubtitle(deviceName As String, memberCount As Integer?)
        ' A blank device name shows as FenvoDex, and other names are trimmed.
        Dim name = If(String.IsNullOrWhiteSpace(deviceName), "FenvoDex", deviceName.Trim())
        SubtitleLabel.Text = "下單機：" & name &
            If(memberCount.HasValue, "・" & memberCount.Value.ToString(CultureInfo.InvariantCulture) & " 支手機", String.Empty)
    End Sub

    ''' <summary>
    ''' Reverses the format UpdateSubtitle writes: removes the fixed prefix, cuts at the first
    ''' separator before the count and trims; a subtitle without either part is returned trimmed as
    ''' it is.
    ''' </summary>
    Private Function ExtractDeviceName() As String
        Dim value = If(SubtitleLabel.Text, String.Empty)
        Const prefix = "下單機："
        If value.StartsWith(prefix, StringComparison.Ordinal) Then
            value = value.Substring(prefix.Length)
        End If
        Dim memberCountSeparator = value.IndexOf("・", StringComparison.Ordinal)
        If memberCountSeparator >= 0 Then
            value = value.Substring(0, memberCountSeparator)
        End If
        Return value.Trim()
    End Function

    ''' <summary>
    ''' Builds up to two lines, bound date and last use; a timestamp that is blank or does not parse
    ''' leaves its line out, so the result can be empty.
    ''' </summary>
    Private Shared Function BuildTimeText(member As FenvodexBindingMember) As String
        Dim lines As New List(Of String)()
        Dim linkedAt = FormatTaipeiTime(member.LinkedAt)
        Dim lastActiveAt = FormatTaipeiTime(member.LastActiveAt)
        If Not String.IsNullOrWhiteSpace(linkedAt) Then
            lines.Add("綁定日期 " & linkedAt)
        End If
        If Not String.IsNullOrWhiteSpace(lastActiveAt) Then
            lines.Add("最後使用 " & lastActiveAt)
        End If
        Return String.Join(Environment.NewLine, lines)
    End Function

    ''' <summary>
    ''' Parses with the invariant culture and shows the time in Taipei as year/month/day and 24-hour
    ''' time. The Windows zone ID is tried first, then the IANA ID, and if neither resolves the
    ''' machine's local time is used.
    ''' </summary>
    Private Shared Function FormatTaipeiTime(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Return String.Empty
        End If

        Dim parsed As DateTimeOffset
        If Not DateTimeOffset.TryParse(value, CultureInfo.InvariantCulture,
                                       DateTimeStyles.RoundtripKind, parsed) Then
            Return String.Empty
        End If

        Try
            Dim taipeiZone = TimeZoneInfo.FindSystemTimeZoneById("Taipei Standard Time")
            Return TimeZoneInfo.ConvertTime(parsed, taipeiZone).ToString("yyyy/MM/dd HH:mm",
                                                                         CultureInfo.InvariantCulture)
        Catch ex As TimeZoneNotFoundException
            Try
                Dim taipeiZone = TimeZoneInfo.FindSystemTimeZoneById("Asia/Taipei")
                Return TimeZoneInfo.ConvertTime(parsed, taipeiZone).ToString("yyyy/MM/dd HH:mm",
                                                                             CultureInfo.InvariantCulture)
            Catch
                ' Fall back to local time if no Taipei zone can be resolved.
                Return parsed.ToLocalTime().ToString("yyyy/MM/dd HH:mm", CultureInfo.InvariantCulture)
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Matches the provider after trimming and lowercasing, so surrounding spaces and case do not
    ''' matter. Unknown or Nothing providers return False with the outputs reset to empty text and
    ''' transparent colours.
    ''' </summary>
    Private Shared Function TryGetProviderBadgeStyle(provider As String,
                                                     ByRef badgeText As String,
                                                     ByRef badgeColor As Color,
                                                     ByRef badgeForeColor As Color) As Boolean
        badgeText = String.Empty
        badgeColor = Color.Transparent
        badgeForeColor = Color.Transparent
        Select Case If(provider, String.Empty).Trim().ToLowerInvariant()
            Case "line"
                badgeText = "LINE"
                badgeColor = Color.FromArgb(6, 199, 85)
                badgeForeColor = Color.White
                Return True
            Case "google"
                badgeText = "G"
                badgeColor = Color.FromArgb(242, 238, 230)
                badgeForeColor = Color.FromArgb(35, 48, 68)
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Runs each time the form is shown, but the scroll helper and its registration are only
    ''' created once. The lambda passed with the refresh method disposes that helper, and the scroll
    ''' lifecycle is disposed on close.
    ''' </summary>
    Private Sub BindingManager_Shown(sender As Object, e As EventArgs)
        SyncOverlayBoundsToOwner()
        AdjustSizeToContent()
        WindowShadow.SetShadowForm(Me)
        If MemberScrollHelper Is Nothing Then
            MemberScrollHelper = New PanelScrollHelper(MemberList, MemberScrollBar, True)
            ScrollLifecycle.Register(AddressOf RefreshMemberScrollBar,
                Sub()
                    MemberScrollHelper.Dispose()
                End Sub)
            ScrollLifecycle.RefreshNow()
        End If
    End Sub

    ''' <summary>
    ''' Skipped until the helper exists; during confirmation it only keeps the bar hidden. Rows are
    ''' resized before the helper recalculates so its range reflects the final layout.
    ''' </summary>
    Private Sub RefreshMemberScrollBar()
        If MemberScrollHelper Is Nothing Then
            Return
        End If
        If ConfirmationCard.Visible Then
            MemberScrollBar.Visible = False
            Return
        End If
        ResizeMemberRowsToVisibleWidth()
        MemberScrollHelper.UpdateScrollBar()
        MemberScrollBar.Location = New Point(MemberList.Right - SystemInformation.VerticalScrollBarWidth,
                                             MemberList.Top)
        MemberScrollBar.Size = New Size(SystemInformation.VerticalScrollBarWidth, MemberList.Height)
        ' Brought to the front so the bar draws over the list it overlaps.
        MemberScrollBar.BringToFront()
    End Sub

    ''' <summary>
    ''' Detaches from the owner's events, hides the first visible overlay form if there is one, and
    ''' gives focus back to the owner when it is still alive.
    ''' </summary>
    Private Sub BindingManager_FormClosed(sender As Object, e As FormClosedEventArgs)
        RemoveHandler TradingOwner.LocationChanged, AddressOf OwnerBoundsChanged
        RemoveHandler TradingOwner.SizeChanged, AddressOf OwnerBoundsChanged
        ScrollLifecycle.Dispose()
        Dim overlay = Application.OpenForms.OfType(Of CTOpacityScreen)().FirstOrDefault(
            Function(candidate) candidate.Visible)
        If overlay IsNot Nothing AndAlso Not overlay.IsDisposed Then
            overlay.Hide()
        End If
        If Not TradingOwner.IsDisposed Then
            TradingOwner.BringToFront()
            TradingOwner.Activate()
        End If
    End Sub

    Private Sub OwnerBoundsChanged(sender As Object, e As EventArgs)
        SyncOverlayBoundsToOwner()
        AdjustSizeToContent()
    End Sub

    ''' <summary>
    ''' Matches the first visible overlay to the owner's bounds, and assigns only when they differ
    ''' so no needless bounds change is raised.
    ''' </summary>
    Private Sub SyncOverlayBoundsToOwner()
        Dim overlay = Application.OpenForms.OfType(Of CTOpacityScreen)().FirstOrDefault(
            Function(candidate) candidate.Visible)
        If overlay Is Nothing OrElse overlay.IsDisposed OrElse overlay.Bounds = TradingOwner.Bounds Then
            Return
        End If

        overlay.Bounds = TradingOwner.Bounds
    End Sub

    ''' <summary>
    ''' Offsets are never negative, so a dialog larger than the owner is pinned to the owner's
    ''' top-left. An owner at 100, 50 of 1000 by 700 with a 520 by 402 dialog gives 340, 199.
    ''' </summary>
    Friend Sub CenterOverOwner()
        Location = New Point(
            TradingOwner.Left + Math.Max(0, (TradingOwner.Width - Width) \ 2),
            TradingOwner.Top + Math.Max(0, (TradingOwner.Height - Height) \ 2))
    End Sub

    ''' <summary>
    ''' While the card is open the close button acts as a cancel with its own choice value instead
    ''' of closing the window.
    ''' </summary>
    Private Sub CloseButton_Click(sender As Object, e As EventArgs)
        If ConfirmationCard.Visible Then
            CancelConfirmation(FenvodexBindingConfirmationChoice.Close)
        Else
            Close()
        End If
    End Sub

    Private Sub RefreshButton_Click(sender As Object, e As EventArgs)
        If ConfirmationCard.Visible Then
            Return
        End If
        ' Checked again here because a click can still arrive while a removal is pending.
        If RefreshButton.Enabled AndAlso String.IsNullOrWhiteSpace(RemovalBusyBindingId) Then
            RaiseEvent RefreshRequested(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' In the create-binding empty state the event is raised before the dialog closes; in every
    ''' other state the button only closes.
    ''' </summary>
    Private Sub PrimaryButton_Click(sender As Object, e As EventArgs)
        If ConfirmationCard.Visible Then
            Return
        End If
        If EmptyStateMode Then
            RaiseEvent CreateBindingCodeRequested(Me, EventArgs.Empty)
        End If
        Close()
    End Sub

    Private Sub RemoveMemberButton_Click(sender As Object, e As EventArgs)
        Dim button = TryCast(sender, Guna2Button)
        Dim member = If(button Is Nothing, Nothing, TryCast(button.Tag, FenvodexBindingMember))
        If member IsNot Nothing Then
            ShowRemovalConfirmation(member)
        End If
    End Sub

    Private Sub CancelConfirmation_Click(sender As Object, e As EventArgs)
        CancelConfirmation(FenvodexBindingConfirmationChoice.Cancel)
    End Sub

    ''' <summary>
    ''' The member is read before HideConfirmation clears the field. The event is raised only if the
    ''' removal tracker's ShouldSend accepts the Remove choice.
    ''' </summary>
    Private Sub RemoveConfirmation_Click(sender As Object, e As EventArgs)
        Dim member = ConfirmationMember
        HideConfirmation()
        If member IsNot Nothing AndAlso
           FenvodexBindingRemovalTracker.ShouldSend(FenvodexBindingConfirmationChoice.Remove) Then
            RaiseEvent RemoveRequested(Me, New FenvodexBindingMemberEventArgs(member))
        End If
    End Sub

    ''' <summary>
    ''' The card is hidden only when the tracker's ShouldSend returns False for the given choice;
    ''' when it returns True the confirmation stays open.
    ''' </summary>
    Private Sub CancelConfirmation(choice As FenvodexBindingConfirmationChoice)
        If FenvodexBindingRemovalTracker.ShouldSend(choice) Then
            Return
        End If

        HideConfirmation()
    End Sub

    ''' <summary>
    ''' Clears the Enter and Escape bindings set while confirming, so in the list view Escape is
    ''' handled only by ProcessCmdKey.
    ''' </summary>
    Private Sub HideConfirmation()
        ConfirmationMember = Nothing
        ExitConfirmationMode()
        AcceptButton = Nothing
        CancelButton = Nothing
    End Sub

    ''' <summary>
    ''' Escape cancels the confirmation when the card is open and closes the dialog otherwise;
    ''' returning True stops the key from reaching any control.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = Keys.Escape Then
            If ConfirmationCard.Visible Then
                CancelConfirmation(FenvodexBindingConfirmationChoice.Escape)
            Else
                Close()
            End If
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Every size change lays out the controls again, rebuilds the rounded clip and asks for a
    ''' scroll-bar refresh.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        LayoutControlsForCurrentSize()
        ApplyRoundedWindowRegion()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub

    ''' <summary>
    ''' Clips the window to a rounded rectangle built from four 90-degree arcs. Corners use a
    ''' 36-pixel diameter, or twice the card's 16-pixel radius in confirmation mode. Nothing is done
    ''' while the client area is empty.
    ''' </summary>
    Private Sub ApplyRoundedWindowRegion()
        If ClientSize.Width <= 0 OrElse ClientSize.Height <= 0 Then
            Return
        End If

        Dim bounds As New Rectangle(0, 0, ClientSize.Width, ClientSize.Height)
        Dim diameter = If(ConfirmationCard IsNot Nothing AndAlso ConfirmationCard.Visible,
            Math.Max(1, ConfirmationCard.BorderRadius * 2), 36)
        Using roundedPath As New Drawing2D.GraphicsPath()
            roundedPath.AddArc(bounds.Left, bounds.Top, diameter, diameter, 180, 90)
            roundedPath.AddArc(bounds.Right - diameter, bounds.Top, diameter, diameter, 270, 90)
            roundedPath.AddArc(bounds.Right - diameter, bounds.Bottom - diameter, diameter, diameter, 0, 90)
            roundedPath.AddArc(bounds.Left, bounds.Bottom - diameter, diameter, diameter, 90, 90)
            roundedPath.CloseFigure()
            Dim roundedRegion As New Region(roundedPath)
            ' The new region is assigned before the old one is disposed, so the form never refers
            ' to a disposed region.
            Dim previousRegion = RoundedWindowRegion
            RoundedWindowRegion = roundedRegion
            Region = roundedRegion
            If previousRegion IsNot Nothing Then
                previousRegion.Dispose()
            End If
        End Using
    End Sub

End Class

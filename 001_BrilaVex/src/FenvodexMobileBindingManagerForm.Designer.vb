Imports Guna.UI2.WinForms

Partial Class FenvodexMobileBindingManagerForm
    Inherits Form

    Private ReadOnly HeaderPanel As Guna2Panel
    Private ReadOnly HeaderTitle As Label
    Private ReadOnly SubtitleLabel As Label
    Private ReadOnly CloseWindowButton As Guna2Button
    Private ReadOnly StatusPanel As Guna2Panel
    Private ReadOnly StatusLabel As Label
    Private ReadOnly MemberList As FlowLayoutPanel
    Private ReadOnly MemberScrollBar As Guna2VScrollBar
    Private ReadOnly RefreshButton As Guna2Button
    Private ReadOnly PrimaryButton As Guna2Button
    Private ConfirmationCard As Guna2Panel
    Private ConfirmationProviderBadge As Guna2Button
    Private ConfirmationMemberLabel As Label
    Private CancelConfirmationButton As Guna2Button
    Private RemoveConfirmationButton As Guna2Button
    Private ReadOnly WindowShadow As Guna2ShadowForm
    Private ReadOnly WindowDrag As Guna2DragControl

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            ScrollLifecycle.Dispose()
            If RoundedWindowRegion IsNot Nothing Then
                Region = Nothing
                RoundedWindowRegion.Dispose()
                RoundedWindowRegion = Nothing
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class

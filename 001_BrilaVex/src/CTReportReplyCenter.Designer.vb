Imports Guna.UI2.WinForms

Partial Class CTReportReplyCenter
    Inherits System.Windows.Forms.Form

    Private ReadOnly RoundCorners As Guna2Elipse
    Private ReadOnly WindowShadow As Guna2ShadowForm
    Private ReadOnly WindowDrag As Guna2DragControl
    Private ReadOnly HeaderTitleLabel As Label
    Private ReadOnly CaseCodeLabel As Label
    Private ReadOnly StatusChip As Guna2Button
    Private ReadOnly UpdatedAtLabel As Label
    Private ReadOnly OriginalTextBox As Guna2TextBox
    Private ReadOnly ReplyTextBox As Guna2TextBox
    Private ReadOnly ReadStateButton As Guna2Button

End Class

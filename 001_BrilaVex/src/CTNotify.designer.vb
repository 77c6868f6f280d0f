Imports Guna.UI2.WinForms
Imports Guna.UI2.WinForms.Helpers

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CTNotify
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Timer_CT_TG As System.Windows.Forms.Timer
    Friend WithEvents Btn_OnlineTeach As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_BackPage As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Timer_LINE As System.Windows.Forms.Timer
    Friend WithEvents Timer_TG As System.Windows.Forms.Timer
    Friend WithEvents BgWork_CT_TGNotify As System.ComponentModel.BackgroundWorker
    Friend WithEvents BgWork_CT_LineNotify As System.ComponentModel.BackgroundWorker
    Friend WithEvents BgWork_TGNotify As System.ComponentModel.BackgroundWorker
    Friend WithEvents BgWork_LineNotify As System.ComponentModel.BackgroundWorker
    Friend WithEvents Guna2HtmlLabel30 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Guna2VScrollBar_Notify As Guna.UI2.WinForms.Guna2VScrollBar
    Friend WithEvents Guna2HtmlLabel2 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents ImgBtn_Add As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Guna2Panel2 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2Panel1 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_Close As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents FlowLayoutPanel_Notify As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents Guna2Panel14 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2HtmlLabel66 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_GetLineToken As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Guna2Panel3 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2HtmlLabel1 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_UseStrategy As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Timer_NotifyCount As System.Windows.Forms.Timer
    Friend WithEvents Guna2DragControl1 As Guna.UI2.WinForms.Guna2DragControl
    Friend WithEvents Timer_CheckQty As System.Windows.Forms.Timer
    Friend WithEvents Btn_GmailTeach As Guna.UI2.WinForms.Guna2Button

    Private ScrollBarsInitialized As Boolean
    Private vScrollHelper_Notify As Guna.UI2.WinForms.Helpers.PanelScrollHelper
    Dim dt_Msg, dt_List, dt_Notify, dt_CheckQty As DataTable
    Dim SendObject As String
    Const MAX_BATCH As Integer = 50
    Const SEND_DELAY_MS As Integer = 2000
End Class

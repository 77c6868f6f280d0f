' Holds the designer-generated field declarations of the CTActionCenter form: WithEvents
' references to its Guna panels, buttons, labels, a QR-code tab page and a timer, plus form-level
' tables, a row, a counter and a point that the class's methods share.
Imports BrilaVex.CTP_Taskbar
Imports BrilaVex.FormFileRW
Imports BrilaVex.GlobalClass
Imports BrilaVex.SD_File
Imports BrilaVex.WebFunc
Imports HZH_Controls.Controls
Imports Newtonsoft.Json
Imports QRCoder
Imports System.Linq.Expressions
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CTActionCenter
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these controls are declared WithEvents, event handlers can bind to them through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents Guna2CirclePictureBox3 As Guna.UI2.WinForms.Guna2CirclePictureBox
    Friend WithEvents btnLiveChatId As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents 手機QRcode As TabPage
    Friend WithEvents Panel_QRcode As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents BtnCountdown As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Guna2HtmlLabel2 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents lblCode As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_QRcode_Exit As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_QRcode_OK As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Guna2HtmlLabel3 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel4 As Guna.UI2.WinForms.Guna2HtmlLabel
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can update controls
    ''' directly.
    ''' </summary>
    Friend WithEvents Timer_QRcode As System.Windows.Forms.Timer
    Friend WithEvents Guna2Panel10 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2Button1 As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Guna2HtmlLabel5 As Guna.UI2.WinForms.Guna2HtmlLabel

    ''' <summary>
    ''' These tables and the row are Nothing until assigned; secondsLeft starts at 0 and mPoint at
    ''' (0, 0).
    ''' </summary>
    Dim dt_GroupSignal As DataTable
    Dim dt_GroupStrategy As DataTable
    Dim dt_Module As DataTable
    Dim DR_table As DataRow
    Dim secondsLeft As Integer
    Dim mPoint As Point
End Class

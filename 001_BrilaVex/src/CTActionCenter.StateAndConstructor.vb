' Declares the form's per-instance state, builds its designer controls in the constructor, and
' releases the designer component container when the form is disposed.
Imports System.Drawing.Imaging
Imports System.Net.Http
Imports System.Net.Mail
Imports System.Runtime.InteropServices.ComTypes
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports BrilaVex.CTEnum
Imports BrilaVex.CTLiveTrade
Imports BrilaVex.CTSignalTrading
Imports Guna.UI2.WinForms
Imports Newtonsoft.Json
Imports QRCoder
Imports Telegram


Partial Public Class CTActionCenter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every flag and text field starts as False or an empty string, so each new form instance
    ''' begins with no pending state.
    ''' </summary>
    Dim ActionGo As Boolean = False
    Dim UploadStatus As Boolean = False
    Dim LogMsg As String = ""
    Dim LogGroup As String = ""
    Dim SelectModule As String = ""
    ''' <summary>
    ''' qrFrame and picQR are created once for each form instance, when the form is constructed.
    ''' </summary>
    Dim qrFrame As New QRFrame
    Dim picQR As New PictureBox
    Dim SubSignalName As String = ""
    Dim SubSignalSymbName As String = ""
    Dim isDialogOpen As Boolean = False
    Dim MoveStatus As Boolean = False

    ''' <summary>
    ''' InitializeComponent creates the designer's controls, so it must run before any of them is
    ''' used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base Form cleanup still runs if disposing the components
        ' throws.
        Try
            ' When disposing is False, managed components are left untouched; the Nothing check
            ' covers a form whose component container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class

' Holds per-instance state flags and two shared colors for a trading form, along with its
' construction and disposal: the constructor builds the designer controls, and Dispose releases
' the designer's component container before the base form cleans up.
Imports System
Imports System.Diagnostics
Imports WebSocket4Net

Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Security.Cryptography
Imports Guna.UI2.WinForms
Imports System.Drawing
Imports System.Timers
Imports System.Management
Imports System.Runtime.InteropServices.ComTypes
Imports Newtonsoft.Json.Linq
Imports HZH_Controls.Controls
Imports System.Threading.Timer

Partial Public Class CTTradingModule2
    Inherits System.Windows.Forms.Form

    Private ReadOnly ScrollLifecycle As New Guna2ScrollLifecycle()

    Private isFormShown As Boolean = False

    Private ActionGo As Boolean = True

    Private previousSelectedSymb As String = "" ' 新增一個變數來存儲之前選擇的 symb

    Private SelectCount As Short = 0


    ''' <summary>
    ''' Declared without a type, so the field is an Object holding a boxed Integer zero.
    ''' </summary>
    Private earlyDayINI = 0

    Private isDialogOpen As Boolean = False

    Private MoveStatus As Boolean = False

    Private Shared ReadOnly EarlyDaysWarningColor As Color = Color.FromArgb(220, 68, 68)
    Private Shared ReadOnly EarlyDaysNormalColor As Color = Color.FromArgb(64, 64, 64)

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on an explicit Dispose, not from the finalizer
            ' path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, the base cleanup still runs if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

' Adds a shared helper that reads the pointer from GetNamedString as a managed string, and an
' Activated handler that keeps a visible CTOpacityScreen on top once ShownStatus is set.
Imports System.Management
Imports Guna.UI2.WinForms
Imports HZH_Controls
Imports HZH_Controls.Controls
Imports LiveCharts
Imports LiveCharts.Wpf
Imports MaterialSkin
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports SuperSocket.ClientEngine
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports WebSocket4Net
Imports System.Threading
Imports System.Security.Permissions
Imports System.Data.SqlTypes
Imports Org.BouncyCastle.Utilities.Encoders
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    Public Shared Function GV_GetNamedString(ByVal sStringVarName As String,
                    ByVal sErrorCode As String) As String

        Dim lpStrStr As IntPtr
        lpStrStr = GetNamedString(sStringVarName, sErrorCode)

        ' The pointer is read as a null-terminated ANSI string, and a zero pointer yields Nothing.
        Return Marshal.PtrToStringAnsi(lpStrStr)

    End Function
    Private Sub CTTrading_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Activations before ShownStatus becomes True are ignored.
        If ShownStatus = False Then
            Return
        End If

        If CTOpacityScreen.Visible Then
            ' Bringing the overlay to the front on each activation keeps it above the form's other
            ' controls in z-order.
            CTOpacityScreen.BringToFront()
        End If
    End Sub

End Class

' Opens the download page by shell execution through a caller-supplied start function, and reports
' the outcome as a result value instead of throwing.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Diagnostics

''' <summary>
'''   Opens the FenvoDex download page through the shell's default handler.
''' </summary>
Friend NotInheritable Class UpdateWebsiteLauncher
    Private Sub New()
    End Sub

    Friend Shared Function TryOpen(
            downloadWebsite As String,
            startProcess As Func(Of ProcessStartInfo, Process)) As UpdateWebsiteLaunchResult
        ' The argument checks throw inside the Try, so a blank address or a missing function
        ' returns Failed like any launch error. Success is reported once startProcess returns
        ' without throwing.
        Try
            If String.IsNullOrWhiteSpace(downloadWebsite) Then
                Throw New ArgumentException("FenvoDex 下載頁不可為空白。", NameOf(downloadWebsite))
            End If
            If startProcess Is Nothing Then
                Throw New ArgumentNullException(NameOf(startProcess))
            End If

            Dim startedProcess As Process = startProcess(New ProcessStartInfo() With {
                .FileName = downloadWebsite,
                .UseShellExecute = True
            })
            Return UpdateWebsiteLaunchResult.Success()
        Catch ex As Exception
            Return UpdateWebsiteLaunchResult.Failed(ex)
        End Try
    End Function
End Class

Option Strict On
Option Explicit On
Option Infer Off

Friend NotInheritable Class UpdateParentProcessGuard
    ''' <summary>
    ''' The private constructor keeps this class from being instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' True while the process that started the updater is still alive. A process with the same
    ''' ID that started after the updater is not the original parent. An ID of zero or less
    ''' (compatibility mode) never counts as running.
    ''' </summary>
    Friend Shared Function IsOriginalParentStillRunning(parentProcessId As Integer) As Boolean
        If parentProcessId <= 0 Then Return False
        Try
            Using parent As Process = Process.GetProcessById(parentProcessId), current As Process = Process.GetCurrentProcess()
                If parent.HasExited Then Return False
                Return parent.StartTime <= current.StartTime
            End Using
        Catch ex As ArgumentException
            ' 父程序已結束。
            Return False
        Catch ex As InvalidOperationException
            Return False
        Catch ex As ComponentModel.Win32Exception
            ' 讀不到啟動時間（其他使用者的程序），不是原本的 FenvoDex。
            Return False
        End Try
    End Function

End Class

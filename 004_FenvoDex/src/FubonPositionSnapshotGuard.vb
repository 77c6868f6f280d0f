' Holds off applying a position snapshot while activity is recent. MarkActivity records the latest
' activity time from the injected millisecond clock. CanApplySnapshot allows a snapshot only if
' activity ended at least 3000 ms before its query began, and GetRetryDelayMilliseconds suggests
' how long to wait.
Imports System.Math

Public NotInheritable Class FubonPositionSnapshotGuard
    Public Const QuietMilliseconds As Long = 3000

    Private ReadOnly clock As Func(Of Long)
    Private ReadOnly syncRoot As New Object()
    Private hasActivity As Boolean
    Private lastActivityMilliseconds As Long

    Public Sub New(clock As Func(Of Long))
        If clock Is Nothing Then Throw New ArgumentNullException(NameOf(clock))
        Me.clock = clock
    End Sub

    Public ReadOnly Property NowMilliseconds As Long
        Get
            Return clock()
        End Get
    End Property

    Public Sub MarkActivity()
        Dim now As Long = clock()
        SyncLock syncRoot
            hasActivity = True
            ' Keeps only the latest time, so an earlier reading never moves it back.
            If now > lastActivityMilliseconds Then lastActivityMilliseconds = now
        End SyncLock
    End Sub

    Public Function CanApplySnapshot(queryStartedMilliseconds As Long) As Boolean
        SyncLock syncRoot
            ' For example, a query started at 10000 with activity at 7000 passes, while activity
            ' at 7001 does not.
            Return Not hasActivity _
                OrElse lastActivityMilliseconds <= queryStartedMilliseconds - QuietMilliseconds
        End SyncLock
    End Function

    Public Function GetRetryDelayMilliseconds() As Integer
        Dim now As Long = clock()
        SyncLock syncRoot
            If Not hasActivity Then Return 100
            Dim remaining As Long = lastActivityMilliseconds + QuietMilliseconds - now
            ' The delay is clamped to 100..3000 ms; last activity at 10000 and now at 11500 give
            ' 1500.
            Return CInt(Max(100L, Min(QuietMilliseconds, remaining)))
        End SyncLock
    End Function
End Class

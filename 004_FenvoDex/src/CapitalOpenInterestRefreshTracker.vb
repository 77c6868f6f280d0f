''' <summary>
''' Open-interest queries run one at a time here. Begin creates a snapshot only when none is active
''' and no domestic tail wait is pending. AcceptDomestic and AcceptOverseas classify raw replies and
''' pass them to the active snapshot, and Complete detaches it. When a snapshot ends with its
''' domestic side still Pending or TimedOut, the next Begin is blocked for DomesticTailWait. A
''' domestic EndOfData or Failed line that arrives with no active snapshot ends that wait early.
''' </summary>
Public NotInheritable Class CapitalOpenInterestRefreshTracker
    Public Shared ReadOnly DomesticTailWait As TimeSpan = TimeSpan.FromSeconds(10)

    Private activeSnapshot As CapitalOpenInterestSnapshot
    Private domesticTailPendingUntilUtc As Date?

    Public ReadOnly Property Active As CapitalOpenInterestSnapshot
        Get
            Return activeSnapshot
        End Get
    End Property

    ''' <summary>
    ''' The window expires lazily: once nowUtc reaches the deadline the field is cleared. This read
    ''' therefore has a side effect, and later calls return False without comparing again.
    ''' </summary>
    Public Function IsDomesticTailPending(nowUtc As Date) As Boolean
        If Not domesticTailPendingUntilUtc.HasValue Then Return False
        If nowUtc >= domesticTailPendingUntilUtc.Value Then
            domesticTailPendingUntilUtc = Nothing
            Return False
        End If
        Return True
    End Function

    Public Function CanBegin(nowUtc As Date) As Boolean
        Return activeSnapshot Is Nothing AndAlso Not IsDomesticTailPending(nowUtc)
    End Function

    Public Function Begin(nowUtc As Date, accountCode As String) As CapitalOpenInterestSnapshot
        If Not CanBegin(nowUtc) Then
            Throw New InvalidOperationException("群益未平倉查詢仍在進行或等待前一次尾端回傳，不可同時開始第二次查詢。")
        End If
        activeSnapshot = New CapitalOpenInterestSnapshot(nowUtc, accountCode)
        Return activeSnapshot
    End Function

    ''' <summary>
    ''' With no active snapshot, a line is only classified and returned. A terminal domestic line
    ''' then also clears the tail wait, so CanBegin can succeed before the ten seconds pass.
    ''' </summary>
    Public Function AcceptDomestic(rawText As String, nowUtc As Date) As CapitalOpenInterestLine
        Dim line = CapitalOpenInterestLine.ClassifyDomestic(rawText)
        If activeSnapshot IsNot Nothing Then
            activeSnapshot.Accept(line, nowUtc)
        ElseIf line.Kind = CapitalOpenInterestLineKind.EndOfData OrElse line.Kind = CapitalOpenInterestLineKind.Failed Then
            domesticTailPendingUntilUtc = Nothing
        End If
        Return line
    End Function

    Public Function AcceptOverseas(rawText As String, nowUtc As Date) As CapitalOpenInterestLine
        Dim line = CapitalOpenInterestLine.ClassifyOverseas(rawText)
        If activeSnapshot IsNot Nothing Then activeSnapshot.Accept(line, nowUtc)
        Return line
    End Function

    ''' <summary>
    ''' A snapshot that is still Collecting is rejected before it is detached. Example: Complete at
    ''' time T with DomesticState Pending sets the wait to T+10s, and CanBegin returns False until
    ''' then.
    ''' </summary>
    Public Function Complete(nowUtc As Date) As CapitalOpenInterestSnapshot
        Dim snapshot = activeSnapshot
        If snapshot Is Nothing Then Return Nothing
        If snapshot.State = CapitalOpenInterestSnapshotState.Collecting Then snapshot.Reject("查詢尚未完成就結束")
        If snapshot.DomesticState = CapitalOpenInterestSideState.Pending OrElse snapshot.DomesticState = CapitalOpenInterestSideState.TimedOut Then
            domesticTailPendingUntilUtc = nowUtc + DomesticTailWait
        End If
        activeSnapshot = Nothing
        Return snapshot
    End Function
End Class

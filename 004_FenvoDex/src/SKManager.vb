''' <summary>
''' Protects the two one-shot Yuanta position-reply streams from stale or crossed
''' replies.  The first reply that arrives after sending the query is taken as the
''' request response; later replies are rejected.
''' </summary>
Public NotInheritable Class YuantaOpenInterestSnapshot
    ''' <summary>
    ''' Evaluate fails the whole snapshot once the domestic side is still Pending and now minus
    ''' StartedAt reaches this span. For example, with a start at t=0 s, an Evaluate at t=9.9 s
    ''' keeps collecting and one at t=10 s times out.
    ''' </summary>
    Public Shared ReadOnly DomesticTimeout As TimeSpan = TimeSpan.FromSeconds(10)
    ''' <summary>
    ''' Once domestic completes, overseas gets only this much longer. If it is still Pending 3 s
    ''' after domesticCompletedAt, it is marked NotUpdated and the snapshot still succeeds.
    ''' </summary>
    Public Shared ReadOnly OverseasGraceAfterDomestic As TimeSpan = TimeSpan.FromSeconds(3)

    ''' <summary>
    ''' Filled from the single accepted domestic Data reply. The rows are exposed through
    ''' DomesticRows only after the snapshot has Succeeded.
    ''' </summary>
    Private ReadOnly domesticRowsList As New List(Of YuantaOpenInterestRow)()
    Private ReadOnly overseasRowsList As New List(Of YuantaOpenInterestRow)()
    ''' <summary>
    ''' Set only when domestic reaches Completed, by either Data or NoData. It is the anchor for the
    ''' overseas grace window in Evaluate.
    ''' </summary>
    Private domesticCompletedAt As DateTime
    Private DomesticStateValue As YuantaOpenInterestSideState
    Private OverseasStateValue As YuantaOpenInterestSideState
    ''' <summary>
    ''' The awaiting flags track whether a reply is still expected on each stream and are consumed
    ''' by the first reply even when it is ignored. The side states record what the snapshot
    ''' concluded, and the tracker reads the flags in Complete.
    ''' </summary>
    Private DomesticAwaitingReplyValue As Boolean
    Private OverseasAwaitingReplyValue As Boolean
    Private StateValue As YuantaOpenInterestSnapshotState
    Private FailureReasonValue As String
    ''' <summary>
    ''' Explains the overseas outcome without failing the snapshot, whereas FailureReason is written
    ''' only by FailWith.
    ''' </summary>
    Private OverseasReasonValue As String
    Private DomesticNoDataValue As Boolean
    Private OverseasNoDataValue As Boolean

    ''' <summary>
    ''' Only the listed codes return True; every other code, including zero and negatives, returns
    ''' False.
    ''' </summary>
    Public Shared Function IsRequestAccepted(code As Integer) As Boolean
        Select Case code
            Case 1, 2, 3, 100, 201, 202
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Both sides start Pending and awaiting a reply, and the snapshot starts Collecting. A null
    ''' account code is stored as an empty string.
    ''' </summary>
    Public Sub New(startedAt As DateTime, accountCode As String)
        Me.StartedAt = startedAt
        Me.AccountCode = If(accountCode, String.Empty)
        Me.DomesticStateValue = YuantaOpenInterestSideState.Pending
        Me.OverseasStateValue = YuantaOpenInterestSideState.Pending
        Me.DomesticAwaitingReplyValue = True
        Me.OverseasAwaitingReplyValue = True
        Me.StateValue = YuantaOpenInterestSnapshotState.Collecting
        Me.FailureReasonValue = String.Empty
        Me.OverseasReasonValue = String.Empty
    End Sub

    Public ReadOnly Property StartedAt As DateTime
    Public ReadOnly Property AccountCode As String

    Public ReadOnly Property DomesticState As YuantaOpenInterestSideState
        Get
            Return Me.DomesticStateValue
        End Get
    End Property

    Public ReadOnly Property OverseasState As YuantaOpenInterestSideState
        Get
            Return Me.OverseasStateValue
        End Get
    End Property

    Public ReadOnly Property DomesticAwaitingReply As Boolean
        Get
            Return Me.DomesticAwaitingReplyValue
        End Get
    End Property

    Public ReadOnly Property OverseasAwaitingReply As Boolean
        Get
            Return Me.OverseasAwaitingReplyValue
        End Get
    End Property

    Public ReadOnly Property State As YuantaOpenInterestSnapshotState
        Get
            Return Me.StateValue
        End Get
    End Property

    Public ReadOnly Property FailureReason As String
        Get
            Return Me.FailureReasonValue
        End Get
    End Property

    Public ReadOnly Property OverseasReason As String
        Get
            Return Me.OverseasReasonValue
        End Get
    End Property

    Public ReadOnly Property DomesticNoData As Boolean
        Get
            Return Me.DomesticNoDataValue
        End Get
    End Property

    Public ReadOnly Property OverseasNoData As Boolean
        Get
            Return Me.OverseasNoDataValue
        End Get
    End Property

    Public ReadOnly Property Succeeded As Boolean
        Get
            Return Me.State = YuantaOpenInterestSnapshotState.Succeeded
        End Get
    End Property

    Public ReadOnly Property OverseasUpdated As Boolean
        Get
            Return Me.Succeeded AndAlso Me.OverseasState = YuantaOpenInterestSideState.Completed
        End Get
    End Property

    ''' <summary>
    ''' Returns a fresh empty list unless Succeeded, so rows gathered before a later Reject are
    ''' hidden.
    ''' </summary>
    Public ReadOnly Property DomesticRows As IReadOnlyList(Of YuantaOpenInterestRow)
        Get
            If Not Me.Succeeded Then
                Return New List(Of YuantaOpenInterestRow)().AsReadOnly()
            End If
            Return Me.domesticRowsList.AsReadOnly()
        End Get
    End Property

    ''' <summary>
    ''' Rows appear only when the snapshot Succeeded and overseas Completed. A NoData completion
    ''' also yields an empty list.
    ''' </summary>
    Public ReadOnly Property OverseasRows As IReadOnlyList(Of YuantaOpenInterestRow)
        Get
            If Not Me.OverseasUpdated Then
                Return New List(Of YuantaOpenInterestRow)().AsReadOnly()
            End If
            Return Me.overseasRowsList.AsReadOnly()
        End Get
    End Property

    ''' <summary>
    ''' Both awaiting flags are cleared before the state check, so neither stream's later reply is
    ''' taken for this query, even if the snapshot has already left Collecting.
    ''' </summary>
    Public Sub MarkDomesticRequestRejected(code As Integer)
        Me.DomesticAwaitingReplyValue = False
        Me.OverseasAwaitingReplyValue = False
        If Me.State <> YuantaOpenInterestSnapshotState.Collecting Then Return
        Me.DomesticStateValue = YuantaOpenInterestSideState.Failed
        Me.OverseasStateValue = YuantaOpenInterestSideState.NotRequested
        FailWith("國內未平倉查詢未送出（代碼 " & code.ToString(System.Globalization.CultureInfo.InvariantCulture) & "）")
    End Sub

    ''' <summary>
    ''' Does not fail the snapshot. Because overseas leaves Pending, Evaluate can succeed as soon as
    ''' domestic completes, without waiting out the grace window.
    ''' </summary>
    Public Sub MarkOverseasRequestRejected(code As Integer)
        Me.OverseasAwaitingReplyValue = False
        If Me.State <> YuantaOpenInterestSnapshotState.Collecting OrElse Me.OverseasState <> YuantaOpenInterestSideState.Pending Then Return
        Me.OverseasStateValue = YuantaOpenInterestSideState.NotRequested
        Me.OverseasReasonValue = "外期未平倉查詢未送出（代碼 " & code.ToString(System.Globalization.CultureInfo.InvariantCulture) & "）"
    End Sub

    ''' <summary>
    ''' Skips only an already Failed snapshot, so it also turns a Succeeded snapshot into Failed. A
    ''' null or blank reason is replaced by a default message.
    ''' </summary>
    Public Sub Reject(reason As String)
        If Me.State = YuantaOpenInterestSnapshotState.Failed Then
            Return
        End If
        FailWith(If(String.IsNullOrWhiteSpace(reason), "查詢已中止", reason))
    End Sub

    ''' <summary>
    ''' Returns True only for the first reply on its stream while the snapshot is Collecting and
    ''' that side is Pending. Null, a second reply, or a reply after the side or snapshot ended
    ''' returns False; for example, a second domestic Data reply finds the awaiting flag already
    ''' cleared.
    ''' </summary>
    Public Function Accept(reply As YuantaOpenInterestReply, now As DateTime) As Boolean
        If reply Is Nothing Then Return False

        ' Any market other than Domestic is handled as an overseas reply.
        If reply.Market = YuantaOpenInterestMarket.Domestic THEN
            If Not Me.DomesticAwaitingReply THEN Return False
            ' The flag is cleared before the state check, so a reply arriving after a timeout is
            ' still consumed and blocks any further one.
            Me.DomesticAwaitingReplyValue = False
            If Me.State <> YuantaOpenInterestSnapshotState.Collecting OrElse Me.DomesticState <> YuantaOpenInterestSideState.Pending Then Return False
            Select Case reply.Kind
                Case YuantaOpenInterestReplyKind.Data
                    Me.domesticRowsList.AddRange(reply.Rows)
                    Me.DomesticStateValue = YuantaOpenInterestSideState.Completed
                    Me.domesticCompletedAt = now
                Case YuantaOpenInterestReplyKind.NoData
                    Me.DomesticNoDataValue = True
                    Me.DomesticStateValue = YuantaOpenInterestSideState.Completed
                    Me.domesticCompletedAt = now
                ' Any kind other than Data or NoData fails the entire snapshot.
                Case Else
                    Me.DomesticStateValue = YuantaOpenInterestSideState.Failed
                    FailWith("國內未平倉回覆失敗（" & reply.Reason & "）")
            End Select
            Return True
        End IF

        If Not Me.OverseasAwaitingReply Then Return False
        Me.OverseasAwaitingReplyValue = False
        If Me.State <> YuantaOpenInterestSnapshotState.Collecting OrElse Me.OverseasState <> YuantaOpenInterestSideState.Pending Then Return False
        Select Case reply.Kind
            Case YuantaOpenInterestReplyKind.Data
                Me.overseasRowsList.AddRange(reply.Rows)
                Me.OverseasStateValue = YuantaOpenInterestSideState.Completed
            Case YuantaOpenInterestReplyKind.NoData
                Me.OverseasNoDataValue = True
                Me.OverseasStateValue = YuantaOpenInterestSideState.Completed
            ' An overseas failure only marks the side NotUpdated; the snapshot keeps collecting
            ' and can still succeed.
            Case Else
                Me.OverseasStateValue = YuantaOpenInterestSideState.NotUpdated
                Me.OverseasReasonValue = "外期未平倉回覆失敗（" & reply.Reason & "）"
        End Select
        Return True
    End Function

    ''' <summary>
    ''' The only place Collecting becomes Succeeded or times out, so progress depends on this being
    ''' called. Once the snapshot has left Collecting, the state is returned unchanged.
    ''' </summary>
    Public Function Evaluate(now As DateTime) As YuantaOpenInterestSnapshotState
        If Me.State <> YuantaOpenInterestSnapshotState.Collecting Then Return Me.State
        If Me.DomesticState = YuantaOpenInterestSideState.Completed Then
            If Me.OverseasState = YuantaOpenInterestSideState.Pending Then
                ' For example, if domestic completed at t=5 s, Evaluate at t=7 s stays Collecting.
                ' At t=8 s the elapsed 3 s is no longer below the grace, so overseas becomes
                ' NotUpdated.
                If now - Me.domesticCompletedAt < OverseasGraceAfterDomestic Then Return Me.State
                Me.OverseasStateValue = YuantaOpenInterestSideState.NotUpdated
                Me.OverseasReasonValue = "外期未平倉在國內完成後 " & OverseasGraceAfterDomestic.TotalSeconds.ToString(System.Globalization.CultureInfo.InvariantCulture) & " 秒內未回覆"
            End If
            ' Reached with overseas Completed, NotUpdated or NotRequested, so success depends on
            ' domestic alone.
            Me.StateValue = YuantaOpenInterestSnapshotState.Succeeded
            Return Me.State
        End If
        ' Checked only while domestic is Pending. A domestic failure has already moved the state
        ' out of Collecting through FailWith.
        If Me.DomesticState = YuantaOpenInterestSideState.Pending AndAlso now - Me.StartedAt >= DomesticTimeout Then
            Me.DomesticStateValue = YuantaOpenInterestSideState.TimedOut
            FailWith("國內未平倉 " & DomesticTimeout.TotalSeconds.ToString(System.Globalization.CultureInfo.InvariantCulture) & " 秒內未回覆")
        End If
        Return Me.State
    End Function

    ''' <summary>
    ''' Changes only the overall state and reason. Callers set the side state themselves before
    ''' calling it.
    ''' </summary>
    Private Sub FailWith(reason As String)
        Me.StateValue = YuantaOpenInterestSnapshotState.Failed
        Me.FailureReasonValue = reason
    End Sub
End Class


''' <summary>
''' Allows one snapshot at a time. After each snapshot ends, it blocks new queries for a tail window
''' while replies the ended query was still awaiting may yet arrive.
''' </summary>
Public NotInheritable Class YuantaOpenInterestRefreshTracker
    Public Shared ReadOnly TailWait As TimeSpan = TimeSpan.FromSeconds(10)

    Private activeSnapshot As YuantaOpenInterestSnapshot
    ''' <summary>
    ''' Set by Complete when a stream was still awaiting its reply. Cleared when the window expires
    ''' in CanBegin or when any reply on that stream arrives with no snapshot active.
    ''' </summary>
    Private domesticTailUntil As DateTime?
    Private overseasTailUntil As DateTime?

    Public ReadOnly Property Active As YuantaOpenInterestSnapshot
        Get
            Return Me.activeSnapshot
        End Get
    End Property

    ''' <summary>
    ''' False while a snapshot is active, and expired tails are cleared as a side effect. For
    ''' example, after Complete at t=0 s with domestic awaiting, it stays False until t=10 s unless
    ''' a domestic reply arrives earlier.
    ''' </summary>
    Public Function CanBegin(now As DateTime) As Boolean
        If Me.activeSnapshot IsNot Nothing Then Return False
        If Me.domesticTailUntil.HasValue AndAlso now >= Me.domesticTailUntil.Value Then Me.domesticTailUntil = Nothing
        If Me.overseasTailUntil.HasValue AndAlso now >= Me.overseasTailUntil.Value Then Me.overseasTailUntil = Nothing
        Return Not Me.domesticTailUntil.HasValue AndAlso Not Me.overseasTailUntil.HasValue
    End Function

    ''' <summary>
    ''' Throws rather than returning Nothing when CanBegin is False.
    ''' </summary>
    Public Function Begin(now As DateTime, accountCode As String) As YuantaOpenInterestSnapshot
        If Not Me.CanBegin(now) Then
            Throw New InvalidOperationException("元大未平倉查詢仍在進行或等待晚到回覆，不可同時開始第二次查詢。")
        End If
        Me.activeSnapshot = New YuantaOpenInterestSnapshot(now, accountCode)
        Return Me.activeSnapshot
    End Function

    ''' <summary>
    ''' The reply is classified even with no snapshot active and is returned to the caller. With no
    ''' snapshot, any domestic reply counts as the late one and ends the domestic tail. The Boolean
    ''' result of Accept is discarded.
    ''' </summary>
    Public Function AcceptDomestic(rawText As String, now As DateTime) As YuantaOpenInterestReply
        Dim reply = YuantaOpenInterestReply.ClassifyDomestic(rawText)
        If Me.activeSnapshot IsNot Nothing Then
            Me.activeSnapshot.Accept(reply, now)
        Else
            Me.domesticTailUntil = Nothing
        End If
        Return reply
    End Function

    Public Function AcceptOverseas(rawText As String, now As DateTime) As YuantaOpenInterestReply
        Dim reply = YuantaOpenInterestReply.ClassifyOverseas(rawText)
        If Me.activeSnapshot IsNot Nothing Then
            Me.activeSnapshot.Accept(reply, now)
        Else
            Me.overseasTailUntil = Nothing
        End If
        Return reply
    End Function

    ''' <summary>
    ''' Detaches the active snapshot and fails it first if it is still Collecting. Any stream still
    ''' awaiting a reply starts a tail window at now. Returns Nothing when no snapshot is active.
    ''' </summary>
    Public Function Complete(now As DateTime) As YuantaOpenInterestSnapshot
        Dim snapshot = Me.activeSnapshot
        If snapshot Is Nothing Then Return Nothing
        If snapshot.State = YuantaOpenInterestSnapshotState.Collecting Then
            snapshot.Reject("查詢尚未完成就結束")
        End If
        If snapshot.DomesticAwaitingReply Then
            Me.domesticTailUntil = now + TailWait
        End If
        If snapshot.OverseasAwaitingReply Then
            Me.overseasTailUntil = now + TailWait
        End If
        Me.activeSnapshot = Nothing
        Return snapshot
    End Function
End Class

''' <summary>
''' Decides whether a position query result may be applied, using activity timestamps read in
''' milliseconds from the injected clock.
''' </summary>
Public NotInheritable Class PositionSnapshotActivityGuard
    Public Const QuietMilliseconds As Long = 3000

    Private ReadOnly clock As Func(Of Long)
    Private ReadOnly syncRoot As New Object()
    Private hasActivity As Boolean
    Private lastActivityMilliseconds As Long

    Public Sub New(clock As Func(Of Long))
        If clock Is Nothing Then
            Throw New ArgumentNullException("clock")
        End If
        Me.clock = clock
    End Sub

    Public ReadOnly Property NowMilliseconds As Long
        Get
            Return clock()
        End Get
    End Property

    ''' <summary>
    ''' The clock is read outside the lock, and only a larger timestamp is stored, so calls
    ''' finishing out of order never move the last activity backwards.
    ''' </summary>
    Public Sub MarkActivity()
        Dim timestamp = clock()
        SyncLock syncRoot
            hasActivity = True
            If timestamp > lastActivityMilliseconds Then
                lastActivityMilliseconds = timestamp
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' True when no activity was ever marked. Otherwise activity must end at least 3000 ms before
    ''' the query started; for example, a start at 10000 allows the last activity at 7000 but not at
    ''' 7001.
    ''' </summary>
    Public Function CanApplySnapshot(queryStartedMilliseconds As Long) As Boolean
        SyncLock syncRoot
            If Not hasActivity Then Return True
            Return lastActivityMilliseconds <= queryStartedMilliseconds - QuietMilliseconds
        End SyncLock
    End Function

    ''' <summary>
    ''' The result is clamped to the range 100 to 3000, and 100 is returned when there has been no
    ''' activity. For example, with last activity at 5000, now 6000 gives 2000 and now 9000 gives
    ''' 100.
    ''' </summary>
    Public Function GetRetryDelayMilliseconds() As Integer
        Dim now = clock()
        SyncLock syncRoot
            If Not hasActivity Then Return 100
            Dim remaining = lastActivityMilliseconds + QuietMilliseconds - now
            Return CInt(Math.Max(100, Math.Min(QuietMilliseconds, remaining)))
        End SyncLock
    End Function
End Class

Public NotInheritable Class CapitalReplyActivity
    ''' <summary>
    ''' A private constructor leaves only the shared member usable.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' True for null or empty text, for fewer than three comma-separated fields, or when the third
    ''' field is exactly "D" with case-sensitive matching. For example, "a,b,D" and "a,b" give True,
    ''' while "a,b,d" gives False.
    ''' </summary>
    Public Shared Function IsFillOrUnreadable(replyText As String) As Boolean
        If String.IsNullOrEmpty(replyText) Then Return True
        Dim fields = replyText.Split(","c)
        If fields.Length < 3 Then Return True
        Return String.Equals(fields(2), "D", StringComparison.Ordinal)
    End Function
End Class

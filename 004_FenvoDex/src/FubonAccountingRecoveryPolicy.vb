''' <summary>
''' Counts connection drops that happen while an accounting call is unfinished, and decides after
''' each one whether to reconnect. Reconnecting is refused once more than 10 drops have occurred in
''' total, or once 3 fall within 60 minutes. The current UTC time comes from the injected function.
''' </summary>
Public NotInheritable Class FubonAccountingRecoveryPolicy
    Public Const MaxAbandonedAccountingCalls As Integer = 10
    Public Const MaxAbandonedCallsPerWindow As Integer = 3
    Public Const AbandonedCallWindowMinutes As Integer = 60
    Public Const TotalLimitBlockReason As String = "程式啟動後，富邦連線在帳務呼叫未結束時中斷已超過 10 次。"
    Public Const WindowLimitBlockReason As String = "富邦連線在帳務呼叫未結束時，60 分鐘內已中斷 3 次。"

    Private ReadOnly utcNowProvider As Func(Of DateTime)
    Private ReadOnly abandonedCallTimesUtc As New List(Of DateTime)()
    Private totalAbandonedCalls As Integer
    Private isCurrentlyBlocked As Boolean
    Private currentBlockReason As String = String.Empty

    Public Sub New(utcNowProvider As Func(Of DateTime))
        If utcNowProvider Is Nothing Then Throw New ArgumentNullException(NameOf(utcNowProvider))
        Me.utcNowProvider = utcNowProvider
    End Sub

    Public ReadOnly Property IsBlocked As Boolean
        Get
            Return isCurrentlyBlocked
        End Get
    End Property

    ''' <summary>
    ''' Already True at the 10th drop, one drop before
    ''' TryAllowReconnectAfterInterruptedAccountingCall starts refusing on the 11th.
    ''' </summary>
    Public ReadOnly Property TotalLimitReached As Boolean
        Get
            Return totalAbandonedCalls >= MaxAbandonedAccountingCalls
        End Get
    End Property

    Public ReadOnly Property BlockReason As String
        Get
            Return currentBlockReason
        End Get
    End Property

    Public Function TryAllowReconnectAfterInterruptedAccountingCall() As Boolean
        Dim now As DateTime = utcNowProvider()
        totalAbandonedCalls += 1
        abandonedCallTimesUtc.Add(now)

        Dim cutoff As DateTime = now.AddMinutes(-AbandonedCallWindowMinutes)
        ' Entries older than the cutoff are dropped. For example, drops at 0, 20 and 50 minutes
        ' refuse the third, while 0, 20 and 70 leave two entries and allow it.
        abandonedCallTimesUtc.RemoveAll(Function(item As DateTime) item < cutoff)

        If totalAbandonedCalls > MaxAbandonedAccountingCalls Then
            isCurrentlyBlocked = True
            currentBlockReason = TotalLimitBlockReason
            Return False
        End If

        If abandonedCallTimesUtc.Count >= MaxAbandonedCallsPerWindow Then
            isCurrentlyBlocked = True
            currentBlockReason = WindowLimitBlockReason
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Clears only the block flag and reason, not the counts, so once the total limit is passed
    ''' every later drop is still refused.
    ''' </summary>
    Public Sub RecordSuccessfulLogin()
        isCurrentlyBlocked = False
        currentBlockReason = String.Empty
    End Sub
End Class

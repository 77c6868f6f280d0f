''' <summary>
''' Immutable outcome of a restart-history reset: whether it succeeded or was skipped, how many
''' records were cleared, whether an unreadable record was met, and a failure reason that is never
''' Nothing.
''' </summary>
Public NotInheritable Class CapitalReplyRestartResetResult
    Friend Sub New(succeeded As Boolean, skipped As Boolean, clearedRecords As Integer,
                   hadUnreadableRecord As Boolean, failureReason As String)
        Me.Succeeded = succeeded
        Me.Skipped = skipped
        Me.ClearedRecords = clearedRecords
        Me.HadUnreadableRecord = hadUnreadableRecord
        Me.FailureReason = If(failureReason, String.Empty)
    End Sub

    ''' <summary>
    ''' A success that did nothing: Skipped is set and no records were cleared.
    ''' </summary>
    Friend Shared Function NotApplicable() As CapitalReplyRestartResetResult
        Return New CapitalReplyRestartResetResult(True, True, 0, False, String.Empty)
    End Function

    ''' <summary>
    ''' A failure with no records cleared, carrying the given reason.
    ''' </summary>
    Friend Shared Function Failed(reason As String) As CapitalReplyRestartResetResult
        Return New CapitalReplyRestartResetResult(False, False, 0, False, reason)
    End Function

    Public ReadOnly Property Succeeded As Boolean
    Public ReadOnly Property Skipped As Boolean
    Public ReadOnly Property ClearedRecords As Integer
    Public ReadOnly Property HadUnreadableRecord As Boolean
    Public ReadOnly Property FailureReason As String
End Class

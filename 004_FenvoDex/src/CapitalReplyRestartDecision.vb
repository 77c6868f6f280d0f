''' <summary>
''' Holds the immutable outcome of a restart check: whether the restart is allowed, the restarts
''' counted in the window, the expired records, whether the limit was reached, and a failure reason.
''' </summary>
Public NotInheritable Class CapitalReplyRestartDecision
    Friend Sub New(allowed As Boolean, restartsInWindow As Integer, expiredRecords As Integer,
                   limitReached As Boolean, failureReason As String)
        Me.Allowed = allowed
        Me.RestartsInWindow = restartsInWindow
        Me.ExpiredRecords = expiredRecords
        Me.LimitReached = limitReached
        ' A Nothing reason is stored as an empty string, so FailureReason never returns Nothing.
        Me.FailureReason = If(failureReason, String.Empty)
    End Sub

    ''' <summary>
    ''' A denial carries only its reason. The counts are zero and LimitReached is false.
    ''' </summary>
    Friend Shared Function Denied(reason As String) As CapitalReplyRestartDecision
        Return New CapitalReplyRestartDecision(False, 0, 0, False, reason)
    End Function

    ''' <summary>
    ''' These get-only properties are set only in the constructor, so a decision never changes after
    ''' it is created.
    ''' </summary>
    Public ReadOnly Property Allowed As Boolean
    Public ReadOnly Property RestartsInWindow As Integer
    Public ReadOnly Property ExpiredRecords As Integer
    Public ReadOnly Property LimitReached As Boolean
    Public ReadOnly Property FailureReason As String
End Class

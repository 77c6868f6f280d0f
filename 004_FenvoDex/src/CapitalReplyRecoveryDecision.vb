''' <summary>
''' Immutable result of a recovery-policy call: which action the caller should take, how long to
''' wait first, what to log, and whether to notify, confirm the account or clear the restart
''' history.
''' </summary>
Public NotInheritable Class CapitalReplyRecoveryDecision
    ''' <summary>
    ''' Shared do-nothing decision, returned whenever the policy ignores a call.
    ''' </summary>
    Public Shared ReadOnly NoAction As New CapitalReplyRecoveryDecision(CapitalReplyRecoveryAction.None, 0, String.Empty, String.Empty, False, False, False)

    Friend Sub New(
        action As CapitalReplyRecoveryAction,
        delayMilliseconds As Integer,
        logCategory As String,
        logMessage As String,
        notify As Boolean,
        confirmAccount As Boolean,
        clearRestartHistory As Boolean)

        Me.Action = action
        ' A negative delay is clamped to 0, so a caller never gets a negative wait.
        Me.DelayMilliseconds = Math.Max(0, delayMilliseconds)
        Me.LogCategory = If(logCategory, String.Empty)
        Me.LogMessage = If(logMessage, String.Empty)
        Me.Notify = notify
        Me.ConfirmAccount = confirmAccount
        Me.ClearRestartHistory = clearRestartHistory
    End Sub

    Public ReadOnly Property Action As CapitalReplyRecoveryAction
    Public ReadOnly Property DelayMilliseconds As Integer
    Public ReadOnly Property LogCategory As String
    Public ReadOnly Property LogMessage As String
    Public ReadOnly Property Notify As Boolean
    Public ReadOnly Property ConfirmAccount As Boolean
    Public ReadOnly Property ClearRestartHistory As Boolean
    ''' <summary>
    ''' True only when both the category and the message are non-empty, so a decision whose notice
    ''' was suppressed writes no log line.
    ''' </summary>
    Public ReadOnly Property HasLog As Boolean
        Get
            Return LogMessage.Length > 0 AndAlso LogCategory.Length > 0
        End Get
    End Property
End Class

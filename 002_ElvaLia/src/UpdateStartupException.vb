''' <summary>
''' A startup failure that carries a reason code beside its message. ResolveReasonCode returns that
''' code for this type and "UPDATER_STARTUP_FAILED" for any other exception, including Nothing.
''' </summary>
Public NotInheritable Class UpdateStartupException
    Inherits InvalidOperationException

    Public Sub New(reasonCode As String, message As String)
        MyBase.New(message)
        Me.ReasonCode = reasonCode
    End Sub

    Public ReadOnly Property ReasonCode As String

    Public Shared Function ResolveReasonCode(failure As Exception) As String
        Dim startup = TryCast(failure, UpdateStartupException)
        If startup IsNot Nothing Then Return startup.ReasonCode
        Return "UPDATER_STARTUP_FAILED"
    End Function
End Class

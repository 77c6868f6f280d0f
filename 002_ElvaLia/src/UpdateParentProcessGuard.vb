Option Strict On
Option Explicit On
Option Infer Off

Friend NotInheritable Class UpdateParentProcessGuard
    ''' <summary>
    ''' The private constructor keeps this class from being instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

End Class

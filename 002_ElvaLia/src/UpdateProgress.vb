''' <summary>
''' Pairs a status message with a percentage for reporting update progress.
''' </summary>
Public NotInheritable Class UpdateProgress
    Public Property Message As String
    Public Property Percentage As Integer
End Class

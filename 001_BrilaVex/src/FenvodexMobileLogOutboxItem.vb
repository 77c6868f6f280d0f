''' <summary>
''' Plain property bag for one mobile log entry, in which every field, including the date and time,
''' is an unvalidated string.
''' </summary>
Public Class FenvodexMobileLogOutboxItem
    Public Property EventId As String
    Public Property LogId As String
    Public Property AccountId As String
    Public Property [Date] As String
    Public Property Time As String
    Public Property Category As String
    Public Property Content As String
    Public Property CreatedAt As String
End Class

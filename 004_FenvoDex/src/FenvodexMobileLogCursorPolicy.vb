''' <summary>
''' Turns a count of existing rows into the index of the last one, using -1 when there are none; for
''' example, 5 rows give 4.
''' </summary>
Public NotInheritable Class FenvodexMobileLogCursorPolicy
    Private Sub New()
    End Sub

    Public Shared Function CapturePublishedThroughIndex(existingRowCount As Integer) As Integer
        If existingRowCount <= 0 Then
            Return -1
        End If

        Return existingRowCount - 1
    End Function
End Class

''' <summary>
''' Holds one mobile log entry, with every field, date and time included, stored as a string.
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

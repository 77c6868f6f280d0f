''' <summary>
''' Turns a row count into the zero-based index of the last row, and a zero or negative count gives
''' -1.
''' </summary>
Public NotInheritable Class FenvodexMobileLogCursorPolicy
    Private Sub New()
    End Sub

    Public Shared Function CapturePublishedThroughIndex(ByVal existingRowCount As Integer) As Integer
        If existingRowCount <= 0 Then Return -1
        Return existingRowCount - 1
    End Function
End Class

''' <summary>
''' Decides whether a contract group is due to roll over, and how many leading rows of a list of
''' rollover rows have already passed their rollover time. FenvodexRolloverDetail holds a trimmed
''' trading code and an optional rollover time. The shared-only FenvodexRolloverRules reads those
''' rows. IsGroupDue rejects unset codes and pending next-contract values, then compares the parsed
''' date and time by calendar day only. The two Count methods walk rows from index 0 and stop at the
''' first row that has not settled, so only a leading run is ever counted. Codes are compared
''' ordinally after trimming.
''' </summary>
Public NotInheritable Class FenvodexRolloverDetail
    Public Sub New(code As String, rolloverTime As Date?)
        TradingCode = If(code, String.Empty).Trim()
        RolloverAt = rolloverTime
    End Sub

    Public ReadOnly Property TradingCode As String
    Public ReadOnly Property RolloverAt As Date?
End Class

Public NotInheritable Class FenvodexRolloverRules
    Private Const UnsetCode As String = "未設定"
    Private Const PendingValue As String = "待設定"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Blank, null or whitespace-only codes count as unset, the same as the UnsetCode marker, so
    ''' callers need not pre-check for null.
    ''' </summary>
    Public Shared Function IsUnsetCode(code As String) As Boolean
        Return String.IsNullOrWhiteSpace(code) OrElse
               String.Equals(code.Trim(), UnsetCode, StringComparison.Ordinal)
    End Function

    Public Shared Function IsPendingValue(value As String) As Boolean
        Return String.IsNullOrWhiteSpace(value) OrElse
               String.Equals(value.Trim(), PendingValue, StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Date and time come from separate texts: only the date part of the first and the time of day
    ''' of the second are kept, so a date text plus "14:30" gives that day at 14:30. Both parse with
    ''' the current culture, and on failure rolloverAt stays Date.MinValue.
    ''' </summary>
    Public Shared Function TryGetRolloverAt(dateText As String,
                                           timeText As String,
                                           ByRef rolloverAt As Date) As Boolean
        rolloverAt = Date.MinValue
        Dim parsedDate As Date
        Dim parsedTime As Date
        If Not Date.TryParse((If(dateText, String.Empty)).Trim(), parsedDate) Then Return False
        If Not Date.TryParse((If(timeText, String.Empty)).Trim(), parsedTime) Then Return False
        rolloverAt = parsedDate.Date.Add(parsedTime.TimeOfDay)
        Return True
    End Function

    Public Shared Function IsGroupDue(code As String,
                                      dateText As String,
                                      timeText As String,
                                      nextContract As String,
                                      nextCode As String,
                                      currentTime As Date) As Boolean
        If IsUnsetCode(code) Then Return False
        If IsPendingValue(nextContract) OrElse IsPendingValue(nextCode) Then Return False
        Dim rolloverAt As Date
        If Not TryGetRolloverAt(dateText, timeText, rolloverAt) Then Return False
        ' Only calendar days are compared, so a group whose rollover is at 23:00 is already due at
        ' 00:01 that same day.
        Return rolloverAt.Date <= currentTime.Date
    End Function

    Public Shared Function CountSettledRowsBeforeCurrent(rows As IList(Of FenvodexRolloverDetail),
                                                         currentCode As String,
                                                         currentTime As Date) As Integer
        Dim currentIndex = IndexOfCode(rows, currentCode)
        ' Both -1 (code unset or not found) and 0 (current row is first) give 0.
        If currentIndex <= 0 Then Return 0

        Dim count = 0
        While count < currentIndex AndAlso IsSettled(rows(count), currentTime)
            count += 1
        End While
        Return count
    End Function

    Public Shared Function CountExpiredRowsToRemove(rows As IList(Of FenvodexRolloverDetail),
                                                   currentCode As String,
                                                   currentTime As Date) As Integer
        ' A single row can never be removed, because the loop below always leaves the last row.
        If rows Is Nothing OrElse rows.Count <= 1 Then Return 0

        Dim count = 0
        ' Stops at the row matching currentCode or at the first unsettled row, and never counts
        ' the last row; three settled rows with no match give 2.
        While count < rows.Count - 1 AndAlso
              Not IsSameCode(rows(count).TradingCode, currentCode) AndAlso
              IsSettled(rows(count), currentTime)
            count += 1
        End While
        Return count
    End Function

    Private Shared Function IsSettled(row As FenvodexRolloverDetail, currentTime As Date) As Boolean
        ' A row without a rollover time never settles; unlike IsGroupDue, this uses the exact
        ' instant, not the day.
        Return row.RolloverAt.HasValue AndAlso currentTime >= row.RolloverAt.Value
    End Function

    Private Shared Function IndexOfCode(rows As IList(Of FenvodexRolloverDetail), code As String) As Integer
        If rows Is Nothing OrElse IsUnsetCode(code) Then Return -1
        For index = 0 To rows.Count - 1
            If IsSameCode(rows(index).TradingCode, code) Then Return index
        Next
        Return -1
    End Function

    Private Shared Function IsSameCode(left As String, right As String) As Boolean
        Return String.Equals((If(left, String.Empty)).Trim(),
                             (If(right, String.Empty)).Trim(),
                             StringComparison.Ordinal)
    End Function
End Class

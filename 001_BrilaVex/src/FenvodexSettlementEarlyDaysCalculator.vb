' Works out which settlement rows need a new early-days value and rollover date when a group's
' early-days setting changes. Calculate filters the candidate rows, derives each kept row's
' rollover date from its last trade date, and wraps the resulting changes in a plan. The plan is a
' read-only snapshot that flags whether any change falls on or before today and so needs
' confirmation.
Imports System.Collections.ObjectModel

Friend NotInheritable Class FenvodexSettlementEarlyDaysCandidate

    ''' <summary>
    ''' Null strings become empty and both dates lose their time part, so the calculator can trim
    ''' and compare them without null checks or time-of-day mismatches.
    ''' </summary>
    Friend Sub New(rowKey As String, groupName As String, entryStatus As String, isCompleted As Boolean,
                   contractMonth As String, lastTradeDate As Date, currentEarlyDays As Integer, currentRolloverDate As Date)
        Me.RowKey = If(rowKey, String.Empty)
        Me.GroupName = If(groupName, String.Empty)
        Me.EntryStatus = If(entryStatus, String.Empty)
        Me.IsCompleted = isCompleted
        Me.ContractMonth = If(contractMonth, String.Empty)
        Me.LastTradeDate = lastTradeDate.Date
        Me.CurrentEarlyDays = currentEarlyDays
        Me.CurrentRolloverDate = currentRolloverDate.Date
    End Sub

    Friend ReadOnly Property RowKey As String
    Friend ReadOnly Property GroupName As String
    Friend ReadOnly Property EntryStatus As String
    Friend ReadOnly Property IsCompleted As Boolean
    Friend ReadOnly Property ContractMonth As String
    Friend ReadOnly Property LastTradeDate As Date
    Friend ReadOnly Property CurrentEarlyDays As Integer
    Friend ReadOnly Property CurrentRolloverDate As Date

End Class

Friend NotInheritable Class FenvodexSettlementEarlyDaysChange

    ''' <summary>
    ''' The candidate's current values are copied as the originals, so each change carries both its
    ''' before and after state; the new rollover date is cut to its date part.
    ''' </summary>
    Friend Sub New(candidate As FenvodexSettlementEarlyDaysCandidate, newEarlyDays As Integer, newRolloverDate As Date, requiresConfirmation As Boolean)
        RowKey = candidate.RowKey
        GroupName = candidate.GroupName
        ContractMonth = candidate.ContractMonth
        LastTradeDate = candidate.LastTradeDate
        OriginalEarlyDays = candidate.CurrentEarlyDays
        OriginalRolloverDate = candidate.CurrentRolloverDate
        Me.NewEarlyDays = newEarlyDays
        Me.NewRolloverDate = newRolloverDate.Date
        Me.RequiresConfirmation = requiresConfirmation
    End Sub

    Friend ReadOnly Property RowKey As String
    Friend ReadOnly Property GroupName As String
    Friend ReadOnly Property ContractMonth As String
    Friend ReadOnly Property LastTradeDate As Date
    Friend ReadOnly Property OriginalEarlyDays As Integer
    Friend ReadOnly Property OriginalRolloverDate As Date
    Friend ReadOnly Property NewEarlyDays As Integer
    Friend ReadOnly Property NewRolloverDate As Date
    Friend ReadOnly Property RequiresConfirmation As Boolean

End Class

Friend NotInheritable Class FenvodexSettlementEarlyDaysPlan

    Private ReadOnly PlannedChanges As ReadOnlyCollection(Of FenvodexSettlementEarlyDaysChange)

    Friend Sub New(changes As IList(Of FenvodexSettlementEarlyDaysChange))
        ' The incoming list is copied before it is wrapped, so later edits to the caller's list do
        ' not alter the plan; changes must not be Nothing.
        PlannedChanges = New ReadOnlyCollection(Of FenvodexSettlementEarlyDaysChange)(New List(Of FenvodexSettlementEarlyDaysChange)(changes))
        ' This is computed once at construction and is True when at least one change has its new
        ' rollover date on or before today.
        RequiresConfirmation = PlannedChanges.Any(Function(change) change.RequiresConfirmation)
    End Sub

    Friend ReadOnly Property Changes As ReadOnlyCollection(Of FenvodexSettlementEarlyDaysChange)
        Get
            Return PlannedChanges
        End Get
    End Property

    Friend ReadOnly Property RequiresConfirmation As Boolean

End Class

Friend NotInheritable Class FenvodexSettlementEarlyDaysCalculator

    ''' <summary>
    ''' The private constructor leaves only the shared members usable.
    ''' </summary>
    Private Sub New()
    End Sub

    Friend Shared Function Calculate(
        candidates As IEnumerable(Of FenvodexSettlementEarlyDaysCandidate),
        currentGroupName As String,
        previousEarlyDays As Integer,
        newEarlyDays As Integer,
        today As Date) As FenvodexSettlementEarlyDaysPlan

        ' This check runs before the range test, so an unchanged value returns an empty plan even
        ' when it is negative; previousEarlyDays has no other use.
        If previousEarlyDays = newEarlyDays Then Return EmptyPlan()
        If newEarlyDays < 0 Then Throw New ArgumentOutOfRangeException(NameOf(newEarlyDays))

        ' Group names are compared ordinally after both sides are trimmed, so case and inner
        ' spacing must match exactly.
        Dim normalizedGroup = (If(currentGroupName, String.Empty)).Trim()
        Dim changes As New List(Of FenvodexSettlementEarlyDaysChange)
        ' A Nothing sequence yields an empty plan instead of an error.
        If candidates Is Nothing Then Return New FenvodexSettlementEarlyDaysPlan(changes)

        For Each candidate In candidates
            ' A row is recalculated only when it is non-null, not completed, belongs to the
            ' current group and has a trimmed entry status equal to the literal marker; every
            ' other row is left untouched.
            If candidate Is Nothing OrElse
               Not String.Equals(candidate.GroupName.Trim(), normalizedGroup, StringComparison.Ordinal) OrElse
               Not String.Equals(candidate.EntryStatus.Trim(), "系統", StringComparison.Ordinal) OrElse
               candidate.IsCompleted Then
                Continue For
            End If

            ' For example, a last trade on day 20 with newEarlyDays 3 gives a rollover on day 17
            ' of the same month.
            Dim newRolloverDate = candidate.LastTradeDate.Date.AddDays(-newEarlyDays)
            ' Rows already at the target value and date produce no change, so applying the same
            ' setting again adds nothing.
            If candidate.CurrentEarlyDays = newEarlyDays AndAlso candidate.CurrentRolloverDate.Date = newRolloverDate Then Continue For

            ' Confirmation is flagged when the new rollover date is today or already past,
            ' comparing date parts only; in the example above, it is flagged from day 17 on.
            changes.Add(New FenvodexSettlementEarlyDaysChange(candidate, newEarlyDays, newRolloverDate, newRolloverDate <= today.Date))
        Next

        Return New FenvodexSettlementEarlyDaysPlan(changes)

    End Function

    Private Shared Function EmptyPlan() As FenvodexSettlementEarlyDaysPlan
        Return New FenvodexSettlementEarlyDaysPlan(New List(Of FenvodexSettlementEarlyDaysChange))
    End Function

End Class

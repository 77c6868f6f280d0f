' Sends rows of the dt_Log table to a mobile sync client in small batches, and finishes a pending
' mobile owner registration once that client exists. Log publishing runs only on the UI thread. It
' is guarded by a busy flag and a retry time, and it advances _lastPublishedLogRowIndex as a
' cursor so that rows already sent are not sent again. Owner registration starts a background wait
' that polls _sync until the client appears or a deadline passes, then calls
' TryStartPendingFenvodexMobileOwnerRegistration. The wait task, the registration task and the
' pending email are changed under _mobileOwnerRegistrationGate.
Imports System.Net.Http
Imports System.Threading
Imports HZH_Controls.Forms
Imports LiveCharts.Wpf.Charts.Base
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports QRCoder
Imports System.Data.OleDb
Imports System.ComponentModel

Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' recentCount only matters while the cursor is unset, and then it limits the first batch to
    ''' the newest rows.
    ''' </summary>
    Private Async Function PublishMobileLogsSafelyAsync(Optional recentCount As Integer = 0) As Task
        Dim busyEntered As Boolean = False
        Try
            If IsDisposed OrElse Disposing OrElse Not IsHandleCreated Then
                Return
            End If
            ' Off the UI thread, the call is run again on the UI thread, and the task it returns
            ' is awaited so the caller still waits for the publish to finish.
            If InvokeRequired Then
                Dim publishTask As Task = Nothing
                Await RunOnUiThreadAsync(Sub() publishTask = PublishMobileLogsSafelyAsync(recentCount))
                If publishTask IsNot Nothing Then
                    Await publishTask
                End If
                Return
            End If

            ' The busy flag stops overlapping runs, and no run happens before the retry time.
            If _mobileLogSafetyBusy OrElse DateTime.UtcNow < _mobileLogSafetyRetryUtc Then
                Return
            End If
            _mobileLogSafetyBusy = True
            busyEntered = True

            ' The client is captured so that later checks can tell whether _sync was replaced
            ' while a publish was awaited.
            Dim currentSync = _sync
            If currentSync Is Nothing Then
                Return
            End If

            If dt_Log Is Nothing OrElse dt_Log.Rows.Count = 0 Then
                Return
            End If

            ResetLogPublishCursorIfNeeded()
            Dim logTable = dt_Log
            Dim publishDate = _lastPublishedLogDate
            ' Example: cursor -1, 200 rows, recentCount 30 gives startIndex Max(0, 170) = 170 and
            ' endIndex Min(199, 219) = 199.
            Dim startIndex As Integer = Math.Max(0, _lastPublishedLogRowIndex + 1)
            If recentCount > 0 AndAlso _lastPublishedLogRowIndex < 0 Then
                startIndex = Math.Max(startIndex, logTable.Rows.Count - recentCount)
            End If
            ' Each call sends at most 50 rows, and the next call continues from the cursor.
            Dim endIndex As Integer = Math.Min(logTable.Rows.Count - 1, startIndex + 49)

            For index As Integer = startIndex To endIndex
                ' The run stops without moving the cursor if the form is closing, the client or
                ' table was swapped, the day changed, or the cursor's date moved.
                If IsDisposed OrElse Disposing OrElse Not ReferenceEquals(currentSync, _sync) Then
                    Return
                End If
                If Not ReferenceEquals(logTable, dt_Log) OrElse Not DateTime.Today.Equals(publishDate) Then
                    Return
                End If
                If Not Date.Equals(_lastPublishedLogDate, publishDate) Then
                    Return
                End If
                If index >= logTable.Rows.Count Then
                    Return
                End If

                Dim rowData = logTable.Rows(index)
                Dim category = SafeString(rowData("類別"))
                Dim message = SafeString(rowData("訊息"))
                Dim logDate = SafeString(rowData("日期"))
                Dim logTime = SafeString(rowData("時間"))
                ' Blank messages move the cursor forward without being sent.
                If String.IsNullOrWhiteSpace(message) Then
                    _lastPublishedLogRowIndex = index
                    Continue For
                End If

                If String.IsNullOrWhiteSpace(category) Then
                    category = "AP"
                End If
                Dim published As Boolean = Await currentSync.PublishMobileLogAsync(category, message, logDate, logTime, CancellationToken.None)
                ' The same checks run again after the await, plus a check that the row is still at
                ' its index, because the table or state may have changed during the send; the row
                ' is then left for a later call.
                If IsDisposed OrElse Disposing OrElse Not ReferenceEquals(currentSync, _sync) Then
                    Return
                End If
                If Not ReferenceEquals(logTable, dt_Log) OrElse Not DateTime.Today.Equals(publishDate) Then
                    Return
                End If
                If Not Date.Equals(_lastPublishedLogDate, publishDate) Then
                    Return
                End If
                If index >= logTable.Rows.Count OrElse ReferenceEquals(logTable.Rows(index), rowData) = False Then
                    Return
                End If
                If Not published Then
                    ' On a failed send, the cursor jumps to the last row, so the unsent backlog is
                    ' skipped rather than retried.
                    _lastPublishedLogRowIndex = logTable.Rows.Count - 1
                    Return
                End If
                _lastPublishedLogRowIndex = index
            Next
        Catch ex As Exception
            ReportMobileLogSafetyFailure(ex)
        Finally
            ' The flag is cleared only by the call that set it, so early returns before that point
            ' do not release another run's hold.
            If busyEntered Then
                _mobileLogSafetyBusy = False
            End If
        End Try
    End Function

    Private Sub StartFenvodexMobileSyncWaitLocked()
        ' A second wait is not started while one is still running.
        If _mobileOwnerRegistrationSyncWaitTask IsNot Nothing AndAlso Not _mobileOwnerRegistrationSyncWaitTask.IsCompleted Then
            Return
        End If

        _mobileOwnerRegistrationSyncWaitTask = Task.Run(Async Function()
                                                            Await WaitForFenvodexMobileSyncAsync()
                                                        End Function)
    End Sub

    Private Async Function WaitForFenvodexMobileSyncAsync() As Task
        Dim deadline = DateTime.UtcNow.AddSeconds(MobileOwnerRegistrationSyncWaitSeconds)
        Dim syncReady As Boolean = False

        Do
            Await Task.Delay(100)
            ' Polls every 100 ms, and Volatile.Read makes sure the value written by another thread
            ' is seen.
            syncReady = Volatile.Read(_sync) IsNot Nothing
        Loop While Not syncReady AndAlso DateTime.UtcNow < deadline

        ' The task is cleared under the lock so that a later call can start a new wait.
        SyncLock _mobileOwnerRegistrationGate
            _mobileOwnerRegistrationSyncWaitTask = Nothing
        End SyncLock
        If syncReady Then
            TryStartPendingFenvodexMobileOwnerRegistration()
        Else
            WriteFenvodexMobileOwnerRegistrationLog("手機版自動歸戶待處理：同步用戶端尚未建立。", False)
        End If
    End Function

    Private Async Function CompletePendingFenvodexMobileOwnerRegistrationAsync(currentSync As FenvodexSyncClient, registrationEmail As String) As Task
        Dim restartPending As Boolean = False

        Try
            Dim completion As JObject = Await currentSync.CompleteOwnerRegistrationAsync(registrationEmail, Guid.Empty, CancellationToken.None)
            ' A missing alreadyVerified value counts as false.
            Dim alreadyVerified As Boolean = completion.Value(Of Boolean?)("alreadyVerified").GetValueOrDefault(False)
            If alreadyVerified Then
                Await currentSync.SyncOwnerEmailIfMissingAsync(registrationEmail, CancellationToken.None)
            End If
            ' A restart is requested only when completion succeeded.
            restartPending = True
            If Not alreadyVerified Then
                WriteFenvodexMobileOwnerRegistrationLog("這台下單機已完成手機版自動歸戶。", True)
            End If
        Catch ex As Exception
            SyncLock _mobileOwnerRegistrationGate
                ' On failure, the email is kept as pending only if no other pending email is
                ' already stored.
                If String.IsNullOrWhiteSpace(_mobileOwnerRegistrationPendingEmail) Then
                    _mobileOwnerRegistrationPendingEmail = registrationEmail
                End If
            End SyncLock
            WriteFenvodexMobileOwnerRegistrationLog("手機版自動歸戶待處理：" & ex.Message, False)
        Finally
            ' The task is cleared before the restart below, so
            ' TryStartPendingFenvodexMobileOwnerRegistration can begin a new one.
            SyncLock _mobileOwnerRegistrationGate
                _mobileOwnerRegistrationTask = Nothing
            End SyncLock
        End Try

        ' The restart runs after the task field was cleared, so a new registration can begin.
        If restartPending Then
            TryStartPendingFenvodexMobileOwnerRegistration()
        End If
    End Function

End Class

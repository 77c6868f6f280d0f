' Owner registration, owner email sync and binding requests all run over SendAsync, with shared
' state guarded by _stateLock. EnsureOwnerRegisteredByEmailAsync waits for the server through
' WaitForServerReadyAsync, then calls CompleteOwnerRegistrationAsync; if the owner was already
' verified, it runs SyncOwnerEmailIfMissingAsync. The email sync puts a TaskCompletionSource in
' _ownerEmailSyncRequests under its requestId and waits up to 15 seconds for it to be completed.
' Binding requests store their latest requestId in fields. Identity publishing sets a flag before
' sending and clears it if publishing fails.
Imports System.Threading
Imports Newtonsoft.Json.Linq

Partial Public Class FenvodexSyncClient
    Implements IDisposable

    ''' <summary>主動送出 owner email 補同步，只在伺服器已準備且確認 bindingOwnerEmail 仍為空時執行一次。</summary>
    Public Async Function SyncOwnerEmailIfMissingAsync(registrationEmail As String, Optional token As CancellationToken = Nothing) As Task
        ' A null email becomes empty and is trimmed before validation, so a blank or null address
        ' returns without sending.
        Dim ownerEmail = (If(registrationEmail, String.Empty)).Trim()
        If Not IsValidOwnerRegistrationEmail(ownerEmail) Then Return

        Dim requestId = "req_owner_email_sync_" & Guid.NewGuid().ToString("N")
        ' RunContinuationsAsynchronously keeps whoever completes this task from running the rest
        ' of this method inline on its own thread.
        Dim statusTask = New TaskCompletionSource(Of JObject)(TaskCreationOptions.RunContinuationsAsynchronously)
        SyncLock _stateLock
            ' The checks and the flag update share one lock, so concurrent callers can send at
            ' most one sync while the flag stays set; this method never clears it.
            If Not _serverReady OrElse Not IsOwnerClaimVerified Then Return
            ' _ownerEmailStored is nullable: Nothing (unknown) and True both skip, and only False
            ' continues.
            If Not _ownerEmailStored.HasValue OrElse _ownerEmailStored.Value Then Return
            If _ownerEmailSyncAttemptedForConnection Then Return
            _ownerEmailSyncAttemptedForConnection = True
            _ownerEmailSyncRequests(requestId) = statusTask
        End SyncLock

        Try
            Await SendAsync(New JObject(
                New JProperty("type", "ap.owner.email.sync"),
                New JProperty("requestId", requestId),
                New JProperty("deviceId", _options.DeviceId),
                New JProperty("email", ownerEmail)
             ), token)
            ' The delay uses the token, so cancellation ends it early; the branches below tell
            ' cancellation apart from a real 15-second timeout.
            Dim timeoutTask = Task.Delay(TimeSpan.FromSeconds(15), token)
            Dim completedTask = Await Task.WhenAny(statusTask.Task, timeoutTask)
            If completedTask Is statusTask.Task Then
                Dim response = Await statusTask.Task
                Dim status = NormalizeOwnerEmailSyncStatus(response.Value(Of String)("status"))
                RaiseEvent Log("Owner email sync status: " & status)
            ElseIf token.IsCancellationRequested Then
                RaiseEvent Log("Owner email sync status: cancelled")
            Else
                RaiseEvent Log("Owner email sync status: timeout")
            End If
        Catch ex As Exception
            ' This covers a failed or cancelled SendAsync and a faulted status task.
            RaiseEvent Log("Owner email sync status: failed")
        Finally
            ' The entry is removed in every outcome, so finished attempts don't stay in the
            ' dictionary.
            SyncLock _stateLock
                _ownerEmailSyncRequests.Remove(requestId)
            End SyncLock
        End Try
    End Function

    ''' <summary>等待同步主機就緒後完成下單機歸戶；已歸戶時只補同步 owner email。回覆逾時以同一冪等鍵重試到期限為止，其他失敗寫入 Log 後結束。</summary>
    Public Async Function EnsureOwnerRegisteredByEmailAsync(registrationEmail As String, timeout As TimeSpan, Optional token As CancellationToken = Nothing) As Task(Of JObject)
        ' The key is created once outside the loop, so every retry sends the same key.
        Dim idempotencyKey = Guid.NewGuid()
        Dim deadline = DateTime.UtcNow.Add(timeout)
        Do
            Dim failure As Exception = Nothing
            Try
                Dim remaining = deadline - DateTime.UtcNow
                ' Remaining time is clamped at zero. For example, with a 30 s timeout and 31 s
                ' already spent, the wait gets zero, checks readiness once, then throws
                ' TimeoutException.
                Await WaitForServerReadyAsync(If(remaining > TimeSpan.Zero, remaining, TimeSpan.Zero), token)
                Dim completion = Await CompleteOwnerRegistrationAsync(registrationEmail, idempotencyKey, token)
                ' A missing or null alreadyVerified counts as False and is logged as a fresh
                ' registration.
                If completion.Value(Of Boolean?)("alreadyVerified").GetValueOrDefault(False) Then
                    Await SyncOwnerEmailIfMissingAsync(registrationEmail, token)
                Else
                    RaiseEvent Log("Owner registration completed.")
                End If
                Return completion
            Catch ex As Exception
                failure = ex
            End Try
            ' Only a reply timeout before the deadline is retried; the owner proof is never skipped.
            If Not (TypeOf failure Is TimeoutException AndAlso DateTime.UtcNow < deadline AndAlso Not token.IsCancellationRequested) Then
                ' Any other failure, including cancellation, is logged and returns Nothing instead
                ' of throwing. A retry starts again at once, bounded only by the shared deadline.
                RaiseEvent Log("Owner registration pending: " & failure.Message)
                Return Nothing
            End If
        Loop
    End Function

    ''' <summary>
    ''' Polls every 100 ms and throws TimeoutException only after a check finds the server still not
    ''' ready at or past the deadline.
    ''' </summary>
    Private Async Function WaitForServerReadyAsync(timeout As TimeSpan, token As CancellationToken) As Task
        Dim deadline = DateTime.UtcNow.Add(timeout)
        Do
            token.ThrowIfCancellationRequested()
            If IsConnected AndAlso IsServerReady Then Exit Do
            If DateTime.UtcNow >= deadline Then Throw New TimeoutException("FenvoDex 同步主機尚未完成連線，請稍後重新登入或重啟下單機。")
            Await Task.Delay(100, token)
        Loop
    End Function

    Public Async Function RequestBindingListAsync(Optional token As CancellationToken = Nothing) As Task
        Dim requestId = "req_bindings_" & Guid.NewGuid().ToString("N")
        SyncLock _stateLock
            ' Each call replaces the stored id, so only the newest list request's id is kept.
            _mobileLogBindingRequestId = requestId
        End SyncLock
        Await SendAsync(New JObject(
            New JProperty("type", "binding.list.requested"),
            New JProperty("requestId", requestId),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("occurredAt", NowIso())
         ), token)
    End Function

    Public Async Function RequestBindingMembersAsync(Optional token As CancellationToken = Nothing) As Task(Of String)
        Dim requestId = "req_binding_members_" & Guid.NewGuid().ToString("N")
        SyncLock _stateLock
            _bindingMembersRequestId = requestId
        End SyncLock
        ' This sends the same message type as RequestBindingListAsync with includeMembers added.
        ' Its id goes to a separate field, and the caller also gets it back.
        Await SendAsync(New JObject(
            New JProperty("type", "binding.list.requested"),
            New JProperty("requestId", requestId),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("includeMembers", True),
            New JProperty("occurredAt", NowIso())
         ), token)
        Return requestId
    End Function

    Private Async Function PublishActiveAccountIdentityAfterBindingAsync(token As CancellationToken) As Task
        Dim accountId As String
        Dim displayName As String
        Dim broker As String
        Dim screenState As String

        ' The values are copied under the lock, so the sends below use one consistent snapshot.
        SyncLock _stateLock
            If _activeAccountIdentityPublishedForConnection Then Return
            If Not _mobileLogOutbox.IsBindingConfirmed Then Return
            If String.IsNullOrWhiteSpace(_activeAccountId) Then Return

            accountId = _activeAccountId.Trim()
            ' An empty account name falls back to the trimmed account id.
            displayName = If(String.IsNullOrWhiteSpace(_activeAccountName), accountId, _activeAccountName.Trim())
            broker = If(_activeBrokerName, String.Empty).Trim()
            screenState = _apScreenState
            ' The flag is set before any await, so a concurrent call returns early instead of
            ' publishing twice.
            _activeAccountIdentityPublishedForConnection = True
        End SyncLock

        Try
            Await PublishOrderAccountListAsync(New Object() {
                New JObject(
                    New JProperty("accountId", accountId),
                    New JProperty("accountName", displayName),
                    New JProperty("brokerName", broker),
                    New JProperty("isActive", True),
                    New JProperty("state", "online"),
                    New JProperty("screenState", screenState),
                    New JProperty("updatedAt", NowIso())
                )
            }, broker, token)
            Await PublishStatusAsync(screenState, displayName, "online", token)
        Catch
            ' A failure clears the flag so a later call can retry, and the exception is rethrown
            ' to the caller.
            SyncLock _stateLock
                _activeAccountIdentityPublishedForConnection = False
            End SyncLock
            Throw
        End Try
    End Function

    Public Async Function RemoveBindingAsync(bindingId As String, Optional requestId As String = Nothing, Optional token As CancellationToken = Nothing) As Task(Of String)
        If String.IsNullOrWhiteSpace(bindingId) Then Throw New ArgumentException("bindingId is required", NameOf(bindingId))
        ' A generated id is used when none is supplied. Any id, supplied or generated, must parse
        ' as a GUID or the call throws before sending.
        If String.IsNullOrWhiteSpace(requestId) Then requestId = CreateBindingRemovalRequestId()
        Dim requestGuid As Guid
        If Not Guid.TryParse(requestId, requestGuid) Then Throw New ArgumentException("requestId must be a GUID", NameOf(requestId))

        Await SendAsync(New JObject(
            New JProperty("type", "binding.remove.requested"),
            New JProperty("requestId", requestId),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("bindingId", bindingId.Trim()),
            New JProperty("occurredAt", NowIso())
         ), token)
        ' The id actually sent is returned, including a generated one.
        Return requestId
    End Function

End Class

' Holds the sync client's shared connection and account state, handles the server's
' owner-registration, owner-email and binding-list replies, and feeds the mobile log outbox. Every
' read or write of the shared fields in this file goes through `_stateLock`. Reply handlers match
' a message to a pending request by its `requestId`, complete that `TaskCompletionSource`, and
' raise the matching event. Per-connection flags decide whether the reconnect backoff restarts and
' whether an owner-proof invalidation event may still be raised. The constructor wires the outbox
' to this client's `SendAsync` and `IsConnected`, and `Dispose` tears it down before cancelling
' and releasing the connection objects.
Imports System.Net.WebSockets
Imports System.Threading
Imports Newtonsoft.Json.Linq

Partial Public Class FenvodexSyncClient
    Implements IDisposable

    ''' <summary>
    ''' A semaphore with one slot, so only one holder at a time; it is released in `Dispose`.
    ''' </summary>
    Private ReadOnly _sendLock As New SemaphoreSlim(1, 1)
    ''' <summary>
    ''' Guards the account fields, the server-ready and owner-claim state, the per-connection flags
    ''' and the two pending-request maps below.
    ''' </summary>
    Private ReadOnly _stateLock As New Object
    ''' <summary>
    ''' Pending owner-registration calls keyed by `requestId`; the accepted and failed handlers look
    ''' entries up here to complete them.
    ''' </summary>
    Private ReadOnly _ownerRegistrationRequests As New Dictionary(Of String, TaskCompletionSource(Of JObject))
    Private ReadOnly _ownerEmailSyncRequests As New Dictionary(Of String, TaskCompletionSource(Of JObject))
    Private _apScreenState As String = "trading"

    ''' <summary>
    ''' The id must be non-blank and is stored trimmed, while the name and broker are stored exactly
    ''' as given, including Nothing. Readers get the id back through `GetActiveAccountIdOrEmpty`.
    ''' </summary>
    Public Sub UpdateActiveOrderAccount(accountId As String, Optional accountName As String = Nothing, Optional brokerName As String = Nothing)
        If String.IsNullOrWhiteSpace(accountId) Then
            Throw New ArgumentException("accountId is required", NameOf(accountId))
        End If
        SyncLock _stateLock
            _activeAccountId = accountId.Trim()
            _activeAccountName = accountName
            _activeBrokerName = brokerName
        End SyncLock
    End Sub

    ''' <summary>
    ''' Picks a backoff delay from `delays` and advances `attempt` in place. The index is clamped to
    ''' the array bounds, so the last delay repeats once attempts run past the end. For example,
    ''' with delays {1,2,5}: attempt 0 returns 1 and leaves attempt at 1, and attempt 7 returns 5
    ''' and leaves it at 8. With `resetAttempt` set, the first delay is returned and attempt ends at
    ''' 1.
    ''' </summary>
    Friend Shared Function SelectNextReconnectDelay(delays As Integer(), ByRef attempt As Integer, resetAttempt As Boolean) As Integer
        If delays Is Nothing OrElse delays.Length = 0 Then
            Throw New ArgumentException("Reconnect delays are required.", NameOf(delays))
        End If
        If resetAttempt Then
            attempt = 0
        End If
        Dim index As Integer = Math.Min(Math.Max(0, attempt), delays.Length - 1)
        Dim delaySeconds As Integer = delays(index)
        ' Stops the counter at `Integer.MaxValue` so the increment cannot overflow.
        If attempt < Integer.MaxValue Then
            attempt += 1
        End If
        Return delaySeconds
    End Function

    Private Shared Function IsValidOwnerRegistrationEmail(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then
            Return False
        End If
        Try
            Dim parsed As New System.Net.Mail.MailAddress(value)
            Return String.Equals(parsed.Address, value, StringComparison.OrdinalIgnoreCase)
        Catch ex As FormatException
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Maps a server status onto the six known values, trimmed and lowercased; Nothing or any other
    ''' text becomes "unknown".
    ''' </summary>
    Private Shared Function NormalizeOwnerEmailSyncStatus(status As String) As String
        Select Case (If(status, String.Empty)).Trim().ToLowerInvariant()
            Case "stored", "already_stored", "mismatch", "unavailable", "already_processed", "not_verified"
                ' `status` cannot be Nothing here, because Nothing becomes an empty string in the
                ' Select and falls to Case Else.
                Return status.Trim().ToLowerInvariant()
            Case Else
                Return "unknown"
        End Select
    End Function
    ''' <summary>
    ''' Going not-ready clears the owner claim, the email-stored flag and the email-sync-attempted
    ''' flag, so the next connection starts from unknown owner state.
    ''' </summary>
    Private Sub SetServerReady(value As Boolean)
        SyncLock _stateLock
            _serverReady = value
            If Not value Then
                _ownerClaimStatus = Nothing
                _ownerEmailStored = Nothing
                _ownerEmailSyncAttemptedForConnection = False
            End If
        End SyncLock
    End Sub

    Private Sub MarkServerHelloReceivedForConnection()
        SyncLock _stateLock
            _serverHelloReceivedForConnection = True
        End SyncLock
    End Sub

    Private Sub MarkOwnerProofRejectedForConnection()
        SyncLock _stateLock
            _ownerProofRejectedForConnection = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Resets the backoff only if this connection got the server hello and the owner proof was not
    ''' rejected. A connection that dies after a proof rejection keeps escalating its delay.
    ''' </summary>
    Private Function ShouldResetReconnectAttempt() As Boolean
        SyncLock _stateLock
            Return _serverHelloReceivedForConnection AndAlso Not _ownerProofRejectedForConnection
        End SyncLock
    End Function

    ''' <summary>
    ''' A test-and-set under the lock: the first caller on a connection gets True, and every later
    ''' caller gets False until the flag is cleared elsewhere.
    ''' </summary>
    Private Function TryMarkOwnerProofInvalidationRaisedForConnection() As Boolean
        SyncLock _stateLock
            If _ownerProofInvalidationRaisedForConnection Then Return False
            _ownerProofInvalidationRaisedForConnection = True
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' Records the claim status, lowercased and trimmed, with a missing claim stored as an empty
    ''' string. `emailStored` is set only for "verified" with a real JSON boolean; otherwise it is
    ''' Nothing. For "unverified" or "proof_required", while a proof token is held, the saved proof
    ''' is deleted and the token cleared so that registration can run again.
    ''' </summary>
    Private Sub ApplyOwnerClaimStatus(ownerClaim As JObject)
        Dim rawStatus As String = If(ownerClaim Is Nothing, String.Empty, ownerClaim.Value(Of String)("status"))
        Dim normalizedStatus As String = (If(rawStatus, String.Empty)).Trim().ToLowerInvariant()
        Dim emailStored As Boolean? = Nothing
        If normalizedStatus = "verified" AndAlso ownerClaim IsNot Nothing Then
            Dim storedToken As JToken = ownerClaim("emailStored")
            If storedToken IsNot Nothing AndAlso storedToken.Type = JTokenType.Boolean Then
                emailStored = storedToken.Value(Of Boolean)()
            End If
        End If
        SyncLock _stateLock
            _ownerClaimStatus = normalizedStatus
            _ownerEmailStored = emailStored
        End SyncLock
        ' Any other status, such as "verified", leaves the stored proof untouched.
        If normalizedStatus <> "unverified" AndAlso normalizedStatus <> "proof_required" Then Exit Sub
        If String.IsNullOrWhiteSpace(_options.OwnerProofToken) Then Exit Sub
        Try
            Dim deletedFromMemoryStore As Boolean = False
            If _options.OwnerRegistrationSecurity IsNot Nothing Then
                _options.OwnerRegistrationSecurity.DeleteOwnerProof()
                deletedFromMemoryStore = True
            End If
            _options.OwnerProofToken = Nothing
            ' The invalidation event fires only when the secured store was actually cleared, and
            ' only once per connection.
            If deletedFromMemoryStore AndAlso TryMarkOwnerProofInvalidationRaisedForConnection() Then
                RaiseEvent OwnerProofInvalidated()
            End If
            RaiseEvent Log("本機下單機憑證已失效，將在帳戶登入成功後重新完成手機版歸戶。")
        Catch ex As Exception
            RaiseEvent Log("本機下單機憑證失效，但清除失敗；請重新啟動下單機後再試。")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the pending request, then requires `ownerProofToken` and a configured security
    ''' store. The proof is saved under `DeviceUuid`, or `DeviceId` when the UUID is blank. After
    ''' that, the token and the "verified" status are set, and the request and event are completed.
    ''' An unknown `requestId` leaves the request as Nothing, but the events are still raised.
    ''' </summary>
    Private Sub HandleOwnerRegistrationAccepted(message As JObject)
        Dim requestId As String = message.Value(Of String)("requestId")
        Dim request As TaskCompletionSource(Of JObject) = Nothing
        SyncLock _stateLock
            If Not String.IsNullOrWhiteSpace(requestId) Then
                _ownerRegistrationRequests.TryGetValue(requestId, request)
            End If
        End SyncLock
        Try
            Dim ownerProofToken As String = message.Value(Of String)("ownerProofToken")
            If String.IsNullOrWhiteSpace(ownerProofToken) Then
                Throw New InvalidOperationException("同步主機未回傳下單機憑證。")
            End If
            Dim proofDeviceId As String = If(String.IsNullOrWhiteSpace(_options.DeviceUuid), _options.DeviceId, _options.DeviceUuid)
            If _options.OwnerRegistrationSecurity Is Nothing Then
                Throw New InvalidOperationException("Owner registration security is not configured.")
            End If
            _options.OwnerRegistrationSecurity.SaveOwnerProof(ownerProofToken, proofDeviceId)
            _options.OwnerProofToken = ownerProofToken
            SyncLock _stateLock
                _ownerClaimStatus = "verified"
            End SyncLock
            ' `TrySetResult` and `TrySetException` do not throw if the same request was already
            ' completed by an earlier reply.
            request?.TrySetResult(message)
            RaiseEvent OwnerRegistrationCompleted(message)
        Catch ex As Exception
            request?.TrySetException(ex)
            RaiseEvent OwnerRegistrationFailed(New JObject(
                New JProperty("type", "ap.owner.registration.failed"),
                New JProperty("requestId", requestId),
                New JProperty("code", "AP_OWNER_PROOF_SAVE_FAILED"),
                New JProperty("message", "下單機已通過驗證，但本機憑證保存失敗。")))
        End Try
    End Sub

    ''' <summary>
    ''' Faults the pending request with "code：reason", or with the reason alone when no code is
    ''' given; a blank reason gets a default text. The server message itself is passed to the event
    ''' unchanged.
    ''' </summary>
    Private Sub HandleOwnerRegistrationFailed(message As JObject)
        Dim requestId As String = message.Value(Of String)("requestId")
        Dim request As TaskCompletionSource(Of JObject) = Nothing
        SyncLock _stateLock
            If Not String.IsNullOrWhiteSpace(requestId) Then
                _ownerRegistrationRequests.TryGetValue(requestId, request)
            End If
        End SyncLock
        Dim code As String = message.Value(Of String)("code")
        Dim reason As String = message.Value(Of String)("message")
        If String.IsNullOrWhiteSpace(reason) Then
            reason = "FenvoDex 下單機歸戶失敗。"
        End If
        request?.TrySetException(New InvalidOperationException(If(String.IsNullOrWhiteSpace(code), reason, code & "：" & reason)))
        RaiseEvent OwnerRegistrationFailed(message)
    End Sub
    ''' <summary>
    ''' Marks the owner email as stored only when the reply matches a pending request and its status
    ''' is "stored" or "already_stored". The request gets the raw message either way.
    ''' </summary>
    Private Sub HandleOwnerEmailSyncResult(message As JObject)
        Dim requestId As String = message.Value(Of String)("requestId")
        Dim status As String = NormalizeOwnerEmailSyncStatus(message.Value(Of String)("status"))
        Dim request As TaskCompletionSource(Of JObject) = Nothing
        SyncLock _stateLock
            If Not String.IsNullOrWhiteSpace(requestId) Then
                _ownerEmailSyncRequests.TryGetValue(requestId, request)
            End If
            If request IsNot Nothing AndAlso (status = "stored" OrElse status = "already_stored") Then
                _ownerEmailStored = True
            End If
        End SyncLock
        request?.TrySetResult(message)
    End Sub
    ''' <summary>
    ''' Returns a result only for this device's reply to the current pending request, compared
    ''' ordinally. Clearing the pending id makes a second reply with the same id return Nothing.
    ''' </summary>
    Private Function TryCreateBindingMembersResult(message As JObject) As FenvodexBindingMembersResult
        If message Is Nothing OrElse message.Value(Of String)("deviceId") <> _options.DeviceId Then Return Nothing
        SyncLock _stateLock
            Dim requestId As String = message.Value(Of String)("requestId")
            If String.IsNullOrWhiteSpace(_bindingMembersRequestId) OrElse Not String.Equals(requestId, _bindingMembersRequestId, StringComparison.Ordinal) Then Return Nothing
            _bindingMembersRequestId = Nothing
        End SyncLock
        Return FenvodexBindingMembersResult.FromMessage(message)
    End Function
    Public ReadOnly Property HasConfirmedMobileBinding As Boolean
        Get
            Return _mobileLogOutbox.IsBindingConfirmed
        End Get
    End Property

    ''' <summary>
    ''' Ignored when `bindings` is not an array, the device differs, the client is disposed or
    ''' cancelled, or the `requestId` is not the pending one. Unlike the members reply, the pending
    ''' id is kept here, so repeated lists for the same request are applied again.
    ''' </summary>
    Private Sub ApplyMobileLogBindingList(message As JObject)
        Dim bindingsArray As JArray = TryCast(message("bindings"), JArray)
        If bindingsArray Is Nothing OrElse message.Value(Of String)("deviceId") <> _options.DeviceId Then Exit Sub
        SyncLock _stateLock
            If _disposed OrElse (_cts IsNot Nothing AndAlso _cts.IsCancellationRequested) Then Exit Sub
            If String.IsNullOrWhiteSpace(_mobileLogBindingRequestId) OrElse message.Value(Of String)("requestId") <> _mobileLogBindingRequestId Then Exit Sub
            Dim hasActiveBinding As Boolean = False
            For Each bindingToken As JToken In bindingsArray
                Dim bindingObject As JObject = TryCast(bindingToken, JObject)
                ' One object with status "active", compared without case, is enough; non-object
                ' entries are skipped.
                If bindingObject IsNot Nothing AndAlso String.Equals(bindingToken.Value(Of String)("status"), "active", StringComparison.OrdinalIgnoreCase) Then
                    hasActiveBinding = True
                    Exit For
                End If
            Next
            ' The second argument is three times the heartbeat, with a floor of 10. For example, a
            ' heartbeat of 5 gives 30, and 20 gives 60.
            _mobileLogOutbox.UpdateBinding(hasActiveBinding, Math.Max(10, _options.HeartbeatSeconds) * 3)
        End SyncLock
    End Sub

    ''' <summary>
    ''' The "N" format gives 32 hex digits without hyphens.
    ''' </summary>
    Public Shared Function CreateBindingRemovalRequestId() As String
        Return Guid.NewGuid().ToString("N")
    End Function

    ''' <summary>
    ''' Passing no date or time makes the occurrence time the current time.
    ''' </summary>
    Public Function PublishMobileLogAsync(category As String, content As String, Optional token As CancellationToken = Nothing) As Task(Of Boolean)
        Return PublishMobileLogAsync(category, content, Nothing, Nothing, token)
    End Function

    ''' <summary>
    ''' Turns each row into a date/time/category/content object, finding cells by name and falling
    ''' back to columns 0 to 3. A blank date takes the trimmed `logDate`, a blank category becomes
    ''' "系統", and rows with no content are dropped. A Nothing table yields an empty list.
    ''' </summary>
    Public Shared Function BuildMobileLogItemsFromDtLog(logDate As String, table As DataTable) As IEnumerable(Of JObject)
        Dim items As New List(Of JObject)()
        If table Is Nothing Then Return items
        For Each row As DataRow In table.Rows
            Dim rowDate As String = FirstLogCell(row, 0, "日期", "date", "Date", "logDate", "LogDate", "日誌日期", "紀錄日期", "記錄日期")
            Dim rowTime As String = FirstLogCell(row, 1, "時間", "time", "Time", "logTime", "LogTime", "日誌時間", "紀錄時間", "記錄時間")
            Dim rowCategory As String = FirstLogCell(row, 2, "類別", "category", "Category", "type", "Type", "分類")
            Dim rowContent As String = FirstLogCell(row, 3, "訊息", "內容", "content", "Content", "message", "Message", "text", "Text", "說明", "描述")
            If String.IsNullOrWhiteSpace(rowDate) Then rowDate = If(logDate, "").Trim()
            If String.IsNullOrWhiteSpace(rowCategory) Then rowCategory = "系統"
            If String.IsNullOrWhiteSpace(rowContent) Then Continue For
            items.Add(New JObject(
                New JProperty("date", rowDate),
                New JProperty("time", rowTime),
                New JProperty("category", rowCategory),
                New JProperty("content", rowContent)))
        Next
        Return items
    End Function

    ''' <summary>
    ''' Checks the token once, then enqueues right away and returns an already-completed task
    ''' holding the outbox's result. The item is stored under the current account id, which may be
    ''' empty.
    ''' </summary>
    Public Function PublishMobileLogAsync(category As String, content As String, logDate As String, logTime As String, Optional token As CancellationToken = Nothing) As Task(Of Boolean)
        token.ThrowIfCancellationRequested()
        Dim occurredAt As String = BuildLogOccurredAt(logDate, logTime)
        Dim activeAccountId As String = GetActiveAccountIdOrEmpty()
        Return Task.FromResult(_mobileLogOutbox.Enqueue(activeAccountId, category, content, logDate, logTime, occurredAt))
    End Function

    Private Function GetActiveAccountIdOrEmpty() As String
        SyncLock _stateLock
            Return If(String.IsNullOrWhiteSpace(_activeAccountId), "", _activeAccountId)
        End SyncLock
    End Function

    Private Function GetActiveBrokerNameOrEmpty() As String
        SyncLock _stateLock
            Return If(String.IsNullOrWhiteSpace(_activeBrokerName), "", _activeBrokerName)
        End SyncLock
    End Function

    ''' <summary>
    ''' Used where an operation cannot proceed without an account, so an unset or blank account
    ''' throws instead of returning an empty string.
    ''' </summary>
    Private Function GetRequiredActiveAccountId() As String
        Dim accountId As String = GetActiveAccountIdOrEmpty()
        If String.IsNullOrWhiteSpace(accountId) Then Throw New InvalidOperationException("Active order account is not set.")
        Return accountId
    End Function

    ''' <summary>
    ''' Both ids must be non-blank; they are trimmed and compared without regard to case.
    ''' </summary>
    Private Function IsCommandForActiveAccount(commandAccountId As String) As Boolean
        Dim activeAccountId As String = GetActiveAccountIdOrEmpty()
        If String.IsNullOrWhiteSpace(activeAccountId) Then Return False
        If String.IsNullOrWhiteSpace(commandAccountId) Then Return False
        Return String.Equals(activeAccountId.Trim(), commandAccountId.Trim(), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Nothing becomes a JSON null, an existing `JToken` is returned as the same instance, and
    ''' anything else is serialized with `FromObject`.
    ''' </summary>
    Private Shared Function ToJToken(value As Object) As JToken
        If value Is Nothing Then Return JValue.CreateNull()
        Dim token As JToken = TryCast(value, JToken)
        If token IsNot Nothing Then Return token
        Return JToken.FromObject(value)
    End Function

    ''' <summary>
    ''' Values that do not serialize to an object are wrapped, so 5 becomes {"value":5}; Nothing
    ''' becomes an empty object.
    ''' </summary>
    Private Shared Function ToJObject(value As Object) As JObject
        If value Is Nothing Then Return New JObject()
        Dim obj As JObject = TryCast(value, JObject)
        If obj IsNot Nothing Then Return obj
        Dim token As JToken = ToJToken(value)
        obj = TryCast(token, JObject)
        If obj IsNot Nothing Then Return obj
        Return New JObject(New JProperty("value", token))
    End Function

    Private Shared Function ToJArray(items As IEnumerable(Of Object)) As JArray
        Dim array As New JArray()
        If items Is Nothing Then Return array
        For Each item As Object In items
            array.Add(ToJToken(item))
        Next
        Return array
    End Function

    ''' <summary>
    ''' Local time with its offset, in round-trip ("o") format.
    ''' </summary>
    Private Shared Function NowIso() As String
        Return DateTimeOffset.Now.ToString("o")
    End Function
    ''' <summary>
    ''' Joins date and time with a space and parses the result with the current culture. A time
    ''' alone parses against today's date. Unparseable or empty input falls back to now. A parsed
    ''' value with unspecified kind takes the local offset.
    ''' </summary>
    Private Shared Function BuildLogOccurredAt(logDate As String, logTime As String) As String
        Dim datePart As String = If(logDate, "").Trim()
        Dim timePart As String = If(logTime, "").Trim()
        Dim combined As String = (datePart & " " & timePart).Trim()
        If combined <> "" Then
            Dim parsed As DateTime
            If DateTime.TryParse(combined, parsed) Then
                Return New DateTimeOffset(parsed).ToString("o")
            End If
        End If
        Return NowIso()
    End Function

    ''' <summary>
    ''' Tries three passes, returning the first non-empty cell: exact column names in the given
    ''' order, then names equal after `NormalizeLogColumnName` (so "Log_Date" matches "logDate"),
    ''' then the fallback column by position.
    ''' </summary>
    Private Shared Function FirstLogCell(row As DataRow, fallbackIndex As Integer, ParamArray names As String()) As String
        If row Is Nothing OrElse row.Table Is Nothing Then Return ""
        For Each columnName As String In names
            If Not String.IsNullOrWhiteSpace(columnName) AndAlso row.Table.Columns.Contains(columnName) Then
                Dim value As String = CleanLogCell(row(columnName))
                If value <> "" Then Return value
            End If
        Next
        Dim wantedNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each name As String In names
            wantedNames.Add(NormalizeLogColumnName(name))
        Next
        For Each col As DataColumn In row.Table.Columns
            If wantedNames.Contains(NormalizeLogColumnName(col.ColumnName)) Then
                Dim value As String = CleanLogCell(row(col))
                If value <> "" Then Return value
            End If
        Next
        If fallbackIndex >= 0 AndAlso fallbackIndex < row.ItemArray.Length Then
            ' The positional cell is returned even when it is empty.
            Return CleanLogCell(row(fallbackIndex))
        End If
        Return ""
    End Function

    Private Shared Function CleanLogCell(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return ""
        Return value.ToString().Trim()
    End Function

    ''' <summary>
    ''' Removes spaces, underscores, hyphens and both colon forms, then lowercases, so "Log Time:"
    ''' becomes "logtime".
    ''' </summary>
    Private Shared Function NormalizeLogColumnName(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace(" ", "").Replace("_", "").Replace("-", "").Replace("：", "").Replace(":", "").Trim().ToLowerInvariant()
    End Function

    Private Shared Function NewEventId(prefix As String) As String
        ' Yields "evt_", the prefix, "_", and then the current Unix time in milliseconds.
        Return "evt_" & prefix & "_" & DateTimeOffset.UtcNow.ToUnixTimeMilliseconds().ToString()
    End Function
    ''' <summary>
    ''' Adapter passed to the outbox as its logger, so outbox messages reach the client's `Log`
    ''' event.
    ''' </summary>
    Private Sub ReportMobileLogOutboxMessage(message As String)
        RaiseEvent Log(message)
    End Sub

    ''' <summary>
    ''' The `_disposed` flag makes repeat calls no-ops. The outbox is disposed first, and the token
    ''' source is cancelled before the socket and semaphore are released; it is disposed last.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _disposed Then Exit Sub
        _disposed = True
        _mobileLogOutbox.Dispose()
        _cts?.Cancel()
        _socket?.Dispose()
        _sendLock.Dispose()
        _cts?.Dispose()
    End Sub

    ''' <summary>
    ''' Requires options with a non-blank `DeviceId`. The starting account id comes from the options
    ''' untrimmed, unlike `UpdateActiveOrderAccount`. The outbox is built with a sender that
    ''' forwards batches through `SendAsync` and a check that reads `IsConnected` on each call, not
    ''' once at construction.
    ''' </summary>
    Public Sub New(options As FenvodexSyncOptions)
        If options Is Nothing Then Throw New ArgumentNullException(NameOf(options))
        If String.IsNullOrWhiteSpace(options.DeviceId) Then Throw New ArgumentException("DeviceId is required", NameOf(options))
        _options = options
        _activeAccountId = options.AccountId
        Dim outboxDirectory As String = ResolveMobileLogOutboxDirectory(options.MobileLogOutboxDirectory)
        _mobileLogOutbox = New FenvodexMobileLogOutbox(options.DeviceId, outboxDirectory, options.MobileLogOutboxMaxItems,
            New FenvodexMobileLogBatchSender(Async Function(payload As JObject, token As CancellationToken)
                                              Await SendAsync(payload, token)
                                          End Function),
            New Func(Of Boolean)(Function() IsConnected),
            New FenvodexMobileLogOutboxLogger(AddressOf ReportMobileLogOutboxMessage))
    End Sub

End Class

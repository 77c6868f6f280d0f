' Sends device requests over the client's connection and executes commands pushed to it. A
' dispatched command is acknowledged first, then checked against the active account and passed to
' the pluggable CommandHandler, and its outcome goes back as a result message. Binding-code and
' owner-verification requests are sent without waiting for a reply. Owner registration instead
' waits for a reply matched by request id through the _ownerRegistrationRequests map, which is
' guarded by _stateLock and cleaned up on every exit path.
Option Strict On
Option Explicit On

Imports System.Net.WebSockets
Imports System.Threading
Imports System.Threading.Tasks
Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Management
Imports System.Security.Cryptography
Imports System.Collections.Concurrent
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class FenvodexSyncClient
    Implements IDisposable

    ''' <summary>
    ''' The ack goes out before any check, so the sender learns of receipt even when the command is
    ''' then rejected. Once the ack succeeds, each path ends in a result message carrying the same
    ''' command and account ids.
    ''' </summary>
    Private Async Function HandleCommandDispatchAsync(command As JObject, token As CancellationToken) As Task
        Dim parsed As New FenvodexCommandEventArgs(command)
        Await SendCommandAckAsync(parsed.CommandId, parsed.AccountId, token)

        Dim result As FenvodexCommandExecutionResult
        Try
            ' Commands addressed to an account other than the active one are refused before the
            ' handler ever sees them.
            If Not IsCommandForActiveAccount(parsed.AccountId) Then
                result = FenvodexCommandExecutionResult.Fail("AP 目前下單帳號已切換，請重新整理手機畫面後再操作。")
            ElseIf CommandHandler Is Nothing Then
                result = FenvodexCommandExecutionResult.Fail("AP 尚未接上本機指令執行器。")
            Else
                result = Await CommandHandler.Invoke(parsed)
                ' A handler that returns Nothing is treated as success with a generic message.
                If result Is Nothing Then result = FenvodexCommandExecutionResult.Ok("AP 已完成指令。")
            End If
        Catch ex As Exception
            ' Any exception from the handler becomes a failed result, so the sender still receives
            ' an answer.
            result = FenvodexCommandExecutionResult.Fail($"AP 執行失敗：{ex.Message}")
        End Try

        Await SendCommandResultAsync(parsed.CommandId, parsed.AccountId, result.Success, result.Message, token)
    End Function

    Public Async Function RequestBindingCodeAsync(
        Optional token As CancellationToken = Nothing
    ) As Task
        Await SendAsync(New JObject(
            New JProperty("type", "binding.code.requested"),
            New JProperty("requestId", $"req_ap_{DateTimeOffset.UtcNow.ToUnixTimeMilliseconds()}"),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("deviceUuid", If(String.IsNullOrWhiteSpace(_options.DeviceUuid), _options.DeviceId, _options.DeviceUuid)),
            New JProperty("occurredAt", NowIso())
        ), token)
    End Function

    Public Async Function RequestOwnerAccountVerificationAsync(
        email As String,
        Optional token As CancellationToken = Nothing
    ) As Task
        ' Validation throws before anything is sent. The email itself is sent trimmed.
        If String.IsNullOrWhiteSpace(email) Then
            Throw New ArgumentException("Email is required", NameOf(email))
        End If

        Await SendAsync(New JObject(
            New JProperty("type", "ap.owner.verification.requested"),
            New JProperty("requestId", $"req_owner_verify_{Guid.NewGuid():N}"),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("email", email.Trim()),
            New JProperty("occurredAt", NowIso())
        ), token)
    End Function

    Public Async Function SubmitOwnerAccountVerificationAsync(
        challengeId As String,
        code As String,
        Optional token As CancellationToken = Nothing
    ) As Task
        If String.IsNullOrWhiteSpace(challengeId) Then
            Throw New ArgumentException("ChallengeId is required", NameOf(challengeId))
        End If
        If String.IsNullOrWhiteSpace(code) Then
            Throw New ArgumentException("Code is required", NameOf(code))
        End If

        Await SendAsync(New JObject(
            New JProperty("type", "ap.owner.verification.submitted"),
            New JProperty("requestId", $"req_owner_submit_{Guid.NewGuid():N}"),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("challengeId", challengeId.Trim()),
            New JProperty("code", code.Trim()),
            New JProperty("occurredAt", NowIso())
        ), token)
    End Function

    Public Async Function CompleteOwnerRegistrationAsync(
        registrationEmail As String,
        Optional idempotencyKey As Guid = Nothing,
        Optional token As CancellationToken = Nothing
    ) As Task(Of JObject)
        If String.IsNullOrWhiteSpace(registrationEmail) Then
            Throw New ArgumentException("Registration email is required.", NameOf(registrationEmail))
        End If

        ' Waits up to 20 seconds for the server to be ready. If the owner is already verified
        ' afterwards, a synthetic accepted reply is returned and nothing is sent.
        Await WaitForServerReadyAsync(TimeSpan.FromSeconds(20), token)
        If IsOwnerClaimVerified Then
            Return New JObject(
                New JProperty("type", "ap.owner.registration.accepted"),
                New JProperty("alreadyVerified", True)
            )
        End If

        Dim requestId = $"req_owner_registration_{Guid.NewGuid():N}"
        ' The default Guid.Empty becomes a fresh key, so a caller retrying the same registration
        ' must pass its own key each time to reuse it.
        Dim registrationKey = If(idempotencyKey = Guid.Empty, Guid.NewGuid(), idempotencyKey)
        ' RunContinuationsAsynchronously keeps whoever completes this source from running the
        ' awaiting code inline on its own thread.
        Dim completion As New TaskCompletionSource(Of JObject)(TaskCreationOptions.RunContinuationsAsynchronously)
        SyncLock _stateLock
            ' The entry is registered before sending, so a reply that arrives immediately can
            ' still find it by requestId.
            _ownerRegistrationRequests(requestId) = completion
        End SyncLock

        Try
            Dim deviceUuid = If(String.IsNullOrWhiteSpace(_options.DeviceUuid),
                _options.DeviceId,
                _options.DeviceUuid)
            If _options.OwnerRegistrationSecurity Is Nothing Then
                Throw New InvalidOperationException("Owner registration security is not configured.")
            End If
            Dim acceptCommand = _options.OwnerRegistrationSecurity.CreateCompletionMessage(
                _options.DeviceId,
                deviceUuid,
                _options.DeviceName,
                _options.ApVersion,
                registrationEmail,
                registrationKey,
                requestId)

            Await SendAsync(acceptCommand, token)
            ' The 15-second delay shares the caller's token. If the token is cancelled at, say, 5
            ' seconds, WhenAny returns the delay, and awaiting it throws a cancellation instead of
            ' the TimeoutException.
            Dim timeout = Task.Delay(TimeSpan.FromSeconds(15), token)
            Dim finished = Await Task.WhenAny(completion.Task, timeout)
            If ReferenceEquals(finished, completion.Task) Then Return Await completion.Task
            Await timeout
            Throw New TimeoutException("FenvoDex 下單機歸戶回覆逾時，稍後可安全重試。")
        Finally
            ' Removing the entry here covers success, timeout, cancellation, and the
            ' missing-security exception alike, so no stale request stays in the map.
            SyncLock _stateLock
                _ownerRegistrationRequests.Remove(requestId)
            End SyncLock
        End Try
    End Function

End Class

' Builds JSON event messages and writes them to an open WebSocket. The messages cover performance
' snapshots, mobile log snapshots, summaries and pages, and command acknowledgements and results.
' Each publish method builds an envelope holding a type, the device id from _options, an account
' id, an occurredAt time and a nested data object. It then passes the envelope to SendAsync, which
' serializes it and writes it as a single text message. The socket must already be open, and every
' write goes through _sendLock so that callers' sends don't overlap.
Option Strict On
Option Explicit On

Imports System.Net.Http
Imports System.Net.WebSockets
Imports System.Text
Imports System.Threading
Imports System.Threading.Tasks
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class FenvodexSyncClient
    Implements IDisposable

    ''' <summary>
    ''' Handler signature that carries a binding-code event argument together with its sender.
    ''' </summary>
    Public Delegate Sub BindingCodeCreatedEventHandler(sender As Object, e As FenvodexBindingCodeEventArgs)
    ''' <summary>
    ''' Handler signature that receives the completed binding message as raw JSON.
    ''' </summary>
    Public Delegate Sub BindingCompletedEventHandler(message As JObject)

    Public Async Function PublishPerformanceSnapshotAsync(snapshot As Object,
                                                          Optional range As String = "d30",
                                                          Optional token As CancellationToken = Nothing) As Task
        Dim accountId As String = GetRequiredActiveAccountId()
        ' A Nothing or whitespace-only range falls back to "d30", and any other value is trimmed,
        ' so " d7 " becomes "d7".
        Dim normalizedRange As String = If(String.IsNullOrWhiteSpace(range), "d30", range.Trim())
        Dim snapshotJson As JObject = ToJObject(snapshot)
        ' These assignments overwrite any accountId or range already in the snapshot, so the
        ' snapshot always matches the envelope.
        snapshotJson("accountId") = accountId
        snapshotJson("range") = normalizedRange
        ' The check is only for a missing key. A property that is present with an explicit JSON
        ' null comes back as a null JValue, not Nothing, so it is kept.
        If snapshotJson("updatedAt") Is Nothing Then
            snapshotJson("updatedAt") = NowIso()
        End If

        ' accountId and range are written three times, in the envelope, in data and inside the
        ' snapshot, so a reader at any level finds them.
        Dim payload As New JObject(
            New JProperty("type", "performance.snapshot"),
            New JProperty("eventId", NewEventId("performance")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", accountId),
            New JProperty("range", normalizedRange),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", New JObject(
                New JProperty("accountId", accountId),
                New JProperty("range", normalizedRange),
                New JProperty("snapshot", snapshotJson))))

        Await SendAsync(payload, token)
    End Function

    Public Async Function PublishMobileLogsSnapshotAsync(logDate As String,
                                                         items As IEnumerable(Of JObject),
                                                         Optional token As CancellationToken = Nothing) As Task
        Dim array As New JArray()
        ' A Nothing sequence produces an empty array with total 0. Nothing entries are skipped, so
        ' three items with one Nothing give a total of 2.
        If items IsNot Nothing Then
            For Each item As JObject In items
                If item IsNot Nothing Then array.Add(item)
            Next
        End If

        Dim payload As New JObject(
            New JProperty("type", "mobile.logs.snapshot"),
            New JProperty("eventId", NewEventId("logs")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", GetActiveAccountIdOrEmpty()),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", New JObject(
                New JProperty("date", logDate),
                New JProperty("items", array),
                New JProperty("total", array.Count),
                New JProperty("updatedAt", NowIso()))))

        Await SendAsync(payload, token)
    End Function

    Public Async Function PublishMobileLogsSummaryAsync(logDate As String,
                                                        summary As JObject,
                                                        requestId As String,
                                                        Optional token As CancellationToken = Nothing) As Task
        If summary Is Nothing Then Throw New ArgumentNullException(NameOf(summary))

        Dim accountId As String = GetRequiredActiveAccountId()
        ' The deep clone keeps the caller's summary unchanged when fields are overwritten below. A
        ' Nothing logDate or requestId becomes "".
        Dim data As JObject = DirectCast(summary.DeepClone(), JObject)
        data("accountId") = accountId
        data("date") = If(logDate, "").Trim()
        data("requestId") = If(requestId, "").Trim()
        ' Value(Of String) yields Nothing for a missing key or a null value, and the whitespace
        ' check also catches "". So "updatedAt": "" is replaced with the current time, while an
        ' existing timestamp is kept.
        If String.IsNullOrWhiteSpace(data.Value(Of String)("updatedAt")) Then
            data("updatedAt") = NowIso()
        End If

        Dim payload As New JObject(
            New JProperty("type", "mobile.logs.summary"),
            New JProperty("eventId", NewEventId("logs_summary")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", accountId),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", data))

        Await SendAsync(payload, token)
    End Function

    Public Async Function PublishMobileLogsPageAsync(logDate As String,
                                                     page As JObject,
                                                     requestId As String,
                                                     Optional token As CancellationToken = Nothing) As Task
        If page Is Nothing Then Throw New ArgumentNullException(NameOf(page))

        Dim accountId As String = GetRequiredActiveAccountId()
        ' Follows the same cloning and field rules as PublishMobileLogsSummaryAsync, and only the
        ' message type and event-id prefix differ.
        Dim data As JObject = DirectCast(page.DeepClone(), JObject)
        data("accountId") = accountId
        data("date") = If(logDate, "").Trim()
        data("requestId") = If(requestId, "").Trim()
        If String.IsNullOrWhiteSpace(data.Value(Of String)("updatedAt")) Then
            data("updatedAt") = NowIso()
        End If

        Dim payload As New JObject(
            New JProperty("type", "mobile.logs.page"),
            New JProperty("eventId", NewEventId("logs_page")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", accountId),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", data))

        Await SendAsync(payload, token)
    End Function

    Public Async Function SendCommandAckAsync(commandId As String,
                                              accountId As String,
                                              Optional token As CancellationToken = Nothing) As Task
        ' One timestamp is used for both occurredAt and acknowledgedAt so the two values match
        ' exactly.
        Dim occurredAt As String = NowIso()
        Dim payload As New JObject(
            New JProperty("type", "command.ack"),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", If(String.IsNullOrWhiteSpace(accountId), GetActiveAccountIdOrEmpty(), accountId)),
            New JProperty("commandId", commandId),
            New JProperty("occurredAt", occurredAt),
            New JProperty("data", New JObject(
                New JProperty("commandId", commandId),
                New JProperty("state", "acknowledged"),
                New JProperty("message", "AP 已接收指令，正在處理。"),
                New JProperty("acknowledgedAt", occurredAt))))

        Await SendAsync(payload, token)
    End Function

    Public Async Function SendCommandResultAsync(commandId As String,
                                                 accountId As String,
                                                 success As Boolean,
                                                 message As String,
                                                 Optional token As CancellationToken = Nothing) As Task
        Dim completedAt As String = NowIso()
        ' The same value is written to both state and status in data.
        Dim state As String = If(success, "success", "failed")
        Dim payload As New JObject(
            New JProperty("type", "command.result"),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", If(String.IsNullOrWhiteSpace(accountId), GetActiveAccountIdOrEmpty(), accountId)),
            New JProperty("commandId", commandId),
            New JProperty("occurredAt", completedAt),
            New JProperty("data", New JObject(
                New JProperty("commandId", commandId),
                New JProperty("state", state),
                New JProperty("status", state),
                New JProperty("message", If(String.IsNullOrWhiteSpace(message), If(success, "AP 已完成指令。", "AP 執行失敗，請回桌機確認。"), message)),
                New JProperty("completedAt", completedAt))))

        Await SendAsync(payload, token)
    End Function

    Public Async Function SendAsync(payload As Object, Optional token As CancellationToken = Nothing) As Task
        ' The socket is checked before serializing, so a closed or absent socket fails fast and
        ' nothing is sent.
        If _socket Is Nothing OrElse _socket.State <> WebSocketState.Open Then
            Throw New InvalidOperationException("WebSocket is not open.")
        End If

        Dim settings As New Newtonsoft.Json.JsonSerializerSettings()
        ' Ignore tells the serializer to leave out null-valued members, for example Nothing
        ' properties of a plain object passed as payload.
        settings.NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore
        Dim json As String = JsonConvert.SerializeObject(payload, settings)
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(json)

        ' The wait happens outside the Try. If token cancels before the lock is acquired, Release
        ' is never called, which keeps the lock count correct.
        Await _sendLock.WaitAsync(token)
        Try
            ' endOfMessage is True, so the whole UTF-8 JSON text goes out as one complete text
            ' message.
            Await _socket.SendAsync(New ArraySegment(Of Byte)(bytes),
                                    WebSocketMessageType.Text,
                                    True,
                                    token)
        Finally
            ' Releasing in Finally frees the lock even when the send faults or is cancelled, so
            ' later sends are not blocked.
            _sendLock.Release()
        End Try
    End Function

End Class

' Publishes device status and account-scoped snapshots as JSON event envelopes over the sync
' connection. Each method builds a JObject carrying type, an eventId from NewEventId with a
' per-event prefix, deviceId, an occurredAt timestamp from NowIso and a data payload, then awaits
' SendAsync with the caller's token. Device identity and version come from the shared _options.
' Account-scoped events take their account id from GetRequiredActiveAccountId unless the caller
' supplies a non-blank one. Status events read the active account and broker through the OrEmpty
' helpers instead.
Imports System
Imports System.Collections.Generic
Imports System.Net.WebSockets
Imports System.Threading
Imports System.Threading.Tasks
Imports Newtonsoft.Json.Linq

Partial Public Class FenvodexSyncClient
    Implements IDisposable

    ''' <summary>
    ''' When screenState is "login", currentAccountId is sent as JSON null rather than the active
    ''' account. A Nothing currentAccountName is sent as null too.
    ''' </summary>
    Public Async Function PublishStatusAsync(screenState As String,
                                             Optional currentAccountName As String = Nothing,
                                             Optional connectionState As String = "online",
                                             Optional token As CancellationToken = Nothing) As Task
        Await SendAsync(New JObject(
            New JProperty("type", "ap.status.updated"),
            New JProperty("eventId", NewEventId("status")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", New JObject(
                New JProperty("deviceId", _options.DeviceId),
                New JProperty("deviceName", _options.DeviceName),
                New JProperty("connectionState", connectionState),
                New JProperty("screenState", screenState),
                New JProperty("currentAccountId", If(screenState = "login", Nothing, GetActiveAccountIdOrEmpty())),
                New JProperty("currentAccountName", currentAccountName),
                New JProperty("currentBrokerName", GetActiveBrokerNameOrEmpty()),
                New JProperty("apVersion", _options.ApVersion)))), token)
    End Function

    ''' <summary>
    ''' Uses the same "ap.status.updated" type as PublishStatusAsync, so receivers handle both
    ''' alike. connectionState is fixed to "online". Each boolean is paired with a derived state
    ''' string: BrokerConnected=False, SignalConnected=True and CredentialValid=False give
    ''' "offline", "normal" and "invalid".
    ''' </summary>
    Public Async Function PublishConnectionStatusAsync(BrokerConnected As Boolean,
                                                       SignalConnected As Boolean,
                                                       CredentialValid As Boolean,
                                                       Optional CredentialExpiresAt As String = Nothing,
                                                       Optional ScreenState As String = "trading",
                                                       Optional CurrentAccountName As String = Nothing,
                                                       Optional token As CancellationToken = Nothing) As Task
        Await SendAsync(New JObject(
            New JProperty("type", "ap.status.updated"),
            New JProperty("eventId", NewEventId("connection_status")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", New JObject(
                New JProperty("deviceId", _options.DeviceId),
                New JProperty("deviceName", _options.DeviceName),
                New JProperty("connectionState", "online"),
                New JProperty("screenState", ScreenState),
                New JProperty("currentAccountId", If(ScreenState = "login", Nothing, GetActiveAccountIdOrEmpty())),
                New JProperty("currentAccountName", CurrentAccountName),
                New JProperty("currentBrokerName", GetActiveBrokerNameOrEmpty()),
                New JProperty("brokerConnected", BrokerConnected),
                New JProperty("brokerState", If(BrokerConnected, "online", "offline")),
                New JProperty("signalConnected", SignalConnected),
                New JProperty("signalState", If(SignalConnected, "normal", "offline")),
                New JProperty("credentialValid", CredentialValid),
                New JProperty("credentialState", If(CredentialValid, "valid", "invalid")),
                New JProperty("credentialExpiresAt", CredentialExpiresAt),
                New JProperty("apVersion", _options.ApVersion)))), token)
    End Function

    Public Async Function PublishAccountSummaryAsync(summary As Object, Optional token As CancellationToken = Nothing) As Task
        ' Resolved once so the envelope and the payload carry the same account id.
        Dim accountId As String = GetRequiredActiveAccountId()
        Dim data As JObject = ToJObject(summary)
        ' Overwrites any accountId the summary object already held with the active account.
        data("accountId") = accountId
        Await SendAsync(New JObject(
            New JProperty("type", "account.summary.updated"),
            New JProperty("eventId", NewEventId("summary")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", accountId),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", data)), token)
    End Function

    ''' <summary>
    ''' Converts items through ToJArray into data.items. The account id is read at call time, so a
    ''' switch of active account between calls changes where the snapshot is attributed.
    ''' </summary>
    Public Async Function PublishPositionsSnapshotAsync(items As IEnumerable(Of Object), Optional token As CancellationToken = Nothing) As Task
        Await SendAsync(New JObject(
            New JProperty("type", "positions.snapshot"),
            New JProperty("eventId", NewEventId("positions")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", GetRequiredActiveAccountId()),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", New JObject(New JProperty("items", ToJArray(items))))), token)
    End Function

    ''' <summary>
    ''' Same envelope shape as the positions snapshot; only the type and the eventId prefix differ.
    ''' </summary>
    Public Async Function PublishOrdersSnapshotAsync(items As IEnumerable(Of Object), Optional token As CancellationToken = Nothing) As Task
        Await SendAsync(New JObject(
            New JProperty("type", "orders.snapshot"),
            New JProperty("eventId", NewEventId("orders")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", GetRequiredActiveAccountId()),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", New JObject(New JProperty("items", ToJArray(items))))), token)
    End Function

    Public Async Function PublishStrategyGroupsSnapshotAsync(items As IEnumerable(Of Object), accountId As String, Optional token As CancellationToken = Nothing) As Task
        ' A null or whitespace accountId falls back to the active account; otherwise it is
        ' trimmed, so " A1 " is sent as "A1" in both the envelope and the payload.
        Dim resolvedAccountId As String = If(String.IsNullOrWhiteSpace(accountId), GetRequiredActiveAccountId(), accountId.Trim())
        Await SendAsync(New JObject(
            New JProperty("type", "strategy.groups.snapshot"),
            New JProperty("eventId", NewEventId("strategy_groups")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", resolvedAccountId),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", New JObject(
                New JProperty("accountId", resolvedAccountId),
                New JProperty("items", ToJArray(items))))), token)
    End Function

    Public Async Function PublishStrategyGroupUpdatedAsync(group As Object, accountId As String, groupId As String, Optional token As CancellationToken = Nothing) As Task
        ' A null group or blank groupId returns without sending anything and without an error.
        If group Is Nothing OrElse String.IsNullOrWhiteSpace(groupId) Then Return
        Dim resolvedAccountId As String = If(String.IsNullOrWhiteSpace(accountId), GetRequiredActiveAccountId(), accountId.Trim())
        Dim data As JObject = ToJObject(group)
        ' Keeps the group's own non-blank id; otherwise fills it from the trimmed parameter. A
        ' group with no id and groupId " g7 " gets id "g7".
        data("id") = If(String.IsNullOrWhiteSpace(data.Value(Of String)("id")), groupId.Trim(), data.Value(Of String)("id"))
        ' Follows the same rule as id. The envelope's groupId always comes from the parameter, so
        ' it can differ from data.groupId when the group object carried its own value.
        data("groupId") = If(String.IsNullOrWhiteSpace(data.Value(Of String)("groupId")), groupId.Trim(), data.Value(Of String)("groupId"))
        ' Unlike id and groupId, accountId is overwritten unconditionally with the resolved
        ' account.
        data("accountId") = resolvedAccountId
        Await SendAsync(New JObject(
            New JProperty("type", "strategy.group.updated"),
            New JProperty("eventId", NewEventId("strategy_group")),
            New JProperty("deviceId", _options.DeviceId),
            New JProperty("accountId", resolvedAccountId),
            New JProperty("groupId", groupId.Trim()),
            New JProperty("occurredAt", NowIso()),
            New JProperty("data", New JObject(
                New JProperty("accountId", resolvedAccountId),
                New JProperty("group", data)))), token)
    End Function

End Class

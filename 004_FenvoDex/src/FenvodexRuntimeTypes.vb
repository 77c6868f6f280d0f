' Holds shared contracts. An owner-registration security interface builds a completion message and
' saves or deletes an owner proof. The enumerations cover reply-connection recovery phases,
' triggers and actions, startup lock state, required-update attempt state and overseas settlement
' lookup status.
Option Strict On
Option Explicit On

Public Interface IFenvodexOwnerRegistrationSecurity
    ''' <summary>
    ''' Implementations return a Newtonsoft JObject, and the idempotency key and request ID travel
    ''' with the device details.
    ''' </summary>
    Function CreateCompletionMessage(deviceId As String, deviceUuid As String, deviceName As String, apVersion As String, registrationEmail As String, idempotencyKey As Guid, requestId As String) As Newtonsoft.Json.Linq.JObject
    Sub SaveOwnerProof(ownerProofToken As String, deviceUuid As String)
    Sub DeleteOwnerProof()
End Interface

Public Enum CapitalReplyRecoveryPhase
    Idle
    InitialConnect
    Healthy
    Reconnecting
    WaitingComplete
    NetworkSlowRetry
    RestartPending
End Enum

Public Enum CapitalReplyRecoveryTrigger
    DisconnectEvent
    ConnectionFailedEvent
    HealthCheck
    OrderBlocked
    InitialConnectFailed
End Enum

Public Enum CapitalReplyRecoveryAction
    None
    ScheduleReconnect
    ConnectNow
    WaitForComplete
    RequestRestart
    Recovered
End Enum

Public Enum ElvaLiaStartupLockState
    Missing
    StaleRemoved
    Active
    CheckFailedContinued
End Enum

Public Enum FenvodexRequiredUpdateAttemptState
    AutomaticAttemptAvailable
    PreviousAttemptIncomplete
    UpdaterStillRunning
End Enum

''' <summary>
''' Friend scope keeps this lookup status inside the assembly.
''' </summary>
Friend Enum FenvodexOverseasSettlementLookupStatus
    LegacyBroker
    SnapshotUnavailable
    UnsupportedCategory
    NotFound
    Found
End Enum

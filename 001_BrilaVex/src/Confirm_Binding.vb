' Shared contract types with no logic of their own. The enums name choices, outcomes and stages,
' so their first member is the default value. The delegates fix the signatures for an asynchronous
' command handler, an asynchronous sender that receives a log batch as a JObject with a
' cancellation token, and a one-string logger. The interface groups building a registration
' completion JObject with saving and deleting an owner proof token.
Imports System.Threading
Imports Newtonsoft.Json.Linq

Public Enum FenvodexBindingConfirmationChoice
    Cancel
    Escape
    Close
    Reentry
    Remove
End Enum

Public Enum FenvodexBindingRemovalDisposition
    Ignored
    AppliedSuccess
    AppliedFailure
    RefreshOnly
End Enum

Public Delegate Function FenvodexCommandHandler(args As FenvodexCommandEventArgs) As Task(Of FenvodexCommandExecutionResult)

Public Delegate Function FenvodexMobileLogBatchSender(payload As JObject, token As CancellationToken) As Task

Public Delegate Sub FenvodexMobileLogOutboxLogger(message As String)

Public Enum FenvodexReportLogUploadState
    Pending
    SubmittingReport
    RequestingTicket
    Uploading
    Completed
    Failed
End Enum

Public Enum FenvodexRequiredUpdateAttemptState
    AutomaticAttemptAvailable
    PreviousAttemptIncomplete
    UpdaterStillRunning
End Enum

Public Enum ElvaLiaStartupLockState
    Missing
    StaleRemoved
    Active
    CheckFailedContinued
End Enum

Public Interface IFenvodexOwnerRegistrationSecurity
    Function CreateCompletionMessage(deviceId As String, deviceUuid As String, deviceName As String, apVersion As String, registrationEmail As String, idempotencyKey As Guid, requestId As String) As JObject
    Sub SaveOwnerProof(ownerProofToken As String, deviceUuid As String)
    Sub DeleteOwnerProof()
End Interface

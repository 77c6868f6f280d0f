''' <summary>
''' 使用目前 APP 的唯一 HostInstallationId 保存更新嘗試狀態。
''' </summary>
Public NotInheritable Class ElvaLiaAttemptStore
    ''' <summary>
    ''' The private constructor leaves only the Shared methods below, and none of them keeps state
    ''' between calls.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Each method builds a fresh repository from FenvodexHostInstallationIdentityStore.Current, so
    ''' the record it uses lives in that identity's StorageDirectory under its Id.
    ''' </summary>
    Public Shared Function EvaluateRequiredUpdate(currentVersion As String,
                                                  targetVersion As String,
                                                  minimumVersion As String) _
        As FenvodexRequiredUpdateAttemptDecision

        Return CreateRepository().EvaluateRequiredUpdate(currentVersion,
                                                         targetVersion,
                                                         minimumVersion)
    End Function

    Public Shared Function ClearCompletedAttempt(currentVersion As String) As Boolean
        Return CreateRepository().ClearCompletedAttempt(currentVersion)
    End Function

    Public Shared Function TryBeginRequiredAttempt(currentVersion As String,
                                                   targetVersion As String,
                                                   minimumVersion As String,
                                                   allowExistingAttempt As Boolean,
                                                   ByRef failureMessage As String) As Boolean

        ' failureMessage is passed ByRef straight through, so the repository's message reaches
        ' this caller's variable.
        Return CreateRepository().TryBeginRequiredAttempt(currentVersion,
                                                          targetVersion,
                                                          minimumVersion,
                                                          allowExistingAttempt,
                                                          failureMessage)
    End Function

    ''' <summary>
    ''' Pass the same three version strings that were given to TryBeginRequiredAttempt; the record
    ''' is updated only when they normalize to the stored combination.
    ''' </summary>
    Public Shared Function MarkUpdaterStarted(currentVersion As String,
                                              targetVersion As String,
                                              minimumVersion As String,
                                              updaterProcess As Process,
                                              updaterPath As String) As Boolean

        Return CreateRepository().MarkUpdaterStarted(currentVersion,
                                                     targetVersion,
                                                     minimumVersion,
                                                     updaterProcess,
                                                     updaterPath)
    End Function

    Public Shared Sub MarkLaunchFailed(currentVersion As String,
                                       targetVersion As String,
                                       minimumVersion As String,
                                       reasonCode As String)

        CreateRepository().MarkLaunchFailed(currentVersion,
                                            targetVersion,
                                            minimumVersion,
                                            reasonCode)
    End Sub

    ''' <summary>
    ''' Exceptions raised here, such as the repository constructor's ArgumentException for a blank
    ''' StorageDirectory or an empty Id, occur outside the repository's Try blocks, so they reach
    ''' callers even of MarkLaunchFailed, which otherwise swallows every error.
    ''' </summary>
    Private Shared Function CreateRepository() As ElvaLiaAttemptRepository
        Dim identity As FenvodexHostInstallationIdentity = FenvodexHostInstallationIdentityStore.Current
        Return New ElvaLiaAttemptRepository(identity.StorageDirectory,
                                                identity.Id)
    End Function
End Class

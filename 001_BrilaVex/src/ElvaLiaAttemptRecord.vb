' Defines the JSON shape of the single update-attempt record that ElvaLiaAttemptRepository reads
' and rewrites under its lock, with each property mapped to a fixed camelCase member name.
Imports System.Runtime.Serialization

''' <summary>
''' 本機更新嘗試紀錄；不得儲存 API token、授權內容或遠端 updatePayload。
''' </summary>
<DataContract()>
Public NotInheritable Class ElvaLiaAttemptRecord
    ''' <summary>
    ''' Must equal the repository's CurrentSchemaVersion of 1, otherwise the whole file is reported
    ''' as unreadable and automatic retries stay blocked.
    ''' </summary>
    <DataMember(Name:="schemaVersion")>
    Public Property SchemaVersion As Integer

    <DataMember(Name:="installationId")>
    Public Property InstallationId As String

    <DataMember(Name:="currentVersion")>
    Public Property CurrentVersion As String

    <DataMember(Name:="targetVersion")>
    Public Property TargetVersion As String

    <DataMember(Name:="minimumVersion")>
    Public Property MinimumVersion As String

    ''' <summary>
    ''' The repository writes prepared, started or launch-failed here.
    ''' </summary>
    <DataMember(Name:="state")>
    Public Property State As String

    <DataMember(Name:="attemptKind")>
    Public Property AttemptKind As String

    <DataMember(Name:="attemptCount")>
    Public Property AttemptCount As Integer

    <DataMember(Name:="attemptedAtUtc")>
    Public Property AttemptedAtUtc As String

    ''' <summary>
    ''' Zero whenever no updater is recorded; paired with UpdaterProcessStartedAtUtc it identifies
    ''' one live process, since a process id alone can be reused.
    ''' </summary>
    <DataMember(Name:="updaterProcessId")>
    Public Property UpdaterProcessId As Integer

    ''' <summary>
    ''' Round-trip "O" format in UTC, parsed back with RoundtripKind when checking whether the
    ''' updater still runs.
    ''' </summary>
    <DataMember(Name:="updaterProcessStartedAtUtc")>
    Public Property UpdaterProcessStartedAtUtc As String

    <DataMember(Name:="updaterPath")>
    Public Property UpdaterPath As String

    <DataMember(Name:="failureReasonCode")>
    Public Property FailureReasonCode As String
End Class

' Holds the result of deciding on a required-update attempt, and a serializable record of one
' update attempt. The decision pairs an attempt state with a message. The record carries the
' versions involved, the installation, the attempt kind and count, details of the updater process
' and a failure reason code, as plain strings and integers for data-contract serialization.
Imports System.Runtime.Serialization
Imports System.Security.Cryptography
Imports Newtonsoft.Json

Public NotInheritable Class FenvodexRequiredUpdateAttemptDecision

    ''' <summary>
    ''' A null message is stored as an empty string, so callers can read Message without a null
    ''' check.
    ''' </summary>
    Public Sub New(state As FenvodexRequiredUpdateAttemptState, message As String)
        Me.State = state
        Me.Message = If(message, String.Empty)
    End Sub

    Public ReadOnly Property State As FenvodexRequiredUpdateAttemptState

    Public ReadOnly Property Message As String

End Class

''' <summary>
''' Only properties marked DataMember are serialized, under the given lower-camel names and in the
''' listed Order; state, kind and timestamps are held as strings rather than typed values.
''' </summary>
<DataContract>
Friend NotInheritable Class ElvaLiaAttemptRecord

    <DataMember(Name:="schemaVersion", Order:=1)>
    Public Property SchemaVersion As Integer

    <DataMember(Name:="installationId", Order:=2)>
    Public Property InstallationId As String

    <DataMember(Name:="currentVersion", Order:=3)>
    Public Property CurrentVersion As String

    <DataMember(Name:="targetVersion", Order:=4)>
    Public Property TargetVersion As String

    <DataMember(Name:="minimumVersion", Order:=5)>
    Public Property MinimumVersion As String

    <DataMember(Name:="state", Order:=6)>
    Public Property State As String

    <DataMember(Name:="attemptKind", Order:=7)>
    Public Property AttemptKind As String

    <DataMember(Name:="attemptCount", Order:=8)>
    Public Property AttemptCount As Integer

    <DataMember(Name:="attemptedAtUtc", Order:=9)>
    Public Property AttemptedAtUtc As String

    <DataMember(Name:="updaterProcessId", Order:=10)>
    Public Property UpdaterProcessId As Integer

    <DataMember(Name:="updaterProcessStartedAtUtc", Order:=11)>
    Public Property UpdaterProcessStartedAtUtc As String

    <DataMember(Name:="updaterPath", Order:=12)>
    Public Property UpdaterPath As String

    <DataMember(Name:="failureReasonCode", Order:=13)>
    Public Property FailureReasonCode As String

End Class

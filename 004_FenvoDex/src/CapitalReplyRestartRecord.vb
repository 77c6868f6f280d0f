' The data-contract shape of the stored restart history: a schema version plus restart times kept
' as UTC strings.
Imports System.Runtime.Serialization

<DataContract>
Friend NotInheritable Class CapitalReplyRestartRecord
    <DataMember(Name:="schemaVersion", Order:=1)>
    Public Property SchemaVersion As Integer

    <DataMember(Name:="restartTimesUtc", Order:=2)>
    Public Property RestartTimesUtc As List(Of String)
End Class

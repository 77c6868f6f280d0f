' Data contract for one file listed in an update reply; the DataMember names are the serialized
' keys, for example FileType reads "type".
Imports System.Runtime.Serialization

<DataContract>
Public NotInheritable Class UpdateFileManifest
    <DataMember(Name:="id")>
    Public Property Id As String

    <DataMember(Name:="name")>
    Public Property Name As String

    <DataMember(Name:="type")>
    Public Property FileType As String

    <DataMember(Name:="url")>
    Public Property Url As String

    <DataMember(Name:="sha256")>
    Public Property Sha256 As String

    ''' <summary>
    ''' Long, so sizes above the Integer range fit.
    ''' </summary>
    <DataMember(Name:="size")>
    Public Property Size As Long

    <DataMember(Name:="required")>
    Public Property Required As Boolean
End Class

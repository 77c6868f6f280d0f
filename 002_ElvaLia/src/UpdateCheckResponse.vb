' Data contract for the reply to an update check. Each DataMember Name is the serialized key the
' serializer matches, so renaming a property is harmless but changing a Name breaks reading.
Imports System.Runtime.Serialization

<DataContract>
Public NotInheritable Class UpdateCheckResponse
    <DataMember(Name:="ok")>
    Public Property Ok As Boolean

    ''' <summary>
    ''' HasUpdate is bound to the key "update", and Version is bound to "version", which is the
    ''' offered version rather than the current one.
    ''' </summary>
    <DataMember(Name:="update")>
    Public Property HasUpdate As Boolean

    <DataMember(Name:="reason")>
    Public Property Reason As String

    <DataMember(Name:="product")>
    Public Property Product As String

    <DataMember(Name:="product_name")>
    Public Property ProductName As String

    <DataMember(Name:="channel")>
    Public Property Channel As String

    <DataMember(Name:="current")>
    Public Property CurrentVersion As String

    <DataMember(Name:="version")>
    Public Property Version As String

    <DataMember(Name:="min_supported")>
    Public Property MinimumSupportedVersion As String

    <DataMember(Name:="release_notes")>
    Public Property ReleaseNotes As String

    ''' <summary>
    ''' Each entry describes one file of the offered update.
    ''' </summary>
    <DataMember(Name:="files")>
    Public Property Files As UpdateFileManifest()
End Class

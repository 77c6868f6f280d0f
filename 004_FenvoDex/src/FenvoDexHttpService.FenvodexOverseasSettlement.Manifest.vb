' Maps a JSON update manifest onto serializable classes: the top level holds ok and update flags,
' a reason, a product, a version and a files array, with one entry per file giving name, url,
' sha256 and size.
Imports System.Runtime.Serialization

<DataContract()>
Friend NotInheritable Class FenvodexOverseasSettlementManifestFile
    <DataMember(Name:="name")> Public Property Name As String
    <DataMember(Name:="url")> Public Property Url As String
    <DataMember(Name:="sha256")> Public Property Sha256 As String
    <DataMember(Name:="size")> Public Property Size As Long
End Class

<DataContract()>
Friend NotInheritable Class FenvodexOverseasSettlementManifest
    <DataMember(Name:="ok")> Public Property Ok As Boolean
    ''' <summary>
    ''' Property names differ from the JSON keys here and at version, so the DataMember names are
    ''' what must match the payload.
    ''' </summary>
    <DataMember(Name:="update")> Public Property HasUpdate As Boolean
    <DataMember(Name:="reason")> Public Property Reason As String
    <DataMember(Name:="product")> Public Property Product As String
    <DataMember(Name:="version")> Public Property Revision As String
    <DataMember(Name:="files")> Public Property Files As FenvodexOverseasSettlementManifestFile()
End Class

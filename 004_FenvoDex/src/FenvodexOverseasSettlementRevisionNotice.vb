' Data contract for a revision notice naming a product, its version and a publishedAt timestamp
' kept as a string.
Imports System.Runtime.Serialization

<DataContract()>
Friend NotInheritable Class FenvodexOverseasSettlementRevisionNotice
    <DataMember(Name:="product")> Public Property Product As String
    <DataMember(Name:="version")> Public Property Version As String
    <DataMember(Name:="publishedAt")> Public Property PublishedAt As String
End Class

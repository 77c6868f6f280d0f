''' <summary>
''' Plain in-memory holders: one records whether a manifest offers an update and which file is the
''' feed, and the other reports a staged JSON file's path with counts and the expected hash and
''' size.
''' </summary>
Friend NotInheritable Class FenvodexOverseasSettlementManifestSelection
    Friend Property HasUpdate As Boolean
    Friend Property Revision As String
    Friend Property FeedFile As FenvodexOverseasSettlementManifestFile
End Class

Friend NotInheritable Class FenvodexOverseasSettlementStageResult
    Public Property HasUpdate As Boolean
    Public Property Revision As String
    Public Property StagedJsonPath As String
    Public Property SourceHost As String
    Public Property IgnoredExchangeCount As Integer
    Public Property ItemCount As Integer
    Public Property ProductCount As Integer
    Public Property ExpectedSha256 As String
    Public Property ExpectedSizeBytes As Long
End Class

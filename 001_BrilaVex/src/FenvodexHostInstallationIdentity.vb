''' <summary>
''' Holds an installation Guid together with its key and storage directory. All three are set once
''' in the constructor, stored as given without validation, and read-only afterwards.
''' </summary>
Public NotInheritable Class FenvodexHostInstallationIdentity
    Public Sub New(ByVal id As Guid, ByVal installationKey As String, ByVal storageDirectory As String)
        Me.Id = id
        Me.InstallationKey = installationKey
        Me.StorageDirectory = storageDirectory
    End Sub
    Public ReadOnly Property Id As Guid
    Public ReadOnly Property InstallationKey As String
    Public ReadOnly Property StorageDirectory As String
End Class

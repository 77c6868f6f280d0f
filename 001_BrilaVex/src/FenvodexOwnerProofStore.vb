' Keeps one owner proof token per instance in a file under the user's local application data
' folder. The file is encrypted with DPAPI for the current Windows user, using entropy derived
' from a device UUID. Save trims the token, encrypts it and swaps it in through a temporary file.
' Load reverses this with the same entropy, so it must receive the UUID that Save used; a missing,
' unreadable or undecryptable file comes back as an empty string. Delete removes the file, and
' each byte buffer holding token, entropy or ciphertext is cleared before Load or Save returns.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Current-user protected storage for apOwnerProofToken issued by FenvoDex Cloud.
''' The raw token is never written to diagnostics, registry values, or plaintext settings.
''' </summary>
Public NotInheritable Class FenvodexOwnerProofStore
    Private Const ProofFileName As String = "ap-owner-proof.dat"
    ''' <summary>
    ''' Hashed together with the device UUID to form the entropy, so changing this text makes every
    ''' previously saved proof undecryptable.
    ''' </summary>
    Private Const ProofPurpose As String = "FenvoDex.MobileSync.OwnerProof.v1"

    Private Sub New()
    End Sub

    Public Shared Function LoadForCurrentInstance(deviceUuid As String, Optional instanceName As String = Nothing) As String
        ValidateDeviceUuid(deviceUuid)
        Dim proofPath = GetProofPath(instanceName)
        ' A missing file means nothing was saved for this instance and is reported exactly like a
        ' read or decryption failure: an empty string.
        If Not File.Exists(proofPath) Then Return String.Empty

        Dim encrypted As Byte() = Nothing
        Dim entropy As Byte() = Nothing
        Dim plaintext As Byte() = Nothing
        Try
            encrypted = File.ReadAllBytes(proofPath)
            entropy = BuildEntropy(deviceUuid)
            ' Fails with CryptographicException when the file belongs to another Windows user or
            ' was saved with a different device UUID; the catch below turns that into an empty
            ' string.
            plaintext = ProtectedData.Unprotect(encrypted, entropy, DataProtectionScope.CurrentUser)
            Return Encoding.UTF8.GetString(plaintext).Trim()
        Catch ex As IOException
            Return String.Empty
        Catch ex As UnauthorizedAccessException
            Return String.Empty
        Catch ex As CryptographicException
            Return String.Empty
        Finally
            ' The Return expression has already produced the string before this runs, so clearing
            ' the buffers cannot alter the result.
            ZeroByteArray(plaintext)
            ZeroByteArray(entropy)
            ZeroByteArray(encrypted)
        End Try
    End Function

    Public Shared Sub SaveForCurrentInstance(ownerProofToken As String, deviceUuid As String, Optional instanceName As String = Nothing)
        If String.IsNullOrWhiteSpace(ownerProofToken) Then
            Throw New ArgumentException("Owner proof token is required.", NameOf(ownerProofToken))
        End If
        ValidateDeviceUuid(deviceUuid)

        Dim storageDirectory = GetStorageDirectory(instanceName)
        Dim proofPath = Path.Combine(storageDirectory, ProofFileName)
        ' The temporary name sits beside the target, e.g. the proof path plus "." and 32 hex
        ' digits plus ".tmp", so the move stays on one volume and concurrent saves never share a
        ' temporary file.
        Dim temporaryPath = $"{proofPath}.{Guid.NewGuid():N}.tmp"
        Dim plaintext As Byte() = Nothing
        Dim entropy As Byte() = Nothing
        Dim encrypted As Byte() = Nothing

        Directory.CreateDirectory(storageDirectory)
        Try
            plaintext = Encoding.UTF8.GetBytes(ownerProofToken.Trim())
            entropy = BuildEntropy(deviceUuid)
            encrypted = ProtectedData.Protect(plaintext, entropy, DataProtectionScope.CurrentUser)

            File.WriteAllBytes(temporaryPath, encrypted)
            If File.Exists(proofPath) Then
                Try
                    ' Passing Nothing as the backup keeps no copy of the old proof; if Replace
                    ' throws IOException, the old file is deleted before the move, leaving a short
                    ' moment with no proof file.
                    File.Replace(temporaryPath, proofPath, Nothing)
                Catch ioEx As IOException
                    File.Delete(proofPath)
                    File.Move(temporaryPath, proofPath)
                End Try
            Else
                File.Move(temporaryPath, proofPath)
            End If
        Finally
            ' Removes a temporary file left behind when the write, replace or move threw; after a
            ' successful move it no longer exists.
            If File.Exists(temporaryPath) Then File.Delete(temporaryPath)
            ZeroByteArray(encrypted)
            ZeroByteArray(entropy)
            ZeroByteArray(plaintext)
        End Try
    End Sub

    Public Shared Sub DeleteForCurrentInstance(Optional instanceName As String = Nothing)
        Dim proofPath = GetProofPath(instanceName)
        If File.Exists(proofPath) Then
            File.Delete(proofPath)
        End If
    End Sub

    Private Shared Sub ValidateDeviceUuid(deviceUuid As String)
        If String.IsNullOrWhiteSpace(deviceUuid) Then
            Throw New ArgumentException("Device UUID is required.", NameOf(deviceUuid))
        End If
    End Sub

    Private Shared Function GetStorageDirectory(instanceName As String) As String
        Dim root = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Dim normalizedInstance = FenvodexDeviceIdentity.NormalizeInstanceName(instanceName)
        Return Path.Combine(root, "FenvoDex", "MobileSync", normalizedInstance)
    End Function

    Private Shared Function GetProofPath(instanceName As String) As String
        Return Path.Combine(GetStorageDirectory(instanceName), ProofFileName)
    End Function

    Private Shared Function BuildEntropy(deviceUuid As String) As Byte()
        ' Trimming and upper-casing make " ab-12 " and "AB-12" give the same entropy: SHA-256 of
        ' "FenvoDex.MobileSync.OwnerProof.v1|AB-12", always 32 bytes.
        Dim sourceBytes = Encoding.UTF8.GetBytes(ProofPurpose & "|" & deviceUuid.Trim().ToUpperInvariant())
        Try
            Using sha = SHA256.Create()
                Return sha.ComputeHash(sourceBytes)
            End Using
        Finally
            ZeroByteArray(sourceBytes)
        End Try
    End Function

    Private Shared Sub ZeroByteArray(value As Byte())
        ' Buffers still Nothing because an earlier step threw are skipped.
        If value Is Nothing OrElse value.Length = 0 Then Return
        Array.Clear(value, 0, value.Length)
    End Sub
End Class

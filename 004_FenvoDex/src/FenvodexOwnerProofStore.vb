' Stores one owner proof token per instance under the local application data folder, encrypted
' with Windows DPAPI for the current user. Save and Load both derive extra entropy from a fixed
' purpose string plus the device UUID. A file can therefore be read back only by the same Windows
' user passing the same UUID, ignoring case and surrounding spaces. Save writes to a temporary
' file before swapping it in, and Load and Save clear their byte buffers when done.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' 將 App 驗證用的 owner/control proof 以所在 Windows 使用者範圍加密保存。
''' token 本體不會寫入一般 config，也不應被記錄到 log 或 debug 檔案。
''' </summary>
Public NotInheritable Class FenvodexOwnerProofStore
    Private Const ProofFileName As String = "ap-owner-proof.dat"
    ''' <summary>
    ''' This string is mixed into the entropy hash, so changing it makes every stored proof
    ''' unreadable.
    ''' </summary>
    Private Const ProofPurpose As String = "FenvoDex.MobileSync.OwnerProof.v1"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 讀取 proof；檔案不存在、無法讀取或不屬於目前 Windows 使用者時回傳空字串。
    ''' </summary>
    Public Shared Function LoadForCurrentInstance(deviceUuid As String,
                                                  Optional instanceName As String = Nothing) As String
        ' An empty UUID throws ArgumentException instead of returning an empty string, since only
        ' the exceptions caught below become empty results.
        ValidateDeviceUuid(deviceUuid)

        Dim proofPath = GetProofPath(instanceName)
        If Not File.Exists(proofPath) Then
            Return String.Empty
        End If

        Dim encryptedValue As Byte() = Nothing
        Dim entropy As Byte() = Nothing
        Dim rawProofBytes As Byte() = Nothing

        Try
            encryptedValue = File.ReadAllBytes(proofPath)
            entropy = BuildEntropy(deviceUuid)
            ' A different Windows user or a different device UUID makes Unprotect throw
            ' CryptographicException, which is handled below as an empty result.
            rawProofBytes = ProtectedData.Unprotect(
                encryptedValue,
                entropy,
                DataProtectionScope.CurrentUser)

            ' The string is built before the Finally block clears the byte buffers.
            Return Encoding.UTF8.GetString(rawProofBytes).Trim()

        Catch ex As IOException
            Return String.Empty
        Catch ex As UnauthorizedAccessException
            Return String.Empty
        Catch ex As CryptographicException
            Return String.Empty

        Finally
            ZeroByteArray(rawProofBytes)
            ZeroByteArray(entropy)
            ZeroByteArray(encryptedValue)
        End Try
    End Function

    ''' <summary>
    ''' 保存 proof；會先寫入暫存檔，再以取代方式更新正式檔案，避免 QR 更新中斷導致保存半份。
    ''' </summary>
    Public Shared Sub SaveForCurrentInstance(ownerProofToken As String,
                                             deviceUuid As String,
                                             Optional instanceName As String = Nothing)
        If String.IsNullOrWhiteSpace(ownerProofToken) Then
            Throw New ArgumentException("Owner proof token is required.", NameOf(ownerProofToken))
        End If

        ValidateDeviceUuid(deviceUuid)

        Dim storageDirectory = GetStorageDirectory(instanceName)
        Dim proofPath = Path.Combine(storageDirectory, ProofFileName)
        ' A unique temp name keeps concurrent saves from writing to the same temp file.
        Dim tempPath = proofPath & "." & Guid.NewGuid().ToString("N") & ".tmp"
        Dim rawProofBytes As Byte() = Nothing
        Dim entropy As Byte() = Nothing
        Dim encryptedValue As Byte() = Nothing

        Directory.CreateDirectory(storageDirectory)

        Try
            rawProofBytes = Encoding.UTF8.GetBytes(ownerProofToken.Trim())
            entropy = BuildEntropy(deviceUuid)
            encryptedValue = ProtectedData.Protect(
                rawProofBytes,
                entropy,
                DataProtectionScope.CurrentUser)

            File.WriteAllBytes(tempPath, encryptedValue)

            ' File.Replace swaps the contents in one step. If it throws IOException, the old file
            ' is deleted and the temp file moved in, which leaves a short window with no proof
            ' file.
            If File.Exists(proofPath) Then
                Try
                    File.Replace(tempPath, proofPath, Nothing)
                Catch ex As IOException
                    File.Delete(proofPath)
                    File.Move(tempPath, proofPath)
                End Try
            Else
                File.Move(tempPath, proofPath)
            End If

        Finally
            ' Removes the temp file when encryption, writing or the move failed, so no stray
            ' encrypted copy is left behind.
            If File.Exists(tempPath) Then
                File.Delete(tempPath)
            End If

            ZeroByteArray(encryptedValue)
            ZeroByteArray(entropy)
            ZeroByteArray(rawProofBytes)
        End Try
    End Sub

    ''' <summary>
    ''' 清除目前 instance 的 proof；本身不修改 config Hash。
    ''' </summary>
    Public Shared Sub DeleteForCurrentInstance(Optional instanceName As String = Nothing)
        ' A missing file is a no-op.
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
        Dim localApplicationData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Dim normalizedInstanceName = FenvodexDeviceIdentity.NormalizeInstanceName(instanceName)
        Return Path.Combine(localApplicationData, "FenvoDex", "MobileSync", normalizedInstanceName)
    End Function

    Private Shared Function GetProofPath(instanceName As String) As String
        Return Path.Combine(GetStorageDirectory(instanceName), ProofFileName)
    End Function

    Private Shared Function BuildEntropy(deviceUuid As String) As Byte()
        ' Trimming and uppercasing the UUID make differently cased or padded UUIDs give the same
        ' 32-byte SHA-256 entropy.
        Dim entropyText = ProofPurpose & "|" & deviceUuid.Trim().ToUpperInvariant()
        Dim entropySource = Encoding.UTF8.GetBytes(entropyText)

        Try
            Using hasher = SHA256.Create()
                Return hasher.ComputeHash(entropySource)
            End Using
        Finally
            ' Only the source text bytes are cleared here; each caller clears the returned hash in
            ' its own Finally.
            ZeroByteArray(entropySource)
        End Try
    End Function

    Private Shared Sub ZeroByteArray(value As Byte())
        If value Is Nothing OrElse value.Length = 0 Then
            Return
        End If

        Array.Clear(value, 0, value.Length)
    End Sub
End Class

' Builds the signed registration-completion message a device sends, and passes owner proof saving
' and deletion to FenvodexOwnerProofStore for the same instance. Each instance has one RSA 2048
' key pair, created on first use and kept as a JSON envelope. The envelope holds the
' DPAPI-protected private key XML and the public key as a JWK; later calls decrypt it with entropy
' derived from the normalized device UUID. CreateCompletionMessage validates and normalizes every
' input and joins the same values into a newline-separated canonical string. It signs that string
' with SHA-256 and returns the signature alongside the public JWK.
Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public NotInheritable Class FenvodexOwnerRegistrationProof
    Implements IFenvodexOwnerRegistrationSecurity

    ''' <summary>
    ''' LoadExistingKey rejects envelopes whose schemaVersion differs from this value.
    ''' </summary>
    Private Const KeySchemaVersion As Integer = 1
    Private Const KeyFileName As String = "ap-owner-registration-key.json"
    Private Const KeyPurpose As String = "FenvoDex.MobileSync.OwnerRegistrationKey.v1"
    ''' <summary>
    ''' First line of the canonical string, ahead of the "v1" and operation lines.
    ''' </summary>
    Private Const CanonicalProduct As String = "FENVODEX-AP-OWNER-REGISTRATION"

    ''' <summary>
    ''' Selects the storage directory for both the key file and the owner proof, and may be Nothing.
    ''' </summary>
    Private ReadOnly _instanceName As String

    Public Sub New(Optional instanceName As String = Nothing)
        _instanceName = instanceName
    End Sub

    Public Function CreateCompletionMessage(deviceId As String, deviceUuid As String, deviceName As String, apVersion As String, registrationEmail As String, idempotencyKey As Guid, requestId As String) As JObject Implements IFenvodexOwnerRegistrationSecurity.CreateCompletionMessage
        Dim safeDeviceId = RequireText(deviceId, NameOf(deviceId), 128)
        Dim safeDeviceUuid = NormalizeDeviceUuid(deviceUuid)
        Dim safeDeviceName = RequireText(deviceName, NameOf(deviceName), 120)
        Dim safeApVersion = RequireText(apVersion, NameOf(apVersion), 48)
        ' A null email becomes empty, which then fails the pattern below; lower-casing makes the
        ' signed and sent email identical regardless of input case.
        Dim safeEmail = (If(registrationEmail, String.Empty)).Trim().ToLowerInvariant()
        If Not Regex.IsMatch(safeEmail, "^[^\s@]+@[^\s@]+\.[^\s@]+$") OrElse safeEmail.Length > 254 Then
            Throw New ArgumentException("FenvoDex 註冊信箱格式不正確。", NameOf(registrationEmail))
        End If
        If idempotencyKey = Guid.Empty Then
            Throw New ArgumentException("歸戶冪等鍵不可為空白。", NameOf(idempotencyKey))
        End If
        Dim safeRequestId = RequireText(requestId, NameOf(requestId), 128)
        ' UTC with milliseconds and a literal Z, formatted with the invariant culture so the
        ' signed text does not depend on regional settings.
        Dim timestamp = DateTime.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss.fff'Z'", CultureInfo.InvariantCulture)
        ' Fresh 32-hex-digit nonce per message, so two messages built from identical inputs still
        ' sign different canonical strings.
        Dim nonce = Guid.NewGuid().ToString("N")
        ' The first call for an instance generates and writes the key file here, so the message
        ' can fail on disk or DPAPI errors as well as on invalid input.
        Dim key = LoadOrCreateKey(safeDeviceUuid, _instanceName)
        ' Uses the same normalized strings placed in the JObject below, so the signed text matches
        ' the sent fields byte for byte; requestId is sent but not signed.
        Dim canonical = BuildCanonical(timestamp, nonce, safeDeviceId, safeDeviceUuid, safeEmail, safeDeviceName, safeApVersion, idempotencyKey.ToString("D").ToLowerInvariant())
        Return New JObject(
            New JProperty("type", "ap.owner.registration.completed"),
            New JProperty("requestId", safeRequestId),
            New JProperty("deviceId", safeDeviceId),
            New JProperty("deviceUuid", safeDeviceUuid),
            New JProperty("email", safeEmail),
            New JProperty("deviceName", safeDeviceName),
            New JProperty("apVersion", safeApVersion),
            New JProperty("publicKeyJwk", key.PublicKeyJwk.DeepClone()),
            New JProperty("idempotencyKey", idempotencyKey.ToString("D").ToLowerInvariant()),
            New JProperty("timestamp", timestamp),
            New JProperty("nonce", nonce),
            New JProperty("signature", key.Sign(canonical)))
    End Function

    Public Sub SaveOwnerProof(ownerProofToken As String, deviceUuid As String) Implements IFenvodexOwnerRegistrationSecurity.SaveOwnerProof
        FenvodexOwnerProofStore.SaveForCurrentInstance(ownerProofToken, deviceUuid, _instanceName)
    End Sub

    Public Sub DeleteOwnerProof() Implements IFenvodexOwnerRegistrationSecurity.DeleteOwnerProof
        FenvodexOwnerProofStore.DeleteForCurrentInstance(_instanceName)
    End Sub

    Private Shared Function LoadOrCreateKey(deviceUuid As String, instanceName As String) As DeviceKeyMaterial
        Dim keyPath = Path.Combine(FenvodexDeviceIdentity.GetInstanceStorageDirectory(instanceName), KeyFileName)
        ' An existing file is always reused; a damaged one makes LoadExistingKey throw rather than
        ' falling through to key creation.
        If File.Exists(keyPath) Then
            Return LoadExistingKey(keyPath, deviceUuid)
        End If

        Using rsa As New RSACryptoServiceProvider(2048)
            ' Keeps the generated key out of a persistent CSP container, so the key file is its
            ' only lasting copy.
            rsa.PersistKeyInCsp = False
            Dim privateKeyXml = rsa.ToXmlString(True)
            Dim plaintext = Encoding.UTF8.GetBytes(privateKeyXml)
            Dim entropy As Byte() = Nothing
            Dim [protected] As Byte() = Nothing
            Try
                entropy = BuildEntropy(deviceUuid)
                ' Private key is bound to the current Windows user and to this device UUID's
                ' entropy; a different UUID later cannot decrypt it.
                [protected] = ProtectedData.Protect(plaintext, entropy, DataProtectionScope.CurrentUser)
                ' False exports only modulus and exponent, which are base64url-encoded into the
                ' public JWK.
                Dim parameters = rsa.ExportParameters(False)
                Dim publicJwk As New JObject() From {
                    {"kty", "RSA"},
                    {"n", ToBase64Url(parameters.Modulus)},
                    {"e", ToBase64Url(parameters.Exponent)},
                    {"alg", "RS256"},
                    {"use", "sig"}
                }
                Dim envelope As New JObject()
                envelope.Add("schemaVersion", KeySchemaVersion)
                envelope.Add("protectedPrivateKey", Convert.ToBase64String([protected]))
                envelope.Add("publicKeyJwk", publicJwk)
                WriteAtomic(keyPath, envelope.ToString(Formatting.Indented))
                ' The private key string is built from plaintext before the Finally block clears
                ' that buffer.
                Return New DeviceKeyMaterial(Encoding.UTF8.GetString(plaintext), publicJwk)
            Finally
                ZeroByteArray([protected])
                ZeroByteArray(entropy)
                ZeroByteArray(plaintext)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' A key file that cannot be read or decrypted throws; it is never replaced by a new key.
    ''' </summary>
    Private Shared Function LoadExistingKey(keyPath As String, deviceUuid As String) As DeviceKeyMaterial
        Dim envelope = JObject.Parse(File.ReadAllText(keyPath, Encoding.UTF8))
        ' A missing or non-integer schemaVersion reads as Nothing, defaults to 0 and is rejected
        ' as unsupported.
        If envelope.Value(Of Integer?)("schemaVersion").GetValueOrDefault() <> KeySchemaVersion Then
            Throw New InvalidDataException("AP 歸戶金鑰檔版本不支援。")
        End If
        Dim publicJwk = TryCast(envelope("publicKeyJwk"), JObject)
        If publicJwk Is Nothing Then Throw New InvalidDataException("AP 歸戶金鑰檔缺少公開金鑰。")
        Dim [protected] As Byte() = Nothing
        Dim entropy As Byte() = Nothing
        Dim plaintext As Byte() = Nothing
        Try
            [protected] = Convert.FromBase64String(envelope.Value(Of String)("protectedPrivateKey"))
            entropy = BuildEntropy(deviceUuid)
            ' Throws CryptographicException for another Windows user or a different device UUID;
            ' the exception propagates to the caller.
            plaintext = ProtectedData.Unprotect([protected], entropy, DataProtectionScope.CurrentUser)
            Return New DeviceKeyMaterial(Encoding.UTF8.GetString(plaintext), publicJwk)
        Finally
            ZeroByteArray([protected])
            ZeroByteArray(entropy)
            ZeroByteArray(plaintext)
        End Try
    End Function

    Private Shared Function BuildCanonical(timestamp As String, nonce As String, deviceId As String, deviceUuid As String, email As String, deviceName As String, apVersion As String, idempotencyKey As String) As String
        ' Eleven lines joined with a single LF and no trailing newline; adding, removing or
        ' reordering a field changes the signed bytes.
        Return String.Join(Chr(10), {
            CanonicalProduct,
            "v1",
            "complete-existing-registration",
            timestamp,
            nonce,
            deviceId,
            deviceUuid,
            email,
            deviceName,
            apVersion,
            idempotencyKey
        })
    End Function

    Private Shared Function BuildEntropy(deviceUuid As String) As Byte()
        ' Unlike the proof store's entropy, the UUID is used exactly as given; callers pass the
        ' already lower-cased value from NormalizeDeviceUuid.
        Dim sourceBytes = Encoding.UTF8.GetBytes(KeyPurpose & "|" & deviceUuid)
        Try
            Using sha = SHA256.Create()
                Return sha.ComputeHash(sourceBytes)
            End Using
        Finally
            ZeroByteArray(sourceBytes)
        End Try
    End Function

    Private Shared Sub WriteAtomic(filePath As String, content As String)
        Directory.CreateDirectory(Path.GetDirectoryName(filePath))
        Dim temporaryPath = $"{filePath}.{Guid.NewGuid():N}.tmp"
        Try
            ' UTF8Encoding(False) writes no byte-order mark.
            File.WriteAllText(temporaryPath, content, New UTF8Encoding(False))
            If File.Exists(filePath) Then
                Try
                    ' The True argument tells Replace to ignore metadata merge errors; on
                    ' IOException the fallback deletes the old file and then moves the new one in.
                    File.Replace(temporaryPath, filePath, Nothing, True)
                Catch ioEx As IOException
                    File.Delete(filePath)
                    File.Move(temporaryPath, filePath)
                End Try
            Else
                File.Move(temporaryPath, filePath)
            End If
        Finally
            ' Clears a temporary file left by a failed write or move.
            If File.Exists(temporaryPath) Then
                File.Delete(temporaryPath)
            End If
        End Try
    End Sub

    Private Shared Function NormalizeDeviceUuid(value As String) As String
        Dim text = (If(value, String.Empty)).Trim().ToLowerInvariant()
        ' After trimming and lower-casing, 1 to 128 characters, starting with a letter or digit
        ' and otherwise limited to letters, digits, ".", "_", ":" and "-"; e.g. " AB:12 " becomes
        ' "ab:12".
        If Not Regex.IsMatch(text, "^[a-z0-9][a-z0-9._:-]{0,127}$") Then
            Throw New ArgumentException("AP deviceUuid 格式不正確。", NameOf(value))
        End If
        Return text
    End Function

    Private Shared Function RequireText(value As String, parameterName As String, maxLength As Integer) As String
        Dim text = (If(value, String.Empty)).Trim()
        ' Trims first, so surrounding spaces do not count toward maxLength; null and
        ' all-whitespace are rejected.
        If String.IsNullOrWhiteSpace(text) OrElse text.Length > maxLength Then
            Throw New ArgumentException(parameterName & " 格式不正確。", parameterName)
        End If
        Return text
    End Function

    Private Shared Function ToBase64Url(value As Byte()) As String
        ' Standard base64 made URL-safe for the JWK: "=" padding is dropped, "+" becomes "-" and
        ' "/" becomes "_", so "ab+/cQ==" becomes "ab-_cQ".
        Return Convert.ToBase64String(value).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
    End Function

    Private Shared Sub ZeroByteArray(value As Byte())
        If value Is Nothing OrElse value.Length = 0 Then Return
        Array.Clear(value, 0, value.Length)
    End Sub

    Private NotInheritable Class DeviceKeyMaterial
        Private ReadOnly _privateKeyXml As String

        Public Sub New(privateKeyXml As String, sourceJwk As JObject)
            _privateKeyXml = privateKeyXml
            ' Holds its own clone, so changes to the passed JObject never reach the key material.
            PublicKeyJwk = CType(sourceJwk.DeepClone(), JObject)
        End Sub

        Public ReadOnly Property PublicKeyJwk As JObject

        Public Function Sign(canonical As String) As String
            ' A throwaway provider is loaded from the stored XML on every call; nothing is kept
            ' between signatures.
            Using rsa As New RSACryptoServiceProvider(2048)
                rsa.PersistKeyInCsp = False
                rsa.FromXmlString(_privateKeyXml)
                ' RSACryptoServiceProvider signs the SHA-256 hash with PKCS#1 v1.5 padding; the
                ' result is returned as standard base64, not base64url.
                Dim signature = rsa.SignData(Encoding.UTF8.GetBytes(canonical), CryptoConfig.MapNameToOID("SHA256"))
                Return Convert.ToBase64String(signature)
            End Using
        End Function
    End Class
End Class

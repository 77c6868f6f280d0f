' Gives each installation folder one persistent GUID, stored as JSON in a per-folder subdirectory
' under LocalAppData and cached for the rest of the process. Initialize caches the result of
' LoadOrCreate under Gate, and Current only returns that cache. LoadOrCreate hashes the normalized
' base directory into a short instance key, which names both a session-local mutex shared between
' processes and the storage subdirectory. While holding that mutex it accepts the existing file
' through TryLoad, or writes a new identity through ReplaceIdentityAtomically. That method records
' a recovery journal before and after swapping the file in.
Imports System.Globalization
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports System.Security.Principal
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json.Linq

Partial Public NotInheritable Class FenvodexHostInstallationIdentityStore
    ''' <summary>
    ''' TryLoad rejects any file whose schemaVersion differs, and every identity and recovery record
    ''' written here carries this value.
    ''' </summary>
    Private Const SchemaVersion As Integer = 1
    Private Const IdentityFileName As String = "FenvoDexInstallation.json"

    ''' <summary>
    ''' Only Initialize assigns this, inside Gate; once set, the same instance is returned for the
    ''' rest of the process.
    ''' </summary>
    Private Shared CurrentValue As FenvodexHostInstallationIdentity
    Private Shared ReadOnly Gate As New Object()

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The first successful call does the file I/O and can throw a TimeoutException or an I/O
    ''' error; a throw leaves CurrentValue Nothing, so a later call tries again.
    ''' </summary>
    Public Shared Function Initialize() As FenvodexHostInstallationIdentity
        SyncLock Gate
            If CurrentValue IsNot Nothing Then
                Return CurrentValue
            End If

            CurrentValue = LoadOrCreate()
            Return CurrentValue
        End SyncLock
    End Function

    ''' <summary>
    ''' Throws until Initialize has completed successfully at least once.
    ''' </summary>
    Public Shared ReadOnly Property Current As FenvodexHostInstallationIdentity
        Get
            If CurrentValue Is Nothing Then
                Throw New InvalidOperationException("FenvoDex Host InstallationId 尚未初始化。")
            End If

            Return CurrentValue
        End Get
    End Property

    Private Shared Function LoadOrCreate() As FenvodexHostInstallationIdentity
        ' Normalization makes "D:\FenvoDex\" and "D:\FenvoDex" produce the same keys, so one
        ' folder maps to one identity.
        Dim installationRoot = NormalizeInstallationRoot(AppDomain.CurrentDomain.BaseDirectory)
        ' These 16 hex characters appear in both the mutex name and the storage folder name, so
        ' processes started from the same folder share the lock and the file.
        Dim instanceKey = ComputeInstanceKey(installationRoot)
        ' Gate only serializes threads in this process; this named mutex serializes processes in
        ' the same session that start from the same folder.
        Using openMutex As New Mutex(False, "Local\FenvoDex.HostInstallation." & instanceKey)
            Dim hasOwnership = False
            Try
                Try
                    hasOwnership = openMutex.WaitOne(TimeSpan.FromSeconds(15), False)
                Catch ex As AbandonedMutexException
                    ' An abandoned mutex still passes ownership to this thread; a file the dead
                    ' owner left half-written is rejected by TryLoad and then replaced.
                    hasOwnership = True
                End Try

                If Not hasOwnership Then
                    Throw New TimeoutException("FenvoDex 安裝身分正在由另一個程序初始化。")
                End If

                ' Unlike the instance key, this full 64-character hash includes the machine
                ' identity, so the file is accepted only on the machine and in the folder that
                ' wrote it.
                Dim installationKey = ComputeInstallationKey(installationRoot)
                Dim storageDirectory = ResolveStorageDirectory(installationRoot, instanceKey)
                Dim identityPath = Path.Combine(storageDirectory, IdentityFileName)

                ' A missing file and any rejection by TryLoad both lead to a fresh identity; the
                ' existing id is discarded, not repaired.
                If File.Exists(identityPath) Then
                    Dim existing = TryLoad(identityPath, installationKey)
                    If existing IsNot Nothing Then
                        Return existing
                    End If
                End If

                Return ReplaceIdentityAtomically(identityPath, installationKey)
            Finally
                ' The mutex is released only when it was acquired, because releasing a mutex that
                ' is not owned throws.
                If hasOwnership Then
                    openMutex.ReleaseMutex()
                End If
            End Try
        End Using
    End Function

    Private Shared Function ReplaceIdentityAtomically(identityPath As String, installationKey As String) As FenvodexHostInstallationIdentity
        Dim installationId = Guid.NewGuid()
        Dim createdAt = DateTimeOffset.UtcNow
        Dim storageDirectory = Path.GetDirectoryName(identityPath)
        ' A timestamp to the second plus a 32-character GUID keeps two replacements in the same
        ' second in separate recovery folders.
        Dim recoveryId = createdAt.ToString("yyyyMMdd-HHmmss", CultureInfo.InvariantCulture) & "-" & Guid.NewGuid().ToString("N")
        Dim recoveryDirectory = Path.Combine(storageDirectory, "IdentityRecovery", recoveryId)
        ' The temporary file sits beside the target, so File.Replace and File.Move work within one
        ' directory and one volume.
        Dim temporaryPath = identityPath & ".tmp-" & Guid.NewGuid().ToString("N")
        ' This is read before anything is overwritten; it is an empty string when the old file is
        ' missing or unreadable.
        Dim previousInstallationId = ReadInstallationIdForAudit(identityPath)

        Directory.CreateDirectory(storageDirectory)
        Directory.CreateDirectory(recoveryDirectory)

        Dim identityPayload = New JObject(
            New JProperty("schemaVersion", SchemaVersion),
            New JProperty("installationId", installationId.ToString("D")),
            New JProperty("installationKey", installationKey),
            New JProperty("createdAt", createdAt.ToString("O", CultureInfo.InvariantCulture)))
        Dim recoveryPayload = New JObject(
            New JProperty("schemaVersion", SchemaVersion),
            New JProperty("recoveryId", recoveryId),
            New JProperty("state", "prepared"),
            New JProperty("occurredAt", createdAt.ToString("O", CultureInfo.InvariantCulture)),
            New JProperty("oldInstallationId", previousInstallationId),
            New JProperty("newInstallationId", installationId.ToString("D")))
        ' The journal is written with state "prepared" before the identity file is touched; if a
        ' later step throws, it stays "prepared" and marks an interrupted replacement.
        File.WriteAllText(
            Path.Combine(recoveryDirectory, "recovery.json"),
            recoveryPayload.ToString(Newtonsoft.Json.Formatting.Indented),
            New UTF8Encoding(False))

        Try
            File.WriteAllText(temporaryPath, identityPayload.ToString(Newtonsoft.Json.Formatting.Indented), New UTF8Encoding(False))
            If File.Exists(identityPath) Then
                ' File.Replace puts the temporary file in place and moves the old file into the
                ' recovery folder as a backup.
                File.Replace(
                    temporaryPath,
                    identityPath,
                    Path.Combine(recoveryDirectory, "FenvoDexInstallation.previous.json"),
                    True)
            Else
                ' File.Replace needs an existing destination, so a first-time write uses a move
                ' instead.
                File.Move(temporaryPath, identityPath)
            End If

            ' The journal is marked "committed" only after the new file is in place.
            recoveryPayload("state") = "committed"
            recoveryPayload("committedAt") = DateTimeOffset.UtcNow.ToString("O", CultureInfo.InvariantCulture)
            File.WriteAllText(
                Path.Combine(recoveryDirectory, "recovery.json"),
                recoveryPayload.ToString(Newtonsoft.Json.Formatting.Indented),
                New UTF8Encoding(False))

            Return New FenvodexHostInstallationIdentity(installationId, installationKey, storageDirectory)
        Finally
            ' After success the temporary file has already been moved away, so this only runs
            ' after a failure; a failed delete is only logged and does not hide the original
            ' exception.
            If File.Exists(temporaryPath) Then
                Try
                    File.Delete(temporaryPath)
                Catch ex As Exception
                    Trace.TraceWarning("FenvoDex InstallationId 暫存檔清理失敗：" & ex.GetType().Name)
                End Try
            End If
        End Try
    End Function

    Private Shared Function ReadInstallationIdForAudit(identityPath As String) As String
        If Not File.Exists(identityPath) Then
            Return String.Empty
        End If

        ' Any read or parse error yields an empty string, so an unreadable old file never blocks
        ' its own replacement.
        Try
            Dim payload = JObject.Parse(File.ReadAllText(identityPath, Encoding.UTF8))
            Dim parsedId As Guid
            If Guid.TryParse(payload.Value(Of String)("installationId"), parsedId) Then
                Return parsedId.ToString("D")
            End If
        Catch ex As Exception
        End Try

        Return String.Empty
    End Function

    Private Shared Function ComputeInstanceKey(installationRoot As String) As String
        ' Uppercasing makes roots that differ only in case share one key; the first 64 bits of the
        ' hash are kept.
        Return ComputeSha256(installationRoot.ToUpperInvariant()).Substring(0, 16)
    End Function

    Private Shared Function ComputeInstallationKey(installationRoot As String) As String
        Dim machineIdentity = ResolveMachineIdentity()
        ' A newline separates the two parts; a different machine identity gives a different key,
        ' so a copied storage folder is rejected and gets a new id.
        Return ComputeSha256(machineIdentity & Environment.NewLine & installationRoot.ToUpperInvariant())
    End Function

    ''' <summary>
    ''' Whitespace is trimmed first, and GetFullPath resolves relative segments, so equivalent
    ''' spellings of one folder normalize to the same string.
    ''' </summary>
    Private Shared Function NormalizeInstallationRoot(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Throw New InvalidOperationException("FenvoDex 安裝根目錄不可空白。")
        End If

        ' The root keeps its separator because "C:" alone means the drive's current directory;
        ' "D:\FenvoDex\" becomes "D:\FenvoDex".
        Dim fullPath = Path.GetFullPath(value.Trim())
        Dim pathRoot = Path.GetPathRoot(fullPath)
        If Not String.Equals(fullPath, pathRoot, StringComparison.OrdinalIgnoreCase) Then
            fullPath = fullPath.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        End If
        Return fullPath
    End Function

    ''' <summary>
    ''' 每個安裝資料夾一個子目錄（LocalAppData\FenvoDex\HostInstallation\{instanceKey}），不存在時建立。
    ''' </summary>
    Friend Shared Function ResolveStorageDirectory(installationRoot As String, instanceKey As String) As String
        ' An empty key would make Path.Combine return the shared HostInstallation folder itself.
        If String.IsNullOrWhiteSpace(instanceKey) Then
            Throw New ArgumentException("FenvoDex 安裝識別鍵不可空白。", NameOf(instanceKey))
        End If

        Dim storageDirectory = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            "FenvoDex",
            "HostInstallation",
            instanceKey)
        ' Existing directories are left as they are, so repeated calls are harmless.
        Directory.CreateDirectory(storageDirectory)
        Return storageDirectory
    End Function

    ''' <summary>
    ''' Returns Nothing when the file cannot be read, has another schema or installation key, or
    ''' holds no valid id; the caller then replaces it.
    ''' </summary>
    Friend Shared Function TryLoad(identityPath As String, installationKey As String) As FenvodexHostInstallationIdentity
        Try
            Dim payload = JObject.Parse(File.ReadAllText(identityPath, Encoding.UTF8))
            Dim parsedId As Guid
            ' A missing schemaVersion reads as 0 and fails this check.
            If payload.Value(Of Integer?)("schemaVersion").GetValueOrDefault() <> SchemaVersion Then Return Nothing
            ' The comparison is ordinal because both sides come from ComputeSha256, which emits
            ' uppercase hex.
            If Not String.Equals(payload.Value(Of String)("installationKey"), installationKey, StringComparison.Ordinal) Then Return Nothing
            ' Guid.Empty is rejected as well, so an all-zero id is never returned.
            If Not Guid.TryParse(payload.Value(Of String)("installationId"), parsedId) OrElse parsedId = Guid.Empty Then Return Nothing

            Return New FenvodexHostInstallationIdentity(parsedId, installationKey, Path.GetDirectoryName(identityPath))
        Catch ex As Exception
            Trace.TraceWarning("FenvoDex InstallationId 檔案無法讀取，將重新建立：" & ex.GetType().Name)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Windows 的 MachineGuid；讀不到登錄（非 Windows 或權限不足）時改用電腦名稱。
    ''' </summary>
    Friend Shared Function ResolveMachineIdentity() As String
        Try
            ' Registry64 makes a 32-bit process read the 64-bit hive; a missing key gives Nothing,
            ' which the ?. chain turns into a fallback.
            Using key = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).OpenSubKey("SOFTWARE\Microsoft\Cryptography", False)
                Dim machineGuid As String = key?.GetValue("MachineGuid")?.ToString()
                If Not String.IsNullOrWhiteSpace(machineGuid) Then Return machineGuid.Trim()
            End Using
        Catch ex As Exception
            Trace.TraceWarning("FenvoDex MachineGuid 讀取失敗，改用電腦名稱：" & ex.GetType().Name)
        End Try

        ' Renaming the computer changes this fallback value, and with it the installation key,
        ' which leads to a new id.
        Return Environment.MachineName
    End Function

    Private Shared Function ComputeSha256(value As String) As String
        Using sha As SHA256 = SHA256.Create()
            Dim bytes = Encoding.UTF8.GetBytes(value)
            ' This gives 64 uppercase hex characters with the dashes removed.
            Return BitConverter.ToString(sha.ComputeHash(bytes)).Replace("-", String.Empty)
        End Using
    End Function
End Class

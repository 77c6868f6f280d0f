' Makes sure the updater run at startup is byte-identical, by SHA-256, to the copy embedded in the
' main assembly, and inspects a lock file in the install folder. ElvaLiarProvisioner first reuses
' a matching ElvaLia.exe in the install folder. Failing that, it tries to overwrite that file
' there. If access or I/O errors block both steps, it falls back to a per-hash folder under
' LocalAppData. Each install extracts to a temporary file, swaps it in and re-verifies the hash.
' ElvaLiaStartupLockGuard reports the lock as missing, held, stale (and deletes it) or
' uncheckable, and logs to startup.log.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography
Imports System.Reflection

Public NotInheritable Class ElvaLiarProvisioner

    Private Const EmbeddedUpdaterResourceName As String = "FenvoDex.Embedded.ElvaLia.exe"
    Private Const InstalledUpdaterFileName As String = "ElvaLia.exe"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 回傳供本次啟動使用的 updater 路徑；安裝目錄異常時改用可寫入的 LocalAppData。
    ''' </summary>
    Public Shared Function EnsureCurrentUpdater(installRoot As String) As String
        ' A missing embedded resource throws InvalidOperationException here, before any file is
        ' touched. The resulting hash is used for every comparison below.
        Dim embeddedHash = ComputeEmbeddedSha256()
        Dim cacheBase = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            "FenvoDex",
            "Updater")

        Return EnsureCurrentUpdaterCore(installRoot, cacheBase, embeddedHash, AddressOf InstallEmbeddedUpdater)
    End Function

    ''' <summary>
    ''' The installer arrives as a delegate; the public entry passes InstallEmbeddedUpdater. A blank
    ''' path or hash, or a Nothing delegate, throws. So does an install root that does not exist.
    ''' </summary>
    Friend Shared Function EnsureCurrentUpdaterCore(installRoot As String,
                                                    cacheBase As String,
                                                    embeddedHash As String,
                                                    installEmbedded As Action(Of String)) As String
        If String.IsNullOrWhiteSpace(installRoot) Then
            Throw New ArgumentException("FenvoDex 安裝目錄不可空白。", NameOf(installRoot))
        End If
        If String.IsNullOrWhiteSpace(cacheBase) Then
            Throw New ArgumentException("更新器快取目錄不可空白。", NameOf(cacheBase))
        End If
        If String.IsNullOrWhiteSpace(embeddedHash) Then
            Throw New ArgumentException("內嵌更新器 SHA-256 不可空白。", NameOf(embeddedHash))
        End If
        If installEmbedded Is Nothing Then Throw New ArgumentNullException(NameOf(installEmbedded))

        Dim resolvedInstallRoot = Path.GetFullPath(installRoot)
        If Not Directory.Exists(resolvedInstallRoot) Then
            Throw New DirectoryNotFoundException("找不到 FenvoDex 安裝目錄：" & resolvedInstallRoot)
        End If

        Dim installedUpdaterPath = Path.Combine(resolvedInstallRoot, InstalledUpdaterFileName)
        Try
            ' Comparison ignores case because ComputeSha256 emits lowercase hex while embeddedHash
            ' may be in either case.
            If File.Exists(installedUpdaterPath) AndAlso
               String.Equals(ComputeSha256(installedUpdaterPath), embeddedHash, StringComparison.OrdinalIgnoreCase) Then
                Return installedUpdaterPath
            End If
        Catch exception As Exception When IsInstallFallbackException(exception)
            Debug.WriteLine("無法核對安裝目錄 ElvaLia.exe，嘗試換入內嵌版本：" & exception.Message)
        End Try

        Try
            installEmbedded(installedUpdaterPath)
            Return installedUpdaterPath
        Catch exception As Exception When IsInstallFallbackException(exception)
            Debug.WriteLine("安裝目錄無法換入 ElvaLia.exe，改用 LocalAppData 快取：" & exception.Message)
        End Try

        ' The cache folder is named from the hash. A 64-character digest starting
        ' "abcdef0123456789" gives the folder ABCDEF0123456789, so a different embedded updater
        ' lands in a different folder.
        Dim versionFolder = embeddedHash.ToUpperInvariant()
        If versionFolder.Length > 16 Then versionFolder = versionFolder.Substring(0, 16)
        Dim fallbackFolder = Path.Combine(Path.GetFullPath(cacheBase), versionFolder)
        Dim fallbackUpdaterPath = Path.Combine(fallbackFolder, InstalledUpdaterFileName)

        ' Nothing in this step is caught. If the cache copy cannot be hashed or written, the
        ' exception reaches the caller.
        Directory.CreateDirectory(fallbackFolder)
        If Not File.Exists(fallbackUpdaterPath) OrElse
           Not String.Equals(ComputeSha256(fallbackUpdaterPath), embeddedHash, StringComparison.OrdinalIgnoreCase) Then
            installEmbedded(fallbackUpdaterPath)
        End If

        Return fallbackUpdaterPath
    End Function

    ''' <summary>
    ''' Subclasses of IOException, such as FileNotFoundException and DirectoryNotFoundException,
    ''' match too.
    ''' </summary>
    Friend Shared Function IsInstallFallbackException(exception As Exception) As Boolean
        Return TypeOf exception Is UnauthorizedAccessException OrElse
               TypeOf exception Is SecurityException OrElse
               TypeOf exception Is IOException
    End Function

    Private Shared Sub InstallEmbeddedUpdater(targetPath As String)
        Dim targetDirectory = Path.GetDirectoryName(targetPath)
        If String.IsNullOrWhiteSpace(targetDirectory) Then
            Throw New InvalidDataException("更新器目標沒有父目錄。")
        End If
        Directory.CreateDirectory(targetDirectory)

        ' The 32-hex-digit GUID suffix gives each attempt its own temporary name, which matters
        ' because extraction opens it with CreateNew.
        Dim temporaryPath = targetPath & ".new-" & Guid.NewGuid().ToString("N")
        Dim previousPath = targetPath & ".previous"

        Try
            ExtractEmbeddedUpdater(temporaryPath)
            ' The expected hash comes from the bytes actually extracted. The final check compares
            ' the installed file against it.
            Dim expectedHash = ComputeSha256(temporaryPath)

            ' If the target already matches, the temporary copy is discarded and the existing file
            ' is left alone.
            If File.Exists(targetPath) AndAlso
               String.Equals(ComputeSha256(targetPath), expectedHash, StringComparison.OrdinalIgnoreCase) Then
                File.Delete(temporaryPath)
                Return
            End If

            If File.Exists(targetPath) Then
                ' Any older backup is removed first. File.Replace then keeps the displaced updater
                ' as the .previous file and ignores metadata errors.
                If File.Exists(previousPath) Then File.Delete(previousPath)
                File.Replace(temporaryPath, targetPath, previousPath, True)
            Else
                File.Move(temporaryPath, targetPath)
            End If

            If Not String.Equals(ComputeSha256(targetPath), expectedHash, StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidDataException("更新器安裝後的 SHA-256 驗證失敗。")
            End If
        Finally
            ' After a successful Replace or Move the temporary file is gone, so this only clears
            ' leftovers from a failed attempt.
            TryDelete(temporaryPath)
        End Try
    End Sub

    Private Shared Sub ExtractEmbeddedUpdater(temporaryPath As String)
        Using source = Assembly.GetExecutingAssembly().GetManifestResourceStream(EmbeddedUpdaterResourceName)
            If source Is Nothing Then
                Throw New InvalidOperationException("主程式沒有內嵌 ElvaLia.exe，請重新建置完整方案。")
            End If

            ' CreateNew fails if the path exists, and FileShare.None keeps others out while
            ' writing. Flush(True) pushes the bytes to disk before the file is hashed and swapped.
            Using target As New FileStream(
                temporaryPath,
                FileMode.CreateNew,
                FileAccess.Write,
                FileShare.None,
                81920,
                FileOptions.SequentialScan)
                source.CopyTo(target)
                target.Flush(True)
            End Using
        End Using
    End Sub

    Private Shared Function ComputeEmbeddedSha256() As String
        Using source = Assembly.GetExecutingAssembly().GetManifestResourceStream(EmbeddedUpdaterResourceName)
            If source Is Nothing Then
                Throw New InvalidOperationException("主程式沒有內嵌 ElvaLia.exe，請重新建置完整方案。")
            End If
            Return ComputeSha256(source)
        End Using
    End Function

    ''' <summary>
    ''' Opening with FileShare.Read succeeds alongside other readers but raises an IOException while
    ''' another handle has write access.
    ''' </summary>
    Private Shared Function ComputeSha256(filePath As String) As String
        Using source As Stream = File.Open(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
            Return ComputeSha256(source)
        End Using
    End Function

    ''' <summary>
    ''' Emits lowercase hex, two characters per byte, so a 32-byte digest becomes 64 characters. A
    ''' byte of 10 becomes "0a".
    ''' </summary>
    Private Shared Function ComputeSha256(source As Stream) As String
        Using sha As SHA256 = SHA256.Create()
            Dim hash = sha.ComputeHash(source)
            Dim builder As New StringBuilder(hash.Length * 2)
            For Each item In hash
                builder.Append(item.ToString("x2", CultureInfo.InvariantCulture))
            Next
            Return builder.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Only I/O and access errors are swallowed, each written to debug output.
    ''' </summary>
    Private Shared Sub TryDelete(filePath As String)
        Try
            If File.Exists(filePath) Then File.Delete(filePath)
        Catch exception As IOException
            Debug.WriteLine("清除更新器暫存檔失敗：" & exception.Message)
        Catch exception As UnauthorizedAccessException
            Debug.WriteLine("沒有權限清除更新器暫存檔：" & exception.Message)
        End Try
    End Sub
End Class

Public NotInheritable Class ElvaLiaStartupLockGuard

    Private Const LockFileName As String = "ElvaLia.lock"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns Missing when there is no lock file; otherwise the real file operations are handed to
    ''' InspectCore. Any exception, including a blank installRoot, is logged and reported as
    ''' CheckFailedContinued instead of being thrown.
    ''' </summary>
    Public Shared Function Inspect(installRoot As String) As ElvaLiaStartupLockState
        Try
            If String.IsNullOrWhiteSpace(installRoot) Then
                Throw New ArgumentException("FenvoDex 安裝目錄不可空白。", NameOf(installRoot))
            End If

            Dim lockPath = Path.Combine(Path.GetFullPath(installRoot), LockFileName)
            If Not File.Exists(lockPath) Then Return ElvaLiaStartupLockState.Missing

            Return InspectCore(
                lockPath,
                AddressOf OpenLockExclusive,
                AddressOf File.Delete,
                AddressOf IsWindowsSharingViolation,
                AddressOf RecordInspectionDiagnostic)
        Catch exception As Exception
            RecordInspectionDiagnostic("Inspect", exception)
            Return ElvaLiaStartupLockState.CheckFailedContinued
        End Try
    End Function

    ''' <summary>
    ''' If the lock opens exclusively, no process holds it, so it is stale and is deleted. An
    ''' IOException judged occupied means Active. Any other failure in either step is logged and
    ''' gives CheckFailedContinued. The probe handle closes before the delete, so the delete is not
    ''' blocked by this method's own handle.
    ''' </summary>
    Friend Shared Function InspectCore(lockPath As String,
                                       openExclusive As Action(Of String),
                                       deleteLock As Action(Of String),
                                       isOccupied As Func(Of IOException, Boolean),
                                       recordDiagnostic As Action(Of String, Exception)) As ElvaLiaStartupLockState
        Try
            openExclusive(lockPath)
        Catch exception As IOException
            If isOccupied(exception) Then
                Return ElvaLiaStartupLockState.Active
            End If
            RecordDiagnosticSafely(recordDiagnostic, "OpenExclusive", exception)
            Return ElvaLiaStartupLockState.CheckFailedContinued
        Catch exception As Exception
            RecordDiagnosticSafely(recordDiagnostic, "OpenExclusive", exception)
            Return ElvaLiaStartupLockState.CheckFailedContinued
        End Try

        Try
            deleteLock(lockPath)
        Catch exception As Exception
            RecordDiagnosticSafely(recordDiagnostic, "DeleteStaleLock", exception)
            Return ElvaLiaStartupLockState.CheckFailedContinued
        End Try

        Return ElvaLiaStartupLockState.StaleRemoved
    End Function

    Friend Shared Function IsWindowsSharingViolation(exception As IOException) As Boolean
        ' Keeps the low 16 bits of HResult, which hold the Win32 code for Windows I/O errors. For
        ' example, &H80070020 leaves &H20, which is 32 and counts as occupied.
        Dim win32Code = exception.HResult And &HFFFF
        Return win32Code = 32 OrElse win32Code = 33
    End Function

    Private Shared Sub OpenLockExclusive(lockPath As String)
        Using probe As _
            New FileStream(
                lockPath,
                FileMode.Open,
                FileAccess.ReadWrite,
                FileShare.None) ' Mono: FileShare holds only inside one process, so the updater's byte lock is tested too.
            ' An IOException from Lock reaches InspectCore the same way a failed open does.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then probe.Lock(0, 1) : probe.Unlock(0, 1)
        End Using
    End Sub

    ''' <summary>
    ''' Stops a failing diagnostic sink from turning an inspection result into an exception. Only
    ''' the sink's exception type name is traced.
    ''' </summary>
    Private Shared Sub RecordDiagnosticSafely(recordDiagnostic As Action(Of String, Exception),
                                              stage As String,
                                              exception As Exception)
        Try
            recordDiagnostic(stage, exception)
        Catch diagnosticException As Exception
            Trace.TraceWarning("無法寫入 FenvoDex 更新鎖檢查診斷：" & diagnosticException.GetType().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Records that startup stopped because the updater holds ElvaLia.lock. Never throws.
    ''' </summary>
    Public Shared Sub RecordActiveLockDiagnostic()
        Try
            Dim diagnosticsDirectory = Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                "FenvoDex",
                "Diagnostics")
            Directory.CreateDirectory(diagnosticsDirectory)
            File.AppendAllText(
                Path.Combine(diagnosticsDirectory, "startup.log"),
                DateTimeOffset.Now.ToString("O", CultureInfo.InvariantCulture) & " FenvoDex startup stopped: ElvaLia.lock is held by the updater" & Environment.NewLine,
                New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False))
        Catch exception As Exception
            Trace.TraceWarning("無法寫入 FenvoDex 更新鎖檢查診斷：" & exception.GetType().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one line per inspection problem, with stage, full exception type name and code, but
    ''' not the message.
    ''' </summary>
    Public Shared Sub RecordInspectionDiagnostic(stage As String, exception As Exception)
        Try
            Dim diagnosticsDirectory = Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                "FenvoDex",
                "Diagnostics")
            Directory.CreateDirectory(diagnosticsDirectory)

            ' CR and LF become spaces so each entry stays on one log line. A Nothing stage is
            ' logged as Unknown.
            Dim safeStage = (If(stage, "Unknown")).Replace(ChrW(13), " "c).Replace(ChrW(10), " "c)
            Dim exceptionType = If(exception Is Nothing, "UnknownException", exception.GetType().FullName)
            ' Same low-16-bit code as IsWindowsSharingViolation uses. A Nothing exception is
            ' logged as UnknownException with code 0.
            Dim exceptionCode = If(exception Is Nothing, 0, exception.HResult And &HFFFF)
            Dim line = String.Format(
                CultureInfo.InvariantCulture,
                "{0} FenvoDex startup lock inspection continued stage={1} exception={2} code={3}{4}",
                DateTimeOffset.Now.ToString("O", CultureInfo.InvariantCulture),
                safeStage,
                exceptionType,
                exceptionCode,
                Environment.NewLine)

            File.AppendAllText(
                Path.Combine(diagnosticsDirectory, "startup.log"),
                line,
                New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False))
        Catch exception2 As Exception
            Trace.TraceWarning("無法寫入 FenvoDex 更新鎖檢查診斷：" & exception2.GetType().Name)
        End Try
    End Sub
End Class

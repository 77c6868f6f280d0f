' Checks for, downloads, verifies and installs an update release into an installation folder,
' rolling files back if installing fails, and turns stage failure codes into user messages.
' Execute drives the flow: it fetches and validates the manifest through the client, checks every
' file entry, clears old staging and backups, downloads each file into a staging folder and checks
' its SHA-256, takes an exclusive lock file, waits for the main program to exit through the
' waiter, and then swaps files in, keeping backups. CurrentFailureReasonCode is advanced before
' each stage, so when an exception escapes, FailureReasonCode names the stage that threw, and
' UpdateFailureMessages.Build maps that code to text. The client, waiter and file operations
' arrive through interfaces, so the Friend constructor can receive substitutes.
Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions


Public NotInheritable Partial Class UpdateInstaller
    ''' <summary>
    ''' 2147483648 is 2 × 1024³ bytes. PrepareFiles compares the running total of all manifest entry
    ''' sizes against it, not each file alone.
    ''' </summary>
    Private Const MaximumReleaseBytes As Long = 2147483648L
    Private ReadOnly Client As IUpdateClient
    Private ReadOnly Waiter As IUpdateWaiter
    Private ReadOnly FileOperations As IUpdateFileOperations
    ''' <summary>
    ''' Holds the code of the stage that is currently running. Callers read it through
    ''' FailureReasonCode after Execute throws, to learn which step stopped the update.
    ''' </summary>
    Private CurrentFailureReasonCode As String = String.Empty
    ''' <summary>
    ''' Matches exactly 64 hex digits, the length of a hex SHA-256 digest. Either letter case
    ''' passes, because the later comparison ignores case.
    ''' </summary>
    Private Shared ReadOnly ValidSha256 As New Regex("^[A-Fa-f0-9]{64}$", RegexOptions.CultureInvariant)
    ''' <summary>
    ''' Checked against Path.GetExtension, so a name with no extension yields an empty string and is
    ''' rejected.
    ''' </summary>
    Private Shared ReadOnly AllowedExtensions As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {".exe", ".dll", ".config", ".json", ".xml", ".wav", ".png", ".ico"}
    ''' <summary>
    ''' ".elvalia" is listed so a manifest entry cannot write into the staging or backup area.
    ''' </summary>
    Private Shared ReadOnly ForbiddenDirectories As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"DB", "Log", "Logs", "Backup", "Profiles", "UserSettings", ".elvalia"}

    ''' <summary>
    ''' Wires in the real client, waiter and file-system implementations.
    ''' </summary>
    Public Sub New()
        Me.New(New UpdateClient(), New UpdateWaiter(), New UpdateFileOperations())
    End Sub
    Friend Sub New(client As IUpdateClient, waiter As IUpdateWaiter, fileOperations As IUpdateFileOperations)
        ' If() evaluates its second operand only when the first is Nothing, so the throwing helper
        ' runs only for a null argument.
        Me.Client = If(client, ThrowNewArgumentNullException(Of IUpdateClient)(NameOf(client)))
        Me.Waiter = If(waiter, ThrowNewArgumentNullException(Of IUpdateWaiter)(NameOf(waiter)))
        Me.FileOperations = If(fileOperations, ThrowNewArgumentNullException(Of IUpdateFileOperations)(NameOf(fileOperations)))
    End Sub

    Public ReadOnly Property FailureReasonCode As String
        Get
            Return CurrentFailureReasonCode
        End Get
    End Property

    ''' <summary>
    ''' Returns Updated=False without touching files when the manifest reports no update, unless
    ''' Policy is exactly "manual" (ordinal, case-sensitive). In that case it goes on to install
    ''' whatever files the manifest lists.
    ''' </summary>
    Public Function Execute(options As CommandLineOptions, progress As Action(Of UpdateProgress)) As UpdateExecutionResult
        If options Is Nothing Then Throw New ArgumentNullException(NameOf(options))
        ' An empty InstallationId is accepted only in compatibility mode.
        If options.InstallationId = Guid.Empty AndAlso Not options.CompatibilityMode Then
            CurrentFailureReasonCode = "INSTALLATION_ID_REQUIRED"
            Throw New InvalidOperationException("INSTALLATION_ID_REQUIRED")
        End If
        ' Each code assignment must come before the stage it names. If a stage throws, the code
        ' left in place is the one set just before that stage.
        CurrentFailureReasonCode = "MANIFEST_CHECK_FAILED"
        Dim workRoot As String = String.Empty
        Try
            Report(progress, "正在檢查更新…", 2)
            Dim manifest As UpdateCheckResponse = Client.CheckForUpdate(options)
            CurrentFailureReasonCode = "MANIFEST_MISMATCH"
            UpdatePolicyManifestValidator.Validate(options, manifest)
            If Not manifest.HasUpdate AndAlso Not String.Equals(options.Policy, "manual", StringComparison.Ordinal) Then Return New UpdateExecutionResult() With {.Updated = False, .Version = If(String.IsNullOrWhiteSpace(manifest.Version), options.CurrentVersion, manifest.Version), .Message = GetNoUpdateMessage(manifest.Reason), .BackupDirectory = String.Empty}
            CurrentFailureReasonCode = "MANIFEST_INVALID"
            Dim preparedFiles As List(Of PreparedUpdateFile) = PrepareFiles(options, manifest)
            ' The "N" format gives 32 hex digits without hyphens, which makes a fresh staging
            ' folder name for each run.
            Dim stamp As String = Guid.NewGuid().ToString("N")
            Dim updateRoot As String = Path.Combine(options.InstallRoot, ".elvalia")
            workRoot = Path.Combine(updateRoot, "staging", stamp)
            Dim backupBase As String = Path.Combine(updateRoot, "backup")
            ' The folder name is the sanitized version plus local time. For example, version "1.2
            ' beta" becomes "1.2_beta-" followed by yyyyMMdd-HHmmss.
            Dim backupRoot As String = Path.Combine(backupBase, SanitizeVersion(manifest.Version) & "-" & DateTime.Now.ToString("yyyyMMdd-HHmmss", CultureInfo.InvariantCulture))
            CurrentFailureReasonCode = "WORKSPACE_PREPARE_FAILED"
            ' The sweep runs before workRoot is created, so this run's own stamp folder is never
            ' deleted. Backups are pruned to the newest one before this run may add another.
            PrepareWorkDirectory(Path.Combine(updateRoot, "staging"), backupBase)
            Directory.CreateDirectory(workRoot)
            ' Hidden only after the folders exist, because TrySetHidden does nothing for a missing
            ' folder.
            TrySetHidden(updateRoot)
            CurrentFailureReasonCode = "DOWNLOAD_OR_INTEGRITY_FAILED"
            ' Every file is downloaded and verified before the lock and the wait. The main program
            ' can keep running meanwhile, and a bad download changes no installed file.
            DownloadAndVerifyAll(options, preparedFiles, workRoot, progress)
            CurrentFailureReasonCode = "UPDATE_LOCK_FAILED"
            ' The lock is held while waiting and applying. Disposing the stream at End Using
            ' closes it, and DeleteOnClose then removes the lock file.
            Using updateLock As FileStream = AcquireUpdateLock(options.InstallRoot)
                CurrentFailureReasonCode = "PARENT_EXIT_TIMEOUT"
                Waiter.WaitForReady(options, progress)
                CurrentFailureReasonCode = "INSTALL_OR_ROLLBACK_FAILED"
                Try
                    ApplyAll(preparedFiles, backupRoot, progress)
                Catch install As UpdateInstallException
                    ' RollbackComplete is true only when every applied file was reversed, so the
                    ' code tells the user whether the old version is intact.
                    CurrentFailureReasonCode = If(install.RollbackComplete, "INSTALL_FAILED_ROLLED_BACK", "INSTALL_OR_ROLLBACK_FAILED")
                    Throw
                End Try
            End Using
            ' Staging is removed only after success. backupRoot is kept and returned so the
            ' previous files stay available.
            TryDeleteDirectory(workRoot)
            Return New UpdateExecutionResult() With {.Updated = True, .Version = manifest.Version, .Message = "FenvoDex 已安全更新至 v" & manifest.Version & "。", .BackupDirectory = backupRoot}
        Catch
            ' workRoot stays empty until the manifest and files pass validation, so failures
            ' before that point skip the cleanup.
            If Not String.IsNullOrWhiteSpace(workRoot) Then TryDeleteDirectory(workRoot)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The reason is trimmed and upper-cased first, so " no_active_release " selects the second
    ''' message. A null or blank reason counts as up to date.
    ''' </summary>
    Private Shared Function GetNoUpdateMessage(reason As String) As String
        Dim normalized As String = If(reason, String.Empty).Trim().ToUpperInvariant()
        If normalized = "UP_TO_DATE" OrElse normalized = String.Empty Then Return "目前已是最新版本。"
        If normalized = "NO_ACTIVE_RELEASE" Then Return "目前正式通道沒有可用的更新版本。"
        Return "目前沒有可用更新。"
    End Function

    ''' <summary>
    ''' Deletes every leftover subfolder of staging, then sorts backups by LastWriteTimeUtc newest
    ''' first and deletes every one after index 0. With three backups, two are removed; with zero or
    ''' one, the loop does not run. Any delete failure cancels the update instead of letting disk
    ''' use grow.
    ''' </summary>
    Private Shared Sub PrepareWorkDirectory(stagingBase As String, backupBase As String)
        If Directory.Exists(stagingBase) Then
            For Each leftover As DirectoryInfo In New DirectoryInfo(stagingBase).GetDirectories()
                Try
                    leftover.Delete(True)
                Catch ex As Exception
                    Throw New IOException("無法清除舊更新暫存，為避免容量持續增加，本次更新已取消。", ex)
                End Try
            Next
        End If
        If Not Directory.Exists(backupBase) Then Return
        Dim backups As DirectoryInfo() = New DirectoryInfo(backupBase).GetDirectories().OrderByDescending(Function(directory) directory.LastWriteTimeUtc).ToArray()
        For index As Integer = 1 To backups.Length - 1
            Try
                backups(index).Delete(True)
            Catch ex As Exception
                Throw New IOException("無法清除超額更新備份，為避免容量持續增加，本次更新已取消。", ex)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Checks each entry in order: not null, size above zero, running total within the cap, hash
    ''' format, path shape, allowed target, resolution under the install root, and no duplicate
    ''' target. For example, two 1.5 GB entries reach 3 GB on the second entry and throw.
    ''' </summary>
    Private Shared Function PrepareFiles(options As CommandLineOptions, manifest As UpdateCheckResponse) As List(Of PreparedUpdateFile)
        If manifest.Files Is Nothing OrElse manifest.Files.Length = 0 Then Throw New InvalidDataException("更新 manifest 沒有檔案。")
        Dim prepared As New List(Of PreparedUpdateFile)()
        Dim targets As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim totalBytes As Long = 0L
        For Each entry As UpdateFileManifest In manifest.Files
            If entry Is Nothing Then Throw New InvalidDataException("更新 manifest 含有空白檔案項目。")
            If entry.Size <= 0L Then Throw New InvalidDataException("更新檔案大小不合法：" & entry.Name)
            ' AddChecked throws OverflowException before a Long sum could wrap past Long.MaxValue.
            totalBytes = AddChecked(totalBytes, entry.Size)
            If totalBytes > MaximumReleaseBytes Then Throw New InvalidDataException("整個更新版本超過 2 GB 安全上限。")
            If String.IsNullOrWhiteSpace(entry.Sha256) OrElse Not ValidSha256.IsMatch(entry.Sha256) Then Throw New InvalidDataException("更新檔案缺少有效 SHA-256：" & entry.Name)
            Dim relativePath As String = NormalizeRelativePath(entry.Name)
            EnsureAllowedTarget(relativePath)
            Dim targetPath As String = ResolveUnderRoot(options.InstallRoot, relativePath)
            ' Duplicates are compared on the fully resolved path, ignoring case. So
            ' "Brokers/a.dll" and "brokers\A.DLL" collide.
            If Not targets.Add(targetPath) Then Throw New InvalidDataException("更新 manifest 含有重複目標：" & relativePath)
            prepared.Add(New PreparedUpdateFile() With {.Manifest = entry, .RelativePath = relativePath, .TargetPath = targetPath})
        Next
        Return prepared
    End Function

    ''' <summary>
    ''' Sets StagedPath on each prepared file. ApplyAll later moves or swaps from that path.
    ''' </summary>
    Private Sub DownloadAndVerifyAll(options As CommandLineOptions, files As List(Of PreparedUpdateFile), stagingRoot As String, progress As Action(Of UpdateProgress))
        For index As Integer = 0 To files.Count - 1
            Dim updateFile As PreparedUpdateFile = files(index)
            updateFile.StagedPath = ResolveUnderRoot(stagingRoot, updateFile.RelativePath)
            ' The file first lands under a ".download" name. It is renamed to StagedPath only
            ' after its hash matches, so a staged path only ever holds a verified file.
            Dim temporaryPath As String = updateFile.StagedPath & ".download"
            ' Downloads share the 5–70 progress band. With 4 files, index 2 starts at
            ' 5+floor(130/4)=37 with a span of floor(65/4)=16, so half its bytes gives 37+8=45.
            ' Math.Max keeps the span at 1 when there are more than 65 files.
            Dim fileBase As Integer = 5 + CInt(Math.Floor(index * 65.0R / files.Count))
            Dim fileSpan As Integer = Math.Max(1, CInt(Math.Floor(65.0R / files.Count)))
            Report(progress, "正在下載 " & updateFile.RelativePath & "…", fileBase)
            Client.DownloadFile(updateFile.Manifest, temporaryPath, "https://downloads.example", Sub(receivedBytes As Long, expectedBytes As Long)
                                                                                                    Dim fraction As Double = Math.Min(1.0R, CDbl(receivedBytes) / CDbl(expectedBytes))
                                                                                                    ' The fraction is capped at 1 and the result at 69,
                                                                                                    ' so overreported bytes cannot push the bar past the
                                                                                                    ' download band.
                                                                                                    Report(progress, "正在下載 " & updateFile.RelativePath & "…", Math.Min(69, fileBase + CInt(Math.Floor(fraction * fileSpan))))
                                                                                                End Sub)
            ' ComputeSha256 returns lowercase hex, and the comparison ignores case, so an
            ' uppercase manifest digest still matches.
            Dim actualSha256 As String = ComputeSha256(temporaryPath)
            If Not String.Equals(actualSha256, updateFile.Manifest.Sha256, StringComparison.OrdinalIgnoreCase) Then Throw New InvalidDataException("SHA-256 驗證失敗：" & updateFile.RelativePath)
            Dim parent As String = Path.GetDirectoryName(updateFile.StagedPath)
            If String.IsNullOrWhiteSpace(parent) Then Throw New InvalidDataException("staging 路徑沒有父目錄。")
            ' File.Move needs the destination folder to exist, so nested paths such as
            ' Brokers\x.dll get their folder here.
            Directory.CreateDirectory(parent)
            File.Move(temporaryPath, updateFile.StagedPath)
        Next
    End Sub

    Private Shared Function AcquireUpdateLock(installRoot As String) As FileStream
        Dim lockPath As String = Path.Combine(installRoot, "ElvaLia.lock")
        ' FileShare.None makes a second updater's open of the same lock file fail with an
        ' IOException. That surfaces as UPDATE_LOCK_FAILED.
        Dim lockStream As New FileStream(lockPath, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None, 1, FileOptions.DeleteOnClose)
        ' Mono enforces FileShare only inside one process; a byte lock is also seen by other processes.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then lockStream.Lock(0, 1)
        Return lockStream
    End Function

    ''' <summary>
    ''' Applies files in manifest order. An existing target is swapped with the staged file through
    ''' Replace, with the old file kept at a path under backupRoot that mirrors its relative path. A
    ''' missing target gets the staged file moved in. Each success is recorded in applied so
    ''' Rollback can reverse it.
    ''' </summary>
    Private Sub ApplyAll(files As List(Of PreparedUpdateFile), backupRoot As String, progress As Action(Of UpdateProgress))
        Dim applied As New List(Of AppliedUpdateFile)()
        Try
            For index As Integer = 0 To files.Count - 1
                Dim prepared As PreparedUpdateFile = files(index)
                ' Install progress runs from 75 to below 95. With 4 files, index 3 reports
                ' 75+floor(60/4)=90, then 98 once all are done.
                Dim percentage As Integer = 75 + CInt(Math.Floor(index * 20.0R / files.Count))
                Report(progress, "正在安裝 " & prepared.RelativePath & "…", percentage)
                Dim targetParent As String = Path.GetDirectoryName(prepared.TargetPath)
                If String.IsNullOrWhiteSpace(targetParent) Then Throw New InvalidDataException("正式目標沒有父目錄：" & prepared.RelativePath)
                Directory.CreateDirectory(targetParent)
                If FileOperations.FileExists(prepared.TargetPath) Then
                    Dim backupPath As String = ResolveUnderRoot(backupRoot, prepared.RelativePath)
                    Dim backupParent As String = Path.GetDirectoryName(backupPath)
                    If String.IsNullOrWhiteSpace(backupParent) Then Throw New InvalidDataException("備份目標沒有父目錄：" & prepared.RelativePath)
                    Directory.CreateDirectory(backupParent)
                    FileOperations.Replace(prepared.StagedPath, prepared.TargetPath, backupPath)
                    applied.Add(New AppliedUpdateFile() With {.TargetPath = prepared.TargetPath, .BackupPath = backupPath, .CreatedNew = False})
                Else
                    FileOperations.Move(prepared.StagedPath, prepared.TargetPath)
                    applied.Add(New AppliedUpdateFile() With {.TargetPath = prepared.TargetPath, .BackupPath = String.Empty, .CreatedNew = True})
                End If
            Next
        Catch installEx As Exception
            ' Any exception triggers rollback of what was applied so far. The flag passed to
            ' UpdateInstallException records whether every reversal succeeded.
            Dim rollbackFailures As List(Of Exception) = Rollback(applied)
            If rollbackFailures.Count > 0 Then Throw New UpdateInstallException("更新失敗，而且部分檔案無法自動換回。", False, New AggregateException(installEx, New AggregateException(rollbackFailures)))
            Throw New UpdateInstallException("更新安裝失敗，已完整換回原版本。", True, installEx)
        End Try
        Report(progress, "檔案安裝完成。", 98)
    End Sub

    ''' <summary>
    ''' Walks applied newest first. Files that were created are deleted. Replaced files are restored
    ''' from their backup, by Replace if the target exists, or by Move if it vanished. Each failure
    ''' is collected and the loop continues, so one failed file does not stop the others from being
    ''' restored.
    ''' </summary>
    Private Function Rollback(applied As List(Of AppliedUpdateFile)) As List(Of Exception)
        Dim failures As New List(Of Exception)()
        For index As Integer = applied.Count - 1 To 0 Step -1
            Dim appliedFile As AppliedUpdateFile = applied(index)
            Try
                If appliedFile.CreatedNew Then
                    If FileOperations.FileExists(appliedFile.TargetPath) Then FileOperations.Delete(appliedFile.TargetPath)
                Else
                    If Not FileOperations.FileExists(appliedFile.BackupPath) Then Throw New FileNotFoundException("找不到回復備份。", appliedFile.BackupPath)
                    If FileOperations.FileExists(appliedFile.TargetPath) Then
                        ' An empty backup path becomes Nothing in UpdateFileOperations.Replace, so
                        ' the new version being discarded is not itself backed up.
                        FileOperations.Replace(appliedFile.BackupPath, appliedFile.TargetPath, String.Empty)
                    Else
                        FileOperations.Move(appliedFile.BackupPath, appliedFile.TargetPath)
                    End If
                End If
            Catch ex As Exception
                failures.Add(ex)
            End Try
        Next
        Return failures
    End Function

    ''' <summary>
    ''' Rejects drive-letter, "\\" and "//" prefixes before slashes are converted, then turns both
    ''' slash kinds into the platform separator. Any empty, ".", or ".." segment is rejected. On
    ''' Windows, "Brokers/x.dll" becomes "Brokers\x.dll", while "a//b.dll" fails on its empty middle
    ''' segment.
    ''' </summary>
    Friend Shared Function NormalizeRelativePath(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Throw New InvalidDataException("更新檔名不可空白。")
        If Regex.IsMatch(value.Trim(), "^[A-Za-z]:[\\/]") OrElse value.Trim().StartsWith("\\", StringComparison.Ordinal) OrElse value.Trim().StartsWith("//", StringComparison.Ordinal) Then Throw New InvalidDataException("更新檔名不可是絕對路徑：" & value)
        Dim normalized As String = value.Trim().Replace("/"c, Path.DirectorySeparatorChar).Replace("\"c, Path.DirectorySeparatorChar)
        If Path.IsPathRooted(normalized) Then Throw New InvalidDataException("更新檔名不可是絕對路徑：" & value)
        Dim parts As String() = normalized.Split(Path.DirectorySeparatorChar)
        If parts.Any(Function(segment) String.IsNullOrWhiteSpace(segment) OrElse segment = "." OrElse segment = "..") Then Throw New InvalidDataException("更新檔名含有不安全路徑：" & value)
        Return String.Join(Path.DirectorySeparatorChar.ToString(), parts)
    End Function

    ''' <summary>
    ''' The forbidden-name check covers every segment, including the file name. Only the first
    ''' segment must be Brokers, so "Brokers\sub\b.dll" passes but "Plugins\a.dll" fails. Names
    ''' starting with ElvaLia are refused so the updater's own files are never replaced.
    ''' </summary>
    Friend Shared Sub EnsureAllowedTarget(relativePath As String)
        Dim parts As String() = relativePath.Split(Path.DirectorySeparatorChar)
        Dim extension As String = Path.GetExtension(relativePath)
        If Not AllowedExtensions.Contains(extension) Then Throw New InvalidDataException("更新檔案類型不允許：" & relativePath)
        If parts.Any(Function(segment) ForbiddenDirectories.Contains(segment)) Then Throw New InvalidDataException("更新檔案不可寫入資料或設定目錄：" & relativePath)
        If parts.Length > 1 AndAlso Not String.Equals(parts(0), "Brokers", StringComparison.OrdinalIgnoreCase) Then Throw New InvalidDataException("更新器只允許寫入安裝根目錄或 Brokers 子目錄：" & relativePath)
        Dim fileName As String = Path.GetFileName(relativePath)
        If String.Equals(fileName, "user.config", StringComparison.OrdinalIgnoreCase) OrElse fileName.EndsWith(".user.config", StringComparison.OrdinalIgnoreCase) OrElse extension.Equals(".user", StringComparison.OrdinalIgnoreCase) Then Throw New InvalidDataException("更新器不可覆蓋使用者設定檔：" & relativePath)
        If fileName.StartsWith("ElvaLia", StringComparison.OrdinalIgnoreCase) Then Throw New InvalidDataException("更新器不可在執行中覆蓋自身。")
    End Sub

    ''' <summary>
    ''' The prefix includes a trailing separator, so a root of C:\App does not accept C:\AppData\x.
    ''' A path equal to the root itself also fails. The comparison ignores case, and the returned
    ''' path is absolute.
    ''' </summary>
    Friend Shared Function ResolveUnderRoot(root As String, relativePath As String) As String
        Dim fullRoot As String = Path.GetFullPath(root).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Dim fullTarget As String = Path.GetFullPath(Path.Combine(fullRoot & Path.DirectorySeparatorChar, relativePath))
        Dim rootPrefix As String = fullRoot & Path.DirectorySeparatorChar
        If Not fullTarget.StartsWith(rootPrefix, StringComparison.OrdinalIgnoreCase) Then Throw New InvalidDataException("更新路徑超出允許根目錄：" & relativePath)
        Return fullTarget
    End Function

    Friend Shared Function ComputeSha256(filePath As String) As String
        ' Reads the whole file as a stream and returns 64 lowercase hex characters.
        Using algorithm As SHA256 = SHA256.Create(), stream As FileStream = File.OpenRead(filePath)
            Dim hash As Byte() = algorithm.ComputeHash(stream)
            Dim builder As New StringBuilder(hash.Length * 2)
            For Each value As Byte In hash
                builder.Append(value.ToString("x2", CultureInfo.InvariantCulture))
            Next
            Return builder.ToString()
        End Using
    End Function

    Private Shared Function SanitizeVersion(value As String) As String
        ' Every character outside letters, digits, ".", "_" and "-" becomes "_", and null becomes
        ' an empty string, so the value is safe as a folder-name part.
        Return Regex.Replace(If(value, String.Empty), "[^0-9A-Za-z._-]", "_")
    End Function

    Friend Shared Sub Report(progress As Action(Of UpdateProgress), message As String, percentage As Integer)
        If progress Is Nothing Then Return
        ' Percentages are clamped to 0–100, and nothing is reported when progress is Nothing.
        progress(New UpdateProgress() With {.Message = message, .Percentage = Math.Max(0, Math.Min(100, percentage))})
    End Sub
    Private Shared Function AddChecked(left As Long, right As Long) As Long
        ' Guards only positive addends, which is all PrepareFiles passes after its size check.
        If right > 0L AndAlso left > Long.MaxValue - right Then Throw New OverflowException("更新版本檔案大小總和溢位。")
        Return left + right
    End Function

    ''' <summary>
    ''' Never returns. The generic return type lets it sit as the fallback operand of If() in the
    ''' constructor.
    ''' </summary>
    Private Shared Function ThrowNewArgumentNullException(Of T)(parameterName As String) As T
        Throw New ArgumentNullException(parameterName)
    End Function

    Friend Shared Sub TrySetHidden(path As String)
        ' 隱藏 .elvalia 只是外觀，失敗不影響更新。
        Try
            Dim folder As New DirectoryInfo(path)
            If folder.Exists Then folder.Attributes = folder.Attributes Or FileAttributes.Hidden
        Catch ex As Exception
            Debug.WriteLine("無法隱藏更新資料夾：" & ex.Message)
        End Try
    End Sub

    Friend Shared Sub TryDeleteDirectory(path As String)
        ' Best effort: a leftover staging folder is swept by PrepareWorkDirectory on the next run.
        Try
            If Directory.Exists(path) Then Directory.Delete(path, True)
        Catch ex As Exception
            Debug.WriteLine("無法刪除更新暫存：" & ex.Message)
        End Try
    End Sub

End Class

Friend NotInheritable Partial Class UpdateWaiter
    Implements IUpdateWaiter

    ''' <summary>
    ''' One 30-second limit is shared by both the process wait and the file probe.
    ''' </summary>
    Private Const ParentExitTimeoutMilliseconds As Integer = 30000

    Public Sub WaitForReady(options As CommandLineOptions, progress As Action(Of UpdateProgress)) Implements IUpdateWaiter.WaitForReady
        ' A positive ParentProcessId selects waiting on that process. Otherwise the method probes
        ' the main executable for exclusive access.
        If options.ParentProcessId > 0 Then
            WaitForProcess(options.ParentProcessId, progress)
        Else
            WaitForExclusiveFile(options.MainExecutablePath, progress)
        End If
    End Sub

    Private Shared Sub WaitForProcess(parentProcessId As Integer, progress As Action(Of UpdateProgress))
        ' Waiting on its own process would always time out, so the updater's own ID is refused up
        ' front.
        If parentProcessId = Process.GetCurrentProcess().Id Then Throw New InvalidOperationException("父程序 ID 不可等於更新器本身。")
        UpdateInstaller.Report(progress, "正在等待 FenvoDex 安全關閉…", 72)
        Try
            Using parent As Process = Process.GetProcessById(parentProcessId)
                ' Mono waits only on its own child processes (WaitForExit returns False at once), so there HasExited is polled.
                If Type.GetType("Mono.Runtime") IsNot Nothing Then
                    ' On Mono the process is polled every 250 ms until it exits or the deadline
                    ' passes.
                    Dim deadline As DateTime = DateTime.UtcNow.AddMilliseconds(ParentExitTimeoutMilliseconds)
                    Do Until parent.HasExited
                        If DateTime.UtcNow >= deadline Then Throw New TimeoutException("FenvoDex 在 30 秒內未關閉。")
                        Threading.Thread.Sleep(250)
                    Loop
                    Return
                End If
                If Not parent.WaitForExit(ParentExitTimeoutMilliseconds) Then Throw New TimeoutException("FenvoDex 在 30 秒內未關閉。")
            End Using
        Catch ex As ArgumentException
            ' 父程序已結束。
        End Try
    End Sub

    ''' <summary>
    ''' Compatibility mode has no parent ID, so it waits until the main program can be opened with
    ''' FileShare.None, which Windows refuses while the exe is running.
    ''' </summary>
    Friend Shared Sub WaitForExclusiveFile(path As String, progress As Action(Of UpdateProgress))
        ' A blank or missing path returns at once without waiting. Only IOException is retried,
        ' every 500 ms; other exceptions propagate immediately.
        UpdateInstaller.Report(progress, "正在等待 FenvoDex 安全關閉…", 72)
        If String.IsNullOrWhiteSpace(path) OrElse Not File.Exists(path) Then Return
        Dim deadline As DateTime = DateTime.UtcNow.AddMilliseconds(ParentExitTimeoutMilliseconds)
        Do
            Try
                Using probe As New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
                Return
            Catch ex As IOException
                If DateTime.UtcNow >= deadline Then Throw New TimeoutException("FenvoDex 在 30 秒內未關閉。", ex)
                Threading.Thread.Sleep(500)
            End Try
        Loop
    End Sub

End Class

''' <summary>
''' A thin wrapper over System.IO.File behind IUpdateFileOperations, so install and rollback logic
''' can run against substitutes.
''' </summary>
Friend NotInheritable Class UpdateFileOperations
    Implements IUpdateFileOperations

    Public Function FileExists(path As String) As Boolean Implements IUpdateFileOperations.FileExists
        Return File.Exists(path)
    End Function

    Public Sub Replace(sourcePath As String, destinationPath As String, backupPath As String) Implements IUpdateFileOperations.Replace
        ' ignoreMetadataErrors is True, and a blank backup path is passed as Nothing, which tells
        ' File.Replace to keep no backup.
        File.Replace(sourcePath, destinationPath, If(String.IsNullOrWhiteSpace(backupPath), Nothing, backupPath), True)
    End Sub

    Public Sub Move(sourcePath As String, destinationPath As String) Implements IUpdateFileOperations.Move
        File.Move(sourcePath, destinationPath)
    End Sub

    Public Sub Delete(path As String) Implements IUpdateFileOperations.Delete
        File.Delete(path)
    End Sub
End Class

''' <summary>
''' Build normalizes the code first, so case and surrounding spaces do not matter. Unknown or blank
''' codes fall to the generic message. The private constructor prevents creating instances.
''' </summary>
Public NotInheritable Class UpdateFailureMessages
    Private Sub New()
    End Sub

    Public Shared Function Build(reasonCode As String) As String
        Select Case Normalize(reasonCode)
            Case "INSTALLATION_ID_REQUIRED" : Return "請從 FenvoDex 主程式執行更新。"
            Case "UPDATER_STARTUP_FAILED" : Return "更新器啟動參數或舊版更新指令不正確，尚未變更任何程式檔。"
            Case "MANIFEST_CHECK_FAILED" : Return "官方更新資料暫時無法取得，尚未變更任何程式檔。"
            Case "MANIFEST_MISMATCH" : Return "Host 要求的版本與官方更新版本尚未同步，已停止更新。"
            Case "MANIFEST_INVALID" : Return "官方更新資料內容不完整或路徑不安全，已停止更新。"
            Case "WORKSPACE_PREPARE_FAILED" : Return "無法準備安全更新空間，尚未變更任何程式檔。"
            Case "DOWNLOAD_OR_INTEGRITY_FAILED" : Return "更新檔下載、大小或 SHA-256 核對未完成，尚未變更任何程式檔。"
            Case "UPDATE_LOCK_FAILED" : Return "另一個更新流程正在使用這個安裝資料夾，尚未變更任何程式檔。"
            Case "PARENT_EXIT_TIMEOUT" : Return "FenvoDex 在 30 秒內沒有安全關閉，已停止更新且不會開啟第二份程式。"
            Case "PARENT_STILL_RUNNING" : Return "原本的 FenvoDex 仍在執行，這次不會再開啟第二份程式。"
            Case "INSTALL_FAILED_ROLLED_BACK" : Return "安裝時發生錯誤，但所有檔案都已換回原版。"
            Case "INSTALL_OR_ROLLBACK_FAILED" : Return "安裝與自動換回沒有完整完成，原版本可能已損壞。"
            Case "WEBSITE_OPEN_FAILED" : Return "無法使用預設瀏覽器開啟 FenvoDex 下載頁，請再試一次或手動前往官網。"
            Case "FENVODEX_RESTART_FAILED" : Return "無法自動開啟 FenvoDex，請從安裝資料夾手動開啟主程式。"
            Case Else : Return "更新未完成，固定原因已寫入本機更新錯誤紀錄。"
        End Select
    End Function

    Public Shared Function Normalize(reasonCode As String) As String
        Dim normalized As String = If(reasonCode, String.Empty).Trim().ToUpperInvariant()
        ' A null or blank code becomes UNKNOWN_FAILURE, which has no Case of its own and so
        ' reaches Case Else in Build.
        Return If(normalized.Length = 0, "UNKNOWN_FAILURE", normalized)
    End Function
End Class

Friend NotInheritable Class UpdateWebsiteLaunchResult
    ''' <summary>
    ''' Instances come only from Success and Failed, so ShouldClose is true exactly when there is no
    ''' failure code or exception.
    ''' </summary>
    Private Sub New(shouldClose As Boolean, failureReasonCode As String, failure As Exception)
        Me.ShouldClose = shouldClose
        Me.FailureReasonCode = failureReasonCode
        Me.Failure = failure
    End Sub

    Friend ReadOnly Property ShouldClose As Boolean
    Friend ReadOnly Property FailureReasonCode As String
    Friend ReadOnly Property Failure As Exception

    Friend Shared Function Success() As UpdateWebsiteLaunchResult
        Return New UpdateWebsiteLaunchResult(True, String.Empty, Nothing)
    End Function

    Friend Shared Function Failed(failure As Exception) As UpdateWebsiteLaunchResult
        ' The failure code always matches a Case in UpdateFailureMessages.Build.
        Return New UpdateWebsiteLaunchResult(False, "WEBSITE_OPEN_FAILED", failure)
    End Function
End Class

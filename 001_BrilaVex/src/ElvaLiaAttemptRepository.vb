' Keeps one JSON attempt record per installation in a storage directory and uses it to stop a
' required update from relaunching the updater in a loop. Every public method first normalizes its
' version strings, then does its read-modify-write inside WithExclusiveLock, which holds a lock
' file open for the whole step so separate processes take turns on the same record.
' TryBeginRequiredAttempt writes a prepared record; MarkUpdaterStarted and MarkLaunchFailed only
' change a record already written for the same version combination, and EvaluateRequiredUpdate and
' ClearCompletedAttempt read or remove it. Errors inside the public methods are caught and become
' a PreviousAttemptIncomplete decision, a False result or nothing at all.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.Serialization.Json

''' <summary>
''' 每個 HostInstallationId 只寫一個可驗證 JSON，避免 EXE 遷移或 AppData 繞過重試制動。
''' </summary>
Partial Public NotInheritable Class ElvaLiaAttemptRepository
    ''' <summary>
    ''' Records with a different schemaVersion come back from TryReadRecord as unreadable, which
    ''' blocks automatic retries until a manual retry rewrites the file.
    ''' </summary>
    Private Const CurrentSchemaVersion As Integer = 1
    Private Const AttemptFileName As String = "UpdateAttempt.json"
    ''' <summary>
    ''' The lock file is only a mutual-exclusion handle: it is opened with FileShare.None and is
    ''' never written to or deleted, while the attempt file and its .previous backup sit beside it.
    ''' </summary>
    Private Const LockFileName As String = "UpdateAttempt.lock"
    ''' <summary>
    ''' Total time WithExclusiveLock keeps retrying a busy lock, polling every
    ''' LockRetryMilliseconds; 3000 / 50 gives roughly 60 tries before a TimeoutException.
    ''' </summary>
    Private Const LockWaitMilliseconds As Integer = 3000
    Private Const LockRetryMilliseconds As Integer = 50

    Private ReadOnly _storageDirectory As String
    ''' <summary>
    ''' Stored lower-case in GUID D form and written into each new record; IsSameAttempt compares it
    ''' ignoring case.
    ''' </summary>
    Private ReadOnly _installationId As String

    ''' <summary>
    ''' Rejects a blank directory or an empty GUID with ArgumentException; the directory itself is
    ''' created later, in WithExclusiveLock and WriteRecordAtomically.
    ''' </summary>
    Public Sub New(storageDirectory As String, installationId As Guid)
        If String.IsNullOrWhiteSpace(storageDirectory) Then
            Throw New ArgumentException("更新嘗試儲存目錄不可空白。", NameOf(storageDirectory))
        End If
        If installationId = Guid.Empty Then
            Throw New ArgumentException("HostInstallationId 不可為空。", NameOf(installationId))
        End If

        ' Resolved once here, so a change of working directory after construction does not move
        ' the storage location.
        _storageDirectory = Path.GetFullPath(storageDirectory)
        _installationId = installationId.ToString("D").ToLowerInvariant()
    End Sub

    ''' <summary>
    ''' Decides whether the updater may be launched automatically for this version combination. The
    ''' checks run in a fixed order so that having reached the target wins over every other state,
    ''' even over an unreadable file.
    ''' </summary>
    Public Function EvaluateRequiredUpdate(currentVersion As String,
                                           targetVersion As String,
                                           minimumVersion As String) As FenvodexRequiredUpdateAttemptDecision
        Dim normalizedCurrent As String
        Dim normalizedTarget As String
        Dim normalizedMinimum As String

        ' Normalization runs inside the Try, so a malformed version string ends in the
        ' PreviousAttemptIncomplete decision from the Catch rather than an exception.
        Try
            normalizedCurrent = NormalizeVersion(currentVersion, NameOf(currentVersion))
            normalizedTarget = NormalizeVersion(targetVersion, NameOf(targetVersion))
            normalizedMinimum = NormalizeOptionalVersion(minimumVersion, NameOf(minimumVersion))

            Return WithExclusiveLock(Function()
                                         Dim recordUnreadable As Boolean = False
                                         Dim record As ElvaLiaAttemptRecord =
                                             TryReadRecord(recordUnreadable)

                                         ' Example: current 2.0.0 against target 1.9.5 compares
                                         ' positive, so the stale record is removed and an
                                         ' automatic attempt is reported as available, even when
                                         ' the file could not be read.
                                         If CompareNormalizedVersions(normalizedCurrent,
                                                                      normalizedTarget) >= 0 Then
                                             DeleteAttemptRecord()

                                             Return New FenvodexRequiredUpdateAttemptDecision(
                                                 FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable,
                                                 "目前 AP 版本已達目標版本，已清除舊更新嘗試紀錄。")
                                         End If

                                         ' An unreadable or foreign-schema file cannot be matched
                                         ' against this combination, so it counts as an earlier
                                         ' attempt and automatic retry stays off.
                                         If recordUnreadable Then
                                             Return New FenvodexRequiredUpdateAttemptDecision(
                                                 FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete,
                                                 "更新嘗試紀錄無法讀取，已停用自動重試以避免更新循環。")
                                         End If

                                         ' A record for another installation id or for different
                                         ' current, target or minimum versions does not block; for
                                         ' example, a record for target 1.5.0 does not stop an
                                         ' attempt at target 1.6.0.
                                         If record Is Nothing OrElse
                                            Not IsSameAttempt(record,
                                                              normalizedCurrent,
                                                              normalizedTarget,
                                                              normalizedMinimum) Then

                                             Return New FenvodexRequiredUpdateAttemptDecision(
                                                 FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable,
                                                 "目前版本組合尚未自動嘗試更新。")
                                         End If

                                         ' Reached only for a matching record; a live updater with
                                         ' the recorded pid and start time takes precedence over
                                         ' reporting a failed attempt.
                                         If IsRecordedUpdaterRunning(record) Then
                                             Return New FenvodexRequiredUpdateAttemptDecision(
                                                 FenvodexRequiredUpdateAttemptState.UpdaterStillRunning,
                                                 "此安裝實例的 ElvaLia.exe 仍在執行。")
                                         End If

                                         ' Matching record with no live updater: an attempt was
                                         ' made and the old version still runs, so only a manual
                                         ' retry can proceed.
                                         Return New FenvodexRequiredUpdateAttemptDecision(
                                             FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete,
                                             "此安裝實例先前已嘗試更新，但目前仍在執行舊版 AP。")
                                     End Function)
        Catch ex As Exception
            ' Covers lock timeouts, IO and access errors and a FormatException from a malformed
            ' stored version in IsSameAttempt; the exception's type name is appended to the
            ' message.
            Return New FenvodexRequiredUpdateAttemptDecision(
                FenvodexRequiredUpdateAttemptState.PreviousAttemptIncomplete,
                "更新嘗試狀態無法確認，已停用自動重試：" & ex.GetType().Name)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the record once the running version has reached the record's target and returns True
    ''' only when it did so; a missing or unreadable file, a lower current version or any error
    ''' returns False.
    ''' </summary>
    Public Function ClearCompletedAttempt(currentVersion As String) As Boolean
        Try
            Dim normalizedCurrent As String = NormalizeVersion(currentVersion,
                                                               NameOf(currentVersion))

            Return WithExclusiveLock(Function()
                                         Dim recordUnreadable As Boolean = False
                                         Dim record As ElvaLiaAttemptRecord =
                                             TryReadRecord(recordUnreadable)

                                         ' Unlike EvaluateRequiredUpdate, this method does not
                                         ' remove an unreadable file, so that file keeps blocking
                                         ' automatic retries.
                                         If recordUnreadable OrElse record Is Nothing Then
                                             Return False
                                         End If

                                         ' Only the stored target is consulted, not the
                                         ' installation id or the stored current and minimum
                                         ' versions. A stored target that fails normalization
                                         ' throws, and the Catch turns that into False.
                                         Dim targetVersion As String =
                                             NormalizeVersion(record.TargetVersion,
                                                              "record.targetVersion")

                                         ' Example: running 1.4.0 against stored target 1.4.0-rc.1
                                         ' compares as 1, because a release ranks above its own
                                         ' prerelease, so the record is deleted.
                                         If CompareNormalizedVersions(normalizedCurrent,
                                                                      targetVersion) >= 0 Then
                                             DeleteAttemptRecord()
                                             Return True
                                         End If

                                         Return False
                                     End Function)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes a prepared record before the updater is launched and returns True only when that
    ''' write succeeded; a False result comes with a reason in failureMessage. allowExistingAttempt
    ''' lets a manual retry past the already-attempted and unreadable-file checks, but not past the
    ''' running-updater check.
    ''' </summary>
    Public Function TryBeginRequiredAttempt(currentVersion As String,
                                            targetVersion As String,
                                            minimumVersion As String,
                                            allowExistingAttempt As Boolean,
                                            ByRef failureMessage As String) As Boolean
        ' Cleared first so that a False result carries either the lambda's message or the Catch's
        ' message, never a value the caller passed in.
        failureMessage = String.Empty

        Try
            Dim normalizedCurrent As String = NormalizeVersion(currentVersion,
                                                               NameOf(currentVersion))
            Dim normalizedTarget As String = NormalizeVersion(targetVersion,
                                                              NameOf(targetVersion))
            Dim normalizedMinimum As String = NormalizeOptionalVersion(minimumVersion,
                                                                       NameOf(minimumVersion))
            ' Visual Basic does not allow a ByRef parameter inside a lambda, so the lambda writes
            ' this local, which is copied to failureMessage after WithExclusiveLock returns.
            Dim localFailureMessage As String = String.Empty

            Dim preparedNewAttempt As Boolean = WithExclusiveLock(Function()
                                                                      ' Checked before the file is read, so an app that is
                                                                      ' already up to date deletes any record, readable or
                                                                      ' not, and writes nothing new.
                                                                      If CompareNormalizedVersions(normalizedCurrent,
                                                                                                   normalizedTarget) >= 0 Then
                                                                          localFailureMessage =
                                                                              "目前 AP 版本已達目標版本，不需要再次啟動更新程式。"
                                                                          DeleteAttemptRecord()
                                                                          Return False
                                                                      End If

                                                                      Dim recordUnreadable As Boolean = False
                                                                      Dim existingRecord As ElvaLiaAttemptRecord = TryReadRecord(recordUnreadable)
                                                                      Dim sameAttempt As Boolean =
                                                                          existingRecord IsNot Nothing AndAlso
                                                                          IsSameAttempt(existingRecord,
                                                                                        normalizedCurrent,
                                                                                        normalizedTarget,
                                                                                        normalizedMinimum)

                                                                      ' Even a manual retry is refused while the matching
                                                                      ' record's updater is alive, so a second updater is
                                                                      ' not prepared alongside it.
                                                                      If sameAttempt AndAlso IsRecordedUpdaterRunning(existingRecord) Then
                                                                          localFailureMessage =
                                                                              "此安裝實例的更新程式仍在執行，未建立第二個更新程序。"
                                                                          Return False
                                                                      End If

                                                                      ' Without allowExistingAttempt, a matching record or
                                                                      ' an unreadable file refuses; a record for another
                                                                      ' combination does not refuse and is simply
                                                                      ' overwritten below.
                                                                      If (sameAttempt OrElse recordUnreadable) AndAlso
                                                                         Not allowExistingAttempt Then
                                                                          localFailureMessage =
                                                                              "此版本組合已經嘗試更新，為避免循環不再自動啟動；請使用手動重試。"
                                                                          Return False
                                                                      End If

                                                                      ' A new combination or an unreadable file starts
                                                                      ' again at 1, and a matching record increments, so
                                                                      ' stored 2 becomes 3; Math.Max turns a stored -5
                                                                      ' into Max(1, -4) = 1.
                                                                      Dim nextAttemptCount As Integer = 1
                                                                      If sameAttempt Then
                                                                          nextAttemptCount = Math.Max(1, existingRecord.AttemptCount + 1)
                                                                      End If

                                                                      ' Every field is set afresh rather than copied, so a
                                                                      ' pid, updater path or failure code from an earlier
                                                                      ' attempt is cleared; AttemptKind follows the flag,
                                                                      ' not whether a record existed.
                                                                      Dim attemptRecord As New ElvaLiaAttemptRecord With {
                                                                          .SchemaVersion = CurrentSchemaVersion,
                                                                          .InstallationId = _installationId,
                                                                          .CurrentVersion = normalizedCurrent,
                                                                          .TargetVersion = normalizedTarget,
                                                                          .MinimumVersion = normalizedMinimum,
                                                                          .State = "prepared",
                                                                          .AttemptKind =
                                                                              If(allowExistingAttempt,
                                                                                 "manual-retry",
                                                                                 "first-attempt"),
                                                                          .AttemptCount = nextAttemptCount,
                                                                          .AttemptedAtUtc =
                                                                              DateTimeOffset.UtcNow.ToString("O",
                                                                                                             CultureInfo.InvariantCulture),
                                                                          .UpdaterProcessId = 0,
                                                                          .UpdaterProcessStartedAtUtc = String.Empty,
                                                                          .UpdaterPath = String.Empty,
                                                                          .FailureReasonCode = String.Empty
                                                                      }

                                                                      ' Persisted while the lock is still held; if the
                                                                      ' write throws, the Catch below returns False and
                                                                      ' puts the exception type in failureMessage.
                                                                      WriteRecordAtomically(attemptRecord)
                                                                      Return True
                                                                  End Function)

            failureMessage = localFailureMessage
            Return preparedNewAttempt
        Catch ex As Exception
            failureMessage = "無法安全寫入更新嘗試紀錄，已取消更新啟動：" &
                             ex.GetType().Name
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Records the launched updater's pid, start time and full path on the matching record so that
    ''' later checks can tell whether that exact process still runs. It returns False without
    ''' writing when the record is missing, unreadable or belongs to another combination.
    ''' </summary>
    Public Function MarkUpdaterStarted(currentVersion As String,
                                       targetVersion As String,
                                       minimumVersion As String,
                                       updaterProcess As Process,
                                       updaterPath As String) As Boolean
        If updaterProcess Is Nothing Then Return False

        Try
            Dim normalizedCurrent As String = NormalizeVersion(currentVersion,
                                                               NameOf(currentVersion))
            Dim normalizedTarget As String = NormalizeVersion(targetVersion,
                                                              NameOf(targetVersion))
            Dim normalizedMinimum As String = NormalizeOptionalVersion(minimumVersion,
                                                                       NameOf(minimumVersion))
            ' A null or invalid updaterPath throws here and ends in the Catch as False.
            Dim fullUpdaterPath As String = Path.GetFullPath(updaterPath)
            ' Read before the lock is taken; if the process has already exited or its details
            ' cannot be read, the exception also yields False. The "O" format is parsed back by
            ' IsRecordedUpdaterRunning.
            Dim processStartedAtUtc As String =
                New DateTimeOffset(updaterProcess.StartTime.ToUniversalTime()).ToString("O",
                                                                                         CultureInfo.InvariantCulture)

            Return WithExclusiveLock(Function()
                                         Dim recordUnreadable As Boolean = False
                                         Dim existingRecord As ElvaLiaAttemptRecord =
                                             TryReadRecord(recordUnreadable)

                                         If recordUnreadable OrElse existingRecord Is Nothing OrElse
                                            Not IsSameAttempt(existingRecord,
                                                              normalizedCurrent,
                                                              normalizedTarget,
                                                              normalizedMinimum) Then
                                             Return False
                                         End If

                                         ' The previous State is not checked, so a started or
                                         ' launch-failed record for the same combination is
                                         ' overwritten as started as well.
                                         existingRecord.State = "started"
                                         existingRecord.UpdaterProcessId = updaterProcess.Id
                                         existingRecord.UpdaterProcessStartedAtUtc = processStartedAtUtc
                                         existingRecord.UpdaterPath = fullUpdaterPath
                                         existingRecord.FailureReasonCode = String.Empty
                                         WriteRecordAtomically(existingRecord)
                                         Return True
                                     End Function)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Marks the matching record launch-failed with a short reason code and clears the updater
    ''' details. Every error is swallowed and nothing is returned, so the caller cannot learn
    ''' whether the write happened.
    ''' </summary>
    Public Sub MarkLaunchFailed(currentVersion As String,
                                targetVersion As String,
                                minimumVersion As String,
                                reasonCode As String)

        Try
            Dim normalizedCurrent As String = NormalizeVersion(currentVersion,
                                                               NameOf(currentVersion))
            Dim normalizedTarget As String = NormalizeVersion(targetVersion,
                                                              NameOf(targetVersion))
            Dim normalizedMinimum As String = NormalizeOptionalVersion(minimumVersion,
                                                                       NameOf(minimumVersion))
            ' Null becomes empty, and a code longer than 64 characters keeps its first 64, so a
            ' 70-character code loses its last 6.
            Dim normalizedReason As String = If(reasonCode, String.Empty).Trim()
            If normalizedReason.Length > 64 Then
                normalizedReason = normalizedReason.Substring(0, 64)
            End If

            ' The lambda's Boolean only satisfies WithExclusiveLock's generic result and is
            ' discarded.
            WithExclusiveLock(Function()
                                  Dim recordUnreadable As Boolean = False
                                  Dim existingRecord As ElvaLiaAttemptRecord =
                                      TryReadRecord(recordUnreadable)

                                  If recordUnreadable OrElse existingRecord Is Nothing OrElse
                                     Not IsSameAttempt(existingRecord,
                                                       normalizedCurrent,
                                                       normalizedTarget,
                                                       normalizedMinimum) Then
                                      Return False
                                  End If

                                  existingRecord.State = "launch-failed"
                                  ' With the pid zeroed, IsRecordedUpdaterRunning returns False,
                                  ' so EvaluateRequiredUpdate then reports
                                  ' PreviousAttemptIncomplete for this combination.
                                  existingRecord.UpdaterProcessId = 0
                                  existingRecord.UpdaterProcessStartedAtUtc = String.Empty
                                  existingRecord.UpdaterPath = String.Empty
                                  existingRecord.FailureReasonCode = normalizedReason
                                  WriteRecordAtomically(existingRecord)
                                  Return True
                              End Function)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs the action while the lock file is held open with FileShare.None; no other process can
    ''' open it until the stream is disposed after the action returns. An IOException from a busy
    ''' lock is retried until the deadline and then turned into a TimeoutException.
    ''' </summary>
    Private Function WithExclusiveLock(Of TResult)(action As Func(Of TResult)) As TResult
        ' The directory must exist before the lock file can be opened, and it may not exist yet on
        ' first use.
        Directory.CreateDirectory(_storageDirectory)
        Dim lockPath As String = Path.Combine(_storageDirectory, LockFileName)
        Dim deadline As DateTime = DateTime.UtcNow.AddMilliseconds(LockWaitMilliseconds)

        Do
            ' The action runs inside this Try, so an IOException it throws itself, such as a
            ' failed replace or delete, is also caught and the whole action runs again; each
            ' action therefore re-reads the record when it starts.
            Try
                Using New FileStream(lockPath,
                                     FileMode.OpenOrCreate,
                                     FileAccess.ReadWrite,
                                     FileShare.None)
                    Return action.Invoke()
                End Using
            Catch ex As IOException
                ' Once 3000 ms have passed, the last IOException is wrapped. Exception types other
                ' than IOException, such as UnauthorizedAccessException, are never retried and go
                ' straight to the public method's Catch.
                If DateTime.UtcNow >= deadline Then
                    Throw New TimeoutException("更新嘗試紀錄正由另一個 AP 程序處理。", ex)
                End If

                System.Threading.Thread.Sleep(LockRetryMilliseconds)
            End Try
        Loop
    End Function

    ''' <summary>
    ''' A missing file gives Nothing with unreadable False. A file that cannot be read or parsed,
    ''' or holds another schema version, gives Nothing with unreadable True.
    ''' </summary>
    Private Function TryReadRecord(ByRef unreadable As Boolean) As ElvaLiaAttemptRecord
        ' Reset first so the caller never sees a True left over from an earlier call through the
        ' same variable.
        unreadable = False
        Dim attemptPath As String = Path.Combine(_storageDirectory, AttemptFileName)
        ' A missing file is the normal state before any attempt and after DeleteAttemptRecord.
        If Not File.Exists(attemptPath) Then Return Nothing

        Try
            Dim record As ElvaLiaAttemptRecord
            ' FileShare.Read lets other readers open the file at the same time but keeps writers
            ' out while it is parsed.
            Using stream As New FileStream(attemptPath, FileMode.Open, FileAccess.Read, FileShare.Read)
                ' TryCast gives Nothing instead of throwing when the result is not this type.
                ' Members absent from the JSON keep default values, so a file without
                ' schemaVersion reads as 0 and is rejected below.
                record = TryCast(New DataContractJsonSerializer(GetType(ElvaLiaAttemptRecord)).ReadObject(stream), ElvaLiaAttemptRecord)
            End Using
            If record Is Nothing OrElse record.SchemaVersion <> CurrentSchemaVersion Then
                unreadable = True
                Return Nothing
            End If
            Return record
        Catch
            unreadable = True
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' True only while the recorded process id is alive with the recorded start time, so a
    ''' reused id does not count. A process whose start time cannot be read counts as running.
    ''' </summary>
    Private Shared Function IsRecordedUpdaterRunning(record As ElvaLiaAttemptRecord) As Boolean
        ' Records in the prepared or launch-failed state carry pid 0, so they never count as
        ' running.
        If record Is Nothing OrElse record.UpdaterProcessId <= 0 Then Return False
        Dim recordedStart As DateTimeOffset
        ' An empty or unparseable start time leaves the process unidentifiable, which counts as
        ' not running.
        If Not DateTimeOffset.TryParse(record.UpdaterProcessStartedAtUtc, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, recordedStart) Then Return False

        Try
            Using updaterProcess As Process = Process.GetProcessById(record.UpdaterProcessId)
                If updaterProcess.HasExited Then Return False
                ' One second of slack: some platforms derive StartTime from a coarse clock.
                Dim actualStart As New DateTimeOffset(updaterProcess.StartTime.ToUniversalTime())
                ' Example: a recorded 10:00:00.2 and an actual 10:00:00.9 differ by 0.7 s and
                ' match, while a 1.5 s difference means the id now belongs to another process.
                Return Math.Abs((actualStart - recordedStart).TotalSeconds) < 1
            End Using
        Catch ex As ArgumentException
            ' No process has this id any more.
            Return False
        Catch ex As InvalidOperationException
            ' Raised when the process information is no longer available, for example after the
            ' process exits between the lookup and the reads; treated as not running.
            Return False
        Catch
            ' Any other failure, for example access being denied to the process, blocks a
            ' relaunch: EvaluateRequiredUpdate reports UpdaterStillRunning, and
            ' TryBeginRequiredAttempt refuses even a manual retry.
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Writes the whole record to a uniquely named temporary file and then swaps it in, so the
    ''' attempt file is never left half-written. On failure the temporary file is removed in Finally
    ''' and the exception propagates.
    ''' </summary>
    Private Sub WriteRecordAtomically(record As ElvaLiaAttemptRecord)
        Directory.CreateDirectory(_storageDirectory)
        Dim attemptPath As String = Path.Combine(_storageDirectory, AttemptFileName)
        ' The fresh GUID suffix together with FileMode.CreateNew means two writers never share or
        ' overwrite one temporary file.
        Dim temporaryPath As String = attemptPath & ".tmp-" & Guid.NewGuid().ToString("N")
        Dim previousPath As String = attemptPath & ".previous"
        Dim serializer As New DataContractJsonSerializer(GetType(ElvaLiaAttemptRecord))

        Try
            Using stream As New FileStream(temporaryPath,
                                           FileMode.CreateNew,
                                           FileAccess.Write,
                                           FileShare.None)
                serializer.WriteObject(stream, record)
                ' Flush(True) pushes the data through to the disk before the swap, so the replaced
                ' file holds a complete record.
                stream.Flush(True)
            End Using

            If File.Exists(attemptPath) Then
                ' The old backup is deleted first; File.Replace then moves the current file to
                ' .previous and puts the new file in place, ignoring metadata errors. No code here
                ' reads .previous, and DeleteAttemptRecord removes it.
                If File.Exists(previousPath) Then File.Delete(previousPath)
                File.Replace(temporaryPath, attemptPath, previousPath, True)
            Else
                ' On the first write there is nothing to replace, so a plain move publishes the
                ' file.
                File.Move(temporaryPath, attemptPath)
            End If
        Finally
            ' After a successful replace or move the temporary file is gone; it remains only when
            ' a step above threw.
            If File.Exists(temporaryPath) Then File.Delete(temporaryPath)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the record and its backup but leaves the lock file; every caller runs inside
    ''' WithExclusiveLock.
    ''' </summary>
    Private Sub DeleteAttemptRecord()
        Dim attemptPath As String = Path.Combine(_storageDirectory, AttemptFileName)
        Dim previousPath As String = attemptPath & ".previous"
        If File.Exists(attemptPath) Then File.Delete(attemptPath)
        If File.Exists(previousPath) Then File.Delete(previousPath)
    End Sub

    ''' <summary>
    ''' A match needs the installation id and all three versions to be equal after normalization. An
    ''' empty minimum matches only an empty minimum, so a record with minimum 1.0.0 does not match a
    ''' call without one. A stored version that fails to normalize throws FormatException to the
    ''' caller's Catch.
    ''' </summary>
    Private Function IsSameAttempt(record As ElvaLiaAttemptRecord,
                                   currentVersion As String,
                                   targetVersion As String,
                                   minimumVersion As String) As Boolean

        Return String.Equals(record.InstallationId,
                             _installationId,
                             StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(NormalizeVersion(record.CurrentVersion,
                                              "record.currentVersion"),
                             currentVersion,
                             StringComparison.Ordinal) AndAlso
               String.Equals(NormalizeVersion(record.TargetVersion,
                                              "record.targetVersion"),
                             targetVersion,
                             StringComparison.Ordinal) AndAlso
               String.Equals(NormalizeOptionalVersion(record.MinimumVersion,
                                                      "record.minimumVersion"),
                             minimumVersion,
                             StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Produces the canonical string used both for equality in IsSameAttempt and by
    ''' CompareNormalizedVersions; for example, " V1.02.3-RC.1 " becomes "1.2.3-rc.1". Invalid input
    ''' throws a FormatException that names parameterName.
    ''' </summary>
    Private Shared Function NormalizeVersion(value As String, parameterName As String) As String
        Dim suffix As String = String.Empty
        Dim parsedVersion As Version = Nothing
        ' TrimStart removes every leading v or V, so "vv1.0" is accepted as 1.0.
        Dim normalizedInput As String = If(value, String.Empty) _
                                      .Trim() _
                                      .TrimStart("v"c, "V"c)

        ' Only the first hyphen splits; any later hyphens stay in the suffix, so "1.0-beta-2"
        ' keeps "-beta-2".
        Dim separatorIndex As Integer = normalizedInput.IndexOf("-"c)
        If separatorIndex >= 0 Then
            suffix = normalizedInput.Substring(separatorIndex).ToLowerInvariant()
            normalizedInput = normalizedInput.Substring(0, separatorIndex)
            ' A bare "-" is too short, and after the hyphen only letters, digits, dots and hyphens
            ' are allowed, so "1.0-rc+1" is rejected.
            If suffix.Length < 2 OrElse
               suffix.Skip(1).Any(Function(character As Char) _
                                      Not Char.IsLetterOrDigit(character) AndAlso
                                      character <> "."c AndAlso
                                      character <> "-"c) Then
                Throw New FormatException(parameterName & " 的 prerelease 後綴不合法。")
            End If
        End If

        ' Version.TryParse needs two to four numeric parts, so "1" fails; only the base left after
        ' splitting off the suffix is parsed.
        If Not Version.TryParse(normalizedInput, parsedVersion) Then
            Throw New FormatException(parameterName & " 不是合法版本。")
        End If

        ' Version.ToString keeps only the parts that were given, so "1.2" stays "1.2" and is not
        ' equal to "1.2.0"; Version also ranks 1.2 below 1.2.0 because the missing build is -1.
        Return parsedVersion.ToString() & suffix
    End Function

    ''' <summary>
    ''' A blank or whitespace value means there is no minimum and is kept as empty.
    ''' </summary>
    Private Shared Function NormalizeOptionalVersion(value As String, parameterName As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return String.Empty
        Return NormalizeVersion(value, parameterName)
    End Function

    ''' <summary>
    ''' Expects an already normalized string; Version.Parse throws on anything else.
    ''' </summary>
    Private Shared Function ParseVersion(value As String) As Version
        Dim separatorIndex As Integer = value.IndexOf("-"c)
        Dim baseValue As String = If(separatorIndex < 0,
                                     value,
                                     value.Substring(0, separatorIndex))
        Return Version.Parse(baseValue)
    End Function

    ''' <summary>
    ''' Only the sign of the result matters, and callers test for &gt;= 0. Base versions decide
    ''' first, then a release outranks a prerelease of the same base, and two prereleases compare by
    ''' the ordinal order of their suffixes, so "-beta" sorts before "-rc".
    ''' </summary>
    Private Shared Function CompareNormalizedVersions(left As String, right As String) As Integer
        Dim baseComparison As Integer = ParseVersion(left).CompareTo(ParseVersion(right))
        If baseComparison <> 0 Then Return baseComparison

        Dim leftSuffix As Integer = left.IndexOf("-"c)
        Dim rightSuffix As Integer = right.IndexOf("-"c)
        If leftSuffix < 0 AndAlso rightSuffix < 0 Then Return 0
        ' 正式版高於同 base version 的 prerelease。
        If leftSuffix < 0 Then Return 1
        If rightSuffix < 0 Then Return -1

        ' Both suffixes include the hyphen and were lower-cased by NormalizeVersion, so letter
        ' case does not affect this ordinal comparison.
        Return String.CompareOrdinal(left.Substring(leftSuffix),
                                     right.Substring(rightSuffix))
    End Function
End Class

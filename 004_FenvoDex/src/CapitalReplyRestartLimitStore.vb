Option Strict On
Option Explicit On
Option Infer Off

Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.Serialization.Json

#Region "Capital Reply Timeout Restart Circuit Breaker"

''' <summary>
''' Enforces at most two capital-reply timeout restarts inside thirty minutes
''' per storage directory.
''' </summary>
Partial Public NotInheritable Class CapitalReplyRestartLimitRepository

    ''' <summary>Maximum automatic restarts allowed inside the rolling time window.</summary>
    Public Const MaxRestartsPerWindow As Integer = 2

    ''' <summary>Rolling window length in minutes.</summary>
    Public Const RestartWindowMinutes As Integer = 30

    ''' <summary>Persistent record file name inside the storage directory.</summary>
    Public Const RecordFileName As String = "CapitalReplyRestart.json"

    ''' <summary>Inter-process lock file name inside the storage directory.</summary>
    Private Const LockFileName As String = "CapitalReplyRestart.lock"

    ''' <summary>Record schema version.</summary>
    Private Const CurrentSchemaVersion As Integer = 1

    ''' <summary>Default maximum lock wait.</summary>
    Private Const DefaultLockWaitMilliseconds As Integer = 3000

    ''' <summary>Delay between exclusive lock attempts.</summary>
    Private Const LockRetryMilliseconds As Integer = 50

    Private ReadOnly storageRoot As String
    Private ReadOnly clock As Func(Of DateTime)
    Private ReadOnly lockTimeout As Integer

    ''' <summary>Creates a repository rooted at a directory using one time source.</summary>
    Public Sub New(
        storageDirectory As String,
        utcNowProvider As Func(Of DateTime),
        Optional lockWaitMilliseconds As Integer = DefaultLockWaitMilliseconds)
        If String.IsNullOrWhiteSpace(storageDirectory) Then
            Throw New ArgumentException(
                "自動重啟紀錄目錄不可空白。", NameOf(storageDirectory))
        End If

        If utcNowProvider Is Nothing Then
            Throw New ArgumentNullException(NameOf(utcNowProvider))
        End If

        ' Relative paths resolve against the current directory at construction, so later directory
        ' changes do not move the record.
        storageRoot = Path.GetFullPath(storageDirectory)
        clock = utcNowProvider
        ' A negative wait is treated as zero, which means one lock attempt followed by a timeout.
        lockTimeout = Math.Max(0, lockWaitMilliseconds)
    End Sub

    ''' <summary>Checks the current limit and records one restart only when allowed.</summary>
    Public Function TryRegisterRestart() As CapitalReplyRestartDecision
        ' Every failure, a lock timeout included, becomes a denial, so an unreadable record never
        ' allows a restart.
        Try
            Return WithExclusiveLock(Of CapitalReplyRestartDecision)(AddressOf RegisterUnderLock)
        Catch ex As Exception
            Return CapitalReplyRestartDecision.Denied(
                "自動重啟紀錄無法讀寫（" & ex.GetType().Name & "）")
        End Try
    End Function

    ''' <summary>Removes the active timeout restart record under an exclusive lock.</summary>
    Public Function Clear() As CapitalReplyRestartResetResult
        Try
            Return WithExclusiveLock(Of CapitalReplyRestartResetResult)(AddressOf ClearUnderLock)
        Catch ex As Exception
            Return CapitalReplyRestartResetResult.Failed(
                "自動重啟紀錄無法清除（" & ex.GetType().Name & "）")
        End Try
    End Function

    ''' <summary>Clears the timeout restart record only for ordinary user launches.</summary>
    Public Function ResetIfUserLaunch(
        commandLineArgs As IEnumerable(Of String)) As CapitalReplyRestartResetResult
        ' A positive previous process id marks an automatic restart. The record is then kept so
        ' the limit spans those restarts.
        Dim previousProcessId As Integer =
            FenvodexSingleInstanceGuard.ParseRestartFromProcessId(commandLineArgs)
        If previousProcessId > 0 Then
            Return CapitalReplyRestartResetResult.NotApplicable()
        End If

        Return Clear()
    End Function

    ''' <summary>
    ''' Reads the current active timeout-restart count without changing the record.
    ''' Returns -1 when the shared record cannot be read.
    ''' </summary>
    Public Function GetActiveRestartCount() As Integer
        Try
            ' Reading takes the same lock as writers, so a count is never taken while another
            ' process changes the record.
            Return WithExclusiveLock(Of Integer)(
                Function() As Integer
                    Dim corrupted As Boolean
                    Dim times As List(Of DateTime) = ReadRestartTimes(corrupted)
                    If corrupted Then
                        Return -1
                    End If
                    ' The window start is inclusive. With now at minute 60, restarts at minutes 30
                    ' and 45 both count, and one at minute 29 does not.
                    Dim windowStartUtc As DateTime =
                        clock().AddMinutes(-RestartWindowMinutes)
                    Return times.Where(
                        Function(item As DateTime) item >= windowStartUtc).Count()
                End Function)
        Catch
            Return -1
        End Try
    End Function

    ''' Clears the stored timeout-restart timestamps while preserving file safety.
    Private Function ClearUnderLock() As CapitalReplyRestartResetResult
        ' A corrupt record reports zero cleared restarts but is still deleted.
        Dim recordWasCorrupt As Boolean
        Dim restartTimes As List(Of DateTime) = ReadRestartTimes(recordWasCorrupt)
        Dim windowStartUtc As DateTime =
            clock().AddMinutes(-RestartWindowMinutes)
        Dim clearedRestartCount As Integer =
            If(recordWasCorrupt,
               0,
               restartTimes.Where(
                   Function(item As DateTime) item >= windowStartUtc).Count())
        Dim recordPath As String =
            Path.Combine(storageRoot, RecordFileName)
        Dim backupPath As String = recordPath & ".previous"

        ' The backup is removed too, so no earlier record remains beside the cleared one.
        If File.Exists(recordPath) Then File.Delete(recordPath)
        If File.Exists(backupPath) Then File.Delete(backupPath)
        ' File.Exists is false for a folder, so a folder at the record path would survive the
        ' deletes. It is reported as an error instead.
        If Directory.Exists(recordPath) Then
            Throw New IOException("自動重啟紀錄路徑被資料夾占用。")
        End If

        Return New CapitalReplyRestartResetResult(
            True, False, clearedRestartCount, recordWasCorrupt, String.Empty)
    End Function

    ''' Serializes all readers and writers of the restart record across AP processes.
    Private Function WithExclusiveLock(Of TResult)(
        action As Func(Of TResult)) As TResult
        ' The folder must exist before the lock file can be created.
        Directory.CreateDirectory(storageRoot)
        Dim lockPath As String =
            Path.Combine(storageRoot, LockFileName)
        Dim deadline As DateTime =
            DateTime.UtcNow.AddMilliseconds(lockTimeout)

        Do
            Dim stream As FileStream = Nothing
            Try
                ' Opening the lock file with FileShare.None is the cross-process lock, held for as
                ' long as the stream stays open. It also blocks a second open from the same
                ' process, so an action must not call WithExclusiveLock again.
                stream = New FileStream(
                    lockPath, FileMode.OpenOrCreate, FileAccess.ReadWrite,
                    FileShare.None)
            Catch ex As IOException
                ' Only IOException, such as a sharing violation, is retried every 50 ms; other
                ' errors propagate at once. The deadline uses the real clock, not the injected
                ' one.
                If DateTime.UtcNow >= deadline Then
                    Throw New TimeoutException(
                        "自動重啟紀錄正由另一個 AP 程序使用。", ex)
                End If

                Threading.Thread.Sleep(LockRetryMilliseconds)
                Continue Do
            End Try

            ' Disposing the stream releases the lock even when the action throws.
            Using stream
                Return action()
            End Using
        Loop
    End Function

    ''' Persists timestamps through temporary-file replacement and a backup copy.
    Private Sub WriteRestartTimes(times As List(Of DateTime))
        Directory.CreateDirectory(storageRoot)
        Dim recordPath As String =
            Path.Combine(storageRoot, RecordFileName)
        Dim tempPath As String =
            recordPath & ".tmp-" & Guid.NewGuid().ToString("N")
        Dim backupPath As String = recordPath & ".previous"
        Dim record As New CapitalReplyRestartRecord With {
            .SchemaVersion = CurrentSchemaVersion,
            .RestartTimesUtc =
                times.Select(
                    Function(item As DateTime) As String
                        ' SpecifyKind relabels without converting, so callers must pass UTC
                        ' values. The "o" format keeps a round-trippable form.
                        Return DateTime.SpecifyKind(
                            item, DateTimeKind.Utc).ToString(
                                "o",
                                Globalization.CultureInfo.InvariantCulture)
                    End Function).ToList()}
        Dim serializer As New DataContractJsonSerializer(
            GetType(CapitalReplyRestartRecord))

        Try
            ' CreateNew with a GUID name never overwrites another writer's temporary file.
            ' Flush(True) pushes the data to disk before the swap.
            Using output As New FileStream(
                        tempPath, FileMode.CreateNew,
                        FileAccess.Write, FileShare.None)
                serializer.WriteObject(output, record)
                output.Flush(True)
            End Using

            If File.Exists(recordPath) Then
                ' File.Replace keeps the replaced record as the backup, so the old backup is
                ' deleted first.
                If File.Exists(backupPath) Then File.Delete(backupPath)
                File.Replace(tempPath, recordPath, backupPath, True)
            Else
                ' File.Replace needs an existing destination, so the first write is a move.
                File.Move(tempPath, recordPath)
            End If
        Finally
            ' Removes the temporary file when the replace or move failed; after success it no
            ' longer exists.
            If File.Exists(tempPath) Then
                File.Delete(tempPath)
            End If
        End Try
    End Sub

End Class

''' Process-wide facade used by the active AP execution directory.
Public NotInheritable Class CapitalReplyRestartLimitStore

    Private Sub New()
    End Sub

    Private Shared ReadOnly Gate As New Object()
    Private Shared userLaunchEvaluated As Boolean

    ''' Applies the process-wide two-restarts-per-thirty-minutes limit.
    Public Shared Function TryRegisterRestart() As CapitalReplyRestartDecision
        ' The catch also covers failures in CreateRepository, such as a blank storage directory,
        ' and denies the restart.
        Try
            Return CreateRepository().TryRegisterRestart()
        Catch ex As Exception
            Return CapitalReplyRestartDecision.Denied(
                "無法取得 AP 安裝資料夾（" & ex.GetType().Name & "）")
        End Try
    End Function

    ''' Removes the active process-wide timeout restart record.
    Public Shared Function Clear() As CapitalReplyRestartResetResult
        Try
            Return CreateRepository().Clear()
        Catch ex As Exception
            Return CapitalReplyRestartResetResult.Failed(
                "無法取得 AP 安裝資料夾（" & ex.GetType().Name & "）")
        End Try
    End Function

    ''' <summary>Clears the timeout restart record only for ordinary user launches once per process.</summary>
    Public Shared Function ResetForUserLaunchOnce(
        commandLineArgs As IEnumerable(Of String)) As CapitalReplyRestartResetResult
        ' The flag is set before the reset runs, so a failed reset is not retried in the same
        ' process.
        SyncLock Gate
            If userLaunchEvaluated Then
                Return CapitalReplyRestartResetResult.NotApplicable()
            End If
            userLaunchEvaluated = True
        End SyncLock

        Try
            Return CreateRepository().ResetIfUserLaunch(commandLineArgs)
        Catch ex As Exception
            Return CapitalReplyRestartResetResult.Failed(
                "無法取得 AP 安裝資料夾（" & ex.GetType().Name & "）")
        End Try
    End Function

    ''' Creates a repository for the current storage directory and UTC clock.
    Private Shared Function CreateRepository() As CapitalReplyRestartLimitRepository
        ' A new repository is built on every call, so each call uses the identity that Current
        ' returns at that moment.
        Dim identity As FenvodexHostInstallationIdentity = FenvodexHostInstallationIdentityStore.Current
        Return New CapitalReplyRestartLimitRepository(
            identity.StorageDirectory,
            Function() DateTime.UtcNow,
            3000)
    End Function

End Class

#End Region

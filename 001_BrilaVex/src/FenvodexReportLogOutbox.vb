' Keeps up to ten problem reports waiting for upload in one XML file under a storage directory,
' shared between processes of the same session. Every public operation runs inside WithLock, which
' holds a named mutex derived from the directory path. Inside the lock it reads the whole file
' with LoadDocument, changes the item list, and writes it back with SaveDocument through a
' temporary file. A file that fails to load or belongs to another installation id is moved to a
' recovery folder and replaced by an empty list. Enqueue and PeekPending hand out copies, so edits
' to a returned item are stored only when it is passed to Update.
Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Xml

''' <summary>待上傳問題回報資料的本機原子儲存，僅保存完成上傳所需的必要欄位。</summary>
Partial Public NotInheritable Class FenvodexReportLogOutbox
    ''' <summary>
    ''' Written into each saved document; a loaded file carrying any other value is treated as
    ''' unreadable and moved aside.
    ''' </summary>
    Private Const SchemaVersion As Integer = 1
    ''' <summary>
    ''' Counts items in every state, Failed included, so Failed items that are never removed keep
    ''' occupying slots.
    ''' </summary>
    Private Const MaximumItems As Integer = 10
    Private Const OutboxFileName As String = "ReportLogUploadPending.xml"

    ''' <summary>
    ''' Normalised to a full path so the file location and the mutex name do not depend on the
    ''' current directory.
    ''' </summary>
    Private ReadOnly _storageDirectory As String
    ''' <summary>
    ''' A file whose stored InstallationId differs from this value, compared case-insensitively in
    ''' "D" form, is discarded on load.
    ''' </summary>
    Private ReadOnly _installationId As Guid
    Private ReadOnly OutboxPath As String
    Private ReadOnly MutexName As String

    Public Sub New(storageDirectory As String, installationId As Guid)
        If String.IsNullOrWhiteSpace(storageDirectory) Then
            Throw New ArgumentException("storageDirectory is required", NameOf(storageDirectory))
        End If
        If installationId = Guid.Empty Then
            Throw New ArgumentException("installationId is required", NameOf(installationId))
        End If

        _storageDirectory = Path.GetFullPath(storageDirectory)
        _installationId = installationId
        Me.OutboxPath = Path.Combine(_storageDirectory, OutboxFileName)
        ' The "Local\" prefix scopes the mutex to the current session. Hashing the upper-cased
        ' full path gives one lock per directory regardless of letter case. It also keeps the
        ' suffix at a fixed 32 hex characters however long the path is.
        Me.MutexName = "Local\FenvoDex.ReportLogOutbox." & ComputeSha256(_storageDirectory.ToUpperInvariant()).Substring(0, 32)
    End Sub

    ''' <summary>
    ''' Trims the message and checks its length before taking the lock: "  x  " becomes "x" with
    ''' length 1 and is accepted, while blank text becomes length 0 and is rejected. A repeat with
    ''' the same exact message, date and log flag returns the existing item instead of adding
    ''' another. Only a Failed repeat is reset to Pending and saved.
    ''' </summary>
    Public Function Enqueue(message As String, logDate As String, includeLog As Boolean) As FenvodexReportLogPendingItem
        Dim trimmedMessage = If(message, String.Empty).Trim()
        If trimmedMessage.Length < 1 OrElse trimmedMessage.Length > 5000 Then
            Throw New ArgumentException("問題說明須介於 1 與 5,000 字元。", NameOf(message))
        End If
        ValidateLogDate(logDate)

        Return WithLock(Function()
                            Dim document = LoadDocument()
                            Dim existing = document.Items.FirstOrDefault(Function(item) _
                                String.Equals(item.Message, trimmedMessage, StringComparison.Ordinal) AndAlso
                                String.Equals(item.LogDate, logDate, StringComparison.Ordinal) AndAlso
                                item.IncludeLog = includeLog)
                            ' The round-trip "O" format of a UTC time has fixed width, so ordinal
                            ' string order of these stamps matches time order, which PeekPending
                            ' relies on.
                            Dim now = DateTimeOffset.UtcNow.ToString("O", CultureInfo.InvariantCulture)
                            If existing IsNot Nothing Then
                                If existing.State = FenvodexReportLogUploadState.Failed Then
                                    existing.State = FenvodexReportLogUploadState.Pending
                                    existing.LastErrorCode = String.Empty
                                    existing.UpdatedAtUtc = now
                                    SaveDocument(document)
                                End If
                                Return CloneItem(existing)
                            End If

                            ' The limit applies only to new items; the duplicate check above runs
                            ' first, so resubmitting an existing report still works when the queue
                            ' is full.
                            If document.Items.Count >= MaximumItems Then
                                Throw New InvalidOperationException("待上傳問題回報已達 10 筆，請先完成或稍後重試。")
                            End If

                            ' Id is 32 hex digits, and RequestId is "fenvodex_" plus a separate 32
                            ' hex digits; Update later refuses any change to RequestId.
                            Dim newItem As New FenvodexReportLogPendingItem With {
                                .Id = Guid.NewGuid().ToString("N"),
                                .RequestId = "fenvodex_" & Guid.NewGuid().ToString("N"),
                                .Message = trimmedMessage,
                                .LogDate = logDate,
                                .IncludeLog = includeLog,
                                .State = FenvodexReportLogUploadState.Pending,
                                .CreatedAtUtc = now,
                                .UpdatedAtUtc = now
                            }
                            document.Items.Add(newItem)
                            SaveDocument(document)
                            Return CloneItem(newItem)
                        End Function)
    End Function

    ''' <summary>
    ''' Returns a copy of the oldest item whose state is not Failed, or Nothing when there is none.
    ''' Failed items stay stored but are skipped here until Enqueue resubmits them.
    ''' </summary>
    Public Function PeekPending() As FenvodexReportLogPendingItem
        Return WithLock(Function()
                            Dim document = LoadDocument()
                            Dim item = document.Items.
                                Where(Function(candidate) candidate.State <> FenvodexReportLogUploadState.Failed).
                                OrderBy(Function(candidate) candidate.CreatedAtUtc, StringComparer.Ordinal).
                                FirstOrDefault()
                            Return CloneItem(item)
                        End Function)
    End Function

    ''' <summary>
    ''' Replaces the stored item with the same Id by a copy of the argument, all fields included.
    ''' The RequestId must match the stored one, and the caller's object also has its UpdatedAtUtc
    ''' overwritten. An Id that is no longer stored, for example after Remove, throws.
    ''' </summary>
    Public Sub Update(item As FenvodexReportLogPendingItem)
        If item Is Nothing OrElse String.IsNullOrWhiteSpace(item.Id) Then
            Throw New ArgumentException("item is required", NameOf(item))
        End If
        WithLock(Function()
                     Dim document = LoadDocument()
                     Dim index = document.Items.FindIndex(Function(candidate) String.Equals(candidate.Id, item.Id, StringComparison.Ordinal))
                     If index < 0 Then
                         Throw New InvalidOperationException("找不到待上傳問題回報。")
                     End If
                     If Not String.Equals(document.Items(index).RequestId, item.RequestId, StringComparison.Ordinal) Then
                         Throw New InvalidOperationException("問題回報 RequestId 不可變更。")
                     End If

                     item.UpdatedAtUtc = DateTimeOffset.UtcNow.ToString("O", CultureInfo.InvariantCulture)
                     document.Items(index) = CloneItem(item)
                     SaveDocument(document)
                     Return True
                 End Function)
    End Sub

    ''' <summary>
    ''' Blank ids return without touching the file; an unknown id still rewrites the file with the
    ''' list unchanged.
    ''' </summary>
    Public Sub Remove(itemId As String)
        If String.IsNullOrWhiteSpace(itemId) Then
            Return
        End If
        WithLock(Function()
                     Dim document = LoadDocument()
                     document.Items.RemoveAll(Function(item) String.Equals(item.Id, itemId, StringComparison.Ordinal))
                     SaveDocument(document)
                     Return True
                 End Function)
    End Sub

    ''' <summary>
    ''' Goes through LoadDocument, so counting can also move an unreadable file aside and then
    ''' report zero.
    ''' </summary>
    Public Function Count() As Integer
        Return WithLock(Function() LoadDocument().Items.Count)
    End Function

    ''' <summary>
    ''' Runs action while holding the directory's named mutex, waiting up to 10 seconds. An
    ''' AbandonedMutexException means a previous holder ended without releasing, but ownership still
    ''' passes to this thread, so the work proceeds. The mutex is released only when it was
    ''' acquired, including when action throws.
    ''' </summary>
    Private Function WithLock(Of T)(action As Func(Of T)) As T
        Using mutex As New Mutex(False, MutexName)
            Dim acquired = False
            Try
                Try
                    acquired = mutex.WaitOne(TimeSpan.FromSeconds(10), False)
                Catch ex As AbandonedMutexException
                    acquired = True
                End Try
                If Not acquired Then
                    Throw New TimeoutException("問題回報佇列正在由另一個 FenvoDex 程序使用。")
                End If
                Return action()
            Finally
                If acquired Then
                    mutex.ReleaseMutex()
                End If
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Serialises to a uniquely named temporary file first, so the live file is not left
    ''' half-written. When a file already exists, File.Replace swaps the new one in and keeps the
    ''' previous content as ".bak"; otherwise a plain move is used. The Finally deletes the
    ''' temporary file if the swap or move failed.
    ''' </summary>
    Private Sub SaveDocument(document As FenvodexReportLogOutboxDocument)
        Directory.CreateDirectory(_storageDirectory)
        Dim temporaryPath = OutboxPath & ".tmp-" & Guid.NewGuid().ToString("N")
        Dim backupPath = OutboxPath & ".bak"
        Try
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(FenvodexReportLogOutboxDocument))
            Dim settings = New System.Xml.XmlWriterSettings With {
                .Encoding = New UTF8Encoding(False),
                .Indent = True,
                .NewLineChars = ControlChars.CrLf
            }
            Using writer = System.Xml.XmlWriter.Create(temporaryPath, settings)
                serializer.Serialize(writer, document)
            End Using
            If File.Exists(OutboxPath) Then
                File.Replace(temporaryPath, OutboxPath, backupPath, True)
            Else
                File.Move(temporaryPath, OutboxPath)
            End If
        Finally
            If File.Exists(temporaryPath) Then
                File.Delete(temporaryPath)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A missing file gives an empty document. A file that cannot be read as this layout, or was
    ''' written for another installation, is moved aside and an empty document is used instead.
    ''' </summary>
    Private Function LoadDocument() As FenvodexReportLogOutboxDocument
        If Not File.Exists(OutboxPath) Then Return NewDocument()
        Dim document As FenvodexReportLogOutboxDocument = Nothing
        Try
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(FenvodexReportLogOutboxDocument))
            ' DTD processing is prohibited and no resolver is set, so the file cannot pull in
            ' external content while being read.
            Using reader = System.Xml.XmlReader.Create(OutboxPath, New System.Xml.XmlReaderSettings With {.DtdProcessing = System.Xml.DtdProcessing.Prohibit, .XmlResolver = Nothing})
                document = TryCast(serializer.Deserialize(reader), FenvodexReportLogOutboxDocument)
            End Using
        Catch ex As InvalidOperationException
            ' XmlSerializer reports malformed XML as InvalidOperationException.
        Catch ex As System.Xml.XmlException
        End Try
        ' Both a parse failure, which leaves document as Nothing, and a well-formed file from
        ' another schema or installation end here.
        If document Is Nothing OrElse document.Items Is Nothing OrElse document.SchemaVersion <> SchemaVersion OrElse
           Not String.Equals(document.InstallationId, _installationId.ToString("D"), StringComparison.OrdinalIgnoreCase) Then
            PreserveCorruptFile()
            Return NewDocument()
        End If
        ' Entries without an Id are dropped in memory only; the cleaned list reaches disk at the
        ' next save.
        document.Items.RemoveAll(Function(item) item Is Nothing OrElse String.IsNullOrWhiteSpace(item.Id))
        Return document
    End Function

    ''' <summary>
    ''' Moves the live file into a "ReportLogRecovery" subfolder under a name combining a UTC
    ''' timestamp and a random GUID, so recoveries within the same second do not collide.
    ''' </summary>
    Private Sub PreserveCorruptFile()
        Try
            Dim recoveryDirectory = Path.Combine(_storageDirectory, "ReportLogRecovery")
            Directory.CreateDirectory(recoveryDirectory)
            Dim corruptPath = Path.Combine(
                recoveryDirectory,
                "ReportLogUploadPending-" & DateTimeOffset.UtcNow.ToString("yyyyMMdd-HHmmss", CultureInfo.InvariantCulture) & "-" & Guid.NewGuid().ToString("N") & ".xml")
            File.Move(OutboxPath, corruptPath)
        Catch
            ' 保留損毀檔案供診斷；不可因移動失敗而永久阻斷新的回報寫入。
        End Try
    End Sub

    Private Function NewDocument() As FenvodexReportLogOutboxDocument
        Return New FenvodexReportLogOutboxDocument With {
            .SchemaVersion = SchemaVersion,
            .InstallationId = _installationId.ToString("D"),
            .Items = New List(Of FenvodexReportLogPendingItem)()
        }
    End Function

    ''' <summary>
    ''' Copies every property so stored items and those handed to callers never share an instance;
    ''' Nothing passes through as Nothing.
    ''' </summary>
    Private Shared Function CloneItem(item As FenvodexReportLogPendingItem) As FenvodexReportLogPendingItem
        If item Is Nothing Then
            Return Nothing
        End If
        Return New FenvodexReportLogPendingItem With {
            .Id = item.Id,
            .RequestId = item.RequestId,
            .Message = item.Message,
            .LogDate = item.LogDate,
            .IncludeLog = item.IncludeLog,
            .ReportId = item.ReportId,
            .DisplayCode = item.DisplayCode,
            .State = item.State,
            .LastErrorCode = item.LastErrorCode,
            .CreatedAtUtc = item.CreatedAtUtc,
            .UpdatedAtUtc = item.UpdatedAtUtc
        }
    End Function

    ''' <summary>
    ''' Requires eight digits forming a real calendar day: a day past the month's end, or a null
    ''' value, fails parsing. The round-trip comparison further demands that the text equal its own
    ''' reformatting.
    ''' </summary>
    Private Shared Sub ValidateLogDate(logDate As String)
        Dim parsedDate As Date
        If Not Date.TryParseExact(logDate, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsedDate) _
            OrElse Not String.Equals(parsedDate.ToString("yyyyMMdd", CultureInfo.InvariantCulture), logDate, StringComparison.Ordinal) Then
            Throw New ArgumentException("Log 日期格式必須是 yyyyMMdd。", NameOf(logDate))
        End If
    End Sub

    ''' <summary>
    ''' Returns the lowercase hex SHA-256 of the UTF-8 bytes, 64 characters long.
    ''' </summary>
    Private Shared Function ComputeSha256(value As String) As String
        Using sha As SHA256 = SHA256.Create()
            Return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(value))).Replace("-", String.Empty).ToLowerInvariant()
        End Using
    End Function

End Class

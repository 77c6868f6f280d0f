' Keeps an encrypted local inbox of customer-service replies to reports, shared by every process
' that uses the same storage directory. Each read or write of the file runs inside WithLock, which
' holds a named mutex derived from the directory path and does a whole LoadDocument, change,
' SaveDocument cycle. Items are keyed by a report Guid in "D" form. Replies carry a revision, and
' the LastNotified, LastRead and LastReadReceipt revision counters record how far notification,
' reading and read-receipt delivery have got for that revision. Callers always receive clones, so
' changing a returned item does not change stored data.
Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Newtonsoft.Json

Partial Public NotInheritable Class FenvodexReportReplyInbox
    Private Const InboxFileName As String = "ReportReplyInbox.dat"
    ''' <summary>
    ''' SaveDocument keeps only this many items, newest UpdatedAtUtc first; the rest are dropped on
    ''' every save.
    ''' </summary>
    Private Const MaximumItems As Integer = 100
    ''' <summary>
    ''' On save, items whose UpdatedAtUtc parses and is older than this many days are removed; items
    ''' with unparsable timestamps are kept.
    ''' </summary>
    Private Const RetentionDays As Integer = 180
    Private Shared ReadOnly DisplayCodePattern As Regex =
        New Regex("^(?:CTP|CTS|CTR)-\d{6}-[23456789ABCDEFGHJKLMNPQRSTUVWXYZ]{6}$", RegexOptions.CultureInvariant)
    ''' <summary>
    ''' Passed to both Protect and Unprotect; changing it makes existing inbox files fail to
    ''' decrypt, and LoadDocument then moves them aside as corrupt.
    ''' </summary>
    Private Shared ReadOnly Entropy As Byte() =
        Encoding.UTF8.GetBytes("FenvoDex.ReportReplyInbox.v1")

    Private ReadOnly _storageDirectory As String
    Private ReadOnly _installationId As Guid
    Private ReadOnly InboxPath As String
    Private ReadOnly MutexName As String

    Public Sub New(storageDirectory As String, installationId As Guid)
        If String.IsNullOrWhiteSpace(storageDirectory) Then Throw New ArgumentException("storageDirectory is required", NameOf(storageDirectory))
        If installationId = Guid.Empty Then Throw New ArgumentException("installationId is required", NameOf(installationId))
        ' The full path makes relative and absolute spellings of one directory share a file and a
        ' mutex name.
        Me._storageDirectory = Path.GetFullPath(storageDirectory)
        Me._installationId = installationId
        Me.InboxPath = Path.Combine(Me._storageDirectory, InboxFileName)
        ' Upper-casing before hashing makes paths that differ only in case share one lock; Local\
        ' scopes the mutex to the current session.
        Me.MutexName = "Local\FenvoDex.ReportReplyInbox." &
            ComputeSha256(Me._storageDirectory.ToUpperInvariant()).Substring(0, 32)
    End Sub

    Public Sub RegisterPending(reportId As String, displayCode As String, originalSummary As String)
        ValidateIdentity(reportId, displayCode)
        WithLock(Function()
                     Dim document = LoadDocument()
                     ' Stored ids are in Guid "D" form, so the id is normalized to that form first.
                     Dim normalizedId = Guid.Parse(reportId).ToString("D")
                     ' The id lookup ignores case, so ids stored in either case still match.
                     Dim item = document.Items.FirstOrDefault(Function(candidate) String.Equals(candidate.ReportId, normalizedId, StringComparison.OrdinalIgnoreCase))
                     ' A new item is stamped with the current UTC time, so it sorts among the
                     ' others and survives retention.
                     If item Is Nothing Then
                         item = New FenvodexReportReplyItem With {
                             .ReportId = normalizedId,
                             .DisplayCode = displayCode,
                             .OriginalSummary = LimitText(originalSummary, 500),
                             .UpdatedAtUtc = DateTimeOffset.UtcNow.ToString("O", CultureInfo.InvariantCulture)}
                         document.Items.Add(item)
                     Else
                         item.DisplayCode = displayCode
                         ' An existing item keeps its summary unless that summary is blank, and
                         ' its reply and revision are left untouched.
                         If String.IsNullOrWhiteSpace(item.OriginalSummary) Then item.OriginalSummary = LimitText(originalSummary, 500)
                     End If
                     SaveDocument(document)
                     ' The return value only satisfies WithLock's Func signature.
                     Return True
                 End Function)
    End Sub

    Public Function UpsertReply(reportId As String, displayCode As String, originalSummary As String,
                                status As String, response As String, revision As Integer,
                                updatedAtUtc As String) As FenvodexReportReplyItem
        ValidateIdentity(reportId, displayCode)
        If revision < 1 Then Throw New ArgumentOutOfRangeException(NameOf(revision))
        ' All validation happens before the lock is taken, so bad input never loads or rewrites
        ' the file.
        If String.IsNullOrWhiteSpace(response) OrElse response.Length > 5000 Then
            Throw New ArgumentException("客服回覆內容無效。", NameOf(response))
        End If

        Dim updatedAt As DateTimeOffset
        If Not DateTimeOffset.TryParse(updatedAtUtc, CultureInfo.InvariantCulture,
                                       DateTimeStyles.RoundtripKind, updatedAt) Then
            Throw New ArgumentException("客服回覆時間無效。", NameOf(updatedAtUtc))
        End If

        Return WithLock(Function()
                            Dim document = LoadDocument()
                            Dim normalizedId = Guid.Parse(reportId).ToString("D")
                            Dim item = document.Items.FirstOrDefault(Function(candidate) String.Equals(candidate.ReportId, normalizedId, StringComparison.OrdinalIgnoreCase))
                            If item Is Nothing Then
                                item = New FenvodexReportReplyItem With {
                                    .ReportId = normalizedId,
                                    .DisplayCode = displayCode,
                                    .OriginalSummary = LimitText(originalSummary, 500)}
                                document.Items.Add(item)
                            End If

                            ' A reply with a lower revision than the stored one is ignored, so
                            ' late delivery cannot roll back a newer reply; an equal revision is
                            ' applied again. The file is saved either way.
                            If revision >= item.Revision Then
                                item.DisplayCode = displayCode
                                If Not String.IsNullOrWhiteSpace(originalSummary) Then
                                    item.OriginalSummary = LimitText(originalSummary, 500)
                                End If
                                ' A blank status becomes "closed".
                                item.Status = If(String.IsNullOrWhiteSpace(status), "closed", status.Trim())
                                item.Response = response.Trim()
                                item.Revision = revision
                                ' Stored as UTC in round-trip form, matching RegisterPending's
                                ' timestamps so ordinal string sorting follows time order.
                                item.UpdatedAtUtc = updatedAt.ToUniversalTime().ToString("O", CultureInfo.InvariantCulture)
                            End If
                            SaveDocument(document)
                            Return CloneItem(item)
                        End Function)
    End Function

    Public Function GetItem(reportId As String) As FenvodexReportReplyItem
        Dim parsedId As Guid
        ' An unparsable id returns Nothing without taking the lock.
        If Not Guid.TryParse(reportId, parsedId) Then Return Nothing
        Return WithLock(Function() CloneItem(LoadDocument().Items.FirstOrDefault(Function(item) String.Equals(item.ReportId, parsedId.ToString("D"), StringComparison.OrdinalIgnoreCase))))
    End Function

    Public Function GetItems() As List(Of FenvodexReportReplyItem)
        ' The ordinal sort over round-trip UTC strings puts the newest first.
        Return WithLock(Function() LoadDocument().Items.
                            OrderByDescending(Function(item) item.UpdatedAtUtc, StringComparer.Ordinal).
                            Select(Function(item) CloneItem(item)).
                            ToList())
    End Function

    Public Function UnreadCount() As Integer
        Return WithLock(Function() LoadDocument().Items.Where(Function(item) item.IsUnread).Count())
    End Function

    Public Shared Function IsValidDisplayCode(value As String) As Boolean
        Return DisplayCodePattern.IsMatch(If(value, String.Empty))
    End Function

    Public Function MarkRead(reportId As String) As FenvodexReportReplyItem
        Return SetReadState(reportId, True)
    End Function

    Public Function MarkUnread(reportId As String) As FenvodexReportReplyItem
        Return SetReadState(reportId, False)
    End Function

    Private Function SetReadState(reportId As String, [read] As Boolean) As FenvodexReportReplyItem
        Return WithLock(
            Function()
                Dim document = LoadDocument()
                Dim item = document.Items.FirstOrDefault(
                    Function(candidate) String.Equals(candidate.ReportId, reportId, StringComparison.OrdinalIgnoreCase))
                If item Is Nothing Then Return Nothing
                ' Reading sets LastReadRevision to the current revision; unread sets it one lower,
                ' so revision 3 gives 2, and Math.Max keeps revision 0 at 0.
                item.LastReadRevision = If([read], item.Revision, Math.Max(0, item.Revision - 1))
                SaveDocument(document)
                Return CloneItem(item)
            End Function)
    End Function

    Public Sub MarkNotified(reportId As String, revision As Integer)
        If revision < 1 Then Throw New ArgumentOutOfRangeException(NameOf(revision))
        WithLock(
            Function()
                Dim document = LoadDocument()
                Dim item = document.Items.FirstOrDefault(
                    Function(candidate) String.Equals(candidate.ReportId, reportId, StringComparison.OrdinalIgnoreCase))
                If item Is Nothing Then Return False
                ' Only moves forward and never past the stored revision: a request for 5 on an
                ' item at revision 3 with 2 notified stores 3; a request for 1 leaves 2.
                item.LastNotifiedRevision = Math.Max(item.LastNotifiedRevision, Math.Min(revision, item.Revision))
                SaveDocument(document)
                Return True
            End Function)
    End Sub

    Public Function GetPendingReadReceipts() As List(Of FenvodexReportReplyItem)
        Return WithLock(
            Function()
                ' Selects items read beyond their last receipt; the > 0 test drops items never
                ' read. They come oldest first.
                Return LoadDocument().Items.
                    Where(Function(item) item.LastReadRevision > item.LastReadReceiptRevision AndAlso
                                         item.LastReadRevision > 0).
                    OrderBy(Function(item) item.UpdatedAtUtc, StringComparer.Ordinal).
                    Select(Function(item) CloneItem(item)).
                    ToList()
            End Function)
    End Function

    Public Sub MarkReadReceiptAcknowledged(reportId As String, revision As Integer)
        If revision < 1 Then Throw New ArgumentOutOfRangeException(NameOf(revision))
        WithLock(
            Function()
                Dim document = LoadDocument()
                Dim item = document.Items.FirstOrDefault(
                    Function(candidate) String.Equals(candidate.ReportId, reportId, StringComparison.OrdinalIgnoreCase))
                If item Is Nothing Then Return False
                ' Capped at LastReadRevision and only ever raised, so an acknowledgement can never
                ' exceed what was actually read.
                item.LastReadReceiptRevision = Math.Max(item.LastReadReceiptRevision,
                                                         Math.Min(revision, item.LastReadRevision))
                SaveDocument(document)
                Return True
            End Function)
    End Sub

    Private Function WithLock(Of T)(action As Func(Of T)) As T
        ' Each call opens the named mutex afresh; other processes using the same directory open
        ' the same kernel object.
        Using inboxMutex As New Mutex(False, MutexName)
            Dim locked = False
            Try
                Try
                    locked = inboxMutex.WaitOne(TimeSpan.FromSeconds(10), False)
                Catch ex As AbandonedMutexException
                    ' An abandoned mutex is still acquired by this wait, so the work goes ahead
                    ' under the lock.
                    locked = True
                End Try
                If Not locked Then Throw New TimeoutException("客服回覆資料正在由另一個 FenvoDex 程序使用。")
                Return action()
            Finally
                ' Released only when acquired, so a timeout does not call ReleaseMutex on a mutex
                ' this thread does not own.
                If locked Then inboxMutex.ReleaseMutex()
            End Try
        End Using
    End Function

    Private Sub SaveDocument(document As InboxDocument)
        Dim retentionFrom = DateTimeOffset.UtcNow.AddDays(-RetentionDays)
        ' Retention and the item cap are applied on every save, so the file never holds more than
        ' MaximumItems items.
        document.Items = document.Items.
            Where(Function(item)
                      Dim updatedAt As DateTimeOffset
                      Return Not DateTimeOffset.TryParse(item.UpdatedAtUtc, CultureInfo.InvariantCulture,
                                                         DateTimeStyles.RoundtripKind, updatedAt) OrElse
                             updatedAt >= retentionFrom
                  End Function).
            OrderByDescending(Function(item) item.UpdatedAtUtc, StringComparer.Ordinal).
            Take(MaximumItems).
            ToList()

        Directory.CreateDirectory(Me._storageDirectory)
        Dim json = JsonConvert.SerializeObject(document, Formatting.None)
        ' CurrentUser scope means only the same Windows user can decrypt the file.
        Dim encrypted = ProtectedData.Protect(Encoding.UTF8.GetBytes(json), Entropy, DataProtectionScope.CurrentUser)
        ' The random suffix keeps concurrent or leftover temporary files from colliding.
        Dim temporaryPath = Me.InboxPath & ".tmp-" & Guid.NewGuid().ToString("N")
        Dim backupPath = Me.InboxPath & ".bak"
        Try
            File.WriteAllBytes(temporaryPath, encrypted)
            If File.Exists(Me.InboxPath) Then
                ' File.Replace swaps in the new file and keeps the previous one as the .bak file.
                File.Replace(temporaryPath, Me.InboxPath, backupPath, True)
            Else
                File.Move(temporaryPath, Me.InboxPath)
            End If
        Finally
            ' Removes the temporary file if writing or replacing failed before it was consumed.
            If File.Exists(temporaryPath) Then File.Delete(temporaryPath)
        End Try
    End Sub

    Private Sub PreserveCorruptFile()
        Try
            Dim corruptDirectory = Path.Combine(Me._storageDirectory, "ReportReplyRecovery")
            Directory.CreateDirectory(corruptDirectory)
            ' The timestamp plus a random suffix gives each preserved file a unique name; any
            ' failure to move is swallowed, and LoadDocument still returns an empty inbox.
            File.Move(Me.InboxPath,
                      Path.Combine(corruptDirectory,
                                   "ReportReplyInbox-" &
                                   DateTimeOffset.UtcNow.ToString("yyyyMMdd-HHmmss", CultureInfo.InvariantCulture) &
                                   "-" & Guid.NewGuid().ToString("N") & ".dat"))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A missing file gives an empty inbox. A file that cannot be decrypted or parsed, or belongs
    ''' to another installation, is moved aside and an empty inbox is used instead.
    ''' </summary>
    Private Function LoadDocument() As InboxDocument
        If Not File.Exists(Me.InboxPath) Then Return NewDocument()
        Dim document As InboxDocument = Nothing
        Try
            Dim plain = ProtectedData.Unprotect(File.ReadAllBytes(Me.InboxPath), Entropy, DataProtectionScope.CurrentUser)
            document = JsonConvert.DeserializeObject(Of InboxDocument)(Encoding.UTF8.GetString(plain))
        Catch ex As CryptographicException
        Catch ex As JsonException
        End Try
        ' Wrong schema, missing items or another installation's id are treated like unreadable
        ' content.
        If document Is Nothing OrElse document.Items Is Nothing OrElse document.SchemaVersion <> 1 OrElse
           Not String.Equals(document.InstallationId, _installationId.ToString("D"), StringComparison.OrdinalIgnoreCase) Then
            PreserveCorruptFile()
            Return NewDocument()
        End If
        ' Null entries in stored JSON are dropped so later lambdas can read item members without
        ' checks.
        document.Items.RemoveAll(Function(item) item Is Nothing)
        Return document
    End Function

    Private Function NewDocument() As InboxDocument
        ' SchemaVersion defaults to 1 and Items to an empty list, so a new document passes
        ' LoadDocument's checks.
        Return New InboxDocument With {.InstallationId = _installationId.ToString("D")}
    End Function

    Private Shared Sub ValidateIdentity(reportId As String, displayCode As String)
        Dim parsedId As Guid
        ' Guid.Empty parses but is rejected.
        If Not Guid.TryParse(reportId, parsedId) OrElse parsedId = Guid.Empty Then
            Throw New ArgumentException("Host 案件 ID 無效。", NameOf(reportId))
        End If
        If Not IsValidDisplayCode(displayCode) Then Throw New ArgumentException("客服案件短碼無效。", NameOf(displayCode))
    End Sub

    Private Shared Function LimitText(value As String, maximum As Integer) As String
        Dim text = If(value, String.Empty).Trim()
        ' Trims first, then cuts: 600 characters after trimming keep the first 500.
        Return If(text.Length <= maximum, text, text.Substring(0, maximum))
    End Function

    Private Shared Function CloneItem(item As FenvodexReportReplyItem) As FenvodexReportReplyItem
        ' Nothing passes through, so GetItem can hand back a missed lookup directly.
        If item Is Nothing Then Return Nothing
        Return New FenvodexReportReplyItem With {
            .ReportId = item.ReportId,
            .DisplayCode = item.DisplayCode,
            .OriginalSummary = item.OriginalSummary,
            .Status = item.Status,
            .Response = item.Response,
            .Revision = item.Revision,
            .LastNotifiedRevision = item.LastNotifiedRevision,
            .LastReadRevision = item.LastReadRevision,
            .LastReadReceiptRevision = item.LastReadReceiptRevision,
            .UpdatedAtUtc = item.UpdatedAtUtc}
    End Function

    Private Shared Function ComputeSha256(value As String) As String
        Using sha256 = System.Security.Cryptography.SHA256.Create()
            ' Gives 64 lowercase hex characters, of which the constructor uses the first 32.
            Return BitConverter.ToString(sha256.ComputeHash(Encoding.UTF8.GetBytes(value))).Replace("-", String.Empty).ToLowerInvariant()
        End Using
    End Function

    Private NotInheritable Class InboxDocument
        Public Property SchemaVersion As Integer = 1
        Public Property InstallationId As String = String.Empty
        Public Property Items As List(Of FenvodexReportReplyItem) = New List(Of FenvodexReportReplyItem)()
    End Class
End Class

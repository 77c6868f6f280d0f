' Keeps a per-installation record of hashed email and phone pairs known to be on a Bridge list,
' and runs a login loop that trades those credentials over HTTPS for a short-lived session ticket
' handed to a receiver. Each loop pass posts the credentials and checks the reply status. It
' records the account on confirmed statuses and clears it otherwise, notifies the caller when a
' confirmed status changes, and for "assigned" waits on the receiver before logging in again.
' Failures are retried with growing delays, and the loop has no normal exit. The position type
' validates one snapshot row and rewrites its strategy name to include the source id.
Imports System.Net.Http
Imports System.Text
Imports System.IO
Imports System.Threading
Imports System.Security.Cryptography
Imports HZH_Controls.Forms
Imports Newtonsoft.Json.Linq
''' <summary>Bridge 名單含下線客戶已於本機建立網路帳號的本機歷史。</summary>
Public NotInheritable Class FenvodexBridgeMembershipHistory
    ''' <summary>
    ''' A file with any other schemaVersion is treated as unreadable rather than migrated.
    ''' </summary>
    Private Const CurrentSchemaVersion As Integer = 1
    Private Const HistoryFileName As String = "BridgeMembershipHistory.json"
    ''' <summary>
    ''' Shared by every instance, so read-modify-write cycles in one process never interleave, even
    ''' across instances.
    ''' </summary>
    Private Shared ReadOnly StoreGate As New Object
    Private ReadOnly StorageFolder as String
    ''' <summary>
    ''' Stored in lowercase "D" form and compared ordinally on read, so a file written under another
    ''' installation id reads as unreadable.
    ''' </summary>
    Private ReadOnly HostInstallationId As String
    Public Sub New(ByVal storageDirectory as String, ByVal installationId as Guid)
        If String.IsNullOrWhiteSpace(storageDirectory) Then Throw New ArgumentException("Bridge 名單歷史儲存目錄不可空白。", "storageDirectory")
        If installationId = Guid.Empty Then Throw New ArgumentException("HostInstallationId 不可為空。", "installationId")
        Me.StorageFolder = Path.GetFullPath(storageDirectory)
        Me.HostInstallationId = installationId.ToString("D").ToLowerInvariant()
    End Sub
    ''' <summary>
    ''' Returns False both when the key is absent and when the file cannot be read.
    ''' ComputeAccountKey runs before the lock and its ArgumentException reaches the caller.
    ''' </summary>
    Public Function HasListedAccount(ByVal email as String, ByVal phone as String) As Boolean
        Dim key as String = ComputeAccountKey(email, phone)
        SyncLock StoreGate
            Dim accountKeys as HashSet(Of String) = Nothing
            If Not TryReadAccountKeys(accountKeys) Then Return False
            Return accountKeys.Contains(key)
        End SyncLock
    End Function
    ''' <summary>
    ''' An unreadable file is overwritten with a set holding only this key. The file is rewritten
    ''' only when Add reports a new key. File errors are swallowed, but a bad email or phone still
    ''' throws from ComputeAccountKey, which sits outside the Try.
    ''' </summary>
    Public Sub RecordListedAccount(ByVal email as String, ByVal phone as String)
        Dim key as String = ComputeAccountKey(email, phone)
        SyncLock StoreGate
            Try
                Dim accountKeys as HashSet(Of String) = Nothing
                If Not TryReadAccountKeys(accountKeys) Then accountKeys = New HashSet(Of String)(StringComparer.Ordinal)
                If accountKeys.Add(key) Then WriteAccountKeysAtomically(accountKeys)
            Catch
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' Unlike RecordListedAccount, an unreadable history is deleted outright instead of being
    ''' rewritten without the key.
    ''' </summary>
    Public Sub ClearListedAccount(ByVal email as String, ByVal phone as String)
        Dim key as String = ComputeAccountKey(email, phone)
        SyncLock StoreGate
            Try
                Dim accountKeys as HashSet(Of String) = Nothing
                If Not TryReadAccountKeys(accountKeys) Then
                    DeleteUnreadableHistory()
                    Return
                End If
                If accountKeys.Remove(key) Then WriteAccountKeysAtomically(accountKeys)
            Catch
            End Try
        End SyncLock
    End Sub
    ''' <summary>
    ''' A missing file counts as a successful read with an empty set. False means the file exists
    ''' but fails parsing or validation, and one bad entry rejects the whole file.
    ''' </summary>
    Private Function TryReadAccountKeys(ByRef accountKeys as HashSet(Of String)) As Boolean
        accountKeys = New HashSet(Of String)(StringComparer.Ordinal)
        Dim historyPath as String = Path.Combine(Me.StorageFolder, HistoryFileName)
        If Not File.Exists(historyPath) Then Return True
        Try
            ' The strict UTF-8 decoder throws on invalid bytes, and the Catch below turns that
            ' into False.
            Dim root as JObject = JObject.Parse(File.ReadAllText(historyPath, New UTF8Encoding(False, True)))
            If root.Value(Of Integer)("schemaVersion") <> CurrentSchemaVersion OrElse Not String.Equals(root.Value(Of String)("installationId"), Me.HostInstallationId, StringComparison.Ordinal) Then Return False
            Dim values as JArray = TryCast(root("accountKeys"), JArray)
            If values Is Nothing Then Return False
            For Each item In values
                ' Non-string entries become empty strings, so they fail the length check and make
                ' the whole file unreadable.
                Dim key as String = If(item.Type = JTokenType.String, CType(item, String), String.Empty)
                ' 64 lowercase hex characters is the exact shape ComputeAccountKey produces for a
                ' SHA-256 hash.
                If key.Length <> 64 OrElse Not IsLowerHex(key) Then Return False
                accountKeys.Add(key)
            Next
            Return True
        Catch
            accountKeys = New HashSet(Of String)(StringComparer.Ordinal)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The temporary file sits in the same folder, so Replace or Move stays on one volume. The
    ''' unique suffix keeps concurrent writers apart. Keys are sorted ordinally so equal sets
    ''' produce identical files. The Finally block removes the temporary file if either step fails.
    ''' </summary>
    Private Sub WriteAccountKeysAtomically(ByVal accountKeys as HashSet(Of String))
        Directory.CreateDirectory(Me.StorageFolder)
        Dim target as String = Path.Combine(Me.StorageFolder, HistoryFileName)
        Dim temporary as String = target & ".tmp-" & Guid.NewGuid().ToString("N")
        Dim sortedKeys as New List(Of String)(accountKeys)
        sortedKeys.Sort(StringComparer.Ordinal)
        Dim document as New JObject From {
            {"schemaVersion", CurrentSchemaVersion},
            {"installationId", Me.HostInstallationId},
            {"accountKeys", New JArray(CObj(sortedKeys))}
        }
        Try
            File.WriteAllText(temporary, document.ToString(Newtonsoft.Json.Formatting.Indented), New UTF8Encoding(False))
            If File.Exists(target) Then
                File.Replace(temporary, target, Nothing, True)
            Else
                File.Move(temporary, target)
            End If
        Finally
            If File.Exists(temporary) Then File.Delete(temporary)
        End Try
    End Sub
    Private Sub DeleteUnreadableHistory()
        Dim historyPath as String = Path.Combine(Me.StorageFolder, HistoryFileName)
        If File.Exists(historyPath) Then File.Delete(historyPath)
    End Sub
    Private Shared Function ComputeAccountKey(ByVal email as String, ByVal phone as String) As String
        Dim normalizedEmail as String = If(email, String.Empty).Trim().ToLowerInvariant()
        Dim digits as New StringBuilder()
        Dim rawPhone as String = If(phone, String.Empty).Trim()
        For Each ch In rawPhone
            If Char.IsDigit(ch) Then digits.Append(ch)
        Next
        If normalizedEmail.Length = 0 OrElse digits.Length = 0 Then Throw New ArgumentException("Bridge 名單歷史帳號資料不完整。")
        Using sha As SHA256 = SHA256.Create()
            Dim bytes as Byte() = sha.ComputeHash(Encoding.UTF8.GetBytes(normalizedEmail & ChrW(10) & digits.ToString()))
            Return BitConverter.ToString(bytes).Replace("-", String.Empty).ToLowerInvariant()
        End Using
    End Function
    ''' <summary>
    ''' Only 0-9 and a-f pass, so uppercase hex in the file makes it unreadable.
    ''' </summary>
    Private Shared Function IsLowerHex(ByVal value as String) As Boolean
        For Each ch In value
            If Not ((ch >= "0"c AndAlso ch <= "9"c) OrElse (ch >= "a"c AndAlso ch <= "f"c)) Then Return False
        Next
        Return True
    End Function
End Class
''' <summary>以 HTTPS 帳號登入取得短效 WebSocket 票，並把票交給 Bridge 通訊端使用。</summary>
Partial Public NotInheritable Class FenvodexBridgeLoginClient
    ''' <summary>
    ''' Caps buffered response bodies at 256 KiB. A larger reply throws and is retried like any
    ''' other failure.
    ''' </summary>
    Private Const MaximumHttpResponseBytes As Long = 256*1024
    Private Const UnassignedRetrySeconds as Integer = 10
    Private Const SlowLoginDiagnosticMilliseconds as Long = 3000
    ''' <summary>
    ''' Indexed by consecutive failures and clamped to the last slot: 0→500 ms, 1→1 s, 2→2 s, 3→5 s,
    ''' and 4 or more→10 s.
    ''' </summary>
    Private Shared ReadOnly TransientRetryMilliseconds As Integer() = {500, 1000, 2000, 5000, 10000}
    ''' <summary>傳入取得票據，傳出票據結束任務。</summary>
    Public Shared Function RunAsync(ByVal apiBaseUrl as String, ByVal email as String, ByVal phone as String, ByVal sessionReady as Func(Of String, CancellationToken, Task(Of Task)), ByVal log as Action(Of String), ByVal token as CancellationToken, Optional ByVal allowLoopback as Boolean = False, Optional ByVal membershipChanged As Func(Of String, CancellationToken, Task) = Nothing, Optional ByVal membershipHistory As FenvodexBridgeMembershipHistory = Nothing) As Task
        Return RunCoreAsync(apiBaseUrl, email, phone, sessionReady, log, token, allowLoopback, membershipChanged, membershipHistory, Nothing, Nothing)
    End Function
    ''' <summary>
    ''' Both fakes are required, and loopback HTTP is always refused on this path.
    ''' </summary>
    Friend Shared Function RunForTestAsync(ByVal apiBaseUrl as String, ByVal email as String, ByVal phone as String, ByVal sessionReady as Func(Of String, CancellationToken, Task(Of Task)), ByVal log as Action(Of String), ByVal token as CancellationToken, ByVal membershipChanged As Func(Of String, CancellationToken, Task), ByVal membershipHistory As FenvodexBridgeMembershipHistory, ByVal loginReply As Func(Of JObject, CancellationToken, Task(Of JObject)), ByVal retryDelay As Func(Of TimeSpan, CancellationToken, Task)) As Task
        If loginReply Is Nothing OrElse retryDelay Is Nothing Then Throw New ArgumentNullException("Smoke test 依賴不可為 Nothing。")
        Return RunCoreAsync(apiBaseUrl, email, phone, sessionReady, log, token, False, membershipChanged, membershipHistory, loginReply, retryDelay)
    End Function
    ''' <summary>登入、依資格狀態通知、取得票據後等待接收器結束再重新登入；暫時失敗依 TransientRetryMilliseconds 重試。</summary>
    Private Shared Async Function RunCoreAsync(ByVal apiBaseUrl as String, ByVal email as String, ByVal phone as String, ByVal sessionReady as Func(Of String, CancellationToken, Task(Of Task)), ByVal log as Action(Of String), ByVal token as CancellationToken, ByVal allowLoopback as Boolean, ByVal membershipChanged As Func(Of String, CancellationToken, Task), ByVal membershipHistory As FenvodexBridgeMembershipHistory, ByVal loginReply As Func(Of JObject, CancellationToken, Task(Of JObject)), ByVal retryDelay As Func(Of TimeSpan, CancellationToken, Task)) As Task
        Dim api as New Uri(apiBaseUrl.TrimEnd("/"c) & "/")
        ' Rejects embedded user info, and allows plain http only for a loopback host with
        ' allowLoopback set. This throws before the loop, so it is never retried.
        If api.UserInfo.Length > 0 OrElse (api.Scheme <> "https" AndAlso Not (allowLoopback AndAlso api.IsLoopback AndAlso api.Scheme = "http")) Then Throw New InvalidOperationException("訊號服務必須使用安全連線。")
        Dim failures as Integer = 0
        Dim lastStatus as String = Nothing
        ' Redirects are not followed. A 10-second timeout surfaces as TaskCanceledException while
        ' the token is not cancelled, so it falls to the general Catch and is retried.
        Using http As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.Timeout = TimeSpan.FromSeconds(10), .MaxResponseContentBufferSize = MaximumHttpResponseBytes}
            Do
                token.ThrowIfCancellationRequested()
                Dim request as New JObject(New JProperty("email", email), New JProperty("phone", phone))
                Dim reply as JObject = Nothing
                Dim status as String = Nothing
                Dim failure as Exception = Nothing
                Dim watch = Stopwatch.StartNew()
                Try
                    If loginReply IsNot Nothing Then
                        reply = Await loginReply(request, token).ConfigureAwait(False)
                    Else
                        Using content As New StringContent(request.ToString(Newtonsoft.Json.Formatting.None), Encoding.UTF8, "application/json")
                            Using response = Await http.PostAsync(New Uri(api, "api/v1/bridge/login"), content, token).ConfigureAwait(False)
                                ' Any non-2xx status raises HttpRequestException, reported as the
                                ' "_HTTP" diagnostic.
                                response.EnsureSuccessStatusCode()
                                reply = FenvodexBridgeReceiver.ParseWireJson(Await response.Content.ReadAsStringAsync().ConfigureAwait(False))
                            End Using
                        End Using
                    End If
                    If reply Is Nothing Then Throw New InvalidDataException("登入回覆格式錯誤。")
                    status = FenvodexBridgeReceiver.ReadWireString(reply("status"))
                    ' An unknown status throws here and is retried like a malformed reply.
                    Dim notice = DescribeUnavailable(If(status = "assigned", New JObject(New JProperty("status", "unassigned")), reply))
                    If watch.ElapsedMilliseconds > SlowLoginDiagnosticMilliseconds Then Debug.WriteLine("橋接器登入耗時 " & watch.ElapsedMilliseconds & " ms")
                    ' Runs on every parsed reply. "not_started" counts as confirmed and is
                    ' recorded, while "unassigned" clears the entry.
                    If IsConfirmedMembershipStatus(status) Then
                        membershipHistory?.RecordListedAccount(email, phone)
                    Else
                        membershipHistory?.ClearListedAccount(email, phone)
                    End If
                    ' 資格狀態改變時才通知主程式。
                    If IsConfirmedMembershipStatus(status) AndAlso status <> lastStatus AndAlso membershipChanged IsNot Nothing Then Await membershipChanged(status, token).ConfigureAwait(False)
                    lastStatus = status
                    If status = "assigned" Then
                        Dim sessionToken = FenvodexBridgeReceiver.ReadWireString(reply("sessionToken"))
                        If String.IsNullOrWhiteSpace(sessionToken) Then Throw New InvalidDataException("登入回覆缺少票據。")
                        ' Resetting here means a receiver that later fails starts backoff from the
                        ' 500 ms slot.
                        failures = 0
                        Dim receiverTask = Await sessionReady(sessionToken, token).ConfigureAwait(False)
                        ' 接收器結束（票據失效或資格變更）後重新登入。
                        If receiverTask IsNot Nothing Then Await receiverTask.ConfigureAwait(False)
                    Else
                        log?.Invoke(notice)
                    End If
                Catch ex As OperationCanceledException When token.IsCancellationRequested
                    Throw
                Catch ex As Exception
                    failure = ex
                End Try
                If failure IsNot Nothing Then
                    ' The stage is "SESSION" when the status was already "assigned", so the
                    ' failure came from the ticket check, sessionReady or the receiver. The
                    ' diagnostic is built from the exception type alone.
                    log?.Invoke("橋接器登入暫時無法完成（診斷：" & GetSafeFailureDiagnostic(If(status = "assigned", "SESSION", "LOGIN"), failure) & "），正在自動重試。")
                    ' The delay uses the count before incrementing, so the first failure waits 500
                    ' ms.
                    Await DelayAsync(TimeSpan.FromMilliseconds(TransientRetryMilliseconds(Math.Min(failures, TransientRetryMilliseconds.Length - 1))), token, retryDelay).ConfigureAwait(False)
                    failures += 1
                Else
                    failures = 0
                    ' After a receiver ends, the next login waits 500 ms. Non-assigned statuses
                    ' poll every 10 seconds.
                    Await DelayAsync(If(status = "assigned", TimeSpan.FromMilliseconds(TransientRetryMilliseconds(0)), TimeSpan.FromSeconds(UnassignedRetrySeconds)), token, retryDelay).ConfigureAwait(False)
                End If
            Loop
        End Using
    End Function
    Private Shared Function DelayAsync(ByVal delay As TimeSpan, ByVal token As CancellationToken, ByVal retryDelay As Func(Of TimeSpan, CancellationToken, Task)) As Task
        If retryDelay Is Nothing Then Return Task.Delay(delay, token)
        Return retryDelay(delay, token)
    End Function
    Private Shared Function IsConfirmedMembershipStatus(ByVal status as String) As Boolean
        ' True for "assigned", "expired", "disabled" and "not_started". False for "unassigned" and
        ' any other value.
        Return Not (status <> "assigned" AndAlso status <> "expired" AndAlso status <> "disabled") OrElse status = "not_started"
    End Function
    ''' <summary>
    ''' Checks run in order, and TaskCanceledException comes first. A failed HTTP status at login
    ''' gives "LOGIN_HTTP", and a JSON parse error after assignment gives
    ''' "SESSION_INVALID_RESPONSE".
    ''' </summary>
    Private Shared Function GetSafeFailureDiagnostic(ByVal loginStage as String, ByVal failure as Exception) As string
        If TypeOf failure Is TaskCanceledException Then Return loginStage & "_TIMEOUT"
        If TypeOf failure Is HttpRequestException Then Return loginStage & "_HTTP"
        If TypeOf failure Is InvalidDataException OrElse TypeOf failure Is Newtonsoft.Json.JsonException Then Return loginStage & "_INVALID_RESPONSE"
        Return loginStage & "_FAILED"
    End Function
    ''' <summary>以可讀繁體中文描述來源不再開放接收部位的原因。</summary>
    Public Shared Function DescribeUnavailable(ByVal reply as JObject) As String
        Dim sourcePrefix as String = If(reply("source") Is Nothing, String.Empty, "【" & CType(reply("source")("name"), String) & "】")
        Select Case CType(reply("status"), String)
            Case "expired"
                Dim endDate as DateTimeOffset = DateTimeOffset.Parse(CType(reply("source")("accessEndsAt"), String), Globalization.CultureInfo.InvariantCulture)
                Return sourcePrefix & "接收期限已於 " & endDate.ToOffset(TimeSpan.FromHours(8)).ToString("yyyy/MM/dd HH:mm", Globalization.CultureInfo.InvariantCulture) & " 結束，已停止接收此來源訊號。"
            Case "disabled"
                Return sourcePrefix & "此來源的接收權限已停用。"
            Case "not_started"
                Return sourcePrefix & "尚未到接收開始時間，稍後自動確認。"
            Case "unassigned"
                Return String.Empty
            Case Else
                Throw New InvalidOperationException("無法辨識來源資格狀態。")
        End Select
    End Function
End Class
''' <summary>完整 FenvoDex Bridge 顧問部位快照。</summary>
Public NotInheritable Class FenvodexBridgePosition
    ''' <summary>取得 Bridge 唯一策略名稱。</summary>
    Public ReadOnly Property StrategyName As String
    ''' <summary>取得可序列化至主程式的 9 欄字串。</summary>
    Public ReadOnly Property Fields As String()
    ''' <summary>取得來源訂單數量版本。</summary>
    Public ReadOnly Property Version As Long
    ''' <summary>
    ''' stationId must parse as a GUID. Its 32-digit "N" form goes into the strategy name, so the
    ''' same original name from two sources gives two names.
    ''' </summary>
    Public Sub New(ByVal stationId as String, ByVal value as JObject)
        Dim sourceId as Guid
        If Not Guid.TryParse(stationId, sourceId) Then Throw New InvalidDataException("來源資料格式錯誤。")
        Dim originalStrategy As String = CType(value("strategyName"), String)
        ' Rejects blank names, names over 80 characters, and any of < > : " / \ | ? * or comma.
        If String.IsNullOrWhiteSpace(originalStrategy) OrElse originalStrategy.Length > 80 OrElse originalStrategy.IndexOfAny("<>:""/\|?*,".ToCharArray()) >= 0 Then Throw New InvalidDataException("策略名稱格式錯誤。")
        Me.StrategyName = "橋接_" & sourceId.ToString("N") & "_" & originalStrategy
        ' CType throws if version is missing or non-numeric; nothing here catches it, so it
        ' reaches the caller.
        Me.Version = CType(value("version"), Long)
        If Me.Version < 1 Then Throw New InvalidDataException("部位版本無效。")
        Dim entryDate As String = CType(value("entryDate"), String)
        If String.IsNullOrWhiteSpace(entryDate) OrElse entryDate.Length > 40 Then Throw New InvalidDataException("部位日期欄位無效。")
        Dim names as String() = {"productCode", "strategyName", "entryDate", "entryAveragePrice", "currentPosition", "currentProfitLoss", "quotePrice", "maximumOrderQuantity", "performanceValue"}
        ' Nine slots, indexes 0 to 8. The first three names are copied as strings, and the rest
        ' are read as Decimal and written back in invariant form.
        Dim rawFields(8) as String
        For index As Integer = 0 To names.Length - 1
            If index < 3 Then
                rawFields(index) = CType(value(names(index)), String)
            Else
                Dim numericValue as Decimal = CType(value(names(index)), Decimal)
                ' Any numeric field whose magnitude exceeds 10^12 is rejected.
                If Math.Abs(numericValue) > 1000000000000D Then Throw New InvalidDataException("部位數值超出範圍。")
                ' currentPosition (4) and maximumOrderQuantity (7) must be whole and fit in Int32,
                ' so 2.5 is rejected. Index 7 also may not be negative.
                If (index = 4 OrElse index = 7) AndAlso (numericValue <> Decimal.Truncate(numericValue) OrElse numericValue > 2147483647D OrElse numericValue < -2147483648D) Then Throw New InvalidDataException("部位口數無效。")
                If index = 7 AndAlso numericValue < 0D Then Throw New InvalidDataException("最大口數無效。")
                rawFields(index) = numericValue.ToString(Globalization.CultureInfo.InvariantCulture)
            End If
            ' Every field must be non-blank and free of comma, LF, CR and NUL, so each stays a
            ' single value in a comma-separated line.
            If String.IsNullOrWhiteSpace(rawFields(index)) OrElse rawFields(index).IndexOfAny({","c, ChrW(10), ChrW(13), ChrW(0)}) >= 0 Then Throw New InvalidDataException("部位欄位無效。")
        Next
        ' Replaces the validated original name with the prefixed one, so Fields and StrategyName
        ' always agree.
        rawFields(1) = Me.StrategyName
        Me.Fields = rawFields
    End Sub
End Class
''' <summary>同一個 WebSocket 事件中的部位批次。</summary>
Public NotInheritable Class FenvodexBridgeBatch
    ''' <summary>取得或設定單調遞增的事件世代。</summary>
    Public Property Generation As Long
    ''' <summary>取得或設定是否為完整使用中部位快照。</summary>
    Public Property IsSnapshot As Boolean
    ''' <summary>取得或設定這批部位所屬來源名稱。</summary>
    Public Property SourceName As String
    ''' <summary>取得或設定有效部位清單。</summary>
    Public Property Positions As New List(Of FenvodexBridgePosition)
End Class

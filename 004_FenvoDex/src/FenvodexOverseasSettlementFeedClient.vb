' Checks a remote host for a newer overseas futures rollover feed, then downloads, verifies and
' stages it so the last known good copy is replaced only by a fully validated file. CheckAndStage
' picks the host from a local setting and asks the manifest endpoint about the current revision.
' It then downloads the listed feed into a uniquely named staging file, checks its byte count and
' SHA-256, and parses it strictly; on any failure the staging file is deleted. Callers then use
' PersistValidatedFeedAtomically and WriteRevisionAtomically, which write a temporary file and
' then replace or move it into place, and read back with LoadValidatedSnapshot and ReadRevision.
' DataTable helpers merge reference rows keyed by product code and contract month, and recompute
' dates on system-written settlement rows.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

' ＜Summary＞
' FenvodexOverseasSettlementFeedClient 提供資料或服務物件。
' ＜/Summary＞
Partial Friend NotInheritable Class FenvodexOverseasSettlementFeedClient

    ''' <summary>
    ''' Must equal the manifest "product" and the revision notice product exactly (ordinal, after
    ''' trimming).
    ''' </summary>
    Private Const ProductCode As String = "ofsettlementlist"
    ''' <summary>
    ''' Matched case-insensitively against the manifest file entries; only the first matching entry
    ''' is used.
    ''' </summary>
    Private Const FeedFileName As String = "OFSettlementList.json"
    ''' <summary>
    ''' 1,048,576 bytes; enforced while the manifest response is buffered in ReadBoundedBytes.
    ''' </summary>
    Private Const MaximumManifestBytes As Integer = 1024 * 1024
    ''' <summary>
    ''' 10,485,760 bytes; checked against the manifest size, the response Content-Length and the
    ''' running download total.
    ''' </summary>
    Private Const MaximumFeedBytes As Long = 10 * 1024 * 1024

    ''' <summary>
    ''' ResolveBaseUri chooses between these two. The chosen one's host and port also bound which
    ''' download URLs IsAllowedDownloadUrl accepts.
    ''' </summary>
    Friend Shared ReadOnly OfficialBaseUri As New Uri("https://host.rollover.example")
    Friend Shared ReadOnly BetaBaseUri As New Uri("https://host-beta.rollover.example")

    ''' <summary>
    ''' On success the caller owns the staged file named in the result and must persist or delete
    ''' it. On any exception nothing is left behind. A current revision that is blank becomes
    ''' "0.0.0".
    ''' </summary>
    Friend Function CheckAndStage(currentRevision As String,
                                  databaseDirectory As String,
                                  workingDirectory As String,
                                  token As CancellationToken) As FenvodexOverseasSettlementStageResult

        token.ThrowIfCancellationRequested()
        ' ServicePointManager is process-wide, so this limits every later HttpWebRequest in the
        ' process to TLS 1.2, not just these calls.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        ' With "0.0.0" as the default, any valid manifest revision with a non-zero part counts as
        ' newer, so a first run downloads. BuildManifestUrl applies the same default.
        Dim resolvedCurrent = If(String.IsNullOrWhiteSpace(currentRevision), "0.0.0", currentRevision.Trim())
        Dim baseUri = ResolveBaseUri(databaseDirectory)
        Dim manifestUrl = BuildManifestUrl(baseUri, resolvedCurrent)
        Dim manifestJson = HttpGetText(manifestUrl, MaximumManifestBytes, token)
        ' The same resolved value sent in the query is used for the local newer-than check, so the
        ' host's answer and the local comparison refer to one revision.
        Dim selection = ParseManifest(manifestJson, resolvedCurrent, baseUri)
        If Not selection.HasUpdate Then
            Return New FenvodexOverseasSettlementStageResult() With {
                .HasUpdate = False,
                .SourceHost = baseUri.Host
            }
        End If

        Directory.CreateDirectory(workingDirectory)
        ' The leading dot plus a 32-hex-digit GUID keeps concurrent runs apart. HttpDownloadFile
        ' opens with CreateNew, so an existing file is never overwritten.
        Dim stagedPath = Path.Combine(workingDirectory,
            ".HostRolloverFeed." & Guid.NewGuid().ToString("N") & ".json")
        ' Set only after every check has passed. The Finally block then deletes the partial or
        ' unverified file on any exception, including cancellation.
        Dim completed = False
        Try
            HttpDownloadFile(selection.FeedFile.Url, stagedPath, selection.FeedFile.Size, token)
            ' The hash is taken after HttpDownloadFile has closed the file. The comparison ignores
            ' case because ComputeSha256 yields lowercase hex while the manifest may use
            ' uppercase.
            Dim actualSha256 = ComputeSha256(stagedPath)
            If Not String.Equals(actualSha256, selection.FeedFile.Sha256,
                                StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidDataException("海外期貨換倉資料 SHA-256 驗證失敗。")
            End If

            ' The second argument makes decoding throw on malformed UTF-8 bytes instead of
            ' silently substituting replacement characters.
            Dim strictUtf8 As New UTF8Encoding(False, True)
            Dim feedJson = strictUtf8.GetString(IO.File.ReadAllBytes(stagedPath))
            ' Besides structural checks, ParseFeedJson requires the feed's own revision text to
            ' equal the manifest revision.
            Dim snapshot = ParseFeedJson(feedJson, selection.Revision)
            completed = True
            Return New FenvodexOverseasSettlementStageResult() With {
                .HasUpdate = True,
                .Revision = selection.Revision,
                .StagedJsonPath = stagedPath,
                .SourceHost = baseUri.Host,
                .IgnoredExchangeCount = snapshot.IgnoredExchangeCount,
                .ItemCount = snapshot.Items.Count,
                .ProductCount = snapshot.Products.Count,
                .ExpectedSha256 = selection.FeedFile.Sha256.ToLowerInvariant(),
                .ExpectedSizeBytes = selection.FeedFile.Size
            }
        Finally
            If Not completed Then
                SafeDeleteFile(stagedPath)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Validation is all-or-nothing: any malformed row throws. The one exception is a row whose
    ''' exchange code is outside the whitelist, which is skipped and counted.
    ''' </summary>
    Friend Shared Function ParseFeedJson(json As String, expectedRevision As String) As FenvodexOverseasSettlementFeedSnapshot
        If String.IsNullOrWhiteSpace(json) Then
            Throw New InvalidDataException("海外期貨換倉 feed 為空。")
        End If

        Dim document = DeserializeJson(Of FenvodexOverseasSettlementFeedDocument)(json)
        ' Only schema_version 2 is accepted; a document that deserializes to Nothing is rejected
        ' the same way.
        If document Is Nothing OrElse document.SchemaVersion <> 2 Then
            Throw New InvalidDataException("海外期貨換倉 feed schema_version 不支援。")
        End If

        Dim feedRevision As Integer() = Nothing
        Dim expected As Integer() = Nothing
        ' Both revisions must parse first. The equality test below then compares raw trimmed text,
        ' so "1.2" and "v1.2" both parse but still differ and throw.
        If Not TryParseRevision(document.Revision, feedRevision) OrElse
            Not TryParseRevision(expectedRevision, expected) Then
            Throw New InvalidDataException("海外期貨換倉 feed revision 格式無效。")
        End If
        If Not String.Equals(If(document.Revision, String.Empty).Trim(),
                            If(expectedRevision, String.Empty).Trim(), StringComparison.Ordinal) Then
            Throw New InvalidDataException("海外期貨換倉 feed revision 與 Host manifest 不一致。")
        End If
        ' An empty item list is rejected so that a blank feed can never replace the last known
        ' good data.
        If document.Items Is Nothing OrElse document.Items.Length = 0 Then
            Throw New InvalidDataException("海外期貨換倉 feed 沒有資料，不可覆蓋 last known good。")
        End If

        Dim items As New List(Of FenvodexOverseasSettlementFeedItem)()
        ' Holds exchange|product|month keys for duplicate detection within this feed.
        Dim allowedExchangeSeen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim ignoredExchangeCount = 0

        For Each source In document.Items
            If source Is Nothing Then
                Throw New InvalidDataException("海外期貨換倉 feed 含空白資料列。")
            End If

            ' Uppercased before the whitelist check, so " cme " becomes "CME" and is kept. An
            ' unknown code such as "XYZ" is only counted, not treated as an error.
            Dim exchangeCode = If(source.ExchangeCode, String.Empty).Trim().ToUpperInvariant()
            If Not IsAllowedExchangeCode(exchangeCode) Then
                ignoredExchangeCount += 1
                Continue For
            End If

            ' Uppercases the code and requires 1 to 32 characters after trimming, otherwise it
            ' throws.
            Dim normalizedProductCode = NormalizeCode(source.ProductCode, 32, "product_code")
            Dim contractMonth = If(source.ContractMonth, String.Empty).Trim()
            ' Requires exactly six characters, each passing Char.IsDigit; the month value itself
            ' is not range-checked here.
            If contractMonth.Length <> 6 OrElse contractMonth.Any(Function(character) Not Char.IsDigit(character)) Then
                Throw New InvalidDataException("海外期貨換倉 feed 的 contract_month 必須為 yyyyMM。")
            End If

            Dim lastTradeDate As Date
            ' Requires the exact yyyy-MM-dd pattern with invariant culture. The value is
            ' re-formatted on output, so the stored text is canonical.
            If Not Date.TryParseExact(If(source.LastTradeDate, String.Empty).Trim(), "yyyy-MM-dd",
                                     CultureInfo.InvariantCulture, DateTimeStyles.None, lastTradeDate) Then
                Throw New InvalidDataException("海外期貨換倉 feed 的 last_trade_date 無效。")
            End If
            ' Optional. When present it must parse as yyyy-MM-dd, but the trimmed original text is
            ' stored rather than a re-formatted value.
            Dim firstNoticeDate = If(source.FirstNoticeDate, String.Empty).Trim()
            If firstNoticeDate.Length > 0 Then
                Dim parsedFirstNoticeDate As Date
                If Not Date.TryParseExact(firstNoticeDate, "yyyy-MM-dd",
                    CultureInfo.InvariantCulture, DateTimeStyles.None,
                    parsedFirstNoticeDate) Then
                    Throw New InvalidDataException("海外期貨換倉 feed 的 first_notice_date 無效。")
                End If
            End If

            ' Two rows with the same key, e.g. CME|ES|202503, make the whole feed fail rather than
            ' one silently winning.
            Dim composite = exchangeCode & "|" & normalizedProductCode & "|" & contractMonth
            If Not allowedExchangeSeen.Add(composite) Then
                Throw New InvalidDataException("海外期貨換倉 feed 出現重複 exchange_code + product_code + contract_month。")
            End If

            ' The other fields pass through SafeValue: trimmed, empty allowed, at most 16
            ' characters (32 for the strike price), otherwise the feed is rejected.
            items.Add(New FenvodexOverseasSettlementFeedItem() With {
                .ExchangeCode = exchangeCode,
                .ProductCode = normalizedProductCode,
                .ContractMonth = contractMonth,
                .DeliveryMonth = SafeValue(source.DeliveryMonth, 16),
                .ActiveMonth = SafeValue(source.ActiveMonth, 16),
                .LastTradeDate = lastTradeDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture),
                .FirstNoticeDate = firstNoticeDate,
                .ProductType = SafeValue(source.ProductType, 16),
                .OptionType = SafeValue(source.OptionType, 16),
                .StrikePrice = SafeValue(source.StrikePrice, 32)
            })
        Next

        ' Also throws when every row was dropped by the exchange whitelist, again protecting the
        ' last known good data.
        If items.Count = 0 Then
            Throw New InvalidDataException("海外期貨換倉 feed 過濾後沒有可用資料，不可覆蓋 last known good。")
        End If

        ' The serializer cannot tell an absent member from null or a non-array, so the raw text is
        ' scanned: 0 means absent, 1 means an array, 2 means any other value.
        Dim aliasMemberKind = GetTopLevelJsonMemberValueKind(json, "exchange_aliases")
        Dim aliasFieldIsPresent = aliasMemberKind <> 0
        If aliasFieldIsPresent AndAlso aliasMemberKind <> 1 Then
            Throw New InvalidDataException("exchange_aliases 必須是陣列。")
        End If

        ' Returns an empty list when the member is absent. When it is present, a null array or a
        ' bad entry throws.
        Dim exchangeAliases = ParseExchangeAliases(document.ExchangeAliases,
                                                    aliasFieldIsPresent)
        Dim products = ParseOptionalProducts(json)

        Return New FenvodexOverseasSettlementFeedSnapshot(
            (document.Revision).Trim(), items, products, exchangeAliases,
            aliasFieldIsPresent, ignoredExchangeCount)
    End Function

    ''' <summary>
    ''' The no-update answer is valid only with reason "current" or "no_active_release". An update
    ''' needs "update_available", a revision newer than currentRevision, and a feed entry with an
    ''' allowed URL, a well-formed hash and a size in range.
    ''' </summary>
    Friend Shared Function ParseManifest(json As String, currentRevision As String, baseUri As Uri) As FenvodexOverseasSettlementManifestSelection
        If String.IsNullOrWhiteSpace(json) Then
            Throw New InvalidDataException("Host manifest 為空。")
        End If
        If baseUri Is Nothing Then
            Throw New ArgumentNullException(NameOf(baseUri))
        End If

        Dim manifest = DeserializeJson(Of FenvodexOverseasSettlementManifest)(json)
        If manifest Is Nothing OrElse Not manifest.Ok Then
            Throw New InvalidDataException("Host 無法完成海外期貨換倉資料 revision 查詢。")
        End If
        If Not String.Equals(If(manifest.Product, String.Empty).Trim(), ProductCode, StringComparison.Ordinal) Then
            Throw New InvalidDataException("Host manifest 的 product 不是 ofsettlementlist。")
        End If

        ' The reason must agree with has_update. For example, has_update false with
        ' "update_available" is rejected rather than ignored.
        Dim reason = If(manifest.Reason, String.Empty).Trim()
        If Not manifest.HasUpdate Then
            If Not String.Equals(reason, "current", StringComparison.Ordinal) AndAlso
                Not String.Equals(reason, "no_active_release", StringComparison.Ordinal) Then
                Throw New InvalidDataException("Host manifest 的無更新 reason 無效。")
            End If
            Return New FenvodexOverseasSettlementManifestSelection() With {.HasUpdate = False}
        End If

        If Not String.Equals(reason, "update_available", StringComparison.Ordinal) Then
            Throw New InvalidDataException("Host manifest 的更新 reason 無效。")
        End If

        Dim revision = If(manifest.Revision, String.Empty).Trim()
        ' 以來源 manifest 路徑傳入的 current 判斷絕對新舊，避免 Host 誤把降版當成新版本。
        If Not IsVersionNewer(revision, currentRevision) Then
            Return New FenvodexOverseasSettlementManifestSelection() With {.HasUpdate = False}
        End If
        If manifest.Files Is Nothing Then
            Throw New InvalidDataException("Host manifest 缺少換倉資料檔。")
        End If

        ' Null entries are skipped, and any later entries with the same name are ignored.
        Dim feedFile = manifest.Files.FirstOrDefault(
            Function(item) item IsNot Nothing AndAlso
                String.Equals(item.Name, FeedFileName, StringComparison.OrdinalIgnoreCase))
        If feedFile Is Nothing Then
            Throw New InvalidDataException("Host manifest 找不到 OFSettlementList.json。")
        End If
        If Not IsAllowedDownloadUrl(feedFile.Url, baseUri) Then
            Throw New InvalidDataException("Host manifest 的下載網址不在本次來源的受控路徑。")
        End If
        If Not IsValidSha256(feedFile.Sha256) Then
            Throw New InvalidDataException("Host manifest 的 SHA-256 格式無效。")
        End If
        ' Accepts 1 to 10,485,760 bytes. HttpDownloadFile later requires the downloaded total to
        ' equal this exactly.
        If feedFile.Size <= 0 OrElse feedFile.Size > MaximumFeedBytes Then
            Throw New InvalidDataException("Host manifest 的換倉資料大小無效。")
        End If

        Return New FenvodexOverseasSettlementManifestSelection() With {
            .HasUpdate = True,
            .Revision = revision,
            .FeedFile = feedFile
        }
    End Function

    ''' <summary>
    ''' The beta host is chosen only when the settings file's trimmed content is exactly "beta"
    ''' (case-sensitive). A missing file, other content, or IO and access errors while reading all
    ''' fall back to the official host.
    ''' </summary>
    Friend Shared Function ResolveBaseUri(databaseDirectory As String) As Uri
        Try
            Dim configPath = Path.Combine(databaseDirectory, "HostRolloverSource.txt")
            If File.Exists(configPath) AndAlso
                String.Equals(File.ReadAllText(configPath).Trim(), "beta", StringComparison.Ordinal) Then
                Return BetaBaseUri
            End If
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
        Return OfficialBaseUri
    End Function

    ''' <summary>
    ''' The relative path begins with "/", so it replaces any path on baseUri. The current value is
    ''' percent-escaped, e.g. "v 1" is sent as "v%201".
    ''' </summary>
    Friend Shared Function BuildManifestUrl(baseUri As Uri, currentRevision As String) As String
        If baseUri Is Nothing Then
            Throw New ArgumentNullException(NameOf(baseUri))
        End If

        Dim resolvedCurrent = If(String.IsNullOrWhiteSpace(currentRevision), "0.0.0", currentRevision.Trim())
        Return New Uri(baseUri,
            "/v1/rollover/manifest?current=" & Uri.EscapeDataString(resolvedCurrent)).AbsoluteUri
    End Function

    ''' <summary>
    ''' Compares the numeric parts left to right, padding the shorter revision with zeros. "1.10"
    ''' against "1.9" gives True (10 &gt; 9); "1.2" against "1.2.0" gives False. If either side
    ''' fails TryParseRevision, the result is False.
    ''' </summary>
    Friend Shared Function IsVersionNewer(candidate As String, current As String) As Boolean
        Dim candidateParts As Integer() = Nothing
        Dim currentParts As Integer() = Nothing
        If Not TryParseRevision(candidate, candidateParts) OrElse
            Not TryParseRevision(current, currentParts) Then
            Return False
        End If

        Dim count = Math.Max(candidateParts.Length, currentParts.Length)
        For partIndex = 0 To count - 1
            Dim left = If(partIndex < candidateParts.Length, candidateParts(partIndex), 0)
            Dim right = If(partIndex < currentParts.Length, currentParts(partIndex), 0)
            If left > right Then Return True
            If left < right Then Return False
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns False only when the frame lacks the prefix, meaning it is not this kind of message.
    ''' True means the frame was handled: version is set only for a valid notice, and
    ''' validationError is set when it was malformed.
    ''' </summary>
    Friend Shared Function TryParseRevisionFrame(frame As String,
                                                 ByRef version As String,
                                                 ByRef validationError As String) As Boolean
        version = String.Empty
        validationError = String.Empty
        If String.IsNullOrEmpty(frame) OrElse
            Not frame.StartsWith("HostSettlementRevision|", StringComparison.Ordinal) Then
            Return False
        End If

        Try
            Dim notice = DeserializeJson(Of FenvodexOverseasSettlementRevisionNotice)(
                frame.Substring("HostSettlementRevision|".Length))
            Dim parsedRevision As Integer() = Nothing
            Dim invalid = notice Is Nothing OrElse
                Not String.Equals(If(notice.Product, String.Empty).Trim(), ProductCode,
                                  StringComparison.Ordinal) OrElse
                Not TryParseRevision(notice.Version, parsedRevision)
            ' published_at must parse as a round-trip DateTimeOffset, but the parsed value is used
            ' only as a validity check.
            If Not invalid Then
                Dim publishedAt As DateTimeOffset
                invalid = Not DateTimeOffset.TryParse(
                    If(notice.PublishedAt, String.Empty).Trim(),
                    CultureInfo.InvariantCulture,
                    DateTimeStyles.RoundtripKind,
                    publishedAt)
            End If
            If invalid Then
                validationError = "收到格式不符的 HostSettlementRevision，已忽略。"
                Return True
            End If

            ' Reached only when the product, version and published_at checks all passed, so
            ' version is non-empty only for a valid notice.
            version = (notice.Version).Trim()
        Catch ex As Runtime.Serialization.SerializationException
            validationError = "收到無法解析的 HostSettlementRevision，已忽略。"
        Catch ex As InvalidCastException
            validationError = "收到無法解析的 HostSettlementRevision，已忽略。"
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The staged file is copied to a temporary file next to the target, so the final replace or
    ''' move stays on the same volume. The copy is flushed to disk, then swapped in; any existing
    ''' target is kept as ".last-good". The staged file itself is left in place.
    ''' </summary>
    Friend Shared Sub PersistValidatedFeedAtomically(stagedJsonPath As String, targetPath As String)
        If String.IsNullOrWhiteSpace(stagedJsonPath) OrElse Not File.Exists(stagedJsonPath) Then
            Throw New FileNotFoundException("找不到已驗證的 Host 換倉暫存檔。", stagedJsonPath)
        End If

        Dim targetDirectory = IO.Path.GetDirectoryName(targetPath)
        ' targetPath must include a directory part, since CreateDirectory receives whatever
        ' GetDirectoryName returns.
        Directory.CreateDirectory(targetDirectory)
        Dim temporaryPath = targetPath & "." & Guid.NewGuid().ToString("N") & ".tmp"
        Dim archivePath = targetPath & ".last-good"
        Try
            Using source = File.OpenRead(stagedJsonPath)
                Using output = New FileStream(
                    temporaryPath, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                    source.CopyTo(output)
                    ' Flush(True) forces the copied bytes to disk before the swap, so the target
                    ' is never replaced by data still sitting in buffers.
                    output.Flush(True)
                End Using
            End Using

            If File.Exists(targetPath) Then
                ' Any old archive is removed first, so after the Replace ".last-good" holds
                ' exactly the file that was just replaced.
                If File.Exists(archivePath) Then File.Delete(archivePath)
                File.Replace(temporaryPath, targetPath, archivePath, True)
            Else
                File.Move(temporaryPath, targetPath)
            End If
        Finally
            ' After a successful Replace or Move the temporary file no longer exists, so this only
            ' cleans up after a failure.
            SafeDeleteFile(temporaryPath)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects text that TryParseRevision refuses. It writes the trimmed revision as UTF-8 without
    ''' a BOM to a temporary file, then replaces or moves it over revisionPath, keeping no backup.
    ''' </summary>
    Friend Shared Sub WriteRevisionAtomically(revisionPath As String, revision As String)
        Dim parts As Integer() = Nothing
        If Not TryParseRevision(revision, parts) Then
            Throw New InvalidDataException("Host 換倉 revision 格式無效。")
        End If

        Dim revisionDirectory = IO.Path.GetDirectoryName(revisionPath)
        Directory.CreateDirectory(revisionDirectory)
        Dim temporaryPath = revisionPath & "." & Guid.NewGuid().ToString("N") & ".tmp"
        Try
            File.WriteAllText(temporaryPath, revision.Trim(), New UTF8Encoding(False))
            If File.Exists(revisionPath) Then
                File.Replace(temporaryPath, revisionPath, Nothing, True)
            Else
                File.Move(temporaryPath, revisionPath)
            End If
        Finally
            SafeDeleteFile(temporaryPath)
        End Try
    End Sub

    ''' <summary>
    ''' The file is deserialized once to read its own revision and then passed to ParseFeedJson
    ''' against that value. The revision equality check therefore compares the file with itself, and
    ''' only the format and item checks decide the outcome.
    ''' </summary>
    Friend Shared Function LoadValidatedSnapshot(feedPath As String) As FenvodexOverseasSettlementFeedSnapshot
        If String.IsNullOrWhiteSpace(feedPath) OrElse Not File.Exists(feedPath) Then
            Throw New FileNotFoundException("找不到 Host 換倉資料檔。", feedPath)
        End If
        Dim strictUtf8 As New UTF8Encoding(False, True)
        Dim json = strictUtf8.GetString(IO.File.ReadAllBytes(feedPath))
        Dim document = DeserializeJson(Of FenvodexOverseasSettlementFeedDocument)(json)
        If document Is Nothing Then
            Throw New InvalidDataException("Host 換倉資料無法解析。")
        End If
        Return ParseFeedJson(json, document.Revision)
    End Function

    ''' <summary>
    ''' A missing file yields "0.0.0", which forces a full download. Unreadable or malformed content
    ''' yields an empty string, which CheckAndStage also resolves to "0.0.0" but which lets other
    ''' callers tell the cases apart.
    ''' </summary>
    Friend Shared Function ReadRevision(revisionPath As String) As String
        Try
            If Not File.Exists(revisionPath) Then Return "0.0.0"
            Dim value = File.ReadAllText(revisionPath).Trim()
            Dim parts As Integer() = Nothing
            Return If(TryParseRevision(value, parts), value, String.Empty)
        Catch ex As IOException
            Return String.Empty
        Catch ex As UnauthorizedAccessException
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Unlike feed items, an alias that lists a non-whitelisted exchange code rejects the whole
    ''' feed instead of being skipped. An empty exchange_codes array is accepted and yields an alias
    ''' with no codes.
    ''' </summary>
    Private Shared Function ParseExchangeAliases(source As FenvodexOverseasSettlementExchangeAlias(),
                                                 fieldIsPresent As Boolean) As IList(Of FenvodexOverseasSettlementExchangeAlias)
        Dim result As New List(Of FenvodexOverseasSettlementExchangeAlias)()
        If Not fieldIsPresent Then Return result
        If source Is Nothing Then
            Throw New InvalidDataException("exchange_aliases 格式無效。")
        End If

        Dim allowedCompositeSeen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each item In source
            If item Is Nothing Then
                Throw New InvalidDataException("exchange_aliases 含空白資料列。")
            End If

            ' The broker is lowercased and capped at 32 characters. The broker exchange keeps its
            ' case, is capped at 100 characters, and is compared case-insensitively in the
            ' duplicate set below.
            Dim broker = SafeValue(item.Broker, 32).ToLowerInvariant()
            Dim brokerExchange = SafeValue(item.BrokerExchange, 100)
            If broker.Length = 0 OrElse brokerExchange.Length = 0 Then
                Throw New InvalidDataException(
                    "exchange_aliases 的 broker 與 broker_exchange 不可為空。")
            End If
            If item.ExchangeCodes Is Nothing Then
                Throw New InvalidDataException(
                    "exchange_aliases.exchange_codes 必須是陣列。")
            End If

            Dim composite = broker & "|" & brokerExchange
            If Not allowedCompositeSeen.Add(composite) Then
                Throw New InvalidDataException(
                    "exchange_aliases 出現重複 broker + broker_exchange。")
            End If

            Dim codes As New List(Of String)()
            For Each rawCode In item.ExchangeCodes
                ' Each code is uppercased and must be 1 to 20 characters; the error text mentions
                ' the feed even though the field is an alias entry.
                Dim exchangeCode = NormalizeCode(rawCode, 20, "exchange_aliases.exchange_codes")
                If Not IsAllowedExchangeCode(exchangeCode) Then
                    Throw New InvalidDataException(
                        "exchange_aliases 含白名單外的交易所代碼。")
                End If
                codes.Add(exchangeCode)
            Next

            result.Add(New FenvodexOverseasSettlementExchangeAlias() With {
                .Broker = broker,
                .BrokerExchange = brokerExchange,
                .ExchangeCodes = codes.ToArray()
            })
        Next

        Return result
    End Function

    ''' <summary>
    ''' Tracks only curly-brace depth and skips over string literals, honouring backslash escapes.
    ''' For {"a":{"exchange_aliases":[]},"exchange_aliases":null}, the inner name at depth 2 is
    ''' ignored and the outer one gives 2. The name is compared as raw text, so an escaped spelling
    ''' of it would not match.
    ''' </summary>
    Private Shared Function GetTopLevelJsonMemberValueKind(json As String, memberName As String) As Integer
        Dim depth = 0
        Dim index = 0
        While index < json.Length
            Select Case json(index)
                Case "{"c
                    depth += 1
                    index += 1
                Case "}"c
                    depth -= 1
                    index += 1
                Case """"c
                    Dim nameStart = index + 1
                    Dim escaped = False
                    index += 1
                    While index < json.Length
                        If escaped Then
                            escaped = False
                        ElseIf json(index) = "\"c Then
                            escaped = True
                        ElseIf json(index) = """"c Then
                            Exit While
                        End If
                        index += 1
                    End While
                    ' An unterminated string literal ends the scan and reports the member as
                    ' absent.
                    If index >= json.Length Then
                        Return 0
                    End If

                    If depth = 1 AndAlso Not escaped AndAlso
                       String.Equals(json.Substring(nameStart, index - nameStart),
                                     memberName, StringComparison.Ordinal) Then
                        Dim valueIndex = index + 1
                        While valueIndex < json.Length AndAlso Char.IsWhiteSpace(json(valueIndex))
                            valueIndex += 1
                        End While
                        If valueIndex < json.Length AndAlso json(valueIndex) = ":"c Then
                            valueIndex += 1
                            While valueIndex < json.Length AndAlso Char.IsWhiteSpace(json(valueIndex))
                                valueIndex += 1
                            End While
                            Return If(valueIndex < json.Length AndAlso json(valueIndex) = "["c,
                                      1, 2)
                        End If
                    End If
                    ' Reached when a matching string is not followed by a colon, e.g.
                    ' {"x":"exchange_aliases"}, where the value string sits at depth 1. Scanning
                    ' then continues past it.
                    index += 1
                Case Else
                    index += 1
            End Select
        End While
        Return 0
    End Function

    ''' <summary>
    ''' Case-sensitive exact match. Every caller uppercases first, so lowercase input never reaches
    ''' this check.
    ''' </summary>
    Private Shared Function IsAllowedExchangeCode(exchangeCode As String) As Boolean
        Return exchangeCode = "CME" OrElse exchangeCode = "CBOT" OrElse
            exchangeCode = "NYMEX" OrElse exchangeCode = "COMEX" OrElse
            exchangeCode = "CFE" OrElse exchangeCode = "ICEUS" OrElse
            exchangeCode = "ICEEU" OrElse exchangeCode = "ICESG" OrElse
            exchangeCode = "EUREX" OrElse exchangeCode = "SGX" OrElse
            exchangeCode = "HKEX" OrElse exchangeCode = "OSE" OrElse
            exchangeCode = "ASX" OrElse exchangeCode = "KRX"
    End Function

    ''' <summary>
    ''' Accepts an optional leading "v" or "V" and at least two dot-separated parts, each non-empty,
    ''' all digits and fitting Int32. "v1.2.3" gives {1,2,3}; "1", "1..2", "1.2-beta" and
    ''' "1.99999999999" all fail.
    ''' </summary>
    Private Shared Function TryParseRevision(value As String, ByRef parts As Integer()) As Boolean
        parts = Nothing
        Dim normalized = If(value, String.Empty).Trim()
        If normalized.StartsWith("v", StringComparison.OrdinalIgnoreCase) Then
            normalized = normalized.Substring(1)
        End If

        Dim pieces = normalized.Split("."c)
        If pieces.Length < 2 Then
            Return False
        End If

        Dim numbers(pieces.Length - 1) As Integer
        For index = 0 To pieces.Length - 1
            If pieces(index).Length = 0 OrElse
                pieces(index).Any(Function(character) Not Char.IsDigit(character)) OrElse
                Not Integer.TryParse(pieces(index), NumberStyles.None,
                    CultureInfo.InvariantCulture, numbers(index)) Then
                Return False
            End If
        Next
        parts = numbers
        Return True
    End Function

    ''' <summary>
    ''' Upserts newTable rows into mainTable, keyed by trimmed ProductCode (case-insensitive) and
    ''' ContractMonth (ordinal). The search is linear per row, so rows added earlier in the loop are
    ''' matched by later duplicates. Key columns must not be DBNull, because CStr on DBNull throws.
    ''' </summary>
    Friend Shared Sub MergeReferenceData(mainTable As DataTable, newTable As DataTable)
        If mainTable Is Nothing Then Throw New ArgumentNullException(NameOf(mainTable))
        If newTable Is Nothing Then Throw New ArgumentNullException(NameOf(newTable))
        ' Host 參考表必須以商品與合約月份為主要識別鍵；同月份跨交易所設定只可保留單一列。
        For Each row As DataRow In newTable.Rows
            Dim referenceProductCode = CStr(row("ProductCode")).Trim()
            Dim contractMonth = CStr(row("ContractMonth")).Trim()
            Dim existing = mainTable.AsEnumerable().FirstOrDefault(Function(item) _
                               String.Equals(CStr(item("ProductCode")).Trim(), referenceProductCode,
                                             StringComparison.OrdinalIgnoreCase) AndAlso
                               String.Equals(CStr(item("ContractMonth")).Trim(), contractMonth,
                                             StringComparison.Ordinal))

            If existing Is Nothing Then
                Dim newRow = mainTable.NewRow()
                ' The new row is numbered from the current row count plus one, stored as
                ' invariant-culture text.
                newRow("No") = (mainTable.Rows.Count + 1).ToString(CultureInfo.InvariantCulture)
                newRow("ExchangeCode") = row("ExchangeCode")
                newRow("ProductCode") = row("ProductCode")
                newRow("ContractMonth") = row("ContractMonth")
                newRow("DeliveryMonth") = row("DeliveryMonth")
                newRow("ActiveMonth") = row("ActiveMonth")
                newRow("LastTradeDate") = row("LastTradeDate")
                newRow("ProductType") = row("ProductType")
                newRow("OptionType") = row("OptionType")
                newRow("StrikePrice") = row("StrikePrice")
                mainTable.Rows.Add(newRow)
            Else
                ' ExchangeCode is not part of the key, so a later row for the same product and
                ' month from another exchange overwrites it. Matched rows keep their original No,
                ' ProductCode and ContractMonth text.
                existing("ExchangeCode") = row("ExchangeCode")
                existing("DeliveryMonth") = row("DeliveryMonth")
                existing("ActiveMonth") = row("ActiveMonth")
                existing("LastTradeDate") = row("LastTradeDate")
                existing("ProductType") = row("ProductType")
                existing("OptionType") = row("OptionType")
                existing("StrikePrice") = row("StrikePrice")
            End If
        Next
    End Sub

    ' ＜Summary＞
    ' 將已存在的系統海外期貨商品列依 Host 參考資料內容更新；未新增、移除或改名任何商品。
    ' ＜/Summary＞
    Friend Shared Function RefreshSystemSettlementRows(settlementTable As DataTable, referenceTable As DataTable, productCodeResolver As Func(Of DataRow, String)) As Integer
        ' Null tables count as zero updates, while a null resolver is a caller error.
        If settlementTable Is Nothing OrElse referenceTable Is Nothing Then Return 0
        If productCodeResolver Is Nothing Then Throw New ArgumentNullException(NameOf(productCodeResolver))

        Dim updatedCount = 0
        For Each settlementRow As DataRow In settlementTable.Rows
            If settlementRow.RowState = DataRowState.Deleted Then Continue For
            ' Only rows whose write-state column holds the system marker are refreshed; rows
            ' marked otherwise and deleted rows are left alone.
            If Not String.Equals(CStr(settlementRow("寫入狀態")), "系統", StringComparison.Ordinal) Then Continue For

            ' Concatenating String.Empty turns a Nothing result from the resolver into an empty
            ' string before trimming.
            Dim rowProductCode = (productCodeResolver(settlementRow) & String.Empty).Trim()
            Dim contractMonth = (CStr(settlementRow("合約月份"))).Trim()
            Dim referenceRow = referenceTable.AsEnumerable().FirstOrDefault(Function(row) _
                String.Equals(CStr(row("ProductCode")).Trim(), rowProductCode, StringComparison.OrdinalIgnoreCase) AndAlso
                String.Equals(CStr(row("ContractMonth")).Trim(), contractMonth, StringComparison.Ordinal))
            If referenceRow Is Nothing Then Continue For

            Dim lastTradeDate As Date
            ' The reference date must be slash-separated (yyyy/MM/dd); rows whose reference text
            ' does not match are skipped without error.
            If Not Date.TryParseExact(CStr(referenceRow("LastTradeDate")), "yyyy/MM/dd", CultureInfo.InvariantCulture, DateTimeStyles.None, lastTradeDate) Then Continue For
            Dim advanceDays = Convert.ToInt32(settlementRow("提前天數"), CultureInfo.InvariantCulture)
            ' AddDays counts calendar days, so an advance of 3 puts the rollover date three
            ' calendar days before the last trade date, weekends included.
            Dim rolloverDate = lastTradeDate.AddDays(-advanceDays)
            Dim existingLastTradeDate = Convert.ToDateTime(settlementRow("最後交易日"), CultureInfo.InvariantCulture)
            Dim existingRolloverDate = Convert.ToDateTime(settlementRow("換倉日期"), CultureInfo.InvariantCulture)
            ' A row whose dates already match is not rewritten and is not counted, so the return
            ' value is the number of rows actually changed.
            If existingLastTradeDate.Date = lastTradeDate.Date AndAlso existingRolloverDate.Date = rolloverDate.Date Then Continue For

            ' Both dates are written back as yyyy/MM/dd text with invariant culture.
            settlementRow("最後交易日") = lastTradeDate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
            settlementRow("換倉日期") = rolloverDate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
            updatedCount += 1
        Next
        Return updatedCount
    End Function

    ''' <summary>
    ''' Requires https, the same host (case-insensitive) and port as the base, no user info, a path
    ''' under /v1/rollover/feed/, and no query or fragment. A URL with "?a=1" or a different port is
    ''' rejected even on the right host.
    ''' </summary>
    Friend Shared Function IsAllowedDownloadUrl(url As String, baseUri As Uri) As Boolean
        Dim candidate As Uri = Nothing
        If baseUri Is Nothing OrElse Not Uri.TryCreate(url, UriKind.Absolute, candidate) Then Return False
        Return candidate.Scheme = Uri.UriSchemeHttps AndAlso
            String.Equals(candidate.Host, baseUri.Host, StringComparison.OrdinalIgnoreCase) AndAlso
            candidate.Port = baseUri.Port AndAlso
            String.IsNullOrEmpty(candidate.UserInfo) AndAlso
            candidate.AbsolutePath.StartsWith("/v1/rollover/feed/", StringComparison.Ordinal) AndAlso
            String.IsNullOrEmpty(candidate.Query) AndAlso
            String.IsNullOrEmpty(candidate.Fragment)
    End Function

    ''' <summary>
    ''' Every column is a string, and the names match those read and written by MergeReferenceData.
    ''' </summary>
    Private Shared Function CreateSettlementTable() As DataTable
        Dim table = New DataTable("OFSettlementList")
        table.Columns.Add("No", GetType(String))
        table.Columns.Add("ExchangeCode", GetType(String))
        table.Columns.Add("ProductCode", GetType(String))
        table.Columns.Add("ContractMonth", GetType(String))
        table.Columns.Add("DeliveryMonth", GetType(String))
        table.Columns.Add("ActiveMonth", GetType(String))
        table.Columns.Add("LastTradeDate", GetType(String))
        table.Columns.Add("ProductType", GetType(String))
        table.Columns.Add("OptionType", GetType(String))
        table.Columns.Add("StrikePrice", GetType(String))
        Return table
    End Function

    ''' <summary>
    ''' The string is re-encoded as UTF-8 because DataContractJsonSerializer reads from a stream.
    ''' Malformed JSON surfaces as SerializationException, which only TryParseRevisionFrame catches.
    ''' </summary>
    Private Shared Function DeserializeJson(Of T)(json As String) As T
        Dim data = Encoding.UTF8.GetBytes(json)
        Using stream As New MemoryStream(data, False)
            Dim serializer As New DataContractJsonSerializer(GetType(T))
            Return CType(serializer.ReadObject(stream), T)
        End Using
    End Function

    ''' <summary>
    ''' Uses 20-second connect and read timeouts and does not follow redirects, so the body must
    ''' come from the requested URL itself. The response is read through ReadBoundedBytes and
    ''' decoded as strict UTF-8.
    ''' </summary>
    Private Shared Function HttpGetText(url As String,
                                        maximumBytes As Integer,
                                        token As CancellationToken) As String
        token.ThrowIfCancellationRequested()
        Dim request = CType(WebRequest.Create(url), HttpWebRequest)
        request.Method = "GET"
        request.Timeout = 20000
        request.ReadWriteTimeout = 20000
        request.AllowAutoRedirect = False
        request.UserAgent = "FenvoDex-Overseas-Settlement-Sync/1.0"
        Using response = CType(request.GetResponse(), HttpWebResponse)
            Using stream = response.GetResponseStream()
                Dim bytes = ReadBoundedBytes(stream, maximumBytes, token)
                Dim strictUtf8 As New UTF8Encoding(False, True)
                Return strictUtf8.GetString(bytes)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Uses 60-second timeouts and no redirects. CreateNew fails if targetPath exists. A partially
    ''' written file is left behind on any exception, and CheckAndStage deletes it.
    ''' </summary>
    Private Shared Sub HttpDownloadFile(url As String,
                                        targetPath As String,
                                        expectedBytes As Long,
                                        token As CancellationToken)
        token.ThrowIfCancellationRequested()
        Dim request = CType(WebRequest.Create(url), HttpWebRequest)
        request.Method = "GET"
        request.Timeout = 60000
        request.ReadWriteTimeout = 60000
        request.AllowAutoRedirect = False
        request.UserAgent = "FenvoDex-Overseas-Settlement-Sync/1.0"

        Using response = CType(request.GetResponse(), HttpWebResponse)
            ' ContentLength is -1 when the server does not send it, so this early check can pass;
            ' the running total below still enforces the cap.
            If response.ContentLength > MaximumFeedBytes Then
                Throw New InvalidDataException("海外期貨換倉資料超過下載上限。")
            End If
            Using stream = response.GetResponseStream()
                Using output = New FileStream(
                    targetPath, FileMode.CreateNew, FileAccess.Write, FileShare.None)
                    Dim buffer(81919) As Byte
                    Dim totalBytes As Long = 0
                    While True
                        token.ThrowIfCancellationRequested()
                        Dim readBytes = stream.Read(buffer, 0, buffer.Length)
                        If readBytes = 0 Then Exit While
                        totalBytes += readBytes
                        If totalBytes > MaximumFeedBytes Then
                            Throw New InvalidDataException("海外期貨換倉資料超過下載上限。")
                        End If
                        output.Write(buffer, 0, readBytes)
                    End While
                    ' The total must equal the manifest size exactly; a manifest size of 1000 with
                    ' 999 bytes received throws even though the hash check has not yet run.
                    If totalBytes <> expectedBytes Then
                        Throw New InvalidDataException("海外期貨換倉資料大小與 Host manifest 不一致。")
                    End If
                    output.Flush(True)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The limit is checked before each write, so the buffer never exceeds maximumBytes. With the
    ''' 1,048,576 cap, 128 full 8 KiB chunks fill it exactly, and any further byte throws.
    ''' </summary>
    Private Shared Function ReadBoundedBytes(input As Stream,
                                             maximumBytes As Integer,
                                             token As CancellationToken) As Byte()
        Using buffer As New MemoryStream()
            Dim chunk(8191) As Byte
            While True
                token.ThrowIfCancellationRequested()
                Dim readBytes = input.Read(chunk, 0, chunk.Length)
                If readBytes = 0 Then Exit While
                If buffer.Length + readBytes > maximumBytes Then
                    Throw New InvalidDataException("Host manifest 超過大小上限。")
                End If
                buffer.Write(chunk, 0, readBytes)
            End While
            Return buffer.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Returns 64 lowercase hex characters, two per hash byte.
    ''' </summary>
    Private Shared Function ComputeSha256(filePath As String) As String
        Using sha = SHA256.Create()
            Using stream = File.OpenRead(filePath)
                Dim hash = sha.ComputeHash(stream)
                Dim builder As New StringBuilder(hash.Length * 2)
                For Each value In hash
                    builder.Append(value.ToString("x2", CultureInfo.InvariantCulture))
                Next
                Return builder.ToString()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Accepts exactly 64 hex digits of either case; CheckAndStage compares case-insensitively.
    ''' </summary>
    Private Shared Function IsValidSha256(value As String) As Boolean
        Return Not String.IsNullOrWhiteSpace(value) AndAlso
            value.Length = 64 AndAlso value.All(Function(character) Uri.IsHexDigit(character))
    End Function

    ''' <summary>
    ''' Unlike SafeValue, this uppercases the text and rejects an empty result as well as one that
    ''' is too long.
    ''' </summary>
    Private Shared Function NormalizeCode(value As String, maximumLength As Integer, fieldName As String) As String
        Dim normalized = If(value, String.Empty).Trim().ToUpperInvariant()
        If normalized.Length = 0 OrElse normalized.Length > maximumLength Then
            Throw New InvalidDataException("海外期貨換倉 feed 的 " & fieldName & " 無效。")
        End If
        Return normalized
    End Function

    ''' <summary>
    ''' Trims and length-checks only: an empty result is allowed and case is preserved.
    ''' </summary>
    Private Shared Function SafeValue(value As String, maximumLength As Integer) As String
        Dim normalized = If(value, String.Empty).Trim()
        If normalized.Length > maximumLength Then
            Throw New InvalidDataException("海外期貨換倉 feed 的欄位長度超過上限。")
        End If
        Return normalized
    End Function

    ''' <summary>
    ''' IO and access errors are swallowed so that cleanup in Finally blocks does not replace an
    ''' exception already being thrown.
    ''' </summary>
    Private Shared Sub SafeDeleteFile(filePath As String)
        Try
            If File.Exists(filePath) Then File.Delete(filePath)
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
    End Sub

End Class

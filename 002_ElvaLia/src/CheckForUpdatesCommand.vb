' Talks to one fixed HTTPS update host. CheckForUpdate fetches a size-capped JSON manifest,
' requires it to report success, and requires its product and channel to match the request;
' DownloadFile then streams one manifest file entry to disk. Both build requests through
' CreateRequest for shared timeouts, redirect limits and no caching, then check the status with
' EnsureSuccessResponse. After any redirects, both re-check the final response URI against the
' same host, the default HTTPS port and a fixed path or path prefix. Downloads are bounded by the
' declared size, by Content-Length and by a running byte count, which must end equal to the
' declared size.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text

Public NotInheritable Class UpdateExecutionResult
    Public Property Updated As Boolean
    Public Property Version As String
    Public Property Message As String
    Public Property BackupDirectory As String
End Class

Friend NotInheritable Class AppliedUpdateFile
    Public Property TargetPath As String
    Public Property BackupPath As String
    Public Property CreatedNew As Boolean
End Class

Friend NotInheritable Class PreparedUpdateFile
    Public Property Manifest As UpdateFileManifest
    Public Property RelativePath As String
    Public Property StagedPath As String
    Public Property TargetPath As String
End Class

''' <summary>
''' Besides the message and inner cause, records whether rollback of a failed install finished,
''' exposed through RollbackComplete.
''' </summary>
Friend NotInheritable Class UpdateInstallException
    Inherits Exception
    Public ReadOnly Property RollbackComplete As Boolean

    Public Sub New(message As String, rollbackComplete As Boolean, innerException As Exception)
        MyBase.New(message, innerException)
        Me.RollbackComplete = rollbackComplete
    End Sub
End Class

Public NotInheritable Class UpdateClient
    Implements IUpdateClient

    ' 檢查只回傳輕量 manifest；檔案下載設較長逾時，但仍限制大小與官方網域。
    Private Const ApiTimeoutMilliseconds As Integer = 20000
    ''' <summary>
    ''' CreateRequest applies this value to both Timeout and the per-read ReadWriteTimeout, so
    ''' 120000 ms bounds each read, not the whole download.
    ''' </summary>
    Private Const FileTimeoutMilliseconds As Integer = 120000
    ''' <summary>
    ''' 1024 * 1024 = 1,048,576 bytes, enforced against Content-Length and again while buffering in
    ''' ReadResponseText.
    ''' </summary>
    Private Const MaximumManifestBytes As Integer = 1024 * 1024
    ''' <summary>
    ''' 1024^3 = 1,073,741,824 bytes, the upper limit for both a declared file size and the bytes
    ''' actually read.
    ''' </summary>
    Private Const MaximumFileBytes As Long = 1024L * 1024L * 1024L
    Private Shared ReadOnly UserAgentValue As String = "FenvoDex-Updater/" & GetType(UpdateClient).Assembly.GetName().Version.ToString(3)

    Public Function CheckForUpdate(options As CommandLineOptions) As UpdateCheckResponse Implements IUpdateClient.CheckForUpdate
        If options Is Nothing Then Throw New ArgumentNullException(NameOf(options))
        ' Each query value goes through Uri.EscapeDataString, so characters such as & or spaces
        ' cannot break the query string; a null option value throws here.
        Dim url = "https://updates.example".TrimEnd("/"c) & "/api/ap/updates/check?product=" & Uri.EscapeDataString(options.Product) & "&channel=" & Uri.EscapeDataString(options.Channel) & "&current=" & Uri.EscapeDataString(options.CurrentVersion)
        Dim request = CreateRequest(url, ApiTimeoutMilliseconds)
        Using response = CType(request.GetResponse(), HttpWebResponse)
            EnsureSuccessResponse(response, "更新檢查")
            ' AllowAutoRedirect may have moved the request, and ResponseUri is the final address,
            ' so only the exact check endpoint on the same host is accepted.
            If Not IsAllowedApiResponseUri(response.ResponseUri) Then
                Throw New InvalidDataException("更新檢查被重新導向到非官方網址。")
            End If
            ' The body is read under the manifest byte cap with strict UTF-8, so malformed bytes
            ' throw instead of being silently replaced.
            Dim manifest = DeserializeJson(Of UpdateCheckResponse)(ReadResponseText(response, MaximumManifestBytes))
            If manifest Is Nothing OrElse Not manifest.Ok Then
                Throw New InvalidDataException("更新伺服器未回傳成功結果。")
            End If
            ' manifest 只是候選資料；app 端還需核對產品與通道，避免接受其他客戶端的檔案。
            If Not String.Equals(manifest.Product, options.Product, StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidDataException("更新 manifest 的產品代碼不一致。")
            End If
            If Not String.Equals(manifest.Channel, options.Channel, StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidDataException("更新 manifest 的通道不一致。")
            End If
            Return manifest
        End Using
    End Function

    Public Sub DownloadFile(file As UpdateFileManifest, targetPath As String, apiBaseUrl As String, progress As Action(Of Long, Long)) Implements IUpdateClient.DownloadFile
        If file Is Nothing Then Throw New ArgumentNullException(NameOf(file))
        ' Runs before any request: zero, negative or over-limit sizes are rejected, so an empty
        ' declared file can never be downloaded.
        If file.Size <= 0 OrElse file.Size > MaximumFileBytes Then Throw New InvalidDataException("更新檔案大小不合法：" & file.Name)
        Dim downloadUri As Uri = Nothing
        ' UriKind.Absolute rejects relative URLs, and the allow-list also requires the download
        ' path prefix on the official host.
        If Not Uri.TryCreate(file.Url, UriKind.Absolute, downloadUri) OrElse Not IsAllowedDownloadUri(downloadUri) Then
            Throw New InvalidDataException("拒絕非官方下載網址：" & file.Name)
        End If
        ' manifest 宣告大小後再用累加長度限制內建，確保伺服器無法讓 Host 寫入超過允許量的資料。
        Dim request = CreateRequest(downloadUri.AbsoluteUri, FileTimeoutMilliseconds)
        Using response = CType(request.GetResponse(), HttpWebResponse)
            EnsureSuccessResponse(response, "下載 " & file.Name)
            If Not IsAllowedDownloadUri(response.ResponseUri) Then
                Throw New InvalidDataException("更新檔案被重新導向到非官方網址：" & file.Name)
            End If
            ' ContentLength is -1 when no length is sent, which passes here; the running count
            ' below still caps the data.
            If response.ContentLength > MaximumFileBytes Then
                Throw New InvalidDataException("更新檔案超過允許上限：" & file.Name)
            End If
            Dim directoryPath = Path.GetDirectoryName(targetPath)
            ' A bare file name has no parent directory, so it is refused rather than written to
            ' the working directory.
            If String.IsNullOrWhiteSpace(directoryPath) Then
                Throw New InvalidDataException("更新暫存路徑沒有父目錄。")
            End If
            Directory.CreateDirectory(directoryPath)
            Using responseStream = response.GetResponseStream()
                If responseStream Is Nothing Then
                    Throw New IOException("更新伺服器沒有回傳檔案內容：" & file.Name)
                End If
                ' CreateNew throws if targetPath already exists, so an existing file is never
                ' overwritten; callers must pass a fresh staging path.
                Using target = New FileStream(targetPath, FileMode.CreateNew, FileAccess.Write, FileShare.None, 81920, FileOptions.SequentialScan)
                    Dim buffer(81919) As Byte
                    Dim totalRead As Long = 0
                    Do
                        Dim read = responseStream.Read(buffer, 0, buffer.Length)
                        If read = 0 Then Exit Do
                        totalRead += read
                        ' Checked before writing, so a crossing chunk never reaches disk: with
                        ' Size 100000 and two 81920-byte reads, the second brings the total to
                        ' 163840 and throws first.
                        If totalRead > MaximumFileBytes OrElse totalRead > file.Size Then
                            Throw New InvalidDataException("下載內容超過 manifest 宣告大小：" & file.Name)
                        End If
                        target.Write(buffer, 0, read)
                        ' Receives bytes written so far and the declared total, e.g. (81920,
                        ' 100000), once per chunk; a Nothing callback is skipped.
                        progress?.Invoke(totalRead, file.Size)
                    Loop
                    ' Flush(True) pushes the data through to disk before the final size
                    ' comparison.
                    target.Flush(True)
                    ' Catches short bodies: a stream ending at 90000 of 100000 declared bytes
                    ' throws here.
                    If totalRead <> file.Size Then
                        Throw New InvalidDataException(String.Format(CultureInfo.InvariantCulture, "更新檔案大小不符：{0}，預期 {1}，實際 {2}", file.Name, file.Size, totalRead))
                    End If
                End Using
            End Using
        End Using
    End Sub

    Private Shared Function CreateRequest(url As String, timeoutMilliseconds As Integer) As HttpWebRequest
        Dim request = CType(WebRequest.Create(url), HttpWebRequest)
        request.Method = "GET"
        request.Timeout = timeoutMilliseconds
        request.ReadWriteTimeout = timeoutMilliseconds
        request.UserAgent = UserAgentValue
        ' Redirects are followed automatically, up to three; the destination is not restricted
        ' here, which is why callers re-check ResponseUri.
        request.AllowAutoRedirect = True
        request.MaximumAutomaticRedirections = 3
        ' With decompression on, the read loops count decoded bytes, so declared sizes are
        ' compared against the decoded content.
        request.AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
        ' NoCacheNoStore sends each check and download to the server instead of reusing a cached
        ' copy.
        request.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
        Return request
    End Function

    Private Shared Sub EnsureSuccessResponse(response As HttpWebResponse, operationName As String)
        ' Only 2xx statuses pass; for example 204 passes and 304 throws.
        Dim statusCode = CInt(response.StatusCode)
        If statusCode < 200 OrElse statusCode >= 300 Then
            Throw New WebException(operationName & "失敗，HTTP " & statusCode.ToString(CultureInfo.InvariantCulture))
        End If
    End Sub

    Private Shared Function ReadResponseText(response As HttpWebResponse, maximumBytes As Integer) As String
        If response.ContentLength > maximumBytes Then
            Throw New InvalidDataException("更新 manifest 超過允許大小。")
        End If
        Using responseStream = response.GetResponseStream()
            If responseStream Is Nothing Then Throw New IOException("更新伺服器沒有回傳 manifest。")
            Using memory = New MemoryStream()
                Dim buffer(8191) As Byte
                Do
                    Dim read = responseStream.Read(buffer, 0, buffer.Length)
                    If read = 0 Then Exit Do
                    ' Rejects before writing, so the buffer never exceeds maximumBytes: with a
                    ' 1048576 cap, a 1048577-byte body fails on the chunk that crosses the limit.
                    If memory.Length + read > maximumBytes Then
                        Throw New InvalidDataException("更新 manifest 超過允許大小。")
                    End If
                    memory.Write(buffer, 0, read)
                Loop
                Return New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False, throwOnInvalidBytes:=True).GetString(memory.ToArray())
            End Using
        End Using
    End Function

    Private Shared Function DeserializeJson(Of T)(json As String) As T
        ' DataContractJsonSerializer reads from a stream, so the text is converted back to UTF-8
        ' bytes; a JSON null yields Nothing, which CheckForUpdate rejects.
        Dim bytes = New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False, throwOnInvalidBytes:=True).GetBytes(json)
        Using stream = New MemoryStream(bytes)
            Dim serializer = New System.Runtime.Serialization.Json.DataContractJsonSerializer(GetType(T))
            Return CType(serializer.ReadObject(stream), T)
        End Using
    End Function

    Friend Shared Function IsAllowedApiResponseUri(uri As System.Uri) As Boolean
        If uri Is Nothing Then Return False
        Dim apiUri = New System.Uri("https://updates.example")
        ' IsDefaultPort with https means port 443; AbsolutePath excludes the query, so only the
        ' path must match exactly.
        Return uri.Scheme = System.Uri.UriSchemeHttps AndAlso uri.IsDefaultPort AndAlso String.Equals(uri.Host, apiUri.Host, StringComparison.OrdinalIgnoreCase) AndAlso uri.AbsolutePath.Equals("/api/ap/updates/check", StringComparison.OrdinalIgnoreCase)
    End Function

    Friend Shared Function IsAllowedDownloadUri(uri As System.Uri) As Boolean
        If uri Is Nothing Then Return False
        Dim apiUri = New System.Uri("https://updates.example")
        ' A prefix match allows any name under the download path; http, another host or a
        ' non-default port such as 8443 fails.
        Return uri.Scheme = System.Uri.UriSchemeHttps AndAlso uri.IsDefaultPort AndAlso String.Equals(uri.Host, apiUri.Host, StringComparison.OrdinalIgnoreCase) AndAlso uri.AbsolutePath.StartsWith("/api/ap/updates/download/", StringComparison.OrdinalIgnoreCase)
    End Function

End Class

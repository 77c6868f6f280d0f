' Queries an update-check endpoint for a product, channel and current version, then downloads each
' listed file into a local folder and checks it against the SHA-256 the server sent.
' TestApUpdateDownload and ApUpdateDownload follow the same path: build the query, parse the JSON
' reply into UpdateCheckResponse, then handle the UpdateFile entries one at a time. For each file
' the URL must pass IsAllowedDownloadUrl and the combined path must stay inside the download
' folder. Only then is the file fetched and hashed. The first method reports to the console and
' stops by throwing into its own catch, while the second returns an ApUpdateResult.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json
Imports System.Security.Cryptography
Imports System.Text

' =========================================================
' PriroLio AP 更新測試工具（合併版）
' =========================================================
Module CtSystemApUpdate

    ''' <summary>
    ''' BaseUrl is the prefix of the check request and also supplies the only host
    ''' IsAllowedDownloadUrl accepts, so changing it changes both.
    ''' </summary>
    Private Const BaseUrl As String = "https://update-prod.example"

    Sub Main(args As String())

        ' Sets TLS 1.2 for every HttpWebRequest in the process, so it has to run before the first
        ' request is created.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        ' With fewer than four arguments the program prints usage and exits; any extra arguments
        ' are ignored.
        If args Is Nothing OrElse args.Length < 4 Then
            PrintUsage()
            Return
        End If

        ' Arguments are positional in the order product, channel, current version and download
        ' folder, the same order PrintUsage shows.
        Dim x86Product As String = args(0)
        Dim x86_stable As String = args(1)
        Dim x86_beta As String = args(2)
        Dim x86_prod_dll As String = args(3)

        TestApUpdateDownload(x86Product, x86_stable, x86_beta, x86_prod_dll)

    End Sub

    ''' <summary>
    ''' Any rejected URL, bad file name or hash mismatch throws and lands in the catch below, so
    ''' files after the failing one are never attempted.
    ''' </summary>
    Public Sub TestApUpdateDownload(product As String, channel As String, currentVersion As String, downloadDir As String)
        Try
            ' CreateDirectory does nothing when the folder already exists, so repeated runs reuse
            ' it.
            Directory.CreateDirectory(downloadDir)

            ' EscapeDataString keeps spaces, ampersands or equals signs in a value from splitting
            ' the query. For example, "4.1 beta" is sent as "4.1%20beta".
            Dim url As String =
                BaseUrl & "/api/ap/updates/check" &
                "?product=" & Uri.EscapeDataString(product) &
                "&channel=" & Uri.EscapeDataString(channel) &
                "&current=" & Uri.EscapeDataString(currentVersion)

            Dim responseText As String = HttpGetText(url)
            Dim result As UpdateCheckResponse = DeserializeJson(Of UpdateCheckResponse)(responseText)

            ' A reply that parses to Nothing, or one with ok set to false, counts as a failed
            ' check, and the raw response text is echoed.
            If result Is Nothing OrElse Not result.Ok Then
                Console.WriteLine("更新檢查失敗：" & responseText)
                Return
            End If

            If Not result.HasUpdate Then
                Console.WriteLine("目前無更新：" & result.Reason)
                Return
            End If

            Console.WriteLine("發現更新：" & result.ProductName & " v" & result.Version)

            ' A reply without a files key leaves Files as Nothing, so both Nothing and an empty
            ' array are checked.
            If result.Files Is Nothing OrElse result.Files.Length = 0 Then
                Console.WriteLine("此版本沒有可下載檔案。")
                Return
            End If

            ' Files are handled in server order, and each one is validated, downloaded and hashed
            ' before the next begins.
            For Each entry As UpdateFile In result.Files
                Dim fileName As String = entry.Name
                Dim downloadUrl As String = entry.Url
                Dim expectedSha As String = entry.Sha256

                If Not IsAllowedDownloadUrl(downloadUrl) Then
                    Throw New InvalidOperationException("拒絕非官方下載網址：" & downloadUrl)
                End If

                ' Path.Combine returns fileName unchanged when it is rooted, and a name with ".."
                ' segments can climb out of downloadDir. The next check catches both cases after
                ' GetFullPath normalizes the path.
                Dim targetFilePath As String = Path.Combine(downloadDir, fileName)

                If Not IsPathInsideDirectory(downloadDir, targetFilePath) Then
                    Throw New InvalidOperationException("拒絕不合法的檔案名稱：" & fileName)
                End If

                Console.WriteLine("下載：" & fileName)
                HttpDownloadFile(downloadUrl, targetFilePath)

                Dim actualSha As String = ComputeSha256(targetFilePath)

                ' The comparison ignores case because ComputeSha256 emits lowercase hex while the
                ' server value may be uppercase. A missing Sha256 never matches, so that file is
                ' rejected.
                If Not String.Equals(actualSha, expectedSha, StringComparison.OrdinalIgnoreCase) Then
                    Throw New InvalidOperationException("SHA-256 驗證失敗：" & fileName)
                End If

                Console.WriteLine("完成：" & targetFilePath)
            Next

        Catch ex As Exception
            Console.WriteLine("AP 更新測試失敗：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow but reports through the returned object instead of throwing. Success
    ''' is True when no update exists and when every file is verified, and False for any rejection,
    ''' mismatch, missing file list or exception.
    ''' </summary>
    Public Function ApUpdateDownload(product As String, channel As String, currentVersion As String, downloadDir As String) As ApUpdateResult
        Dim resultOutput As New ApUpdateResult()

        Try
            Directory.CreateDirectory(downloadDir)

            Dim url As String =
                BaseUrl & "/api/ap/updates/check" &
                "?product=" & Uri.EscapeDataString(product) &
                "&channel=" & Uri.EscapeDataString(channel) &
                "&current=" & Uri.EscapeDataString(currentVersion)

            Dim responseText As String = HttpGetText(url)
            Dim checkResult As UpdateCheckResponse = DeserializeJson(Of UpdateCheckResponse)(responseText)

            If checkResult Is Nothing OrElse Not checkResult.Ok Then
                resultOutput.Success = False
                resultOutput.Message = "更新檢查失敗：" & responseText
                Return resultOutput
            End If

            If Not checkResult.HasUpdate Then
                resultOutput.Success = True
                resultOutput.HasUpdate = False
                resultOutput.Message = "目前無更新：" & checkResult.Reason
                Return resultOutput
            End If

            ' HasUpdate stays True if a later step fails, so callers must read Success to know
            ' whether the download finished.
            resultOutput.HasUpdate = True
            resultOutput.Message = "發現更新：" & checkResult.ProductName & " v" & checkResult.Version

            If checkResult.Files Is Nothing OrElse checkResult.Files.Length = 0 Then
                resultOutput.Success = False
                resultOutput.Message = "此版本沒有可下載檔案。"
                Return resultOutput
            End If

            For Each entry As UpdateFile In checkResult.Files
                Dim fileName As String = entry.Name
                Dim downloadUrl As String = entry.Url
                Dim expectedSha As String = entry.Sha256

                If Not IsAllowedDownloadUrl(downloadUrl) Then
                    resultOutput.Success = False
                    resultOutput.Message = "拒絕非官方下載網址：" & downloadUrl
                    Return resultOutput
                End If

                Dim targetFilePath As String = Path.Combine(downloadDir, fileName)

                If Not IsPathInsideDirectory(downloadDir, targetFilePath) Then
                    resultOutput.Success = False
                    resultOutput.Message = "拒絕不合法的檔案名稱：" & fileName
                    Return resultOutput
                End If

                HttpDownloadFile(downloadUrl, targetFilePath)

                Dim actualSha As String = ComputeSha256(targetFilePath)

                If Not String.Equals(actualSha, expectedSha, StringComparison.OrdinalIgnoreCase) Then
                    resultOutput.Success = False
                    resultOutput.Message = "SHA-256 驗證失敗：" & fileName
                    ' Deletes the mismatched file so it does not sit beside verified ones. Files
                    ' verified earlier in the loop remain on disk and stay listed in
                    ' DownloadFiles.
                    File.Delete(targetFilePath)
                    Return resultOutput
                End If

                ' Only files that passed the hash check are recorded, in the order they were
                ' downloaded.
                resultOutput.DownloadFiles.Add(targetFilePath)
            Next

            resultOutput.Success = True
            resultOutput.Message = $"更新檔下載完成，共 {resultOutput.DownloadFiles.Count} 個檔案。"

        Catch ex As Exception
            resultOutput.Success = False
            resultOutput.Message = "AP 更新測試失敗：" & ex.Message
        End Try

        Return resultOutput
    End Function

    Private Sub PrintUsage()
        Console.WriteLine("用法：PriroLioApUpdateTest.exe <product> <channel> <currentVersion> <downloadDir>")
        Console.WriteLine("範例 beta：PriroLioApUpdateTest.exe fenvodex beta 4.1.31 C:\PriroLio\UpdateTest\beta")
        Console.WriteLine("範例 stable：PriroLioApUpdateTest.exe fenvodex stable 4.1.31 C:\PriroLio\UpdateTest\stable")
        Console.WriteLine("產品代碼：fenvodex / brilavex / ctstock")
        Console.WriteLine("通道：beta / stable")
    End Sub

    ''' <summary>
    ''' DataContractJsonSerializer reads from a stream, so the text is first encoded as UTF-8 bytes.
    ''' Malformed JSON throws, and the callers' catch turns that into a failure.
    ''' </summary>
    Private Function DeserializeJson(Of T)(json As String) As T
        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(json)

        Using ms As New MemoryStream(bytes)
            Dim serializer As New DataContractJsonSerializer(GetType(T))
            Return CType(serializer.ReadObject(ms), T)
        End Using

    End Function

    ''' <summary>
    ''' Reads the whole body as UTF-8 text with a 20-second timeout. A non-success HTTP status makes
    ''' GetResponse throw a WebException, which the callers report as a failure.
    ''' </summary>
    Private Function HttpGetText(url As String) As String
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        request.Method = "GET"
        request.Timeout = 20000
        request.UserAgent = "PriroLio-AP-Updater/1.0"

        Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
            Using responseStream As Stream = response.GetResponseStream()
                Using reader As New StreamReader(responseStream, System.Text.Encoding.UTF8)
                    Return reader.ReadToEnd()
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Streams the body straight into the file, replacing any existing file of that name, and
    ''' FileShare.None keeps other handles out until the copy ends. The 60-second Timeout covers
    ''' getting the response, while reading the body falls under ReadWriteTimeout.
    ''' </summary>
    Private Sub HttpDownloadFile(url As String, targetFilePath As String)
        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        request.Method = "GET"
        request.Timeout = 60000
        request.UserAgent = "PriroLio-AP-Updater/1.0"

        Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
            Using responseStream As Stream = response.GetResponseStream()
                Using fs As New FileStream(targetFilePath, FileMode.Create, FileAccess.Write, FileShare.None)
                    responseStream.CopyTo(fs)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Hashes the file as a stream so large updates are not loaded into memory. The result is 64
    ''' lowercase hex characters, two for each of the digest's 32 bytes.
    ''' </summary>
    Private Function ComputeSha256(filePath As String) As String
        Using sha As SHA256 = SHA256.Create()
            Using fs As FileStream = File.OpenRead(filePath)
                Dim hash As Byte() = sha.ComputeHash(fs)

                Dim sb As New StringBuilder(hash.Length * 2)
                For Each b As Byte In hash
                    sb.Append(b.ToString("x2"))
                Next

                Return sb.ToString()
            End Using
        End Using
    End Function

    Private Function IsPathInsideDirectory(baseDir As String, candidatePath As String) As Boolean
        Dim basePath As String = Path.GetFullPath(baseDir)
        ' Adding a trailing separator keeps a sibling folder that shares the prefix from passing.
        ' For example, base C:\Up becomes C:\Up\, so C:\Update\x is rejected even though it starts
        ' with C:\Up.
        If Not basePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            basePath &= Path.DirectorySeparatorChar
        End If

        Dim fullPath As String = Path.GetFullPath(candidatePath)

        ' The length test rejects the base folder itself as a target, and the prefix match ignores
        ' case.
        Return fullPath.Length > basePath.Length AndAlso
               fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' New Uri throws on malformed input, and the check accepts https only on one fixed host, with
    ''' a path under the download prefix.
    ''' </summary>
    Private Function IsAllowedDownloadUrl2(url As String) As Boolean
        Dim targetUri As New Uri(url)

        Return targetUri.Scheme = Uri.UriSchemeHttps AndAlso
               targetUri.Host = "update-beta.example" AndAlso
               targetUri.AbsolutePath.StartsWith("/api/ap/updates/download/", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' 驗證下載 URL 是否為允許的來源
    Private Function IsAllowedDownloadUrl(url As String) As Boolean
        Dim parsedUri As Uri = Nothing

        ' TryCreate returns False for null, relative or malformed strings instead of throwing, so
        ' such entries are simply rejected.
        If Not Uri.TryCreate(url, UriKind.Absolute, parsedUri) Then
            Return False
        End If

        Dim baseUri As New Uri(BaseUrl)

        ' The URL needs https, the same host as BaseUrl compared case-insensitively, and a path
        ' under the download prefix. For example, an http link on that host, or a path under
        ' /api/ap/updates/check, fails. The port is not compared.
        Return parsedUri.Scheme = Uri.UriSchemeHttps AndAlso
           String.Equals(parsedUri.Host, baseUri.Host, StringComparison.OrdinalIgnoreCase) AndAlso
           parsedUri.AbsolutePath.StartsWith("/api/ap/updates/download/", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' DownloadFiles is created with each instance, so callers can read Count even when nothing was
    ''' downloaded.
    ''' </summary>
    Public Class ApUpdateResult
        Public Property Success As Boolean
        Public Property HasUpdate As Boolean
        Public Property Message As String
        Public Property DownloadFiles As New List(Of String)()
    End Class
End Module

''' <summary>
''' The DataMember names bind JSON keys such as product_name to these properties, and a key missing
''' from the reply leaves its property at the default value.
''' </summary>
<DataContract>
Public Class UpdateCheckResponse

    ''' 回應是否成功
    <DataMember(Name:="ok")>
    Public Property Ok As Boolean

    ''' 是否有可用更新
    <DataMember(Name:="update")>
    Public Property HasUpdate As Boolean

    ''' 無更新時的原因
    <DataMember(Name:="reason")>
    Public Property Reason As String

    ''' 產品代碼
    <DataMember(Name:="product")>
    Public Property Product As String

    ''' 產品名稱
    <DataMember(Name:="product_name")>
    Public Property ProductName As String

    ''' 最新版本號
    <DataMember(Name:="version")>
    Public Property Version As String

    ''' 更新檔案清單
    <DataMember(Name:="files")>
    Public Property Files As UpdateFile()

End Class

''' 單一更新檔資訊
<DataContract>
Public Class UpdateFile

    ''' 檔案名稱
    <DataMember(Name:="name")>
    Public Property Name As String

    '''  下載網址
    <DataMember(Name:="url")>
    Public Property Url As String

    ''' SHA256 校驗碼
    <DataMember(Name:="sha256")>
    Public Property Sha256 As String

    ''' 檔案大小
    <DataMember(Name:="size")>
    Public Property Size As Long
End Class

' Checks a log file before upload, and checks the upload address the host returns. PreparePayload
' rejects names and contents outside the allowed shape and returns a private copy of the bytes
' with their SHA-256 digest. ValidateUploadUri accepts only one exact HTTPS URL form on the
' expected host.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>FenvoDex Log 上傳的檔案合約與 Host 回傳 URI 驗證邊界。</summary>
Public NotInheritable Class FenvodexReportLogProtocol
    ''' <summary>
    ''' 5 MiB is 5,242,880 bytes; PreparePayload accepts sizes up to and including this value.
    ''' </summary>
    Public Const MaximumBytes As Integer = 5 * 1024 * 1024
    ''' <summary>
    ''' Up to 116 characters excluding path separators, drive colon, wildcard and line-break
    ''' characters, then ".log" or ".txt" in any case, so names have at most 120 characters.
    ''' </summary>
    Private Shared ReadOnly FileNamePattern As New Regex(
        "^[^\\/:*?""<>|\r\n]{1,116}\.(?:log|txt)$",
        RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
    Private Shared ReadOnly UploadPathPattern As New Regex(
        "^/v1/report-log-uploads/[A-Za-z0-9_-]{43}$",
        RegexOptions.CultureInvariant)

    Private Sub New()
    End Sub

    Public Shared Function PreparePayload(fileName As String, bytes As Byte()) As FenvodexReportLogPayload
        Dim trimmedName = If(fileName, String.Empty).Trim()
        If Not FileNamePattern.IsMatch(trimmedName) Then
            Throw New InvalidDataException("Log 檔名須為 .log 或 .txt，且不可包含路徑。")
        End If
        If bytes Is Nothing OrElse bytes.Length < 1 OrElse bytes.Length > MaximumBytes Then
            Throw New InvalidDataException("Log 大小須介於 1 Byte 與 5 MiB。")
        End If

        ' 禁止替換字元以避免對損毀的二進位內容假裝成功上傳。
        Dim strictUtf8 As New UTF8Encoding(False, True)
        ' The decoded text is discarded; the call only serves to throw on invalid UTF-8.
        strictUtf8.GetString(bytes)

        Dim digest As String
        Using sha As SHA256 = SHA256.Create()
            digest = BitConverter.ToString(sha.ComputeHash(bytes)).Replace("-", String.Empty).ToLowerInvariant()
        End Using

        Return New FenvodexReportLogPayload With {
            .FileName = trimmedName,
            .Bytes = CType(bytes.Clone(), Byte()),
            .Sha256 = digest
        }
    End Function

    Public Shared Function ValidateUploadUri(uploadUrl As String, expectedHost As String) As Uri
        Dim result As Uri = Nothing
        ' A null or differently spelled host fails the host comparison, so the call throws rather
        ' than returning.
        If Not Uri.TryCreate(uploadUrl, UriKind.Absolute, result) _
            OrElse Not String.Equals(result.Scheme, Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase) _
            OrElse Not String.Equals(result.Host, expectedHost, StringComparison.OrdinalIgnoreCase) _
            OrElse Not result.IsDefaultPort _
            OrElse Not String.IsNullOrEmpty(result.Query) _
            OrElse Not String.IsNullOrEmpty(result.Fragment) _
            OrElse Not UploadPathPattern.IsMatch(result.AbsolutePath) Then
            Throw New InvalidDataException("Host 回傳的 Log 上傳位址無效。")
        End If
        Return result
    End Function

End Class

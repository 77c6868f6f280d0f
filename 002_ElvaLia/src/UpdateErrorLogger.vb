' Appends one tab-separated diagnostic line per call under the install root and swallows every
' exception, so logging cannot disturb the update. Write passes both the reason code and the
' exception text through Sanitize. RotateIfNeeded runs before each append, so only the live log
' and one .previous copy exist.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
'''   Best-effort updater diagnostics. Paths, URLs and e-mail addresses are
'''   redacted before persistence; a log is rotated at 5 MiB with one previous
'''   file retained.
''' </summary>
Public NotInheritable Class UpdateErrorLogger
    ''' <summary>
    ''' 5 MiB is 5,242,880 bytes. The check runs before appending, so the live file can end slightly
    ''' above this.
    ''' </summary>
    Private Const MaximumLogBytes As Long = 5L * 1024L * 1024L
    Private Shared ReadOnly UrlValue As New Regex(
        "https?://[^\s]+",
        RegexOptions.CultureInvariant Or RegexOptions.IgnoreCase)
    Private Shared ReadOnly EmailAddress As New Regex(
        "[A-Z0-9._%+-]+@[A-Z0-9.-]+\.[A-Z]{2,}",
        RegexOptions.CultureInvariant Or RegexOptions.IgnoreCase)
    Private Shared ReadOnly WindowsPath As New Regex(
        "[A-Z]:\\[^\r\n]+",
        RegexOptions.CultureInvariant Or RegexOptions.IgnoreCase)
    Private Shared ReadOnly UnixPath As New Regex(
        "(?<![A-Z0-9:])/(?:[^/\r\n ]+/)+[^\r\n ]*",
        RegexOptions.CultureInvariant Or RegexOptions.IgnoreCase)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Appends one line (UTC time, reason code, exception type and message) to
    ''' .elvalia\update-error.log under the install root. Never throws.
    ''' </summary>
    Public Shared Sub Write(installRoot As String, reasonCode As String, failure As Exception)
        Try
            ' A missing install root is never created. Only the .elvalia subfolder under an
            ' existing root is.
            If String.IsNullOrWhiteSpace(installRoot) OrElse Not Directory.Exists(installRoot) Then Return
            Dim logDirectory As String = Path.Combine(installRoot, ".elvalia")
            Directory.CreateDirectory(logDirectory)
            Dim logPath As String = Path.Combine(logDirectory, "update-error.log")
            RotateIfNeeded(logPath)
            Dim detail As String = If(failure Is Nothing, String.Empty, failure.GetType().FullName & ": " & failure.Message)
            ' A Nothing failure leaves the last column empty. UTF8Encoding(False) writes no
            ' byte-order mark, and the literal Z marks the UTC time.
            File.AppendAllText(logPath,
                DateTime.UtcNow.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "Z" & vbTab &
                Sanitize(UpdateFailureMessages.Normalize(reasonCode)) & vbTab & Sanitize(detail) & Environment.NewLine,
                New Text.UTF8Encoding(False))
        Catch ex As Exception
            Debug.WriteLine("更新錯誤紀錄寫入失敗：" & ex.Message)
        End Try
    End Sub

    Friend Shared Function Sanitize(value As String) As String
        Dim result As String = If(value, String.Empty). _
            Replace(vbCr, " "). _
            Replace(vbLf, " ")
        result = UrlValue.Replace(result, "[redacted-url]")
        result = EmailAddress.Replace(result, "[redacted-email]")
        ' With line breaks already gone, a match runs from the drive letter to the end of the
        ' value: "bad C:\x\y here" becomes "bad [redacted-path]".
        result = WindowsPath.Replace(result, "[redacted-path]")
        ' A match needs at least two slashes and no letter, digit or colon before the first. So
        ' "/var/log/a" is redacted, while "a/b/c" and "/tmp" are not.
        result = UnixPath.Replace(result, "[redacted-path]")
        ' The cap counts the redacted text, not the raw input.
        If result.Length > 2000 Then result = result.Substring(0, 2000)
        Return result
    End Function

    Private Shared Sub RotateIfNeeded(logPath As String)
        If Not File.Exists(logPath) OrElse New FileInfo(logPath).Length < MaximumLogBytes Then Return
        Dim backupPath As String = logPath & ".previous"
        ' File.Move throws if the target exists, so the old backup goes first. Any failure here
        ' lands in Write's catch and drops that entry.
        If File.Exists(backupPath) Then File.Delete(backupPath)
        File.Move(logPath, backupPath)
    End Sub
End Class

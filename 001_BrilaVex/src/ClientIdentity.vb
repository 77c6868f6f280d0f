' Builds a per-run client key as lowercase hex SHA-256 of the lowercased application folder, the
' trimmed lowercased mail and a timestamp fixed at load. Only the last mail and its key are
' cached, so alternating between addresses recomputes the key each time.
Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public Module ClientIdentity
    ''' <summary>
    ''' Set once when the module loads, so the same mail and folder give a different key after each
    ''' restart.
    ''' </summary>
    Private ReadOnly AppStartStamp As String = DateTime.Now.ToString("yyyyMMddHHmmssfff", CultureInfo.InvariantCulture)
    Private CachedMail As String = Nothing
    Private CachedClientKey As String = Nothing

    Public Function GetClientKey(ByVal mail As String) As String
        Dim normalizedMail = (If(mail, "")).Trim().ToLowerInvariant()
        If normalizedMail = "" Then
            Throw New InvalidOperationException("Apply_Mail is empty.")
        End If

        If CachedClientKey IsNot Nothing AndAlso CachedMail = normalizedMail Then
            Return CachedClientKey
        End If

        Dim normalizedPath = Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory) _
            .TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) _
            .ToLowerInvariant()

        Dim baseKey = normalizedPath & "|" & normalizedMail & "|" & AppStartStamp
        CachedMail = normalizedMail
        CachedClientKey = Sha256Hex(baseKey)
        Return CachedClientKey
    End Function

    Private Function Sha256Hex(ByVal value As String) As String
        Using sha As SHA256 = SHA256.Create()
            Dim bytes = Encoding.UTF8.GetBytes(value)
            Dim hash = sha.ComputeHash(bytes)
            ' BitConverter emits uppercase byte pairs joined by dashes; stripping the dashes and
            ' lowercasing gives 64 hex characters.
            Return BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

End Module

' Builds the command line for the official updater from the running product, install directory,
' versions, parent process id, installation id and update policy. Build checks and normalizes
' every input before the first option is appended. Each value then goes through QuoteArgument,
' which rejects blank values, quotes and null characters and wraps the value in double quotes.
' Versions are reduced here to exactly three numeric parts, unlike the attempt repository's
' normalization, which keeps the parts given and a prerelease suffix.
Imports System.Globalization
Imports System.IO
Imports System.Text

''' <summary>
''' 以跨程序穩定契約組裝官方更新器參數；拒絕不可信路徑與畸形參數。
''' </summary>
Public NotInheritable Class FenvodexOfficialUpdaterArguments
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Invalid input throws; DirectoryNotFoundException is used for a missing install root. No
    ''' partial command line is returned. Options are emitted in a fixed order, starting with
    ''' --product "fenvodex" --channel "stable".
    ''' </summary>
    Public Shared Function Build(executableName As String,
                                 currentVersion As String,
                                 installRoot As String,
                                 parentProcessId As Integer,
                                 installationId As Guid,
                                 policy As String,
                                 expectedVersion As String,
                                 minimumVersion As String) As String

        Dim productName As String = ResolveProduct(executableName)
        Dim normalizedInstallRoot As String = NormalizeExistingDirectory(installRoot)
        Dim normalizedCurrent As String = NormalizeVersion(currentVersion,
                                                           NameOf(currentVersion))
        ' The policy is trimmed and lower-cased before the check, so " Required " becomes
        ' "required".
        Dim normalizedPolicy As String = If(policy, String.Empty).Trim().ToLowerInvariant()

        If normalizedPolicy <> "advisory" AndAlso
           normalizedPolicy <> "required" AndAlso
           normalizedPolicy <> "manual" Then
            Throw New ArgumentException("更新政策只允許 advisory、required 或 manual。", NameOf(policy))
        End If

        ' The manual policy forbids both versions, while every other policy must supply an
        ' expected version, because NormalizeVersion below throws on a blank one.
        If normalizedPolicy = "manual" AndAlso
           (Not String.IsNullOrWhiteSpace(expectedVersion) OrElse
            Not String.IsNullOrWhiteSpace(minimumVersion)) Then
            Throw New ArgumentException("手動強制更新不可提供目標版本或最低版本。", NameOf(policy))
        End If

        Dim normalizedExpected As String =
            If(normalizedPolicy = "manual",
               String.Empty,
               NormalizeVersion(expectedVersion, NameOf(expectedVersion)))
        Dim normalizedMinimum As String = NormalizeOptionalVersion(minimumVersion,
                                                                   NameOf(minimumVersion))
        ' required also needs a minimum version; for advisory the minimum is optional.
        If normalizedPolicy = "required" AndAlso normalizedMinimum.Length = 0 Then
            Throw New ArgumentException("必要更新必須提供最低版本。", NameOf(minimumVersion))
        End If

        If parentProcessId <= 0 Then
            Throw New ArgumentException("父程序 ID 必須大於零。", NameOf(parentProcessId))
        End If
        If installationId = Guid.Empty Then
            Throw New ArgumentException("安裝編號不可為空 GUID。", NameOf(installationId))
        End If

        Dim builder As New StringBuilder()
        ' Product is "fenvodex" or "brilavex" from ResolveProduct. The expected and minimum
        ' versions are appended only when present, so a manual command line ends at --policy
        ' "manual".
        AppendArgument(builder, "--product", productName)
        AppendArgument(builder, "--channel", "stable")
        AppendArgument(builder, "--current", normalizedCurrent)
        AppendArgument(builder, "--install-root", normalizedInstallRoot)
        AppendArgument(builder, "--parent-pid", parentProcessId.ToString(CultureInfo.InvariantCulture))
        ' GUID D format: 36 characters with hyphens and no braces.
        AppendArgument(builder, "--installation-id", installationId.ToString("D"))
        AppendArgument(builder, "--policy", normalizedPolicy)
        If normalizedExpected.Length > 0 Then
            AppendArgument(builder, "--expected-version", normalizedExpected)
        End If
        If normalizedMinimum.Length > 0 Then
            AppendArgument(builder, "--minimum-version", normalizedMinimum)
        End If
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Only the file name counts, ignoring case, so a full path to FenvoDex.exe is accepted.
    ''' </summary>
    Friend Shared Function ResolveProduct(executableName As String) As String
        Dim fileName As String = Path.GetFileName((If(executableName, String.Empty)).Trim())
        If String.Equals(fileName, "FenvoDex.exe", StringComparison.OrdinalIgnoreCase) Then
            Return "fenvodex"
        End If
        If String.Equals(fileName, "BrilaVex.exe", StringComparison.OrdinalIgnoreCase) Then
            Return "brilavex"
        End If
        Throw New ArgumentException("目前執行檔不是允許更新的 FenvoDex 產品。", NameOf(executableName))
    End Function

    Private Shared Function NormalizeVersion(value As String, fieldName As String) As String
        Dim parsed As Version = Nothing
        Dim normalizedInput As String = (If(value, String.Empty)) _
                                      .Trim() _
                                      .TrimStart("v"c, "V"c)
        If Not Version.TryParse(normalizedInput, parsed) OrElse parsed.Build < 0 Then
            Throw New ArgumentException(fieldName & " 必須是三段式版本。", fieldName)
        End If
        Return String.Format(CultureInfo.InvariantCulture,
                             "{0}.{1}.{2}",
                             parsed.Major,
                             parsed.Minor,
                             parsed.Build)
    End Function

    Private Shared Function NormalizeOptionalVersion(value As String, fieldName As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return String.Empty
        Return NormalizeVersion(value, fieldName)
    End Function

    Private Shared Function NormalizeExistingDirectory(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then
            Throw New ArgumentException("安裝目錄不可空白。", NameOf(value))
        End If
        ' 避免引號或空字元造成參數注入。
        If value.Contains(ChrW(0)) OrElse value.Contains(""""c) Then
            Throw New ArgumentException("安裝目錄含有不允許的字元。", NameOf(value))
        End If
        ' The trimmed path must already exist; trailing separators are removed from the result
        ' unless it is a root directory.
        Dim fullPath As String = Path.GetFullPath(value.Trim())
        If Not Directory.Exists(fullPath) Then
            Throw New DirectoryNotFoundException("找不到 FenvoDex 安裝目錄：" & fullPath)
        End If
        ' Example: "C:\" equals its own root and is kept, while "C:\App\" becomes "C:\App".
        If String.Equals(fullPath, Path.GetPathRoot(fullPath), StringComparison.OrdinalIgnoreCase) Then
            Return fullPath
        End If
        Return fullPath.TrimEnd(Path.DirectorySeparatorChar,
                                Path.AltDirectorySeparatorChar)
    End Function

    Private Shared Sub AppendArgument(builder As StringBuilder, key As String, value As String)
        ' Options are separated by single spaces, and keys are never quoted.
        If builder.Length > 0 Then builder.Append(" "c)
        builder.Append(key).Append(" "c).Append(QuoteArgument(value))
    End Sub

    Private Shared Function QuoteArgument(value As String) As String
        ' 尾端反斜線加倍，避免跳脫結尾引號。
        If String.IsNullOrWhiteSpace(value) OrElse value.Contains(ChrW(0)) OrElse
           value.Contains(""""c) Then
            ' Every value is checked here, not only the install root, so a blank or quote-bearing
            ' version or product string also throws.
            Throw New ArgumentException("更新器參數含有不允許的字元。")
        End If
        ' Example: C:\ has one trailing backslash and is emitted as "C:\\", which standard Windows
        ' command-line parsing reads back as C:\ with the final quote closing the argument.
        Dim trailingSlashes As Integer =
            value.Length - value.TrimEnd("\"c).Length
        Return """" & value & New String("\"c, trailingSlashes) & """"
    End Function
End Class

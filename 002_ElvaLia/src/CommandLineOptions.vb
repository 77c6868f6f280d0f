' Builds the updater's startup settings from its command-line arguments, in one of two ways. With
' arguments, Parse reads each --key value pair into the properties. ValidateParameterizedOptions
' then normalizes the text, checks required keys, policy rules and version ordering, and confirms
' that the product's main executable exists in the install root. With no arguments,
' CreateCompatibilityOptions accepts the launch only when the install root holds a matching
' request row in DB\UpdateStatus and the installed main program is not reported as
' InstallationIdRequiredVersion or newer; it then fills fixed stable/advisory settings with
' CompatibilityMode set. CreateStartupFailureFallback builds similar settings without those checks
' so the caller can still run after parsing fails. Versions are kept as normalized three-part text
' and compared by parsing them with Version.
Imports System.Globalization

Partial Public NotInheritable Class CommandLineOptions
    Public Const StableApiBaseUrl As String = "https://updates.example"
    Private Const LegacyFallbackVersion As String = "4.1.30"
    Private Shared ReadOnly InstallationIdRequiredVersion As New Version(4, 1, 42)

    ''' <summary>
    ''' Private, so instances come only from Parse and the two factory methods, which between them
    ''' set every property.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Property Product As String
    Public Property Channel As String
    Public Property CurrentVersion As String
    Public Property InstallRoot As String
    Public Property ParentProcessId As Integer
    Public Property Policy As String
    Public Property ExpectedVersion As String
    Public Property MinimumVersion As String
    Public Property InstallationId As Guid
    Public Property CompatibilityMode As Boolean

    ''' <summary>
    ''' Matches the product by exact, case-sensitive comparison, so it works on the lowercased
    ''' product that validation and the factory methods store; any other value, including an empty
    ''' one, gives an empty name.
    ''' </summary>
    Public ReadOnly Property MainExecutableName As String
        Get
            If String.Equals(Product, "brilavex", StringComparison.Ordinal) Then Return "BrilaVex.exe"
            If String.Equals(Product, "fenvodex", StringComparison.Ordinal) Then Return "FenvoDex.exe"
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Empty when either part is missing, for example after a fallback that could not infer the
    ''' product, rather than a path pointing at the bare install root.
    ''' </summary>
    Public ReadOnly Property MainExecutablePath As String
        Get
            If String.IsNullOrWhiteSpace(MainExecutableName) OrElse String.IsNullOrWhiteSpace(InstallRoot) Then Return String.Empty
            Return IO.Path.Combine(InstallRoot, MainExecutableName)
        End Get
    End Property

    ''' <summary>
    ''' The application's base directory is used as the install root when no arguments are given.
    ''' </summary>
    Public Shared Function Parse(arguments As IEnumerable(Of String)) As CommandLineOptions
        Return Parse(arguments, AppDomain.CurrentDomain.BaseDirectory)
    End Function

    Friend Shared Function Parse(arguments As IEnumerable(Of String), baseDirectory As String) As CommandLineOptions
        Return Parse(arguments, baseDirectory, AddressOf ReadInstalledVersionOrEmpty)
    End Function

    ''' <summary>
    ''' Takes the version reader as a parameter so the compatibility path can run without a real
    ''' executable; a Nothing reader falls back to ReadInstalledVersionOrEmpty.
    ''' </summary>
    Friend Shared Function Parse(
        arguments As IEnumerable(Of String),
        baseDirectory As String,
        installedVersionReader As Func(Of String, String)) As CommandLineOptions
        ' A Nothing argument list counts as empty, and an empty list switches to compatibility
        ' mode instead of failing on missing keys.
        Dim values = If(arguments, Array.Empty(Of String)()).ToArray()
        If values.Length = 0 Then Return CreateCompatibilityOptions(baseDirectory, installedVersionReader)

        ' Every property starts at a blank value, so the later checks see empty strings rather
        ' than Nothing for keys that were never given.
        Dim options As New CommandLineOptions With {
            .Product = String.Empty,
            .Channel = String.Empty,
            .CurrentVersion = String.Empty,
            .InstallRoot = String.Empty,
            .ParentProcessId = 0,
            .Policy = String.Empty,
            .ExpectedVersion = String.Empty,
            .MinimumVersion = String.Empty,
            .InstallationId = Guid.Empty,
            .CompatibilityMode = False
        }
        ' Keys are compared ignoring case, so --Product followed by --product counts as a
        ' duplicate. The lowercase lookups in ValidateParameterizedOptions also still find keys
        ' typed in other casing.
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim index = 0

        Do While index < values.Length
            Dim key = values(index)
            ' Every token at this position must be a key, so a stray value between pairs ends
            ' parsing here.
            If Not key.StartsWith("--", StringComparison.Ordinal) Then Throw New ArgumentException("更新器參數名稱必須以 -- 開頭：" & key)
            If Not seen.Add(key) Then Throw New ArgumentException("更新器參數不可重複：" & key)

            ' ReadValue moves index onto the consumed value, and the index += 1 below then steps
            ' past it to the next key.
            Select Case key.ToLowerInvariant()
                Case "--product" : options.Product = ReadValue(values, index, key)
                Case "--channel" : options.Channel = ReadValue(values, index, key)
                Case "--current" : options.CurrentVersion = ReadValue(values, index, key)
                Case "--install-root" : options.InstallRoot = ReadValue(values, index, key)
                Case "--parent-pid" : options.ParentProcessId = ParsePositiveInteger(ReadValue(values, index, key), key)
                Case "--policy" : options.Policy = ReadValue(values, index, key)
                Case "--expected-version" : options.ExpectedVersion = ReadValue(values, index, key)
                Case "--minimum-version" : options.MinimumVersion = ReadValue(values, index, key)
                Case "--installation-id"
                    Dim parsed As Guid
                    ' A well-formed but all-zero GUID is refused, the same as unparsable text.
                    If Not Guid.TryParse(ReadValue(values, index, key), parsed) OrElse parsed = Guid.Empty Then
                        Throw New ArgumentException("--installation-id 必須是非空白 GUID。")
                    End If
                    options.InstallationId = parsed
                Case Else : Throw New ArgumentException("無法辨識的更新器參數：" & key)
            End Select
            index += 1
        Loop

        ValidateParameterizedOptions(options, seen)
        Return options
    End Function

    ''' <summary>
    ''' Unlike CreateCompatibilityOptions, this skips the request check. It tolerates zero or two
    ''' executables by leaving Product empty, and it substitutes LegacyFallbackVersion for a missing
    ''' version without rejecting newer ones. It still throws if baseDirectory is blank or does not
    ''' exist.
    ''' </summary>
    Public Shared Function CreateStartupFailureFallback(baseDirectory As String) As CommandLineOptions
        Dim rootDirectory = NormalizeExistingDirectory(baseDirectory)
        Dim inferredProduct = InferProduct(rootDirectory, throwWhenAmbiguous:=False)
        ' An empty product still reads the version from FenvoDex.exe.
        Dim executableName = If(inferredProduct = "brilavex", "BrilaVex.exe", "FenvoDex.exe")
        Dim resolvedVersion = ReadInstalledVersion(IO.Path.Combine(rootDirectory, executableName))
        Return New CommandLineOptions With {
                .Product = inferredProduct,
                .Channel = "stable",
                .CurrentVersion = resolvedVersion,
                .InstallRoot = rootDirectory,
                .ParentProcessId = 0,
                .Policy = "advisory",
                .ExpectedVersion = String.Empty,
                .MinimumVersion = String.Empty,
                .InstallationId = Guid.Empty,
                .CompatibilityMode = True
            }
    End Function

    Private Shared Function CreateCompatibilityOptions(
        baseDirectory As String,
        installedVersionReader As Func(Of String, String)) As CommandLineOptions
        Dim rootDirectory = NormalizeExistingDirectory(baseDirectory)
        ' Without the request row, a bare launch is refused with the same reason code as a too-new
        ' installation.
        If Not HasLegacyUpdateRequest(rootDirectory) Then
            Throw New UpdateStartupException("INSTALLATION_ID_REQUIRED", "請從 FenvoDex 主程式執行更新。")
        End If

        ' Throws when both executables exist or neither does, since the product cannot be chosen.
        Dim inferredProduct = InferProduct(rootDirectory, throwWhenAmbiguous:=True)
        Dim executableName = If(inferredProduct = "brilavex", "BrilaVex.exe", "FenvoDex.exe")
        Dim versionReader = If(installedVersionReader, New Func(Of String, String)(AddressOf ReadInstalledVersionOrEmpty))
        Dim installedVersion = versionReader.Invoke(IO.Path.Combine(rootDirectory, executableName))
        ' Example: no version resource gives an empty string and CurrentVersion becomes 4.1.30; a
        ' file version of 4.1.41 is kept as 4.1.41; 4.1.42 or higher throws
        ' INSTALLATION_ID_REQUIRED.
        Dim resolvedVersion = LegacyFallbackVersion
        If Not String.IsNullOrWhiteSpace(installedVersion) Then
            resolvedVersion = NormalizeVersion(installedVersion, "主程式檔案版本")
            If Version.Parse(resolvedVersion) >= InstallationIdRequiredVersion Then
                Throw New UpdateStartupException("INSTALLATION_ID_REQUIRED", "請從 FenvoDex 主程式執行更新。")
            End If
        End If

        Return New CommandLineOptions With {
            .Product = inferredProduct,
            .Channel = "stable",
            .CurrentVersion = resolvedVersion,
            .InstallRoot = rootDirectory,
            .ParentProcessId = 0,
            .Policy = "advisory",
            .ExpectedVersion = String.Empty,
            .MinimumVersion = String.Empty,
            .InstallationId = Guid.Empty,
            .CompatibilityMode = True
        }
    End Function

    ''' <summary>
    ''' Runs after all pairs are read. The order matters: the policy must be lowercased before the
    ''' manual and required branches compare it, and the version comparisons need normalized
    ''' strings.
    ''' </summary>
    Private Shared Sub ValidateParameterizedOptions(options As CommandLineOptions, seen As HashSet(Of String))
        ' --expected-version and --minimum-version are left out of this list because whether they
        ' are needed depends on the policy.
        Dim requiredArguments = {
            "--product", "--channel", "--current", "--install-root",
            "--parent-pid", "--policy", "--installation-id"
        }
        For Each argument In requiredArguments
            If Not seen.Contains(argument) Then Throw New ArgumentException("缺少必要更新器參數：" & argument)
        Next

        ' Product, channel and policy are trimmed and lowercased in place, so a value such as '
        ' Stable ' is accepted and stored as 'stable'.
        options.Product = If(options.Product, String.Empty).Trim().ToLowerInvariant()
        If options.Product <> "fenvodex" AndAlso options.Product <> "brilavex" Then
            Throw New ArgumentException("--product 只允許 fenvodex 或 brilavex。")
        End If
        options.Channel = If(options.Channel, String.Empty).Trim().ToLowerInvariant()
        If options.Channel <> "stable" Then Throw New ArgumentException("第 1 階段的 --channel 只允許 stable。")
        options.Policy = If(options.Policy, String.Empty).Trim().ToLowerInvariant()
        If options.Policy <> "advisory" AndAlso options.Policy <> "required" AndAlso options.Policy <> "manual" Then
            Throw New ArgumentException("--policy 只允許 advisory、required 或 manual。")
        End If

        options.CurrentVersion = NormalizeRequiredVersion(options.CurrentVersion, "--current")
        options.InstallRoot = NormalizeExistingDirectory(options.InstallRoot)
        ' Manual runs take no target versions at all, and both fields are cleared so later code
        ' sees empty strings.
        If options.Policy = "manual" Then
            If seen.Contains("--expected-version") OrElse seen.Contains("--minimum-version") Then
                Throw New ArgumentException("手動強制更新不可提供 --expected-version 或 --minimum-version。")
            End If
            options.ExpectedVersion = String.Empty
            options.MinimumVersion = String.Empty
        Else
            ' Checked against seen so a missing key gets the missing-argument message rather than
            ' the blank-value one.
            If Not seen.Contains("--expected-version") Then Throw New ArgumentException("缺少必要更新器參數：--expected-version")
            options.ExpectedVersion = NormalizeRequiredVersion(options.ExpectedVersion, "--expected-version")
            ' The minimum stays optional for advisory runs; an empty value passes through as an
            ' empty string.
            options.MinimumVersion = NormalizeOptionalVersion(options.MinimumVersion, "--minimum-version")
        End If
        ' A required run needs a minimum to compare the current version against below.
        If options.Policy = "required" AndAlso String.IsNullOrWhiteSpace(options.MinimumVersion) Then
            Throw New ArgumentException("必要更新必須提供 --minimum-version。")
        End If

        ' Example: current 4.1.30, expected 4.2.0 and minimum 4.1.40 passes for required. With
        ' current 4.1.40 the last check throws, because the installation already meets the
        ' minimum. An expected version of 4.1.30 would fail the first check.
        If options.Policy <> "manual" Then
            Dim currentParsed = Version.Parse(options.CurrentVersion)
            Dim expectedParsed = Version.Parse(options.ExpectedVersion)
            If expectedParsed <= currentParsed Then Throw New ArgumentException("Host 目標版本必須高於目前版本。")
            If Not String.IsNullOrWhiteSpace(options.MinimumVersion) Then
                Dim minimumParsed = Version.Parse(options.MinimumVersion)
                If expectedParsed < minimumParsed Then Throw New ArgumentException("Host 目標版本不可低於最低版本。")
                If options.Policy = "required" AndAlso currentParsed >= minimumParsed Then
                    Throw New ArgumentException("目前版本未低於最低版本，不可標示為 required。")
                End If
            End If
        End If

        ' The product is already validated here, so MainExecutableName is never empty and the path
        ' names a specific file.
        Dim executablePath = IO.Path.Combine(options.InstallRoot, options.MainExecutableName)
        If Not IO.File.Exists(executablePath) Then
            Throw New IO.FileNotFoundException("安裝資料夾內找不到產品對應的主程式。", executablePath)
        End If
    End Sub

    ''' <summary>
    ''' index is ByRef: on success it points at the value, which the caller's loop then steps past.
    ''' A following token that starts with -- counts as a missing value, so no value can itself
    ''' start with --.
    ''' </summary>
    Private Shared Function ReadValue(values As String(), ByRef index As Integer, key As String) As String
        If index + 1 >= values.Length OrElse values(index + 1).StartsWith("--", StringComparison.Ordinal) Then
            Throw New ArgumentException(key & " 後面必須提供值。")
        End If
        index += 1
        If String.IsNullOrWhiteSpace(values(index)) Then Throw New ArgumentException(key & " 的值不可空白。")
        Return values(index)
    End Function

    ''' <summary>
    ''' NumberStyles.None accepts digits only, so '+12', ' 12' and '-3' fail parsing, and '0' fails
    ''' the range check.
    ''' </summary>
    Private Shared Function ParsePositiveInteger(value As String, key As String) As Integer
        Dim parsed As Integer
        If Not Integer.TryParse(value, NumberStyles.None, CultureInfo.InvariantCulture, parsed) OrElse parsed <= 0 Then
            Throw New ArgumentException(key & " 必須是大於零的整數。")
        End If
        Return parsed
    End Function

    Private Shared Function NormalizeRequiredVersion(value As String, argumentName As String) As String
        If String.IsNullOrWhiteSpace(value) Then Throw New ArgumentException(argumentName & " 不可空白。")
        Return NormalizeVersion(value, argumentName)
    End Function

    Private Shared Function NormalizeOptionalVersion(value As String, argumentName As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return String.Empty
        Return NormalizeVersion(value, argumentName)
    End Function

    Private Shared Function NormalizeVersion(value As String, argumentName As String) As String
        Dim parsed As Version = Nothing
        If Not Version.TryParse(value.Trim().TrimStart("v"c, "V"c), parsed) OrElse parsed.Build < 0 Then
            Throw New ArgumentException(argumentName & " 必須是三段式版本。")
        End If
        Return String.Format(CultureInfo.InvariantCulture, "{0}.{1}.{2}", parsed.Major, parsed.Minor, parsed.Build)
    End Function

    Private Shared Function NormalizeExistingDirectory(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Throw New ArgumentException("安裝目錄不可空白。")
        ' GetFullPath resolves a relative value against the current directory, so callers always
        ' receive an absolute path.
        Dim resolved = IO.Path.GetFullPath(value.Trim())
        If Not IO.Directory.Exists(resolved) Then Throw New IO.DirectoryNotFoundException("找不到 FenvoDex 安裝目錄：" & resolved)
        ' Trailing separators are removed, except at a drive root, so later Path.Combine calls see one consistent form.
        If String.Equals(resolved, IO.Path.GetPathRoot(resolved), StringComparison.OrdinalIgnoreCase) Then Return resolved
        ' A root is returned unchanged because trimming C:\ to C: would name that drive's current
        ' directory instead of its root.
        Return resolved.TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)
    End Function

    Private Shared Function InferProduct(installRoot As String, throwWhenAmbiguous As Boolean) As String
        Dim hasFenvodex = IO.File.Exists(IO.Path.Combine(installRoot, "FenvoDex.exe"))
        Dim hasBrilaVex = IO.File.Exists(IO.Path.Combine(installRoot, "BrilaVex.exe"))
        ' Xor is true only when exactly one executable exists; finding two or none counts as
        ' ambiguous.
        If hasFenvodex Xor hasBrilaVex Then Return If(hasBrilaVex, "brilavex", "fenvodex")
        If throwWhenAmbiguous Then Throw New InvalidOperationException("相容模式必須恰好找到 FenvoDex.exe 或 BrilaVex.exe 其中一個。")
        Return String.Empty
    End Function

    ''' <summary>
    ''' Used only by the fallback path, which never rejects a version, so a missing one simply
    ''' becomes LegacyFallbackVersion.
    ''' </summary>
    Private Shared Function ReadInstalledVersion(executablePath As String) As String
        Dim installedVersion = ReadInstalledVersionOrEmpty(executablePath)
        Return If(String.IsNullOrWhiteSpace(installedVersion), LegacyFallbackVersion, installedVersion)
    End Function

    ''' <summary>
    ''' The file version of the main program, or "" when the file is missing, unreadable or has no
    ''' version resource.
    ''' </summary>
    Friend Shared Function ReadInstalledVersionOrEmpty(executablePath As String) As String
        Try
            ' Every failure, including errors caught below, collapses to an empty string, so
            ' callers treat it as no version.
            If String.IsNullOrWhiteSpace(executablePath) OrElse Not IO.File.Exists(executablePath) Then Return String.Empty
            Dim info = Diagnostics.FileVersionInfo.GetVersionInfo(executablePath)
            ' A 0.0.0 file version counts as having no version resource, and the fourth
            ' file-version part is never included.
            If info.FileMajorPart = 0 AndAlso info.FileMinorPart = 0 AndAlso info.FileBuildPart = 0 Then Return String.Empty
            Return String.Format(CultureInfo.InvariantCulture, "{0}.{1}.{2}", info.FileMajorPart, info.FileMinorPart, info.FileBuildPart)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' 舊版主程式啟動更新器前會在 DB\UpdateStatus（DataTable.WriteXml）寫入一列：UpdateKey 為
    ''' 安裝目錄 &amp; "\DB\ElvaLiaStatus"，更新狀態為「執行更新」。讀不到就當作沒有請求。
    ''' </summary>
    Friend Shared Function HasLegacyUpdateRequest(installRoot As String) As Boolean
        Try
            Dim statusPath = IO.Path.Combine(installRoot, "DB", "UpdateStatus")
            If Not IO.File.Exists(statusPath) Then Return False
            ' If the file lacks a column, its cells read as DBNull, which Convert.ToString turns
            ' into an empty string, so such rows simply fail to match.
            Using statusTable As New DataTable("UpdateStatus")
                statusTable.Columns.Add("更新狀態", GetType(String))
                statusTable.Columns.Add("UpdateKey", GetType(String))
                statusTable.ReadXml(statusPath)
                ' The UpdateKey match ignores case, while the status text must match exactly.
                Dim updateKey = installRoot & "\DB\ElvaLiaStatus"
                Return statusTable.Rows.Cast(Of DataRow)().Any(Function(row) String.Equals(Convert.ToString(row("UpdateKey")), updateKey, StringComparison.OrdinalIgnoreCase) AndAlso Convert.ToString(row("更新狀態")) = "執行更新")
            End Using
        Catch ex As Exception
            ' A read failure means no request, which makes a bare launch fail in
            ' CreateCompatibilityOptions.
            Return False
        End Try
    End Function
End Class

' Decides whether a fetched update manifest is acceptable for the given options, throwing
' InvalidDataException to stop otherwise. The current version is always parsed first. The "manual"
' policy then only requires the manifest version to parse. Other policies need an update flag, a
' strictly newer version, an optional exact match with the expected version and an optional
' minimum floor.
Imports System.IO

Public NotInheritable Class UpdatePolicyManifestValidator
    Private Sub New()
    End Sub

    Public Shared Sub Validate(options As CommandLineOptions, manifest As UpdateCheckResponse)
        If options Is Nothing Then Throw New ArgumentNullException(NameOf(options))
        If manifest Is Nothing Then Throw New ArgumentNullException(NameOf(manifest))

        Dim currentVersion = ParseVersion(options.CurrentVersion, "目前版本")
        ' The comparison is ordinal, so only exactly "manual" takes this path; "Manual" falls
        ' through to the full checks.
        If String.Equals(options.Policy, "manual", StringComparison.Ordinal) Then
            ParseVersion(manifest.Version, "manifest version")
            Return
        End If

        If Not manifest.HasUpdate Then
            ' With no update offered, this passes only if no specific target version was
            ' requested.
            If Not String.IsNullOrWhiteSpace(options.ExpectedVersion) Then
                Throw New InvalidDataException("Host 要求的更新檔尚未在官方更新服務就緒。")
            End If
            Return
        End If

        Dim manifestVersion = ParseVersion(manifest.Version, "manifest version")
        ' E.g. current 1.4.0 with manifest 1.4.0 throws; 1.5.0 moves on to the expected-version
        ' and minimum checks.
        If manifestVersion <= currentVersion Then
            Throw New InvalidDataException("官方更新版本沒有高於目前版本，已停止更新。")
        End If
        If Not String.IsNullOrWhiteSpace(options.ExpectedVersion) Then
            Dim expectedVersion = ParseVersion(options.ExpectedVersion, "Host 目標版本")
            If manifestVersion <> expectedVersion Then
                Throw New InvalidDataException("Host 要求的版本與官方更新版本尚未同步。")
            End If
        End If
        If Not String.IsNullOrWhiteSpace(options.MinimumVersion) AndAlso manifestVersion < ParseVersion(options.MinimumVersion, "Host 最低版本") Then
            Throw New InvalidDataException("官方更新版本低於 Host 最低版本，已停止更新。")
        End If
    End Sub

    Private Shared Function ParseVersion(value As String, fieldName As String) As Version
        Dim parsed As Version = Nothing
        ' Null becomes empty and fails; a leading v or V is removed, so "v1.2.3" parses as 1.2.3,
        ' while "1.2" parses with Build -1 and is rejected.
        If Not Version.TryParse(If(value, String.Empty).Trim().TrimStart("v"c, "V"c), parsed) OrElse parsed.Build < 0 Then
            Throw New InvalidDataException(fieldName & " 不是有效的三段式版本。")
        End If
        Return parsed
    End Function
End Class

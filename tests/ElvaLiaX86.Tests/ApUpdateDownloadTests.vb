' CtSystemApUpdate.ApUpdateDownload, as Form1's worker calls it: download into Backup\, and its checks (host, path, SHA-256).
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Xunit

Public Class ApUpdateDownloadTests
    Implements IDisposable

    Private ReadOnly Host As New UpdateProdHost()
    ''' <summary>
    ''' DownDir is a Backup subfolder of a temp folder unique to this instance. Dispose deletes the
    ''' parent, so the whole tree goes, and the refusal tests look one level up for files that
    ''' escaped Backup.
    ''' </summary>
    Private ReadOnly DownDir As String = Path.Combine(Path.GetTempPath(), "ElvaLiaX86.Tests." & Guid.NewGuid().ToString("N"), "Backup")
    ''' <summary>
    ''' Bytes of the fake release. Their length is also written as the file size in the release
    ''' JSON.
    ''' </summary>
    Private ReadOnly NewExe As Byte() = Encoding.ASCII.GetBytes("BrilaVex 4.1.31")

    ''' <summary>
    ''' Returns lowercase hex without dashes. The first test passes it upper-cased and still expects
    ''' success, so the hash comparison under test must ignore case.
    ''' </summary>
    Private Shared Function Sha256Hex(data As Byte()) As String
        Using sha As SHA256 = SHA256.Create()
            Return BitConverter.ToString(sha.ComputeHash(data)).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    ''' <summary>
    ''' Replaces the host's check response with one available update holding one file. The name goes
    ''' through JsonConvert.ToString, so it is quoted and escaped, which rooted Windows paths with
    ''' backslashes need. The URL and hash are inserted as given.
    ''' </summary>
    Private Sub SetRelease(name As String, url As String, sha256 As String)
        Host.CheckJson = "{""ok"":true,""update"":true,""product"":""BrilaVex"",""product_name"":""BrilaVex"",""version"":""4.1.31"",""files"":[{""name"":" &
            Newtonsoft.Json.JsonConvert.ToString(name) & ",""url"":""" & url & """,""sha256"":""" & sha256 & """,""size"":" & NewExe.Length & "}]}"
    End Sub

    <Fact>
    Public Sub Downloads_the_new_release_into_Backup()
        Host.Files("/api/ap/updates/download/BrilaVex/4.1.31/BrilaVex.exe") = NewExe
        SetRelease("BrilaVex.exe", "https://update-prod.example/api/ap/updates/download/BrilaVex/4.1.31/BrilaVex.exe", Sha256Hex(NewExe).ToUpperInvariant())

        Dim r = CtSystemApUpdate.ApUpdateDownload("BrilaVex", "stable", "4.1.30", DownDir)

        Assert.True(r.Success, r.Message)
        Assert.True(r.HasUpdate)
        Assert.Equal(NewExe, File.ReadAllBytes(Path.Combine(DownDir, "BrilaVex.exe")))
        ' Pins the query string that ApUpdateDownload builds from its product, channel and
        ' current-version arguments.
        Assert.Contains("/api/ap/updates/check?product=BrilaVex&channel=stable&current=4.1.30", Host.Requests)
    End Sub

    <Fact>
    Public Sub Hash_mismatch_fails_and_leaves_no_file()
        Host.Files("/api/ap/updates/download/BrilaVex/4.1.31/BrilaVex.exe") = NewExe
        ' The advertised hash is of other bytes, so the served file can never match it.
        SetRelease("BrilaVex.exe", "https://update-prod.example/api/ap/updates/download/BrilaVex/4.1.31/BrilaVex.exe", Sha256Hex(Encoding.ASCII.GetBytes("other")))

        Dim r = CtSystemApUpdate.ApUpdateDownload("BrilaVex", "stable", "4.1.30", DownDir)

        Assert.False(r.Success)
        Assert.Equal("SHA-256 驗證失敗：BrilaVex.exe", r.Message)
        ' On a mismatch nothing is reported as downloaded, and the file is not left behind in
        ' Backup.
        Assert.Empty(r.DownloadFiles)
        Assert.False(File.Exists(Path.Combine(DownDir, "BrilaVex.exe")))
    End Sub

    ''' <summary>
    ''' Four refused shapes: another host, plain http on the right host, a path outside the download
    ''' API, and a relative URL.
    ''' </summary>
    <Theory>
    <InlineData("https://updates-evil.example/api/ap/updates/download/BrilaVex.exe")>
    <InlineData("http://update-prod.example/api/ap/updates/download/BrilaVex.exe")>
    <InlineData("https://update-prod.example/files/BrilaVex.exe")>
    <InlineData("api/ap/updates/download/BrilaVex.exe")>
    Public Sub Download_url_off_the_update_host_is_refused(url As String)
        SetRelease("BrilaVex.exe", url, Sha256Hex(NewExe))

        Dim r = CtSystemApUpdate.ApUpdateDownload("BrilaVex", "stable", "4.1.30", DownDir)

        Assert.False(r.Success)
        Assert.Equal("拒絕非官方下載網址：" & url, r.Message)
        ' Only the check request reached the host, so the URL is refused before any download is
        ' attempted.
        Assert.Equal(1, Host.Requests.Count)
        Assert.False(File.Exists(Path.Combine(DownDir, "BrilaVex.exe")))
    End Sub

    <Theory>
    <InlineData("../BrilaVex.exe")>
    <InlineData("")>
    <InlineData(".")>
    Public Sub File_name_outside_the_download_folder_is_refused(name As String)
        ' The file is really served, so a refusal can only come from the name check and not from a
        ' failed download.
        Host.Files("/api/ap/updates/download/BrilaVex.exe") = NewExe
        SetRelease(name, "https://update-prod.example/api/ap/updates/download/BrilaVex.exe", Sha256Hex(NewExe))

        Dim r = CtSystemApUpdate.ApUpdateDownload("BrilaVex", "stable", "4.1.30", DownDir)

        Assert.False(r.Success)
        Assert.Equal("拒絕不合法的檔案名稱：" & name, r.Message)
        ' Looks in Backup's parent, where "../" would land.
        Assert.False(File.Exists(Path.Combine(Path.GetDirectoryName(DownDir), "BrilaVex.exe")))
    End Sub

    <Fact>
    Public Sub Rooted_file_name_is_refused()
        ' An absolute path into Backup's parent, which would bypass the folder if it were combined
        ' with it.
        Dim rooted As String = Path.Combine(Path.GetDirectoryName(DownDir), "BrilaVex.exe")
        Host.Files("/api/ap/updates/download/BrilaVex.exe") = NewExe
        SetRelease(rooted, "https://update-prod.example/api/ap/updates/download/BrilaVex.exe", Sha256Hex(NewExe))

        Dim r = CtSystemApUpdate.ApUpdateDownload("BrilaVex", "stable", "4.1.30", DownDir)

        Assert.False(r.Success)
        Assert.StartsWith("拒絕不合法的檔案名稱：", r.Message)
        Assert.False(File.Exists(rooted))
    End Sub

    ''' <summary>
    ''' Host.Dispose restores the process-wide proxy and certificate callback. Delete errors are
    ''' swallowed so that cleanup cannot fail a test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
        Try
            Directory.Delete(Path.GetDirectoryName(DownDir), True)
        Catch ex As Exception
        End Try
    End Sub
End Class

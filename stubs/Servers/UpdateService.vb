' Stand-in for the update servers (updates.example for the updater, update-prod.example and
' update-beta.example for the older updater's module); not the real service. It answers from the
' releases folder data/releases/<product>/<channel>/<version>/<files>, computing each file's
' SHA-256 and size from the file itself, and serves the bytes under /api/ap/updates/download/.
Public Module UpdateService

    Public ReadOnly Property ReleasesDir As String
        Get
            Return If(Environment.GetEnvironmentVariable("STUB_RELEASES_DIR"), Path.Combine(Program.DataDir, "releases"))
        End Get
    End Property

    Public Async Function Handle(ctx As HttpContext) As Task
        Dim reqPath = ctx.Request.Path.Value
        If HttpMethods.IsGet(ctx.Request.Method) AndAlso String.Equals(reqPath, "/api/ap/updates/check", StringComparison.OrdinalIgnoreCase) Then
            Await Http.WriteJson(ctx, 200, Check(ctx.Request.Host.Host.ToLowerInvariant(),
                                                 ctx.Request.Query("product").ToString(),
                                                 ctx.Request.Query("channel").ToString(),
                                                 ctx.Request.Query("current").ToString()))
            Return
        End If
        If HttpMethods.IsGet(ctx.Request.Method) AndAlso reqPath.StartsWith("/api/ap/updates/download/", StringComparison.OrdinalIgnoreCase) Then
            Await Download(ctx, reqPath.Substring("/api/ap/updates/download/".Length))
            Return
        End If
        Await Http.WriteJson(ctx, 404, New JsonObject From {{"ok", False}, {"error", "NOT_FOUND"}})
    End Function

    ''' <summary>
    ''' The newest release above current; UP_TO_DATE when the newest is not above it
    ''' (its files still listed, for a reinstall),
    ''' NO_ACTIVE_RELEASE when the product/channel has no release folder.
    ''' </summary>
    Public Function Check(host As String, product As String, channel As String, current As String) As JsonObject
        Dim answer As New JsonObject From {
            {"ok", True},
            {"product", product},
            {"channel", channel},
            {"current", current}
        }
        Dim currentVersion As Version = ParseVersion(current)
        If String.IsNullOrWhiteSpace(product) OrElse String.IsNullOrWhiteSpace(channel) OrElse currentVersion Is Nothing Then
            Return New JsonObject From {{"ok", False}, {"error", "INVALID_REQUEST"}, {"product", product}, {"channel", channel}}
        End If

        Dim productDir = Http.FindChildDir(ReleasesDir, product.Trim())
        Dim channelDir = If(productDir Is Nothing, Nothing, Http.FindChildDir(productDir, channel.Trim()))
        Dim newest As Version = Nothing
        Dim newestDir As String = Nothing
        If channelDir IsNot Nothing Then
            For Each d In Directory.GetDirectories(channelDir)
                Dim v = ParseVersion(Path.GetFileName(d))
                If v Is Nothing OrElse Directory.GetFiles(d, "*", SearchOption.AllDirectories).Length = 0 Then Continue For
                If newest Is Nothing OrElse v > newest Then
                    newest = v
                    newestDir = d
                End If
            Next
        End If

        answer("product_name") = If(productDir Is Nothing, product, Path.GetFileName(productDir))
        answer("files") = New JsonArray()
        If newest Is Nothing Then
            answer("update") = False
            answer("reason") = "NO_ACTIVE_RELEASE"
            answer("version") = current
            Return answer
        End If
        answer("version") = Path.GetFileName(newestDir)
        Dim notesPath = Path.Combine(channelDir, Path.GetFileName(newestDir) & ".notes.txt")
        If File.Exists(notesPath) Then answer("release_notes") = File.ReadAllText(notesPath)
        Dim files As New JsonArray()
        For Each f In Directory.GetFiles(newestDir, "*", SearchOption.AllDirectories).OrderBy(Function(x) x, StringComparer.Ordinal)
            Dim relative = Path.GetRelativePath(newestDir, f).Replace(Path.DirectorySeparatorChar, "/"c)
            Dim urlPath = String.Join("/", {Path.GetFileName(productDir), Path.GetFileName(channelDir), Path.GetFileName(newestDir)}.Concat(relative.Split("/"c)).Select(Function(p) Uri.EscapeDataString(p)))
            files.Add(New JsonObject From {
                {"id", relative},
                {"name", relative},
                {"type", "file"},
                {"url", "https://" & host & "/api/ap/updates/download/" & urlPath},
                {"sha256", Http.Sha256HexOfFile(f)},
                {"size", New FileInfo(f).Length},
                {"required", True}
            })
        Next
        answer("files") = files
        If newest <= currentVersion Then
            answer("update") = False
            answer("reason") = "UP_TO_DATE"
            Return answer
        End If

        answer("update") = True
        answer("reason") = "UPDATE_AVAILABLE"
        Return answer
    End Function

    Private Async Function Download(ctx As HttpContext, relativeEscaped As String) As Task
        Dim parts = relativeEscaped.Split("/"c).Select(Function(p) Uri.UnescapeDataString(p)).ToArray()
        Dim full = If(parts.Length >= 4 AndAlso parts.All(Function(p) p.Length > 0 AndAlso p <> "." AndAlso p <> ".."), Http.ResolveUnder(ReleasesDir, String.Join("/", parts)), Nothing)
        If full Is Nothing OrElse Not File.Exists(full) Then
            Await Http.WriteJson(ctx, 404, New JsonObject From {{"ok", False}, {"error", "FILE_NOT_FOUND"}})
            Return
        End If
        Dim bytes = File.ReadAllBytes(full)
        bytes = Faults.Apply(ctx.Request.Path.Value, bytes)
        Kept.Add("update-downloads", New JsonObject From {{"host", ctx.Request.Host.Host}, {"path", ctx.Request.Path.Value}, {"size", bytes.Length}, {"sha256", Http.Sha256Hex(bytes)}})
        ctx.Response.StatusCode = 200
        ctx.Response.ContentType = "application/octet-stream"
        ctx.Response.ContentLength = bytes.Length
        Await ctx.Response.Body.WriteAsync(bytes, 0, bytes.Length)
    End Function

    ''' <summary>Three- or four-part version, with an optional leading v; Nothing otherwise.</summary>
    Public Function ParseVersion(text As String) As Version
        Dim v As Version = Nothing
        Dim t = If(text, "").Trim().TrimStart("v"c, "V"c)
        If Version.TryParse(t, v) AndAlso v.Build >= 0 Then Return v
        Return Nothing
    End Function

End Module

''' <summary>
''' Test fault: a download path put here is served with its bytes altered (same length), so a
''' client sees a file whose SHA-256 differs from the one the manifest gave (POST /_stub/corrupt).
''' </summary>
Public Module Faults
    Private ReadOnly Gate As New Object()
    Private ReadOnly CorruptPaths As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Public Sub AddCorrupt(pathText As String)
        SyncLock Gate
            CorruptPaths.Add(Uri.UnescapeDataString(pathText))
        End SyncLock
    End Sub

    Public Sub ClearCorrupt()
        SyncLock Gate
            CorruptPaths.Clear()
        End SyncLock
    End Sub

    Public Function List() As JsonArray
        Dim result As New JsonArray()
        SyncLock Gate
            For Each p In CorruptPaths
                result.Add(p)
            Next
        End SyncLock
        Return result
    End Function

    Public Function Apply(requestPath As String, bytes As Byte()) As Byte()
        SyncLock Gate
            If Not CorruptPaths.Contains(Uri.UnescapeDataString(requestPath)) Then Return bytes
        End SyncLock
        Dim altered = CType(bytes.Clone(), Byte())
        If altered.Length > 0 Then altered(altered.Length \ 2) = CByte(altered(altered.Length \ 2) Xor &HFF)
        Return altered
    End Function
End Module

' Stand-in for the overseas settlement (roll-over) feed host (host.rollover.example, and
' host-beta.rollover.example for the beta source); not the real service. The feed revisions are
' folders data/rollover/<revision>/OFSettlementList.json (data/rollover-beta/ for beta):
' GET /v1/rollover/manifest?current=X names the newest revision above X with the file's real
' SHA-256 and size; GET /v1/rollover/feed/<revision>/OFSettlementList.json serves it.
' GET /v1/rollover/files/<kind> serves the product files (DataTable XML) from data/rollover-files/<kind>
' for both hosts (fproduct, ofsettlementlist); unknown kinds answer 404.
Public Module RolloverFeed

    Private Const ProductCode As String = "ofsettlementlist"
    Private Const FeedFileName As String = "OFSettlementList.json"

    Public Function FilesDir() As String
        Return Path.Combine(Program.DataDir, "rollover-files")
    End Function

    Public Function FeedDir(beta As Boolean) As String
        Return Path.Combine(Program.DataDir, If(beta, "rollover-beta", "rollover"))
    End Function

    ''' <summary>Revision text as numbers ("v" allowed, two parts or more); Nothing when it is not one.</summary>
    Public Function ParseRevision(text As String) As Integer()
        Dim t = If(text, "").Trim()
        If t.StartsWith("v", StringComparison.OrdinalIgnoreCase) Then t = t.Substring(1)
        Dim pieces = t.Split("."c)
        If pieces.Length < 2 Then Return Nothing
        Dim result(pieces.Length - 1) As Integer
        For i = 0 To pieces.Length - 1
            If pieces(i).Length = 0 OrElse Not pieces(i).All(Function(c) Char.IsDigit(c)) OrElse Not Integer.TryParse(pieces(i), result(i)) Then Return Nothing
        Next
        Return result
    End Function

    Public Function Compare(a As Integer(), b As Integer()) As Integer
        For i = 0 To Math.Max(a.Length, b.Length) - 1
            Dim x = If(i < a.Length, a(i), 0)
            Dim y = If(i < b.Length, b(i), 0)
            If x <> y Then Return x.CompareTo(y)
        Next
        Return 0
    End Function

    ''' <summary>The newest revision folder that holds the feed file, or Nothing.</summary>
    Public Function NewestRevision(beta As Boolean) As String
        Dim dir = FeedDir(beta)
        If Not Directory.Exists(dir) Then Return Nothing
        Dim best As String = Nothing
        Dim bestParts As Integer() = Nothing
        For Each d In Directory.GetDirectories(dir)
            Dim parts = ParseRevision(Path.GetFileName(d))
            If parts Is Nothing OrElse Not File.Exists(Path.Combine(d, FeedFileName)) Then Continue For
            If bestParts Is Nothing OrElse Compare(parts, bestParts) > 0 Then
                best = Path.GetFileName(d)
                bestParts = parts
            End If
        Next
        Return best
    End Function

    Public Async Function Handle(ctx As HttpContext) As Task
        Dim host = ctx.Request.Host.Host.ToLowerInvariant()
        Dim beta = host.StartsWith("host-beta.", StringComparison.Ordinal)
        Dim reqPath = If(ctx.Request.Path.Value, "")
        If HttpMethods.IsGet(ctx.Request.Method) AndAlso reqPath = "/v1/rollover/manifest" Then
            Dim current = ctx.Request.Query("current").ToString()
            Dim currentParts = ParseRevision(current)
            If currentParts Is Nothing Then
                Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "invalid_current"}, {"product", ProductCode}})
                Return
            End If
            Dim newest = NewestRevision(beta)
            Dim answer As New JsonObject From {{"ok", True}, {"product", ProductCode}, {"current", current}, {"files", New JsonArray()}}
            If newest Is Nothing Then
                answer("update") = False
                answer("reason") = "no_active_release"
            ElseIf Compare(ParseRevision(newest), currentParts) <= 0 Then
                answer("update") = False
                answer("reason") = "current"
                answer("version") = newest
            Else
                Dim file = Path.Combine(FeedDir(beta), newest, FeedFileName)
                answer("update") = True
                answer("reason") = "update_available"
                answer("version") = newest
                answer("files") = New JsonArray(New JsonObject From {
                    {"name", FeedFileName},
                    {"url", "https://" & host & "/v1/rollover/feed/" & Uri.EscapeDataString(newest) & "/" & FeedFileName},
                    {"sha256", Http.Sha256HexOfFile(file)},
                    {"size", New FileInfo(file).Length}
                })
            End If
            Kept.Add("rollover", New JsonObject From {{"host", host}, {"current", current}, {"answer", answer.DeepClone()}})
            Await Http.WriteJson(ctx, 200, answer)
            Return
        End If
        If HttpMethods.IsGet(ctx.Request.Method) AndAlso reqPath.StartsWith("/v1/rollover/feed/", StringComparison.Ordinal) Then
            Dim parts = reqPath.Substring("/v1/rollover/feed/".Length).Split("/"c).Select(Function(p) Uri.UnescapeDataString(p)).ToArray()
            If parts.Length = 2 AndAlso ParseRevision(parts(0)) IsNot Nothing AndAlso String.Equals(parts(1), FeedFileName, StringComparison.OrdinalIgnoreCase) Then
                Dim file = Path.Combine(FeedDir(beta), parts(0), FeedFileName)
                If IO.File.Exists(file) Then
                    Dim bytes = Faults.Apply(reqPath, IO.File.ReadAllBytes(file))
                    Kept.Add("rollover", New JsonObject From {{"host", host}, {"download", reqPath}, {"size", bytes.Length}})
                    ctx.Response.StatusCode = 200
                    ctx.Response.ContentType = "application/json"
                    ctx.Response.ContentLength = bytes.Length
                    Await ctx.Response.Body.WriteAsync(bytes, 0, bytes.Length)
                    Return
                End If
            End If
        End If
        If HttpMethods.IsGet(ctx.Request.Method) AndAlso reqPath.StartsWith("/v1/rollover/files/", StringComparison.Ordinal) Then
            ' The kind is one plain name (letters and digits), so no path leaves the folder.
            Dim kind = reqPath.Substring("/v1/rollover/files/".Length)
            If kind.Length > 0 AndAlso kind.All(Function(c) c < ChrW(128) AndAlso Char.IsLetterOrDigit(c)) Then
                Dim file = Path.Combine(FilesDir(), kind.ToLowerInvariant())
                If IO.File.Exists(file) Then
                    Dim bytes = Faults.Apply(reqPath, IO.File.ReadAllBytes(file))
                    Kept.Add("rollover", New JsonObject From {{"host", host}, {"download", reqPath}, {"size", bytes.Length}})
                    ctx.Response.StatusCode = 200
                    ctx.Response.ContentType = "application/xml"
                    ctx.Response.ContentLength = bytes.Length
                    Await ctx.Response.Body.WriteAsync(bytes, 0, bytes.Length)
                    Return
                End If
            End If
        End If
        Await Http.WriteJson(ctx, 404, New JsonObject From {{"ok", False}, {"error", "not_found"}})
    End Function

End Module

' Stand-in servers (not the real services): the inspection and test routes under /_stub/ on every
' host (e.g. http://127.0.0.1/_stub/kept?service=sms). Tests read what the stand-ins kept and
' play the other side (a phone, a Telegram user, support staff, a release manager) here. Nothing
' here can make the verification host accept a log-in.
Public Module Admin

    Public Async Function Handle(ctx As HttpContext) As Task
        Dim reqPath = ctx.Request.Path.Value
        Dim q = ctx.Request.Query
        Dim method = ctx.Request.Method.ToUpperInvariant()
        Dim route = reqPath.Substring("/_stub".Length).TrimEnd("/"c)

        Select Case True
            Case route = "/health" OrElse route = ""
                Await Http.WriteJson(ctx, 200, New JsonObject From {
                    {"ok", True}, {"dataDir", Program.DataDir}, {"releasesDir", UpdateService.ReleasesDir},
                    {"kept", Kept.Counts()}, {"verifyConnections", VerifyHost.ConnectionCount}
                })

            Case route = "/kept" AndAlso method = "GET"
                Dim service = q("service").ToString()
                If service = "" Then
                    Await Http.WriteJson(ctx, 200, Kept.Counts())
                Else
                    Await Http.WriteJson(ctx, 200, Kept.List(service))
                End If

            Case route = "/kept" AndAlso method = "DELETE"
                Kept.Clear(q("service").ToString())
                Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}})

            Case route = "/corrupt" AndAlso method = "POST"
                Dim target = q("path").ToString()
                If Not target.StartsWith("/") Then
                    Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "path must be a download path such as /api/ap/updates/download/…"}})
                    Return
                End If
                Faults.AddCorrupt(target)
                Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"corrupt", Faults.List()}})

            Case route = "/corrupt" AndAlso method = "DELETE"
                Faults.ClearCorrupt()
                Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}})

            Case route.StartsWith("/releases/") AndAlso (method = "POST" OrElse method = "PUT" OrElse method = "DELETE")
                ' /_stub/releases/<product>/<channel>/<version>/<file path>: publish (body = bytes) or withdraw a file.
                Dim relative = String.Join("/", route.Substring("/releases/".Length).Split("/"c).Select(Function(p) Uri.UnescapeDataString(p)))
                Dim parts = relative.Split("/"c)
                Dim full = If(parts.Length >= 4 AndAlso UpdateService.ParseVersion(parts(2)) IsNot Nothing, Http.ResolveUnder(UpdateService.ReleasesDir, relative), Nothing)
                If full Is Nothing Then
                    Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "use /_stub/releases/<product>/<channel>/<x.y.z>/<file>"}})
                    Return
                End If
                If method = "DELETE" Then
                    If File.Exists(full) Then File.Delete(full)
                    Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"deleted", full}})
                    Return
                End If
                Dim bytes = Await Http.ReadBytes(ctx)
                Directory.CreateDirectory(Path.GetDirectoryName(full))
                File.WriteAllBytes(full, bytes)
                Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"file", full}, {"size", bytes.Length}, {"sha256", Http.Sha256Hex(bytes)}})

            Case route.StartsWith("/rollover/") AndAlso method = "POST"
                ' /_stub/rollover/<revision>[?beta=1]: publish a feed revision (body = the feed JSON bytes).
                Dim revision = Uri.UnescapeDataString(route.Substring("/rollover/".Length))
                If RolloverFeed.ParseRevision(revision) Is Nothing Then
                    Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "revision must look like 2026.2"}})
                    Return
                End If
                Dim bytes = Await Http.ReadBytes(ctx)
                Dim dir = Path.Combine(RolloverFeed.FeedDir(q("beta").ToString() = "1"), revision)
                Directory.CreateDirectory(dir)
                File.WriteAllBytes(Path.Combine(dir, "OFSettlementList.json"), bytes)
                Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"revision", revision}, {"size", bytes.Length}, {"sha256", Http.Sha256Hex(bytes)}})

            Case route = "/telegram/chat" AndAlso method = "POST"
                Await Http.WriteJson(ctx, 200, TelegramApi.AdminAddChat(q("token").ToString(), q("chat_id").ToString(), q("text").ToString(), q("first_name").ToString()))

            Case route = "/verify/reports" AndAlso method = "GET"
                Await Http.WriteJson(ctx, 200, VerifyHost.AdminReports())

            Case route = "/verify/reply" AndAlso method = "POST"
                ' Support answers a report; the body is the reply text.
                Dim text = Await Http.ReadText(ctx)
                If String.IsNullOrWhiteSpace(text) Then text = q("response").ToString()
                If String.IsNullOrWhiteSpace(text) Then
                    Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "reply text required"}})
                    Return
                End If
                Await Http.WriteJson(ctx, 200, Await VerifyHost.AdminReply(q("reportId").ToString(), q("status").ToString(), q("message").ToString(), text))

            Case route = "/verify/announce" AndAlso method = "POST"
                Dim text = Await Http.ReadText(ctx)
                If String.IsNullOrWhiteSpace(text) Then text = q("text").ToString()
                Dim sent = Await VerifyHost.Broadcast("公告推播|" & text.Replace("|", "｜"))
                Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"sentTo", sent}})

            Case route = "/verify/settlement-revision" AndAlso method = "POST"
                Dim version = q("version").ToString()
                If version = "" Then version = RolloverFeed.NewestRevision(q("beta").ToString() = "1")
                If RolloverFeed.ParseRevision(version) Is Nothing Then
                    Await Http.WriteJson(ctx, 400, New JsonObject From {{"ok", False}, {"error", "no revision"}})
                    Return
                End If
                Dim notice = New JsonObject From {{"product", "ofsettlementlist"}, {"version", version}, {"publishedAt", Http.NowIso()}}
                Dim sent = Await VerifyHost.Broadcast("HostSettlementRevision|" & notice.ToJsonString())
                Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"version", version}, {"sentTo", sent}})

            Case route = "/sync/bind" AndAlso method = "POST"
                Await Http.WriteJson(ctx, 200, Await SyncRelay.AdminBind(q("code").ToString(), q("label").ToString(), q("provider").ToString()))

            Case route = "/sync/dispatch" AndAlso method = "POST"
                Dim payload = TryCast(Http.ParseJson(Await Http.ReadText(ctx)), JsonObject)
                Await Http.WriteJson(ctx, 200, Await SyncRelay.AdminDispatch(q("deviceId").ToString(), q("commandType").ToString(), q("accountId").ToString(), payload))

            Case route = "/sync/command" AndAlso method = "GET"
                Await Http.WriteJson(ctx, 200, SyncRelay.AdminCommand(q("commandId").ToString()))

            Case route = "/sync/devices" AndAlso method = "GET"
                Await Http.WriteJson(ctx, 200, SyncRelay.AdminDevices())

            Case route = "/tradingview/clients" AndAlso method = "GET"
                Await Http.WriteJson(ctx, 200, Relays.TradingViewClients)

            Case Else
                Await Http.WriteJson(ctx, 404, New JsonObject From {{"ok", False}, {"error", "unknown stand-in route"}})
        End Select
    End Function

End Module

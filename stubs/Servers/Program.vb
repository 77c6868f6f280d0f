' Stand-in servers (not the real services): the one local program that answers, on 127.0.0.1,
' for every outside host the suite calls (see README). This file starts Kestrel (443, 8443, 80),
' the SMTP stand-in (587), and sends each request to the stand-in of the host it was made for.
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports Microsoft.AspNetCore.Builder
Imports Microsoft.AspNetCore.Hosting
Imports Microsoft.AspNetCore.Server.Kestrel.Core
Imports Microsoft.Extensions.Logging
Imports Microsoft.Extensions.DependencyInjection

Public Module Program

    ''' <summary>stubs/Servers (the folder holding Servers.vbproj).</summary>
    Public BaseDir As String
    ''' <summary>stubs/Servers/data, or STUB_SERVERS_DATA when set.</summary>
    Public DataDir As String
    Public ServerCertificate As X509Certificate2

    <Runtime.InteropServices.DllImport("libc", EntryPoint:="setenv")>
    Private Function NativeSetEnv(name As String, value As String, overwrite As Integer) As Integer
    End Function

    Public Sub Main(args As String())
        BaseDir = FindBaseDir()
        ' The clients' WebSocket library offers TLS 1.0 only: OpenSSL reads this file when it is
        ' first used, which is after this line (nothing has touched crypto yet).
        Dim legacyConf = Path.Combine(BaseDir, "openssl-legacy.cnf")
        If OperatingSystem.IsLinux() AndAlso File.Exists(legacyConf) AndAlso Environment.GetEnvironmentVariable("OPENSSL_CONF") Is Nothing Then
            NativeSetEnv("OPENSSL_CONF", legacyConf, 1)
        End If
        DataDir = If(Environment.GetEnvironmentVariable("STUB_SERVERS_DATA"), Path.Combine(BaseDir, "data"))
        Directory.CreateDirectory(DataDir)

        Dim pfxPath = Path.Combine(BaseDir, "certs", "server.pfx")
        If Not File.Exists(pfxPath) Then
            System.Console.Error.WriteLine("缺少 " & pfxPath & "：請先以 root 執行 bash stubs/Servers/setup.sh")
            Environment.Exit(2)
        End If
        ' Every host this program answers for is served with this one certificate from
        ' certs/server.pfx, unlike the real api.telegram.org and notify-api.line.me, which each
        ' present their own publicly issued certificate.
        ServerCertificate = X509CertificateLoader.LoadPkcs12FromFile(pfxPath, Nothing)

        Kept.Load()

        Dim builder = WebApplication.CreateBuilder(New WebApplicationOptions With {.Args = args, .ContentRootPath = BaseDir})
        builder.Logging.SetMinimumLevel(LogLevel.Warning)
        ' Open web sockets must not hold a stop (tests start and stop this program).
        builder.Services.Configure(Of Microsoft.Extensions.Hosting.HostOptions)(Sub(o) o.ShutdownTimeout = TimeSpan.FromSeconds(2))
        builder.WebHost.ConfigureKestrel(
            Sub(k As KestrelServerOptions)
                k.Limits.MaxRequestBodySize = 64L * 1024 * 1024
                k.Listen(IPAddress.Loopback, PortOf("STUB_HTTPS_PORT", 443), Sub(o) o.UseHttps(AddressOf HttpsOptions))
                k.Listen(IPAddress.Loopback, PortOf("STUB_PUSH_PORT", 8443), Sub(o) o.UseHttps(AddressOf HttpsOptions))
                k.Listen(IPAddress.Loopback, PortOf("STUB_HTTP_PORT", 80))
            End Sub)

        Dim app = builder.Build()
        ' A short keep-alive: under Mono the clients' wss:// library holds each send until its
        ' pending read completes, so a frame from the server every second lets sends through.
        WebSocketMiddlewareExtensions.UseWebSockets(app, New WebSocketOptions With {.KeepAliveInterval = TimeSpan.FromSeconds(1)})
        RunExtensions.Run(app, New RequestDelegate(AddressOf Dispatch))

        SmtpServer.Start(PortOf("STUB_SMTP_PORT", 587))
        app.Lifetime.ApplicationStopping.Register(Sub() SmtpServer.StopListening())
        System.Console.WriteLine("stand-in servers listening on 127.0.0.1 (443, 8443, 80; SMTP " & PortOf("STUB_SMTP_PORT", 587) & "), data in " & DataDir)
        app.Run()
    End Sub

#Disable Warning SYSLIB0039
    Private Sub HttpsOptions(h As Microsoft.AspNetCore.Server.Kestrel.Https.HttpsConnectionAdapterOptions)
        h.ServerCertificate = ServerCertificate
        h.SslProtocols = Security.Authentication.SslProtocols.Tls Or Security.Authentication.SslProtocols.Tls11 Or
                         Security.Authentication.SslProtocols.Tls12 Or Security.Authentication.SslProtocols.Tls13
    End Sub
#Enable Warning SYSLIB0039

    Private Function PortOf(name As String, fallback As Integer) As Integer
        Dim value As Integer
        If Integer.TryParse(Environment.GetEnvironmentVariable(name), value) AndAlso value > 0 Then Return value
        Return fallback
    End Function

    Private Function FindBaseDir() As String
        Dim dir = New DirectoryInfo(AppContext.BaseDirectory)
        Do While dir IsNot Nothing
            If File.Exists(Path.Combine(dir.FullName, "Servers.vbproj")) Then Return dir.FullName
            dir = dir.Parent
        Loop
        Return Directory.GetCurrentDirectory()
    End Function

    ''' <summary>Each host name goes to its stand-in; /_stub/ is the inspection and test route on every host.</summary>
    Private Async Function Dispatch(ctx As HttpContext) As Task
        Dim host = ctx.Request.Host.Host.ToLowerInvariant()
        Dim reqPath = If(ctx.Request.Path.Value, "/")
        Dim failure As Exception = Nothing
        Try
            If reqPath.StartsWith("/_stub/", StringComparison.Ordinal) OrElse reqPath = "/_stub" Then
                Await Admin.Handle(ctx)
                Return
            End If
            Select Case host
                Case "updates.example", "update-prod.example", "update-beta.example"
                    Await UpdateService.Handle(ctx)
                Case "host.verify-service.example", "verify-host.example"
                    Await VerifyHost.Handle(ctx)
                Case "logs.futuresdesk.example", "host.example"
                    Await VerifyHost.HandleLogUpload(ctx)
                Case "lib.sms-gateway.example", "demo.sms-gateway.example"
                    Await SmsGateway.Handle(ctx)
                Case "notify-api.line.me"
                    Await Notifiers.HandleLine(ctx)
                Case "api.telegram.org"
                    Await TelegramApi.Handle(ctx)
                Case "push-api.example"
                    Await Notifiers.HandlePush(ctx)
                Case "www.trading-service.example", "www.telemetry.example"
                    Await Notifiers.HandleTelemetry(ctx)
                Case "host.rollover.example", "host-beta.rollover.example"
                    Await RolloverFeed.Handle(ctx)
                Case "relay.example", "relay-one.example"
                    Await Relays.HandleBridge(ctx)
                Case "hooks-a.example", "hooks-b.example", "relay1.example", "relay2.example", "relay-a.example", "relay-b.example"
                    Await Relays.HandleTradingView(ctx)
                Case "relay-two.example", "sync-beta.example"
                    Await SyncRelay.Handle(ctx)
                Case Else
                    Await Http.WriteJson(ctx, 404, New JsonObject From {{"ok", False}, {"error", "unknown_host"}, {"host", host}})
            End Select
        Catch ex As Exception
            System.Console.Error.WriteLine(host & reqPath & ": " & ex.ToString())
            failure = ex
        End Try
        If failure IsNot Nothing AndAlso Not ctx.Response.HasStarted Then
            Await Http.WriteJson(ctx, 500, New JsonObject From {{"ok", False}, {"error", "stand_in_error"}, {"message", failure.Message}})
        End If
    End Function

End Module

''' <summary>Small request/response utilities shared by the stand-ins.</summary>
Public Module Http

    Public ReadOnly JsonWriteOptions As New JsonSerializerOptions With {
        .Encoder = System.Text.Encodings.Web.JavaScriptEncoder.UnsafeRelaxedJsonEscaping
    }

    Public Async Function WriteJson(ctx As HttpContext, status As Integer, body As JsonNode) As Task
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = "application/json; charset=utf-8"
        Dim bytes = Encoding.UTF8.GetBytes(If(body Is Nothing, "null", body.ToJsonString(JsonWriteOptions)))
        ctx.Response.ContentLength = bytes.Length
        Await ctx.Response.Body.WriteAsync(bytes, 0, bytes.Length)
    End Function

    Public Async Function WriteText(ctx As HttpContext, status As Integer, text As String) As Task
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = "text/plain; charset=utf-8"
        Dim bytes = Encoding.UTF8.GetBytes(If(text, ""))
        ctx.Response.ContentLength = bytes.Length
        Await ctx.Response.Body.WriteAsync(bytes, 0, bytes.Length)
    End Function

    Public Async Function ReadBytes(ctx As HttpContext) As Task(Of Byte())
        Using ms As New MemoryStream()
            Await ctx.Request.Body.CopyToAsync(ms)
            Return ms.ToArray()
        End Using
    End Function

    Public Async Function ReadText(ctx As HttpContext) As Task(Of String)
        Return Encoding.UTF8.GetString(Await ReadBytes(ctx))
    End Function

    ''' <summary>The body as a JSON node, or Nothing when it is empty or not JSON.</summary>
    Public Function ParseJson(text As String) As JsonNode
        If String.IsNullOrWhiteSpace(text) Then Return Nothing
        Try
            Return JsonNode.Parse(text)
        Catch ex As JsonException
            Return Nothing
        End Try
    End Function

    ''' <summary>Parameters from the query string, a url-encoded or multipart form, or a JSON object body, as the Bot API and the gateways take them.</summary>
    Public Async Function ReadParameters(ctx As HttpContext) As Task(Of Dictionary(Of String, String))
        Dim result As New Dictionary(Of String, String)(StringComparer.Ordinal)
        For Each pair In ctx.Request.Query
            result(pair.Key) = pair.Value.ToString()
        Next
        If ctx.Request.HasFormContentType Then
            Dim form = Await ctx.Request.ReadFormAsync()
            For Each pair In form
                result(pair.Key) = pair.Value.ToString()
            Next
        ElseIf HttpMethods.IsPost(ctx.Request.Method) OrElse HttpMethods.IsPut(ctx.Request.Method) Then
            Dim obj = TryCast(ParseJson(Await ReadText(ctx)), JsonObject)
            If obj IsNot Nothing Then
                For Each pair In obj
                    result(pair.Key) = If(pair.Value Is Nothing, Nothing, If(pair.Value.GetValueKind() = JsonValueKind.String, pair.Value.GetValue(Of String)(), pair.Value.ToJsonString()))
                Next
            End If
        End If
        Return result
    End Function

    Public Function Sha256Hex(bytes As Byte()) As String
        Return Convert.ToHexString(SHA256.HashData(bytes)).ToLowerInvariant()
    End Function

    Public Function Sha256HexOfFile(filePath As String) As String
        Using fs = File.OpenRead(filePath)
            Return Convert.ToHexString(SHA256.HashData(fs)).ToLowerInvariant()
        End Using
    End Function

    Public Function NowIso() As String
        Return DateTimeOffset.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss.fff'Z'", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Random text from an alphabet, from the system's secure generator.</summary>
    Public Function RandomText(length As Integer, alphabet As String) As String
        Dim sb As New StringBuilder(length)
        For i = 1 To length
            sb.Append(alphabet(RandomNumberGenerator.GetInt32(alphabet.Length)))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>A path below root, or Nothing when the relative path would leave it.</summary>
    Public Function ResolveUnder(root As String, relative As String) As String
        Dim fullRoot = Path.GetFullPath(root).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim full = Path.GetFullPath(Path.Combine(fullRoot, relative.Replace("\"c, "/"c).TrimStart("/"c)))
        If Not full.StartsWith(fullRoot, StringComparison.Ordinal) OrElse full.Length <= fullRoot.Length Then Return Nothing
        Return full
    End Function

    ''' <summary>Child folder whose name matches ignoring case, or Nothing.</summary>
    Public Function FindChildDir(parent As String, name As String) As String
        If String.IsNullOrEmpty(name) OrElse Not Directory.Exists(parent) Then Return Nothing
        For Each d In Directory.GetDirectories(parent)
            If String.Equals(Path.GetFileName(d), name, StringComparison.OrdinalIgnoreCase) Then Return d
        Next
        Return Nothing
    End Function

    Public Async Function SendWsText(socket As System.Net.WebSockets.WebSocket, gate As SemaphoreSlim, text As String) As Task
        If socket Is Nothing OrElse socket.State <> System.Net.WebSockets.WebSocketState.Open Then Return
        Dim bytes = Encoding.UTF8.GetBytes(text)
        Await gate.WaitAsync()
        Try
            Await socket.SendAsync(New ArraySegment(Of Byte)(bytes), System.Net.WebSockets.WebSocketMessageType.Text, True, CancellationToken.None)
        Finally
            gate.Release()
        End Try
    End Function

    ''' <summary>One whole message (text or binary) from the socket; Nothing when it closes.</summary>
    Public Async Function ReceiveWsMessage(socket As System.Net.WebSockets.WebSocket) As Task(Of Tuple(Of System.Net.WebSockets.WebSocketMessageType, Byte()))
        Dim buffer(16383) As Byte
        Using ms As New MemoryStream()
            Do
                Dim result = Await socket.ReceiveAsync(New ArraySegment(Of Byte)(buffer), CancellationToken.None)
                If result.MessageType = System.Net.WebSockets.WebSocketMessageType.Close Then
                    Try
                        Await socket.CloseOutputAsync(System.Net.WebSockets.WebSocketCloseStatus.NormalClosure, "", CancellationToken.None)
                    Catch
                    End Try
                    Return Nothing
                End If
                ms.Write(buffer, 0, result.Count)
                If ms.Length > 8 * 1024 * 1024 Then Throw New InvalidDataException("message too large")
                If result.EndOfMessage Then Return Tuple.Create(result.MessageType, ms.ToArray())
            Loop
        End Using
    End Function

End Module

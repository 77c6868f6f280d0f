' Test helper: answers https://update-prod.example for CtSystemApUpdate inside the test process.
' WebRequest goes through a local proxy (CONNECT) to this TLS listener with the test certificate in data\; the code's URLs stay as they are.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

Friend Class UpdateProdHost
    Implements IDisposable

    ''' <summary>
    ''' Binds to loopback with port 0, so the OS picks a free port. The constructor reads it back to
    ''' build the proxy address.
    ''' </summary>
    Private ReadOnly Listener As TcpListener
    Private ReadOnly Cert As X509Certificate2
    Private ReadOnly OldProxy As IWebProxy
    Private ReadOnly OldCallback As RemoteCertificateValidationCallback

    ' 檢查更新的回應 (JSON) 與可下載的檔案 (路徑 -> 內容)
    Public Property CheckJson As String = "{""ok"":true,""update"":false,""reason"":""latest""}"
    ''' <summary>
    ''' Keyed by request path without the query string, to match how Serve looks files up.
    ''' </summary>
    Public ReadOnly Files As New Dictionary(Of String, Byte())
    ''' <summary>
    ''' Every request target, query included, in arrival order. Serve locks it because each
    ''' connection runs on its own thread.
    ''' </summary>
    Public ReadOnly Requests As New List(Of String)

    Public Sub New()
        ' The same certificate is served over TLS and compared by hash in the validation callback
        ' below.
        Cert = New X509Certificate2(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "update-prod.example.pfx"), "test")
        Listener = New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        ' A background thread, so a blocked accept does not keep the test process alive.
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()

        ' The proxy and callback are process-wide. The old ones are saved so Dispose can put them
        ' back, and until then every WebRequest in the process goes through this host.
        OldProxy = WebRequest.DefaultWebProxy
        OldCallback = ServicePointManager.ServerCertificateValidationCallback
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & CType(Listener.LocalEndpoint, IPEndPoint).Port & "/")
        ' Accepts only a certificate whose hash equals the test certificate's, so validation does
        ' not depend on the machine's trust store.
        ServicePointManager.ServerCertificateValidationCallback = Function(sender, c, chain, errors) c IsNot Nothing AndAlso c.GetCertHashString() = Cert.GetCertHashString()
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                ' Listener.Stop in Dispose makes this call throw, which ends the loop through the
                ' Catch.
                Dim client As TcpClient = Listener.AcceptTcpClient()
                Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
                t.Start()
            Loop
        Catch ex As Exception
            ' listener stopped
        End Try
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            Using client
                Dim net As NetworkStream = client.GetStream()
                ' Only the first line of the proxy header is used; any other header lines are
                ' ignored.
                Dim connectLine As String = ReadHead(net).Split({vbCrLf}, StringSplitOptions.None)(0)
                ' Only a CONNECT tunnel to the update host on port 443 is answered. Anything else
                ' just closes the connection.
                If Not connectLine.StartsWith("CONNECT update-prod.example:443", StringComparison.OrdinalIgnoreCase) Then Exit Sub
                ' After this reply the client starts TLS on the same socket, so the header must
                ' have been read exactly up to its blank line.
                Dim ok As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                net.Write(ok, 0, ok.Length)

                Using tls As New SslStream(net, False)
                    ' TLS 1.2 only, no client certificate, no revocation check.
                    tls.AuthenticateAsServer(Cert, False, SslProtocols.Tls12, False)
                    ' The request target is the second token of the request line, for example the
                    ' check path with its query.
                    Dim target As String = ReadHead(tls).Split(" "c)(1)
                    SyncLock Requests
                        Requests.Add(target)
                    End SyncLock

                    Dim status As String = "200 OK"
                    Dim body As Byte()
                    ' The query is stripped for routing, so the check path is answered whatever
                    ' its parameters.
                    Dim pathOnly As String = target.Split("?"c)(0)
                    If pathOnly = "/api/ap/updates/check" Then
                        body = Encoding.UTF8.GetBytes(CheckJson)
                    ElseIf Files.ContainsKey(pathOnly) Then
                        body = Files(pathOnly)
                    Else
                        status = "404 Not Found"
                        body = Encoding.UTF8.GetBytes("not found")
                    End If

                    ' One request per connection: the exact Content-Length and Connection: close
                    ' let the client end the exchange.
                    Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    tls.Write(head, 0, head.Length)
                    tls.Write(body, 0, body.Length)
                    tls.Flush()
                End Using
            End Using
        Catch ex As Exception
            ' the client went away
        End Try
    End Sub

    ' 讀到空白行為止，傳回整個標頭
    Private Shared Function ReadHead(s As Stream) As String
        ' Reads one byte at a time so that nothing past the blank line is consumed. Each byte
        ' becomes one char, which fits ASCII headers. At end of stream it returns what it has,
        ' which may be partial or empty.
        Dim sb As New StringBuilder()
        Do
            Dim b As Integer = s.ReadByte()
            If b < 0 Then Exit Do
            sb.Append(ChrW(b))
            ' Compares only the last four characters, stopping at the first CRLF CRLF.
            If sb.Length >= 4 AndAlso sb.ToString(sb.Length - 4, 4) = vbCrLf & vbCrLf Then Exit Do
        Loop
        Return sb.ToString()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        WebRequest.DefaultWebProxy = OldProxy
        ServicePointManager.ServerCertificateValidationCallback = OldCallback
        ' The proxy is restored before the listener stops, so no new request in the process is
        ' sent to a closed port.
        Listener.Stop()
    End Sub
End Class

' Stand-in for the mail providers' SMTP submission servers (port 587, plain or STARTTLS with the
' stand-in certificate, AUTH LOGIN/PLAIN) that the notification sender uses; not a real mail
' server. It delivers nothing: each mail it is given is kept (sender, recipients, subject, text).
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Text.RegularExpressions

Public Module SmtpServer

    Private Listener As TcpListener

    Public Sub Start(port As Integer)
        Listener = New TcpListener(IPAddress.Loopback, port)
        Listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Listener.Start()
        Task.Run(Async Function()
                     Do
                         Dim client As TcpClient
                         Try
                             client = Await Listener.AcceptTcpClientAsync()
                         Catch ex As Exception When TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is SocketException
                             Exit Do
                         End Try
                         Dim ignored = Task.Run(Function() Serve(client))
                     Loop
                 End Function)
    End Sub

    Public Sub StopListening()
        Listener?.Stop()
    End Sub

    Private Class Session
        Public Reader As StreamReader
        Public Writer As StreamWriter
        Public Tls As Boolean
        Public User As String = ""
        Public From As String = ""
        Public Recipients As New List(Of String)()
    End Class

    Private Sub Attach(s As Session, stream As Stream)
        s.Reader = New StreamReader(stream, New UTF8Encoding(False), False, 8192, True)
        s.Writer = New StreamWriter(stream, New UTF8Encoding(False), 8192, True) With {.NewLine = vbCrLf, .AutoFlush = True}
    End Sub

    Private Async Function Serve(client As TcpClient) As Task
        Using client
            Dim net As Stream = client.GetStream()
            Dim s As New Session()
            Attach(s, net)
            Try
                Await s.Writer.WriteLineAsync("220 smtp.stand-in ESMTP ready")
                Do
                    Dim line = Await s.Reader.ReadLineAsync()
                    If line Is Nothing Then Exit Do
                    Dim verb = line.Split(" "c)(0).ToUpperInvariant()
                    Select Case verb
                        Case "EHLO"
                            Await s.Writer.WriteLineAsync("250-smtp.stand-in")
                            If Not s.Tls Then Await s.Writer.WriteLineAsync("250-STARTTLS")
                            Await s.Writer.WriteLineAsync("250-AUTH LOGIN PLAIN")
                            Await s.Writer.WriteLineAsync("250-8BITMIME")
                            ' The SIZE limit is announced but never enforced, because DATA reads
                            ' any length. A server that announces SIZE refuses larger mail
                            ' instead.
                            Await s.Writer.WriteLineAsync("250 SIZE 36700160")
                        Case "HELO"
                            Await s.Writer.WriteLineAsync("250 smtp.stand-in")
                        Case "STARTTLS"
                            Await s.Writer.WriteLineAsync("220 2.0.0 Ready to start TLS")
                            Dim ssl As New SslStream(net, False)
                            Await ssl.AuthenticateAsServerAsync(Program.ServerCertificate, False, Security.Authentication.SslProtocols.None, False)
                            net = ssl
                            s.Tls = True
                            Attach(s, net)
                            ' Only the user is cleared here. A sender or recipients given before
                            ' STARTTLS are kept, whereas a standard SMTP server forgets everything
                            ' it learned before the TLS handshake.
                            s.User = ""
                        Case "AUTH"
                            Await Authenticate(s, line)
                        ' MAIL is accepted with or without a successful AUTH and before STARTTLS.
                        ' A provider's submission server instead answers 530 until the client has
                        ' authenticated.
                        Case "MAIL"
                            s.From = AddressOf_(line)
                            s.Recipients.Clear()
                            Await s.Writer.WriteLineAsync("250 2.1.0 OK")
                        Case "RCPT"
                            If s.From = "" Then
                                Await s.Writer.WriteLineAsync("503 5.5.1 MAIL first")
                            Else
                                s.Recipients.Add(AddressOf_(line))
                                Await s.Writer.WriteLineAsync("250 2.1.5 OK")
                            End If
                        Case "DATA"
                            If s.Recipients.Count = 0 Then
                                Await s.Writer.WriteLineAsync("503 5.5.1 RCPT first")
                            Else
                                Await s.Writer.WriteLineAsync("354 End data with <CR><LF>.<CR><LF>")
                                Dim data As New StringBuilder()
                                Do
                                    Dim dataLine = Await s.Reader.ReadLineAsync()
                                    If dataLine Is Nothing OrElse dataLine = "." Then Exit Do
                                    If dataLine.StartsWith("..") Then dataLine = dataLine.Substring(1)
                                    data.Append(dataLine).Append(vbCrLf)
                                Loop
                                Dim keptItem = KeepMail(s, data.ToString())
                                Await s.Writer.WriteLineAsync("250 2.0.0 OK queued as mail-" & keptItem("seq").ToString())
                                s.From = ""
                                s.Recipients.Clear()
                            End If
                        Case "RSET"
                            s.From = ""
                            s.Recipients.Clear()
                            Await s.Writer.WriteLineAsync("250 2.0.0 OK")
                        Case "NOOP"
                            Await s.Writer.WriteLineAsync("250 2.0.0 OK")
                        Case "QUIT"
                            Await s.Writer.WriteLineAsync("221 2.0.0 Bye")
                            Exit Do
                        Case Else
                            Await s.Writer.WriteLineAsync("502 5.5.2 Command not recognized")
                    End Select
                Loop
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is Security.Authentication.AuthenticationException OrElse TypeOf ex Is ObjectDisposedException
            End Try
        End Using
    End Function

    Private Async Function Authenticate(s As Session, line As String) As Task
        Dim parts = line.Split(" "c, StringSplitOptions.RemoveEmptyEntries)
        Dim mechanism = If(parts.Length > 1, parts(1).ToUpperInvariant(), "")
        Dim user As String = Nothing
        Dim password As String = Nothing
        Try
            If mechanism = "PLAIN" Then
                Dim payload = If(parts.Length > 2, parts(2), Nothing)
                If payload Is Nothing Then
                    Await s.Writer.WriteLineAsync("334 ")
                    payload = Await s.Reader.ReadLineAsync()
                End If
                Dim fields = Encoding.UTF8.GetString(Convert.FromBase64String(payload)).Split(ChrW(0))
                If fields.Length = 3 Then
                    user = fields(1)
                    password = fields(2)
                End If
            ElseIf mechanism = "LOGIN" Then
                If parts.Length > 2 Then
                    user = Encoding.UTF8.GetString(Convert.FromBase64String(parts(2)))
                Else
                    Await s.Writer.WriteLineAsync("334 VXNlcm5hbWU6")
                    user = Encoding.UTF8.GetString(Convert.FromBase64String(Await s.Reader.ReadLineAsync()))
                End If
                Await s.Writer.WriteLineAsync("334 UGFzc3dvcmQ6")
                password = Encoding.UTF8.GetString(Convert.FromBase64String(Await s.Reader.ReadLineAsync()))
            Else
                Await s.Writer.WriteLineAsync("504 5.5.4 Unrecognized authentication type")
                Return
            End If
        Catch ex As FormatException
            user = Nothing
        End Try
        ' Any non-empty user and password pass and are never checked against an account. A real
        ' provider's server rejects unknown credentials with 535.
        If String.IsNullOrEmpty(user) OrElse String.IsNullOrEmpty(password) Then
            Await s.Writer.WriteLineAsync("535 5.7.8 Authentication credentials invalid")
            Return
        End If
        s.User = user
        Await s.Writer.WriteLineAsync("235 2.7.0 Authentication successful")
    End Function

    Private Function AddressOf_(line As String) As String
        Dim m = Regex.Match(line, "<([^>]*)>")
        If m.Success Then Return m.Groups(1).Value
        Dim colon = line.IndexOf(":"c)
        Return If(colon < 0, "", line.Substring(colon + 1).Trim())
    End Function

    ''' <summary>Keeps the mail with its headers decoded (encoded words, base64 / quoted-printable text).</summary>
    Private Function KeepMail(s As Session, raw As String) As JsonObject
        Dim split = raw.IndexOf(vbCrLf & vbCrLf, StringComparison.Ordinal)
        Dim headerText = If(split < 0, raw, raw.Substring(0, split))
        Dim body = If(split < 0, "", raw.Substring(split + 4))
        Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim lastKey As String = Nothing
        For Each h In headerText.Split({vbCrLf}, StringSplitOptions.None)
            If (h.StartsWith(" ") OrElse h.StartsWith(vbTab)) AndAlso lastKey IsNot Nothing Then
                headers(lastKey) &= " " & h.Trim()
            Else
                Dim c = h.IndexOf(":"c)
                If c > 0 Then
                    lastKey = h.Substring(0, c).Trim()
                    headers(lastKey) = h.Substring(c + 1).Trim()
                End If
            End If
        Next
        Dim text = DecodeBody(body, If(headers.GetValueOrDefault("Content-Transfer-Encoding"), ""), If(headers.GetValueOrDefault("Content-Type"), ""))
        Dim recipients As New JsonArray()
        For Each r In s.Recipients
            recipients.Add(r)
        Next
        Return Kept.Add("mail", New JsonObject From {
            {"via", "smtp"},
            {"tls", s.Tls},
            {"user", s.User},
            {"from", s.From},
            {"to", recipients},
            {"subject", DecodeWords(If(headers.GetValueOrDefault("Subject"), ""))},
            {"text", text},
            {"raw", raw}
        })
    End Function

    Private Function DecodeWords(value As String) As String
        Return Regex.Replace(value, "=\?([^?]+)\?([BbQq])\?([^?]*)\?=\s*",
            Function(m)
                Try
                    Dim enc = Encoding.GetEncoding(m.Groups(1).Value)
                    If m.Groups(2).Value.ToUpperInvariant() = "B" Then Return enc.GetString(Convert.FromBase64String(m.Groups(3).Value))
                    Return enc.GetString(QuotedPrintable(m.Groups(3).Value.Replace("_"c, " "c)))
                Catch ex As Exception
                    Return m.Value
                End Try
            End Function)
    End Function

    Private Function DecodeBody(body As String, transferEncoding As String, contentType As String) As String
        Dim charsetMatch = Regex.Match(contentType, "charset=""?([^"";\s]+)", RegexOptions.IgnoreCase)
        Dim enc As Encoding = Encoding.UTF8
        Try
            If charsetMatch.Success Then enc = Encoding.GetEncoding(charsetMatch.Groups(1).Value)
        Catch ex As ArgumentException
        End Try
        Try
            Select Case transferEncoding.Trim().ToLowerInvariant()
                Case "base64"
                    Return enc.GetString(Convert.FromBase64String(Regex.Replace(body, "\s", "")))
                Case "quoted-printable"
                    Return enc.GetString(QuotedPrintable(Regex.Replace(body, "=\r\n", "")))
            End Select
        Catch ex As FormatException
        End Try
        Return body.TrimEnd()
    End Function

    Private Function QuotedPrintable(text As String) As Byte()
        Dim bytes As New List(Of Byte)()
        Dim i = 0
        Do While i < text.Length
            If text(i) = "="c AndAlso i + 2 < text.Length AndAlso Uri.IsHexDigit(text(i + 1)) AndAlso Uri.IsHexDigit(text(i + 2)) Then
                bytes.Add(Convert.ToByte(text.Substring(i + 1, 2), 16))
                i += 3
            Else
                bytes.AddRange(Encoding.UTF8.GetBytes(text(i).ToString()))
                i += 1
            End If
        Loop
        Return bytes.ToArray()
    End Function

End Module

' Stand-in for the SMS gateway (lib.sms-gateway.example and demo.sms-gateway.example,
' POST /admin/api/api_server, multipart fields encrypted, tag, phone, message); not the real
' service. It decrypts `encrypted` (RSA, PKCS#1 v1.5) with the private half of the key pair
' whose public half ships as 001_BrilaVex/src/public.pem, accepts only the service names in
' data/stub.ini, and keeps each message instead of sending it.
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

Public Module SmsGateway

    Private ReadOnly KeyGate As New Object()
    Private Key As RSA

    Private Function GetKey() As RSA
        SyncLock KeyGate
            If Key Is Nothing Then
                Dim rsa = System.Security.Cryptography.RSA.Create()
                rsa.ImportFromPem(File.ReadAllText(Path.Combine(Program.DataDir, "sms-gateway-private.pem")))
                Key = rsa
            End If
            Return Key
        End SyncLock
    End Function

    Public Async Function Handle(ctx As HttpContext) As Task
        If Not HttpMethods.IsPost(ctx.Request.Method) OrElse Not String.Equals(ctx.Request.Path.Value, "/admin/api/api_server", StringComparison.Ordinal) Then
            Await Http.WriteJson(ctx, 404, New JsonObject From {{"status", "error"}, {"message", "not found"}})
            Return
        End If
        Dim p = Await Http.ReadParameters(ctx)
        Dim encrypted = If(p.GetValueOrDefault("encrypted"), "")
        Dim phone = If(p.GetValueOrDefault("phone"), "").Trim()
        Dim message = If(p.GetValueOrDefault("message"), "")
        Dim tag = If(p.GetValueOrDefault("tag"), "")

        Dim service As String = Nothing
        Try
            service = Encoding.UTF8.GetString(GetKey().Decrypt(Convert.FromBase64String(encrypted), RSAEncryptionPadding.Pkcs1))
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is CryptographicException
            service = Nothing
        End Try
        If service Is Nothing OrElse Not StubConfig.GetList("sms", "services").Contains(service) Then
            Kept.Add("sms-refused", New JsonObject From {{"host", ctx.Request.Host.Host}, {"phone", phone}, {"tag", tag}, {"reason", "bad_encrypted"}})
            Await Http.WriteJson(ctx, 403, New JsonObject From {{"status", "error"}, {"message", "encrypted service name rejected"}})
            Return
        End If
        Dim digits = Regex.Replace(phone, "[^\d]", "")
        If Not Regex.IsMatch(digits, "^(09\d{8}|8869\d{8})$") Then
            Await Http.WriteJson(ctx, 400, New JsonObject From {{"status", "error"}, {"message", "invalid phone"}})
            Return
        End If
        If String.IsNullOrWhiteSpace(message) Then
            Await Http.WriteJson(ctx, 400, New JsonObject From {{"status", "error"}, {"message", "empty message"}})
            Return
        End If
        Dim codeMatch = Regex.Match(message, "(\d{6})")
        Dim keptItem = Kept.Add("sms", New JsonObject From {
            {"host", ctx.Request.Host.Host},
            {"demo", ctx.Request.Host.Host.StartsWith("demo.", StringComparison.OrdinalIgnoreCase)},
            {"service", service},
            {"tag", tag},
            {"phone", phone},
            {"message", message},
            {"code", If(codeMatch.Success, codeMatch.Groups(1).Value, Nothing)}
        })
        Await Http.WriteJson(ctx, 200, New JsonObject From {{"status", "success"}, {"message_id", "sms-" & keptItem("seq").ToString()}, {"phone", phone}})
    End Function

End Module

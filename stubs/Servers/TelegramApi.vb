' Stand-in for the Telegram Bot API (api.telegram.org/bot<token>/<method>); not the real
' service. getMe, sendMessage, sendDocument and getUpdates, with the Bot API's reply shape
' ({ok, result} or {ok:false, error_code, description}). A chat exists once it has written to the
' bot, which a test does through POST /_stub/telegram/chat; messages and documents sent to it
' are kept.
Imports System.Text.RegularExpressions

Public Module TelegramApi

    Private Class Bot
        Public Updates As New List(Of JsonObject)()
        Public Chats As New Dictionary(Of String, JsonObject)(StringComparer.Ordinal)
        Public NextUpdateId As Long = 100000001
        Public NextMessageId As Long = 1
    End Class

    Private ReadOnly Gate As New Object()
    Private ReadOnly Bots As New Dictionary(Of String, Bot)(StringComparer.Ordinal)
    Private ReadOnly TokenPattern As New Regex("^\d{1,12}:[A-Za-z0-9_-]{1,64}$")

    Private Function GetBot(token As String) As Bot
        Dim bot As Bot = Nothing
        If Not Bots.TryGetValue(token, bot) Then
            bot = New Bot()
            Bots(token) = bot
        End If
        Return bot
    End Function

    Private Function Err(code As Integer, description As String) As JsonObject
        Return New JsonObject From {{"ok", False}, {"error_code", code}, {"description", description}}
    End Function

    Private Function Unix() As Long
        Return DateTimeOffset.UtcNow.ToUnixTimeSeconds()
    End Function

    Public Async Function Handle(ctx As HttpContext) As Task
        Dim m = Regex.Match(If(ctx.Request.Path.Value, ""), "^/bot([^/]+)/([A-Za-z]+)$")
        If Not m.Success Then
            Await Http.WriteJson(ctx, 404, Err(404, "Not Found"))
            Return
        End If
        Dim token = Uri.UnescapeDataString(m.Groups(1).Value)
        Dim method = m.Groups(2).Value
        ' Any token that matches TokenPattern is accepted, and GetBot creates a fresh Bot for it
        ' on first use, whereas the Bot API answers 401 Unauthorized to a token it did not issue.
        If Not TokenPattern.IsMatch(token) Then
            Await Http.WriteJson(ctx, 401, Err(401, "Unauthorized"))
            Return
        End If

        Dim p As Dictionary(Of String, String)
        Dim document As IFormFile = Nothing
        If ctx.Request.HasFormContentType Then
            Dim form = Await ctx.Request.ReadFormAsync()
            p = New Dictionary(Of String, String)(StringComparer.Ordinal)
            For Each pair In ctx.Request.Query
                p(pair.Key) = pair.Value.ToString()
            Next
            For Each pair In form
                p(pair.Key) = pair.Value.ToString()
            Next
            document = form.Files.GetFile("document")
        Else
            p = Await Http.ReadParameters(ctx)
        End If

        Select Case method.ToLowerInvariant()
            Case "getme"
                Dim botId = Long.Parse(token.Substring(0, token.IndexOf(":"c)))
                ' The names are fixed and built from the token's numeric part, where the Bot API
                ' returns the names set for that bot.
                Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"result", New JsonObject From {{"id", botId}, {"is_bot", True}, {"first_name", "Stand-in bot"}, {"username", "stand_in_" & botId & "_bot"}}}})

            Case "getupdates"
                Dim offset As Long = 0
                ' Only offset is read, and limit and timeout are ignored. The call never waits and
                ' returns every kept update, while the Bot API long-polls for up to timeout
                ' seconds and returns at most limit updates.
                Long.TryParse(p.GetValueOrDefault("offset"), offset)
                Dim result As New JsonArray()
                SyncLock Gate
                    Dim bot = GetBot(token)
                    ' As the Bot API does, an offset confirms (drops) the updates before it.
                    If offset > 0 Then bot.Updates.RemoveAll(Function(u) u("update_id").GetValue(Of Long)() < offset)
                    For Each u In bot.Updates
                        result.Add(u.DeepClone())
                    Next
                End SyncLock
                Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"result", result}})

            Case "sendmessage", "senddocument"
                Dim chatId = If(p.GetValueOrDefault("chat_id"), "").Trim()
                If chatId = "" Then
                    Await Http.WriteJson(ctx, 400, Err(400, "Bad Request: chat_id is empty"))
                    Return
                End If
                Dim chat As JsonObject = Nothing
                Dim messageId As Long
                SyncLock Gate
                    Dim bot = GetBot(token)
                    If bot.Chats.TryGetValue(chatId, chat) Then
                        messageId = bot.NextMessageId
                        bot.NextMessageId += 1
                    End If
                End SyncLock
                If chat Is Nothing Then
                    Await Http.WriteJson(ctx, 400, Err(400, "Bad Request: chat not found"))
                    Return
                End If
                ' The result has no from field, which the Bot API fills with the sending bot.
                Dim result As New JsonObject From {{"message_id", messageId}, {"date", Unix()}, {"chat", chat.DeepClone()}}
                If method.ToLowerInvariant() = "sendmessage" Then
                    Dim text = p.GetValueOrDefault("text")
                    If String.IsNullOrEmpty(text) Then
                        Await Http.WriteJson(ctx, 400, Err(400, "Bad Request: message text is empty"))
                        Return
                    End If
                    If text.Length > 4096 Then
                        Await Http.WriteJson(ctx, 400, Err(400, "Bad Request: message is too long"))
                        Return
                    End If
                    result("text") = text
                    Kept.Add("telegram", New JsonObject From {{"method", "sendMessage"}, {"token", token}, {"chat_id", chatId}, {"text", text}, {"parse_mode", p.GetValueOrDefault("parse_mode")}, {"message_id", messageId}})
                Else
                    ' Only an uploaded multipart file named document counts. The Bot API also
                    ' accepts a file_id or an HTTP URL string here, which this code treats as no
                    ' document.
                    If document Is Nothing Then
                        Await Http.WriteJson(ctx, 400, Err(400, "Bad Request: there is no document in the request"))
                        Return
                    End If
                    Dim bytes As Byte()
                    Using ms As New MemoryStream()
                        Await document.CopyToAsync(ms)
                        bytes = ms.ToArray()
                    End Using
                    If bytes.Length = 0 Then
                        Await Http.WriteJson(ctx, 400, Err(400, "Bad Request: file must be non-empty"))
                        Return
                    End If
                    Dim fileName = If(document.FileName, "document")
                    Dim text As String = Nothing
                    Try
                        If bytes.Length <= 1024 * 1024 Then text = New UTF8Encoding(False, True).GetString(bytes)
                    Catch ex As DecoderFallbackException
                        text = Nothing
                    End Try
                    result("document") = New JsonObject From {{"file_name", fileName}, {"file_size", bytes.Length}, {"file_id", "doc-" & Http.Sha256Hex(bytes).Substring(0, 24)}}
                    If p.ContainsKey("caption") Then result("caption") = p("caption")
                    Kept.Add("telegram", New JsonObject From {{"method", "sendDocument"}, {"token", token}, {"chat_id", chatId}, {"file_name", fileName}, {"size", bytes.Length}, {"sha256", Http.Sha256Hex(bytes)}, {"caption", p.GetValueOrDefault("caption")}, {"text", text}, {"message_id", messageId}})
                End If
                Await Http.WriteJson(ctx, 200, New JsonObject From {{"ok", True}, {"result", result}})

            Case Else
                Await Http.WriteJson(ctx, 404, Err(404, "Not Found: method not found"))
        End Select
    End Function

    ''' <summary>Test route: a user writes to the bot; the chat exists from then on and getUpdates shows the message.</summary>
    Public Function AdminAddChat(token As String, chatId As String, text As String, firstName As String) As JsonObject
        If Not TokenPattern.IsMatch(If(token, "")) Then Return Err(400, "token must look like 123456:ABC")
        Dim idValue As Long
        If Not Long.TryParse(chatId, idValue) Then Return Err(400, "chat_id must be a number")
        SyncLock Gate
            Dim bot = GetBot(token)
            Dim chat As New JsonObject From {{"id", idValue}, {"first_name", If(String.IsNullOrEmpty(firstName), "Tester", firstName)}, {"type", "private"}}
            bot.Chats(chatId) = chat
            Dim update As New JsonObject From {
                {"update_id", bot.NextUpdateId},
                {"message", New JsonObject From {
                    {"message_id", bot.NextMessageId},
                    {"from", New JsonObject From {{"id", idValue}, {"is_bot", False}, {"first_name", chat("first_name").ToString()}}},
                    {"chat", chat.DeepClone()},
                    {"date", Unix()},
                    {"text", If(String.IsNullOrEmpty(text), "hi", text)}
                }}
            }
            bot.NextUpdateId += 1
            bot.NextMessageId += 1
            bot.Updates.Add(update)
            Return New JsonObject From {{"ok", True}, {"result", update.DeepClone()}}
        End SyncLock
    End Function

End Module

Imports System.Net.Http

Namespace Telegram
    ''' <summary>
    ''' Telegram Bot API 推播（HttpClient）：先設定 token 與 chat_id，再呼叫 sendMessage.send / SendFile.send。
    ''' 傳送失敗時拋出例外，呼叫端保留未傳送的列待下次重送。
    ''' </summary>
    Public Module bot
        ''' <summary>
        ''' Every request URL carries token. The send methods take their chat id as an argument and
        ''' do not read chat_id.
        ''' </summary>
        Public token As String = ""
        Public chat_id As String = ""
        Private Const ApiBaseUrl As String = "https://api.telegram.org"

        ''' <summary>
        ''' One client serves every call. A request running past 30 seconds is cancelled, and
        ''' .Result surfaces that as an AggregateException.
        ''' </summary>
        Private ReadOnly Client As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(30)}

        '--> 組出 Bot API 方法的網址
        Public Function GetMethodUrl(ByVal method As String) As String
            ' The token follows "bot" in the path, and the Bot API method name becomes the last
            ' path segment.
            Return $"{ApiBaseUrl}/bot{token}/{method}"
        End Function

        '--> 送出並確認 Bot API 回覆 ok
        Friend Function Post(ByVal method As String, ByVal content As HttpContent) As String
            ' The .Result calls block the calling thread until the reply and its body arrive.
            Using response As HttpResponseMessage = Client.PostAsync(GetMethodUrl(method), content).Result
                ' The body is read before the status check, so a failed call can report the
                ' server's reply.
                Dim body As String = response.Content.ReadAsStringAsync().Result
                If Not response.IsSuccessStatusCode Then
                    ' The message carries the numeric status and the raw reply. This exception is
                    ' what callers use to keep unsent rows.
                    Throw New HttpRequestException($"Telegram {method} 失敗 ({CInt(response.StatusCode)}) : {body}")
                End If
                Return body
            End Using
        End Function

        Public Class sendMessage
            '--> 文字訊息 (sendMessage)
            Public Shared Function BuildContent(ByVal chatId As String, ByVal text As String) As HttpContent
                Return New FormUrlEncodedContent(New Dictionary(Of String, String) From {
                    {"chat_id", chatId},
                    {"text", text}
                })
            End Function

            Public Shared Function send(ByVal chatId As String, ByVal text As String) As String
                Using content As HttpContent = BuildContent(chatId, text)
                    Return Post("sendMessage", content)
                End Using
            End Function
        End Class

        Public Class SendFile
            '--> 檔案 (sendDocument)
            Public Shared Function BuildContent(ByVal chatId As String, ByVal filePath As String) As HttpContent
                Dim form As New MultipartFormDataContent()
                form.Add(New StringContent(chatId), "chat_id")
                ' The whole file is loaded into memory, so a missing or unreadable file throws
                ' before any request is made.
                Dim fileContent As New ByteArrayContent(IO.File.ReadAllBytes(filePath))
                fileContent.Headers.ContentType = New Headers.MediaTypeHeaderValue("application/octet-stream")
                ' Backslashes become slashes first, so a Windows-style path yields only its last
                ' segment as the uploaded file name.
                form.Add(fileContent, "document", IO.Path.GetFileName(filePath.Replace("\", "/")))
                Return form
            End Function

            Public Shared Function send(ByVal chatId As String, ByVal filePath As String) As String
                ' Disposing the multipart form also disposes the string and file parts added to
                ' it.
                Using content As HttpContent = BuildContent(chatId, filePath)
                    Return Post("sendDocument", content)
                End Using
            End Function
        End Class
    End Module
End Namespace

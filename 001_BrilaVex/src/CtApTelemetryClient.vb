' Sends usage telemetry for a trading client to a remote HTTP endpoint. Broker activation and
' order fill events are each built as a flat JSON object from trimmed, normalized inputs, then
' posted with a token header. Callers set the module properties and call Initialize before
' reporting, because every post reads BaseUrl, TelemetryToken, Product and ClientVersion at send
' time. The Background variants queue the async reporters on the thread pool and discard both
' result and exceptions. The Async variants return a TelemetryResult holding the HTTP status, the
' server fields or a failure reason.
Imports System.Globalization
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json.Linq

Public Module CtApTelemetryClient

    ''' <summary>
    ''' One client is shared by every post, so Initialize must set its Timeout before the first
    ''' request, because HttpClient rejects such changes once it has sent one.
    ''' </summary>
    Private ReadOnly Http As New HttpClient()

    Public Property BaseUrl As String = "https://www.trading-service.example"
    Public Property TelemetryToken As String = ""
    Public Property Product As String = "fenvodex"
    Public Property ClientVersion As String = ""
    Public Property DefaultOrderDevice As String = "CT"

    Public Sub Initialize()
        ' This setting is process-wide for the ServicePointManager stack, so it affects every
        ' outgoing connection, not just telemetry.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Http.Timeout = TimeSpan.FromSeconds(5)
    End Sub

    ''' <summary>
    ''' Each part is trimmed and Nothing becomes empty, e.g. (" u1 ", Nothing, "D:\x") gives
    ''' "u1++D:\x".
    ''' </summary>
    Public Function BuildApId(DeviceUuid As String, Email As String, FolderPath As String) As String
        Return $"{SafeText(DeviceUuid)}+{SafeText(Email)}+{SafeText(FolderPath)}"
    End Function

    Public Sub ReportBrokerActiveBackground(Email As String, Broker As String, ApId As String)
        ' The caller returns at once, and the event time is taken only when the background task
        ' builds the payload, since OccurredAt is left as Nothing.
        SafeFireAndForget(Async Function() As System.Threading.Tasks.Task
                              Await ReportBrokerActiveAsync(Email, Broker, ApId).ConfigureAwait(False)
                          End Function)
    End Sub

    Public Sub ReportOrderFillBackground(Email As String,
                                         Broker As String,
                                         Lots As Decimal,
                                         EventId As String,
                                         ApId As String,
                                         Optional OrderDevice As String = "",
                                         Optional TradeMarket As String = "",
                                         Optional TradeSymbol As String = "")
        SafeFireAndForget(Async Function() As System.Threading.Tasks.Task
                              Await ReportOrderFillAsync(Email, Broker, Lots, EventId, ApId, OrderDevice, TradeMarket, TradeSymbol).ConfigureAwait(False)
                          End Function)
    End Sub

    Private Function FormatOccurredAt(OccurredAt As Date?) As String
        ' A missing time falls back to local clock time, not UTC; the invariant culture keeps the
        ' slash and colon separators fixed.
        Return (If(OccurredAt, Date.Now)).ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    Private Function NormalizeProduct(ProductValue As String) As String
        Dim value = SafeText(ProductValue).ToLowerInvariant()
        ' A blank value falls back to the Product property untrimmed, and both reporters pass
        ' Product itself, so a blank Product is sent as it stands.
        Return If(value = "", Product, value)
    End Function

    Private Function NormalizeTradeMarket(TradeMarket As String) As String
        Dim value = SafeText(TradeMarket).Replace(" ", "")
        ' Spaces are removed before comparing, so only the two exact literals pass; anything else,
        ' including empty input, becomes the fixed placeholder literal.
        Return If(value = "國內" OrElse value = "海外", value, "未提供")
    End Function

    Private Function NormalizeTradeSymbol(TradeSymbol As String) As String
        Dim value = SafeText(TradeSymbol).Replace(" ", "")
        ' Removes every space and upper-cases, e.g. " tx f " becomes "TXF"; empty input gets the
        ' same placeholder used for markets.
        Return If(value = "", "未提供", value.ToUpperInvariant())
    End Function

    Private Function SafeText(Value As String) As String
        ' Every payload string passes through here, so Nothing is sent as empty text rather than
        ' JSON null.
        Return If(Value Is Nothing, "", Value.Trim())
    End Function

    Private Sub SafeFireAndForget(Work As Func(Of Task))
        ' Every exception is swallowed and the returned Task is not kept, so failures never reach
        ' the caller.
        Task.Run(Async Function() As Task
                     Try
                         Await Work().ConfigureAwait(False)
                     Catch
                     End Try
                 End Function)
    End Sub

    Public Async Function ReportBrokerActiveAsync(Email As String,
                                                  Broker As String,
                                                  ApId As String,
                                                  Optional OccurredAt As Date? = Nothing) As Task(Of TelemetryResult)

        Dim Payload As New JObject From {
            {"event_type", "broker_active"},
            {"product", NormalizeProduct(Product)},
            {"email", SafeText(Email)},
            {"broker", SafeText(Broker)},
            {"occurred_at", FormatOccurredAt(OccurredAt)},
            {"ap_id", SafeText(ApId)},
            {"client_version", SafeText(ClientVersion)}
        }

        Return Await PostTelemetryAsync(Payload).ConfigureAwait(False)
    End Function

    Public Async Function ReportOrderFillAsync(Email As String,
                                               Broker As String,
                                               Lots As Decimal,
                                               EventId As String,
                                               ApId As String,
                                               Optional OrderDevice As String = "",
                                               Optional TradeMarket As String = "",
                                               Optional TradeSymbol As String = "",
                                               Optional OccurredAt As Date? = Nothing) As Task(Of TelemetryResult)

        ' A missing or whitespace-only device falls back to DefaultOrderDevice, e.g. "  " yields
        ' "CT".
        Dim Device As String = If(String.IsNullOrWhiteSpace(OrderDevice), DefaultOrderDevice, OrderDevice)

        ' Lots is written as a JSON number from the Decimal; the server's duplicate flag is later
        ' read back into Result.Duplicate.
        Dim Payload As New JObject From {
            {"event_type", "order_fill"},
            {"event_id", SafeText(EventId)},
            {"product", NormalizeProduct(Product)},
            {"email", SafeText(Email)},
            {"broker", SafeText(Broker)},
            {"lots", Lots},
            {"order_device", SafeText(Device)},
            {"trade_market", NormalizeTradeMarket(TradeMarket)},
            {"trade_symbol", NormalizeTradeSymbol(TradeSymbol)},
            {"occurred_at", FormatOccurredAt(OccurredAt)},
            {"ap_id", SafeText(ApId)},
            {"client_version", SafeText(ClientVersion)}
        }

        Return Await PostTelemetryAsync(Payload).ConfigureAwait(False)
    End Function

    Private Async Function PostTelemetryAsync(Payload As JObject) As Task(Of TelemetryResult)
        ' A blank token returns a failure before any network call is made.
        If String.IsNullOrWhiteSpace(TelemetryToken) Then
            Return TelemetryResult.Fail("missing_token")
        End If

        ' Trailing slashes are trimmed so that a BaseUrl ending in "/" does not produce a double
        ' slash.
        Dim Url As String = BaseUrl.TrimEnd("/"c) & "/api/ap/telemetry/report"

        Try
            Using Request As New HttpRequestMessage(HttpMethod.Post, Url)
                Request.Headers.TryAddWithoutValidation("X-AP-Telemetry-Token", TelemetryToken)

                Dim JsonText = Payload.ToString(Newtonsoft.Json.Formatting.None)
                Request.Content = New StringContent(JsonText, Encoding.UTF8, "application/json")

                Using Response = Await Http.SendAsync(Request).ConfigureAwait(False)
                    ' The body is read before the status check, so RawResponse is kept even for
                    ' error replies.
                    Dim RawResponse As String = Await Response.Content.ReadAsStringAsync().ConfigureAwait(False)

                    Dim Result As New TelemetryResult With {
                        .HttpStatusCode = CInt(Response.StatusCode),
                        .RawResponse = RawResponse
                    }

                    If Not Response.IsSuccessStatusCode Then
                        Result.Success = False
                        ' For example, a 403 reply gives Success False and Message "http_403".
                        Result.Message = $"http_{CInt(Response.StatusCode)}"
                        Return Result
                    End If

                    ' A 2xx body that is not a JSON object throws here and ends up in the catch
                    ' below.
                    Dim Json As JObject = JObject.Parse(RawResponse)
                    ' A missing or null "ok" or "duplicate" counts as False; on failure, the
                    ' server's "error" text becomes Message.
                    Result.Success = Json.Value(Of Boolean?)("ok").GetValueOrDefault(False)
                    Result.Duplicate = Json.Value(Of Boolean?)("duplicate").GetValueOrDefault(False)
                    Result.Id = CStr(Json("id"))
                    Result.EventType = CStr(Json("event_type"))
                    Result.OccurredDate = CStr(Json("occurred_date"))
                    Result.TradeMarket = CStr(Json("trade_market"))
                    Result.TradeSymbol = CStr(Json("trade_symbol"))
                    Result.Message = If(Result.Success, "ok", CStr(Json("error")))

                    Return Result
                End Using
            End Using
        Catch ex As Exception
            ' Timeouts also land here, because HttpClient reports them as a TaskCanceledException.
            Return TelemetryResult.Fail("network_or_parse_error: " & ex.Message)
        End Try
    End Function

End Module

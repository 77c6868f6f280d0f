Imports System.Text.RegularExpressions
Imports System.Threading
Imports FubonNeo.Sdk
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class API_FubonNeo
    Inherits System.Windows.Forms.Form

#Region "SDK 建立"
    ''' <summary>
    ''' 下單 SDK：委託、委託變更、成交與連線事件四個 callback 都接到這個視窗。
    ''' </summary>
    Private Function CreateSdk() As FubonSDK
        Dim newSdk As New FubonSDK()
        ' The returned SDK is not logged in yet; ReLoginNew passes it straight to
        ' LoginWithStoredCredentials and logs it out again if that attempt fails.
        newSdk.OnFutoptOrder = AddressOf HandleFutoptOrder
        newSdk.OnFutoptOrderChanged = AddressOf OnFutoptOrderChanged
        newSdk.OnFutoptFilled = AddressOf OnFutoptFilled
        newSdk.OnEvent = AddressOf OnEvent
        Return newSdk
    End Function

    ''' <summary>
    ''' 帳務專線 SDK：只接連線事件，事件帶著來源 SDK，舊連線的事件可被辨認後略過。
    ''' </summary>
    Private Function CreateAccountingSdk() As FubonSDK
        Dim newSdk As New FubonSDK()
        newSdk.OnEvent = Sub(code As String, data As String) OnAccountingEvent(newSdk, code, data)
        Return newSdk
    End Function

    ''' <summary>
    ''' 斷線事件 300/301：APILogout 已排進 UI 執行緒，這裡在背景等它關完舊連線，再以登入頁的帳密重新登入。
    ''' </summary>
    Private Sub RestartAPI()
        Try
            ' The first wait uses the same first entry of ReLoginRetryDelays that ReLoginNew uses
            ' before its first attempt.
            Thread.Sleep(ReLoginRetryDelays(0))
            Dim waitedMs As Integer = 0
            ' Polls every 200 ms for up to 30000 ms, so at most 150 polls. A logoutTask that is
            ' Nothing keeps the loop waiting, and once the cap is reached the login goes ahead
            ' whether or not the logout has finished.
            While (logoutTask Is Nothing OrElse Not logoutTask.IsCompleted) AndAlso waitedMs < 30000
                Thread.Sleep(200)
                waitedMs += 200
            End While
            ' BeginInvoke needs a live window handle, so a closed form stops here instead of
            ' throwing.
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return
            ' APILogin is queued onto the UI thread; the cast to MethodInvoker gives BeginInvoke
            ' the delegate type it needs for a lambda.
            Me.BeginInvoke(CType(Sub()
                                     CTTrading.Log_Add("API", BrokerName & "[自動重連] 舊連線已關閉，重新登入。", False, False)
                                     APILogin()
                                 End Sub, System.Windows.Forms.MethodInvoker))
        Catch ex As Exception
            ' Any failure is only traced, and no further login is scheduled from here.
            Trace.TraceWarning("富邦 RestartAPI：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 登入失敗：狀態設為未連線並在登入頁顯示；已在交易畫面時 20 分鐘後由 Timer_Disconnection 重試。
    ''' </summary>
    Public Sub SetAutoLoginFail()
        SetLoginStatusForshutdowm(False, "[登入] 富邦 API 登入失敗，請確認帳號、密碼與憑證。")
        ' Timer_Disconnection_Tick stops the timer and runs ReLoginNew on the thread pool, so this
        ' start leads to one later relogin attempt.
        If Not CTLogin.Visible AndAlso Not isClosing Then
            Timer_Disconnection.Start()
        End If
    End Sub

    ''' <summary>
    ''' 下單回應寫入日誌；失敗時以異常記錄 SDK 的訊息。
    ''' </summary>
    Public Sub SetChangeTxt(txt As String)
        ' A Nothing response is treated as an empty string and is logged as a normal response.
        Dim sText As String = If(txt, String.Empty)
        ' Failure is detected only from the SDK's ToString text, so a response in any other format
        ' is logged as a success.
        If sText.Contains("isSuccess = false") Then
            ' The message is read up to the next comma or closing brace. For example, "isSuccess =
            ' false, message = price out of range, data = x" logs "price out of range". If no
            ' message field is found, the whole text is logged.
            Dim m As Match = Regex.Match(sText, "message = ([^,}]*)")
            Dim sMessage As String = If(m.Success, m.Groups(1).Value.Trim(), sText)
            ' Logging is queued through BeginInvoke, so this can be called from SDK callback
            ' threads as long as the form's handle exists.
            Me.BeginInvoke(Sub() Call CTTrading.Log_Add("異常", Me.BrokerName & "[下單] 委託失敗，" & sMessage, False, True))
        Else
            Me.BeginInvoke(Sub() Call CTTrading.Log_Add("API", Me.BrokerName & "[下單] " & sText, False, False))
        End If
    End Sub
#End Region

#Region "SDK 文字轉 JSON"
    ''' <summary>
    ''' SDK 物件的 ToString() 是「名稱 { key = value, key = value }」，轉成 {"key":"value"}。
    ''' 值一律為字串，空值為 ""；巢狀 { } / [ ] 內的逗號不拆開。
    ''' </summary>
    Public Function ConvertToJSON(sdkText As String) As String
        Dim result As New JObject()
        Dim sText As String = If(sdkText, String.Empty)
        Dim openIndex As Integer = sText.IndexOf("{"c)
        Dim closeIndex As Integer = sText.LastIndexOf("}"c)
        ' Text without an opening brace followed by a closing brace returns "{}".
        If openIndex < 0 OrElse closeIndex <= openIndex Then
            Return result.ToString(Formatting.None)
        End If

        Dim body As String = sText.Substring(openIndex + 1, closeIndex - openIndex - 1)
        Dim parts As New List(Of String)
        Dim depth As Integer = 0
        Dim start As Integer = 0
        ' The depth count keeps commas inside nested braces or brackets from splitting a field.
        ' For example, "Order { a = 1, b = [x, y], c = }" gives {"a":"1","b":"[x, y]","c":""}.
        For i As Integer = 0 To body.Length - 1
            Select Case body(i)
                Case "{"c, "["c
                    depth += 1
                Case "}"c, "]"c
                    depth -= 1
                Case ","c
                    If depth = 0 Then
                        parts.Add(body.Substring(start, i - start))
                        start = i + 1
                    End If
            End Select
        Next
        ' The last piece is always added, so an empty body yields one empty part, which the
        ' missing "=" then skips.
        parts.Add(body.Substring(start))

        For Each part As String In parts
            ' Only the first "=" splits a field, so values may contain "=". If a key repeats, the
            ' later value overwrites the earlier one.
            Dim eq As Integer = part.IndexOf("="c)
            If eq < 0 Then Continue For
            Dim key As String = part.Substring(0, eq).Trim()
            If key.Length = 0 Then Continue For
            result(key) = part.Substring(eq + 1).Trim()
        Next
        Return result.ToString(Formatting.None)
    End Function
#End Region

#Region "列舉轉換"
    ''' <summary>
    ''' 日盤 08:45 到 13:45（含兩端）為 Future，其餘時間為夜盤 FutureNight。
    ''' </summary>
    Public Function GetMarketTypeByTime() As FutOptMarketType
        Dim currentTime As TimeSpan = DateTime.Now.TimeOfDay
        ' This uses the machine's local clock. For example, 13:45:00 counts as Future, but
        ' 13:45:30 counts as FutureNight.
        If currentTime >= New TimeSpan(8, 45, 0) AndAlso currentTime <= New TimeSpan(13, 45, 0) Then
            Return FutOptMarketType.Future
        End If
        Return FutOptMarketType.FutureNight
    End Function

    ''' <summary>
    ''' Matching is exact; any other spelling, or Nothing, returns Nothing.
    ''' </summary>
    Function GetbuySell(ByVal value As String) As BsAction?
        Select Case value
            Case "Buy", "買", "buy", "b", "B"
                Return BsAction.Buy
            Case "Sell", "賣", "sell", "s", "S"
                Return BsAction.Sell
            Case Else
                Return Nothing
        End Select
    End Function

    Function GetRebuySell(ByVal value As String) As String
        Select Case value
            ' Unlike GetbuySell, unrecognised input falls back to "B" instead of returning
            ' Nothing.
            Case "Buy", "B", "買"
                Return "B"
            Case "Sell", "S", "賣"
                Return "S"
            Case Else
                Return "B"
        End Select
    End Function

    Function GetpriceType(ByVal value As String) As FutOptPriceType?
        Select Case value
            Case "限價", "Limit", "L"
                Return FutOptPriceType.Limit
            Case "市價", "Market", "M"
                Return FutOptPriceType.Market
            Case "範圍市價", "RangeMarket", "P"
                Return FutOptPriceType.RangeMarket
            Case Else
                Return Nothing
        End Select
    End Function

    Function GetRePriceType(ByVal value As String) As String
        Select Case value
            Case "Limit", "L", "限價"
                Return "限價"
            Case "Market", "M", "市價"
                Return "市價"
            ' Any unrecognised value maps to "範圍市價".
            Case Else
                Return "範圍市價"
        End Select
    End Function

    ''' <summary>
    ''' 與 GetPrice 一致：市價平倉、非限價、或限價未設讓點（價格為 0、送出 Nothing）時用範圍市價，
    ''' 只有帶價格的限價單用 Limit。
    ''' </summary>
    Function GetPriType(GroupDt As DataRow, bClose As Boolean) As FutOptPriceType
        Try
            ' For example, a close with 市價平倉Switch true is RangeMarket even when 委託方式 is "L".
            If bClose AndAlso Convert.ToBoolean(GroupDt("市價平倉Switch")) Then
                Return FutOptPriceType.RangeMarket
            End If
            If GroupDt("委託方式").ToString = "L" Then
                Return If(Convert.ToBoolean(GroupDt("讓點Switch")), FutOptPriceType.Limit, FutOptPriceType.RangeMarket)
            End If
            ' Any value other than "L" goes through GetpriceType, and a value it does not
            ' recognise falls back to RangeMarket.
            Return If(GetpriceType(GroupDt("委託方式").ToString), FutOptPriceType.RangeMarket)
        Catch ex As Exception
            Return FutOptPriceType.RangeMarket
        End Try
    End Function

    ''' <summary>
    ''' 限價 ROD，市價與範圍市價 IOC；平倉單不留在市場上，一律 IOC。
    ''' </summary>
    Function GettimeInForce(ByVal value As String, bClose As Boolean) As TimeInForce?
        Select Case value
            Case "Rod", "ROD", "Limit", "限價", "L"
                ' Only the limit and ROD spellings depend on bClose; FOK and the IOC group ignore
                ' it.
                Return If(bClose, TimeInForce.IOC, TimeInForce.ROD)
            Case "FOK"
                Return TimeInForce.FOK
            Case "IOC", "Market", "市價", "RangeMarket", "範圍市價", "P", "M"
                Return TimeInForce.IOC
            Case Else
                Return Nothing
        End Select
    End Function

    Function GetorderType(ByVal value As String) As FutOptOrderType?
        Select Case value
            ' Each order type also accepts a digit code from "0" to "3"; anything else returns
            ' Nothing.
            Case "New", "新倉", "0"
                Return FutOptOrderType.New
            Case "Close", "平倉", "1"
                Return FutOptOrderType.Close
            Case "Auto", "自動", "2"
                Return FutOptOrderType.Auto
            Case "DayTrade", "當沖", "3"
                Return FutOptOrderType.DayTrade
            Case Else
                Return Nothing
        End Select
    End Function

    Function GetmarketType(ByVal value As String) As FutOptMarketType?
        ' Only these exact English and Chinese names map to a market type; anything else returns
        ' Nothing.
        Select Case value
            Case "Future", "期貨"
                Return FutOptMarketType.Future
            Case "Option", "選擇權"
                Return FutOptMarketType.Option
            Case "FutureNight", "期貨夜盤"
                Return FutOptMarketType.FutureNight
            Case "OptionNight", "選擇權夜盤"
                Return FutOptMarketType.OptionNight
            Case Else
                Return Nothing
        End Select
    End Function
#End Region

End Class

' Futures and options order, fill and change callbacks from the SDK can arrive on other threads,
' so each handler re-posts itself to the form's UI thread with BeginInvoke. On that thread it
' parses the SDK object's text as JSON, drops reports for any account other than AccountCode, and
' passes normalized values to CTTrading. Position and margin-equity queries are shared per
' accounting session: under reloginLock, GetAccountOrderAsync and GetAccountMoneyAsync hand back
' an unfinished task instead of starting a second query. The Read*Snapshot functions turn raw SDK
' results into snapshot lists and throw on failure or on an account mismatch. A timer polls money
' outside the hours GetHoliday flags, and ReLogin swaps in a fresh SDK, with isReloginRunning
' guarded by the same lock.
Imports System.Globalization
Imports FubonNeo.Sdk
Imports Newtonsoft.Json.Linq

Partial Public Class API_FubonNeo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts the Broker_APISeconds setting to timer milliseconds; for example, 5 seconds becomes
    ''' an interval of 5000.
    ''' </summary>
    Private Const MillisecondsPerSecond As Integer = 1000

    ''' <summary>
    ''' Handles a new-order report. The first call from a worker thread only queues a second call on
    ''' the UI thread, and that second call does the work.
    ''' </summary>
    Private Sub HandleFutoptOrder(code As String, data As FutOptOrderResult)

        If InvokeRequired Then
            Try
                If Not IsDisposed AndAlso IsHandleCreated Then
                    ' BeginInvoke needs a live window handle, so disposed or handle-less forms are
                    ' skipped. The catch covers the form closing between this check and the post.
                    BeginInvoke(New Action(Of String, FutOptOrderResult)(AddressOf HandleFutoptOrder), code, data)
                End If
            Catch ex As InvalidOperationException
            End Try
            Return
        End If

        Try
            If data Is Nothing Then Return

            ' JSON("key") returns Nothing when a key is missing, and the following ToString then
            ' throws. Such a throw ends in the catch at the bottom.
            Dim JSON As JObject = JObject.Parse(ConvertToJSON(data.ToString()))

            Dim account As String = JSON("account").ToString()
            Dim functionType As String = JSON("functionType").ToString()
            Dim orderNo As String = JSON("orderNo").ToString()
            Dim buySell As String = GetRebuySell(JSON("buySell").ToString())
            Dim PriceType As String = GetRePriceType(JSON("priceType").ToString())
            Dim price As String = JSON("price").ToString()
            Dim lot As String = JSON("lot").ToString()
            Dim signedLot As Short = GetBSvalue(buySell, lot)
            Dim strStatus As String = JSON("status").ToString()
            Dim StockNo As String = Sdk.FutOpt.ConvertSymbol(JSON("symbol").ToString(), JSON("expiryDate").ToString())
            Dim filledPrice As Integer = 0
            Dim errorText As String = JSON("errorMessage").ToString()

            ' The account filter runs only after every field has been read, so a malformed report
            ' for another account is also caught by the catch below.
            If account <> AccountCode Then Return

            ' Any status other than "90" counts as success. For example, status "10" with a
            ' converted price type of "限價" becomes "限價", and with any other price type it becomes
            ' "成功".
            strStatus = If(strStatus <> "90", "成功", "失敗")
            If strStatus = "成功" AndAlso PriceType = "限價" Then
                strStatus = "限價"
            End If
            ' No fill has happened yet, so both numeric fill slots are 0. Fill quantities and
            ' prices arrive through OnFutoptFilled.
            CTTrading.SetUpdateOrderNO(strStatus, StockNo, PriceType, buySell, orderNo, price, signedLot, 0, filledPrice, errorText)
            If strStatus = "失敗" Then
                CTTrading.Log_Add("異常", BrokerName + "國內委託回報，" + errorText, True, False)
            End If

        Catch ex As Exception
            ' Errors here go only to the console, while the fill handler writes them to the
            ' CTTrading log.
            Console.WriteLine($"處理委託回報時發生錯誤: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' MarkActivity runs before the thread check. A call from a worker thread therefore marks
    ''' activity once there and again when the re-posted call runs.
    ''' </summary>
    Sub OnFutoptFilled(code As String, data As FutOptFilledData)
        tradingActivityGuard.MarkActivity()
        If InvokeRequired Then
            Try
                If Not IsDisposed AndAlso IsHandleCreated Then
                    BeginInvoke(New Action(Of String, FutOptFilledData)(AddressOf OnFutoptFilled), code, data)
                End If
            Catch ex As InvalidOperationException
            End Try
            Return
        End If

        Try
            If data Is Nothing Then Return

            Dim JSON As JObject = JObject.Parse(ConvertToJSON(data.ToString()))

            Dim account As String = JSON("account").ToString()
            Dim StockNo As String = Sdk.FutOpt.ConvertSymbol(JSON("symbol").ToString(), JSON("expiryDate").ToString())
            Dim orderNo As String = JSON("orderNo").ToString()
            Dim buySell As String = GetRebuySell(JSON("buySell").ToString())
            Dim filledAvgPrice As String = JSON("filledAvgPrice").ToString()
            Dim lot As String = JSON("filledLot").ToString()
            Dim filledPrice As String = JSON("filledPrice").ToString()
            Dim signedLot As Short = GetBSvalue(buySell, lot)

            If account <> AccountCode Then Return

            ' The order is updated by its number with the average fill price and the signed filled
            ' lot.
            CTTrading.SetUpdateOrderbyNO("成功", StockNo, orderNo, filledAvgPrice, signedLot)

        Catch ex As Exception
            CTTrading.Log_Add("異常", BrokerName + "處理成交回報時發生錯誤：" + ex.Message, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Handles order changes. Unlike HandleFutoptOrder, buySell and priceType are kept as raw
    ''' codes, and only statuses "30" and "90" cause any action.
    ''' </summary>
    Sub OnFutoptOrderChanged(code As String, data As FutOptOrderResult)

        If InvokeRequired Then
            Try
                If Not IsDisposed AndAlso IsHandleCreated Then
                    BeginInvoke(New Action(Of String, FutOptOrderResult)(AddressOf OnFutoptOrderChanged), code, data)
                End If
            Catch ex As InvalidOperationException
            End Try
            Return
        End If

        Try
            If data Is Nothing Then Return

            Dim JSON As JObject = JObject.Parse(ConvertToJSON(data.ToString()))
            Dim account As String = JSON("account").ToString()
            Dim functionType As String = JSON("functionType").ToString()
            Dim orderNo As String = JSON("orderNo").ToString()
            Dim buySell As String = JSON("buySell").ToString()
            Dim PriceType As String = JSON("priceType").ToString()
            Dim price As String = JSON("price").ToString()
            Dim lot As String = JSON("lot").ToString()
            Dim strStatus As String = JSON("status").ToString()
            Dim StockNo As String = Sdk.FutOpt.ConvertSymbol(JSON("symbol").ToString(), JSON("expiryDate").ToString())
            Dim errorText As String = JSON("errorMessage").ToString()

            If account <> AccountCode Then Return

            If strStatus = "30" Then
                ' Values are trimmed before the lookup. Here lot is passed as the raw string, not
                ' as a signed value.
                CTTrading.SetUpdateOrderbyNO("刪單", StockNo.Trim, orderNo.Trim, price.Trim, lot)
            End If

            If strStatus = "90" Then
                CTTrading.Log_Add("異常", BrokerName + "國內委託回報，" + errorText + "】", True, False)
            End If

        Catch ex As Exception
            Console.WriteLine($"處理委託回報時發生錯誤: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Returns a completed False when the accounting connection, its SDK or its accounts are not
    ''' ready. While a position query is still running, every caller gets that same task. Once it
    ''' has completed, the next call starts a new one, and the lock makes this check-and-replace
    ''' atomic.
    ''' </summary>
    Public Function GetAccountOrderAsync() As Task(Of Boolean)
        SyncLock reloginLock
            Dim session = accountingSession
            If Not accountingConnectionState.IsReady OrElse accountingSdk Is Nothing OrElse accountingAccounts Is Nothing Then
                Return Task.FromResult(False)
            End If

            If session.PositionTask IsNot Nothing AndAlso Not session.PositionTask.IsCompleted Then
                Return session.PositionTask
            End If

            session.PositionTask = QueryPositionsUntilQuietAsync(session)
            Return session.PositionTask
        End SyncLock
    End Function

    ''' <summary>
    ''' Read under reloginLock so it matches the session that relogin code may be swapping.
    ''' </summary>
    Public ReadOnly Property IsPositionSnapshotDeferred As Boolean
        Get
            SyncLock reloginLock
                Return accountingSession.PositionSnapshotDeferred
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Runs one position query for one account and returns rows only for accountCodeSnapshot. An
    ''' empty list means the account has no holdings, and every other failure throws.
    ''' </summary>
    Private Function ReadPositionSnapshot(sdkSnapshot As FubonSDK, selectedAccount As Account, accountCodeSnapshot As String) As List(Of PositionSnapshot)
        Dim dataPosition = sdkSnapshot.FutOptAccounting.QuerySinglePosition(selectedAccount)
        If dataPosition Is Nothing Then Throw New InvalidOperationException("富邦 API 沒有回傳庫存資料。")

        Dim dataPositionIsSuccess As Boolean? = False
        Dim dataPositionValue As New List(Of Position)()
        Dim dataPositionError As String = ""
        ' The SDK result is split into a nullable success flag, the row list and an error message.
        dataPosition.Deconstruct(dataPositionIsSuccess, dataPositionValue, dataPositionError)
        ' The one "empty holdings" case requires all three: a failed flag, a message that equals
        ' "查無任何資料" after trimming, and no rows. For example, a failed flag, the message " 查無任何資料 "
        ' and Nothing for rows gives an empty list, while any other message throws below.
        Dim dataPositionEmpty As Boolean = Not dataPositionIsSuccess.GetValueOrDefault() AndAlso String.Equals((If(dataPositionError, "")).Trim(), "查無任何資料", StringComparison.Ordinal) AndAlso
                                (dataPositionValue Is Nothing OrElse dataPositionValue.Count = 0)

        If dataPositionEmpty Then Return New List(Of PositionSnapshot)()
        If Not dataPositionIsSuccess.GetValueOrDefault() OrElse dataPositionValue Is Nothing Then
            Throw New InvalidOperationException("富邦庫存查詢失敗：" & dataPositionError)
        End If

        Dim result As New List(Of PositionSnapshot)()
        For Each positionRow In dataPositionValue
            Dim JSON As JObject = JObject.Parse(ConvertToJSON(positionRow.ToString()))

            ' Rows for other accounts are skipped silently, and the check after the loop catches
            ' the case where every row was skipped.
            If JSON("account").ToString() <> accountCodeSnapshot Then Continue For

            Dim buySell As String = GetRebuySell(JSON("buySell").ToString())
            Dim stockNo As String = sdkSnapshot.FutOpt.ConvertSymbol(JSON("symbol").ToString(), JSON("expiryDate").ToString())

            ' Price is parsed with the invariant culture. Quantity is derived from tradableLot
            ' through buySell, not from the total lot.
            result.Add(New PositionSnapshot With {
                .Symbol = stockNo,
                .AveragePrice = Double.Parse(JSON("price").ToString(), NumberStyles.Any, CultureInfo.InvariantCulture),
                .Quantity = GetBSvalue(buySell, JSON("tradableLot").ToString()),
                .BuySell = buySell,
                .PositionKind = JSON("positionKind").ToString()
                                         })
        Next

        ' Throws if the API returned rows but none matched, so a wrong selected account is not
        ' mistaken for a flat position.
        If dataPositionValue.Count > 0 AndAlso result.Count = 0 Then
            Throw New InvalidOperationException("富邦回傳的庫存帳號與目前選定帳號不符。")
        End If
        Return result
    End Function

    ''' <summary>
    ''' Forwards to the synchronous GetAccountOrder.
    ''' </summary>
    Sub GetAccountOrder_old()
        GetAccountOrder()
    End Sub

    ''' <summary>
    ''' Uses the same one-task-per-session pattern as GetAccountOrderAsync, applied to MoneyTask.
    ''' </summary>
    Public Function GetAccountMoneyAsync() As Task(Of Boolean)
        SyncLock reloginLock
            Dim session = accountingSession
            If Not accountingConnectionState.IsReady OrElse accountingSdk Is Nothing OrElse accountingAccounts Is Nothing Then
                Return Task.FromResult(False)
            End If

            If session.MoneyTask IsNot Nothing AndAlso Not session.MoneyTask.IsCompleted Then
                Return session.MoneyTask
            End If

            session.MoneyTask = QueryMoneyAsync(session)
            Return session.MoneyTask
        End SyncLock
    End Function

    Private Function ReadMoneySnapshot(sdkSnapshot As FubonSDK, selectedAccount As Account, accountCodeSnapshot As String) As List(Of MoneySnapshot)
        ' The result is held as Object, so data.data and the loop below use late binding.
        Dim data As Object = sdkSnapshot.FutOptAccounting.QueryMarginEquity(selectedAccount)
        If data Is Nothing OrElse data.data Is Nothing Then Throw New InvalidOperationException("富邦 API 沒有回傳權益資料。")

        Dim result As New List(Of MoneySnapshot)()
        For Each item As Object In data.data
            Dim JSON As JObject = JObject.Parse(ConvertToJSON(item.ToString()))
            If JSON("account").ToString() <> accountCodeSnapshot Then Continue For

            Dim currency As String = JSON("currency").ToString()
            ' Only NTD and USD rows are kept. Rows in any other currency are ignored.
            If currency <> "NTD" AndAlso currency <> "USD" Then Continue For
            Dim Val_TodayBalance As String = JSON("todayBalance").ToString
            Dim Val_YesterdayBalance As String = JSON("yesterdayBalance").ToString
            Dim todayBalance As Decimal = Decimal.Parse(Val_TodayBalance, NumberStyles.Any, CultureInfo.InvariantCulture)
            Dim yesterdayBalance As Decimal = Decimal.Parse(Val_YesterdayBalance, NumberStyles.Any, CultureInfo.InvariantCulture)
            ' SumProfit floors each balance before subtracting. For example, a todayBalance of
            ' 1500.7 and a yesterdayBalance of 1200.2 give 1500 − 1200 = 300. TodayBalance and
            ' UnrealizedPnl keep the raw strings.
            result.Add(New MoneySnapshot With {
                .Currency = currency,
                .TodayBalance = Val_TodayBalance,
                .UnrealizedPnl = JSON("futUnrealizedPnl").ToString,
                .SumProfit = Decimal.Subtract(Math.Floor(todayBalance), Math.Floor(yesterdayBalance)).ToString(CultureInfo.InvariantCulture)
                                         })
        Next

        ' Unlike positions, equity has no valid empty case: zero matching NTD or USD rows always
        ' throws.
        If result.Count = 0 Then Throw New InvalidOperationException("富邦回傳的權益帳號與目前選定帳號不符，或沒有權益資料。")
        Return result
    End Function

    Sub GetAccountMoney_old()
        GetAccountMoney()
    End Sub

    ''' <summary>
    ''' TryParse leaves 0 when parsing fails, so text such as "abc" formats as zero in zh-TW
    ''' currency.
    ''' </summary>
    Public Function ToCurrency(strValue As String) As String
        Dim dblValue As Decimal
        Decimal.TryParse(strValue, NumberStyles.Any, CultureInfo.InvariantCulture, dblValue)
        Return dblValue.ToString("C", CultureInfo.GetCultureInfo("zh-TW"))
    End Function

    Private Sub Timer_ReturnProfit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_ReturnProfit.Tick
        ' The interval is re-read from settings on every tick, so a changed setting takes effect
        ' after the next tick.
        If Timer_ReturnProfit.Interval <> My.Settings.Broker_APISeconds * MillisecondsPerSecond Then
            Timer_ReturnProfit.Interval = My.Settings.Broker_APISeconds * MillisecondsPerSecond
        End If

        If GetHoliday() Then
            Exit Sub
        End If

        ' Money is polled only while the broker connect toggle on CTTrading is checked.
        If CTTrading.Btn_Broker_Connect.Checked Then
            GetAccountMoney()
        End If
    End Sub
    ''' <summary>
    ''' Compares zero-padded "HH:mm" strings, so string order matches time order, and Weekday counts
    ''' Sunday as 1 and Saturday as 7. For example, Sunday at any hour gives True, Wednesday 06:30
    ''' gives True through the last clause, and Wednesday 10:00 gives False.
    ''' </summary>
    Public Function GetHoliday() As Boolean
        Dim isHoliday As Boolean = False
        Dim iYear As Integer
        Dim iMonth As Integer
        Dim iDay As Integer

        iYear = Today.Year : iMonth = Today.Month : iDay = Today.Day

        Dim dateCurrent = New Date(iYear, iMonth, iDay)
        Dim weekCurrent As Short = Weekday(dateCurrent, FirstDayOfWeek.Sunday)

        isHoliday = If(weekCurrent = 7 And Format(Now, "HH:mm") > "05:00" Or
                        weekCurrent = 1 Or weekCurrent = 2 And Format(Now, "HH:mm") < "07:00" Or
                        Format(Now, "HH:mm") > "05:00" And Format(Now, "HH:mm") < "08:00", True, False)
        Return isHoliday
    End Function

    ''' <summary>
    ''' Setting isReloginRunning under the lock lets only one relogin run, and none starts while a
    ''' normal login is running. The skip is logged through BeginInvoke because the caller may be on
    ''' a worker thread.
    ''' </summary>
    Private Sub ReLogin(reason As String)
        SyncLock reloginLock
            If isReloginRunning OrElse isLoginRunning Then
                BeginInvoke(Sub()
                                CTTrading.Log_Add("API", BrokerName + "[自動重連] 目前已有登入／重連程序執行中，本次略過。", False, False)
                            End Sub)
                Return
            End If

            isReloginRunning = True
        End SyncLock

        Try
            If isClosing Then Return

            ' Stops the reconnect watchdog timer on the UI thread before the old session is torn
            ' down.
            BeginInvoke(Sub()
                            Timer_ReconnectWatchdog.Stop()
                            CTTrading.Log_Add("API", BrokerName + $"【{reason}】，9秒後嘗試自動重新登入。", False)
                        End Sub)

            ' Without stored user id, password and certificate path, the relogin stops here after
            ' logging.
            If String.IsNullOrWhiteSpace(loginUserId) OrElse String.IsNullOrWhiteSpace(loginPassword) OrElse String.IsNullOrWhiteSpace(loginCertPath) Then
                BeginInvoke(Sub() CTTrading.Log_Add("API", BrokerName + "[自動重連] 尚未有有效的登入資料，請先重新登入。", False, False))
                Return
            End If

            ' The old SDK is logged out and accounts is cleared before the new SDK is created. A
            ' logout failure is only logged, and the relogin continues.
            Dim oldSdk = Sdk
            accounts = Nothing
            If oldSdk IsNot Nothing Then
                Try
                    oldSdk.Logout()
                Catch ex As Exception
                    BeginInvoke(Sub() CTTrading.Log_Add("API", BrokerName + "[自動重連] 舊連線清理失敗：" + ex.Message, True))
                End Try
            End If

            If isClosing Then Return

            ' If login throws, the new SDK is logged out through LogoutSafely so it does not
            ' linger.
            Dim newSdk = CreateSdk()
            Dim newAccounts = Nothing
            Try
                newAccounts = LoginWithStoredCredentials(newSdk)
            Catch ex As Exception
                BeginInvoke(Sub() CTTrading.Log_Add("API", BrokerName + "[自動重連] 重新登入失敗：" + ex.Message, True))
                LogoutSafely(newSdk, BrokerName + "[自動重連] 失敗的 SDK 清理失敗：")
                Return
            End Try

            ' A failed or Nothing login result returns without assigning Sdk or accounts.
            If newAccounts Is Nothing OrElse Not newAccounts.isSuccess Then
                Dim failReason = "重新登入失敗。"
                If newAccounts IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(newAccounts.message) Then
                    failReason &= " " & newAccounts.message
                End If
                BeginInvoke(Sub() CTTrading.Log_Add("API", BrokerName + "[自動重連] " + failReason, True))
                Return
            End If

            ' Sdk and accounts are replaced only after a successful login.
            Sdk = newSdk
            accounts = newAccounts
            BeginInvoke(Sub()
                            CTTrading.Log_Add("API", BrokerName + "[自動重連] 重新登入成功，callback 已重新註冊。", False, False)
                        End Sub)
            DisplayAccounts(newAccounts)
        Catch ex As Exception
            BeginInvoke(Sub() CTTrading.Log_Add("API", BrokerName + "[自動重連] 發生未預期錯誤：" + ex.Message, True))
        Finally
            ' The flag is cleared on every path out of the Try, including each early Return, so
            ' later relogins are not blocked.
            SyncLock reloginLock
                isReloginRunning = False
            End SyncLock
        End Try
    End Sub

End Class

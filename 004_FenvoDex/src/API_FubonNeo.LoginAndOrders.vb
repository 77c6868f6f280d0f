' Runs the broker connection lifecycle for one form: login, shutdown, account selection,
' connection events and futures/options order placement and cancellation. APILogin checks for a
' pending logout and for other login or relogin work, using reloginLock and its flags, then starts
' TryLogin in the background. APIClose sets isClosing, moves the SDK references out under the same
' lock and logs them out on worker tasks. OnEvent turns SDK event codes into status changes or a
' restart. Work from background threads reaches the UI through BeginInvoke. Order methods check
' Sdk and accounts and pick the account by the combo box's selected index.
Imports System.Threading
Imports Newtonsoft.Json.Linq
Imports FubonNeo.Sdk

Partial Public Class API_FubonNeo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Number of the selected trading account; SetAccountCode writes it and GetAccountCode returns
    ''' it.
    ''' </summary>
    Dim AccountCode As String
    ''' <summary>
    ''' Task that logs out the order SDK, started by APIClose. Its Boolean result decides whether
    ''' APILogin may log in again: still running or False blocks a new login.
    ''' </summary>
    Private logoutTask As Task(Of Boolean)
    ''' <summary>
    ''' Enabled when SetLoginStatus or SetLoginStatusForshutdowm gets success; disabled by APIClose,
    ''' APILogout and by those two methods on failure.
    ''' </summary>
    Friend WithEvents Timer_ReturnProfit As System.Windows.Forms.Timer

#Region "開啟富邦API"

    ''' <summary>
    ''' Logs out an SDK while ignoring any exception, so a shutdown path cannot be interrupted. A
    ''' Nothing SDK is skipped. logPrefix is accepted but not read.
    ''' </summary>
    Private Sub LogoutSafely(targetSdk As FubonSDK, logPrefix As String)
        If targetSdk Is Nothing Then Return

        Try
            targetSdk.Logout()
        Catch ex As Exception
            ' Logout is usually called during shutdown; avoid re-entering UI state here.
        End Try
    End Sub


    ''' <summary>
    ''' Starts a login only when the form is alive, any earlier logout has finished with True,
    ''' credentials were captured and no login or relogin is running. The login itself runs on a
    ''' thread-pool thread.
    ''' </summary>
    Public Sub APILogin()
        If Me.IsDisposed OrElse Me.Disposing Then
            Return
        End If

        ' 使用 Task.Run 將登入流程丟到背景執行緒
        If logoutTask IsNot Nothing Then
            If Not logoutTask.IsCompleted Then
                Call CTTrading.Log_Add("API", Me.BrokerName & "舊連線仍在登出，暫不重新登入。", True)
                Return
            End If

            ' Reading Result does not block here, because the task has already been checked as
            ' completed.
            If logoutTask.Result = False Then
                Call CTTrading.Log_Add("異常", Me.BrokerName & "舊 SDK 登出失敗，請重新啟動程式。", True)
                Return
            End If
        End If

        If Not CaptureLoginCredentials() Then
            Return
        End If

        Dim canLogin As Boolean = False
        ' The flags are checked and isClosing is cleared in one lock. This keeps a concurrent
        ' OnEvent or APIClose from seeing a half-updated state between the check and the reset.
        SyncLock reloginLock
            canLogin = Not isLoginRunning AndAlso Not isReloginRunning
            If canLogin Then
                isClosing = False
            End If
        End SyncLock

        If Not canLogin Then
            Call CTTrading.Log_Add("API", Me.BrokerName & "登入或重連仍在執行，暫不重新登入。", True)
            Return
        End If

        Task.Run(Sub()
                     TryLogin()
                 End Sub)
    End Sub

    ''' <summary>
    ''' Shorter login entry: it checks only isClosing and disposal, then credential capture, and
    ''' launches TryLogin without the logout-task or running-flag checks.
    ''' </summary>
    Public Sub APILogin_Old2()
        If isClosing OrElse Me.IsDisposed OrElse Me.Disposing Then
            Return
        End If

        If Not CaptureLoginCredentials() Then
            Return
        End If

        Task.Run(Sub()
                     TryLogin()
                 End Sub)
    End Sub

    ''' <summary>
    ''' Synchronous login on the calling thread. It reads ID and password from the login tab and
    ''' builds the certificate path from the upper-cased ID. The SDK result is unpacked with
    ''' Deconstruct, and the UI updates are queued with BeginInvoke. Any exception is swallowed.
    ''' </summary>
    Public Sub APILogin_Old()
        Try
            ' 使用登入分頁的輸入值
            Dim userId As String = CTLogin.TB_Login_ID.Text.ToUpper()
            Dim password As String = CTLogin.TB_Login_PW.Text

            ' 建立連線 (同步登入)
            accounts = Sdk.Login(userId, password, $"C:\CAFubon\{userId}\{userId}.pfx", Nothing)

            ' Deconstruct overwrites these three values, so the initial values are only
            ' placeholders.
            Dim result As Boolean? = False
            Dim data As New List(Of FubonNeo.Sdk.Account)()
            Dim message As String = ""

            ' 這是滿奇怪的結構，但可以視作customize回傳結果的方式
            ' 這是MS所謂的decomposition
            ' https://learn.microsoft.com/zh-tw/dotnet/csharp/fundamentals/functional/deconstruct
            accounts.Deconstruct(result, data, message)

            ' 取得結果，確保每一步都成功
            If result Then
                ' 取得帳戶資訊
                Me.BeginInvoke(Sub() GetAccountInfo(data)) ' 取得帳號集合
                ' BeginInvoke calls from one thread run in queue order, so the account list is
                ' filled before the status and post-login steps run.
                Me.BeginInvoke(Sub() SetLoginStatus(True, "[登入] 登入成功"))
                Me.BeginInvoke(Sub() SetLoginSuccess())  ' 登入後取得庫存及下單紀錄
            Else
                ' On failure the login page gets the SDK message, and APIClose is then queued to
                ' release the SDK.
                Me.BeginInvoke(Sub() SetLoginStatus(False, message)) ' 登入失敗
                Me.BeginInvoke(Sub() APIClose()) ' 關閉API
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Tears the connection down in two phases. Under reloginLock it sets isClosing, stops
    ''' accounting retries, takes the current SDK objects, clears the shared fields and starts a
    ''' fresh accounting session. Outside the lock it detaches callbacks and logs out in the
    ''' background, so a slow Logout does not hold the lock or the UI thread.
    ''' </summary>
    Public Sub APIClose()
        Timer_Disconnection.Stop()
        Timer_ReturnProfit.Stop()

        Dim oldOrderSdk As FubonSDK = Nothing
        Dim oldAccountingSdk As FubonSDK = Nothing
        Dim hasAccountingCallInFlight As Boolean = False

        SyncLock reloginLock
            isClosing = True
            StopAccountingRetryTimersLocked()
            accountingConnectionState.Stop()
            oldOrderSdk = Sdk
            oldAccountingSdk = accountingSdk
            ' The in-flight flag is captured inside the lock, before the session is replaced, so
            ' it describes the session being closed.
            hasAccountingCallInFlight = accountingSession.Coordinator.HasInFlightCall
            Sdk = Nothing
            accounts = Nothing
            accountingSdk = Nothing
            accountingAccounts = Nothing
            ' A new session is begun so that work tied to the old session can be told apart from
            ' the new one.
            BeginNewAccountingSessionLocked()
        End SyncLock

        If oldAccountingSdk IsNot Nothing Then
            DetachAccountingSdkCallback(oldAccountingSdk)
            ' While an accounting query is still running, that SDK is not logged out and only a
            ' log line is written.
            If hasAccountingCallInFlight Then
                Call CTTrading.Log_Add("API", Me.BrokerName & "主動登出時帳務查詢仍未結束，已略過帳務 SDK 登出。")
            Else
                Task.Run(Sub() LogoutSafely(oldAccountingSdk, Me.BrokerName & "帳務 SDK"))
            End If
        End If

        ' With no order SDK there is nothing to log out, and logoutTask keeps its previous value.
        If oldOrderSdk Is Nothing Then
            Return
        End If

        DetachSdkCallbacks(oldOrderSdk)
        ' Callbacks are detached before logout, so events from the old SDK should not reach
        ' OnEvent during shutdown. The stored task lets APILogin wait for this logout.
        logoutTask = Task.Run(Function() TryLogoutForClose(oldOrderSdk))
    End Sub

    ''' <summary>
    ''' Marks closing and logs out the current SDK on the caller's thread. The timer stop sits after
    ''' Logout inside the Try, so it runs only when Logout does not throw.
    ''' </summary>
    Public Sub APIClose_old()
        '關閉斷線確認timer
        isClosing = True
        Dim targetSdk As FubonSDK = Sdk

        If targetSdk Is Nothing Then
            Return
        End If

        Try
            targetSdk.Logout()
            Timer_Disconnection.Stop()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Converts a logout outcome to a Boolean: True if Logout returned and False if it threw.
    ''' APILogin reads this value from logoutTask.
    ''' </summary>
    Private Function TryLogoutForClose(targetSdk As FubonSDK) As Boolean
        Try
            targetSdk.Logout()
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the account combo box with each account number, in list order. It then selects the
    ''' saved account from settings, or the first item if that account is absent, and stores and
    ''' publishes the chosen code.
    ''' </summary>
    Public Sub GetAccountInfo(acclist As List(Of FubonNeo.Sdk.Account))
        Try
            Dim sBrokerID As String = ""
            Dim sBrokerage As String = ""
            Dim sAccount As String = ""
            Dim sAccountType As String = ""
            With CTTrading.Cmb_Broker_Acc
                .Items.Clear()

                For Each Acc As FubonNeo.Sdk.Account In acclist
                    ' The four strings are overwritten on every pass, so the login log line below
                    ' reports the last account in the list, which may not be the selected one.
                    Acc.Deconstruct(sBrokerID, sBrokerage, sAccount, sAccountType)
                    .Items.Add(sAccount)
                Next

                ' An empty list leaves AccountCode and the position-owner switch unchanged and
                ' only logs the problem.
                If .Items.Count = 0 Then
                    Call CTTrading.Log_Add("異常", Me.BrokerName & "登入後沒有可選帳號。", True)
                    Return
                End If

                ' FindStringExact returns -1 when there is no match. For example, a saved account
                ' missing from a three-item list gives -1, so index 0 is selected.
                Dim index As Integer = .FindStringExact(My.Settings.Broker_Acc)
                .SelectedIndex = If(index >= 0, index, 0)

                SetAccountCode(.Text)
                CTTrading.SetPositionOwnerSwitch(Me.BrokerName, AccountCode)
                Call CTTrading.Log_Add("API", Me.BrokerName & "[登入] 帳戶登入，" & $"Name: {sBrokerID}, BranchNo: {sBrokerage}, Account: {sAccount}, AccountType: {sAccountType}")
            End With
        Catch ex As Exception
            Call CTTrading.Log_Add("異常", Me.BrokerName & "[登入] 下單帳戶建立程序，" & ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Full disconnect for the UI: releases the SDKs through APIClose, then marks the broker
    ''' disconnected and logs the given message.
    ''' </summary>
    Public Sub APILogout(sMsg As String)
        APIClose()
        Timer_ReturnProfit.Enabled = False
        Call CTTrading.SetBrokerConnectStatus(False)
        Call CTTrading.Log_Add("系統", Me.BrokerName & sMsg, False, True)
    End Sub

    ''' <summary>
    ''' Keeps the in-memory account code and the user setting Broker_Acc equal. GetAccountInfo reads
    ''' that setting on the next login to reselect the account.
    ''' </summary>
    Public Sub SetAccountCode(accountNo As String)
        AccountCode = accountNo
        My.Settings.Broker_Acc = accountNo

    End Sub
    Public Function GetAccountCode() As String
        Return AccountCode
    End Function

    ''' <summary>
    ''' Handles SDK connection events. Code 302 (logout) changes status only when no close, login or
    ''' relogin is active. Codes 300 and 301 start a relogin only in that idle state. Other codes
    ''' are only logged.
    ''' </summary>
    Public Sub OnEvent(code As String, data As String)
        Try
            ' A Nothing payload becomes an empty string, so the log text below never holds
            ' Nothing.
            Dim sData As String = If(data, String.Empty)

            If code = "302" Then
                Dim shouldSetStatus As Boolean = False
                SyncLock reloginLock
                    shouldSetStatus = Not isClosing AndAlso Not isLoginRunning AndAlso Not isReloginRunning
                End SyncLock

                If shouldSetStatus Then
                    Me.BeginInvoke(Sub() SetLoginStatusForshutdowm(False, "富邦連線已登出。"))
                End If
                ' 302 returns before the log line, so the logout event is not reported a second
                ' time as an event message.
                Return
            End If

            Dim sMsg As String = ReadMsg(code)
            Me.BeginInvoke(Sub() CTTrading.Log_Add("系統", Me.BrokerName + $"[自動重連] 事件觸發 {code} : {sMsg} {sData}"))

            Select Case code
                Case "300", "301"
                    Dim restartLogin As Boolean = False
                    SyncLock reloginLock
                        restartLogin = Not isClosing AndAlso Not isLoginRunning AndAlso Not isReloginRunning
                    End SyncLock

                    ' The same idle check as for 302 stops one drop from starting a second restart
                    ' while one is already running or the form is closing.
                    If Not restartLogin Then
                        Me.BeginInvoke(Sub()
                                           Call CTTrading.Log_Add("API", Me.BrokerName + "[自動重連] 收到舊連線事件；目前已有登入／重連流程或程式正在關閉，保留目前狀態並略過本次重連。")
                                       End Sub)
                        Return
                    End If

                    Me.BeginInvoke(Sub() SetLoginStatusForshutdowm(False, "富邦連線中斷，正在重新登入。"))
                    ' APILogout runs on the UI thread and RestartAPI on a worker task, so the two
                    ' can overlap. The order between them is not fixed.
                    Me.BeginInvoke(Sub() APILogout("富邦斷線，請重新登入"))
                    Task.Run(Sub() RestartAPI())
            End Select

        Catch ex As Exception
            ' BeginInvoke can itself throw, for example when the window handle is gone. In that
            ' case the error goes to Trace instead of the UI log.
            Try
                Me.BeginInvoke(Sub() Call CTTrading.Log_Add("異常", Me.BrokerName & "[自動重連] 事件處理失敗，" & ex.Message, False, True))
            Catch
                System.Diagnostics.Trace.TraceError(Me.BrokerName & "[自動重連] 事件處理失敗，" & ex.ToString())
            End Try
        End Try

    End Sub


    ''' <summary>
    ''' Maps SDK event codes to display text. An unknown code is returned unchanged, so "999" gives
    ''' "999".
    ''' </summary>
    Public Function ReadMsg(key As String) As String
        Select Case key
            Case "100"
                Return "[登入] 連線建立成功"
            Case "200"
                Return "[登入] 登入成功"
            Case "201"
                Return "[登入] 登入警示 , Ex : 90天未更換密碼"
            Case "300"
                Return "斷線"
            Case "301"
                Return "未收到連線pong回傳"
            Case "302"
                Return "登出 , 並斷線"
            Case "500"
                Return "錯誤"
            Case Else
                Return key                           ' 回傳原字串以便除錯
        End Select
    End Function

    ''' <summary>
    ''' Applies a login result to the profit timer, the broker status indicator and, when the login
    ''' page is visible, its progress or failure message.
    ''' </summary>
    Public Sub SetLoginStatus(bSuccess As Boolean, sMsg As String)
        Timer_ReturnProfit.Enabled = bSuccess
        Call CTTrading.SetBrokerConnectStatus(bSuccess)

        If CTLogin.Visible Then
            If bSuccess Then
                Call CTLogin.Add_LoadMsg("驗證登入中......")
            End If

            If bSuccess = False Then
                Call CTLogin.LoginFail(sMsg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as SetLoginStatus, but also writes a log line: category "系統" on success, "異常"
    ''' otherwise.
    ''' </summary>
    Public Sub SetLoginStatusForshutdowm(bSuccess As Boolean, sMsg As String)
        Timer_ReturnProfit.Enabled = bSuccess
        Call CTTrading.Log_Add(If(bSuccess, "系統", "異常"), Me.BrokerName + sMsg)
        Call CTTrading.SetBrokerConnectStatus(bSuccess)

        If CTLogin.Visible Then
            If bSuccess Then
                Call CTLogin.Add_LoadMsg("驗證登入中......")
            End If

            If bSuccess = False Then
                Call CTLogin.LoginFail(sMsg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs after a successful order login. It releases the pending login retry, disposing its
    ''' timer inside the lock if one was held, then connects accounting in the background and starts
    ''' the bootstrap if accounting is already ready.
    ''' </summary>
    Public Sub SetLoginSuccess()
        SyncLock reloginLock
            If accountingConnectionState.ReleaseLoginRetry() AndAlso accountingRetryTimer IsNot Nothing Then
                accountingRetryTimer.Dispose()
                accountingRetryTimer = Nothing
            End If
        End SyncLock

        EnsureAccountingConnectionInBackground()
        StartAccountingBootstrapForCurrentSession()
    End Sub

    ''' <summary>
    ''' Starts the accounting bootstrap only when the accounting SDK is ready and has accounts. It
    ''' never starts a second bootstrap while the current session's bootstrap is still running. The
    ''' check and the assignment share one lock, so two callers cannot both start one.
    ''' </summary>
    Private Sub StartAccountingBootstrapForCurrentSession()
        Dim session As AccountingQuerySession
        SyncLock reloginLock
            If Not (accountingConnectionState.IsReady AndAlso accountingSdk IsNot Nothing) OrElse accountingAccounts Is Nothing Then
                Return
            End If

            session = accountingSession
            If session.BootstrapTask IsNot Nothing AndAlso Not session.BootstrapTask.IsCompleted Then
                Return
            End If

            session.BootstrapTask = RunLoginAccountingBootstrapAsync(session)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Loads account list settings, then open positions, then equity, in that order, writing a log
    ''' line before each query.
    ''' </summary>
    Public Sub SetLoginSuccess_old()
        '庫存及權益總額更新
        CTTrading.SetAccListINI()

        Call CTTrading.Log_Add("系統", Me.BrokerName & "取得當前未平倉數", False, True)
        Call GetAccountOrder()

        Call CTTrading.Log_Add("系統", Me.BrokerName & "取得當前權益總數", False, True)
        Call GetAccountMoney()
    End Sub

    ''' <summary>
    ''' Places a futures/options order for a strategy row. The sign of DifOrderQty sets the side and
    ''' its absolute value sets the lot count, so -3 sends a sell of 3 lots.
    ''' </summary>
    Public Sub SetSendOrder(GroupDt As DataRow, DifOrderQty As Short, OPrice As Double, bColse As Boolean)
        Try
            If Sdk Is Nothing OrElse accounts Is Nothing Then
                Call CTTrading.Log_Add("異常", Me.BrokerName & "目前券商尚未連線，取消本次委託。", False, True)
                Return
            End If
            ' When the position owner is not usable, the callback passed here is this same call,
            ' so the order can be sent later.
            If Not CTTrading.GetPositionOwnerUsable(Me.BrokerName, GroupDt, Sub() SetSendOrder(GroupDt, DifOrderQty, OPrice, bColse)) Then Return

            ' accounts.data and the combo items are filled in the same order by GetAccountInfo, so
            ' the selected index picks the matching account.
            Dim fromAcc As Object = accounts.data(CTTrading.Cmb_Broker_Acc.SelectedIndex)
            Dim bs_side As String = If(DifOrderQty > 0, "B", "S")
            ' A price of 0 is sent as Nothing rather than "0", so the order carries no limit price
            ' and only the price type applies.
            Dim nprice As Double = GetPrice(GroupDt, DifOrderQty, OPrice, bColse)

            '當沖減半

            Dim preOrder As New FutOptOrder(GetbuySell(bs_side), GroupDt("代碼"), Nothing, Nothing, If(nprice = 0, Nothing, nprice.ToString), Math.Abs(DifOrderQty), GetMarketTypeByTime(), GetPriType(GroupDt, bColse), GettimeInForce(GroupDt("委託方式"), bColse), GetDayTarding(GroupDt("當沖減半Switch")), "From FenvoDex")
            ' The activity is recorded before PlaceOrder, so it is marked even if the call throws.
            Call tradingActivityGuard.MarkActivity()
            Call SetChangeTxt(Sdk.FutOpt.PlaceOrder(fromAcc, preOrder).ToString())

        Catch ex As Exception
            Me.BeginInvoke(Sub() Call CTTrading.Log_Add("異常", Me.BrokerName & "[下單] 委託失敗，" & ex.Message, False, True))
        End Try
    End Sub

    ''' <summary>
    ''' Close-out order: same account and side rules as the priced overload, with no price,
    ''' range-market price type, IOC and automatic order type.
    ''' </summary>
    Public Sub SetSendOrder(ObjectDt As DataRow, DifOrderQty As Short)
        Try
            If Sdk Is Nothing OrElse accounts Is Nothing Then
                Call CTTrading.Log_Add("異常", Me.BrokerName & "目前券商尚未連線，取消本次委託。", False, True)
                Return
            End If
            If Not CTTrading.GetPositionOwnerUsable(Me.BrokerName, ObjectDt, Sub() SetSendOrder(ObjectDt, DifOrderQty)) Then Return

            Dim fromAcc As Object = accounts.data(CTTrading.Cmb_Broker_Acc.SelectedIndex)
            Dim bs_side As String = If(DifOrderQty > 0, "B", "S")
            Dim preOrder As New FutOptOrder(
                GetbuySell(bs_side),
                ObjectDt("代碼"),
                Nothing,
                Nothing,
                Nothing,
                Math.Abs(DifOrderQty),
                GetMarketTypeByTime(),
                FutOptPriceType.RangeMarket,
                TimeInForce.IOC,
                FutOptOrderType.Auto,
                "From FenvoDex"
            )
            Call tradingActivityGuard.MarkActivity()

            Call SetChangeTxt(Sdk.FutOpt.PlaceOrder(fromAcc, preOrder).ToString())

        Catch ex As Exception
            Me.BeginInvoke(Sub() Call CTTrading.Log_Add("異常", Me.BrokerName & "[下單] 平倉委託失敗，" & ex.Message, False, True))
        End Try
    End Sub


    ''' <summary>
    ''' Cancels the selected account's live or reserved pre-orders whose symbol matches the row's
    ''' code. Orders that are not pre-orders, or have other statuses, are left alone.
    ''' </summary>
    Public Sub SetSendOrder(OrderTable As DataRow, DifOrderQty As Short, Exchange As String)
        Try
            '重新取消所有的預約委託
            If Sdk Is Nothing OrElse accounts Is Nothing Then
                Call CTTrading.Log_Add("異常", Me.BrokerName & "目前券商尚未連線，取消本次委託。", False, True)
                Return
            End If

            ' Cancels are sent for the selected account, using the same index as the order paths.
            Dim fromAcc As Object = accounts.data(CTTrading.Cmb_Broker_Acc.SelectedIndex)
            Dim response As FubonNeo.Sdk.VecFutOptOrderResponse = Sdk.FutOpt.GetOrderResults(fromAcc)
            Dim result As Boolean? = False
            Dim data As New List(Of FubonNeo.Sdk.FutOptOrderResult)()
            Dim message As String = ""
            ' When result is not True the loop is skipped, so nothing is cancelled and nothing is
            ' logged.
            response.Deconstruct(result, data, message)
            If result Then
                For Each item In data
                    ' Each SDK result is turned into text and parsed as JSON, so the fields below
                    ' are read by name.
                    Dim jsonObject As JObject = JObject.Parse(ConvertToJSON(item.ToString()))
                    ' 判斷是否為委託中
                    If IsCancelable(jsonObject) AndAlso IsPreOrderMatch(jsonObject, OrderTable("代碼")) Then
                        Sdk.FutOpt.CancelOrder(fromAcc, ConvertToCancelOrder(jsonObject))
                    End If
                Next
            End If

        Catch ex As Exception
            Me.BeginInvoke(Sub() Call CTTrading.Log_Add("異常", Me.BrokerName & "[下單] 取消預約委託失敗，" & ex.Message, False, True))
        End Try
    End Sub

    ''' <summary>
    ''' Status 0 is a working order and 10 is a reserved order. A missing status field makes CInt
    ''' throw, and the caller's Catch logs that.
    ''' </summary>
    Private Function IsCancelable(jsonObject As JObject) As Boolean
        Dim nStatus As Integer = CInt(jsonObject("status"))
        '0委託中，10預約單
        Return nStatus = 0 OrElse nStatus = 10
    End Function

    ''' <summary>
    ''' AndAlso means ConvertSymbol runs only for pre-orders. The SDK's symbol and expiry are
    ''' combined into the same form as the row's code before comparing.
    ''' </summary>
    Private Function IsPreOrderMatch(jsonObject As JObject, symbName As String) As Boolean
        Return jsonObject("isPreOrder").ToObject(Of Boolean)() AndAlso Sdk.FutOpt.ConvertSymbol(jsonObject("symbol"), jsonObject("expiryDate")) = symbName
    End Function

    ''' <summary>
    ''' Rebuilds an order result from the parsed JSON so it can be passed to CancelOrder. Fields the
    ''' JSON does not supply (strike, call/put, original-order values, filled price, after-lot,
    ''' details) are left empty or Nothing.
    ''' </summary>
    Private Function ConvertToCancelOrder(json As JObject) As FutOptOrderResult
        Dim nDuration As Integer? = 30
        Dim date_ As String = json("date")?.ToString()
        Dim seqNo As String = json("seqNo")?.ToString()
        Dim branchNo As String = json("branchNo")?.ToString()
        Dim accountNo As String = json("account")?.ToString()
        Dim orderNo As String = json("orderNo")?.ToString()
        Dim assetType As Integer? = json("assetType")?.ToObject(Of Integer?)()
        Dim market As String = json("market")?.ToString()
        ' Value throws when GetmarketType returns Nothing, so the JSON must carry a recognised
        ' market type. The exception reaches the caller's Catch.
        Dim marketType As FutOptMarketType = GetmarketType(json("marketType")).Value
        Dim symbol As String = json("symbol")?.ToString()
        Dim unit As Integer? = json("unit")?.ToObject(Of Integer?)()
        Dim currency As String = json("currency")?.ToString()
        Dim expiryDate As String = json("expiryDate")?.ToString()
        Dim strikePrice As Double? = Nothing
        Dim callPutValue As CallPut? = Nothing
        Dim buySell As BsAction? = GetbuySell(json("buySell"))
        Dim originBuySellText As String = ""
        Dim originOrderNo As String = ""
        Dim originStrikePrice As Double? = Nothing
        Dim originCallPut As CallPut? = Nothing
        Dim originBuySell As BsAction? = Nothing
        Dim priceType As FutOptPriceType? = GetpriceType(json("priceType"))
        Dim price As Double? = json("price")?.ToObject(Of Double?)()
        Dim filledPrice As Double? = Nothing
        Dim lot As Long? = json("lot")?.ToObject(Of Long?)()
        Dim afterLot As Integer? = Nothing
        Dim timeInForceValue As TimeInForce? = GettimeInForce(json("timeInForce"), False)
        Dim orderType As FutOptOrderType? = GetorderType(json("orderType"))
        Dim status As Integer? = json("status")?.ToObject(Of Integer?)()
        ' A missing isPreOrder leaves this Nothing, and isPreOrder.Value below would then throw.
        ' Callers reach here only after IsPreOrderMatch has read the field as True.
        Dim isPreOrder As Boolean? = json("isPreOrder")?.ToObject(Of Boolean)()
        Dim filledLot As Integer? = json("filledLot")?.ToObject(Of Integer?)()
        Dim filledMoney As Double? = json("filledMoney")?.ToObject(Of Double?)()
        Dim beforeLot As Integer? = json("beforeLot")?.ToObject(Of Integer?)()
        Dim beforePrice As Double? = json("beforePrice")?.ToObject(Of Double?)()
        Dim userDef As String = json("userDef")?.ToString()
        Dim lastTime As String = json("lastTime")?.ToString()
        Dim memo As String = ""
        Dim details As List(Of FutOptOrderDetail) = Nothing

        Return New FutOptOrderResult(
            nDuration,
            date_,
            seqNo,
            branchNo,
            accountNo,
            orderNo,
            assetType,
            market,
            marketType,
            symbol,
            unit,
            currency,
            expiryDate,
            strikePrice,
            callPutValue,
            buySell,
            originBuySellText,
            originOrderNo,
            originStrikePrice,
            originCallPut,
            originBuySell,
            priceType,
            price,
            filledPrice,
            lot,
            afterLot,
            timeInForceValue,
            orderType,
            status,
            isPreOrder.Value,
            Nothing,
            filledLot,
            filledMoney,
            beforeLot,
            beforePrice,
            userDef,
            lastTime,
            memo,
            details
        )
    End Function

    ''' <summary>
    ''' Passed as the order-type argument by the priced SetSendOrder, using the row's day-trading
    ''' switch column.
    ''' </summary>
    Public Function GetDayTarding(DayTrading As Boolean) As Short
        Return If(DayTrading, 3, 2)
    End Function


#End Region

End Class

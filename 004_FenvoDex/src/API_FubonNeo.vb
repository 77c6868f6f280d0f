' Manages two logins to the broker SDK for a trading form: a main login kept in Sdk and accounts,
' and a separate accounting line kept in accountingSdk and accountingAccounts and used for
' queries. TryLogin builds a candidate SDK, logs in, and swaps it in under reloginLock before
' retiring the old one. EnsureAccountingConnectionInBackground starts the accounting line,
' TryConnectAccounting logs it in on the thread pool, and RebuildAccountingConnection tears it
' down on disconnect events or stuck queries. The connection-state and recovery-policy objects
' govern the retry timers. Each accounting swap creates a new AccountingQuerySession, so holders
' of an older snapshot can tell they are stale, and log and UI work is routed to the form's
' thread.
Imports System.Threading

Partial Public Class API_FubonNeo
    Inherits System.Windows.Forms.Form

    Private BrokerName As String
    Private Sdk As FubonNeo.Sdk.FubonSDK
    Private accounts As Object
    Private accountingSdk As FubonNeo.Sdk.FubonSDK
    Private accountingAccounts As Object
    ''' <summary>
    ''' Guards the SDK references, the session, the running flags, isClosing and all three timers;
    ''' every method with the Locked suffix expects its caller to already hold it.
    ''' </summary>
    Private ReadOnly reloginLock As Object
    Private isReloginRunning As Boolean
    Private isLoginRunning As Boolean
    Private isClosing As Boolean
    Private loginUserId As String
    Private loginPassword As String
    Private loginCertPath As String
    Private loginCertPassword As String
    Private Const AccountingQueryTimeoutMilliseconds As Integer = 5000
    ''' <summary>
    ''' Increases by one for each new AccountingQuerySession, so each session carries a distinct
    ''' generation number.
    ''' </summary>
    Private accountingGenerationCounter As Long
    ''' <summary>
    ''' Replaced on every accounting promotion or teardown; queries compare their snapshot to it by
    ''' reference to detect that the connection they started on is gone.
    ''' </summary>
    Private accountingSession As AccountingQuerySession
    Private ReadOnly accountingConnectionState As FubonAccountingConnectionState
    Private ReadOnly accountingRecoveryPolicy As FubonAccountingRecoveryPolicy
    ''' <summary>
    ''' 5 * 60 * 1000 = 300000 ms, the cooldown before a blocked rebuild is retried.
    ''' </summary>
    Private Const AccountingBlockedRetryMilliseconds As Integer = 5 * 60 * 1000
    Private accountingRetryTimer As System.Threading.Timer
    Private accountingBlockedRetryTimer As System.Threading.Timer
    Private ReadOnly tradingActivityGuard As FubonPositionSnapshotGuard
    Private positionRefreshTimer As System.Threading.Timer
    ''' <summary>
    ''' Started when an accounting login is promoted; its elapsed time tells
    ''' RebuildAccountingConnection how long the line stayed up before dropping.
    ''' </summary>
    Private accountingConnectedWatch As Stopwatch
    Friend WithEvents Timer_Disconnection As System.Windows.Forms.Timer

    ''' <summary>
    ''' Converts a side and quantity into a signed count, e.g. ("B","5") gives 5, ("S","5") gives
    ''' -5, and an empty quantity gives 0; any side other than "B" is treated as negative.
    ''' </summary>
    Public Function GetBSvalue(BS As String, quantity As String) As Short
        Dim ans As Short = CShort(If(quantity = "", 0, Int(quantity)))
        Return If(BS = "B", ans, -ans)
    End Function
    ''' <summary>
    ''' Returns "0" when a closing order has the market-close switch on, when the order type is not
    ''' "L", or when the offset switch is off. Otherwise it shifts the price toward the fill side:
    ''' with price 100 and offset 2, a positive DifOrderQty gives "102" and zero or negative gives
    ''' "98". Any conversion error, such as a missing column or DBNull, returns the unmodified
    ''' price.
    ''' </summary>
    Public Function GetPrice(GroupDt As DataRow, DifOrderQty As Int16, price As Double, bClose As Boolean) As String
        Try
            If bClose AndAlso Convert.ToBoolean(GroupDt("市價平倉Switch")) = True Then
                Return 0
            End If
            If GroupDt("委託方式").ToString = "L" Then
                If Convert.ToBoolean(GroupDt("讓點Switch")) Then
                    Dim Offset As Double = Convert.ToDouble(GroupDt("讓點"))
                    If DifOrderQty > 0 Then
                        Return (price + Offset).ToString
                    Else
                        Return (price - Offset).ToString
                    End If
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        Catch ex As Exception
            Return price.ToString
        End Try
    End Function
    ''' <summary>
    ''' The certificate path is derived from the upper-cased, trimmed ID, e.g. "ab1 " becomes
    ''' C:\CAFubon\AB1\AB1.pfx. The certificate password is reset to empty, so
    ''' LoginWithStoredCredentials passes Nothing for it.
    ''' </summary>
    Private Function CaptureLoginCredentials() As Boolean
        loginUserId = CTLogin.TB_Login_ID.Text.ToUpper.Trim()
        loginPassword = CTLogin.TB_Login_PW.Text
        loginCertPath = $"C:\CAFubon\{loginUserId}\{loginUserId}.pfx"
        loginCertPassword = ""

        Return Not String.IsNullOrWhiteSpace(loginUserId) AndAlso
               Not String.IsNullOrWhiteSpace(loginPassword) AndAlso
               Not String.IsNullOrWhiteSpace(loginCertPath)
    End Function
    ''' <summary>
    ''' Shared by the main login and the accounting line, so both authenticate with the same
    ''' captured credentials.
    ''' </summary>
    Private Function LoginWithStoredCredentials(targetSdk As FubonNeo.Sdk.FubonSDK) As Object
        If String.IsNullOrWhiteSpace(loginCertPassword) Then
            Return targetSdk.Login(loginUserId, loginPassword, loginCertPath, Nothing)
        End If

        Return targetSdk.Login(loginUserId, loginPassword, loginCertPath, loginCertPassword)
    End Function
    ''' <summary>
    ''' A new session object makes every earlier snapshot compare unequal by reference, so in-flight
    ''' work from the previous connection is recognised as stale.
    ''' </summary>
    Private Sub BeginNewAccountingSessionLocked()
        accountingGenerationCounter += 1
        accountingSession = New AccountingQuerySession(accountingGenerationCounter)
    End Sub
    Private Function IsCurrentAccountingSession(sessionSnapshot As AccountingQuerySession) As Boolean
        SyncLock reloginLock
            Return Not isClosing AndAlso
                   Object.ReferenceEquals(sessionSnapshot, accountingSession)
        End SyncLock
    End Function
    ''' <summary>
    ''' Stricter check for query results: besides the session, the accounting line must be ready and
    ''' both the SDK and the login result must still be the same instances the query started with.
    ''' </summary>
    Private Function IsCurrentAccountingSession(sessionSnapshot As AccountingQuerySession,
                                                sdkSnapshot As FubonNeo.Sdk.FubonSDK,
                                                loginSnapshot As Object) As Boolean
        SyncLock reloginLock
            Return Not isClosing AndAlso
                   Object.ReferenceEquals(sessionSnapshot, accountingSession) AndAlso
                   accountingConnectionState.IsReady AndAlso
                   Object.ReferenceEquals(sdkSnapshot, accountingSdk) AndAlso
                   Object.ReferenceEquals(loginSnapshot, accountingAccounts)
        End SyncLock
    End Function
    ''' <summary>
    ''' Matches on the third deconstructed field with exact ordinal comparison, returning the first
    ''' match; null input, missing data or a blank code all yield Nothing.
    ''' </summary>
    Private Function FindAccountingAccountByCode(loginResult As Object,
                                                 accountCode As String) As FubonNeo.Sdk.Account
        If loginResult Is Nothing OrElse loginResult.data Is Nothing OrElse String.IsNullOrWhiteSpace(accountCode) Then
            Return Nothing
        End If

        For Each account As FubonNeo.Sdk.Account In loginResult.data
            Dim accountBrokerId As String = String.Empty
            Dim accountName As String = String.Empty
            Dim accountValue As String = String.Empty
            Dim accountBranchNo As String = String.Empty
            account.Deconstruct(accountBrokerId, accountName, accountValue, accountBranchNo)
            If String.Equals(accountValue, accountCode, StringComparison.Ordinal) Then
                Return account
            End If
        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' Remaining part of the 5000 ms query budget, clamped at 0; elapsed 3200 gives 1800 and
    ''' elapsed 6000 gives 0. The early return also keeps CInt from seeing values at or above the
    ''' budget.
    ''' </summary>
    Private Function GetRemainingAccountingMilliseconds(queryWatch As Stopwatch) As Integer
        If queryWatch.ElapsedMilliseconds >= AccountingQueryTimeoutMilliseconds Then
            Return 0
        End If

        Return AccountingQueryTimeoutMilliseconds - CInt(queryWatch.ElapsedMilliseconds)
    End Function
    ''' <summary>
    ''' Safe to call from background threads: it drops the message while closing or without a window
    ''' handle, and swallows errors from a handle torn down between the check and BeginInvoke.
    ''' </summary>
    Private Sub PostAccountingLog(category As String, message As String, useNotify As Boolean)
        Try
            If isClosing OrElse Me.IsDisposed OrElse Not Me.IsHandleCreated Then
                Return
            End If

            Dim action As Action = Sub()
                                       CTTrading.Log_Add(category, message, useNotify)
                                   End Sub
            If Me.InvokeRequired Then
                Me.BeginInvoke(action)
            Else
                action()
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Clears all four order and event callbacks so a retired SDK can no longer raise events into
    ''' this form; a failure is only logged.
    ''' </summary>
    Private Sub DetachSdkCallbacks(targetSdk As FubonNeo.Sdk.FubonSDK)
        If targetSdk Is Nothing Then Return

        Try
            targetSdk.OnFutoptOrder = Nothing
            targetSdk.OnFutoptOrderChanged = Nothing
            targetSdk.OnFutoptFilled = Nothing
            targetSdk.OnEvent = Nothing
        Catch callbackError As Exception
            ' Copied into a local so the posted lambda captures a stable reference.
            Dim errorSnapshot As Exception = callbackError
            Try
                If Not Me.IsDisposed AndAlso Me.IsHandleCreated Then
                    Me.BeginInvoke(CType(Sub()
                                             CTTrading.Log_Add("異常", $"{BrokerName}[登入] 解除舊 SDK 事件時發生例外：{errorSnapshot.ToString()}", False, False)
                                         End Sub, System.Windows.Forms.MethodInvoker))
                End If
            Catch
            End Try
        End Try
    End Sub
    Private Function IsFubonHttp502(errorText As String) As Boolean
        If String.IsNullOrWhiteSpace(errorText) Then
            Return False
        End If

        Return errorText.IndexOf("502 Bad Gateway", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               errorText.IndexOf("HTTP error: 502", StringComparison.OrdinalIgnoreCase) >= 0
    End Function
    ''' <summary>
    ''' Also cancels the pending position refresh; a disposed timer is set to Nothing so the
    ''' schedule methods can create a new one.
    ''' </summary>
    Private Sub StopAccountingRetryTimersLocked()
        If accountingRetryTimer IsNot Nothing Then
            accountingRetryTimer.Dispose()
            accountingRetryTimer = Nothing
        End If
        If accountingBlockedRetryTimer IsNot Nothing Then
            accountingBlockedRetryTimer.Dispose()
            accountingBlockedRetryTimer = Nothing
        End If
        If positionRefreshTimer IsNot Nothing Then
            positionRefreshTimer.Dispose()
            positionRefreshTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Coalesces bursts of activity: while a refresh is pending, further calls do nothing, so one
    ''' GetAccountOrder runs after the guard's delay.
    ''' </summary>
    Private Sub SchedulePositionRefreshAfterTradingActivity()
        SyncLock reloginLock
            If isClosing OrElse positionRefreshTimer IsNot Nothing Then Return
            positionRefreshTimer = New System.Threading.Timer(
                AddressOf PositionRefreshTimerElapsed,
                Nothing,
                tradingActivityGuard.GetRetryDelayMilliseconds(),
                Timeout.Infinite)
        End SyncLock
    End Sub

    Private Sub PositionRefreshTimerElapsed(state As Object)
        SyncLock reloginLock
            ' Cleared under the lock before running, so activity arriving after this point can
            ' schedule the next refresh.
            If positionRefreshTimer IsNot Nothing Then
                positionRefreshTimer.Dispose()
                positionRefreshTimer = Nothing
            End If
            If isClosing Then Return
        End SyncLock

        Try
            If Not Me.IsDisposed AndAlso Me.IsHandleCreated Then
                ' GetAccountOrder runs on the UI thread, not on the timer thread.
                Me.BeginInvoke(CType(Sub() GetAccountOrder(), System.Windows.Forms.MethodInvoker))
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' One-shot timer; any earlier pending retry is replaced, and a delay of zero or less schedules
    ''' nothing.
    ''' </summary>
    Private Sub ScheduleAccountingRetryLocked(delayMilliseconds As Integer)
        If isClosing OrElse delayMilliseconds <= 0 Then
            Return
        End If

        If accountingRetryTimer IsNot Nothing Then
            accountingRetryTimer.Dispose()
        End If
        accountingRetryTimer = New System.Threading.Timer(AddressOf AccountingRetryTimerElapsed, Nothing, delayMilliseconds, Timeout.Infinite)
    End Sub
    Private Sub AccountingRetryTimerElapsed(state As Object)
        Dim canRetry As Boolean = False

        SyncLock reloginLock
            If accountingRetryTimer IsNot Nothing Then
                accountingRetryTimer.Dispose()
                accountingRetryTimer = Nothing
            End If
            ' The retry proceeds only if the state object agrees to release its login-retry wait,
            ' so a retry superseded in the meantime does nothing.
            canRetry = Not isClosing AndAlso accountingConnectionState.ReleaseLoginRetry()
        End SyncLock

        If canRetry Then
            EnsureAccountingConnectionInBackground()
        End If
    End Sub
    ''' <summary>
    ''' Only one blocked-retry timer can be pending; the state enters its recovery wait before the
    ''' 5-minute timer is armed.
    ''' </summary>
    Private Sub ScheduleAccountingBlockedRetryLocked()
        If isClosing OrElse accountingBlockedRetryTimer IsNot Nothing Then
            Return
        End If

        accountingConnectionState.WaitForRecoveryRetry()
        accountingBlockedRetryTimer = New System.Threading.Timer(AddressOf AccountingBlockedRetryTimerElapsed,
                                                Nothing,
                                                AccountingBlockedRetryMilliseconds,
                                                Timeout.Infinite)
    End Sub
    Private Sub AccountingBlockedRetryTimerElapsed(state As Object)
        Dim canRetry As Boolean = False

        SyncLock reloginLock
            If accountingBlockedRetryTimer IsNot Nothing Then
                accountingBlockedRetryTimer.Dispose()
                accountingBlockedRetryTimer = Nothing
            End If
            canRetry = Not isClosing AndAlso accountingConnectionState.ReleaseRecoveryRetry()
        End SyncLock

        If canRetry Then
            EnsureAccountingConnectionInBackground()
        End If
    End Sub
    ''' <summary>
    ''' Requires a completed main login (Sdk and accounts set). TryBeginConnect hands out the
    ''' attempt's generation, and the login itself runs outside the lock on the thread pool.
    ''' </summary>
    Private Sub EnsureAccountingConnectionInBackground()
        Dim attemptGeneration As Long = 0

        SyncLock reloginLock
            If isClosing OrElse Sdk Is Nothing OrElse accounts Is Nothing Then
                Return
            End If

            accountingConnectionState.Start()
            If Not accountingConnectionState.TryBeginConnect(attemptGeneration) Then
                Return
            End If
        End SyncLock

        Task.Run(Sub() TryConnectAccounting(attemptGeneration))
    End Sub
    ''' <summary>
    ''' The slow SDK creation and login happen without the lock; only the outcome is committed under
    ''' it. Any exception during login counts as a failure.
    ''' </summary>
    Private Sub TryConnectAccounting(attemptGeneration As Long)
        Dim candidateSdk As FubonNeo.Sdk.FubonSDK = Nothing
        Dim candidateLogin As Object = Nothing
        Dim loginSucceeded As Boolean = False

        Try
            candidateSdk = CreateAccountingSdk()
            candidateLogin = LoginWithStoredCredentials(candidateSdk)
            loginSucceeded = candidateLogin IsNot Nothing AndAlso CBool(candidateLogin.isSuccess)
        Catch
            loginSucceeded = False
        End Try

        Dim nextRetryDelay As Integer = -1
        Dim shouldPublishStatus As Boolean = False
        Dim promotedSuccessfulSession As Boolean = False
        Dim replacedSdk As FubonNeo.Sdk.FubonSDK = Nothing

        SyncLock reloginLock
            ' CompleteConnect decides whether this attempt's result may be published and supplies
            ' the retry delay; an attempt it rejects neither promotes nor schedules a retry.
            shouldPublishStatus = accountingConnectionState.CompleteConnect(attemptGeneration,
                                                                            loginSucceeded AndAlso Not isClosing,
                                                                            nextRetryDelay)
            ' Promotion swaps in the new SDK and login, starts a new session, cancels pending
            ' retries and restarts the stability stopwatch in one locked step.
            If shouldPublishStatus AndAlso loginSucceeded AndAlso Not isClosing Then
                replacedSdk = accountingSdk
                accountingSdk = candidateSdk
                accountingAccounts = candidateLogin
                BeginNewAccountingSessionLocked()
                StopAccountingRetryTimersLocked()
                accountingRecoveryPolicy.RecordSuccessfulLogin()
                accountingConnectedWatch = Stopwatch.StartNew()
                promotedSuccessfulSession = True
            ElseIf shouldPublishStatus AndAlso Not isClosing Then
                ScheduleAccountingRetryLocked(nextRetryDelay)
            End If
        End SyncLock

        If promotedSuccessfulSession Then
            ' The replaced SDK is detached now but logged out on the thread pool, so a slow logout
            ' does not delay the bootstrap.
            If replacedSdk IsNot Nothing AndAlso Not Object.ReferenceEquals(replacedSdk, candidateSdk) Then
                DetachAccountingSdkCallback(replacedSdk)
                Task.Run(Sub() LogoutSafely(replacedSdk, BrokerName + "[帳務專線] 登出舊帳務 SDK 時發生例外："))
            End If
            If accountingConnectionState.TryMarkStatusLog("ready") Then
                PostAccountingLog("API", "帳務專線登入成功。", False)
            End If
            Try
                If Not Me.IsDisposed AndAlso Me.IsHandleCreated Then
                    ' StartAccountingBootstrapForCurrentSession is queued to the UI thread after
                    ' promotion.
                    Me.BeginInvoke(CType(Sub()
                                             StartAccountingBootstrapForCurrentSession()
                                         End Sub, System.Windows.Forms.MethodInvoker))
                End If
            Catch
            End Try
        Else
            ' Reached both on failure and when a successful login was rejected by CompleteConnect,
            ' so the unused candidate is always detached and logged out.
            DetachAccountingSdkCallback(candidateSdk)
            LogoutSafely(candidateSdk, BrokerName + "[帳務專線] 清理登入失敗 SDK 時發生例外：")

            ' Converts the delay to whole minutes with a floor of 1: 300000 ms gives 5, and a
            ' delay of -1 left by a rejected attempt gives 1.
            Dim retrySeconds As Integer = Math.Max(1, nextRetryDelay \ 60000)
            If shouldPublishStatus AndAlso accountingConnectionState.TryMarkStatusLog("login-failed-" + retrySeconds.ToString()) Then
                PostAccountingLog("API", "帳務專線登入失敗，將於 " + retrySeconds.ToString() + " 分鐘後重試。", False)
            End If
        End If
    End Sub
    Private Sub DetachAccountingSdkCallback(targetSdk As FubonNeo.Sdk.FubonSDK)
        If targetSdk Is Nothing Then Return

        Try
            targetSdk.OnEvent = Nothing
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Only event codes 300, 301 and 302 trigger a rebuild, and only when raised by the current
    ''' accounting SDK; events from retired SDKs are ignored.
    ''' </summary>
    Private Sub OnAccountingEvent(sourceSdk As FubonNeo.Sdk.FubonSDK, code As String, data As String)
        If code <> "300" AndAlso
           code <> "301" AndAlso
           code <> "302" Then
            Return
        End If

        Dim isCurrentSource As Boolean = False
        SyncLock reloginLock
            isCurrentSource = Not isClosing AndAlso
                              Object.ReferenceEquals(sourceSdk, accountingSdk)
        End SyncLock

        If Not isCurrentSource Then Return

        Task.Run(Sub() RebuildAccountingConnection(sourceSdk, code))
    End Sub
    ''' <summary>
    ''' The reference check under the lock makes rebuilds idempotent: a second event for the same
    ''' SDK finds accountingSdk already Nothing and returns.
    ''' </summary>
    Private Sub RebuildAccountingConnection(sourceSdk As FubonNeo.Sdk.FubonSDK, code As String)
        Dim replacedSdk As FubonNeo.Sdk.FubonSDK = Nothing
        Dim shouldLogoutReplacedSdk As Boolean = False
        Dim enteredRecoveryCooldown As Boolean = False
        Dim reconnectDelay As Integer = 0

        SyncLock reloginLock
            If isClosing OrElse Not Object.ReferenceEquals(sourceSdk, accountingSdk) Then
                Return
            End If

            replacedSdk = accountingSdk
            ' A query still running on the old SDK means it is not logged out, and the recovery
            ' policy may refuse an immediate reconnect.
            shouldLogoutReplacedSdk = accountingSession.Coordinator.HasInFlightCall
            accountingSdk = Nothing
            accountingAccounts = Nothing
            BeginNewAccountingSessionLocked()
            accountingConnectionState.MarkDisconnected()

            If accountingRetryTimer IsNot Nothing Then
                accountingRetryTimer.Dispose()
                accountingRetryTimer = Nothing
            End If
            If shouldLogoutReplacedSdk AndAlso
               Not accountingRecoveryPolicy.TryAllowReconnectAfterInterruptedAccountingCall() Then
                enteredRecoveryCooldown = True
                ' The policy refused, so the line waits in the 5-minute blocked cooldown instead
                ' of reconnecting.
                ScheduleAccountingBlockedRetryLocked()
            End If

            If Not enteredRecoveryCooldown Then
                ' With no stopwatch the line is treated as stable for 60000 ms; a short-lived
                ' connection can yield a positive delay that postpones the reconnect.
                Dim stableMilliseconds As Long = If(accountingConnectedWatch Is Nothing,
                                         60000,
                                         accountingConnectedWatch.ElapsedMilliseconds)
                reconnectDelay = FubonAccountingConnectionState.GetReconnectDelayMilliseconds(stableMilliseconds)
                If reconnectDelay > 0 Then
                    accountingConnectionState.WaitForLoginRetry()
                    ScheduleAccountingRetryLocked(reconnectDelay)
                End If
            End If
        End SyncLock

        ' Callback removal and logout happen after the lock is released; logout runs on the thread
        ' pool.
        DetachAccountingSdkCallback(replacedSdk)
        If shouldLogoutReplacedSdk Then
            PostAccountingLog("API", "帳務專線中斷時仍有查詢未結束，已略過舊帳務 SDK 登出。", False)
        Else
            Task.Run(Sub() LogoutSafely(replacedSdk, BrokerName + "[帳務專線] 登出舊帳務 SDK 時發生例外："))
        End If

        If enteredRecoveryCooldown Then
            If accountingConnectionState.TryMarkStatusLog("rebuild-blocked") Then
                PostAccountingLog("API", "帳務專線重建已暫停，將於 5 分鐘後重試。", False)
            End If
            Return
        End If

        If reconnectDelay > 0 Then
            If accountingConnectionState.TryMarkStatusLog("rebuild-delayed") Then
                PostAccountingLog("API", "帳務專線剛連上又中斷，稍後再重建。", False)
            End If
            Return
        End If
        If accountingConnectionState.TryMarkStatusLog("disconnected-" + code) Then
            PostAccountingLog("API", "帳務專線中斷，正在背景重建。", False)
        End If
        ' Neither cooldown nor delay applies, so reconnection starts right away.
        EnsureAccountingConnectionInBackground()
    End Sub
    ''' <summary>
    ''' Acts only if the stuck query's session and SDK are still current. Once the recovery policy's
    ''' total limit is reached it only notifies the user, without rebuilding; otherwise the rebuild
    ''' runs on the caller's thread.
    ''' </summary>
    Private Sub RequestStuckAccountingRebuild(sessionSnapshot As AccountingQuerySession,
                                              sdkSnapshot As FubonNeo.Sdk.FubonSDK,
                                              queryName As String)
        Dim reachedLimit As Boolean = False
        SyncLock reloginLock
            If isClosing OrElse
               Not Object.ReferenceEquals(sessionSnapshot, accountingSession) OrElse
               Not Object.ReferenceEquals(sdkSnapshot, accountingSdk) Then
                Return
            End If
            reachedLimit = accountingRecoveryPolicy.TotalLimitReached
        End SyncLock

        If reachedLimit Then
            PostAccountingLog("異常", queryName + "超過 2 分鐘仍未結束，帳務專線重建次數已達上限；請重新啟動 FenvoDex。", True)
            Return
        End If

        PostAccountingLog("API", queryName + "超過 2 分鐘仍未結束，只重建帳務專線。", False)
        RebuildAccountingConnection(sdkSnapshot, "query-timeout")
    End Sub
    ''' <summary>
    ''' Posts the retry to the UI thread, where the log line is written and Timer_Disconnection is
    ''' started; nothing happens while closing or without a window handle.
    ''' </summary>
    Private Sub ScheduleLoginConnectivityRetry()
        If isClosing Then
            Return
        End If

        Try
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then
                Return
            End If

            Me.BeginInvoke(CType(Sub()
                                     If isClosing OrElse Me.IsDisposed Then
                                         Return
                                     End If
                                     CTTrading.Log_Add("API", BrokerName + "[登入] 連線失敗，將於 20 分鐘後自動重試。", False, False)
                                     Timer_Disconnection.Start()
                                 End Sub, System.Windows.Forms.MethodInvoker))
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' ownsLoginFlow records whether this call set isLoginRunning, so the Finally block clears the
    ''' flag only for the flow that claimed it. A skipped call never touches it.
    ''' </summary>
    Private Function TryLogin() As Boolean
        Dim candidateSdk As FubonNeo.Sdk.FubonSDK = Nothing
        Dim promotedSuccessfulLogin As Boolean = False
        Dim ownsLoginFlow As Boolean = False

        Try
            Dim errorMessage As String = ""
            If isClosing Then
                Me.BeginInvoke(CType(Sub()
                                         CTTrading.Log_Add("API", BrokerName + "[登入] 程式正在關閉，略過登入。", False, False)
                                     End Sub, System.Windows.Forms.MethodInvoker))
                Return False
            End If
            If String.IsNullOrWhiteSpace(loginUserId) OrElse
               String.IsNullOrWhiteSpace(loginPassword) OrElse
               String.IsNullOrWhiteSpace(loginCertPath) Then
                Me.BeginInvoke(CType(Sub()
                                         CTTrading.Log_Add("API", BrokerName + "[登入] 缺少帳號、密碼或憑證位置。", False, False)
                                     End Sub, System.Windows.Forms.MethodInvoker))
                Me.BeginInvoke(CType(Sub()
                                         SetLoginStatusForshutdowm(False, "[登入] 缺少帳號、密碼或憑證位置。")
                                     End Sub, System.Windows.Forms.MethodInvoker))
                Return False
            End If

            ' A running auto-reconnect or another login makes this call return False without
            ' creating an SDK.
            SyncLock reloginLock
                If isReloginRunning Then
                    Me.BeginInvoke(CType(Sub()
                                             CTTrading.Log_Add("API", BrokerName + "[登入] 自動重連正在執行，本次登入略過。", False, False)
                                         End Sub, System.Windows.Forms.MethodInvoker))
                    Return False
                End If
                If isLoginRunning Then
                    Me.BeginInvoke(CType(Sub()
                                             CTTrading.Log_Add("API", BrokerName + "[登入] 已有登入流程正在執行，本次登入略過。", False, False)
                                         End Sub, System.Windows.Forms.MethodInvoker))
                    Return False
                End If
                isLoginRunning = True
                ownsLoginFlow = True
            End SyncLock

            Me.BeginInvoke(CType(Sub()
                                     CTTrading.Log_Add("API", BrokerName + "[登入] 開始建立 SDK 並登入。", False, False)
                                 End Sub, System.Windows.Forms.MethodInvoker))
            candidateSdk = CreateSdk()
            Dim acc2 As Object = LoginWithStoredCredentials(candidateSdk)
            ' Login blocks, so closing may have started meanwhile; the new SDK is then discarded.
            If isClosing Then
                LogoutSafely(candidateSdk, BrokerName + "[登入] 已取消的 SDK 清理失敗：")
                Return False
            End If
            ' Only a missing result schedules the connectivity retry; a result with isSuccess
            ' False reports the SDK message and marks auto-login failed without scheduling a
            ' retry.
            If acc2 Is Nothing Then
                errorMessage = "登入失敗：SDK 沒有回傳結果。"
                ScheduleLoginConnectivityRetry()
            Else
                If Not acc2.isSuccess Then
                    errorMessage = "登入失敗。"
                    Dim vbMessage As String = Convert.ToString(acc2.message)
                    If Not String.IsNullOrWhiteSpace(vbMessage) Then
                        errorMessage &= " " & vbMessage
                    End If
                End If
            End If
            If Not String.IsNullOrWhiteSpace(errorMessage) Then
                Me.BeginInvoke(CType(Sub()
                                         CTTrading.Log_Add("ERROR", errorMessage, False)
                                     End Sub, System.Windows.Forms.MethodInvoker))
                Me.BeginInvoke(CType(Sub()
                                         SetAutoLoginFail()
                                     End Sub, System.Windows.Forms.MethodInvoker))
                LogoutSafely(candidateSdk, BrokerName + "[登入] 清理失敗的 SDK 時發生例外：")
                Return False
            End If

            Dim replacedSdk As FubonNeo.Sdk.FubonSDK = Nothing
            ' Promotion happens only if the form is not closing, so no SDK is installed after
            ' shutdown begins.
            SyncLock reloginLock
                If Not isClosing Then
                    replacedSdk = Sdk
                    Sdk = candidateSdk
                    accounts = acc2
                    promotedSuccessfulLogin = True
                End If
            End SyncLock

            If Not promotedSuccessfulLogin Then
                LogoutSafely(candidateSdk, BrokerName + "[登入] 已取消的 SDK 清理失敗：")
                Return False
            End If

            ' The previous SDK is detached before logout so its callbacks stop first.
            If replacedSdk IsNot Nothing AndAlso Not Object.ReferenceEquals(replacedSdk, candidateSdk) Then
                DetachSdkCallbacks(replacedSdk)
                LogoutSafely(replacedSdk, BrokerName + "[登入] 登出舊 SDK 時發生例外：")
            End If

            Me.BeginInvoke(CType(Sub()
                                     CTTrading.Log_Add("API", BrokerName + "[登入] 登入成功，事件 callback 已註冊。", False, False)
                                 End Sub, System.Windows.Forms.MethodInvoker))
            DisplayAccounts(accounts)
            Return True
        Catch ex As Exception
            ' After promotion the new SDK is in use, so exceptions from later steps do not log it
            ' out or schedule a retry.
            If Not promotedSuccessfulLogin Then
                LogoutSafely(candidateSdk, "[登入] 例外後清理 SDK 時發生例外：")
                ScheduleLoginConnectivityRetry()
            End If
            Me.BeginInvoke(CType(Sub()
                                     CTTrading.Log_Add("ERROR", ex.ToString(), False)
                                 End Sub, System.Windows.Forms.MethodInvoker))
            Me.BeginInvoke(CType(Sub()
                                     SetAutoLoginFail()
                                 End Sub, System.Windows.Forms.MethodInvoker))
            Return False
        Finally
            If ownsLoginFlow Then
                SyncLock reloginLock
                    isLoginRunning = False
                End SyncLock
            End If
        End Try
    End Function
    ''' <summary>
    ''' Deconstructs the login result into success flag, account list and message. On success it
    ''' queues, in order, the log line, GetAccountInfo, the status update, SetLoginSuccess and
    ''' stopping Timer_Disconnection, and BeginInvoke runs them in that sequence. A null or missing
    ''' flag counts as failure.
    ''' </summary>
    Private Sub DisplayAccounts(loginResult As Object)
        Try
            If loginResult Is Nothing OrElse loginResult.data Is Nothing Then
                Return
            End If
            Dim bIsSuccess As Boolean? = False
            Dim vAccounts As New List(Of FubonNeo.Sdk.Account)
            Dim vMessage As String = ""
            loginResult.Deconstruct(bIsSuccess, vAccounts, vMessage)
            If bIsSuccess Then
                Me.BeginInvoke(CType(Sub()
                                         CTTrading.Log_Add("API", "獲取帳號與憑證成功。", False)
                                     End Sub, System.Windows.Forms.MethodInvoker))
                Me.BeginInvoke(CType(Sub()
                                         GetAccountInfo(vAccounts)
                                     End Sub, System.Windows.Forms.MethodInvoker))
                Me.BeginInvoke(CType(Sub()
                                         SetLoginStatus(True, "[登入] 登入成功")
                                     End Sub, System.Windows.Forms.MethodInvoker))
                Me.BeginInvoke(CType(Sub()
                                         SetLoginSuccess()
                                     End Sub, System.Windows.Forms.MethodInvoker))
                Me.BeginInvoke(CType(Sub()
                                         Timer_Disconnection.Stop()
                                     End Sub, System.Windows.Forms.MethodInvoker))
            Else
                Me.BeginInvoke(CType(Sub()
                                         CTTrading.Log_Add("ERROR", "獲取帳號失敗，請檢查。", False)
                                     End Sub, System.Windows.Forms.MethodInvoker))
                Me.BeginInvoke(CType(Sub()
                                         SetAutoLoginFail()
                                     End Sub, System.Windows.Forms.MethodInvoker))
            End If
        Catch ex As Exception
            Me.BeginInvoke(CType(Sub()
                                     CTTrading.Log_Add("ERROR", ex.ToString(), False)
                                 End Sub, System.Windows.Forms.MethodInvoker))
        End Try
    End Sub
End Class

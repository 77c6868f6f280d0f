' Handles loss of the broker session for this form by tearing down the current SDK and logging in
' again with the credentials kept from the first login, and adds pacing helpers for accounting
' queries. ReLoginNew runs off the UI thread, so every log line and status change goes through
' BeginInvoke. The shared flags isReloginRunning and isLoginRunning, read and written under
' reloginLock, keep to one login or re-login at a time. When all attempts fail,
' Timer_Disconnection is started, and its tick calls ReLoginNew again on the thread pool.
' AccountingQuerySession carries per-session pacing state that the two async helpers read and
' update.
Imports System.Threading
Imports FubonNeo.Sdk
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Partial Public Class API_FubonNeo
    Inherits System.Windows.Forms.Form

    ' ===== 商品/部位快照資料結構 =====
    Private Class PositionSnapshot
        Public Property Symbol As String
        Public Property AveragePrice As Double
        ''' <summary>
        ''' Short limits a held quantity to the range -32768 to 32767.
        ''' </summary>
        Public Property Quantity As Short
        Public Property BuySell As String
        Public Property PositionKind As String
    End Class

    ''' <summary>
    ''' Money figures are kept as strings, so any arithmetic on them needs a parse first.
    ''' </summary>
    Private Class MoneySnapshot
        Public Property Currency As String
        Public Property TodayBalance As String
        Public Property UnrealizedPnl As String
        Public Property SumProfit As String
    End Class

    ''' <summary>
    ''' Groups the query state of one login generation; Gate starts with one permit and allows at
    ''' most one.
    ''' </summary>
    Private Class AccountingQuerySession
        Public ReadOnly Property Generation As Long
        Public ReadOnly Property Gate As SemaphoreSlim
        Public Property PositionTask As Task(Of Boolean)
        Public Property PositionSnapshotDeferred As Boolean
        Public Property MoneyTask As Task(Of Boolean)
        Public Property BootstrapTask As Task
        Public Property NextQueryAtUtc As DateTime
        Public ReadOnly Property Coordinator As FubonAccountingQueryCoordinator

        Public Sub New(generation As Long)
            Me.Generation = generation
            Gate = New SemaphoreSlim(1, 1)
            PositionTask = Nothing
            MoneyTask = Nothing
            BootstrapTask = Nothing
            ' MinValue puts the first slot in the past, so the first query of a session waits zero
            ' milliseconds.
            NextQueryAtUtc = DateTime.MinValue
            Coordinator = New FubonAccountingQueryCoordinator()
        End Sub
    End Class

    ' 第一次登入時暫存，供斷線自動重試使用

    ' 自動重新登入的重試間隔（毫秒）。
    Private ReadOnly ReLoginRetryDelays As Integer()

    ''' <summary>
    ''' Swaps out the current SDK, logs it out, then tries up to maxReLoginAttempts fresh logins;
    ''' only a successful login that finishes while the program is not closing is published to Sdk
    ''' and accounts.
    ''' </summary>
    Private Sub ReLoginNew(reason As String, Optional bypassRecoveryBlock As Boolean = False)
        ' 防止重複執行重新登入
        SyncLock reloginLock
            ' The check and the set of isReloginRunning happen under the same lock, so a second
            ' caller returns here instead of starting a parallel re-login.
            If isReloginRunning OrElse isLoginRunning Then
                BeginInvoke(Sub()
                                CTTrading.Log_Add("API", BrokerName & "[自動重連] 目前已有登入／重連程序執行中，本次略過。", False, False)
                            End Sub)
                Return
            End If
            isReloginRunning = True
        End SyncLock

        Try
            ' Exit Try still runs Finally, so the running flag is cleared on every early exit.
            If isClosing Then Exit Try
            BeginInvoke(Sub()
                            CTTrading.Log_Add("API", BrokerName & "[自動重連] 開始重新登入，原因：" & reason, False, False)
                        End Sub)

            ' Without all three stored values there is nothing to log in with, so no attempt is
            ' made.
            If String.IsNullOrWhiteSpace(loginUserId) OrElse
               String.IsNullOrWhiteSpace(loginPassword) OrElse
               String.IsNullOrWhiteSpace(loginCertPath) Then
                BeginInvoke(Sub()
                                CTTrading.Log_Add("API", BrokerName & "[自動重連] 尚未有有效的登入資料，請先重新登入。", False, False)
                            End Sub)
                Exit Try
            End If

            Dim oldSdk As FubonSDK = Nothing
            ' Sdk and accounts are cleared under the lock, so other code no longer reaches the old
            ' session once it is being logged out.
            SyncLock reloginLock
                If isClosing Then Exit Try
                oldSdk = Sdk
                Sdk = Nothing
                accounts = Nothing
            End SyncLock

            If oldSdk IsNot Nothing Then
                ' Logout 之前先解除舊 SDK 的事件訂閱，避免 Logout 過程的殘留事件
                ' 觸發新一輪重連，造成 logout/login 來回循環。
                DetachSdkCallbacks(oldSdk)

                Try
                    oldSdk.Logout()
                Catch logoutEx As Exception
                    BeginInvoke(Sub()
                                    CTTrading.Log_Add("API", BrokerName & "[自動重連] 登出舊連線時發生錯誤：" & logoutEx.Message, True, False)
                                End Sub)
                End Try
            End If

            If isClosing Then Exit Try

            Const maxReLoginAttempts As Integer = 7

            ' 使用第一次登入時儲存的帳密進行重新登入
            For attempt As Integer = 1 To maxReLoginAttempts
                If isClosing Then Exit Try

                ' Attempt n uses delay index n-1, capped at the last entry; with a three-entry
                ' table, attempts 3 to 7 all reuse the third delay.
                Dim retryDelayMs As Integer =
                    ReLoginRetryDelays(Math.Min(attempt - 1, ReLoginRetryDelays.Length - 1))
                If retryDelayMs > 0 Then
                    BeginInvoke(Sub()
                                    CTTrading.Log_Add("API", BrokerName & $"[自動重連] 第 {attempt} 次重連，等待 {retryDelayMs / 1000} 秒後重試。", False, False)
                                End Sub)
                    ' A false result means closing began during the wait.
                    If Not WaitForReLoginRetry(retryDelayMs) Then Exit Try
                End If

                If isClosing Then Exit Try

                Dim reloginSdk As FubonSDK = Nothing
                Dim result As Object = Nothing
                Try
                    BeginInvoke(Sub()
                                    CTTrading.Log_Add("API", BrokerName & $"[自動重連] 第 {attempt} 次使用第一次登入的帳密重新登入中...", False, False)
                                End Sub)
                    reloginSdk = CreateSdk()
                    result = LoginWithStoredCredentials(reloginSdk)
                Catch ex As Exception
                    BeginInvoke(Sub()
                                    CTTrading.Log_Add("API", BrokerName & $"[自動重連] 第 {attempt} 次重新登入時發生例外：" & ex.Message, True, False)
                                End Sub)
                    ' An SDK created by a failed attempt is logged out so it does not stay
                    ' connected.
                    If reloginSdk IsNot Nothing Then LogoutSafely(reloginSdk, BrokerName & "[自動重連] 失敗嘗試的 SDK 清理失敗：")
                    Continue For
                End Try

                If isClosing Then Exit Try

                ' result is typed Object, so isSuccess and message are resolved late-bound on
                ' whatever LoginWithStoredCredentials returned.
                If result IsNot Nothing AndAlso result.isSuccess Then
                    Dim publishedAfterClose As Boolean = False
                    ' Closing may have begun during the login call; in that case the new SDK is
                    ' logged out and never published.
                    SyncLock reloginLock
                        If Not isClosing Then
                            Sdk = reloginSdk
                            accounts = result
                        Else
                            publishedAfterClose = True
                        End If
                    End SyncLock

                    If publishedAfterClose Then
                        LogoutSafely(reloginSdk, BrokerName & "[自動重連] 已取消的 SDK 清理失敗：")
                        Exit Try
                    End If

                    BeginInvoke(Sub()
                                    CTTrading.Log_Add("API", BrokerName & $"[自動重連] 第 {attempt} 次重新登入成功。", False, False)
                                End Sub)
                    DisplayAccounts(result)
                    Exit Try
                End If

                ' 登入失敗
                Dim failureMessage As String = $"第 {attempt} 次重新登入失敗。"
                ' The SDK's own failure message, if any, is appended to the attempt's log line.
                If result IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(result.message) Then
                    failureMessage &= " " & result.message
                End If
                BeginInvoke(Sub()
                                CTTrading.Log_Add("API", BrokerName & "[自動重連] " & failureMessage, True, False)
                            End Sub)
                ' Errors from logging out a failed SDK are ignored so the next attempt still runs.
                If reloginSdk IsNot Nothing Then
                    Try
                        reloginSdk.Logout()
                    Catch
                    End Try
                End If
            Next

            ' 全部重試都失敗
            If Not isClosing Then
                ' These three posts run in order on the UI thread: log, mark the status as
                ' disconnected, then start the timer that retries later.
                BeginInvoke(Sub()
                                CTTrading.Log_Add("API", BrokerName & $"[自動重連] 已嘗試 {maxReLoginAttempts} 次，" &
                                                  "仍無法重新登入。", False, False)
                            End Sub)
                BeginInvoke(Sub()
                                SetLoginStatusForshutdowm(False, "自動重連重試全部失敗")
                            End Sub)
                BeginInvoke(Sub()
                                Timer_Disconnection.Start()
                            End Sub)
            End If
        Catch ex As Exception
            ' An unexpected error leaves Sdk cleared and the status set to disconnected, with no
            ' timer started.
            BeginInvoke(Sub()
                            CTTrading.Log_Add("API", BrokerName & $"[錯誤] 重連過程發生錯誤：" & ex.Message, True, False)
                        End Sub)
            BeginInvoke(Sub()
                            SetLoginStatusForshutdowm(False, "重連過程發生錯誤")
                        End Sub)
        Finally
            ' 無論成功或失敗，都要清除執行中標誌
            SyncLock reloginLock
                isReloginRunning = False
            End SyncLock
        End Try
    End Sub

    ''' <summary>
    ''' Sleeps in slices of at most 200 ms so closing is noticed quickly; 500 ms sleeps 200, 200,
    ''' then 100. Returns False once closing is seen.
    ''' </summary>
    Private Function WaitForReLoginRetry(milliseconds As Integer) As Boolean
        If milliseconds <= 0 Then Return True

        Dim elapsedMs As Integer = 0
        While elapsedMs < milliseconds
            If isClosing Then Return False

            Dim sleepMs As Integer = Math.Min(200, milliseconds - elapsedMs)
            Thread.Sleep(sleepMs)
            elapsedMs += sleepMs
        End While

        Return Not isClosing
    End Function

    ''' <summary>
    ''' Updates the status and logs whether a re-login could start; it does not start one itself,
    ''' since the log line says OnEvent 300 or 301 handles that.
    ''' </summary>
    Public Sub SetDisConnect(Msg As String, code As String)

        SetLoginStatus(False, Msg)
        ' No re-login is wanted while the login form is shown or the broker button reads 無效憑證.
        If CTLogin.Visible Then
            Exit Sub
        End If
        If CTTrading.Btn_Broker_Cast.Text = "無效憑證" Then
            Exit Sub
        End If

        Dim canStartReLogin As Boolean = False
        SyncLock reloginLock
            ' The three flags are read together under the lock so the decision uses one consistent
            ' state.
            canStartReLogin = Not isClosing AndAlso Not isLoginRunning AndAlso Not isReloginRunning
        End SyncLock

        If Not canStartReLogin Then
            CTTrading.Log_Add("API", BrokerName & "[自動重連] 目前已有登入／重連流程或程式正在關閉，略過本次重連。", False, False)
            Exit Sub
        Else
            CTTrading.Log_Add("API", BrokerName & $"[斷線狀態] 收到事件（{code}）；等待 OnEvent 300／301 處理。", False, False)
        End If

    End Sub

    ''' <summary>
    ''' Stopping the timer first makes each failure cycle fire one retry; Task.Run keeps
    ''' ReLoginNew's sleeps off the UI thread.
    ''' </summary>
    Private Sub Timer_Disconnection_Tick(sender As Object, e As EventArgs) Handles Timer_Disconnection.Tick
        On Error Resume Next
        Timer_Disconnection.Stop()
        Task.Run(Sub() ReLoginNew("自動重連重試全部失敗，已等待20分鐘，嘗試執行重新連綫", True))

    End Sub

    ''' <summary>
    ''' Keeps at least 1000 ms between the starts of one session's queries; if the next slot is 400
    ''' ms away, it waits 400 ms, then books the slot for 1000 ms after that moment.
    ''' </summary>
    Private Async Function WaitForAccountingQuerySlotAsync(sessionSnapshot As AccountingQuerySession) As Task
        Dim nowUtc As DateTime = DateTime.UtcNow
        ' A slot in the past, including MinValue, gives a negative span that clamps to zero.
        Dim waitMs As Integer = CInt(Math.Max(0.0, Math.Ceiling((sessionSnapshot.NextQueryAtUtc - nowUtc).TotalMilliseconds)))
        If waitMs > 0 Then
            Await Task.Delay(waitMs)
        End If
        sessionSnapshot.NextQueryAtUtc = DateTime.UtcNow.AddMilliseconds(1000)
    End Function

    ''' <summary>
    ''' Returns when the SDK task completes or the stopwatch reaches the deadline, whichever comes
    ''' first; it neither cancels the task nor surfaces its exception.
    ''' </summary>
    Private Async Function WaitForAccountingCallOrDeadlineAsync(sdkQueryTask As Task, queryWatch As Stopwatch, deadlineMilliseconds As Long) As Task
        While Not sdkQueryTask.IsCompleted AndAlso queryWatch.ElapsedMilliseconds < deadlineMilliseconds
            ' The remaining time is recomputed from the stopwatch on each pass; with a 5000 ms
            ' deadline and 3200 ms elapsed, the delay is 1800 ms.
            Dim remainingMs As Integer = CInt(deadlineMilliseconds - queryWatch.ElapsedMilliseconds)
            If remainingMs <= 0 Then Exit While
            ' ConfigureAwait(False) lets the loop resume on a pool thread instead of the form's UI
            ' context.
            Dim completedTask As Task = Await Task.WhenAny(sdkQueryTask, Task.Delay(remainingMs)).ConfigureAwait(False)
            If completedTask Is sdkQueryTask Then Exit While
        End While
    End Function
End Class

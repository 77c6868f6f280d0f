' Reads the open positions of the broker account chosen in the trading form through the Fubon SDK,
' then applies them to the form, its account list file and the position owner. Each query works on
' a snapshot of the accounting session taken under reloginLock. It takes that session's gate and a
' coordinator call slot, and spends one time budget measured by a single stopwatch.
' QueryPositionsUntilQuietAsync repeats the query for up to three rounds, but only when a round's
' result was held back because trading activity happened during the read.
' GetFreshAccountOrderAsync starts the order query only after any unfinished position query of the
' current session has ended.
Imports Newtonsoft.Json
Imports Telegram.Bot
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Data.SqlClient
Imports System.Net.WebSockets
Imports System.Threading
Imports FubonNeo.Sdk
Partial Public Class API_FubonNeo
    Inherits Form
    Public Async Function GetFreshAccountOrderAsync() As Task(Of Boolean)
        ' 先等待目前 session 進行中的庫存查詢完成，再查詢委託。
        Dim sessionSnapshot As AccountingQuerySession = Nothing
        Dim positionTask As Task(Of Boolean) = Nothing
        ' The session and its position task are read together under the lock so they belong to the
        ' same session; the await happens outside because VB does not allow Await inside SyncLock.
        SyncLock reloginLock
            sessionSnapshot = accountingSession
            positionTask = sessionSnapshot.PositionTask
        End SyncLock
        ' With no position task, or one already done, the order query starts at once; the position
        ' result itself is never checked here.
        If positionTask IsNot Nothing AndAlso Not positionTask.IsCompleted Then
            Await positionTask
        End If
        Return Await GetAccountOrderAsync()
    End Function

    ''' <summary>
    ''' Returns the result of the first round that was not deferred. For example, if round 1 is
    ''' deferred and round 2 is not, round 2's result is returned.
    ''' </summary>
    Private Async Function QueryPositionsUntilQuietAsync(sessionSnapshot As AccountingQuerySession) As Task(Of Boolean)
        For retryCount = 1 To 3
            ' 每次查詢前先關閉 deferred，避免前一輪狀態污染本輪快照判斷。
            sessionSnapshot.PositionSnapshotDeferred = False
            Dim result = Await QueryPositionsAsync(sessionSnapshot)
            ' 只有本輪快照確實被交易活動擋下時，才代表需要重查。
            If Not sessionSnapshot.PositionSnapshotDeferred Then
                Return result
            End If
            ' No delay follows the third round; control goes straight to scheduling a later
            ' refresh.
            If retryCount < 3 Then
                Await Task.Delay(tradingActivityGuard.GetRetryDelayMilliseconds())
                ' If the session was replaced during the delay, the method returns False and
                ' schedules nothing.
                If Not IsCurrentAccountingSession(sessionSnapshot) Then Return False
            End If
        Next
        ' 三輪後仍被交易活動延後時，排程之後再查詢一次。
        SchedulePositionRefreshAfterTradingActivity()
        Return False
    End Function
    ''' <summary>
    ''' Returns True only when a fresh result for the still-current session and account was applied;
    ''' every skip, timeout or error returns False.
    ''' </summary>
    Private Async Function QueryPositionsAsync(sessionSnapshot As AccountingQuerySession) As Task(Of Boolean)
        ' These flags steer the Finally block: the gate is released there only if it was taken and
        ' the call was not handed to the timeout observer.
        Dim accountingCoordinatorCalled As Boolean = False
        Dim accountingCallTimedOut As Boolean = False
        Dim accountingCoordinatorCallId As Long = 0
        Dim accountingQueryTimer As Stopwatch = Stopwatch.StartNew()
        ' 庫存查詢使用帳務 gate 與 coordinator 排隊。
        Dim accountingGate As SemaphoreSlim = sessionSnapshot.Gate
        Try
            Dim accountSdk As FubonNeo.Sdk.FubonSDK
            Dim allAccounts As Object
            Dim targetAccount As FubonNeo.Sdk.Account

            Dim gateAcquired As Boolean
            Dim accountCode As String = ""
            ' Checked before reading the account combo box, so a closing or disposed form is never
            ' touched.
            If isClosing OrElse IsDisposed OrElse Not IsHandleCreated Then Return False
            accountCode = CTTrading.Cmb_Broker_Acc.Text.Trim()

            ' 確認 session 仍為目前版本後，再取得 SDK 與帳號清單。
            SyncLock reloginLock
                ' Returning inside SyncLock still releases the lock.
                If Not ReferenceEquals(sessionSnapshot, accountingSession) Then Return False
                accountSdk = accountingSdk
                allAccounts = accountingAccounts
            End SyncLock
            If accountSdk Is Nothing OrElse allAccounts Is Nothing OrElse String.IsNullOrWhiteSpace(accountCode) Then Return False
            targetAccount = FindAccountingAccountByCode(allAccounts, accountCode)
            If targetAccount Is Nothing Then
                Return False
            End If
            Dim waitMs As Integer = GetRemainingAccountingMilliseconds(accountingQueryTimer)
            ' When no time is left, WaitAsync is never called and the gate counts as not acquired.
            gateAcquired = waitMs > 0 AndAlso Await accountingGate.WaitAsync(waitMs)
            If Not gateAcquired Then
                ' 等待 gate 超時直接略過；未取得 gate 時 finally 不釋放。
                If sessionSnapshot.Coordinator.TryMarkInFlightSkipLog() Then PostAccountingLog("API", "庫存查詢等待前一筆帳務呼叫超過 5 秒，本次略過，不會重新登入。", False)
                Return False
            End If
            ' Set right after the gate is taken, so every early return below still releases the
            ' gate in Finally.
            accountingCoordinatorCalled = True
            Await WaitForAccountingQuerySlotAsync(sessionSnapshot)
            ' 取得 gate 後重新確認 session 與帳號識別；若登入/切帳已換版，直接略過舊 query，不再重登。
            If Not IsCurrentAccountingSession(sessionSnapshot, accountSdk, allAccounts) OrElse Not String.Equals(accountCode, CTTrading.Cmb_Broker_Acc.Text.Trim(), StringComparison.Ordinal) Then
                Return False
            End If
            If GetRemainingAccountingMilliseconds(accountingQueryTimer) <= 0 Then
                PostAccountingLog("API", "庫存查詢總等待超過 5 秒，本次略過，不會重新登入。", False)
                Return False
            End If

            ' If no call slot is granted, the call id stays as it was, and Finally then releases
            ' the gate but skips CompleteCall when the id is 0.
            If Not sessionSnapshot.Coordinator.TryBeginCall(accountingCoordinatorCallId) Then
                ' 已有帳務 SDK 呼叫在背景執行時不再疊加第二個 SDK 呼叫。
                If sessionSnapshot.Coordinator.TryMarkInFlightSkipLog() Then PostAccountingLog("API", "庫存查詢已有一筆帳務 SDK 呼叫在背景執行，本次略過。", False)
                Return False
            End If
            ' The token is taken before the SDK read starts, so trading activity during the read
            ' makes the snapshot stale.
            Dim tradingActivityToken As Long = tradingActivityGuard.NowMilliseconds
            ' The SDK read runs on a worker thread, so the UI thread only awaits it.
            Dim positionTask As Task(Of List(Of PositionSnapshot)) = Task.Run(Function() ReadPositionSnapshot(accountSdk, targetAccount, accountCode))
            Dim remainingWaitMs As Integer = GetRemainingAccountingMilliseconds(accountingQueryTimer)
            If remainingWaitMs <= 0 Then
                ' 已無剩餘等待時間時，交由背景觀察這筆呼叫，本次略過。
                sessionSnapshot.Coordinator.MarkTimedOut(accountingCoordinatorCallId)
                accountingCallTimedOut = True
                Dim observeTask As Task = ObserveTimedOutAccountingCallAsync(sessionSnapshot, accountingGate, accountSdk, positionTask, accountingCoordinatorCallId, "庫存查詢", accountingQueryTimer)
                Return False
            End If
            Dim timeoutTask As Task = Task.Delay(remainingWaitMs)
            Dim completedTask As Task = Await Task.WhenAny(positionTask, timeoutTask)
            ' The IsCompleted check keeps a result that finished at the same moment as the
            ' timeout.
            If Not ReferenceEquals(completedTask, positionTask) AndAlso Not positionTask.IsCompleted Then
                sessionSnapshot.Coordinator.MarkTimedOut(accountingCoordinatorCallId)
                accountingCallTimedOut = True
                Dim observeTask As Task = ObserveTimedOutAccountingCallAsync(sessionSnapshot, accountingGate, accountSdk, positionTask, accountingCoordinatorCallId, "庫存查詢", accountingQueryTimer)
                Return False
            End If
            Dim positionResults = Await positionTask
            ' SDK 背景查詢期間 UI 可能關閉、登入狀態改變或使用者已切帳；仍必須釋放 gate，但不能更新已失效畫面或持久化舊帳號部位。
            Dim resultMatchesCurrentUi As Boolean = IsCurrentAccountingSession(sessionSnapshot, accountSdk, allAccounts) AndAlso
                                                    String.Equals(accountCode, CTTrading.Cmb_Broker_Acc.Text.Trim(), StringComparison.Ordinal)
            If Not sessionSnapshot.Coordinator.CanApplyResult(accountingCoordinatorCallId, resultMatchesCurrentUi) Then
                Return False
            End If
            ' A stale snapshot sets the deferred flag, which makes QueryPositionsUntilQuietAsync
            ' try again.
            If Not tradingActivityGuard.CanApplySnapshot(tradingActivityToken) Then
                ' 查詢期間發生交易活動，這一輪庫存可能是舊資料，只跳過 UI/ini 更新。
                sessionSnapshot.PositionSnapshotDeferred = True
                Return False
            End If

            ' The account list file is written even when there are no positions.
            CTTrading.SetAccListINI()
            If positionResults.Count = 0 Then
                CTTrading.Log_Add("API", BrokerName & "查詢庫存完成：目前無未平倉部位。", False, False)
            End If

            For Each posTemp In positionResults
                CTTrading.Update_Acc_Qty(posTemp.Symbol, posTemp.AveragePrice, posTemp.Quantity, True)
                CTTrading.Log_Add("API", String.Format("商品代碼:{0} 可交易口數:{1} ", posTemp.Symbol, posTemp.Quantity) &
                                              String.Format("買賣別:{0} 部位種類:{1} ", posTemp.BuySell, posTemp.PositionKind) &
                                               String.Format("均價：{0}", posTemp.AveragePrice), False, False)
            Next
            CTTrading.ConfirmPositionOwner("富邦", accountCode, True, True)
            Return True
        Catch ex As Exception
            ' HTTP 502 is found by searching the full exception text, including inner exceptions.
            If IsFubonHttp502(ex.ToString()) Then
                PostAccountingLog("API", "庫存查詢收到 HTTP 502；本次略過，不會重新登入。", False)
                Return False
            End If
            CTTrading.Log_Add("異常", BrokerName & "查詢庫存失敗：" & ex.Message, False, False)
            Return False
        Finally
            ' 逾時的呼叫交由背景觀察流程處理，這裡只釋放正常結束的呼叫。
            If accountingCoordinatorCalled AndAlso Not accountingCallTimedOut Then
                If accountingCoordinatorCallId <> 0 Then sessionSnapshot.Coordinator.CompleteCall(accountingCoordinatorCallId)
                accountingGate.Release()
            End If
        End Try
    End Function

    Public Async Sub GetAccountMoney()
        Await GetAccountMoneyAsync()
    End Sub

End Class

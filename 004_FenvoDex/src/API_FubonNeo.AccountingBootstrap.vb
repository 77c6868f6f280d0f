' Handles account queries made after login, and SDK queries that run past their time limit. When a
' query times out, the observer keeps the call's gate slot and coordinator entry until the task
' really ends. It posts one warning at 60 seconds and asks for a rebuild at 120 seconds, but only
' when the coordinator allows it for that call id. The login bootstrap reads positions first and
' then equity. After each await it checks that its session snapshot is still the current one.
Imports System.Net.Http
Imports System.Threading
Imports System.Threading.Tasks
Imports FubonNeo
Imports FubonNeo.Constant
Imports FubonNeo.Error
Imports FubonNeo.Sdk
Imports Newtonsoft.Json

Partial Public Class API_FubonNeo
    Inherits System.Windows.Forms.Form

    Private Async Function ObserveTimedOutAccountingCallAsync(sessionSnapshot As AccountingQuerySession, gateSnapshot As SemaphoreSlim, sdkSnapshot As FubonSDK,
                                                              sdkQueryTask As Task, callId As Long, queryName As String, queryWatch As Stopwatch) As Task
        ' Set only when the 60-second warning was actually posted, so the closing "finished"
        ' message follows only a warning.
        Dim longRunningWarning As Boolean = False
        Try
            Await WaitForAccountingCallOrDeadlineAsync(sdkQueryTask, queryWatch, 60000).ConfigureAwait(False)
            ' The coordinator decides per callId whether this notice may fire; a False answer
            ' posts nothing and leaves the flag clear.
            If Not sdkQueryTask.IsCompleted AndAlso sessionSnapshot.Coordinator.TryMarkLongRunningNotification(callId, queryWatch.ElapsedMilliseconds) Then
                longRunningWarning = True
                PostAccountingLog("異常", queryName & "呼叫超過 60 秒仍未結束；超過 2 分鐘會只重建帳務專線，不影響下單連線。", True)
            End If
            Await WaitForAccountingCallOrDeadlineAsync(sdkQueryTask, queryWatch, 120000).ConfigureAwait(False)
            If Not sdkQueryTask.IsCompleted AndAlso sessionSnapshot.Coordinator.TryMarkStuckRebuild(callId, queryWatch.ElapsedMilliseconds) Then
                RequestStuckAccountingRebuild(sessionSnapshot, sdkSnapshot, queryName)
            End If
            Try
                ' Waits for the abandoned task's real end, swallowing any fault because its result
                ' is discarded either way.
                Await sdkQueryTask.ConfigureAwait(False)
            Catch
            End Try
        Finally
            ' Every exit path ends the coordinator entry and releases the gate exactly once, so
            ' the slot stays taken until the SDK call finishes.
            sessionSnapshot.Coordinator.CompleteCall(callId)
            gateSnapshot.Release()
            queryWatch.Stop()
            If longRunningWarning Then
                PostAccountingLog("API", queryName & "背景呼叫已結束，耗時 " & queryWatch.Elapsed.TotalSeconds.ToString("0.00", Globalization.CultureInfo.InvariantCulture) & " 秒；本次逾時結果已丟棄。", False)
            End If
        End Try
    End Function

    Private Async Function RunLoginAccountingBootstrapAsync(sessionSnapshot As AccountingQuerySession) As Task
        Dim accountOrderReady As Boolean = False
        Dim accountMoneyReady As Boolean = False
        Try
            My.Forms.CTTrading.Log_Add("系統", BrokerName & "取得當前未平倉數", False, True)
            accountOrderReady = Await GetFreshAccountOrderAsync()
            ' A newer login may have replaced the session during the await; a stale bootstrap
            ' stops silently.
            If Not IsCurrentAccountingSession(sessionSnapshot) Then
                Return
            End If
            ' Equity is not queried when the position query fails.
            If Not accountOrderReady Then
                My.Forms.CTTrading.Log_Add("異常", BrokerName & "登入後庫存查詢失敗，保留原部位。", True, False)
                Return
            End If
            My.Forms.CTTrading.Log_Add("系統", BrokerName & "取得當前權益總數", False, True)
            accountMoneyReady = Await GetAccountMoneyAsync()
            If Not IsCurrentAccountingSession(sessionSnapshot) Then
                Return
            End If
            If Not accountMoneyReady Then My.Forms.CTTrading.Log_Add("異常", BrokerName & "登入後權益查詢失敗，保留原權益。", True, False)
        Catch ex As Exception
            ' Failures from a superseded session are dropped without logging.
            If IsCurrentAccountingSession(sessionSnapshot) Then
                My.Forms.CTTrading.Log_Add("異常", BrokerName & "登入後帳務初始化失敗：" & ex.Message, True, False)
            End If
        End Try
    End Function

    ''' <summary>富邦新一代/登入_透過公司帳號密碼登入</summary>
    Public Async Sub SetLoginSuccess_Oldd()
        ' Same two-step sequence without session checks; as an Async Sub, callers cannot await it.
        Dim AccountOrder As Boolean = False
        Dim AccountMoney As Boolean = False

        My.Forms.CTTrading.Log_Add("系統", BrokerName & "取得當前未平倉數", False, True)
        AccountOrder = Await GetFreshAccountOrderAsync
        If AccountOrder = False Then My.Forms.CTTrading.Log_Add("異常", BrokerName & "登入後庫存查詢失敗，保留原部位。", True, False) : Exit Sub

        My.Forms.CTTrading.Log_Add("系統", BrokerName & "取得當前權益總數", False, True)
        AccountMoney = Await GetAccountMoneyAsync()
        If AccountMoney = False Then My.Forms.CTTrading.Log_Add("異常", BrokerName & "登入後權益查詢失敗，保留原權益。", True, False) : Exit Sub
    End Sub

    ''' <summary>取得委託單</summary>
    Public Async Sub GetAccountOrder()

        ' Fire-and-forget wrapper; the caller cannot await completion.
        Await GetAccountOrderAsync()
    End Sub

End Class

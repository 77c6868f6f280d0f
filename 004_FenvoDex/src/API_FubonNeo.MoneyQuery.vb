' Queries the account equity (money balances) for the broker account selected on the trading form
' through the Fubon SDK, and writes each currency row back to that form. It works against a
' session snapshot. First it checks that the snapshot is still the current accounting session.
' Then it waits on the session's gate and a query slot. Last, it runs the blocking SDK read on a
' background task, bounded by one shared wait budget. If that budget runs out, the gate and call
' id pass to ObserveTimedOutAccountingCallAsync, and the Finally block releases them only when the
' call ended here.
Imports System.Collections.Concurrent
Imports System.Net.Http
Imports System.Runtime.ExceptionServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports FubonNeoAPI
Imports FubonNeoAPI.model
Imports Newtonsoft.Json
Imports SuperSocket.ClientEngine
Imports WebSocket4Net
Partial Public Class API_FubonNeo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when money rows were written to the form; every skip, stale session or
    ''' failure returns False.
    ''' </summary>
    Private Async Function QueryMoneyAsync(sessionSnapshot As AccountingQuerySession) As Task(Of Boolean)
        Dim gateHeld As Boolean = False
        Dim callTimedOut As Boolean = False
        Dim callId As Long = 0L
        ' One stopwatch covers the gate wait, the slot wait and the SDK call, so all three draw on
        ' a single budget rather than each getting its own.
        Dim totalWait = Stopwatch.StartNew()
        Dim gate = sessionSnapshot.Gate
        Try
            If isClosing OrElse IsDisposed OrElse Not IsHandleCreated Then Return False
            Dim selectedAccount As String = My.Forms.CTTrading.Cmb_Broker_Acc.Text.Trim()
            Dim sdk As FubonSDK = Nothing
            Dim snapshotAccounts As Object = Nothing
            ' The sdk and account list are read under reloginLock together with the identity
            ' check, so both belong to the same session as the snapshot.
            SyncLock reloginLock
                If Not Object.ReferenceEquals(sessionSnapshot, accountingSession) Then Return False
                sdk = accountingSdk
                snapshotAccounts = accountingAccounts
            End SyncLock
            If sdk Is Nothing OrElse snapshotAccounts Is Nothing OrElse String.IsNullOrWhiteSpace(selectedAccount) Then Return False
            Dim targetAccount = FindAccountingAccountByCode(snapshotAccounts, selectedAccount)
            If targetAccount Is Nothing Then Return False

            Dim gateRemainingMs = GetRemainingAccountingMilliseconds(totalWait)
            Dim gateEntered As Boolean
            If gateRemainingMs > 0 Then
                ' The timed WaitAsync returns False when the gate is not entered in time; gateHeld
                ' then stays False, so Finally never releases a gate this call did not take.
                gateEntered = Await gate.WaitAsync(gateRemainingMs)
            Else
                gateEntered = False
            End If
            If Not gateEntered Then
                If sessionSnapshot.Coordinator.TryMarkInFlightSkipLog() Then
                    PostAccountingLog("API", "權益查詢等待前一筆帳務呼叫超過 5 秒，本次略過，不會重新登入。", False)
                End If
                Return False
            End If
            gateHeld = True

            Await WaitForAccountingQuerySlotAsync(sessionSnapshot)
            ' Checked again after waiting, because a relogin or a change of the selected account
            ' during the wait would make the result stale.
            If Not IsCurrentAccountingSession(sessionSnapshot, sdk, snapshotAccounts) _
                OrElse Not String.Equals(selectedAccount, My.Forms.CTTrading.Cmb_Broker_Acc.Text.Trim(), StringComparison.Ordinal) Then
                Return False
            End If
            If GetRemainingAccountingMilliseconds(totalWait) <= 0 Then
                PostAccountingLog("API", "權益查詢總等待超過 5 秒，本次略過，不會重新登入。", False)
                Return False
            End If
            If Not sessionSnapshot.Coordinator.TryBeginCall(callId) Then
                If sessionSnapshot.Coordinator.TryMarkInFlightSkipLog() Then
                    PostAccountingLog("API", "權益查詢已有一筆帳務 SDK 呼叫在背景執行，本次略過。", False)
                End If
                Return False
            End If
            ' Task.Run keeps the blocking SDK read off the caller's context, so Task.WhenAny below
            ' can bound it.
            Dim queryTask = Task.Run(Function() As List(Of MoneySnapshot)
                                         Return ReadMoneySnapshot(sdk, targetAccount, selectedAccount)
                                     End Function)
            Dim remainingMs = GetRemainingAccountingMilliseconds(totalWait)
            If remainingMs <= 0 Then
                sessionSnapshot.Coordinator.MarkTimedOut(callId)
                callTimedOut = True
                ' Not awaited: the observer takes over the held gate and call id, and callTimedOut
                ' keeps Finally from releasing them here.
                ObserveTimedOutAccountingCallAsync(sessionSnapshot, gate, sdk, queryTask, callId, "權益查詢", totalWait)
                Return False
            End If
            ' For example, with 1200 ms left and a 3000 ms SDK read, the delay wins and the call
            ' is marked timed out; the IsCompleted check still accepts a read that finished at the
            ' same moment.
            Dim closedTask = Await Task.WhenAny(queryTask, Task.Delay(remainingMs))
            If Not Object.ReferenceEquals(closedTask, queryTask) AndAlso Not queryTask.IsCompleted Then
                sessionSnapshot.Coordinator.MarkTimedOut(callId)
                callTimedOut = True
                ObserveTimedOutAccountingCallAsync(sessionSnapshot, gate, sdk, queryTask, callId, "權益查詢", totalWait)
                Return False
            End If
            ' Awaiting rethrows any exception from ReadMoneySnapshot into the Catch below.
            Dim moneys = Await queryTask
            Dim canApplyResult As Boolean = IsCurrentAccountingSession(sessionSnapshot, sdk, snapshotAccounts) _
                AndAlso String.Equals(selectedAccount, My.Forms.CTTrading.Cmb_Broker_Acc.Text.Trim(), StringComparison.Ordinal)
            If Not sessionSnapshot.Coordinator.CanApplyResult(callId, canApplyResult) Then Return False

            ' A zeroed USD row is written first, so USD shows zeros unless the returned rows
            ' include a USD entry.
            My.Forms.CTTrading.Update_Acc_Money("USD", "0", "0", "0")
            For Each Money In moneys
                My.Forms.CTTrading.Update_Acc_Money(Money.Currency, Money.TodayBalance, Money.UnrealizedPnl, Money.SumProfit)
            Next
            Return True
        Catch ex As Exception
            ' HTTP 502 is detected in the full exception text, inner exceptions included, and is
            ' logged as a skip rather than as an error.
            If IsFubonHttp502(ex.ToString()) Then
                PostAccountingLog("API", "權益查詢收到 HTTP 502；本次略過，不會重新登入。", False)
            Else
                My.Forms.CTTrading.Log_Add("異常", BrokerName & "查詢權益失敗：" & ex.Message, False, False)
            End If
            Return False
        Finally
            If gateHeld AndAlso Not callTimedOut Then
                ' CompleteCall runs only if a call id was obtained from TryBeginCall.
                If callId <> 0L Then sessionSnapshot.Coordinator.CompleteCall(callId)
                gate.Release()
            End If
        End Try
    End Function

End Class

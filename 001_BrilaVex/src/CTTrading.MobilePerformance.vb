' Sends the account currently chosen in the broker account box to the mobile sync connection as a
' performance snapshot, and answers commands arriving from the phone.
' SchedulePublishPerformanceSnapshot debounces: each call cancels the previous pending one, so a
' burst of calls yields one publish. PublishCurrentPerformanceAsync publishes at once without
' waiting. Both do nothing unless _sync exists and is connected.
Imports BrilaVex.FenvodexHelper
Imports LiveCharts
Imports LiveCharts.Wpf
Imports MasterFutTradeCS
Imports Microsoft.Win32
Imports MLApi_Fut_SpdySSO_Lib
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Threading
Imports System.Threading.Tasks

Partial Public Class CTTrading
    Inherits Form

    Private Async Sub SchedulePublishPerformanceSnapshot()

        ' Cancelling makes the earlier call's delay throw TaskCanceledException, which the empty
        ' Catch below swallows, so only the newest call survives.
        If _performanceSnapshotCts IsNot Nothing Then
            _performanceSnapshotCts.Cancel()
            _performanceSnapshotCts.Dispose()
        End If

        _performanceSnapshotCts = New CancellationTokenSource()
        Dim token As CancellationToken = _performanceSnapshotCts.Token

        Try
            ' Calls at 0 ms and 500 ms: the first is cancelled at 500 ms, and one publish follows
            ' at about 1500 ms.
            Await Task.Delay(1000, token)

            If _sync Is Nothing OrElse Not _sync.IsConnected Then Exit Sub

            Dim brokerAccNO As String = ""
            Dim accountPayload As List(Of JObject) = Nothing
            Dim hasAccount As Boolean = False

            ' The combo box is read on the UI thread, and the results come back through the
            ' captured local variables.
            Await RunOnUiThreadAsync(
            Sub()
                brokerAccNO = Cmb_Broker_Acc.Text.Trim()

                If brokerAccNO <> "" Then
                    accountPayload = BuildPerformanceItems(brokerAccNO)
                    hasAccount = True
                End If
            End Sub)

            If String.IsNullOrWhiteSpace(brokerAccNO) Then Exit Sub

            If hasAccount Then
                ' If BuildPerformanceItems returns Nothing, an empty list is published instead.
                If accountPayload Is Nothing Then
                    accountPayload = New List(Of JObject)()
                End If

                Await _sync.PublishPerformanceSnapshotAsync(accountPayload, brokerAccNO)
            End If

        Catch ex As TaskCanceledException
        Catch ex As Exception
            Log_Add("系統", "同步手機淨值快照失敗：" & ex.Message, False, False)
        End Try
    End Sub

    Private Async Function PublishCurrentPerformanceAsync() As Task
        If _sync Is Nothing OrElse Not _sync.IsConnected Then Exit Function

        Dim brokerAccNO As String = Cmb_Broker_Acc.Text.Trim()

        If brokerAccNO = "" Then Exit Function

        ' Errors here reach the caller rather than the log.
        Await _sync.PublishPerformanceSnapshotAsync(BuildPerformanceItems(brokerAccNO), brokerAccNO, CancellationToken.None)
    End Function

    Private Sub SetupMobileCommandHandler2()
        ' The three known commands all rerun SetupAccountAsync and differ only in reply text; any
        ' other type fails and names itself in the message.
        _sync.CommandHandler = Async Function(args As FenvodexCommandEventArgs) As Task(Of FenvodexCommandExecutionResult)
            Select Case args.CommandType
                Case "force_refresh"
                    Await SetupAccountAsync()
                    Return FenvodexCommandExecutionResult.Ok("AP 已刷新資料。")

                Case "fill_order"
                    Await SetupAccountAsync()
                    Return FenvodexCommandExecutionResult.Ok("補單完成。")

                Case "clear_position"
                    Await SetupAccountAsync()
                    Return FenvodexCommandExecutionResult.Ok("清倉完成。")

                Case Else
                    Return FenvodexCommandExecutionResult.Fail("AP 尚未支援此手機指令：" & args.CommandType)
            End Select
        End Function
    End Sub

End Class

' Pushes the trading form's current state to a sync channel: connection flags, status, the
' selected account's summary, orders and related snapshots. The publish helpers read control state
' on the UI thread through RunOnUiThreadAsync into captured locals, then await the _sync calls
' with those values. The status and summary helpers return quietly when _sync is missing or not
' connected. SetupAccountAsync runs the publishes in a fixed sequence once an account is selected.
Imports System.Net.WebSockets
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' Reads one status snapshot on the UI thread and forwards its six fields in a single call.
    ''' </summary>
    Private Async Function PublishCurrentConnectionStatusAsync() As Task
        If _sync Is Nothing OrElse Not _sync.IsConnected Then Return

        Dim status As JObject = Nothing
        ' The lambda fills the captured local, so status is read only after the awaited UI call
        ' completes.
        Await RunOnUiThreadAsync(Sub()
                                     status = GetCurrentConnectionStatusUiState()
                                 End Sub)

        Await _sync.PublishConnectionStatusAsync(
            status.Value(Of Boolean)("brokerConnected"),
            status.Value(Of Boolean)("signalConnected"),
            status.Value(Of Boolean)("credentialValid"),
            status.Value(Of String)("credentialExpiresAt"),
            status.Value(Of String)("screenState"),
            status.Value(Of String)("accountName"))
    End Function

    ''' <summary>
    ''' Sends screen state and account name with a fixed "online" presence value.
    ''' </summary>
    Private Async Function PublishCurrentApStatusAsync() As Task
        If _sync Is Nothing OrElse Not _sync.IsConnected Then Return

        Dim apStatus As JObject = Nothing
        Await RunOnUiThreadAsync(Sub()
                                     apStatus = GetCurrentApStatusUiState()
                                 End Sub)

        Await _sync.PublishStatusAsync(
            apStatus.Value(Of String)("screenState"),
            apStatus.Value(Of String)("accountName"),
            "online")
    End Function

    ''' <summary>
    ''' Only a missing _sync is checked here, not whether it is connected. With no account selected,
    ''' nothing is sent.
    ''' </summary>
    Public Async Function SetupAccountAsync() As Task
        Try
            If _sync Is Nothing Then Exit Function

            Dim accountSummary As JObject = Nothing
            Await RunOnUiThreadAsync(Sub()
                                         accountSummary = GetCurrentAccountUiState()
                                     End Sub)

            Dim accountId As String = accountSummary.Value(Of String)("accountId")
            Dim brokerName As String = accountSummary.Value(Of String)("brokerName")
            Dim accountName As String = accountSummary.Value(Of String)("accountName")

            ' Wenn noch kein Account ausgewählt ist, nichts senden
            If String.IsNullOrWhiteSpace(accountId) Then Exit Function

            ' Connection and AP status go out first, and the active order account is set before
            ' the summary, positions, strategy groups and orders are sent.
            Await PublishCurrentConnectionStatusAsync()
            Await PublishCurrentApStatusAsync()
            Await _sync.SetActiveOrderAccountAsync(accountId, accountName, brokerName)
            Await PublishCurrentAccountSummaryAsync()
            ' This call is not awaited, so it does not delay the later publishes here. The same
            ' holds for the performance snapshot.
            SchedulePublishPositionsSnapshot(accountId)
            Await PublishCurrentStrategyGroupsAsync()

            Await _sync.PublishOrdersSnapshotAsync(BuildOrderItems(accountId))
            Await PublishRecentMobileLogsAsync(50)
            Await _sync.RequestBindingListAsync()
            SchedulePublishPerformanceSnapshot()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Publishes the summary payload, the broker account list and a status update, all built from
    ''' one UI read.
    ''' </summary>
    Private Async Function PublishCurrentAccountSummaryAsync() As Task
        If _sync Is Nothing OrElse Not _sync.IsConnected Then Return

        Dim selectedAccountKey As String = ""
        Dim brokerName As String = ""
        Dim accountName As String = ""
        Dim screenState As String = ""
        Dim mt5Status As String = ""
        Dim accountItems As List(Of JObject) = Nothing
        Dim summaryPayload As JObject = Nothing

        Await RunOnUiThreadAsync(Sub()
                                     selectedAccountKey = Cmb_Broker_Acc.Text.Trim()
                                     brokerName = CircleBtn_Broker.Text.Trim()
                                     ' The account name joins broker and key with a hyphen; broker
                                     ' "X" and key "123" give "X-123".
                                     accountName = $"{brokerName}-{selectedAccountKey}"
                                     ' This Return leaves only the lambda, so summaryPayload stays
                                     ' Nothing and the check below stops all publishing.
                                     If String.IsNullOrWhiteSpace(selectedAccountKey) Then Return
                                     screenState = GetMobileScreenState()
                                     ' A checked Btn_Start2 is reported as "running", otherwise
                                     ' "stopped".
                                     mt5Status = If(Btn_Start2.Checked, "running", "stopped")
                                     summaryPayload = BuildAccountSummaryPayload(selectedAccountKey, accountName, brokerName, mt5Status, screenState)
                                     accountItems = BuildBrokerAccountItems()
                                 End Sub)

        If String.IsNullOrWhiteSpace(selectedAccountKey) OrElse summaryPayload Is Nothing Then
            Return
        End If

        ' A null account list becomes an empty list, so the list publish still goes out.
        If accountItems Is Nothing Then accountItems = New List(Of JObject)()
        Await _sync.PublishAccountSummaryAsync(summaryPayload)
        Await _sync.PublishOrderAccountListAsync(accountItems, brokerName)
        Await _sync.PublishStatusAsync(screenState, accountName, "online")
    End Function

    ''' <summary>
    ''' When called off the UI thread, the handler re-posts itself with BeginInvoke and returns. The
    ''' binding list request then runs on the UI thread.
    ''' </summary>
    Private Async Sub OnMobileBindingCompleted(Message As JObject)
        If InvokeRequired Then
            BeginInvoke(New Action(Of JObject)(AddressOf OnMobileBindingCompleted), Message)
            Return
        End If

        Await RequestMobileBindingListAsync()
    End Sub
End Class

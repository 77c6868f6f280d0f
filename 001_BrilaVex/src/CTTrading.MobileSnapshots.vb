' Pushes trading state from this form to a connected mobile web client through _sync: position,
' order and strategy-group snapshots, log batches, and a binding-list request. Each snapshot
' publisher debounces: a new call cancels the pending CancellationTokenSource and waits briefly
' before building and sending, so a burst of calls ends in one publish. Every send first checks
' that _sync exists and is connected. Log publishing runs from TmrMobileLogSync, which is stopped
' while a publish runs and resumed afterwards.
Imports BrilaVex.MLTraderBLL
Imports BrilaVex.MLTraderDTO
Imports BrilaVex.Model
Imports BrilaVex.Connection
Imports BrilaVex.BLL
Imports Guna.UI2.WinForms
Imports BrilaVex.SizeHelper
Imports System.Threading.Tasks
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports BrilaVex.CTPublic
Imports BrilaVex.CTokenMgr
Imports System.Threading
Imports HZH_Controls.Controls
Imports HZH_Controls
Imports BrilaVex.Protocol
Imports MLApi_Fut_GWQrySSO
Imports BrilaVex.MasterFutTrade
Imports BrilaVex.API_Quy
Imports BrilaVex.BrokerModel
Imports MLApi_Fut_SpdySSO
Imports System.Windows.Forms.DataVisualization.Charting
Imports LiveCharts
Imports LiveCharts.Wpf
Imports LiveCharts.Geared
Imports LiveCharts.Defaults
Imports MaterialSkin
Imports BrilaVex.CTSettings
Imports MetroFramework
Imports System.Threading.Thread
Imports Telegram.Bot
Imports BrilaVex.TelegramNotifyPublic
Imports BrilaVex.CTBindingX86
Imports BrilaVex.CustomControls


Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

#Region "手機Web同步"


    ''' <summary>
    ''' Tells the user why nothing was requested instead of failing silently; the null check comes
    ''' first so IsConnected is never read on Nothing.
    ''' </summary>
    Private Async Function RequestMobileBindingListAsync() As Task
        If _sync Is Nothing Then
            MessageBox.Show("手機 Web 同步尚未初始化。")
            Return
        End If

        If Not _sync.IsConnected Then
            MessageBox.Show("手機 Web 同步尚未連線。")
            Return
        End If

        Await _sync.RequestBindingListAsync()
    End Function

#End Region

#Region "手機遠端 Position / Orders Snapshot"

    Private Async Sub SchedulePublishPositionsSnapshot(accountId As String)
        ' Cancelling the older source makes its pending Delay throw TaskCanceledException, which
        ' that call swallows, so only the newest schedule survives.
        If _positionSnapshotCts IsNot Nothing Then
            _positionSnapshotCts.Cancel()
            _positionSnapshotCts.Dispose()
        End If

        _positionSnapshotCts = New CancellationTokenSource()
        Dim token = _positionSnapshotCts.Token

        Try
            ' With a 500 ms debounce, three calls 100 ms apart publish once, 500 ms after the
            ' last; the connection is rechecked after the wait because it may have dropped
            ' meanwhile.
            Await Task.Delay(500, token)

            If _sync IsNot Nothing AndAlso _sync.IsConnected Then
                Await _sync.PublishPositionsSnapshotAsync(BuildPositionItems(accountId))
            End If
        Catch ex As TaskCanceledException
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex)
        End Try
    End Sub

#End Region

#Region "手機遠端 Strategy / Grid 顯示"

    Public Async Sub SchedulePublishStrategyGroupsSnapshot()
        If _strategySnapshotCts IsNot Nothing Then
            _strategySnapshotCts.Cancel()
            _strategySnapshotCts.Dispose()
        End If

        _strategySnapshotCts = New CancellationTokenSource()
        Dim token = _strategySnapshotCts.Token

        Try
            ' The strategy debounce is only 50 ms, so it merges calls made in the same burst
            ' rather than spread over time.
            Await Task.Delay(50, token)
            If _sync Is Nothing OrElse Not _sync.IsConnected Then Exit Sub
            Await PublishCurrentStrategyGroupsAsync()
        Catch ex As TaskCanceledException
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex)
        End Try
    End Sub

    Private Async Function PublishCurrentStrategyGroupsAsync() As Task
        If _sync Is Nothing OrElse Not _sync.IsConnected Then Return

        Dim accId As String = ""
        Dim groups As List(Of JObject) = Nothing

        ' The combo box is read on the UI thread; Return inside the lambda only leaves the lambda,
        ' so the captured accId is tested again afterwards.
        Await RunOnUiThreadAsync(
        Sub()
            accId = Cmb_Broker_Acc.Text.Trim()
            If String.IsNullOrWhiteSpace(accId) Then Return
            groups = BuildStrategyGroupItems(accId)
        End Sub)

        If String.IsNullOrWhiteSpace(accId) Then Return
        ' A missing result is published as an empty list, not skipped.
        If groups Is Nothing Then groups = New List(Of JObject)()

        Await _sync.PublishStrategyGroupsSnapshotAsync(groups, accId)
    End Function

#End Region

#Region "手機遠端 Orders Snapshot"

    Private Async Sub SchedulePublishOrdersSnapshot()
        If _ordersSnapshotCts IsNot Nothing Then
            _ordersSnapshotCts.Cancel()
            _ordersSnapshotCts.Dispose()
        End If

        _ordersSnapshotCts = New CancellationTokenSource()
        Dim token = _ordersSnapshotCts.Token

        Try
            ' The token is also passed to the publish call, so a newer schedule can cancel a send
            ' already in progress; only cancellation is caught here.
            Await Task.Delay(900, token)

            If _sync IsNot Nothing AndAlso _sync.IsConnected Then
                ' Unlike positions, the account is read when the delay ends, not when scheduling.
                Dim accId As String = Cmb_Broker_Acc.Text.Trim()
                If accId = "" Then Exit Sub
                Await _sync.PublishOrdersSnapshotAsync(BuildOrderItems(accId), token)
            End If
        Catch ex As TaskCanceledException
            ' 排程被 cancel，忽略
        End Try
    End Sub

#End Region

#Region "手機遠端 Mobile 日誌"


    Private Async Function PublishNewMobileLogsAsync() As Task
        ' Passes 0, whereas the recent-log variant always passes at least 1.
        Await PublishMobileLogsSafelyAsync(0)
    End Function

    Private Async Function PublishRecentMobileLogsAsync(Optional maxCount As Integer = 50) As Task
        Try
            ' Math.Max clamps the count, so 0 or -5 becomes 1.
            Await PublishMobileLogsSafelyAsync(Math.Max(1, maxCount))
        Finally
            ' Resumes the timer even when publishing throws.
            ResumeMobileLogSafetyTimer()
        End Try
    End Function

    Private Async Sub TmrMobileLogSync_Tick(sender As Object, e As EventArgs) Handles TmrMobileLogSync.Tick
        Try
            ' Stopping first keeps a slow publish from being re-entered by the next tick; Finally
            ' restarts it after success or a reported failure.
            TmrMobileLogSync.Stop()
            Await PublishNewMobileLogsAsync()
        Catch ex As Exception
            ReportMobileLogSafetyFailure(ex)
        Finally
            ResumeMobileLogSafetyTimer()
        End Try
    End Sub

#End Region

End Class

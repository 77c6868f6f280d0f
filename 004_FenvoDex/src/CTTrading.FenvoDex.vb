Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks

''' <summary>
''' CTTrading members that only FenvoDex calls (004's CTLogin, API_FubonNeo and the other broker
''' windows); BrilaVex does not build this file.
''' </summary>
Partial Public Class CTTrading
    Inherits Form

#Region "委託回報"
    ''' <summary>
    ''' 刪單與成交回報沒有另外的訊息時，以空訊息轉給六個參數的版本。
    ''' </summary>
    Sub SetUpdateOrderbyNO(ByVal Status As String, ByVal Symb As String, ByVal OrderNO As String, ByVal OK_Price As String, ByVal OK_Qty As String)
        ' The empty sixth argument is the only thing this overload adds, so the two-way logic for
        ' cancel and fill reports lives entirely in the six-parameter version.
        SetUpdateOrderbyNO(Status, Symb, OrderNO, OK_Price, OK_Qty, "")
    End Sub
#End Region

#Region "部位歸屬"
    ''' <summary>
    ''' 券商切換後的部位歸屬（群益、富邦、元大需確認國內／海外部位屬於目前帳號）。
    ''' </summary>
    Friend ReadOnly PositionOwnerGuard As New PositionOwnershipGuard()
    ' 部位歸屬確認前暫緩的委託（券商、市場、確認後送出）
    Private ReadOnly PositionOwnerWaitingOrders As New List(Of Tuple(Of String, String, Action))
    ''' <summary>
    ''' Holds the ticket from TryBeginRetry while a holdings re-read is in flight; the next tick
    ''' passes it to CompleteRetry and clears it, and SetPositionOwnerSwitch drops it so an earlier
    ''' switch's ticket is never completed.
    ''' </summary>
    Private PositionOwnerRetryTicket As PositionOwnerRetryTicket
    ' 每秒檢查一次，重新確認的間隔（RetryInterval）與次數（MaxRetryAttempts）由 PositionOwnerGuard 決定
    Private WithEvents Timer_PositionOwnerRetry As New System.Windows.Forms.Timer With {.Interval = 1000}

    ''' <summary>
    ''' 券商登入後開始切換：群益、富邦、元大的部位待確認，歸屬為登入的帳號；前一次切換暫緩的委託不再送出。
    ''' </summary>
    Public Sub SetPositionOwnerSwitch(brokerName As String, accountCode As String)
        Try
            ' BeginSwitch's result goes straight into AssignOwner, so the owner account is bound
            ' to the switch that has just begun rather than to an older one.
            PositionOwnerGuard.AssignOwner(PositionOwnerGuard.BeginSwitch(brokerName, Date.Now), accountCode)
            ' Send actions captured under the previous broker or account are discarded here, so a
            ' later ConfirmPositionOwner can never invoke them.
            PositionOwnerWaitingOrders.Clear()
            PositionOwnerRetryTicket = Nothing
            ' The retry timer runs only while the guard reports an active retry cycle; otherwise
            ' it is turned off.
            Timer_PositionOwnerRetry.Enabled = PositionOwnerGuard.IsRetryActive
        Catch ex As Exception
            ' If the guard calls throw, the clearing steps are skipped, so the previous waiting
            ' orders and ticket stay as they were; the error is logged and not rethrown.
            Log_Add("異常", "部位歸屬切換失敗，" & ex.Message, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' 券商視窗送單前呼叫：該市場部位歸屬未確認時委託暫緩（確認後以 sendOrder 送出），通知每次切換只顯示一次。
    ''' </summary>
    Public Function GetPositionOwnerUsable(brokerName As String, orderRow As DataRow, sendOrder As Action) As Boolean
        ' The market comes from the row's "市場" column when the table has one; otherwise Nothing is
        ' normalized, so a row without that column is still classified by NormalizeMarket.
        Dim market As String = PositionOwnershipGuard.NormalizeMarket(If(orderRow.Table.Columns.Contains("市場"), orderRow("市場"), Nothing))
        If PositionOwnerGuard.IsMarketUsable(brokerName, market) Then Return True
        ' A False result means the caller must not send; sendOrder runs later from
        ' ConfirmPositionOwner. Each call appends a new entry, so calling twice for one order
        ' queues it twice.
        PositionOwnerWaitingOrders.Add(Tuple.Create(brokerName, market, sendOrder))
        ' The notice key joins broker and market, so each market of a broker gets its own first
        ' notice and repeats for that pair are suppressed.
        If PositionOwnerGuard.TryMarkNotice(brokerName & market) Then
            Log_Add("異常", $"{brokerName} 部位歸屬尚未確認（{market}），委託暫緩，確認後送出", True, False)
        End If
        Return False
    End Function

    ''' <summary>
    ''' The guard sees the market of every row in dt_Acc_List followed by the market of each waiting
    ''' order, with duplicates kept.
    ''' </summary>
    Private Function GetPositionOwnerMarkets() As List(Of Object)
        Dim markets = dt_Acc_List.Rows.Cast(Of DataRow).Select(Function(dr) dr("市場")).ToList()
        markets.AddRange(PositionOwnerWaitingOrders.Select(Function(o) CObj(o.Item2)))
        Return markets
    End Function

    ''' <summary>
    ''' Each one-second tick first settles the ticket started on the previous tick, then stops the
    ''' timer if no retry is active, and otherwise tries to start a new attempt.
    ''' </summary>
    Private Sub Timer_PositionOwnerRetry_Tick(sender As Object, e As EventArgs) Handles Timer_PositionOwnerRetry.Tick
        Try
            If PositionOwnerRetryTicket IsNot Nothing Then
                ' Running out of attempts only logs; the queued orders stay waiting.
                If PositionOwnerGuard.CompleteRetry(PositionOwnerRetryTicket, Date.Now, GetPositionOwnerMarkets()) = PositionOwnerRetryOutcome.Exhausted Then
                    Log_Add("異常", $"部位歸屬重新確認 {PositionOwnershipGuard.MaxRetryAttempts} 次仍未完成，委託持續暫緩", True, False)
                End If
                ' The ticket is cleared whatever the outcome, so a settled ticket is never passed
                ' to CompleteRetry twice.
                PositionOwnerRetryTicket = Nothing
            End If
            If Not PositionOwnerGuard.IsRetryActive Then
                Timer_PositionOwnerRetry.Stop()
                Exit Sub
            End If
            ' Nothing means no attempt is due yet; the timer keeps running and asks again on the
            ' next tick.
            PositionOwnerRetryTicket = PositionOwnerGuard.TryBeginRetry(Date.Now, GetPositionOwnerMarkets())
            If PositionOwnerRetryTicket Is Nothing Then Exit Sub
            Log_Add("系統", $"部位歸屬第 {PositionOwnerRetryTicket.Attempt} 次重新確認，重新讀取庫存", False, False)
            ' The re-read can lead back into ConfirmPositionOwner, while this attempt itself is
            ' settled on the next tick.
            Restart_Acc_Qty(False)
        Catch ex As Exception
            Log_Add("異常", "部位歸屬重新確認失敗，" & ex.Message, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' 券商查到目前帳號的庫存後呼叫；只有切換中且帳號相符時才會把國內／海外標為已確認。
    ''' </summary>
    Public Sub ConfirmPositionOwner(brokerName As String, accountCode As String, domestic As Boolean, overseas As Boolean)
        Try
            ' When Confirm returns False, no orders are released and nothing is logged.
            If PositionOwnerGuard.Confirm(brokerName, accountCode, domestic, overseas) Then
                Log_Add("API", $"{brokerName} 帳號 {accountCode} 部位歸屬已確認（國內:{PositionOwnerGuard.IsDomesticConfirmed}，海外:{PositionOwnerGuard.IsOverseasConfirmed}）", False, False)
                ' 已確認市場的暫緩委託送出
                For Each order In PositionOwnerWaitingOrders.Where(Function(o) PositionOwnerGuard.IsMarketUsable(o.Item1, o.Item2)).ToList()
                    ' Each order is removed before it is invoked. If a send throws, that order is
                    ' gone, the loop stops, and the rest of the snapshot stays queued for a later
                    ' confirmation.
                    PositionOwnerWaitingOrders.Remove(order)
                    order.Item3.Invoke()
                Next
            End If
        Catch ex As Exception
            Log_Add("異常", "部位歸屬確認失敗，" & ex.Message, False, False)
        End Try
    End Sub
#End Region

#Region "海外期貨換倉資料（Host feed）"
    ''' <summary>
    ''' The coordinator's reservation and rate-limit state is shared by the scheduled, pushed and
    ''' deferred paths. Each path asks it before calling RunOverseasSettlementCheck and reports back
    ''' through CompleteCheck.
    ''' </summary>
    Private ReadOnly OverseasSettlementCoordinator As New FenvodexOverseasSettlementRevisionCoordinator()
    ''' <summary>
    ''' Both timers are created on first use only.
    ''' </summary>
    Private OverseasSettlementScheduleTimer As System.Windows.Forms.Timer
    Private OverseasSettlementDeferredTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' 定期檢查間隔：6 小時。
    ''' </summary>
    Private Const OverseasSettlementCheckIntervalMilliseconds As Integer = 6 * 60 * 60 * 1000

    ''' <summary>
    ''' All settlement files live in the DB folder beside the executable.
    ''' </summary>
    Friend Shared ReadOnly Property OverseasSettlementDbDirectory As String
        Get
            Return Path.Combine(Application.StartupPath, "DB")
        End Get
    End Property

    Friend Shared ReadOnly Property OverseasSettlementFeedPath As String
        Get
            Return Path.Combine(OverseasSettlementDbDirectory, "OFSettlementList.json")
        End Get
    End Property

    ''' <summary>
    ''' This is the revision marker that ReadRevision reads; every comparison with a pushed version
    ''' uses it.
    ''' </summary>
    Friend Shared ReadOnly Property OverseasSettlementRevisionPath As String
        Get
            Return Path.Combine(OverseasSettlementDbDirectory, "OFSettlementList.revision")
        End Get
    End Property

    ''' <summary>
    ''' 登入後啟動：立即檢查一次 Host 換倉資料，之後每 6 小時檢查。
    ''' </summary>
    Public Sub StartOverseasSettlementBackgroundSync()
        ' The timer and its handler are created once, so repeated calls do not subscribe Tick
        ' twice.
        If OverseasSettlementScheduleTimer Is Nothing Then
            OverseasSettlementScheduleTimer = New System.Windows.Forms.Timer() With {.Interval = OverseasSettlementCheckIntervalMilliseconds}
            AddHandler OverseasSettlementScheduleTimer.Tick, Sub() RunScheduledOverseasSettlementCheck()
        End If
        OverseasSettlementScheduleTimer.Start()
        ' The immediate check still has to obtain a scheduled reservation, so it can be skipped if
        ' another check holds one.
        RunScheduledOverseasSettlementCheck()
    End Sub

    Private Sub RunScheduledOverseasSettlementCheck()
        ' When the reservation is refused, this scheduled round is skipped rather than deferred.
        If OverseasSettlementCoordinator.TryReserveScheduledCheck() Then
            RunOverseasSettlementCheck()
        End If
    End Sub

    ''' <summary>
    ''' Host 推播 HostSettlementRevision：比目前版本新才檢查；2 分鐘內最多兩次，其餘延後到時窗結束。
    ''' </summary>
    Public Sub QueueHostSettlementRevision(version As String)
        Try
            Dim currentRevision As String = FenvodexOverseasSettlementFeedClient.ReadRevision(OverseasSettlementRevisionPath)
            ' A False result ends handling with no check and no deferral.
            If Not OverseasSettlementCoordinator.QueueNotification(version, currentRevision, DateTime.UtcNow) Then Return
            ' With a reservation already granted the check runs now; otherwise a deferred timer is
            ' armed.
            If OverseasSettlementCoordinator.HasReservedCheck() Then
                Log_Add("系統", $"收到海外期貨換倉資料新版本 {version}，開始更新。", False, False)
                RunOverseasSettlementCheck()
            Else
                ScheduleDeferredOverseasSettlementCheck()
            End If
        Catch ex As Exception
            Log_Add("異常", "海外期貨換倉版本通知處理失敗，" & ex.Message, False, False)
        End Try
    End Sub

    Private Sub ScheduleDeferredOverseasSettlementCheck()
        Dim currentRevision As String = FenvodexOverseasSettlementFeedClient.ReadRevision(OverseasSettlementRevisionPath)
        ' The delay is recomputed from the stored revision and the current time; when it has no
        ' value nothing is pending and no timer is armed.
        Dim delay As TimeSpan? = OverseasSettlementCoordinator.GetDeferredCheckDelay(currentRevision, DateTime.UtcNow)
        If Not delay.HasValue Then Return
        If OverseasSettlementDeferredTimer Is Nothing Then
            OverseasSettlementDeferredTimer = New System.Windows.Forms.Timer()
            AddHandler OverseasSettlementDeferredTimer.Tick, AddressOf OverseasSettlementDeferredTimer_Tick
        End If
        ' Stopping before setting Interval makes a second call replace the earlier deadline
        ' instead of adding another one.
        OverseasSettlementDeferredTimer.Stop()
        ' The delay is rounded up to whole milliseconds and kept at 1 or more; a delay of 0.2 ms
        ' becomes 1, and one of 1500.3 ms becomes 1501.
        OverseasSettlementDeferredTimer.Interval = CInt(Math.Max(1.0, Math.Ceiling(delay.Value.TotalMilliseconds)))
        OverseasSettlementDeferredTimer.Start()
    End Sub

    Private Sub OverseasSettlementDeferredTimer_Tick(sender As Object, e As EventArgs)
        ' The timer is used as one-shot and stopped first, so it cannot fire again while a check
        ' is running.
        OverseasSettlementDeferredTimer.Stop()
        Dim currentRevision As String = FenvodexOverseasSettlementFeedClient.ReadRevision(OverseasSettlementRevisionPath)
        If OverseasSettlementCoordinator.TryReserveDeferredCheck(currentRevision, DateTime.UtcNow) Then
            RunOverseasSettlementCheck()
        Else
            ' If the reservation is still refused, the delay is computed again from fresh values.
            ScheduleDeferredOverseasSettlementCheck()
        End If
    End Sub

    ''' <summary>
    ''' 已取得檢查保留後執行：背景下載並驗證（大小、SHA-256、內容），通過才原子取代本機檔案並更新換倉清單。
    ''' </summary>
    Private Async Sub RunOverseasSettlementCheck()
        Dim currentRevision As String = FenvodexOverseasSettlementFeedClient.ReadRevision(OverseasSettlementRevisionPath)
        Try
            Dim dbDirectory As String = OverseasSettlementDbDirectory
            Dim result As FenvodexOverseasSettlementStageResult =
                Await Task.Run(Function() New FenvodexOverseasSettlementFeedClient().CheckAndStage(currentRevision, dbDirectory, dbDirectory, CancellationToken.None))
            If result.HasUpdate Then
                Try
                    ' The feed file is replaced before the revision is written, so the revision
                    ' never names a feed that has not been persisted.
                    FenvodexOverseasSettlementFeedClient.PersistValidatedFeedAtomically(result.StagedJsonPath, OverseasSettlementFeedPath)
                    FenvodexOverseasSettlementFeedClient.WriteRevisionAtomically(OverseasSettlementRevisionPath, result.Revision)
                Finally
                    Try
                        ' The staged file is removed whether or not persisting succeeded. Delete
                        ' errors are swallowed so they cannot hide a persist error.
                        File.Delete(result.StagedJsonPath)
                    Catch
                    End Try
                End Try
                ' The feed is applied after both files are replaced. If applying throws, the outer
                ' Catch logs the error, but the new feed and revision stay on disk.
                Dim updatedRows As Integer = ApplyOverseasSettlementFeed(OverseasSettlementFeedPath, OverseasSettlementDbDirectory)
                Log_Add("系統", $"海外期貨換倉資料已更新至 {result.Revision}（{result.ItemCount} 筆，來源 {result.SourceHost}，換倉清單更新 {updatedRows} 列）。", False, False)
                ReloadOverseasSettlementLists()
            End If
        Catch ex As Exception
            Log_Add("異常", "海外期貨換倉資料更新失敗，保留目前資料：" & ex.Message, False, False)
        Finally
            ' The revision is read again after the attempt, so CompleteCheck sees any revision
            ' just written and releases the reservation.
            Dim latestRevision As String = FenvodexOverseasSettlementFeedClient.ReadRevision(OverseasSettlementRevisionPath)
            If OverseasSettlementCoordinator.CompleteCheck(latestRevision, DateTime.UtcNow) Then
                ' A True result starts another check at once. It is a new Async Sub call that is
                ' not awaited.
                RunOverseasSettlementCheck()
            Else
                ScheduleDeferredOverseasSettlementCheck()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 以已驗證的 feed 更新 DB\OFSettlementList（商品＋合約月份新增或更新），再更新 DB\UserSettlementNew
    ''' 中「系統」寫入列的最後交易日與換倉日期。回傳換倉清單更新的列數。
    ''' </summary>
    Friend Shared Function ApplyOverseasSettlementFeed(feedPath As String, dbDirectory As String) As Integer
        Dim snapshot = FenvodexOverseasSettlementFeedClient.LoadValidatedSnapshot(feedPath)
        Dim referenceTable As DataTable = FenvodexOverseasSettlementFeedClient.CreateReferenceTable(snapshot)

        Dim listPath As String = Path.Combine(dbDirectory, "OFSettlementList")
        ' Clone copies only the schema, so the stored list is read into the same columns as the
        ' reference table.
        Dim listTable As DataTable = referenceTable.Clone()
        ' With no list file the merge starts from an empty table.
        If File.Exists(listPath) Then listTable.ReadXml(listPath)
        FenvodexOverseasSettlementFeedClient.MergeReferenceData(listTable, referenceTable)
        ' The list file is rewritten on every apply, even if the merge changed nothing.
        listTable.WriteXml(listPath)

        Dim settlementPath As String = Path.Combine(dbDirectory, "UserSettlementNew")
        ' Without UserSettlementNew the result is 0, but the list file has already been updated.
        If Not File.Exists(settlementPath) Then Return 0
        Dim settlementSet As New DataSet()
        settlementSet.ReadXml(settlementPath)
        If settlementSet.Tables.Count = 0 Then Return 0
        ' Only the first table of the DataSet is refreshed, and each row is keyed by its 商品代碼
        ' value.
        Dim updatedRows As Integer = FenvodexOverseasSettlementFeedClient.RefreshSystemSettlementRows(
            settlementSet.Tables(0), referenceTable, Function(row) CStr(row("商品代碼")))
        ' The file is written back only when at least one row changed.
        If updatedRows > 0 Then settlementSet.WriteXml(settlementPath)
        Return updatedRows
    End Function

    ''' <summary>
    ''' 商品設定視窗已開過時，讓它重新讀取兩份清單，避免之後存檔蓋回舊資料。
    ''' </summary>
    Private Sub ReloadOverseasSettlementLists()
        ' The two lists are reloaded only when a CTTradingModule2 window is open; otherwise this
        ' does nothing.
        If Not Application.OpenForms.OfType(Of CTTradingModule2).Any Then Return
        CTTradingModule2.CreateOFSettlement()
        CTTradingModule2.CreateSettlementTable()
    End Sub
#End Region

End Class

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
        SetUpdateOrderbyNO(Status, Symb, OrderNO, OK_Price, OK_Qty, "")
    End Sub
#End Region

#Region "部位歸屬"
    ''' <summary>
    ''' 券商切換後的部位歸屬（群益、富邦、元大需確認國內／海外部位屬於目前帳號）。
    ''' </summary>
    Friend ReadOnly PositionOwnerGuard As New PositionOwnershipGuard()

    ''' <summary>
    ''' 券商查到目前帳號的庫存後呼叫；只有切換中且帳號相符時才會把國內／海外標為已確認。
    ''' </summary>
    Public Sub ConfirmPositionOwner(brokerName As String, accountCode As String, domestic As Boolean, overseas As Boolean)
        Try
            If PositionOwnerGuard.Confirm(brokerName, accountCode, domestic, overseas) Then
                Log_Add("API", $"{brokerName} 帳號 {accountCode} 部位歸屬已確認（國內:{PositionOwnerGuard.IsDomesticConfirmed}，海外:{PositionOwnerGuard.IsOverseasConfirmed}）", False, False)
            End If
        Catch ex As Exception
            Log_Add("異常", "部位歸屬確認失敗，" & ex.Message, False, False)
        End Try
    End Sub
#End Region

#Region "海外期貨換倉資料（Host feed）"
    Private ReadOnly OverseasSettlementCoordinator As New FenvodexOverseasSettlementRevisionCoordinator()
    Private OverseasSettlementScheduleTimer As System.Windows.Forms.Timer
    Private OverseasSettlementDeferredTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' 定期檢查間隔：6 小時。
    ''' </summary>
    Private Const OverseasSettlementCheckIntervalMilliseconds As Integer = 6 * 60 * 60 * 1000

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

    Friend Shared ReadOnly Property OverseasSettlementRevisionPath As String
        Get
            Return Path.Combine(OverseasSettlementDbDirectory, "OFSettlementList.revision")
        End Get
    End Property

    ''' <summary>
    ''' 登入後啟動：立即檢查一次 Host 換倉資料，之後每 6 小時檢查。
    ''' </summary>
    Public Sub StartOverseasSettlementBackgroundSync()
        If OverseasSettlementScheduleTimer Is Nothing Then
            OverseasSettlementScheduleTimer = New System.Windows.Forms.Timer() With {.Interval = OverseasSettlementCheckIntervalMilliseconds}
            AddHandler OverseasSettlementScheduleTimer.Tick, Sub() RunScheduledOverseasSettlementCheck()
        End If
        OverseasSettlementScheduleTimer.Start()
        RunScheduledOverseasSettlementCheck()
    End Sub

    Private Sub RunScheduledOverseasSettlementCheck()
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
            If Not OverseasSettlementCoordinator.QueueNotification(version, currentRevision, DateTime.UtcNow) Then Return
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
        Dim delay As TimeSpan? = OverseasSettlementCoordinator.GetDeferredCheckDelay(currentRevision, DateTime.UtcNow)
        If Not delay.HasValue Then Return
        If OverseasSettlementDeferredTimer Is Nothing Then
            OverseasSettlementDeferredTimer = New System.Windows.Forms.Timer()
            AddHandler OverseasSettlementDeferredTimer.Tick, AddressOf OverseasSettlementDeferredTimer_Tick
        End If
        OverseasSettlementDeferredTimer.Stop()
        OverseasSettlementDeferredTimer.Interval = CInt(Math.Max(1.0, Math.Ceiling(delay.Value.TotalMilliseconds)))
        OverseasSettlementDeferredTimer.Start()
    End Sub

    Private Sub OverseasSettlementDeferredTimer_Tick(sender As Object, e As EventArgs)
        OverseasSettlementDeferredTimer.Stop()
        Dim currentRevision As String = FenvodexOverseasSettlementFeedClient.ReadRevision(OverseasSettlementRevisionPath)
        If OverseasSettlementCoordinator.TryReserveDeferredCheck(currentRevision, DateTime.UtcNow) Then
            RunOverseasSettlementCheck()
        Else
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
                    FenvodexOverseasSettlementFeedClient.PersistValidatedFeedAtomically(result.StagedJsonPath, OverseasSettlementFeedPath)
                    FenvodexOverseasSettlementFeedClient.WriteRevisionAtomically(OverseasSettlementRevisionPath, result.Revision)
                Finally
                    Try
                        File.Delete(result.StagedJsonPath)
                    Catch
                    End Try
                End Try
                Dim updatedRows As Integer = ApplyOverseasSettlementFeed(OverseasSettlementFeedPath, OverseasSettlementDbDirectory)
                Log_Add("系統", $"海外期貨換倉資料已更新至 {result.Revision}（{result.ItemCount} 筆，來源 {result.SourceHost}，換倉清單更新 {updatedRows} 列）。", False, False)
                ReloadOverseasSettlementLists()
            End If
        Catch ex As Exception
            Log_Add("異常", "海外期貨換倉資料更新失敗，保留目前資料：" & ex.Message, False, False)
        Finally
            Dim latestRevision As String = FenvodexOverseasSettlementFeedClient.ReadRevision(OverseasSettlementRevisionPath)
            If OverseasSettlementCoordinator.CompleteCheck(latestRevision, DateTime.UtcNow) Then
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
        Dim listTable As DataTable = referenceTable.Clone()
        If File.Exists(listPath) Then listTable.ReadXml(listPath)
        FenvodexOverseasSettlementFeedClient.MergeReferenceData(listTable, referenceTable)
        listTable.WriteXml(listPath)

        Dim settlementPath As String = Path.Combine(dbDirectory, "UserSettlementNew")
        If Not File.Exists(settlementPath) Then Return 0
        Dim settlementSet As New DataSet()
        settlementSet.ReadXml(settlementPath)
        If settlementSet.Tables.Count = 0 Then Return 0
        Dim updatedRows As Integer = FenvodexOverseasSettlementFeedClient.RefreshSystemSettlementRows(
            settlementSet.Tables(0), referenceTable, Function(row) CStr(row("商品代碼")))
        If updatedRows > 0 Then settlementSet.WriteXml(settlementPath)
        Return updatedRows
    End Function

    ''' <summary>
    ''' 商品設定視窗已開過時，讓它重新讀取兩份清單，避免之後存檔蓋回舊資料。
    ''' </summary>
    Private Sub ReloadOverseasSettlementLists()
        If Not Application.OpenForms.OfType(Of CTTradingModule2).Any Then Return
        CTTradingModule2.CreateOFSettlement()
        CTTradingModule2.CreateSettlementTable()
    End Sub
#End Region

End Class

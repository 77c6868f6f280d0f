' Flags a strategy whose reported position flips back and forth between two values at a steady
' pace, and builds an alert text for it. CheckPattern keeps one queue per strategy name that holds
' position changes only, and drops records older than the window. It then applies its filters in
' order: enough records, at most two distinct positions, strict alternation, every gap inside the
' interval bounds, a bounded gap standard deviation, and a per-strategy cooldown. Both shared maps
' are read and written only under DetectorLock. ResetStrategy and ResetAll clear the history and
' the cooldown together.
Imports System.Collections.Generic
Imports System.Linq

''' <summary>
''' 策略部位規律震盪偵測器
''' <para>偵測條件（需同時滿足）：最近 30 秒內，新部位與前一個不同（位置必須是輪流或交替）</para>
''' <para>部位在最近 30 秒內探測到的位置總類不可以超過 2 種，否則視為系統正常使用</para>
''' </summary>
Friend Module StrategyPositionPatternDetector

    ''' <summary>偵測窗數（秒）</summary>
    Public Property DetectWindowSeconds As Integer = 30

    ''' <summary>偵測窗內最小變化次數</summary>
    Public Property MinChangeCount As Integer = 4          ' 4 則訊息 = 3 次變化

    ''' <summary>偵測窗內同時出現的部位總類上限</summary>
    Public Property MaxDistinctPositionCount As Integer = 2

    ''' <summary>連續變化的最小間隔（秒）</summary>
    Public Property MinIntervalSeconds As Double = 0.3

    ''' <summary>連續變化的最大間隔（秒）</summary>
    Public Property MaxIntervalSeconds As Double = 6

    ''' <summary>最大間隔標準差（秒）</summary>
    Public Property MaxIntervalStdDev As Double = 3

    ''' <summary>發送通知後的冷卻時間（秒）</summary>
    Public Property NotifyCooldownSeconds As Integer = 60

    ''' <summary>每個策略的部位變化歷史（循環佇列）</summary>
    Private ReadOnly PositionHistoryMap As New Dictionary(Of String, Queue(Of PositionChangeRecord))()

    ''' <summary>記錄每個策略最後一次發送通知的時間</summary>
    Private ReadOnly LastNotifyMap As New Dictionary(Of String, DateTime)()

    ''' <summary>全域鎖，確保作用緒安全</summary>
    Private ReadOnly DetectorLock As New Object()

    ''' <summary>部位變化記錄</summary>
    Private Class PositionChangeRecord
        ''' <summary>
        ''' Local clock time of the accepted change, used both to expire records and to measure
        ''' gaps.
        ''' </summary>
        Public Property Time As DateTime
        Public Property Position As Integer
    End Class

    ''' <summary>
    ''' 核心檢查函式：當新的部位快照進入時被呼叫
    ''' </summary>
    ''' <param name="strategyName">策略名稱</param>
    ''' <param name="newPosition">新收到的部位</param>
    ''' <param name="alertMessage">若觸發警告，會帶出警告文字</param>
    ''' <returns>是否觸發震盪警告</returns>
    Public Function CheckPattern(strategyName As String,
                                 newPosition As Integer,
                                 ByRef alertMessage As String) As Boolean
        ' Cleared first so that every False return leaves an empty message.
        alertMessage = ""
        Try
            If String.IsNullOrWhiteSpace(strategyName) Then Return False

            ' Read once, before the lock, so the trimming, interval and cooldown checks all use
            ' the same instant.
            Dim now As DateTime = DateTime.Now

            SyncLock DetectorLock

                ' 取得或建立該策略的歷史佇列
                If Not PositionHistoryMap.ContainsKey(strategyName) Then
                    PositionHistoryMap(strategyName) = New Queue(Of PositionChangeRecord)()
                End If
                Dim historyQueue As Queue(Of PositionChangeRecord) = PositionHistoryMap(strategyName)

                ' 佇列為空時只存第一筆
                If historyQueue.Count = 0 Then
                    ' The first report for a strategy only seeds the baseline, so no alert can
                    ' fire on it.
                    historyQueue.Enqueue(New PositionChangeRecord With {
                    .Time = now,
                    .Position = newPosition
                })
                    Return False
                End If

                ' 部位沒有變化時不處理
                Dim lastRecord As PositionChangeRecord = historyQueue.Last()
                ' Identical repeated reports are ignored, so adjacent records in the queue always
                ' differ.
                If lastRecord.Position = newPosition Then Return False

                ' 部位有變化，記錄進來
                historyQueue.Enqueue(New PositionChangeRecord With {
                .Time = now,
                .Position = newPosition
            })

                ' 移除過期記錄（超過 Window 秒）
                While historyQueue.Count > 0 AndAlso (now - historyQueue.Peek().Time).TotalSeconds > DetectWindowSeconds
                    ' Trimming runs after the enqueue and only when a change arrives; with a 30 s
                    ' window, a record 31 s old is dropped while the new one stays.
                    historyQueue.Dequeue()
                End While

                ' 需要至少 MinChangeCount 筆記錄才判斷
                If historyQueue.Count < MinChangeCount Then Return False

                ' Snapshot in queue order, oldest first.
                Dim recentList As List(Of PositionChangeRecord) = historyQueue.ToList()

                ' 條件 0：同時期出現的部位位置不能過多，否則視為系統正常使用
                Dim distinctPositionList As List(Of Integer) =
                recentList.Select(Function(x) x.Position).Distinct().ToList()

                ' Three or more different positions in the window, e.g. 0, 1 and -1, count as
                ' normal trading and suppress the alert.
                If distinctPositionList.Count > MaxDistinctPositionCount Then
                    Return False
                End If

                If distinctPositionList.Count < 2 Then Return False

                ' 條件 1：位置必須是輪流或交替
                If Not IsAlternating(recentList) Then Return False

                ' 條件 2：判斷間隔是否屬於正常連續變化範圍
                Dim intervalList As New List(Of Double)()
                For i As Integer = 1 To recentList.Count - 1
                    ' Any single gap outside the bounds rejects the window; with the defaults 0.3
                    ' and 6, a gap of 0.2 s or 7 s ends the check.
                    Dim interval As Double = (recentList(i).Time - recentList(i - 1).Time).TotalSeconds

                    If interval < MinIntervalSeconds OrElse interval > MaxIntervalSeconds Then
                        Return False
                    End If

                    intervalList.Add(interval)
                Next

                ' Four records give three gaps, which meets MinChangeCount - 1.
                If intervalList.Count < MinChangeCount - 1 Then Return False

                ' 條件 3：間隔要足夠穩定，標準差不可過大
                Dim avgInterval As Double = intervalList.Average()
                ' Population standard deviation: gaps of 1, 2 and 3 s give a mean of 2 and
                ' sqrt(2/3) ≈ 0.82 s, well under the default of 3.
                Dim stdDev As Double = GetStdDev(intervalList)

                If stdDev > MaxIntervalStdDev Then
                    Return False
                End If

                ' 冷卻期內不重複通知
                If LastNotifyMap.ContainsKey(strategyName) Then
                    ' The cooldown runs from the last alert; with 60 s, an alert at t=0 blocks
                    ' further alerts until t=60 s even if the pattern continues.
                    Dim elapsed As Double = (now - LastNotifyMap(strategyName)).TotalSeconds
                    If elapsed < NotifyCooldownSeconds Then Return False
                End If

                ' 記錄本次通知時間
                LastNotifyMap(strategyName) = now

                ' 生成警告訊息
                Dim position1 As Integer = distinctPositionList(0)
                ' Distinct keeps first-seen order, so position1 is the oldest position still in
                ' the window.
                Dim position2 As Integer = distinctPositionList(1)

                ' The change count is records minus one, e.g. four records report 3 changes, and
                ' the average gap is shown to one decimal place.
                alertMessage =
                $"偵測到策略【{CTTrading.GetBridgeStrategyDisplayName(strategyName)}】出現規律部位震盪。" &
                $"最近 {DetectWindowSeconds} 秒內，部位在【{position1} ↔ {position2}】之間反覆切換，" &
                $"共 {recentList.Count - 1} 次變化，平均間隔約 {avgInterval:0.0} 秒。" &
                $"疑似同一策略名稱同時掛在多個 MultiCharts 圖表，請確認策略名稱是否重複，避免連續下單。"

                Return True

            End SyncLock
        Catch
            ' Any exception, including one from the display-name lookup, yields no alert and an
            ' empty message.
            alertMessage = ""
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 判定位置是否為兩種值交替又回跳，例如：多空多空。
    ''' <para>最近 4 筆位置必須像：[A,B,A,B] 或 [B,A,B,A]</para>
    ''' </summary>
    Private Function IsAlternating(ByVal list As List(Of PositionChangeRecord)) As Boolean
        ' Fewer than four records cannot show a full A,B,A,B cycle.
        If list Is Nothing OrElse list.Count < 4 Then Return False

        ' 每一筆的部位都與前一筆不同，前提是上方 CheckPattern 已過濾連續相同部位
        For i As Integer = 2 To list.Count - 1
            ' Each record must equal the one two steps back. Since adjacent records already
            ' differ, this forces two alternating values: 1,0,1,0 passes while 1,0,-1,0 fails.
            If list(i).Position <> list(i - 2).Position Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' 計算間隔的標準差
    ''' </summary>
    Private Function GetStdDev(ByVal values As List(Of Double)) As Double
        ' Empty or single-value lists report zero spread.
        If values Is Nothing OrElse values.Count <= 1 Then Return 0
        Dim avg As Double = values.Average()
        Dim sumOfSquares As Double = values.Sum(Function(x) (x - avg) ^ 2)
        ' Divides by the count, giving the population deviation rather than the sample deviation.
        Return Math.Sqrt(sumOfSquares / values.Count)
    End Function

    ''' <summary>
    ''' 重置指定策略的歷史紀錄（例如策略重起時）
    ''' </summary>
    Public Sub ResetStrategy(strategyName As String)
        ' Clearing the history and the cooldown together means the next report seeds a fresh
        ' baseline, and an alert can fire once enough new changes build up.
        SyncLock DetectorLock
            If PositionHistoryMap.ContainsKey(strategyName) Then
                PositionHistoryMap.Remove(strategyName)
            End If
            If LastNotifyMap.ContainsKey(strategyName) Then
                LastNotifyMap.Remove(strategyName)
            End If
        End SyncLock
    End Sub

    ''' <summary>重置所有策略的歷史紀錄</summary>
    Public Sub ResetAll()
        ' Does what ResetStrategy does for every name at once, under the same lock.
        SyncLock DetectorLock
            PositionHistoryMap.Clear()
            LastNotifyMap.Clear()
        End SyncLock
    End Sub

End Module

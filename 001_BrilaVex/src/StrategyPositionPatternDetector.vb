''' <summary>
''' Detects a strategy whose reported position flips back and forth between two values at short,
''' regular intervals, and builds an alert text for it. For each strategy name, CheckPattern keeps a
''' queue of position changes inside a sliding time window. An alert is raised only when the queue
''' passes these tests in order: change count, distinct-value count, alternation, the range of each
''' interval and the spread of the intervals, followed by a cooldown per strategy. Both maps are
''' read and written only under DetectorLock, and ResetStrategy and ResetAll clear history and
''' cooldown.
''' </summary>
Module StrategyPositionPatternDetector

    ''' <summary>
    ''' Each queue holds a baseline record and then one record per position change, so adjacent
    ''' records never share a position.
    ''' </summary>
    Private ReadOnly PositionHistoryMap As New Dictionary(Of String, Queue(Of PositionChangeRecord))
    ''' <summary>
    ''' Time of the last alert for each strategy, used for the cooldown.
    ''' </summary>
    Private ReadOnly LastNotifyMap As New Dictionary(Of String, Date)
    Private ReadOnly DetectorLock As New Object

    ''' <summary>
    ''' The tuning properties are read on every CheckPattern call, so a change applies from the next
    ''' call.
    ''' </summary>
    Public Property DetectWindowSeconds As Integer = 30         ' 偵測時間窗
    Public Property MinChangeCount As Integer = 4               ' 最少變化次數
    Public Property MaxDistinctPositionCount As Integer = 2     ' 最大不同部位數量
    Public Property MinIntervalSeconds As Double = 0.3          ' 最小變化間隔
    Public Property MaxIntervalSeconds As Double = 6            ' 最大變化間隔
    Public Property MaxIntervalStdDev As Double = 3             ' 最大允許標準差
    Public Property NotifyCooldownSeconds As Integer = 60       ' 提醒冷卻時間

    Private Class PositionChangeRecord
        Public Property Time As Date
        Public Property Position As Integer
    End Class

    Public Function CheckPattern(
            strategyName As String,
            newPosition As Integer,
            ByRef alertMessage As String) As Boolean

        ' On every False return, alertMessage is left empty.
        alertMessage = ""

        Try
            If String.IsNullOrWhiteSpace(strategyName) Then Return False

            Dim now = Date.Now

            SyncLock DetectorLock

                ' 初始化策略歷史資料
                If Not PositionHistoryMap.ContainsKey(strategyName) Then
                    PositionHistoryMap(strategyName) = New Queue(Of PositionChangeRecord)
                End If

                Dim histories = PositionHistoryMap(strategyName)

                ' 第一筆資料：建立起點，不判斷、不通知
                If histories.Count = 0 Then
                    histories.Enqueue(New PositionChangeRecord With {
                    .Time = now,
                    .Position = newPosition
                })
                    Return False
                End If

                ' 部位沒有改變時不記錄
                If histories.Last.Position = newPosition Then
                    Return False
                End If

                ' 加入新變化
                histories.Enqueue(New PositionChangeRecord With {
                .Time = now,
                .Position = newPosition
            })

                ' 清除超過偵測時間窗的舊資料
                While histories.Count > 0 AndAlso (now - histories.Peek.Time).TotalSeconds > DetectWindowSeconds
                    histories.Dequeue()
                End While

                ' 變化次數不足就不提示
                If histories.Count < MinChangeCount Then
                    Return False
                End If

                Dim list = histories.ToList

                ' 不同部位數量不能太多
                Dim distinctPositions = list.Select(Function(x) x.Position).Distinct.ToList

                ' For example, 0,1,0,-1 has three distinct positions and is rejected.
                If distinctPositions.Count > MaxDistinctPositionCount Then
                    Return False
                End If

                ' 至少要兩種部位，例如 Long / Short
                If distinctPositions.Count < 2 Then
                    Return False
                End If

                ' 必須有規律反覆交替
                If Not IsAlternating(list) Then
                    Return False
                End If

                ' 檢查每次變化間隔
                Dim intervals As New List(Of Double)

                ' Every gap must fall within the allowed range, including the one from the
                ' baseline record. With the defaults, a single gap of 0.2 s or 7 s rejects the
                ' whole window.
                For i As Integer = 1 To list.Count - 1
                    Dim interval = (list(i).Time - list(i - 1).Time).TotalSeconds

                    If interval < MinIntervalSeconds OrElse interval > MaxIntervalSeconds Then
                        Return False
                    End If

                    intervals.Add(interval)
                Next

                If intervals.Count < MinChangeCount - 1 Then
                    Return False
                End If

                ' For example, intervals of 1.0, 1.2 and 0.8 give an average of 1.0 and a
                ' deviation of about 0.16, which is well under the default limit of 3.
                Dim avgInterval = intervals.Average
                Dim stdDev = GetStdDev(intervals)

                ' 間隔不規律就不提示
                If stdDev > MaxIntervalStdDev Then
                    Return False
                End If

                ' 冷卻期內不重複提示
                If LastNotifyMap.ContainsKey(strategyName) Then
                    ' With a cooldown of 60 s and an alert at t=0, a qualifying call at t=45 is
                    ' suppressed and one at t=60 alerts.
                    If (now - LastNotifyMap(strategyName)).TotalSeconds < NotifyCooldownSeconds Then
                        Return False
                    End If
                End If

                ' History is not cleared after an alert, so a pattern that continues alerts again
                ' once the cooldown has passed.
                LastNotifyMap(strategyName) = now

                ' Distinct keeps the order of first appearance, so pos1 is the earliest position
                ' still in the window.
                Dim pos1 = distinctPositions(0)
                Dim pos2 = distinctPositions(1)

                ' list.Count - 1 counts the gaps between the records in the window.
                alertMessage =
                $"偵測到策略【{CTTrading.GetBridgeStrategyDisplayName(strategyName)}】出現規律部位震盪。" & vbCrLf &
                $"最近 {DetectWindowSeconds} 秒內，部位在【{pos1} ↔ {pos2}】之間反覆切換，" & vbCrLf &
                $"共 {list.Count - 1} 次變化，平均間隔約 {avgInterval:0.0} 秒。" & vbCrLf &
                "疑似同一策略名稱同時掛在多個 MultiCharts 圖表，請確認策略名稱是否重複，避免連續下單。"

                Return True

            End SyncLock

        Catch
            ' Any exception gives False with an empty message. If the display-name lookup throws,
            ' the cooldown time already stored above still stands.
            alertMessage = ""
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Each position must equal the one two places earlier; 1,0,1,0 passes, while 1,0,-1,0 fails at
    ''' the third record. Fewer than four records always fails.
    ''' </summary>
    Private Function IsAlternating(list As List(Of PositionChangeRecord)) As Boolean

        If list Is Nothing OrElse list.Count < 4 Then Return False

        For i As Integer = 2 To list.Count - 1
            If list(i).Position <> list(i - 2).Position Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' This is a population deviation (it divides by n), and it is 0 for fewer than two values.
    ''' </summary>
    Private Function GetStdDev(values As List(Of Double)) As Double
        If values Is Nothing OrElse values.Count <= 1 Then Return 0

        Dim avg = values.Average
        Dim sumSq = values.Sum(Function(x) (x - avg) ^ 2)

        Return Math.Sqrt(sumSq / values.Count)

    End Function

    ''' <summary>
    ''' The next CheckPattern call for this name starts over with a baseline record and no cooldown.
    ''' </summary>
    Public Sub ResetStrategy(strategyName As String)
        SyncLock DetectorLock
            If PositionHistoryMap.ContainsKey(strategyName) Then
                PositionHistoryMap.Remove(strategyName)
            End If

            If LastNotifyMap.ContainsKey(strategyName) Then
                LastNotifyMap.Remove(strategyName)
            End If
        End SyncLock

    End Sub

    Public Sub ResetAll()
        SyncLock DetectorLock
            PositionHistoryMap.Clear()
            LastNotifyMap.Clear()
        End SyncLock

    End Sub

End Module

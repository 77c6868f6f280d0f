' Bridged strategy positions arrive in batches per source channel, are queued per source, and are
' applied to the form's strategy, group and signal-setup tables on the UI thread whenever
' BackgroundWorker1 is idle. QueueBridgeStrategies drops stale batches and resets pending entries
' from older generations. FlushBridgeStrategies then creates missing groups through
' EnsureBridgeStrategyGroup, adds signal rows, and refreshes bindings, saves and restarts the
' strategy list. A timer periodically checks whether several active sources feed enabled groups
' with the same product code, and logs a notice when the notice store accepts that combination.
' All messages pass through WriteBridgeLog, which marshals to the UI thread, suppresses immediate
' repeats and may raise a tray balloon.
Imports System.Globalization
Imports System.Text.RegularExpressions

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns a clone of the position's fields with indexes 3 and 4 replaced by the current "進場均價"
    ''' and "當前部位" values of the strategy row, so the incoming array stays unchanged; Nothing when
    ''' there is no live row.
    ''' </summary>
    Private Function GetBridgeStrategyComparisonFields(position As FenvodexBridgePosition) As String()
        Dim row = dt_Strategy.Rows.Find(position.StrategyName)
        If row Is Nothing OrElse row.RowState = DataRowState.Deleted Then Return Nothing

        Dim fields = CType(position.Fields.Clone(), String())
        fields(3) = Convert.ToString(row("進場均價"), CultureInfo.InvariantCulture)
        fields(4) = Convert.ToString(row("當前部位"), CultureInfo.InvariantCulture)
        Return fields
    End Function
    Private Sub QueueBridgeStrategies(receiver As FenvodexBridgeReceiver, channel As FenvodexBridgeSourceChannel, batch As FenvodexBridgeBatch)
        ' Batches from a receiver that is no longer current, or from an outdated generation of the
        ' channel, are ignored.
        If Not ReferenceEquals(receiver, _bridgeReceiver) OrElse Not channel.IsCurrent(batch.Generation) Then Return
        Dim source = GetBridgeSource(channel.SourceKey)
        ' A non-snapshot batch from the same owner and generation merges into what is already
        ' pending; a snapshot, or any change of owner or generation, starts the pending set over
        ' so older entries are never applied.
        If Not batch.IsSnapshot AndAlso ReferenceEquals(channel, source.PendingOwner) AndAlso batch.Generation = source.PendingGeneration Then
        Else
            source.PendingStrategies.Clear()
        End If
        source.PendingOwner = channel
        source.PendingGeneration = batch.Generation
        ' Only snapshots arriving before the first list refresh arm the full refresh; owner and
        ' generation are kept so the flush can cancel the request if that channel goes stale.
        If batch.IsSnapshot AndAlso Not _bridgeStrategyListRefreshed Then
            _bridgeStrategyListRefreshPending = True
            _bridgeStrategyListRefreshOwner = channel
            _bridgeStrategyListRefreshGeneration = batch.Generation
        End If
        For Each position In batch.Positions
            ' Keyed by strategy name, so two positions for one name in a batch leave only the last
            ' one queued.
            source.PendingStrategies(position.StrategyName) = position
        Next
        FlushBridgeStrategies()
    End Sub
    ''' <summary>
    ''' Retries the flush that FlushBridgeStrategies skipped while the background worker was busy.
    ''' </summary>
    Private Sub BridgeStrategyRefreshCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        FlushBridgeStrategies()
    End Sub
    Private Sub FlushBridgeStrategies()
        If Me.IsDisposed Then Return
        Dim queuedCount = 0
        ' First pass counts work from current channels and clears pending sets whose owner is
        ' stale.
        For Each source In _bridgeSources.Values
            If source.PendingStrategies.Count = 0 Then
            ElseIf IsCurrentBridgeChannel(source.PendingOwner, source.PendingGeneration) Then
                queuedCount += source.PendingStrategies.Count
            Else
                source.PendingStrategies.Clear()
            End If
        Next
        If _bridgeStrategyListRefreshPending AndAlso Not IsCurrentBridgeChannel(_bridgeStrategyListRefreshOwner, _bridgeStrategyListRefreshGeneration) Then _bridgeStrategyListRefreshPending = False
        If queuedCount = 0 AndAlso Not _bridgeStrategyListRefreshPending Then Return
        ' Entries stay queued while the worker runs; its completion handler calls back here.
        If BackgroundWorker1.IsBusy Then Return

        Dim modified = False
        ' Copies are iterated because PendingStrategies entries are removed inside the loop.
        For Each source In New List(Of BridgeSourceState)(_bridgeSources.Values)
            For Each strategyName In New List(Of String)(source.PendingStrategies.Keys)
                ' Checked per entry because channel currency can change during processing;
                ' remaining entries wait for the next flush, which clears them if still stale.
                If Not IsCurrentBridgeChannel(source.PendingOwner, source.PendingGeneration) Then Exit For
                Try
                    ' Names no longer in the source's strategy set are discarded without adding
                    ' anything.
                    If Not source.Strategies.Contains(strategyName) Then
                        source.PendingStrategies.Remove(strategyName)
                        Continue For
                    End If
                    Dim position = source.PendingStrategies(strategyName)
                    ' The call comes first in the OrElse so it runs for every entry; once modified
                    ' is True it stays True.
                    modified = EnsureBridgeStrategyGroup(position) OrElse modified
                    If dt_SignalSetup.Rows.Find(strategyName) Is Nothing Then
                        SetAddSignal(False, position.Fields)
                        ' If SetAddSignal produced no row, the exception skips the removal below,
                        ' so the entry stays pending for a later flush.
                        If dt_SignalSetup.Rows.Find(strategyName) Is Nothing Then Throw New InvalidOperationException("來源策略清單尚未完成新增。")
                        SetDateTableAction("取消", strategyName)
                    End If
                    source.PendingStrategies.Remove(strategyName)
                Catch ex As Exception
                    WriteBridgeLog("策略「" & GetBridgeStrategyDisplayName(strategyName) & "」自動新增失敗，其他訊號繼續處理：" & ex.Message)
                End Try
            Next
        Next
        Try
            If BindingSource_SignalSetup.DataSource Is Nothing Then BindingSource_SignalSetup.DataSource = dt_SignalSetup
            BindingSource_SignalSetup.ResetBindings(False)
            If modified Then
                SetImBackup()
                If Not Timer_SaveAccQty.Enabled Then Timer_SaveAccQty.Start()
            End If
            ' The list restart runs when anything was added or a snapshot asked for it; setting
            ' _bridgeStrategyListRefreshed stops later snapshots from re-arming it.
            If modified OrElse _bridgeStrategyListRefreshPending Then
                WriteBridgeLog("橋接器策略已同步，正在刷新全部橋接來源的策略清單。")
                SetStrategy_ReStart()
                _bridgeStrategyListRefreshed = True
                _bridgeStrategyListRefreshPending = False
            End If
        Catch ex As Exception
            WriteBridgeLog("策略已加入，畫面或設定保存待重試：" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False when the strategy row already exists, True after creating the strategy row,
    ''' its group columns and a disabled group row; failures while building the group roll back and
    ''' rethrow.
    ''' </summary>
    Private Function EnsureBridgeStrategyGroup(position As FenvodexBridgePosition) As Boolean
        If dt_Strategy.Rows.Find(position.StrategyName) IsNot Nothing Then Return False
        Dim row = dt_Strategy.NewRow()
        ' The first three fields are copied as text and the rest parsed as invariant decimals, so
        ' a non-numeric field throws before any table is changed.
        Dim fieldNames = New String() {"商品", "策略", "進場日期", "進場均價", "當前部位", "目前損益", "報價", "最大口數", "績效值"}
        For index = 0 To fieldNames.Length - 1
            If index < 3 Then
                row(fieldNames(index)) = position.Fields(index)
            Else
                row(fieldNames(index)) = Decimal.Parse(position.Fields(index), CultureInfo.InvariantCulture)
            End If
        Next
        ' Removes the "橋接_" prefix, the source key and one separator; if the name is "橋接_A_Trend
        ' 1" and GetBridgeSourceKey returns "A", rawName is "Trend 1" and groupName becomes
        ' "橋接_Trend1".
        Dim rawName = position.StrategyName.Substring("橋接_".Length + GetBridgeSourceKey(position.StrategyName).Length + 1)
        Dim groupName = "橋接_" & Regex.Replace(rawName, "[^\p{L}\p{Nd}_]", String.Empty)
        Dim uniqueName = groupName
        Dim suffix = 2
        ' Appends _2, _3 and so on until no group row, group column or Ranking column uses the
        ' name; if "橋接_Trend1" is taken the result is "橋接_Trend1_2".
        Do While dt_Group_Signal.Rows.Find(uniqueName) IsNot Nothing OrElse dt_Strategy.Columns.Contains(uniqueName) OrElse dt_Strategy.Columns.Contains(uniqueName & "Ranking")
            uniqueName = groupName & "_" & suffix.ToString(CultureInfo.InvariantCulture)
            suffix += 1
        Loop
        Dim strategyRow As DataRow = Nothing
        Dim groupRow As DataRow = Nothing
        Try
            SetCreatNew_Columns(uniqueName)
            If Not dt_Strategy.Columns.Contains(uniqueName) OrElse Not dt_Strategy.Columns.Contains(uniqueName & "Ranking") Then Throw New InvalidOperationException("群組欄位尚未完成建立。")
            strategyRow = CreateStrategyRow(row)
            strategyRow(uniqueName) = uniqueName
            strategyRow(uniqueName & "Ranking") = 1
            dt_Strategy.Rows.Add(strategyRow)
            groupRow = CreateGroupSignalRow(uniqueName)
            groupRow("狀態Check") = False
            groupRow("狀態Img") = New ImageConverter().ConvertTo(My.Resources.TradingOFF_y, GetType(Byte()))
            groupRow("代碼") = "未設定"
            dt_Group_Signal.Rows.Add(groupRow)
        Catch
            If groupRow IsNot Nothing AndAlso groupRow.RowState <> DataRowState.Detached Then dt_Group_Signal.Rows.Remove(groupRow)
            If strategyRow IsNot Nothing AndAlso strategyRow.RowState <> DataRowState.Detached Then dt_Strategy.Rows.Remove(strategyRow)
            If dt_Strategy.Columns.Contains(uniqueName & "Ranking") Then dt_Strategy.Columns.Remove(uniqueName & "Ranking")
            If dt_Strategy.Columns.Contains(uniqueName) Then dt_Strategy.Columns.Remove(uniqueName)
            Throw
        End Try
        ' Failures after the group exists are only logged; the function still reports the strategy
        ' as added.
        Try
            AddStrategyUsed(position.StrategyName)
            If UseStrategyReader Then SetRegisterFile(position.StrategyName)
        Catch ex As Exception
            WriteBridgeLog("策略已加入，讀取器登錄待確認：" & ex.Message)
        End Try
        WriteBridgeLog("新策略已自動加入策略區：" & uniqueName & "。請設定交易商品後再啟用。")
        Return True
    End Function
    ''' <summary>
    ''' Builds a map from each enabled group's product code to the active source keys whose
    ''' strategies belong to that group.
    ''' </summary>
    Private Sub CheckBridgeSharedProductCodes()
        Try
            If Me.IsDisposed OrElse _bridgeReceiver Is Nothing OrElse dt_Group_Signal Is Nothing OrElse dt_Strategy Is Nothing Then Return
            Dim activeSources = _bridgeReceiver.GetActiveSourceKeys()
            ' A shared code needs at least two active sources.
            If activeSources.Count < 2 Then Return
            Dim productOwners As New Dictionary(Of String, SortedSet(Of String))(StringComparer.OrdinalIgnoreCase)
            For Each groupRow As DataRow In dt_Group_Signal.Rows
                If groupRow.RowState = DataRowState.Deleted OrElse groupRow.RowState = DataRowState.Detached Then Continue For
                Dim isChecked As Boolean = False
                ' Only enabled groups with a real code count; "未設定" is the placeholder
                ' EnsureBridgeStrategyGroup writes for new groups.
                If Not Boolean.TryParse(Convert.ToString(groupRow("狀態Check"), CultureInfo.InvariantCulture), isChecked) OrElse Not isChecked Then Continue For
                Dim productCode = Convert.ToString(groupRow("代碼"), CultureInfo.InvariantCulture).Trim()
                If productCode.Length = 0 OrElse productCode = "未設定" Then Continue For
                Dim groupName = Convert.ToString(groupRow("群組"), CultureInfo.InvariantCulture)
                If groupName.Length = 0 OrElse Not dt_Strategy.Columns.Contains(groupName) Then Continue For
                For Each strategyRow As DataRow In dt_Strategy.Rows
                    If strategyRow.RowState = DataRowState.Deleted OrElse strategyRow.RowState = DataRowState.Detached Then Continue For
                    ' A strategy belongs to a group when its column named after the group holds
                    ' that same name, as EnsureBridgeStrategyGroup sets it.
                    If Not String.Equals(Convert.ToString(strategyRow(groupName), CultureInfo.InvariantCulture), groupName, StringComparison.Ordinal) Then Continue For
                    Dim sourceKey = GetBridgeSourceKey(Convert.ToString(strategyRow("策略"), CultureInfo.InvariantCulture))
                    If sourceKey Is Nothing OrElse Not activeSources.Contains(sourceKey) Then Continue For
                    Dim owners As SortedSet(Of String) = Nothing
                    If Not productOwners.TryGetValue(productCode, owners) Then
                        owners = New SortedSet(Of String)(StringComparer.Ordinal)
                        productOwners.Add(productCode, owners)
                    End If
                    owners.Add(sourceKey)
                Next
            Next
            For Each entry In productOwners
                If entry.Value.Count < 2 Then Continue For
                ' Upper-cased code plus the sorted source keys, so the same code and set of
                ' sources always give the same key regardless of the order found.
                Dim noticeKey = entry.Key.ToUpperInvariant() & "|" & String.Join(",", entry.Value)
                If _bridgeSharedCodeNotices Is Nothing Then _bridgeSharedCodeNotices = BridgeSharedCodeNoticeStore.Load(GetBridgeLocalStateDirectory())
                If Not _bridgeSharedCodeNotices.TryRecord(noticeKey) Then Continue For
                WriteBridgeLog("提醒：" & entry.Key & " 同時由 " & entry.Value.Count.ToString(CultureInfo.InvariantCulture) & " 個橋接來源下單，部位會相加。", True)
            Next
        Catch ex As Exception
            Debug.WriteLine("橋接器同商品提醒檢查失敗：" & ex.Message)
        End Try
    End Sub
    Private Sub BridgeSharedCodeTimerTick(sender As Object, e As EventArgs) Handles Timer_Runing.Tick
        If _bridgeReceiver Is Nothing OrElse _bridgeReceiver.ActiveSourceCount < 2 Then Return
        Dim nowTicks = DateTime.UtcNow.Ticks
        ' Throttles the check to once per BridgeSharedCodeCheckSeconds, measured in UTC ticks.
        If nowTicks - _bridgeSharedCodeCheckedAt < TimeSpan.FromSeconds(BridgeSharedCodeCheckSeconds).Ticks Then Return
        _bridgeSharedCodeCheckedAt = nowTicks
        CheckBridgeSharedProductCodes()
    End Sub
    Private Sub WriteBridgeSourceLog(channel As FenvodexBridgeSourceChannel, message As String, Optional allowRepeat As Boolean = False)
        ' A Nothing channel always passes; a channel that cannot report status is silenced.
        If channel IsNot Nothing AndAlso Not channel.CanReportStatus Then Return
        WriteBridgeLog(message, allowRepeat)
    End Sub
    Private Sub WriteBridgeLog(message As String, Optional allowRepeat As Boolean = False)
        If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return
        ' Calls from other threads are reposted to the UI thread; an InvalidOperationException
        ' from BeginInvoke is ignored.
        If Me.InvokeRequired Then
            Try
                Me.BeginInvoke(New Action(Sub() WriteBridgeLog(message, allowRepeat)))
            Catch ex As InvalidOperationException
            End Try
            Return
        End If
        If Not _bridgeHasMembership OrElse String.IsNullOrWhiteSpace(message) Then Return
        ' An identical message in a row is dropped unless allowRepeat is set.
        If Not allowRepeat AndAlso _bridgeLastLog = message Then Return
        If _bridgeReceiver IsNot Nothing AndAlso Not _bridgeReceiver.CanReportStatus Then Return
        _bridgeLastLog = message
        Try
            Log_Add("系統", "【訊號橋接器】" & message, False, False)
            Dim balloonTitle As String = Nothing
            If message.Contains("接收期限已於") Then
                balloonTitle = "訊號來源已到期"
            ElseIf message.EndsWith("接收資格已變更，已停止接收此來源訊號。", StringComparison.Ordinal) Then
                balloonTitle = "訊號橋接器"
            End If
            If balloonTitle IsNot Nothing AndAlso NotifyIcon1.Visible Then
                ' The notice set is bounded; when full and the message is new it is cleared, so an
                ' earlier balloon can appear again later.
                If _bridgeExpiryNotices.Count >= MaximumBridgeExpiryNotices AndAlso Not _bridgeExpiryNotices.Contains(message) Then _bridgeExpiryNotices.Clear()
                If _bridgeExpiryNotices.Add(message) Then
                    NotifyIcon1.ShowBalloonTip(8000, balloonTitle, message, ToolTipIcon.Warning)
                End If
            End If
        Catch ex As Exception
            Debug.WriteLine("橋接器日誌寫入失敗：" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Disposes designer components, then always runs the base Dispose even if that throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

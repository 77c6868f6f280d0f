' Keeps the trading form's background housekeeping and its signal-bridge receiving path in one
' partial class. A periodic caller can use the "if due" methods to write a process resource
' snapshot to the backup log and to delete old dated error-log files, each gated by a last-run
' field. Bridge receiving starts a background login that, on success, calls back onto the UI
' thread to start a receiver, while a cancellation source ties each login's callbacks to the login
' that created them. Received position batches are written as strategy text files through
' temporary pending files, then applied to in-memory strategy lists and to running strategies.
' StopBridgeReceiving must run on the UI thread; it swaps out the login, receiver and source state
' before it retires them.
Imports System.IO
Imports System.Text
Imports System.Media
Imports System.Threading
Imports System.Text.RegularExpressions
Imports Guna.UI2.WinForms
Imports Microsoft.Win32
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports BridgeHiddenPosition = System.Tuple(Of String, String, String)


Partial Public Class CTTrading
    Inherits Form

    Public Sub SetCustomerServiceReplyNoticeRead(ByVal reportId As String)
        Try
            ' The ReferenceId column must exist before Select filters on it, or the filter
            ' expression would throw for an unknown column.
            EnsureCustomerServiceReplyNoticeSchema()
            If String.IsNullOrWhiteSpace(reportId) Then Return
            ' Doubling single quotes keeps an id such as O'Neil from ending the filter's string
            ' literal early.
            Dim rows() As DataRow = dt_MessagesNotice.Select("ReferenceId = '" & reportId.Replace("'", "''") & "'")
            For Each row In rows
                Dim noticeKey As String = Convert.ToString(row("DateCode"), Globalization.CultureInfo.InvariantCulture)
                ' Removing rows inside the loop works because Select returned a separate array,
                ' not the live Rows collection.
                dt_MessagesNotice.Rows.Remove(row)
                CTMessagesNotice.SetDelNoteceDB(noticeKey)
            Next
            ' The count is clamped before CShort, which would overflow for more than 32767 rows.
            SetUpdatMessageNoticeCount(False, CShort(Math.Min(Short.MaxValue, dt_MessagesNotice.Rows.Count)))
        Catch ex As Exception
            Log_Add("異常", "客服回覆通知讀取狀態無法更新。", False, False)
        End Try
    End Sub

    Private Sub EnsureCustomerServiceReplyNoticeSchema()
        If dt_MessagesNotice Is Nothing Then Return
        If Not dt_MessagesNotice.Columns.Contains("ReferenceId") Then
            dt_MessagesNotice.Columns.Add("ReferenceId", GetType(String))
        End If
    End Sub

    ''' <summary>
    ''' Callers can invoke this as often as they like; the interval check lets at most one snapshot
    ''' through per ResourceSnapshotInterval, and any failure is swallowed so housekeeping never
    ''' interrupts the caller.
    ''' </summary>
    Private Sub WriteResourceSnapshotIfDue()
        Try
            Dim currentUtc = DateTime.UtcNow
            If Not IsResourceSnapshotDue(LastResourceSnapshotUtc, currentUtc) Then
                Return
            End If
            ' The timestamp is recorded before the write, so a failing write is not retried until
            ' the next interval.
            LastResourceSnapshotUtc = currentUtc
            WriteResourceSnapshot("定時")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Having no previous snapshot counts as due, so the first call always writes one.
    ''' </summary>
    Private Shared Function IsResourceSnapshotDue(lastUtc As Nullable(Of DateTime), currentUtc As DateTime) As Boolean
        If Not lastUtc.HasValue Then
            Return True
        End If
        Dim elapsed = currentUtc - lastUtc.Value
        ' A negative elapsed time means the clock moved backwards; treating it as due stops
        ' snapshots from stalling until the old time comes round again.
        Return elapsed >= ResourceSnapshotInterval OrElse elapsed < TimeSpan.Zero
    End Function

    Private Sub WriteResourceSnapshot(reason As String)
        Try
            Dim gdiObjectCount As Integer
            Dim userObjectCount As Integer
            Dim handleCount As Integer
            Dim threadCount As Integer
            Dim privateMemoryBytes As Long
            Dim virtualMemoryBytes As Long
            ' The process object is disposed here; only plain numbers are copied out for the log
            ' line.
            Using currentProcess = System.Diagnostics.Process.GetCurrentProcess()
                gdiObjectCount = GetGuiResources(currentProcess.Handle, GuiResourceGdiObjects)
                userObjectCount = GetGuiResources(currentProcess.Handle, GuiResourceUserObjects)
                handleCount = currentProcess.HandleCount
                threadCount = currentProcess.Threads.Count
                privateMemoryBytes = currentProcess.PrivateMemorySize64
                virtualMemoryBytes = currentProcess.VirtualMemorySize64
            End Using
            ' The GDI+ self-test runs on every snapshot, so each line also shows whether bitmap
            ' encoding still works at that moment.
            WriteLogBackup(BuildResourceSnapshotLine(reason, gdiObjectCount, userObjectCount, handleCount, threadCount, privateMemoryBytes, virtualMemoryBytes, Environment.Is64BitProcess, RunGdiPlusSelfTest()))
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the exception instead of throwing, so the caller can report a GDI+ failure inside
    ''' the snapshot line rather than losing the whole snapshot.
    ''' </summary>
    Private Shared Function RunGdiPlusSelfTest() As Exception
        Try
            Using testBitmap As New Bitmap(16, 16)
                Using imageStream As New MemoryStream()
                    testBitmap.Save(imageStream, Drawing.Imaging.ImageFormat.Png)
                End Using
            End Using
            Return Nothing
        Catch ex As Exception
            Return ex
        End Try
    End Function

    Private Shared Function BuildResourceSnapshotLine(reason As String, gdiObjects As Integer, userObjects As Integer, handleCount As Integer, threadCount As Integer, privateMemoryBytes As Long, virtualMemoryBytes As Long, is64BitProcess As Boolean, gdiPlusFailure As Exception) As String
        Dim gdiPlusStatus = "正常"
        If gdiPlusFailure IsNot Nothing Then
            ' Line breaks are flattened to spaces so the failure text stays on the single log
            ' line; a null message becomes empty.
            Dim failureMessage = If(gdiPlusFailure.Message, String.Empty).Replace(vbCr, " ").Replace(vbLf, " ")
            gdiPlusStatus = "失敗：" & gdiPlusFailure.GetType().Name & ": " & failureMessage
        End If
        ' Memory is shown in whole megabytes by integer division, e.g. 157,286,400 private bytes
        ' gives 157286400 \ 1048576 = 150MB, and any remainder is dropped.
        Return "資源快照（" & reason & "） GDI物件=" & gdiObjects.ToString(Globalization.CultureInfo.InvariantCulture) & " 使用者物件=" & userObjects.ToString(Globalization.CultureInfo.InvariantCulture) & " 控制代碼=" & handleCount.ToString(Globalization.CultureInfo.InvariantCulture) & " 執行緒=" & threadCount.ToString(Globalization.CultureInfo.InvariantCulture) & " 私有記憶體=" & (privateMemoryBytes \ 1048576).ToString(Globalization.CultureInfo.InvariantCulture) & "MB 虛擬記憶體=" & (virtualMemoryBytes \ 1048576).ToString(Globalization.CultureInfo.InvariantCulture) & "MB 平台=" & If(is64BitProcess, "x64", "x86") & " GDI+測試=" & gdiPlusStatus
    End Function

    ''' <summary>
    ''' Runs the cleanup at most once per calendar day, and writes a log line only when something
    ''' was actually deleted.
    ''' </summary>
    Private Sub CleanupOldErrLogFilesIfDue()
        Try
            Dim currentDate = DateTime.Today
            If Not IsErrLogCleanupDue(LastErrLogCleanupDate, currentDate) Then
                Return
            End If
            LastErrLogCleanupDate = currentDate
            ' For example, with a retention of 30 days, files dated exactly 30 days ago are kept
            ' and older ones are deleted, because the comparison below is strictly less-than.
            Dim firstKeptDate = currentDate.AddDays(-ErrLogRetentionDays)
            Dim errLogFolder = IO.Path.Combine(Application.StartupPath, "ErrLog")
            Dim deletedCount = DeleteErrLogFilesBefore(errLogFolder, firstKeptDate)
            If deletedCount > 0 Then
                WriteLogBackup(BuildErrLogCleanupLine(deletedCount, firstKeptDate))
            End If
        Catch
        End Try
    End Sub

    Private Shared Function IsErrLogCleanupDue(lastDate As Nullable(Of DateTime), currentDate As DateTime) As Boolean
        ' Only the date parts are compared, so the cleanup runs again as soon as the day changes,
        ' forwards or backwards.
        Return Not lastDate.HasValue OrElse DateTime.Compare(lastDate.Value.Date, currentDate.Date) <> 0
    End Function

    ''' <summary>
    ''' Returns how many files were deleted; a missing folder gives 0, and a file that cannot be
    ''' read or deleted is skipped without stopping the loop.
    ''' </summary>
    Private Shared Function DeleteErrLogFilesBefore(folder As String, firstKeptDate As DateTime) As Integer
        If Not IO.Directory.Exists(folder) Then
            Return 0
        End If
        Dim deletedCount = 0
        Dim fileDate As DateTime
        For Each filePath In IO.Directory.GetFiles(folder)
            Try
                ' Files whose names do not start with a parsable date are never touched.
                If Not TryGetErrLogFileDate(IO.Path.GetFileName(filePath), fileDate) Then
                    Continue For
                End If
                If fileDate < firstKeptDate.Date Then
                    IO.File.Delete(filePath)
                    deletedCount += 1
                End If
            Catch
            End Try
        Next
        Return deletedCount
    End Function

    ''' <summary>
    ''' Accepts only .txt names whose first ten characters parse as yyyy-MM-dd, so a name carrying a
    ''' suffix after the date also qualifies; fileDate is MinValue whenever False is returned.
    ''' </summary>
    Private Shared Function TryGetErrLogFileDate(fileName As String, ByRef fileDate As DateTime) As Boolean
        fileDate = DateTime.MinValue
        ' Fewer than ten characters cannot hold the date prefix, and the check also keeps
        ' Substring below from throwing.
        If fileName Is Nothing OrElse fileName.Length < 10 Then
            Return False
        ElseIf Not String.Equals(IO.Path.GetExtension(fileName), ".txt", StringComparison.OrdinalIgnoreCase) Then
            Return False
        End If
        Return DateTime.TryParseExact(fileName.Substring(0, 10), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, fileDate)
    End Function

    Private Shared Function BuildErrLogCleanupLine(deletedCount As Integer, firstKeptDate As DateTime) As String
        Return "ErrLog 清除：刪除 " & deletedCount.ToString(Globalization.CultureInfo.InvariantCulture) & " 個 " & firstKeptDate.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & " 以前的檔"
    End Function

#Region "-------CTPro橋接器-------"
    ''' <summary>
    ''' Starting ends any earlier login and receiver, then begins a fresh background login whose
    ''' callbacks all carry this run's cancellation source as their owner.
    ''' </summary>
    Public Sub StartBridgeReceiving()
        '策略準備接收時會重新呼叫；背景工作仍在運作時不能把同一登入重新投影成可切換啟停。
        If _bridgeLoginTask IsNot Nothing AndAlso Not _bridgeLoginTask.IsCompleted AndAlso _bridgeLoginStop IsNot Nothing AndAlso Not _bridgeLoginStop.IsCancellationRequested Then Return

        ' Retires any previous, finished or cancelled, login and receiver before new state is
        ' installed.
        StopBridgeReceiving()

        ' Set only after the membership history was read, so the catch below reports a start
        ' failure only for an account that was already listed.
        Dim membershipWasKnown As Boolean = False

        Try
            ' The local copy lets the lambdas below keep the source of this particular run even
            ' after the field points to a newer one.
            Dim bridgeStop As New CancellationTokenSource()
            _bridgeLoginStop = bridgeStop
            Dim phoneNumber = My.Settings.Licens_Mail
            Dim membershipCodeEntry = My.Settings.Licens_Phone
            Dim hostIdentity = FenvodexHostInstallationIdentityStore.Current
            Dim membershipHistory As New FenvodexBridgeMembershipHistory(hostIdentity.StorageDirectory, hostIdentity.Id)
            membershipWasKnown = membershipHistory.HasListedAccount(phoneNumber, membershipCodeEntry)
            _bridgeLoginTask = FenvodexBridgeLoginClient.RunAsync(
                "https://relay.example",
                phoneNumber,
                membershipCodeEntry,
                Function(challenge, token)
                    ' The login client waits on this task; it completes with the receiver task, or
                    ' with the exception raised while starting the receiver on the UI thread.
                    Dim receiverStart As New TaskCompletionSource(Of Task)()
                    ' The receiver is started on the UI thread because it reads and changes form
                    ' state.
                    BeginInvoke(New Action(Sub()
                                               Try
                                                   receiverStart.SetResult(StartBridgeReceiverAfterLogin(challenge, bridgeStop, token))
                                               Catch ex As Exception
                                                   receiverStart.SetException(ex)
                                               End Try
                                           End Sub))
                    Return receiverStart.Task
                End Function,
                Sub(message) WriteBridgeLoginLog(bridgeStop, message),
                bridgeStop.Token,
                False,
                Function(nonce, token) SaveBridgeSecondaryPasswordAfterLoginAsync(bridgeStop, token, nonce),
                membershipHistory)
        Catch
            ' When the account was not known before, a start failure stays silent.
            If membershipWasKnown Then WriteBridgeBootstrapDiagnostic("橋接器登入暫時無法啟動，其他下單機功能繼續運作。")
        End Try
    End Sub

    ''' <summary>
    ''' Messages are marshalled to the UI thread and dropped when they come from a login that has
    ''' since been replaced, or once membership is established.
    ''' </summary>
    Private Sub WriteBridgeLoginLog(ByVal owner As CancellationTokenSource, ByVal message As String)
        If IsDisposed OrElse Not IsHandleCreated Then Return
        Try
            BeginInvoke(New Action(Sub()
                                       ' The owner check runs on the UI thread, where
                                       ' _bridgeLoginStop is written, so it reads the current
                                       ' value.
                                       If ReferenceEquals(_bridgeLoginStop, owner) AndAlso Not _bridgeHasMembership Then WriteBridgeBootstrapDiagnostic(message)
                                   End Sub))
        Catch ex As InvalidOperationException
        End Try
    End Sub

    ''' <summary>
    ''' Only messages matching a fixed set of texts are allowed into the log, and anything blank or
    ''' longer than 200 characters is refused; e.g. "【A】此來源的接收權限已停用。" passes because the bracketed
    ''' prefix is optional and may hold up to 80 characters without 】 or a line break.
    ''' </summary>
    Private Shared Function IsSafeBridgeBootstrapMessage(ByVal message As String) As Boolean
        If String.IsNullOrWhiteSpace(message) OrElse message.Length > 200 Then Return False
        If String.Equals(message, "橋接器登入暫時無法啟動，其他下單機功能繼續運作。", StringComparison.Ordinal) Then Return True
        ' The diagnostic code must be 1 to 96 upper-case letters, digits or underscores.
        If Regex.IsMatch(message, "^橋接器登入暫時無法完成（診斷：[A-Z0-9_]{1,96}），正在自動重試。$", RegexOptions.CultureInvariant) Then Return True

        Dim sourceOutcomePrefix As String = "(?:【[^】\r\n]{1,80}】)?"
        If Regex.IsMatch(message, "^" & sourceOutcomePrefix & "此來源的接收權限已停用。$", RegexOptions.CultureInvariant) Then Return True
        If Regex.IsMatch(message, "^" & sourceOutcomePrefix & "尚未到接收開始時間，稍後自動確認。$", RegexOptions.CultureInvariant) Then Return True
        Return Regex.IsMatch(message, "^" & sourceOutcomePrefix & "接收期限已於 [0-9]{4}/[0-9]{2}/[0-9]{2} [0-9]{2}:[0-9]{2} 結束，已停止接收此來源訊號。$", RegexOptions.CultureInvariant)
    End Function

    Private Sub WriteBridgeBootstrapDiagnostic(ByVal message As String)
        ' Repeating the last logged message is suppressed; StopBridgeReceiving clears
        ' _bridgeLastLog so the same text can be logged again after a restart.
        If IsDisposed OrElse Not IsHandleCreated OrElse String.IsNullOrWhiteSpace(message) OrElse _bridgeLastLog = message Then
            Return
        End If
        If Not IsSafeBridgeBootstrapMessage(message) Then Return
        ' The message is recorded before the write, so a failing write is not retried for the same
        ' text.
        _bridgeLastLog = message
        Try
            Log_Add("系統", "【訊號橋接器】" & message, False, False)
        Catch ex As Exception
            Debug.WriteLine("橋接器登入診斷寫入失敗：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When channel is Nothing the message concerns the whole receiver; otherwise it is logged
    ''' against that source channel.
    ''' </summary>
    Private Sub WriteBridgeReceiverLog(ByVal owner As CancellationTokenSource, ByVal receiver As FenvodexBridgeReceiver, ByVal channel As FenvodexBridgeSourceChannel, ByVal message As String)
        If Not (Not IsDisposed AndAlso IsHandleCreated) OrElse Not receiver.CanReportStatus Then
            Return
        ElseIf channel IsNot Nothing AndAlso Not channel.CanReportStatus Then
            Return
        End If
        ' The generation is captured on the calling thread and checked again on the UI thread, so
        ' a message queued before a receiver or channel was reset is discarded.
        Dim generation As Long = If(channel Is Nothing, receiver.NotificationGeneration, channel.NotificationGeneration)
        Try
            BeginInvoke(New Action(Sub()
                                       ' Drops the message when the form has since moved to
                                       ' another receiver or this receiver's generation has moved
                                       ' on.
                                       If _bridgeReceiver IsNot receiver OrElse Not receiver.IsCurrent(generation) Then Return
                                       If channel Is Nothing Then
                                           If receiver.CanReportStatus AndAlso receiver.IsCurrent(generation) Then Log_Add("系統", "【訊號橋接器】" & message)
                                       ElseIf channel.CanReportStatus AndAlso channel.IsCurrent(generation) Then
                                           WriteBridgeSourceLog(channel, "【訊號橋接器】" & message)
                                       End If
                                   End Sub))
        Catch ex As InvalidOperationException
        End Try
    End Sub

    ''' <summary>
    ''' Can be called from any thread; off the UI thread it re-posts itself, and it does nothing
    ''' once the form is disposed or has no handle.
    ''' </summary>
    Public Sub StopBridgeReceiving()
        If IsDisposed OrElse Not IsHandleCreated Then Return
        If InvokeRequired Then
            Try
                BeginInvoke(New Action(AddressOf StopBridgeReceiving))
            Catch ex As InvalidOperationException
            End Try
            Return
        End If
        _bridgeHasMembership = False
        Dim loginStop = _bridgeLoginStop
        Dim loginTask = _bridgeLoginTask
        ' The fields are cleared before the old work is retired, so any callback still queued sees
        ' a different owner and ignores itself.
        _bridgeLoginStop = Nothing
        _bridgeLoginTask = Nothing
        RetireBridgeLoginWork(loginStop, loginTask)
        _bridgeExpiryNotices.Clear()
        _bridgeSharedCodeNotices = Nothing
        StopCurrentBridgeReceiver()
        ResetBridgeSources()
        _bridgeLastLog = String.Empty
    End Sub

    ''' <summary>
    ''' Clears all per-source state; generation -1 marks that no strategy-list refresh is tied to
    ''' any receiver.
    ''' </summary>
    Private Sub ResetBridgeSources()
        _bridgeSources.Clear()
        _bridgeStrategyListRefreshPending = False
        _bridgeStrategyListRefreshed = False
        _bridgeStrategyListRefreshOwner = Nothing
        _bridgeStrategyListRefreshGeneration = -1
    End Sub

    ''' <summary>
    ''' Creates and registers an empty source state on first use, so callers always get a non-null
    ''' entry for the key.
    ''' </summary>
    Private Function GetBridgeSource(ByVal sourceKey As String) As BridgeSourceState
        Dim source As BridgeSourceState = Nothing
        If Not _bridgeSources.TryGetValue(sourceKey, source) Then
            source = New BridgeSourceState()
            _bridgeSources.Add(sourceKey, source)
        End If
        Return source
    End Function

    ''' <summary>
    ''' A channel counts only while it belongs to the current receiver and its generation is still
    ''' current.
    ''' </summary>
    Private Function IsCurrentBridgeChannel(ByVal channel As FenvodexBridgeSourceChannel, ByVal generation As Long) As Boolean
        Return channel IsNot Nothing AndAlso _bridgeReceiver IsNot Nothing AndAlso ReferenceEquals(channel.Receiver, _bridgeReceiver) AndAlso channel.IsCurrent(generation)
    End Function

    ''' <summary>
    ''' The receiver fields are cleared before Stop is called, so code reached during the stop
    ''' already sees no receiver.
    ''' </summary>
    Private Sub StopCurrentBridgeReceiver()
        Dim currentReceiver = _bridgeReceiver
        Dim currentTask = _bridgeReceiverTask
        _bridgeReceiver = Nothing
        _bridgeReceiverTask = Nothing
        If currentReceiver IsNot Nothing Then currentReceiver.Stop()
        ObserveBridgeTask(currentTask)
    End Sub

    ''' <summary>
    ''' Cancels the login and disposes its cancellation source only after the background task
    ''' finishes, so the task never holds a token from a disposed source.
    ''' </summary>
    Private Shared Sub RetireBridgeLoginWork(ByVal stopSource As CancellationTokenSource, ByVal backgroundTask As Task)
        If stopSource Is Nothing Then
            ObserveBridgeTask(backgroundTask)
            Return
        End If
        Try
            stopSource.Cancel()
        Catch ex As ObjectDisposedException
        End Try
        If backgroundTask Is Nothing Then
            stopSource.Dispose()
        Else
            Dim unregistration = backgroundTask.ContinueWith(
                Sub(completedTask)
                    stopSource.Dispose()
                End Sub, CancellationToken.None, TaskContinuationOptions.ExecuteSynchronously, TaskScheduler.Default)
            ObserveBridgeTask(unregistration)
        End If
    End Sub

    ''' <summary>
    ''' Only a faulted task reaches the continuation, because both successful and cancelled
    ''' completions are excluded, so completedTask.Exception is never Nothing there.
    ''' </summary>
    Private Shared Sub ObserveBridgeTask(ByVal backgroundTask As Task)
        If backgroundTask Is Nothing Then Return
        backgroundTask.ContinueWith(
            Sub(completedTask)
                Dim failure = completedTask.Exception
                Debug.WriteLine("橋接器背景工作結束：" & failure.GetBaseException().Message)
            End Sub, CancellationToken.None, TaskContinuationOptions.NotOnRanToCompletion Or TaskContinuationOptions.NotOnCanceled Or TaskContinuationOptions.ExecuteSynchronously, TaskScheduler.Default)
    End Sub

    ''' <summary>
    ''' Returns True for any non-bridge strategy; a bridge strategy needs a running receiver, a
    ''' ready channel for its source key, and the name in that source's current strategy list.
    ''' </summary>
    Public Function CanProcessBridgeStrategy(ByVal strategyName As String) As Boolean
        '未啟用橋接器時本機策略維持可用；啟用後橋接策略需確認來源仍屬目前登入。
        If Not IsBridgeStrategyName(strategyName) Then Return True
        ' Nothing here means the name starts with the prefix but lacks a valid source id, and the
        ' check below then returns False.
        Dim sourceKey = GetBridgeSourceKey(strategyName)
        Dim source As BridgeSourceState = Nothing
        If _bridgeReceiver Is Nothing Then Return False
        Return sourceKey IsNot Nothing AndAlso _bridgeSources.TryGetValue(sourceKey, source) AndAlso source.Channel IsNot Nothing AndAlso source.Channel.IsReady AndAlso source.Strategies.Contains(strategyName)
    End Function

    Public Shared Function IsBridgeStrategyName(ByVal strategyName As String) As Boolean
        Return strategyName IsNot Nothing AndAlso strategyName.StartsWith("橋接_", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub BridgeSourceCellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView_SignalSetup.CellFormatting
        FormatBridgeStrategyCell(DataGridView_SignalSetup, e)
    End Sub

    Private Sub BridgeSourceColumnsBound(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles DataGridView_SignalSetup.DataBindingComplete
        ConfigureBridgeStrategyColumns(DataGridView_SignalSetup)
    End Sub

    ''' <summary>
    ''' A bridge key is the 3-character prefix, 32 hex digits of a GUID, an underscore at index 35
    ''' and the display name from index 36, e.g. prefix + 32 hex digits + "_Alpha" gives "Alpha";
    ''' any other string is returned unchanged.
    ''' </summary>
    Public Shared Function GetBridgeStrategyDisplayName(ByVal strategyKey As String) As String
        Dim sourceId As Guid
        If strategyKey Is Nothing Then Return String.Empty
        ' The length check over 36 guarantees a non-empty name after the underscore.
        If strategyKey.Length > 36 AndAlso strategyKey.StartsWith("橋接_", StringComparison.Ordinal) _
           AndAlso strategyKey(35) = "_"c AndAlso Guid.TryParseExact(strategyKey.Substring(3, 32), "N", sourceId) Then
            Return strategyKey.Substring(36)
        End If
        Return strategyKey
    End Function

    ''' <summary>
    ''' Returns the source id re-formatted by Guid.ToString("N"), so keys written with upper-case or
    ''' lower-case hex map to the same lower-case dictionary key; non-bridge keys give Nothing.
    ''' </summary>
    Public Shared Function GetBridgeSourceKey(ByVal strategyKey As String) As String
        Dim sourceId As Guid
        If strategyKey IsNot Nothing AndAlso strategyKey.Length > 36 AndAlso strategyKey.StartsWith("橋接_", StringComparison.Ordinal) _
           AndAlso strategyKey(35) = "_"c AndAlso Guid.TryParseExact(strategyKey.Substring(3, 32), "N", sourceId) Then
            Return sourceId.ToString("N")
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Only cells of the 策略 column are rewritten; the grid still holds the full key, and only the
    ''' displayed text changes.
    ''' </summary>
    Public Shared Sub FormatBridgeStrategyCell(ByVal grid As DataGridView, ByVal e As DataGridViewCellFormattingEventArgs)
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= grid.Columns.Count OrElse grid.Columns(e.ColumnIndex).DataPropertyName <> "策略" Then Return
        Dim strategyKey = TryCast(e.Value, String)
        Dim displayName = GetBridgeStrategyDisplayName(strategyKey)
        Dim cell = grid.Rows(e.RowIndex).Cells(e.ColumnIndex)
        ' Plain strategy names keep their text and have any tooltip left from a bridge value
        ' cleared.
        If strategyKey Is Nothing OrElse displayName = strategyKey Then
            cell.ToolTipText = String.Empty
            Return
        End If
        e.Value = displayName
        e.FormattingApplied = True
        cell.ToolTipText = "策略：" & displayName & Environment.NewLine _
            & "橋接器來源識別：" & strategyKey.Substring(3, 32) & Environment.NewLine _
            & "完整識別：" & strategyKey
    End Sub

    ''' <summary>
    ''' The entry-price and quote columns are forced visible and centred, with a minimum width of at
    ''' least 90 pixels, after every data bind.
    ''' </summary>
    Public Shared Sub ConfigureBridgeStrategyColumns(ByVal grid As DataGridView)
        For Each column As DataGridViewColumn In grid.Columns
            If column.DataPropertyName = "進場均價" OrElse column.DataPropertyName = "報價" Then
                column.HeaderText = If(column.DataPropertyName = "進場均價", "進場均價", "最新報價")
                column.Visible = True
                column.MinimumWidth = Math.Max(column.MinimumWidth, 90)
                column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End If
        Next
    End Sub

    ''' <summary>
    ''' Must run on the UI thread; it throws when the strategy folder setting is blank or the folder
    ''' is missing, and throws OperationCanceledException when the token is cancelled or the
    ''' channel's generation moves on while files are being replaced.
    ''' </summary>
    Private Sub ApplyBridgeBatchOnUi(ByVal receiver As FenvodexBridgeReceiver, ByVal channel As FenvodexBridgeSourceChannel, ByVal batch As FenvodexBridgeBatch, ByVal token As CancellationToken)
        If String.IsNullOrWhiteSpace(My.Settings.AddStrategy_Path) Then Throw New InvalidOperationException("請先設定 FENVODEX 原有策略資料夾。")
        Dim source = GetBridgeSource(channel.SourceKey)
        source.SourceName = batch.SourceName
        ' The source's name and channel are recorded before any file work, so they stay updated
        ' even when writing fails.
        source.Channel = channel
        Dim strategyDirectory = Path.GetFullPath(My.Settings.AddStrategy_Path)
        If Not Directory.Exists(strategyDirectory) Then Throw New DirectoryNotFoundException()

        ' Keys are the pending temporary files and values are their target strategy files.
        Dim pendingFiles As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Try
            For Each position In batch.Positions
                token.ThrowIfCancellationRequested()
                Dim targetPath = Path.Combine(strategyDirectory, position.StrategyName & ".txt")
                ' Each position is first written under a unique temporary name, so a partly
                ' written file never appears under a strategy file name.
                Dim pendingPath = Path.Combine(strategyDirectory, ".bridge-" & Guid.NewGuid().ToString("N") & ".pending")
                pendingFiles(pendingPath) = targetPath
                File.WriteAllText(pendingPath, String.Join(",", position.Fields), New UTF8Encoding(False))
            Next

            ' The replacement starts only after every pending file is written, so a write failure
            ' leaves all target files untouched.
            For Each pendingFile In pendingFiles
                token.ThrowIfCancellationRequested()
                ' A batch from an older channel generation stops before it can overwrite files
                ' written for a newer one.
                If Not channel.IsCurrent(batch.Generation) Then Throw New OperationCanceledException(token)
                If File.Exists(pendingFile.Value) Then
                    File.Replace(pendingFile.Key, pendingFile.Value, Nothing)
                Else
                    File.Move(pendingFile.Key, pendingFile.Value)
                End If
            Next
            'Replace/Move 成功後才更新記憶體名單，避免部分寫入影響交易判斷。
            If batch.IsSnapshot Then source.Strategies.Clear()
            For Each position In batch.Positions
                source.Strategies.Add(position.StrategyName)
            Next
            If Not batch.IsSnapshot Then WriteBridgeBatchReceiptLog(channel, batch)
            QueueBridgeStrategies(receiver, channel, batch)
            CheckBridgeSharedProductCodes()
            For Each position In batch.Positions
                ' Snapshot batches only rebuild the lists; only incremental positions are pushed
                ' into strategies that pass CanProcessBridgeStrategy.
                If batch.IsSnapshot OrElse Not CanProcessBridgeStrategy(position.StrategyName) Then Continue For
                Dim comparisonFields = GetBridgeStrategyComparisonFields(position)
                If comparisonFields IsNot Nothing Then
                    '橋接器真正傳入的目標部位只對齊運作中策略；暫停或關閉中的策略不得被改成開啟。
                    ApplyStrategyUpdates(position.StrategyName, position.Fields(3), position.Fields(4), comparisonFields, position.Fields)
                End If
            Next
        Finally
            ' Whatever succeeded or failed above, temporary files that were not moved into place
            ' are deleted.
            For Each pendingPath In pendingFiles.Keys
                If File.Exists(pendingPath) Then File.Delete(pendingPath)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Unchanged positions go only to the local receipt file, while changed ones produce one log
    ''' line for the source, naming the strategy and target lots when just one changed.
    ''' </summary>
    Private Sub WriteBridgeBatchReceiptLog(ByVal channel As FenvodexBridgeSourceChannel, ByVal batch As FenvodexBridgeBatch)
        If channel IsNot Nothing AndAlso Not channel.CanReportStatus Then Return
        Dim changedPositions As New List(Of FenvodexBridgePosition)()
        Dim unchangedPositions As New List(Of FenvodexBridgePosition)()
        For Each position In batch.Positions
            If IsBridgePositionChanged(position) Then
                changedPositions.Add(position)
            Else
                unchangedPositions.Add(position)
            End If
        Next
        If unchangedPositions.Count > 0 Then WriteBridgeUnchangedReceiptRecords(batch.SourceName, unchangedPositions)
        If changedPositions.Count = 0 Then Return
        Dim receiptMessage As String
        If changedPositions.Count = 1 Then
            Dim position = changedPositions(0)
            receiptMessage = batch.SourceName & "：收到最新部位（" & GetBridgeStrategyDisplayName(position.StrategyName) & "，目標部位 " & position.Fields(4) & " 口），開始處理。"
        Else
            receiptMessage = batch.SourceName & "：收到 " & changedPositions.Count.ToString(Globalization.CultureInfo.InvariantCulture) & " 筆最新部位，開始處理。"
        End If
        WriteBridgeSourceLog(channel, receiptMessage, True)
    End Sub

    ''' <summary>
    ''' A position is changed when no current values are found or when either compared field,
    ''' Fields(3) or Fields(4), differs.
    ''' </summary>
    Private Function IsBridgePositionChanged(ByVal position As FenvodexBridgePosition) As Boolean
        Dim comparisonFields = GetBridgeStrategyComparisonFields(position)
        If comparisonFields Is Nothing Then Return True
        Return comparisonFields(3) <> position.Fields(3) OrElse comparisonFields(4) <> position.Fields(4)
    End Function

    ''' <summary>
    ''' Appends one tab-separated line per position with time, source, display name and target lots;
    ''' any failure is only written to debug output.
    ''' </summary>
    Private Shared Sub WriteBridgeUnchangedReceiptRecords(ByVal sourceName As String, ByVal positions As List(Of FenvodexBridgePosition))
        Try
            Dim localStateDirectory = GetBridgeLocalStateDirectory()
            If localStateDirectory Is Nothing Then Return
            Dim receivedAt = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture)
            Dim records As New StringBuilder()
            For Each position In positions
                records.Append(receivedAt).Append(vbTab).Append(ToBridgeRecordField(sourceName)).Append(vbTab).Append(ToBridgeRecordField(GetBridgeStrategyDisplayName(position.StrategyName))).Append(vbTab).Append(position.Fields(4)).Append(vbCrLf)
            Next
            Directory.CreateDirectory(localStateDirectory)
            Dim receiptPath = Path.Combine(localStateDirectory, BridgeUnchangedReceiptFileName)
            Dim receiptFile As New FileInfo(receiptPath)
            ' Rotation happens before appending, so the file can pass the limit by one batch, and
            ' at most the current and one previous file are kept.
            If receiptFile.Exists AndAlso receiptFile.Length >= MaximumBridgeUnchangedReceiptBytes Then
                Dim previousPath = Path.Combine(localStateDirectory, BridgeUnchangedReceiptPreviousFileName)
                If File.Exists(previousPath) Then File.Delete(previousPath)
                File.Move(receiptPath, previousPath)
            End If
            File.AppendAllText(receiptPath, records.ToString(), New UTF8Encoding(False))
        Catch ex As Exception
            Debug.WriteLine("橋接器背景記錄寫入失敗：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Tabs and line breaks become spaces so each record stays one line with exactly the expected
    ''' tab-separated fields.
    ''' </summary>
    Private Shared Function ToBridgeRecordField(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Replace(ControlChars.Tab, " "c).Replace(ControlChars.Cr, " "c).Replace(ControlChars.Lf, " "c)
    End Function

    ''' <summary>
    ''' Returns Nothing when the storage folder is blank or cannot be obtained, and callers then
    ''' skip writing.
    ''' </summary>
    Private Shared Function GetBridgeLocalStateDirectory() As String
        Try
            Dim localStateDirectory = FenvodexHostInstallationIdentityStore.Current.StorageDirectory
            Return If(String.IsNullOrWhiteSpace(localStateDirectory), Nothing, localStateDirectory)
        Catch ex As Exception
            Debug.WriteLine("橋接器本機資料夾無法取得：" & ex.Message)
            Return Nothing
        End Try
    End Function

#End Region

End Class

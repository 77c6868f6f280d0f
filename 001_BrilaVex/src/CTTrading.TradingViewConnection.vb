Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Guna.UI2.WinForms
Imports LiveCharts
Imports LiveCharts.Wpf
Imports MasterFutTradeCS
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports QRCoder
Imports WebSocket4Net

Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' Handles the form's one-minute maintenance timer. Resource snapshot, error-log cleanup and
    ''' memory release run on every tick. All other checks run only while the main form is visible,
    ''' so they are skipped while it is hidden.
    ''' </summary>
    Private Sub Timer_ClearMemory_Tick(sender As Object, e As EventArgs) Handles Timer_ClearMemory.Tick
        ' Whatever interval the timer started with, it is forced to 60000 ms here. Only the first
        ' tick can therefore come at a different delay; every later tick is one minute apart.
        If Timer_ClearMemory.Interval <> 60000 Then
            Timer_ClearMemory.Interval = 60000
        End If

        WriteResourceSnapshotIfDue()
        CleanupOldErrLogFilesIfDue()
        ClearMemory()                                          '每1分鐘: 釋放未使用記憶體

        If Me.Visible = True Then
            GetDueday()
            SetChangeSettlementNew2()

            Log_Save_OverToday()

            SetAutoBackup()
            SetKeepaLive()                                  'KeepaLive
            CTLogin.KeepaLive()
            SetCTLiveingStatus()                         '系統每分鐘滴答狀態

            ReUpdateAccountQuantityIfNeeded()
            SetCheckLoginTimerClose()                   '檢查是否可以關閉登入畫面
            SetClearAccObject()
            SetCheckSignallistStatus()

            ToAPP_all()
            CheckDiskFreeSpace()

            SetStrategyConnect2()

            Return
        End If
    End Sub

    ''' <summary>
    ''' Once the host connection is reported up, stops the login form's auto-login timer so it does
    ''' not retry. Any exception from the login form is ignored.
    ''' </summary>
    Sub SetCheckLoginTimerClose()
        Try
            If CTLogin.GetCTHostConnectStatus = True And CTLogin.Timer_AutoLogin.Enabled = True Then

                CTLogin.Timer_AutoLogin.Stop()
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Warns when the drive holding the program has less than 500 MB free. CheckDiskStatus acts as
    ''' a latch: the warning is logged and the button shown once per low-space episode. The latch is
    ''' re-armed only after free space climbs back to 500 MB or more.
    ''' </summary>
    Sub CheckDiskFreeSpace()          ' 檢查程式所在磁碟剩餘空間
        Try
            Dim path As String = Application.StartupPath ' 取得當前應用程式執行的路徑
            Dim drive As New DriveInfo(System.IO.Path.GetPathRoot(path))
            ' Integer division by 1048576 turns bytes into whole megabytes. For example,
            ' 524,287,999 bytes gives 499 MB, which falls below the threshold.
            Dim freeMB As Long = drive.AvailableFreeSpace \ 1048576
            Dim threshold As Long = 500
            If freeMB < threshold Then ' 如果剩餘空間少於 500 MB，則發出警告
                ' The latch is cleared before showing the warning, so later ticks during the same
                ' shortage add no further log lines.
                If CheckDiskStatus = True Then
                    CheckDiskStatus = False
                    ShowDiskWarningUI(freeMB)
                End If
            Else
                ' Space has recovered: re-arm the latch so a future shortage warns again, and hide
                ' the warning button.
                CheckDiskStatus = True

                Btn_CheckDisk.Visible = False
            End If
        Catch ex As Exception
            Log_Add("異常", $"磁碟空間檢查發生錯誤：{ex.Message}", True, False) ' 捕獲並顯示其他異常
        End Try
    End Sub

    ''' <summary>
    ''' Shows the disk button and writes the free-space figure to the anomaly log. It is called only
    ''' from the latched branch of CheckDiskFreeSpace.
    ''' </summary>
    Private Sub ShowDiskWarningUI(freeMB As Long)    '產生警告 按鈕 ui 與 訊息
        Btn_CheckDisk.Visible = True
        Log_Add("異常", $"⚠️ 注意：磁碟空間不足！目前剩餘空間僅 {freeMB} MB，請釋放磁碟空間以避免資料儲存失敗。", True, False)
    End Sub


    ''' <summary>
    ''' Builds a fresh socket to the relay chosen by the current server setting. The old socket is
    ''' closed first, so its events stop reaching this form. ClientStatus becomes True as soon as
    ''' Open is requested, before the Opened event arrives.
    ''' </summary>
    Sub CreateClientConnect()
        CloseTradingViewSocket()

        websocket = New WebSocket(BuildTradingViewWsUrl)
        AddHandler websocket.MessageReceived, AddressOf Me.Websocket_MessageReceived
        AddHandler websocket.DataReceived, AddressOf Me.Websocket_DataReceived
        AddHandler websocket.Opened, AddressOf Me.Websocket_Opened
        AddHandler websocket.Closed, AddressOf Me.Websocket_Closed
        AddHandler websocket.Error, AddressOf Me.Websocket_Error
        websocket.Open()

        ClientStatus = True
    End Sub

    ''' <summary>
    ''' Runs on the UI thread by re-invoking itself through Invoke. The log text depends on
    ''' ConectStatus. CloseTradingViewSocket leaves it True, so a deliberate connect logs
    ''' "connected". After Websocket_Closed it is False, so the same event logs "restored".
    ''' </summary>
    Private Sub Websocket_Opened(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(AddressOf Websocket_Opened), sender, e)
        Else
            Log_Add("系統", If(ConectStatus, "已成功連線至TradingView 伺服器", "TradingView 伺服器已恢復連線"), False)

            ' With the auto-trading shortcut setting on, a one-shot timer later restores the
            ' trading switch saved before the last shutdown.
            If My.Settings.ShortCut_AutoTrading Then
                Timer_OpenLastSwitch.Start()
            End If

            ' The flag must be set before SetConnect_Strategy so the strategy indicator reflects
            ' the open connection. The configured mail is then sent through SetReturn_Str.
            ConectStatus = True
            SetConnect_Strategy(ConectStatus)

            SetReturn_Str(My.Settings.Apply_Mail)

            If My.Settings.tradingview_server = "ctsignal" Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Trims the configured mail and derives the client key from it. Both fields are overwritten on
    ''' every call.
    ''' </summary>
    Sub SetMailangClienkey()
        mailKey = My.Settings.Apply_Mail.Trim()
        clientKey = ClientIdentity.GetClientKey(mailKey)
    End Sub

    ''' <summary>
    ''' Only the exact value "ctsignal" selects the second relay. Any other setting, including an
    ''' empty one, falls through to the default relay.
    ''' </summary>
    Private Function BuildTradingViewWsUrl() As String
        Select Case My.Settings.tradingview_server
            Case "ctsignal"
                Return "ws://relay-b.example"
            Case Else
                Return "ws://relay-a.example"
        End Select
    End Function

    ''' <summary>
    ''' Returns True for every server setting except "ctsignal".
    ''' </summary>
    Private Function NeedSendMailAfterOpen() As Boolean
        Return My.Settings.tradingview_server <> "ctsignal"
    End Function

    ''' <summary>
    ''' Uses the same selection rule as BuildTradingViewWsUrl, so the webhook and the socket relay
    ''' always pair up for a given setting.
    ''' </summary>
    Private Function CurrentWebhookUrl() As String
        Select Case My.Settings.tradingview_server
            Case "ctsignal"
                Return "https://hooks-b.example/webhook"
            Case Else
                Return "https://hooks-a.example/webhook"
        End Select
    End Function

    ''' <summary>
    ''' Handlers are removed before Close. The Closed event of a deliberate shutdown therefore never
    ''' reaches Websocket_Closed, which would log a drop and start the reconnect timer. Errors from
    ''' Close are ignored. ConectStatus is set to True so the next Opened event logs a first
    ''' connection.
    ''' </summary>
    Private Sub CloseTradingViewSocket()
        Try
            If websocket IsNot Nothing Then
                RemoveHandler websocket.MessageReceived, AddressOf Me.Websocket_MessageReceived
                RemoveHandler websocket.DataReceived, AddressOf Me.Websocket_DataReceived
                RemoveHandler websocket.Opened, AddressOf Me.Websocket_Opened
                RemoveHandler websocket.Closed, AddressOf Me.Websocket_Closed
                RemoveHandler websocket.Error, AddressOf Me.Websocket_Error
                websocket.Close()
                websocket = Nothing
            End If
        Catch
        End Try

        ClientStatus = False
        ConectStatus = True
    End Sub

    ''' <summary>
    ''' Does nothing when the key is unchanged. Otherwise it saves the new key and reconnects
    ''' immediately to the matching relay.
    ''' </summary>
    Public Sub ChangeTradingViewServer(serverKey As String)
        If My.Settings.tradingview_server = serverKey Then
            Return
        End If

        My.Settings.tradingview_server = serverKey
        My.Settings.Save()
        CreateClientConnect()
    End Sub

    ''' <summary>
    ''' Each tick sends the text "keepalive". Websocket_Closed stops this timer when the connection
    ''' drops.
    ''' </summary>
    Private Sub Timer_Sev2Keeplive_Tick(sender As Object, e As EventArgs) Handles Timer_Sev2Keeplive.Tick
        SafeWebSocketSend("keepalive")
    End Sub

    ''' <summary>
    ''' Sends only when a socket exists and ClientStatus is True. Exceptions from Send are
    ''' swallowed, so a failed send never reaches the caller.
    ''' </summary>
    Private Sub SafeWebSocketSend(text As String)
        Try
            If websocket IsNot Nothing AndAlso ClientStatus Then websocket.Send(text)
        Catch
        End Try
    End Sub

    ' ---- CTSignal 伺服器專屬: 60 秒自動心跳 ----
    Private Sub StartHeartbeat()
        ' Runs only for the "ctsignal" server. Any previous loop is cancelled first, so at most
        ' one heartbeat loop is active. The loop runs on the thread pool and sends "heartbeat"
        ' every 60 seconds.
        If My.Settings.tradingview_server <> "ctsignal" Then Return
        StopHeartbeat()
        HeartbeatCts = New CancellationTokenSource()
        Dim token = HeartbeatCts.Token
        Task.Run(Async Function()
                     While Not token.IsCancellationRequested
                         ' Cancelling during the delay makes Task.Delay throw, which ends the
                         ' task. The check on the next line covers a cancel that lands just after
                         ' the delay finishes.
                         Await Task.Delay(60000, token)
                         If token.IsCancellationRequested Then Exit While
                         SafeWebSocketSend("heartbeat")
                     End While
                 End Function, token)
    End Sub

    ''' <summary>
    ''' Cancels the running loop before disposing its token source. The field is then cleared so
    ''' StartHeartbeat can create a new source.
    ''' </summary>
    Private Sub StopHeartbeat()
        If HeartbeatCts IsNot Nothing Then
            HeartbeatCts.Cancel()
            HeartbeatCts.Dispose()
            HeartbeatCts = Nothing
        End If
    End Sub



    ''' <summary>
    ''' This is a one-shot timer, so it stops itself before doing anything. The saved "交易開關" value
    ''' is converted with CBool. If the value cannot be converted, the exception is swallowed and
    ''' the switch stays as it is.
    ''' </summary>
    Private Sub Timer_OpenLastSwitch_Tick(sender As Object, e As EventArgs) Handles Timer_OpenLastSwitch.Tick
        Timer_OpenLastSwitch.Stop()
        Try
            Dim Switch As Boolean = CBool(GetUserConfig("交易開關"))

            Dim SwitchStr As String = If(Switch, "開啟", "關閉")
            SetTradingSwitch(Switch, $"登入後，系統將在3秒後自動恢復上次關閉前的交易狀態【{SwitchStr}】（即交易是否為開啟或關閉）。")

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' On the UI thread, marks the connection as down and stops the keepalive timer. ClientStatus
    ''' is cleared so SafeWebSocketSend suppresses sends. Timer_Disconnect is then started to reopen
    ''' the socket.
    ''' </summary>
    Private Sub Websocket_Closed(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(AddressOf Websocket_Closed), sender, e)
        Else
            ConectStatus = False
            SetConnect_Strategy(ConectStatus)
            Log_Add("系統", "TradingView 伺服器連線中斷", False)


            Timer_Sev2Keeplive.Stop()
            ClientStatus = False

            Timer_Disconnect.Start()
        End If
    End Sub

    ''' <summary>
    ''' Only marshals to the UI thread; nothing else happens here. Reconnection comes from
    ''' Websocket_Closed and from the checks in SetKeepaLive.
    ''' </summary>
    Private Sub Websocket_Error(ByVal sender As Object, ByVal e As SuperSocket.ClientEngine.ErrorEventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(AddressOf Websocket_Error), sender, e)
        Else

        End If
    End Sub

    ''' <summary>
    ''' This is a one-shot reconnect. On Error Resume Next means a missing socket or a failed Open
    ''' is skipped silently. The existing socket is reopened when either the flag or the real socket
    ''' state shows it is not open. Otherwise only the strategy indicator is refreshed.
    ''' </summary>
    Private Sub Timer_Disconnect_Tick(sender As Object, e As EventArgs) Handles Timer_Disconnect.Tick
        On Error Resume Next

        Timer_Disconnect.Stop()

        If (ConectStatus = False) Or (GetWebSocketStatus() = False) Then
            websocket.Open()
        Else
            SetConnect_Strategy(True)

        End If

    End Sub

    ''' <summary>
    ''' Acts only while the login form is hidden and no Timer_Disconnect retry is pending. SecCount
    ''' alternates between two recovery steps. With SecCount at 0, the existing socket is reopened
    ''' and SecCount becomes 1. On the next detection the socket is rebuilt through
    ''' CreateClientConnect and SecCount returns to 0.
    ''' </summary>
    Sub SetSecDisConnect()
        Try
            If CTLogin.Visible = False Then
                If Timer_Disconnect.Enabled = True Then
                    Return
                End If


                If ConectStatus = True Then
                    SetConnect_Strategy(True)
                End If

                If ConectStatus = False Or Btn_Strategy_Connect.Checked = False Then
                    If SecCount = 0 Then
                        Log_Add("系統", "偵測到TradingView 伺服器連線中斷")

                        websocket.Open()
                        SecCount += 1
                    Else
                        Log_Add("系統", "再次偵測到TradingView 伺服器連線中斷")
                        CreateClientConnect()

                        SecCount = 0

                    End If
                End If


            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Performs a full rebuild without the alternating step, under the same guards as
    ''' SetSecDisConnect (login form hidden, no pending retry).
    ''' </summary>
    Sub SetSecDisConnect2()
        Try
            If CTLogin.Visible = False Then
                If Timer_Disconnect.Enabled = True Then
                    Return
                End If

                Log_Add("異常", "無法成功取得TradingView 伺服器最新策略資訊，將重新執行建立連線機制...。", False, True)

                ClientStatus = False
                ConectStatus = False
                CreateClientConnect()

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the socket state is Open. A Nothing socket throws inside the Try, so
    ''' the result is False.
    ''' </summary>
    Function GetWebSocketStatus() As Boolean
        Dim WebSocketStatus As Boolean = False
        Try
            WebSocketStatus = websocket.State = WebSocketState.Open
        Catch ex As Exception
            WebSocketStatus = False
        End Try

        Return WebSocketStatus
    End Function

    ''' <summary>
    ''' Skipped entirely when Apply_IP is empty. The connection counts as healthy only when the
    ''' socket is open and the strategy connect button is checked. If it is unhealthy, the reconnect
    ''' timer starts. If it is healthy, the mail is sent again through SetReturn_Str because
    ''' ActionStrategyDispro is fixed at True.
    ''' </summary>
    Sub SetKeepaLive()
        Dim ActionStrategyDispro As Boolean = True

        If My.Settings.Apply_IP = "" Then
            Return
        End If

        Dim StrategySwitch As Boolean = GetWebSocketStatus() And Btn_Strategy_Connect.Checked

        If StrategySwitch = False Then
            Timer_Disconnect.Start()
        Else
            If StrategySwitch = ActionStrategyDispro Then
                SetReturn_Str(My.Settings.Apply_Mail)
            End If
        End If
    End Sub

    Sub SetCTLiveingStatus()
        Try
            Dim TimeStr As String = System.DateTime.Now

            Dim NowDateFormate As String = Now.ToString("yyyy/MM/dd")
            Dim NowTimeFormate As String = Now.ToString("HH:mm:ss")
            ' Zero-padded "HH:mm" strings compare in the same order as the times they show. For
            ' example, "05:30" lies inside the window, while "05:00" and "06:50" are excluded by
            ' the strict comparisons.
            Dim IsTimeOut As Boolean = ((Format(Now, "HH:mm") > "05:00") And (Format(Now, "HH:mm") < "06:50"))

            Dim ConnectCheck As Boolean = IsTimeOut Or Btn_Broker_Connect.Checked            '登入在線開始時間 = 05:00 - 06:50
            Dim ConnectCount As Integer = LogHandler.DisconnectCount
            Dim StrategyConnectCheck As Boolean = (ShowBtn_Strategy_Connect.Visible Or dt_Group_Signal.Select().Length = 0) = False
            Dim SymbploeCheck As Boolean = Panel_CheckErrorListSymb.Visible = False

            ' LogHandler.SetReSet runs on every minute tick while the form is visible.
            LogHandler.SetReSet()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Wraps a non-empty machine number in parentheses, so "A1" becomes "(A1)". An empty value
    ''' stays empty.
    ''' </summary>
    Function GetMachineNo() As String
        Dim MachineStr As String = GV_GetNamedString("MachineNo", "")
        MachineStr = If(MachineStr <> "", "(" & MachineStr & ")", "")
        Return MachineStr
    End Function

    ''' <summary>
    ''' Runs on the UI thread. The command head is the text before the first "|". For example,
    ''' "群組刪除|x" passes the whole message to SetDelGroup, and a message with no "|" is compared as a
    ''' whole. Anything that matches no command, such as a JSON array starting with "[", goes to
    ''' HandleTradingViewMessageOnUi.
    ''' </summary>
    Private Sub Websocket_MessageReceived(ByVal sender As Object, ByVal e As WebSocket4Net.MessageReceivedEventArgs)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New EventHandler(AddressOf Websocket_MessageReceived), sender, e)
                Return
            End If

            Dim Msg As MessageReceivedEventArgs = e
            Dim strMsg As String = Msg.Message
            Dim MsgHead As String = strMsg.Split("|"c)(0)
            Select Case MsgHead
                Case "群組刪除"
                    SetDelGroup(strMsg)
                    Return

                Case "顯示下單機"
                    SetCommShow()
                    Return
                Case "隱藏下單機"
                    SetCommHide()
                    Return
                Case "離開下單機"
                    SetCommExit()
                    Return
                Case "Start下單機"
                    SetCommONOFF(True)
                    Return
                Case "Stop下單機"
                    SetCommONOFF(False)
                    Return
                Case "設備部位"
                    SetReturn_AccChart()
                    Return

                Case "重新驗證"
                    SetReturn_Str("下單機連線")
                    Return

            End Select

            HandleTradingViewMessageOnUi(strMsg)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for blank text, and True with the text unchanged when it is not a JSON array.
    ''' For an array, items without received_order are kept as they are. Items missing a strategy or
    ''' symbol are dropped. Per strategy|symbol key, received_order must strictly increase: after
    ''' 12, another 12 is dropped and 13 is kept.
    ''' </summary>
    Private Function TryKeepFreshSignalsOnly(strMsg As String, ByRef freshMsg As String) As Boolean
        freshMsg = strMsg

        If String.IsNullOrWhiteSpace(strMsg) Then Return False
        If Not strMsg.TrimStart().StartsWith("[") Then Return True

        Try
            Dim allArray = ParseJArrayNoDateConvert(strMsg)
            Dim freshArray As New JArray()

            For Each item As JObject In allArray.Children(Of JObject)()
                Dim strategyName As String = (If(item.Value(Of String)("strategy_name"), "")).Trim()
                Dim symbName As String = (If(item.Value(Of String)("symb_name"), "")).Trim()
                Dim receivedText As String = (If(item.Value(Of String)("received_order"), "")).Trim()
                Dim positionText As String = (If(item.Value(Of String)("entry_qty"), "")).Trim()

                If receivedText = "" Then
                    freshArray.Add(item.DeepClone())
                    Continue For
                End If

                If strategyName = "" OrElse symbName = "" Then Continue For

                Dim receivedOrder As Decimal
                If Not Decimal.TryParse(receivedText, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, receivedOrder) Then Continue For

                Dim fullKey As String = strategyName & "|" & symbName

                Dim lastReceivedOrder As Decimal
                If LastReceivedOrderBySignalKey.TryGetValue(fullKey, lastReceivedOrder) Then
                    If receivedOrder <= lastReceivedOrder Then Continue For
                End If
                ' The order mark is stored before the position check. An item later dropped for
                ' repeating the same entry_qty still advances the mark.
                LastReceivedOrderBySignalKey(fullKey) = receivedOrder

                Dim lastPosition As String = Nothing
                If LastPositionBySignalKey.TryGetValue(fullKey, lastPosition) Then
                    If positionText <> "" AndAlso positionText = lastPosition Then Continue For
                End If
                If positionText <> "" Then
                    LastPositionBySignalKey(fullKey) = positionText
                End If

                freshArray.Add(item.DeepClone())
            Next

            ' Returns False when no item survives or parsing fails. Otherwise the surviving items
            ' are re-serialized compactly into freshMsg.
            If freshArray.Count = 0 Then Return False

            freshMsg = freshArray.ToString(Formatting.None)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works like TryKeepFreshSignalsOnly, but falls back to the received_at timestamp when
    ''' received_order does not parse. An item is dropped only when neither value parses. A
    ''' timestamp without an offset is read as UTC.
    ''' </summary>
    Private Function TryKeepFreshSignalsOnly2(strMsg As String, ByRef freshMsg As String) As Boolean
        freshMsg = strMsg

        If String.IsNullOrWhiteSpace(strMsg) Then Return False
        If Not strMsg.TrimStart().StartsWith("[") Then Return True

        Try
            Dim allArray = ParseJArrayNoDateConvert(strMsg)
            Dim freshArray As New JArray()

            For Each item As JObject In allArray.Children(Of JObject)()
                Dim strategyName As String = (If(item.Value(Of String)("strategy_name"), "")).Trim()
                Dim symbName As String = (If(item.Value(Of String)("symb_name"), "")).Trim()
                Dim receivedText As String = (If(item.Value(Of String)("received_order"), "")).Trim()
                Dim receivedAtText As String = (If(item.Value(Of String)("received_at"), "")).Trim()
                Dim positionText As String = (If(item.Value(Of String)("entry_qty"), "")).Trim()
                Dim entryPriceText As String = (If(item.Value(Of String)("entry_price"), "")).Trim()

                If receivedText = "" Then
                    freshArray.Add(item.DeepClone())
                    Continue For
                End If

                If strategyName = "" OrElse symbName = "" Then Continue For

                Dim fullKey As String = strategyName & "|" & symbName

                Dim receivedOrder As Decimal
                Dim hasReceivedOrder As Boolean = Decimal.TryParse(receivedText, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, receivedOrder)

                Dim receivedAt As DateTimeOffset
                Dim hasReceivedAt As Boolean = DateTimeOffset.TryParse(receivedAtText, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AdjustToUniversal Or Globalization.DateTimeStyles.AssumeUniversal, receivedAt)

                If Not hasReceivedOrder AndAlso Not hasReceivedAt Then Continue For

                ' When an order number is present, the timestamp is not compared, but both values
                ' that parsed are stored for later items.
                If hasReceivedOrder Then
                    Dim lastReceivedOrder As Decimal
                    If LastReceivedOrderBySignalKey.TryGetValue(fullKey, lastReceivedOrder) Then
                        If receivedOrder <= lastReceivedOrder Then Continue For
                    End If
                Else
                    Dim lastReceivedAt As DateTimeOffset
                    If hasReceivedAt AndAlso LastReceivedAtBySignalKey.TryGetValue(fullKey, lastReceivedAt) Then
                        If receivedAt <= lastReceivedAt Then Continue For
                    End If
                End If

                If hasReceivedOrder Then LastReceivedOrderBySignalKey(fullKey) = receivedOrder
                If hasReceivedAt Then LastReceivedAtBySignalKey(fullKey) = receivedAt

                Dim lastPosition As String = Nothing
                Dim entryPrice As Double
                ' Same-position items are dropped only when entry_price parses to a value above 0.
                ' With a price of 0 or an unparseable price, a repeated entry_qty passes through.
                If Double.TryParse(entryPriceText, entryPrice) AndAlso entryPrice > 0 AndAlso LastPositionBySignalKey.TryGetValue(fullKey, lastPosition) Then
                    If positionText <> "" AndAlso positionText = lastPosition Then Continue For
                End If
                If positionText <> "" Then
                    LastPositionBySignalKey(fullKey) = positionText
                End If

                freshArray.Add(item.DeepClone())
            Next

            If freshArray.Count = 0 Then Return False

            freshMsg = freshArray.ToString(Formatting.None)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appending "_" makes GetDirectoryName return the configured folder itself. The file's
    ''' directory is compared case-insensitively after full-path resolution, so any name that
    ''' resolves into another directory is rejected.
    ''' </summary>
    Private Function IsStrategyFileInFolder(filePath As String) As Boolean
        Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(My.Settings.AddStrategy_Path & "_"))
        Dim target As String = Path.GetDirectoryName(Path.GetFullPath(filePath))
        Return String.Equals(folder, target, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' DateParseHandling.None keeps date-like fields such as received_at as their original strings.
    ''' Value(Of String) therefore returns the raw text instead of a reformatted DateTime.
    ''' </summary>
    Private Function ParseJArrayNoDateConvert(json As String) As JArray
        Using sr = New IO.StringReader(json)
            Using reader = New JsonTextReader(sr)
                reader.DateParseHandling = DateParseHandling.None
                Return JArray.Load(reader)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Passes only the filtered message on. Arrays arrive re-serialized, and non-array text arrives
    ''' unchanged. Nothing is forwarded when the filter returns False.
    ''' </summary>
    Private Sub HandleTradingViewMessageOnUi(strMsg As String)
        Try
            Dim freshMsg = ""
            If Not TryKeepFreshSignalsOnly2(strMsg, freshMsg) Then Return

            ' 分析時執行
            Dim MsgHead As String = freshMsg.Split("|"c)(0)

            ' 分析完成後執行
            SetTradingViewStr(freshMsg)
            Return

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Ignores two literal acknowledgement texts. Any other non-array text makes JArray.Parse
    ''' throw, and the outer Catch swallows it. Each item has its own Try, so one bad signal is
    ''' logged and does not stop the rest.
    ''' </summary>
    Public Sub SetTradingViewStr(strMsg As String)
        If strMsg = "Action executed successfully" Then
            Return
        End If

        If strMsg = "keepalive" Then
            Return
        End If

        Try
            Dim jarray As JArray = JArray.Parse(strMsg)

            For Each jobj As JObject In jarray
                Try
                ' The quantity is floored, so "1.9" becomes "1" and "-0.5" becomes "-1" because
                ' Math.Floor rounds toward negative infinity.
                Dim Position As String = Math.Floor(Convert.ToDouble(jobj("entry_qty").ToString())).ToString()
                Dim OrderPosition As String = jobj("entry_price").ToString()
                Dim Mail As String = jobj("mail").ToString()
                ' Slashes are removed because the strategy name becomes part of the strategy file
                ' name.
                Dim StrategyName As String = jobj("strategy_name").ToString().Trim().Replace("/", "").Replace("\", "")
                Dim SymbName As String = jobj("symb_name").ToString()
                Dim MsgStr2 As String = jobj("msg_str").ToString()
                If IsBridgeStrategyName(StrategyName) Then
                    Log_Add("系統", "【訊號橋接器】略過使用保留名稱的 TradingView 策略。", False)
                    Continue For
                End If
                Dim StrategyTime As String = ""
                Dim StrategyTime_Bar As String = ""
                Dim StrategyTime_Sec As String = ""
                Dim StrategyAction As String = ""

                Dim StrategyNum As String = ""


                ' Gettradingviewdate fills the seconds, action and number fields from msg_str. The
                ' time is then replaced with the local clock, and the bar price comes from
                ' entry_price, with "NaN" becoming 0.
                Gettradingviewdate(MsgStr2, StrategyTime, StrategyTime_Bar, StrategyTime_Sec, StrategyAction, StrategyNum)
                StrategyTime = Now.ToString("yyyy/MM/dd HH:mm:ss")
                StrategyTime_Bar = FormatPrice3(If(OrderPosition = "NaN", 0, OrderPosition))

                StrategyName = $"{StrategyName}({SymbName})"

                ' Builds a nine-field CSV line. Index 4 holds the position, which is the field
                ' dts(4) compares. The price appears at both index 3 and index 6.
                Dim fileHeader As String = String.Format("{0},{1},{2},{3},{4},{5},{6},{7},{8}",
                                          SymbName, StrategyName,
                                          StrategyTime, StrategyTime_Bar, Position, StrategyTime_Sec,
                                          StrategyTime_Bar, StrategyNum, StrategyAction)

                Dim strategyFile As String = $"{My.Settings.AddStrategy_Path}{StrategyName}.txt"
                If Not IsStrategyFileInFolder(strategyFile) Then Continue For

                Dim FileCsv As String = ReadFileContent(strategyFile)

                ' With no previous content, the new line serves as the "old" fields as well. The
                ' position then matches itself, so a first signal writes no strategy log.
                Dim dts As String() = If(FileCsv = "", fileHeader.Split(","c), FileCsv.Split(","c))
                Dim ErrPositionStr As String = dts(4)

                ' Logs only a real position change. For example, a file holding 0 and a new
                ' quantity of 1 produces a strategy log line.
                If ErrPositionStr <> Position Then
                    Dim sigTime As String = ""
                    Dim rcvTime As String = ""
                    ' The signal and receive times are taken from the whole received message, not
                    ' from this item.
                    If TryGetSignalLogTime(strMsg, sigTime, rcvTime) Then
                        Log_Add("策略", $"策略:{StrategyName}，價格:{StrategyTime_Bar} ，部位:{Position}", False, False, sigTime, rcvTime)
                    Else
                        Log_Add("策略", $"策略:{StrategyName}，價格:{StrategyTime_Bar} ，部位:{Position}", False)
                    End If
                End If

                '將TradingView傳來的策略設定寫入目錄

                Using writeFile As StreamWriter = New StreamWriter(strategyFile, False)
                    ' Overwrites the file with the single new line. This happens after the old
                    ' content has already been read into dts.
                    writeFile.WriteLine(fileHeader)
                End Using

                ' Receives both the previous fields and the new fields so the change can be
                ' applied. UpdateSignalSetup is called with the values as adjusted above.
                ApplyStrategyUpdates(StrategyName, StrategyTime_Bar, Position, dts, fileHeader.Split(","c))
                UpdateSignalSetup(StrategyName, StrategyTime, StrategyTime_Bar, Position, StrategyTime_Sec, StrategyNum)

                Catch itemEx As Exception
                    Log_Add("異常", $"策略訊號處理發生錯誤：{itemEx.Message}", True, False)
                End Try
            Next

        Catch ex As Exception

        End Try
    End Sub
End Class

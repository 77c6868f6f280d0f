' Routes commands from a mobile client to the form. SetupMobileCommandHandler installs one async
' delegate on _sync that switches on CommandType, awaits the matching form operation and returns
' an Ok or Fail result with a message for the user. Work that touches form state goes through
' RunOnUiThreadAsync, as the two helpers below do. Log commands build data locally and publish it
' back through _sync, and the summary and page replies also carry the command id. The delegate is
' only installed if _sync already exists when setup runs.
Imports Newtonsoft.Json.Linq

Partial Public Class CTTrading
    Inherits Form

    Private Sub SetupMobileCommandHandler()
        ' If _sync has not been created yet, no handler is attached, so setup must be called again
        ' after _sync is assigned.
        If _sync Is Nothing Then Return
        _sync.CommandHandler = Async Function(args)
                                   ' A null argument becomes a Fail result instead of an exception
                                   ' inside the sync layer.
                                   If args Is Nothing Then Return FenvodexCommandExecutionResult.Fail("AP 收到空白手機指令。")
                                   Select Case args.CommandType
                                       Case "force_refresh"
                                           Await SetupAccountAsync()
                                           Return FenvodexCommandExecutionResult.Ok("AP 已重送目前資料。")

                                       Case "broker_api_refresh"
                                           Await RefreshBrokerApiAsync()
                                           Return FenvodexCommandExecutionResult.Ok("AP 已重新讀取券商資料。")

                                       Case "trade_toggle"
                                           ' Defaults to True, so a missing payload or a missing
                                           ' "enabled" key switches trading on. For example, a
                                           ' payload of {} gives enabled = True, while {"enabled":
                                           ' false} gives False.
                                           Dim enabled As Boolean = True
                                           If args.Payload IsNot Nothing AndAlso args.Payload("enabled") IsNot Nothing Then
                                               enabled = args.Payload.Value(Of Boolean)("enabled")
                                           End If
                                           Await SetTradingSwitchFromMobileAsync(enabled)
                                           Return FenvodexCommandExecutionResult.Ok(If(enabled, "AP 已開啟自動交易。", "AP 已停止自動交易。"))

                                       Case "strategy_mode"
                                           Return Await HandleStrategyModeCommandAsync(args)

                                       Case "strategy_settings_update"
                                           Return Await HandleStrategySettingsUpdateCommandAsync(args)

                                       Case "fill_order"
                                           Dim productCode = args.Payload.Value(Of String)("productCode")
                                           Dim signalQty = args.Payload.Value(Of Integer)("signalQty")
                                           Dim stockQty = args.Payload.Value(Of Integer)("stockQty")
                                           Dim fillQty = args.Payload.Value(Of Integer)("fillQty")
                                           ' Cancelling pending orders is the default. It is True
                                           ' when the key is absent and False only when the
                                           ' payload sends false explicitly, so
                                           ' {"cancelPendingOrdersBeforeFill": false} is the only
                                           ' way to keep pending orders.
                                           Dim cancelPending = args.Payload("cancelPendingOrdersBeforeFill") Is Nothing OrElse args.Payload.Value(Of Boolean)("cancelPendingOrdersBeforeFill")
                                           ' The call is marshalled to the UI thread and awaited,
                                           ' so the success result is returned only after
                                           ' OnApFillOrderRequested has finished.
                                           Await RunOnUiThreadAsync(Sub() OnApFillOrderRequested(productCode, cancelPending))
                                           Return FenvodexCommandExecutionResult.Ok("補單完成。")

                                       Case "clear_position"
                                           Dim productCode = args.Payload.Value(Of String)("productCode")
                                           Dim signalQty = args.Payload.Value(Of Integer)("signalQty")
                                           Dim stockQty = args.Payload.Value(Of Integer)("stockQty")
                                           Dim fillQty = args.Payload.Value(Of Integer)("fillQty")
                                           ' Uses the same default-true rule for cancelling
                                           ' pending orders as fill_order.
                                           Dim cancelPending = args.Payload("cancelPendingOrdersBeforeFill") Is Nothing OrElse args.Payload.Value(Of Boolean)("cancelPendingOrdersBeforeFill")
                                           ' The clear request is awaited on the UI thread before
                                           ' "clear done" is reported back.
                                           Await RunOnUiThreadAsync(Sub() OnApClearRequested(productCode, cancelPending))
                                           Return FenvodexCommandExecutionResult.Ok("清倉完成。")

                                       Case "log_date_load"
                                           Dim requestedDate As String = ""
                                           If args.Payload IsNot Nothing Then requestedDate = args.Payload.Value(Of String)("date")
                                           ' A date is required here. A blank or missing date is
                                           ' rejected before any log items are built or published.
                                           If String.IsNullOrWhiteSpace(requestedDate) Then Return FenvodexCommandExecutionResult.Fail("手機未提供要讀取的日誌日期。")
                                           Await _sync.PublishMobileLogsSnapshotAsync(requestedDate, BuildMobileLogItemsFromDtLog(requestedDate))
                                           Return FenvodexCommandExecutionResult.Ok("AP 已讀取指定日期日誌。")

                                       Case "log_summary_load"
                                           Dim requestedDate As String = ""
                                           If args.Payload IsNot Nothing Then requestedDate = args.Payload.Value(Of String)("date")
                                           ' Unlike date-load, a blank date is not rejected. It is
                                           ' passed as-is to BuildMobileLogSummaryFromApLog, and
                                           ' the command id is sent so the phone can pair the
                                           ' reply with its request.
                                           Dim summary = BuildMobileLogSummaryFromApLog(requestedDate)
                                           Await _sync.PublishMobileLogsSummaryAsync(requestedDate, summary, args.CommandId)
                                           Return FenvodexCommandExecutionResult.Ok("AP 已完成指令。")

                                       Case "log_page_load"
                                           Dim requestedDate As String = ""
                                           If args.Payload IsNot Nothing Then requestedDate = args.Payload.Value(Of String)("date")
                                           ' If the payload is null, an empty JObject is used, so
                                           ' every query key reads as Nothing and goes through
                                           ' SafeString and SafeInteger. pageSize passes 30 as the
                                           ' second argument when no usable value is sent.
                                           Dim query = If(args.Payload, New JObject())
                                           Dim categoryId = SafeString(query("category"))
                                           Dim searchText = SafeString(query("search"))
                                           Dim cursor = SafeString(query("cursor"))
                                           Dim pageSize = SafeInteger(query("pageSize"), 30)
                                           Dim page = BuildMobileLogPageFromApLog(requestedDate, categoryId, searchText, cursor, pageSize)
                                           ' The built page is published with the command id so
                                           ' the phone can match the reply to its request. The Ok
                                           ' result follows only after publishing has been
                                           ' awaited.
                                           Await _sync.PublishMobileLogsPageAsync(requestedDate, page, args.CommandId)
                                           Return FenvodexCommandExecutionResult.Ok("AP 已完成指令。")

                                       Case "log_upload"
                                           Dim requestedDate As String = ""
                                           Dim reportNote As String = ""
                                           If args.Payload IsNot Nothing Then
                                               requestedDate = args.Payload.Value(Of String)("date")
                                               reportNote = args.Payload.Value(Of String)("note")
                                           End If
                                           If String.IsNullOrWhiteSpace(requestedDate) Then
                                               Return FenvodexCommandExecutionResult.Fail("手機未提供要上傳的日誌日期。")
                                           End If
                                           ' The phone's date string is normalized for the AP
                                           ' before upload. A False return means nothing was
                                           ' queued, and the phone receives a Fail result asking
                                           ' it to retry.
                                           Dim uploadQueued = Await UploadLogToSupportAsync(NormalizeMobileLogDateForAp(requestedDate), reportNote)
                                           If Not uploadQueued Then
                                               Return FenvodexCommandExecutionResult.Fail("AP 無法排入日誌上傳，請稍後再試。")
                                           End If
                                           Return FenvodexCommandExecutionResult.Ok("問題回報已排入 Host，上傳完成後客服會開始分析。")

                                       Case Else
                                           ' Unknown command types are not thrown. They come back
                                           ' as Fail results that quote the unsupported type.
                                           Return FenvodexCommandExecutionResult.Fail("AP 尚未支援此手機指令：" & args.CommandType)
                                   End Select
                               End Function
    End Sub

    ''' <summary>
    ''' Runs ReloadBrokerAccount with no sender or event args. It is marshalled to the
    ''' UI thread because the handler works on form state.
    ''' </summary>
    Public Async Function RefreshBrokerApiAsync() As Task
        Await RunOnUiThreadAsync(Sub() ReloadBrokerAccount(Nothing, Nothing))
    End Function

    ''' <summary>
    ''' Sets the trading switch on the UI thread. The reason text passed to SetTradingSwitch begins
    ''' with "APP", while the message sent back to the phone in trade_toggle begins with "AP".
    ''' </summary>
    Private Async Function SetTradingSwitchFromMobileAsync(enabled As Boolean) As Task
        Await RunOnUiThreadAsync(Sub()
                                     SetTradingSwitch(enabled, If(enabled, "APP 已開啟自動交易。", "APP 已停止自動交易。"))
                                 End Sub)
    End Function

End Class

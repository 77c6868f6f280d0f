' Handles remote strategy commands and a support log upload for the trading form, working on the
' group rows in dt_Group_Signal. The two command handlers check their JSON payload first. They
' then touch the table and form controls only inside RunOnUiThreadAsync, and they share results
' with the calling thread through captured locals. Each change that succeeds ends by calling
' SetupAccountAsync so the account setup picks up the edited rows. A separate method posts a small
' JSON notice built from the selected broker account.
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class CTTrading
    Inherits Form

    Public Async Function UploadLogToSupportAsync(logDate As String, note As String) As Task(Of Boolean)

        Try
            ' Any result that is not Nothing and whose State is anything other than Failed counts
            ' as success. Any exception also ends as False, so callers get a plain yes or no.
            Dim result As FenvodexReportLogUploadResult = Await CTLogin.QueueHostProblemReportAsync(note, logDate, True)
            Return result IsNot Nothing AndAlso result.State <> FenvodexReportLogUploadState.Failed
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Being an Async Sub, callers cannot await this or see its outcome. The POST's failures are
    ''' caught and kept in err instead of thrown.
    ''' </summary>
    Public Async Sub SetPostFirebaseAsync(body As String)
        Dim dic As Dictionary(Of String, String)
        ' The broker account text goes into both "email" and "title", so an empty combo box sends
        ' empty strings for both.
        dic = New Dictionary(Of String, String) From {
                {"email", Cmb_Broker_Acc.Text},
                {"title", Cmb_Broker_Acc.Text},
                {"body", body}
            }

        Dim jss As String

        jss = JsonConvert.SerializeObject(dic)

        Dim url As String = "https://push-api.example:8443/fcm/send"

        Dim err As Exception
        Dim responseBody As String
        Using client As New HttpClient()
            ' 設定超時時間

            client.Timeout = TimeSpan.FromSeconds(10)

            ' 創建一個HTTP內容對象
            Dim httpContent As New StringContent(jss, System.Text.Encoding.UTF8, "application/json")

            ' 發送POST請求
            Try
                Dim response As HttpResponseMessage = Await client.PostAsync(url, httpContent)
                responseBody = Await response.Content.ReadAsStringAsync()
            Catch ex As Exception
                err = ex
            End Try
        End Using

    End Sub
    Private Async Sub ApplyStrategyMode(strategyGroupId As String, target As String, simulated As Boolean)
        ' A blank target falls back to the group name found by id; that lookup can return Nothing.
        If String.IsNullOrWhiteSpace(target) Then target = FindGroupNameByStrategyGroupId(strategyGroupId)
        SetSimulationProgram(target, simulated)
        Await SetupAccountAsync()
    End Sub
    Private Async Function HandleStrategyModeCommandAsync(args As FenvodexCommandEventArgs) As Task(Of FenvodexCommandExecutionResult)
        Dim payload As JObject = args.Payload
        If payload Is Nothing Then
            Return FenvodexCommandExecutionResult.Fail("策略模式切換失敗：缺少 payload。")
        End If

        Dim strategyGroupId As String = payload.Value(Of String)("strategyGroupId")
        Dim target As String = payload.Value(Of String)("target")
        ' A missing or null "simulated" means live mode (False).
        Dim simulated As Boolean = If(payload.Value(Of Boolean?)("simulated"), False)
        ' Either id is enough. The command fails when both are blank, or when neither names a group.
        If String.IsNullOrWhiteSpace(strategyGroupId) AndAlso String.IsNullOrWhiteSpace(target) Then
            Return FenvodexCommandExecutionResult.Fail("策略模式切換失敗：缺少策略群組。")
        End If

        Dim found As Boolean = False
        Dim setupTask As Task = Nothing
        Try
            ' Found and setupTask are set inside the UI-thread lambda and read after it returns.
            ' SetupAccountAsync is started there but awaited outside, so its exceptions still
            ' reach the Catch below.
            Await RunOnUiThreadAsync(Sub()
                                         If String.IsNullOrWhiteSpace(target) Then target = FindGroupNameByStrategyGroupId(strategyGroupId)
                                         ' Rows.Find searches by the table's primary key, so this
                                         ' relies on dt_Group_Signal having one. A Nothing target
                                         ' short-circuits before Find is called.
                                         found = target IsNot Nothing AndAlso dt_Group_Signal.Rows.Find(target) IsNot Nothing
                                         If Not found Then Return
                                         SetSimulationProgram(target, simulated)
                                         setupTask = SetupAccountAsync()
                                     End Sub)
            ' When the id lookup found nothing, target is Nothing and the message falls back to
            ' the id, e.g. "...找不到策略群組：g-42".
            If Not found Then Return FenvodexCommandExecutionResult.Fail("策略模式切換失敗：找不到策略群組：" & If(target, strategyGroupId))
            Await setupTask
        Catch ex As Exception
            Return FenvodexCommandExecutionResult.Fail("策略模式切換失敗：" & ex.Message)
        End Try
        Return FenvodexCommandExecutionResult.Ok("AP 已切換策略為" & If(simulated, "模擬", "正式") & "。")
    End Function
    ''' <summary>The 群組 of the row whose published id (BuildStableStrategyGroupId) is strategyGroupId; Nothing when none is.</summary>
    Private Function FindGroupNameByStrategyGroupId(strategyGroupId As String) As String
        ' This compares every row's built id with the one given and takes the first match. It does
        ' not stop at unique ids, so duplicates resolve to the earliest row.
        Return dt_Group_Signal.Rows.Cast(Of DataRow)().Where(Function(r) BuildStableStrategyGroupId(r) = strategyGroupId).Select(Function(r) SafeString(r("群組"))).FirstOrDefault()
    End Function
    Private Async Sub ApplyStrategySettings(strategyGroupId As String, groupName As String, settings As JObject)
        If dt_Group_Signal Is Nothing Then
            Throw New InvalidOperationException("dt_Group_Signal 尚未初始化。")
        End If

        Dim row As DataRow = FindGroupSignalRow(groupName)
        If row Is Nothing Then
            Throw New InvalidOperationException("找不到策略群組：" & groupName)
        End If

        ' Each setting is written only when its key is present, so a partial settings object
        ' leaves the other columns unchanged.
        If settings.ContainsKey("lots") Then
            row("倍數") = settings.Value(Of Integer)("lots")
        End If
        If settings.ContainsKey("maxLots") Then
            row("Max") = settings.Value(Of Integer)("maxLots").ToString()
        End If
        If settings.ContainsKey("enableMaxLimit") Then
            row("UseMax") = settings.Value(Of Boolean)("enableMaxLimit")
        End If
        ' This runs whatever keys were sent, using the stored UseMax. For example, enableMaxLimit
        ' false with maxLots 5 still leaves Max as "N".
        If Not row("UseMax") Then
            row("Max") = "N"
        End If
        If settings.ContainsKey("proportional") Then
            row("下單類別") = If(settings.Value(Of Boolean)("proportional"), "P", "N")
        End If
        If settings.ContainsKey("strategyMaxLots") Then
            row("STQty") = settings.Value(Of Integer)("strategyMaxLots")
        End If
        If settings.ContainsKey("ratioValue") Then
            ' This reads 下單類別 after any proportional update above. With proportional false, Ratio
            ' becomes "N" whatever ratioValue says.
            row("Ratio") = If(row("下單類別") = "N", "N", settings.Value(Of String)("ratioValue"))
        End If

        If settings.ContainsKey("orderType") OrElse settings.ContainsKey("priceRangeMarket") Then
            ' If only priceRangeMarket was sent, orderType is Nothing and becomes "". Trimming and
            ' lowercasing make "Limit " match "limit". Limit wins over priceRangeMarket; otherwise
            ' true gives "P" and false gives "M".
            Dim orderType As String = If(settings.Value(Of String)("orderType"), "").Trim().ToLowerInvariant()
            Dim priceRangeMarket As Boolean = If(settings.Value(Of Boolean?)("priceRangeMarket"), False)
            If orderType = "limit" Then
                row("委託方式") = "L"
            ElseIf priceRangeMarket Then
                row("委託方式") = "P"
            Else
                row("委託方式") = "M"
            End If
        End If

        SetBooleanIfExists(row, settings, "correction", "校正部位Switch")
        SetBooleanIfExists(row, settings, "dayTradeHalf", "當沖減半Switch")
        SetBooleanIfExists(row, settings, "priceRangeMarket", "範圍市價Switch")
        SetBooleanIfExists(row, settings, "marketClose", "市價平倉Switch")
        SetBooleanIfExists(row, settings, "enableConcession", "讓點Switch")
        SetBooleanIfExists(row, settings, "enableUnfilledCancel", "未成刪單Switch")
        SetBooleanIfExists(row, settings, "enableUnfilledToMarket", "未成轉市價Switch")

        If settings.ContainsKey("concession") Then
            row("讓點") = settings.Value(Of Double)("concession")
        End If
        If settings.ContainsKey("seconds") Then
            row("秒數") = settings.Value(Of Integer)("seconds")
        End If

        ' EndEdit commits the pending column changes before SetupAccountAsync reads the table.
        row.EndEdit()
        Log_Add("APP", "手機更新策略參數：" & groupName, False, True)
        Await SetupAccountAsync()
    End Sub

    Private Async Function HandleStrategySettingsUpdateCommandAsync(args As FenvodexCommandEventArgs) As Task(Of FenvodexCommandExecutionResult)
        Dim payload As JObject = args.Payload
        If payload Is Nothing Then
            Return FenvodexCommandExecutionResult.Fail("策略參數更新失敗：缺少 payload。")
        End If

        Dim strategyGroupId As String = payload.Value(Of String)("strategyGroupId")
        Dim groupName As String = payload.Value(Of String)("groupName")
        ' TryCast makes a settings value that is not a JSON object, such as an array or a string,
        ' count as missing.
        Dim settings As JObject = TryCast(payload("settings"), JObject)
        If settings Is Nothing Then
            Return FenvodexCommandExecutionResult.Fail("策略參數更新失敗：缺少 settings。")
        End If

        Dim found As Boolean = False
        Await RunOnUiThreadAsync(Sub()
                                     ' The table and row check is done here first so that a
                                     ' missing group comes back as a Fail result.
                                     found = dt_Group_Signal IsNot Nothing AndAlso FindGroupSignalRow(groupName) IsNot Nothing
                                     ' ApplyStrategySettings is an Async Sub, so the Ok result
                                     ' below does not wait for its SetupAccountAsync to finish.
                                     ' The strategyGroupId it is given is not used to find the
                                     ' row; groupName is.
                                     If found Then ApplyStrategySettings(strategyGroupId, groupName, settings)
                                 End Sub)
        If Not found Then
            Return FenvodexCommandExecutionResult.Fail("策略參數更新失敗：找不到策略群組：" & groupName)
        End If
        Return FenvodexCommandExecutionResult.Ok("AP 已更新策略參數。")
    End Function

End Class

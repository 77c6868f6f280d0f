' Moves trading state between the form's DataTables and a mobile app, and drives the trading
' on/off switch. For outbound data, each ToAPP_ method serializes one or more tables (log, report,
' broker accounts, account orders, group signals, strategies) with Json.NET. It wraps them in an
' envelope of from, mail, account and action and passes the string to CTLogin.SetReturnToAPP,
' while ConvertToJSON_ALL bundles everything into one snapshot. For changes coming from the app,
' SyncAndLogChanges applies a group's simulation flag and answers with the full snapshot, and the
' APPtest methods push hand-built requests marked from APP into the same entry point.
' SetTradingSwitch keeps StartStatus, SelfSwitch, both switch buttons and the saved setting in
' step, then pushes the switch state, and daily XML log files are reshaped into JObjects with
' normalized time and category.
Imports System.IO
Imports Guna.UI2.WinForms
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class CTTrading

    Inherits Form

#Region "APP"


    ''' <summary>
    ''' Reads one day's log from the Log folder under the startup path and turns each row into a
    ''' JObject with date, time, category, content and occurredAt. When no candidate file exists or
    ''' ReadXml throws, an empty list comes back instead of an exception.
    ''' </summary>
    Private Function LoadMobileLogRowsFromApLog(logDate As String) As List(Of JObject)
        Dim rows As New List(Of JObject)
        Dim apLogDate = NormalizeMobileLogDateForAp(logDate)
        Dim displayDate = NormalizeMobileLogDateForDisplay(logDate)
        Dim logDir = Path.Combine(Application.StartupPath, "Log")
        ' Tried in order: the normalized file name without and then with .xml, then the raw date
        ' both ways. FirstOrDefault picks the first one that exists.
        Dim candidates = {
            Path.Combine(logDir, apLogDate),
            Path.Combine(logDir, apLogDate & ".xml"),
            Path.Combine(logDir, logDate),
            Path.Combine(logDir, logDate & ".xml")
        }
        Dim logFile = candidates.FirstOrDefault(Function(path) My.Computer.FileSystem.FileExists(path))
        If String.IsNullOrWhiteSpace(logFile) Then Return rows

        ' Cloning dt_Log copies its columns but none of its rows, so the file's rows load into the
        ' same schema the live log uses.
        Dim table As DataTable
        If dt_Log IsNot Nothing Then
            table = dt_Log.Clone()
        Else
            table = New DataTable()
        End If

        Try
            table.ReadXml(logFile)
        Catch
            Return rows
        End Try

        ' Missing cells are filled so each emitted row is complete: date falls back to the
        ' requested day, time to midnight and category to 系統. A row with no message text is
        ' dropped.
        For Each row As DataRow In table.Rows
            Dim dateText = SafeColumnString(row, "日期")
            Dim timeText = SafeColumnString(row, "時間")
            Dim categoryText = SafeColumnString(row, "類別")
            Dim contentText = SafeColumnString(row, "訊息")

            If dateText = "" Then dateText = displayDate
            If timeText = "" Then timeText = "00:00:00.000"
            If categoryText = "" Then categoryText = "系統"
            If contentText = "" Then Continue For

            ' time is normalized to three fractional digits, while occurredAt is built from the
            ' raw time text.
            rows.Add(New JObject(
                New JProperty("date", dateText),
                New JProperty("time", NormalizeApLogTime(timeText)),
                New JProperty("category", NormalizeMobileLogCategory(categoryText)),
                New JProperty("content", contentText),
                New JProperty("occurredAt", BuildLogOccurredAt(dateText, timeText))
            ))
        Next

        Return rows
    End Function

    ''' <summary>
    ''' Both sides go through the same normalization, so a row tagged 【APP】 matches a request for
    ''' APP. A requested all or 全部 accepts every row, but an empty request becomes 系統 and matches
    ''' only that category.
    ''' </summary>
    Private Function MobileLogCategoryMatches(rowCategory As String, requestedCategory As String) As Boolean
        Dim requested = NormalizeMobileLogCategory(requestedCategory)
        If requested = "全部" Then Return True
        Dim current = NormalizeMobileLogCategory(rowCategory)
        Return current = requested
    End Function

    ''' <summary>
    ''' Parses the value's string form, so Nothing or text such as "12.5" or "abc" returns fallback,
    ''' which defaults to 0.
    ''' </summary>
    Private Function SafeInteger(value As Object, Optional fallback As Integer = 0) As Integer
        If value Is Nothing Then Return fallback
        Dim result As Integer
        If Integer.TryParse(value.ToString(), result) Then Return result
        Return fallback
    End Function

    ''' <summary>
    ''' Returns "" for a null row, a row without a table, a missing column or any exception while
    ''' reading, so callers can treat empty as absent.
    ''' </summary>
    Private Function SafeColumnString(row As DataRow, columnName As String) As String
        Try
            If row Is Nothing OrElse row.Table Is Nothing Then Return ""
            If Not row.Table.Columns.Contains(columnName) Then Return ""
            Return SafeString(row(columnName))
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Keeps the text before the first dot and forces exactly three digits after it. For example,
    ''' "09:05:01.1234567" becomes "09:05:01.123" and "09:05:01.5" becomes "09:05:01.500". Text with
    ''' no dot is returned unchanged, and anything after a second dot is dropped.
    ''' </summary>
    Private Function NormalizeApLogTime(value As String) As String
        Dim text = SafeString(value)
        If text = "" Then Return "00:00:00.000"
        Dim parts = text.Split("."c)
        If parts.Length = 1 Then Return text
        Dim milliseconds As String = parts(1)
        If milliseconds.Length > 3 Then milliseconds = milliseconds.Substring(0, 3)
        If milliseconds.Length < 3 Then milliseconds = milliseconds.PadRight(3, "0"c)
        Return parts(0) & "." & milliseconds
    End Function

    ''' <summary>
    ''' Strips full-width and ASCII bracket characters before mapping, so "【APP】" becomes "APP".
    ''' Empty or account (any case) maps to 系統, and all maps to 全部.
    ''' </summary>
    Private Function NormalizeMobileLogCategory(value As String) As String
        Dim category = SafeString(value)
        category = category.
            Replace("【", "").
            Replace("】", "").
            Replace("[", "").
            Replace("]", "").
            Replace("「", "").
            Replace("」", "").
            Replace("『", "").
            Replace("』", "").
            Replace("（", "").
            Replace("）", "").
            Replace("(", "").
            Replace(")", "").
            Trim()
        If category = "" Then Return "系統"
        If category.Equals("account", StringComparison.OrdinalIgnoreCase) Then Return "系統"
        If category.Equals("all", StringComparison.OrdinalIgnoreCase) Then Return "全部"
        If category = "全部" Then Return "全部"
        Return category
    End Function

    ''' <summary>
    ''' Produces yyyyMMdd text: a date DateTime.TryParse accepts under the current culture is
    ''' reformatted. Otherwise dashes and slashes are removed and any eight-character result is
    ''' returned as is. Empty or other input falls back to today on the local clock.
    ''' </summary>
    Private Function NormalizeMobileLogDateForAp2(logDate As String) As String
        Dim text = If(logDate, "").Trim()
        If text = "" Then Return Now.ToString("yyyyMMdd")

        Dim dateValue As DateTime
        If DateTime.TryParse(text, dateValue) Then Return dateValue.ToString("yyyyMMdd")

        text = text.Replace("-", "").Replace("/", "")
        If text.Length = 8 Then Return text

        Return Now.ToString("yyyyMMdd")
    End Function
    ''' <summary>
    ''' Runs action on the UI thread and returns a Task that completes once it has run. From a
    ''' worker thread, the call is queued with BeginInvoke, and the TaskCompletionSource carries
    ''' success or the thrown exception back to the awaiter. On the UI thread it runs inline, so an
    ''' exception is raised directly instead of faulting the task.
    ''' </summary>
    Private Function RunOnUiThreadAsync(action As Action) As Task
        If InvokeRequired Then
            Dim tcs As New TaskCompletionSource(Of Boolean)()
            BeginInvoke(CType(Sub()
                                  Try
                                      action()
                                      tcs.TrySetResult(True)
                                  Catch ex As Exception
                                      tcs.TrySetException(ex)
                                  End Try
                              End Sub, Action))
            Return tcs.Task
        End If

        action()
        Return Task.CompletedTask
    End Function
    ''' <summary>
    ''' Tries Rows.Find first, which requires dt_Group_Signal to have a primary key. It then falls
    ''' back to a scan comparing trimmed 群組 values case-insensitively, so " Alpha " still finds
    ''' "alpha".
    ''' </summary>
    Private Function FindGroupSignalRow(groupName As String) As DataRow
        If String.IsNullOrWhiteSpace(groupName) Then Return Nothing

        Dim row = dt_Group_Signal.Rows.Find(groupName)
        If row IsNot Nothing Then Return row

        For Each candidate As DataRow In dt_Group_Signal.Rows
            Dim currentName = Convert.ToString(candidate("群組")).Trim()
            If String.Equals(currentName, groupName.Trim(), StringComparison.OrdinalIgnoreCase) Then
                Return candidate
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Copies one Boolean only when both the JSON property and the column exist, so a partial
    ''' settings payload leaves the other columns untouched.
    ''' </summary>
    Private Sub SetBooleanIfExists(row As DataRow, settings As JObject, jsonName As String, columnName As String)
        If Not settings.ContainsKey(jsonName) Then Exit Sub
        If Not row.Table.Columns.Contains(columnName) Then Exit Sub

        row(columnName) = settings.Value(Of Boolean)(jsonName)
    End Sub

#Region "TABLE"
    ''' <summary>
    ''' Recreates dt_brokerAcc keyed on accNO, which the Rows.Find calls below depend on. Calling it
    ''' again discards every existing row.
    ''' </summary>
    Public Sub CreatbrokerAcc()
        Try
            dt_brokerAcc = New DataTable("UserBrokerAcc")
            With dt_brokerAcc
                .Columns.Add("accNO", Type.GetType("System.String"))
                .Columns.Add("accUsed", Type.GetType("System.Boolean"))
                .PrimaryKey = New DataColumn() {.Columns("accNO")}
            End With
        Catch ex As Exception
            Log_Add("異常", "初始化淨值績效報告元件，" & ex.Message, False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Upserts one account: an unknown accNO gets a new row, and accUsed is written either way. Any
    ''' exception is caught with no further action.
    ''' </summary>
    Public Sub SetBrokerAcc(accNO As String, accUsed As Boolean)
        Try

            Dim row As DataRow = dt_brokerAcc.Rows.Find(accNO)

            ' 檢查是否找到對應的行
            If row Is Nothing Then
                ' 如果未找到，則添加一行
                row = dt_brokerAcc.NewRow()
                row("accNO") = accNO
                dt_brokerAcc.Rows.Add(row)
            End If
            ' 更新 accUsed 欄位
            row("accUsed") = accUsed
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Mirrors each entry of Cmb_Broker_Acc into dt_brokerAcc and marks as used only the entry
    ''' equal to the combo's current text. The whole method is skipped when CTLogin's skip-API box
    ''' is checked.
    ''' </summary>
    Public Sub SetBrokerAccALL()
        If CTLogin.CheckBox_SkipAPI.Checked = True Then Exit Sub
        For Each accNO As String In Cmb_Broker_Acc.Items
            Dim row As DataRow = dt_brokerAcc.Rows.Find(accNO)

            ' 檢查是否找到對應的行
            If row Is Nothing Then
                ' 如果未找到，則添加一行
                row = dt_brokerAcc.NewRow()
                row("accNO") = accNO
                dt_brokerAcc.Rows.Add(row)
            End If
            ' 更新 accUsed 欄位
            row("accUsed") = accNO = Cmb_Broker_Acc.Text
        Next

        ' Both calls run after the loop, once every listed account has its accUsed flag set.
        BtnStartMobileSync_Click()
        QueueFenvodexMobileOwnerRegistration(My.Settings.Licens_Mail, Cmb_Broker_Acc.Text)
    End Sub
    ''' <summary>
    ''' The snapshot is built inside the posted lambda, so ConvertToJSON_ALL reads the controls on
    ''' the UI thread when the message loop runs it, not at the time of the call.
    ''' </summary>
    Public Sub ToAPP_all()
        Try
            Dim userAction = "all"
            BeginInvoke(Sub() CTLogin.SetReturnToAPP(userAction, ConvertToJSON_ALL()))
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Sends the switch as the text "True" or "False" inside a mail/account wrapper. Unlike the
    ''' table pushes, this message has no from or action keys.
    ''' </summary>
    Public Sub ToAPP_switch()
        Try

            Dim userAction = "switch"

            Dim userdata = StringToJSON(userAction, Btn_Start2.Checked.ToString())
            CTLogin.SetReturnToAPP(userAction, userdata)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub ToAPP_report()
        Try
            Dim userAction = "report"
            ' Sends at most the last 100 rows of dt_AccReport, in reverse order.
            Dim userdata = ConvertToJSON1(userAction, FilterDataTable(dt_AccReport))
            CTLogin.SetReturnToAPP(userAction, userdata)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub ToAPP_brokeracc()
        Try
            Dim userAction = "brokeracc"
            ' Sends the whole broker-account table, including the accUsed flags set by
            ' SetBrokerAccALL.
            Dim userdata = ConvertToJSON1(userAction, dt_brokerAcc)
            CTLogin.SetReturnToAPP(userAction, userdata)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub ToAPP_accorder()
        Try
            Dim userAction = "accorder"
            ' Sends dt_Acc_List unfiltered, with no row cap.
            Dim userdata = ConvertToJSON1(userAction, dt_Acc_List)
            CTLogin.SetReturnToAPP(userAction, userdata)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub ToAPP_strategy()
        Try
            Dim userAction = "strategy"
            ' Sends dt_Group_Signal unfiltered, including the 模擬Check and 模擬Img columns that
            ' SyncAndLogChanges updates.
            Dim userdata = ConvertToJSON1(userAction, dt_Group_Signal)
            CTLogin.SetReturnToAPP(userAction, userdata)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ToAPP_orderandstrategy()
        Try
            Dim userAction = "orderandstrategy"
            ' Packs three tables into one message under the accorder, group and strategy keys,
            ' each value itself a JSON string.
            Dim userdata = ConvertToJSON2(userAction, dt_Acc_List, dt_Group_Signal, dt_Strategy)
            CTLogin.SetReturnToAPP(userAction, userdata)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ToAPP_Notify()
        Try
            Dim userAction = "notify"
            ' Selects only log rows whose 類別 is exactly 【APP】, capped at 99. The JSON is built on
            ' the calling thread, and only the send is posted to the UI thread.
            Dim notify = ConvertToJSON1(userAction, FilterDataTable(dt_Log, "類別='【APP】'"))
            BeginInvoke(Sub() CTLogin.SetReturnToAPP(userAction, notify))
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reverse then Take keeps the last 99 rows that Select returns, with the last one first. A bad
    ''' filter expression or any other failure yields an empty table with the same schema.
    ''' </summary>
    Public Function FilterDataTable(sourceTable As DataTable, filterExpression As String) As DataTable

        Dim filteredTable As DataTable = sourceTable.Clone()
        Try
            Dim filteredRows As DataRow() = sourceTable.Select(filterExpression)
            Dim recentRows = filteredRows.AsEnumerable().Reverse().Take(99)
            For Each row In recentRows
                filteredTable.ImportRow(row)
            Next
        Catch ex As Exception
            filteredTable = sourceTable.Clone()
        End Try
        Return filteredTable
    End Function


    ''' <summary>
    ''' Same as the filtered overload, but over all rows and capped at 100 rather than 99.
    ''' </summary>
    Public Function FilterDataTable(sourceTable As DataTable) As DataTable

        Dim filteredTable As DataTable = sourceTable.Clone()
        Try
            Dim filteredRows As DataRow() = sourceTable.Select()
            Dim recentRows = filteredRows.AsEnumerable().Reverse().Take(100)
            For Each row In recentRows
                filteredTable.ImportRow(row)
            Next
        Catch ex As Exception
            filteredTable = sourceTable.Clone()
        End Try
        Return filteredTable
    End Function

    ''' <summary>
    ''' The table is serialized first and stored as a string value, so the outer SerializeObject
    ''' escapes it and the receiver must parse the action's value a second time. Any failure returns
    ''' String.Empty, which the ToAPP_ callers send on unchanged.
    ''' </summary>
    Public Function ConvertToJSON1(userAction As String, userData As DataTable) As String
        Dim result As Dictionary(Of String, Object)

        Try
            ' 使用 JsonConvert.SerializeObject
            Dim dataJSON = JsonConvert.SerializeObject(userData)
            result = New Dictionary(Of String, Object) From {
                {"from", "AP"},
                {"mail", My.Settings.Apply_Mail},
                {"account", Cmb_Broker_Acc.Text},
                {"action", userAction},
                {userAction, dataJSON}
            }
            Return JsonConvert.SerializeObject(result)
        Catch ex As Exception
            ' 處理轉換錯誤
            Return String.Empty ' 或者根據您的需求返回適當的錯誤值
        End Try
    End Function
    Public Function ConvertToJSON2(userAction As String, userlist1 As DataTable, usergroup2 As DataTable, userstrategy3 As DataTable) As String
        Dim result As Dictionary(Of String, Object)

        Try
            ' Reads the mail setting and the combo text at call time, so the envelope always names
            ' the currently selected account.
            result = New Dictionary(Of String, Object) From {
                {"from", "AP"},
                {"mail", My.Settings.Apply_Mail},
                {"account", Cmb_Broker_Acc.Text},
                {"action", userAction},
                {"accorder", JsonConvert.SerializeObject(userlist1)},
                {"group", JsonConvert.SerializeObject(usergroup2)},
                {"strategy", JsonConvert.SerializeObject(userstrategy3)}
            }
            Return JsonConvert.SerializeObject(result)
        Catch ex As Exception
            ' 處理轉換錯誤
            Return String.Empty ' 或者根據您的需求返回適當的錯誤值
        End Try
    End Function

    Public Function ConvertToJSON_ALL() As String
        Dim result As Dictionary(Of String, Object)
        Try
            ' accountINFO is fetched from CTLogin once and cached in the field, and later
            ' snapshots reuse it while it stays non-empty.
            If accountINFO = "" Then accountINFO = CTLogin.AccountToJSON()
            Dim accMoney = AccountMoneyToJSON()

            ' notify here is a complete ConvertToJSON1 envelope nested as a string, one level
            ' deeper than the other table values beside it.
            result = New Dictionary(Of String, Object) From {
                {"from", "AP"},
                {"mail", My.Settings.Apply_Mail},
                {"account", Cmb_Broker_Acc.Text},
                {"action", "all"},
                {"basicinfo", accountINFO},
                {"accmoney", accMoney},
                {"brokeracc", JsonConvert.SerializeObject(dt_brokerAcc)},
                {"report", JsonConvert.SerializeObject(FilterDataTable(dt_AccReport))},
                {"switch", Btn_Start2.Checked.ToString()},
                {"accorder", JsonConvert.SerializeObject(dt_Acc_List)},
                {"group", JsonConvert.SerializeObject(dt_Group_Signal)},
                {"strategy", JsonConvert.SerializeObject(dt_Strategy)},
                {"notify", ConvertToJSON1("notify", FilterDataTable(dt_Log, "類別='【APP】'"))}
            }
            Return JsonConvert.SerializeObject(result)
        Catch ex As Exception
            ' 處理轉換錯誤
            Return String.Empty ' 或者根據您的需求返回適當的錯誤值
        End Try
    End Function
    ''' <summary>
    ''' Because the dictionary holds strings, every value, including booleans passed as text,
    ''' serializes as a JSON string.
    ''' </summary>
    Public Function StringToJSON(stringName As String, StringMsg As String) As String
        Dim result As Dictionary(Of String, String)
        Try
            result = New Dictionary(Of String, String) From {
                {"mail", My.Settings.Apply_Mail},
                {"account", Cmb_Broker_Acc.Text},
                {stringName, StringMsg}
            }
            Return JsonConvert.SerializeObject(result)
        Catch ex As Exception
            ' 處理轉換錯誤
            Return String.Empty ' 或者根據您的需求返回適當的錯誤值
        End Try
    End Function
    ''' <summary>
    ''' Produces just the single key and value, with no mail or account wrapper.
    ''' </summary>
    Public Function StringToJSON2(stringName As String, StringMsg As String) As String
        Dim result As Dictionary(Of String, String)
        Try
            result = New Dictionary(Of String, String) From {
                {stringName, StringMsg}
            }
            Return JsonConvert.SerializeObject(result)
        Catch ex As Exception
            ' 處理轉換錯誤
            Return String.Empty ' 或者根據您的需求返回適當的錯誤值
        End Try
    End Function
    ''' <summary>
    ''' Applies the app's simulation flag to one group. Only when it differs from 模擬Check is a log
    ''' line written and both the flag and its 模擬Img icon updated. An unknown group changes nothing,
    ''' yet the signal-count refresh and the full push to the app still run every time.
    ''' </summary>
    Public Sub SyncAndLogChanges(groupName As String, groupCheck As String)
        Try

            Dim existingRow = dt_Group_Signal.Rows.Find(groupName)
            If existingRow Is Nothing Then
            Else

                If Not existingRow("模擬Check").Equals(groupCheck) Then
                    Dim log As String
                    If groupCheck Then
                        log = $"手機APP已將【{existingRow("群組")}】切換為模擬交易模式"
                    Else
                        log = $"手機APP已關閉【{existingRow("群組")}】的模擬交易模式"
                    End If
                    Log_Add("系統", log, False, False)

                    ' ImageConverter turns the chosen resource bitmap into a Byte array, the form
                    ' the 模擬Img column holds.
                    Dim imgconvert As New ImageConverter()
                    existingRow("模擬Check") = groupCheck
                    existingRow("模擬Img") = imgconvert.ConvertTo(If(groupCheck = True, My.Resources.checkbox_circle_fill_y, My.Resources.checkbox_blank_circle_line_g), Type.GetType("System.Byte[]"))
                End If
            End If
            ' AcceptChanges marks every group row unchanged, so later change tracking starts from
            ' this state.
            dt_Group_Signal.AcceptChanges()
            Update_Acc_SignalQty()

            ToAPP_all()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds a setswitch request as if sent from the app and hands it to CTLogin.SetReturnToAPP
    ''' with APP as the action, the same entry point the outbound pushes use.
    ''' </summary>
    Public Sub APPtestswitch()
        Dim testdata As New Dictionary(Of String, String) From {
        {"from", "APP"},
        {"action", "setswitch"},
        {"mail", My.Settings.Apply_Mail},
        {"account", Cmb_Broker_Acc.Text},
        {"switch", True}
    }

        ' 將字典轉換為 JSON
        Dim jsonString = JsonConvert.SerializeObject(testdata)

        ' 呼叫 SetReturnToAPP 方法
        CTLogin.SetReturnToAPP("APP", jsonString)

    End Sub

    ''' <summary>
    ''' Echoes the current dt_Group_Signal back as a setgroup request, with the table as a nested
    ''' JSON string under group.
    ''' </summary>
    Public Sub APPtestGroup()
        Dim testJsonGroup = JsonConvert.SerializeObject(dt_Group_Signal)
        Dim testdata As New Dictionary(Of String, String) From {
        {"from", "APP"},
        {"action", "setgroup"},
        {"mail", My.Settings.Apply_Mail},
        {"account", Cmb_Broker_Acc.Text},
        {"group", testJsonGroup}
    }
        Dim jsonString = JsonConvert.SerializeObject(testdata)

        CTLogin.SetReturnToAPP("APP", jsonString)

    End Sub
    ''' <summary>
    ''' A getall request carries only the envelope fields and no payload.
    ''' </summary>
    Public Sub APPtestAlL()
        Dim testdata As New Dictionary(Of String, String) From {
            {"from", "APP"},
            {"action", "getall"},
            {"mail", My.Settings.Apply_Mail},     ' 您的郵件地址
            {"account", Cmb_Broker_Acc.Text}         ' 您的帳號
        }


        ' 對 testdata 進行 JSON 序列化
        Dim jsonString As String = JsonConvert.SerializeObject(testdata)

        ' 發送 API 請求
        CTLogin.SetReturnToAPP("APP", jsonString)
    End Sub
    ''' <summary>
    ''' With On Error Resume Next, a failing statement is skipped rather than raising. The anonymous
    ''' type's property names become the JSON keys, and the values are the labels' display text, not
    ''' parsed numbers.
    ''' </summary>
    Public Function AccountMoneyToJSON() As String
        On Error Resume Next
        Dim dataValue = New With {
                               .權益總數TWD = Lab_Acc_Money_NTD.Text,
                               .未平損益TWD = Lab_Acc_Profit_NTD.Text,
                               .累計盈虧TWD = Lab_Acc_SumProfit_NTD.Text,
                               .權益總數USD = Lab_Acc_Money_USD.Text,
                               .未平損益USD = Lab_Acc_Profit_USD.Text,
                               .累計盈虧USD = Lab_Acc_SumProfit_USD.Text}
        Return JsonConvert.SerializeObject(dataValue)
    End Function


    ''' <summary>
    ''' Turning the button on never opens trading directly: the check is reverted on the message
    ''' loop and the 免責聲明 action center is shown instead. Turning it off calls SetTradingSwitch at
    ''' once.
    ''' </summary>
    Private Sub Btn_Start2_Click(sender As Object, e As EventArgs) Handles Btn_Start2.Click
        With CType(sender, Guna2GradientButton)
            Select Case .Checked
                Case True
                    BeginInvoke(Sub() Btn_Start2.Checked = False)

                    CTActionCenter.SetActionCenter("免責聲明", "", "")
                Case False
                    SetTradingSwitch(False, "手動關閉交易")
            End Select
        End With
    End Sub

    Public Sub SetTradingSwitch(Open As Boolean, msg As String)
        ' againStart records whether SelfSwitch was false before this call, and only then does
        ' opening run CorrectionSyncOrder. SelfSwitch ends false only for 手動關閉交易, so any other
        ' message leaves it true.
        Dim againStart As Boolean = Not SelfSwitch
        SelfSwitch = If(msg = "手動關閉交易", False, True)

        ' 系統登出 skips persisting, so the saved 交易開關 value is kept across a logout-driven close.
        If msg <> "系統登出" Then SetUserConfig("交易開關", Open)

        ' Closing leaves Timer_Runing in whatever state it already had.
        If Open = True And Timer_Runing.Enabled = False Then Timer_Runing.Start()
        StartStatus = Open
        Btn_Close.Checked = Open
        Btn_Start2.Checked = Open
        Btn_Start2.Text = If(Open = True, "交易進行中", "已停止交易")

        ' Whether the log entry notifies depends on the start or stop shortcut setting, chosen by
        ' the direction of the switch.
        Log_Add("系統", msg, If(Open = True, My.Settings.ShortCut_StartNotice, My.Settings.ShortCut_StopNotice), False)

        If Open = True Then
            CTBackup.SaveAutoBackup()
        End If

        If Open And againStart Then
            CorrectionSyncOrder(msg)
        End If

        ' Runs on every open, regardless of againStart, and before the new switch state is pushed
        ' to the app.
        If Open Then SetChangeSettlementNew2()

        ToAPP_switch()
    End Sub
    ''' <summary>
    ''' Lets other code set SelfSwitch directly, which changes whether the next open through
    ''' SetTradingSwitch counts as a fresh start.
    ''' </summary>
    Public Sub SetSelSwitch(ByVal switch As Boolean)
        SelfSwitch = switch
    End Sub
    Public Function GetSelSwitch() As Boolean
        Return SelfSwitch
    End Function

    ''' <summary>
    ''' Dispatches on the sender's Name. Btn_Close returns at once because its action lives in the
    ''' MouseUp handler. Each popup has moving turned off while Top and Left are set, and back on
    ''' after Show.
    ''' </summary>
    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_ShortCut.Click, Btn_Close.Click, Btn_Msg.Click, Btn_Notice.Click
        With CType(sender, Guna2CircleButton)
            Select Case .Name
                Case "Btn_Close"
                    Exit Sub
                Case "Btn_ShortCut"
                    SetOpacityScreen(CTShortCut)
                    With CTShortCut
                        .SetMoveStatus(False)
                        .Top = Me.Top + 71
                        .Left = Me.Left + Me.Width - 334
                        .Opacity = 1
                        .Show()
                        .SetMoveStatus(True)
                    End With
                Case "Btn_Msg"
                    SetOpacityScreen(CTMessages)
                    With CTMessages
                        ' 與 CTShortCut 同位置：表單上緣下 71、右緣往內 334 (CTOpacityScreen 依此跟隨)
                        .SetMoveStatus(False)
                        .Top = Me.Top + 71
                        .Left = Me.Left + Me.Width - 334
                        .Opacity = 1
                        .Show()
                        .SetMoveStatus(True)
                    End With
                Case "Btn_Notice"
                    SetOpacityScreen(CTMessagesNotice)
                    With CTMessagesNotice
                        .SetMoveStatus(False)
                        .Top = Me.Top + 71
                        .Left = Me.Left + Me.Width - 334
                        .Opacity = 1
                        .Show()
                        .SetMoveStatus(True)
                    End With
                Case "Btn_winMin"
                    Me.WindowState = FormWindowState.Minimized
            End Select
        End With
    End Sub
    ''' <summary>
    ''' A left click asks for logout through the action center, and any other button minimizes the
    ''' window.
    ''' </summary>
    Private Sub Btn_Close_MouseUp(sender As Object, e As MouseEventArgs) Handles Btn_Close.MouseUp
        If e.Button = MouseButtons.Left Then
            CTActionCenter.SetActionCenter("系統登出", "", "")
        Else
            Me.WindowState = FormWindowState.Minimized
        End If
    End Sub
#End Region
#End Region

End Class

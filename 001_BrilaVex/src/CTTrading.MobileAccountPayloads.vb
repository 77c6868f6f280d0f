' Turns the form's broker and account controls, balance labels and the shared tables dt_Acc_List,
' dt_Group_Signal and dt_Strategy into Newtonsoft JObject payloads for accounts, balances,
' positions and strategy groups. BuildPositionItems calls ResolveStrategyNamesByProductCode to tag
' each position with its groups, and BuildStrategyGroupItems calls BuildStableStrategyGroupId, the
' two order-type normalizers and BuildStrategyMemberItems for each group row. The Safe* helpers
' convert cells without throwing, turning Nothing, DBNull or unparsable text into 0, False, an
' empty string or a caller default. Several methods read or write WinForms controls, so they
' belong on the UI thread; OnMobileBindingListReceived marshals itself there.
Imports System.Windows.Markup
Imports LiveCharts
Imports LiveCharts.Wpf
Imports MasterFutTradeCS.Var
Imports MasterFutTradeCS.Controller
Imports Newtonsoft.Json.Linq
Imports System.Security.Cryptography
Imports System.Net.Http
Imports System.Text
Imports System.IO

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Besides returning the account identity, this writes the combined name into
    ''' Setup_DeviceBroker as a side effect. The name is broker and account joined by one space, so
    ''' broker "X" with account "123" gives "X 123".
    ''' </summary>
    Private Function GetCurrentAccountUiState() As JObject
        Dim targetAccount As String = Cmb_Broker_Acc.Text.Trim()
        Dim brokerName As String = CircleBtn_Broker.Text.Trim()
        Dim accountName As String = brokerName & " " & targetAccount

        Setup_DeviceBroker.Text = $"目前帳號：{accountName}"

        Return New JObject(
                    New JProperty("accountId", targetAccount),
                    New JProperty("brokerName", brokerName),
                    New JProperty("accountName", accountName))
    End Function
    ''' <summary>
    ''' Every entry gets the same fixed mode "live" and state "online"; only isActive varies. Items
    ''' that are Nothing or blank after trimming are skipped, so the list can be shorter than the
    ''' combo box's item count, which is used only as the initial capacity.
    ''' </summary>
    Private Function BuildBrokerAccountItems() As List(Of JObject)
        Dim brokerName As String = CircleBtn_Broker.Text.Trim()
        Dim currentAccount As String = Cmb_Broker_Acc.Text.Trim()
        Dim items As New List(Of JObject)(Cmb_Broker_Acc.Items.Count)

        For Each item As Object In Cmb_Broker_Acc.Items
            If item Is Nothing Then Continue For

            Dim accountId As String = item.ToString().Trim()
            If accountId = "" Then Continue For

            Dim accountName As String = brokerName & " " & accountId
            ' The comparison ignores case, so "ab12" in the list matches "AB12" typed in the combo
            ' box, and more than one entry can be active if the items differ only by case.
            Dim isActive As Boolean = String.Equals(accountId, currentAccount, StringComparison.OrdinalIgnoreCase)

            items.Add(New JObject(
                New JProperty("accountId", accountId),
                New JProperty("accountName", accountName),
                New JProperty("brokerName", brokerName),
                New JProperty("mode", "live"),
                New JProperty("isActive", isActive),
                New JProperty("state", "online")))
        Next

        Return items
    End Function

    ''' <summary>
    ''' The top-level currency, equity and PnL fields repeat the TWD figures, and the balances array
    ''' carries both TWD and USD. A label that fails to parse contributes 0 rather than stopping the
    ''' build.
    ''' </summary>
    Private Function BuildAccountSummaryPayload(
                            accountId As String,
                            accountName As String,
                            brokerName As String,
                            tradingState As String,
                            screenState As String) As JObject

        ' One timestamp is taken here and shared by the summary and both balance entries, so they
        ' always carry the same updatedAt.
        Dim updatedAt As String = DateTimeOffset.Now.ToString("o")

        Dim taiwanEquity As Decimal = SafeDecimalText(Lab_Acc_Money_NTD.Text)
        Dim taiwanUnrealizedPnl As Decimal = SafeDecimalText(Lab_Acc_Profit_NTD.Text)
        Dim taiwanAccumulatedPnl As Decimal = SafeDecimalText(Lab_Acc_SumProfit_NTD.Text)

        Dim usEquity As Decimal = SafeDecimalText(Lab_Acc_Money_USD.Text)
        Dim usUnrealizedPnl As Decimal = SafeDecimalText(Lab_Acc_Profit_USD.Text)
        Dim usAccumulatedPnl As Decimal = SafeDecimalText(Lab_Acc_SumProfit_USD.Text)

        Return New JObject(
                    New JProperty("accountId", accountId),
                    New JProperty("accountName", accountName),
                    New JProperty("brokerName", brokerName),
                    New JProperty("currency", "TWD"),
                    New JProperty("equity", taiwanEquity),
                    New JProperty("unrealizedPnl", taiwanUnrealizedPnl),
                    New JProperty("accumulatedPnl", taiwanAccumulatedPnl),
                    New JProperty("tradingState", tradingState),
                    New JProperty("screenState", screenState),
                    New JProperty("balances", New JArray(
                        BuildAccountBalancePayload(
                            "TWD",
                            taiwanEquity,
                            taiwanUnrealizedPnl,
                            taiwanAccumulatedPnl,
                            taiwanEquity,
                            updatedAt),
                        BuildAccountBalancePayload(
                            "USD",
                            usEquity,
                            usUnrealizedPnl,
                            usAccumulatedPnl,
                            usEquity,
                            updatedAt)
                    )),
                    New JProperty("updatedAt", updatedAt))
    End Function

    ''' <summary>
    ''' Commas are stripped before parsing, so "1,234.50" becomes 1234.50. Decimal.TryParse uses the
    ''' current culture, and anything it rejects, such as "--", gives 0D, the same as Nothing,
    ''' DBNull or blank text.
    ''' </summary>
    Private Function SafeDecimalText(value As Object) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0D

        Dim sourceText As String = value.ToString().Trim()
        If sourceText = "" Then Return 0D

        sourceText = sourceText.Replace(",", "")

        Dim parsed As Decimal
        If Decimal.TryParse(sourceText, parsed) Then
            Return parsed
        End If

        Return 0D
    End Function

    ''' <summary>
    ''' This overload takes no arguments and builds nothing itself: it starts
    ''' PublishAccountSummarySafelyAsync and returns without waiting for that task to finish.
    ''' </summary>
    Private Sub BuildAccountSummaryPayload()
        Dim publishTask As Task = PublishAccountSummarySafelyAsync()
    End Sub

    Private Function BuildAccountBalancePayload(
                            currency As String,
                            equity As Decimal,
                            unrealizedPnl As Decimal,
                            accumulatedPnl As Decimal,
                            availableBalance As Decimal,
                            updatedAt As String) As JObject

        Return New JObject(
                    New JProperty("currency", currency),
                    New JProperty("equity", equity),
                    New JProperty("unrealizedPnl", unrealizedPnl),
                    New JProperty("accumulatedPnl", accumulatedPnl),
                    New JProperty("availableBalance", availableBalance),
                    New JProperty("updatedAt", updatedAt))
    End Function

    ''' <summary>
    ''' Runs when a bindings list message arrives and may be called from a non-UI thread.
    ''' </summary>
    Private Sub OnMobileBindingListReceived(Message As JObject)
        If Me.InvokeRequired Then
            ' BeginInvoke queues the same method on the UI thread and returns at once. The Return
            ' below stops the off-thread call from touching controls.
            Me.BeginInvoke(New Action(Of JObject)(AddressOf OnMobileBindingListReceived), Message)
            Return
        End If

        ' A missing "bindings" key, or one that is not a JSON array, is treated as an empty list,
        ' so the card count is set to 0.
        Dim list As JArray = TryCast(Message("bindings"), JArray)
        If list Is Nothing Then
            list = New JArray()
        End If

        UpdateMobileBindingCardCount(list.Count)
    End Sub


    ''' <summary>
    ''' Reads each position row of dt_Acc_List. A Nothing or empty table gives an empty list.
    ''' </summary>
    Private Function BuildPositionItems(accountId As String) As List(Of JObject)
        Dim dt As DataTable = dt_Acc_List
        Dim items As New List(Of JObject)(If(dt Is Nothing, 0, dt.Rows.Count))

        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Return items
        End If

        ' Column ordinals are looked up once, before the loop, so each row is read by index
        ' instead of by name.
        Dim marketIndex As Integer = dt.Columns("市場").Ordinal
        Dim exchangeIndex As Integer = dt.Columns("交易所").Ordinal
        Dim commodityIndex As Integer = dt.Columns("商品").Ordinal
        Dim contractMonthIndex As Integer = dt.Columns("合約月份").Ordinal
        Dim productCodeIndex As Integer = dt.Columns("代碼").Ordinal
        Dim avgPriceIndex As Integer = dt.Columns("均價").Ordinal
        Dim signalQtyIndex As Integer = dt.Columns("訊號").Ordinal
        Dim stockQtyIndex As Integer = dt.Columns("庫存").Ordinal
        Dim updatedAtIndex As Integer = dt.Columns("更新時間").Ordinal
        Dim stateIndex As Integer = dt.Columns("狀態").Ordinal
        Dim sourceSeqIndex As Integer = dt.Columns("序號").Ordinal

        For Each ROW As DataRow In dt.Rows
            Dim productCode As String = SafeString(ROW(productCodeIndex))
            ' Rows without a product code are skipped, because the code forms part of the item id
            ' and keys the strategy-name lookup.
            If productCode = "" Then Continue For

            Dim signalQty As Integer = SafeInt(ROW(signalQtyIndex))
            Dim stockQty As Integer = SafeInt(ROW(stockQtyIndex))
            ' A row is "normal" only when its 狀態 cell is true and the signal quantity equals the
            ' stock quantity. For example, signal 3 and stock 1 give diffQty 2 and state
            ' "mismatch", and so does signal 0 and stock 0 with a false state.
            Dim diffQty As Integer = signalQty - stockQty
            Dim openState As Boolean = SafeBool(ROW(stateIndex))
            Dim state As String = If(openState AndAlso diffQty = 0, "normal", "mismatch")
            ' This scans all of dt_Group_Signal for every position row.
            Dim strategyNames As String = ResolveStrategyNamesByProductCode(productCode)

            items.Add(New JObject From {
                {"id", accountId & ":" & productCode},
                {"accountId", accountId},
                {"market", SafeString(ROW(marketIndex))},
                {"exchange", SafeString(ROW(exchangeIndex))},
                {"commodity", SafeString(ROW(commodityIndex))},
                {"contractMonth", SafeString(ROW(contractMonthIndex))},
                {"productCode", productCode},
                {"strategyName", strategyNames},
                {"avgPrice", SafeDecimal(ROW(avgPriceIndex))},
                {"signalQty", signalQty},
                {"stockQty", stockQty},
                {"diffQty", diffQty},
                {"state", state},
                {"sourceSeq", SafeLong(ROW(sourceSeqIndex))},
                {"updatedAt", NormalizeDateTimeText(ROW(updatedAtIndex))}
            })
        Next
        Return items
    End Function

    ''' <summary>
    ''' Collects the 群組 values of every dt_Group_Signal row whose 代碼 equals the given product code.
    ''' It drops blanks and repeats, keeps first-seen order and joins them with "、". Rows for groups
    ''' A, B and A give "A、B"; no match gives "".
    ''' </summary>
    Private Function ResolveStrategyNamesByProductCode(productCode As String) As String
        If dt_Group_Signal Is Nothing OrElse dt_Group_Signal.Rows.Count = 0 Then Return ""
        Dim groupNames As New List(Of String)()

        For Each ROW As DataRow In dt_Group_Signal.Rows
            Dim rowProductCode As String = SafeString(ROW("代碼"))
            If rowProductCode <> productCode Then Continue For

            Dim groupName As String = SafeString(ROW("群組"))
            If groupName <> "" AndAlso Not groupNames.Contains(groupName) Then
                groupNames.Add(groupName)
            End If
        Next

        Return String.Join("、", groupNames)
    End Function
    ''' <summary>
    ''' Trims the result, so a cell of "  TX  " compares and serializes as "TX".
    ''' </summary>
    Private Function SafeString(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return ""
        Return value.ToString().Trim()
    End Function
    ''' <summary>
    ''' Integer.TryParse rejects fractions, so a cell of "2.5" gives 0, not 2. SafeLong and
    ''' SafeDecimal below follow the same fallback pattern.
    ''' </summary>
    Private Function SafeInt(value As Object) As Integer
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0
        Dim result As Integer
        If Integer.TryParse(value.ToString(), result) Then Return result
        Return 0
    End Function
    Private Function SafeLong(value As Object) As Long
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0L
        Dim result As Long
        If Long.TryParse(value.ToString(), result) Then Return result
        Return 0L
    End Function
    Private Function SafeDecimal(value As Object) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0D
        Dim result As Decimal
        If Decimal.TryParse(value.ToString(), result) Then Return result
        Return 0D
    End Function
    ''' <summary>
    ''' A real Boolean is returned as is. Text must be "True" or "False" in any case, so "1", "Y" or
    ''' "on" all give False.
    ''' </summary>
    Private Function SafeBool(value As Object) As Boolean
        If value Is Nothing OrElse value Is DBNull.Value Then Return False
        If TypeOf value Is Boolean Then Return CBool(value)
        Dim result As Boolean
        If Boolean.TryParse(value.ToString(), result) Then Return result
        Return False
    End Function
    ''' <summary>
    ''' Returns ISO 8601 round-trip text. Blank or unparsable input falls back to the current time,
    ''' so updatedAt is never empty. A parsed value without an offset gets the local machine's
    ''' offset.
    ''' </summary>
    Private Function NormalizeDateTimeText(value As Object) As String
        Dim text As String = SafeString(value)
        If text = "" Then Return DateTimeOffset.Now.ToString("o")
        Dim result As DateTime
        If DateTime.TryParse(text, result) Then Return New DateTimeOffset(result).ToString("o")
        Return DateTimeOffset.Now.ToString("o")
    End Function

    ''' <summary>
    ''' Builds one item per dt_Group_Signal row that has a group name. Rows are not merged, so a
    ''' group that spans several rows yields several items.
    ''' </summary>
    Private Function BuildStrategyGroupItems(accountId As String) As List(Of JObject)
        Dim items As New List(Of JObject)()
        If dt_Group_Signal Is Nothing OrElse dt_Group_Signal.Rows.Count = 0 Then
            Return items
        End If

        For Each row As DataRow In dt_Group_Signal.Rows
            Dim groupName As String = SafeString(row("群組"))
            If groupName = "" Then Continue For

            Dim productCode As String = SafeString(row("代碼"))
            Dim productName As String = SafeString(row("商品"))
            Dim brokerName As String = SafeString(row("Broker"))
            Dim strategyQty As Integer = SafeInt(row("Qty"))
            Dim signal As Integer = SafeInt(row("訊號"))
            ' The multiplier is at least 1, so 0, a negative number or unparsable text all become
            ' 1.
            Dim multiple As Integer = Math.Max(1, SafeInt(row("倍數")))
            Dim proportionalText As String = SafeString(row("下單類別"))
            Dim orderMethod As String = SafeString(row("委託方式"))
            Dim groupId As String = BuildStableStrategyGroupId(row)

            Dim item As New JObject
            item.Add("id", groupId)
            item.Add("groupId", groupId)
            item.Add("accountId", accountId)
            item.Add("brokerName", brokerName)
            item.Add("group", groupName)
            item.Add("name", groupName)
            item.Add("market", SafeString(row("市場")))
            item.Add("exchange", SafeString(row("交易所")))
            ' Falls back to the product code when the 商品 cell is blank.
            item.Add("product", If(productName <> "", productName, productCode))
            item.Add("contractMonth", SafeString(row("合約月份")))
            item.Add("productCode", productCode)
            item.Add("quote", SafeString(row("報價")))
            item.Add("strategyQty", strategyQty)
            item.Add("signal", signal)
            ' position and hasPosition both come from the signal, so a signal of -2 gives position
            ' -2 and hasPosition True.
            item.Add("position", signal)
            item.Add("hasPosition", signal <> 0)
            item.Add("state", If(SafeBool(row("狀態Check")), "running", "stopped"))
            item.Add("simulated", SafeBool(row("模擬Check")))
            item.Add("lots", multiple)
            item.Add("multiple", multiple)
            ' maxLots and accountMaxLots read the same Max cell but use different defaults: when
            ' Max is missing or unparsable, maxLots takes the multiplier and accountMaxLots takes
            ' 1.
            item.Add("maxLots", SafeIntOrDefault(row("Max"), multiple))
            item.Add("orderType", NormalizeStrategyOrderType(orderMethod))
            ' Compares the trimmed 下單類別 cell with "P" exactly, so a lowercase "p" is not treated
            ' as proportional, unlike the order-method checks.
            item.Add("proportional", proportionalText = "P")
            item.Add("ratioValue", SafeString(row("Ratio")))
            item.Add("enableMaxLimit", SafeBool(row("UseMax")))
            item.Add("accountMaxLots", SafeIntOrDefault(row("Max"), 1))
            item.Add("strategyMaxLots", SafeInt(row("STQty")))
            item.Add("correction", SafeBool(row("校正部位Switch")))
            item.Add("dayTradeHalf", SafeBool(row("當沖減半Switch")))
            ' Also true when the order method is "P", which keeps this flag consistent with
            ' orderType "rangeMarket". This comparison upper-cases its input, as
            ' NormalizeStrategyOrderType does.
            item.Add("priceRangeMarket", SafeBool(row("範圍市價Switch")) OrElse orderMethod.Trim().ToUpperInvariant() = "P")
            item.Add("marketClose", SafeBool(row("市價平倉Switch")))
            item.Add("enableConcession", SafeBool(row("讓點Switch")))
            ' The concession is sent as decimal text rather than a number; an unparsable cell
            ' becomes "0".
            item.Add("concession", SafeDecimal(row("讓點")).ToString())
            item.Add("enableUnfilledCancel", SafeBool(row("未成刪單Switch")))
            item.Add("enableUnfilledToMarket", SafeBool(row("未成轉市價Switch")))
            item.Add("seconds", SafeInt(row("秒數")))
            item.Add("sourceSeq", SafeLong(row("序號")))
            item.Add("members", BuildStrategyMemberItems(groupName))
            item.Add("updatedAt", DateTimeOffset.Now.ToString("o"))

            ' The settings block holds display strings built from the same cells as the typed
            ' fields above. Changing a typed field will not update this text unless it is changed
            ' here too.
            item("settings") = New JObject From {
                {"product", productCode},
                {"lots", $"策略部位 {strategyQty} × 倍數 {multiple}，下單訊號 {signal}"},
                {"order", NormalizeStrategyOrderTypeText(orderMethod)},
                {"risk", If(SafeBool(row("UseMax")), $"上限口數 {SafeString(row("Max"))}", "未啟用上限口數")},
                {"mode", If(proportionalText = "P", $"比例下單 {SafeString(row("Ratio"))}", "一般下單")}
            }
            ' The rollover values are passed through as they stand, apart from trimming and the
            ' numeric and boolean conversions.
            item("rollover") = New JObject From {
                {"date", SafeString(row("換倉日期"))},
                {"displayDate", SafeString(row("換倉日期顯示"))},
                {"time", SafeString(row("換倉時間"))},
                {"contract", SafeString(row("次月合約"))},
                {"productCode", SafeString(row("次月代碼"))},
                {"leadDays", SafeLong(row("提前天數"))},
                {"marketRollover", SafeBool(row("市價轉倉Boolean"))}
            }
            items.Add(item)
        Next

        Return items
    End Function
    ''' <summary>
    ''' A positive 序號 gives an id such as "strategy_42". Otherwise the id is the first 12 lowercase
    ''' hex digits of the SHA-1 of the UTF-8 group name, so it is stable across runs but shared by
    ''' every unsequenced row with the same group name.
    ''' </summary>
    Private Function BuildStableStrategyGroupId(row As DataRow) As String
        Dim sourceSeq As Long = SafeLong(row("序號"))
        If sourceSeq > 0 Then
            Return "strategy_" & sourceSeq.ToString()
        End If

        Dim groupName As String = SafeString(row("群組"))

        Using sha1 As SHA1 = SHA1.Create()
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(groupName)
            Dim hash As Byte() = sha1.ComputeHash(bytes)
            Return "strategy_" & BitConverter.ToString(hash).Replace("-", "").Substring(0, 12).ToLowerInvariant()
        End Using
    End Function
    ''' <summary>
    ''' Matching ignores case and surrounding spaces. Blank or unknown methods map to "market".
    ''' NormalizeStrategyOrderTypeText below maps the same codes to display text, so the two must
    ''' change together.
    ''' </summary>
    Private Function NormalizeStrategyOrderType(orderMethod As String) As String
        Select Case orderMethod.Trim().ToUpperInvariant()
            Case "M"
                Return "market"
            Case "P"
                Return "rangeMarket"
            Case "L"
                Return "limit"
            Case Else
                Return "market"
        End Select
    End Function

    Private Function NormalizeStrategyOrderTypeText(orderMethod As String) As String
        Select Case orderMethod.Trim().ToUpperInvariant()
            Case "M"
                Return "市價"
            Case "P"
                Return "範圍市價"
            Case "L"
                Return "限價"
            Case Else
                Return "市價"
        End Select
    End Function

    ''' <summary>
    ''' Like SafeInt, except that Nothing, DBNull and unparsable text give the caller's default
    ''' instead of 0.
    ''' </summary>
    Private Function SafeIntOrDefault(value As Object, defaultValue As Integer) As Integer
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        Dim result As Integer
        If Integer.TryParse(value.ToString(), result) Then Return result
        Return defaultValue
    End Function
    ''' <summary>
    ''' dt_Strategy holds one column per group name and may hold a matching column named group name
    ''' plus "Ranking". A table without a column for the group gives an empty array.
    ''' </summary>
    Private Function BuildStrategyMemberItems(GroupName As String) As JArray
        Dim members As New JArray()
        If dt_Strategy Is Nothing OrElse dt_Strategy.Rows.Count = 0 Then
            Return members
        End If

        If Not HasColumn(dt_Strategy, GroupName) Then
            Return members
        End If

        Dim rankingColumnName As String = GroupName & "Ranking"

        For Each row As DataRow In dt_Strategy.Rows
            Dim groupValue As String = SafeString(row(GroupName))
            Dim ranking As Integer = If(HasColumn(dt_Strategy, rankingColumnName), SafeInt(row(rankingColumnName)), 0)

            ' A strategy row belongs to the group when its group cell is non-blank or its ranking
            ' is above 0. With group "A", a row with a blank "A" cell but ARanking 3 is included
            ' with ranking 3.
            If groupValue = "" AndAlso ranking <= 0 Then Continue For

            Dim strategyName As String = SafeString(row("策略"))
            ' Rows without a strategy name are skipped, because the name serves as the member id.
            If strategyName = "" Then Continue For

            members.Add(New JObject(
                    New JProperty("id", strategyName),
                    New JProperty("strategyName", strategyName),
                    New JProperty("product", SafeString(row("商品"))),
                    New JProperty("entryDate", SafeString(row("進場日期"))),
                    New JProperty("entryAvgPrice", SafeDecimal(row("進場均價"))),
                    New JProperty("position", SafeDecimal(row("當前部位"))),
                    New JProperty("pnl", SafeDecimal(row("目前損益"))),
                    New JProperty("quote", SafeDecimal(row("報價"))),
                    New JProperty("maxLots", SafeDecimal(row("最大口數"))),
                    New JProperty("path", SafeString(row("Path"))),
                    New JProperty("performanceValue", SafeDecimal(row("績效值"))),
                    New JProperty("state", If(SafeBool(row("狀態Status")), "running", "stopped")),
                    New JProperty("statusNote", SafeString(row("狀態備註"))),
                    New JProperty("ranking", ranking),
                    New JProperty("updateSeconds", SafeInt(row("更新時間"))),
                    New JProperty("updatedAt", DateTimeOffset.Now.ToString("o"))))
        Next
        Return members
    End Function

    ''' <summary>
    ''' Returns False for a Nothing table instead of throwing, which lets BuildStrategyMemberItems
    ''' probe optional columns.
    ''' </summary>
    Private Function HasColumn(Table As DataTable, ColumnName As String) As Boolean
        Return Table IsNot Nothing AndAlso Table.Columns.Contains(ColumnName)
    End Function
End Class

' Turns the form's order table, the account report table and saved XML log files into JSON objects
' for a mobile client. Order rows are flattened into objects with normalized type, side, state and
' timestamp, and report rows become performance points sorted by time. Log rows come from an XML
' file for the requested date, loaded into dt_Log3 using dt_Log's schema. Separate summary and
' paged views are built from rows supplied by LoadMobileLogRowsFromApLog. Most timestamps are
' written in the round-trip "o" format, and the current time is used whenever a value cannot be
' parsed.
Imports System.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports MasterFutTradeCS
Imports MLApi_Fut_GWQrySSO
Imports MLApi_Fut_SpdySSO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports WebSocket4Net

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one JSON object per meaningful row of dt_OrderNo for the given account, returning an
    ''' empty list when the table is missing or empty.
    ''' </summary>
    Private Function BuildOrderItems(accountId As String) As List(Of JObject)
        Dim dataTable = dt_OrderNo

        ' The list capacity is set to the row count up front, since at most one item is produced
        ' per row.
        Dim items As New List(Of JObject)(If(dataTable Is Nothing, 0, dataTable.Rows.Count))
        If dataTable Is Nothing OrElse dataTable.Rows.Count = 0 Then Return items

        ' Column positions are looked up once by name, outside the loop, so every listed column
        ' must exist in dt_OrderNo or the Ordinal access fails before any row is read.
        Dim idxState = dataTable.Columns("狀態").Ordinal
        Dim idxMarket = dataTable.Columns("市場").Ordinal
        Dim idxExchange = dataTable.Columns("交易所").Ordinal
        Dim idxContractMonth = dataTable.Columns("合約月份").Ordinal
        Dim idxCommodity = dataTable.Columns("商品").Ordinal
        Dim idxProductCode = dataTable.Columns("代碼").Ordinal
        Dim idxOrderType = dataTable.Columns("委託方式").Ordinal
        Dim idxSide = dataTable.Columns("買賣別").Ordinal
        Dim idxOrderNo = dataTable.Columns("委託書號").Ordinal
        Dim idxOrderPrice = dataTable.Columns("委託價格").Ordinal
        Dim idxOrderQty = dataTable.Columns("委託數量").Ordinal
        Dim idxFilledPrice = dataTable.Columns("成交價格").Ordinal
        Dim idxFilledQty = dataTable.Columns("成交數量").Ordinal
        Dim idxPlatform = dataTable.Columns("交易平台").Ordinal
        Dim idxRodConfirm = dataTable.Columns("ROD確認").Ordinal
        Dim idxRodType = dataTable.Columns("ROD方式").Ordinal
        Dim idxRodSeconds = dataTable.Columns("ROD秒數").Ordinal
        Dim idxCancelType = dataTable.Columns("刪單方式").Ordinal
        Dim idxCancelTime = dataTable.Columns("刪單時間").Ordinal
        Dim idxUpdateDate = dataTable.Columns("更新日期").Ordinal
        Dim idxUpdateTime = dataTable.Columns("更新時間").Ordinal
        Dim idxRiskClear = dataTable.Columns("資控清倉").Ordinal
        Dim idxMarketRoll = dataTable.Columns("市價轉倉").Ordinal
        Dim idxSyncFill = dataTable.Columns("同步補單").Ordinal
        Dim idxTimestamp = dataTable.Columns("時間戳記").Ordinal
        Dim idxMessage = dataTable.Columns("交易訊息").Ordinal

        For Each row As DataRow In dataTable.Rows
            Dim orderNo = SafeString(row(idxOrderNo))
            Dim productCode = SafeString(row(idxProductCode))
            ' A row with neither an order number nor a product code cannot form a stable id, so it
            ' is skipped.
            If orderNo = "" AndAlso productCode = "" Then Continue For

            Dim rawState = SafeString(row(idxState))
            Dim orderQty = SafeInt(row(idxOrderQty))
            Dim filledQty = SafeInt(row(idxFilledQty))

            ' The normalized state and the raw state text are both emitted, so clients can fall
            ' back to the original label when normalization gives "unknown".
            items.Add(New JObject(
                New JProperty("id", BuildOrderSnapshotId(accountId, orderNo, productCode, row(idxTimestamp))),
                New JProperty("accountId", accountId),
                New JProperty("market", SafeString(row(idxMarket))),
                New JProperty("exchange", SafeString(row(idxExchange))),
                New JProperty("contractMonth", SafeString(row(idxContractMonth))),
                New JProperty("commodity", SafeString(row(idxCommodity))),
                New JProperty("productCode", productCode),
                New JProperty("orderType", NormalizeOrderType(row(idxOrderType))),
                New JProperty("side", NormalizeOrderSide(row(idxSide))),
                New JProperty("orderNo", orderNo),
                New JProperty("orderPrice", SafeDecimal(row(idxOrderPrice))),
                New JProperty("orderQty", orderQty),
                New JProperty("filledPrice", SafeDecimal(row(idxFilledPrice))),
                New JProperty("filledQty", filledQty),
                New JProperty("platform", SafeString(row(idxPlatform))),
                New JProperty("state", NormalizeOrderState(rawState, orderQty, filledQty)),
                New JProperty("rawState", rawState),
                New JProperty("rodConfirm", SafeBool(row(idxRodConfirm))),
                New JProperty("rodType", SafeString(row(idxRodType))),
                New JProperty("rodSeconds", SafeInt(row(idxRodSeconds))),
                New JProperty("cancelType", SafeString(row(idxCancelType))),
                New JProperty("cancelTime", SafeString(row(idxCancelTime))),
                New JProperty("riskClear", SafeBool(row(idxRiskClear))),
                New JProperty("marketRoll", SafeBool(row(idxMarketRoll))),
                New JProperty("syncFill", SafeBool(row(idxSyncFill))),
                New JProperty("message", SafeString(row(idxMessage))),
                New JProperty("updatedAt", NormalizeOrderUpdatedAt(row(idxTimestamp), row(idxUpdateDate), row(idxUpdateTime)))
            ))
        Next

        Return items
    End Function

    ''' <summary>
    ''' Prefers the order number for a stable id, giving "account:order:orderNo". Without one, it
    ''' falls back to product code plus the normalized timestamp text, which changes whenever the
    ''' timestamp does.
    ''' </summary>
    Private Function BuildOrderSnapshotId(accountId As String, orderNo As String, productCode As String, timestampValue As Object) As String
        If Not String.IsNullOrWhiteSpace(orderNo) Then
            Return accountId & ":order:" & orderNo
        End If

        Dim updatedAt = NormalizeDateTimeText(timestampValue)
        Return accountId & ":order:" & productCode & ":" & updatedAt
    End Function

    ''' <summary>
    ''' Matching is by substring, and 範圍 is tested before 市價, so a label containing both maps to
    ''' range_market rather than market.
    ''' </summary>
    Private Function NormalizeOrderType(value As Object) As String
        Dim text = SafeString(value)
        If text.Contains("範圍") Then Return "range_market"
        If text.Contains("市價") Then Return "market"
        If text.Contains("限價") Then Return "limit"
        Return "unknown"
    End Function

    ''' <summary>
    ''' Accepts either the Chinese side character or a bare letter in any case ("b" gives "B"), and
    ''' returns an empty string when neither matches.
    ''' </summary>
    Private Function NormalizeOrderSide(value As Object) As String
        Dim text = SafeString(value)
        If text.Contains("買") OrElse text.ToUpperInvariant() = "B" Then Return "B"
        If text.Contains("賣") OrElse text.ToUpperInvariant() = "S" Then Return "S"
        Return ""
    End Function

    ''' <summary>
    ''' Text markers for failure and cancellation win over quantities, so a row whose state mentions
    ''' 刪 is "cancelled" even if partly filled. Otherwise quantities decide: orderQty 5 with
    ''' filledQty 5 gives "filled", filledQty 2 gives "partial_filled". Only when nothing is filled
    ''' do the 成交 and submission markers apply, so orderQty 0, filledQty 0 and raw text with 成交
    ''' still gives "filled".
    ''' </summary>
    Private Function NormalizeOrderState(rawState As String, orderQty As Integer, filledQty As Integer) As String
        If rawState.Contains("失敗") OrElse rawState.Contains("錯誤") OrElse rawState.Contains("拒絕") Then Return "failed"
        If rawState.Contains("刪") OrElse rawState.Contains("取消") Then Return "cancelled"
        If orderQty > 0 AndAlso filledQty >= orderQty Then Return "filled"
        If filledQty > 0 Then Return "partial_filled"
        If rawState.Contains("成交") Then Return "filled"
        If rawState.Contains("委託") OrElse rawState.Contains("送出") OrElse rawState.Contains("等待") Then Return "submitted"
        Return "unknown"
    End Function

    ''' <summary>
    ''' Tries, in order: a DateTime timestamp, then timestamp text that parses, then the update date
    ''' and time columns joined with a space, and finally the current time. Each result uses the
    ''' local offset in "o" format.
    ''' </summary>
    Private Function NormalizeOrderUpdatedAt(timestampValue As Object, updateDateValue As Object, updateTimeValue As Object) As String
        If timestampValue IsNot Nothing AndAlso timestampValue IsNot DBNull.Value Then
            If TypeOf timestampValue Is DateTime Then
                Return New DateTimeOffset(CType(timestampValue, DateTime)).ToString("o")
            End If
            Dim parsedTimestamp As DateTime
            If DateTime.TryParse(timestampValue.ToString(), parsedTimestamp) Then
                Return New DateTimeOffset(parsedTimestamp).ToString("o")
            End If
        End If

        Dim updateDate = SafeString(updateDateValue)
        Dim updateTime = SafeString(updateTimeValue)
        ' Trim lets a lone date or a lone time parse, and makes two empty parts collapse to "" so
        ' the parse is skipped.
        Dim combined = (updateDate & " " & updateTime).Trim()
        If combined <> "" Then
            Dim parsed As DateTime
            If DateTime.TryParse(combined, parsed) Then
                Return New DateTimeOffset(parsed).ToString("o")
            End If
        End If

        Return DateTimeOffset.Now.ToString("o")
    End Function

    ''' <summary>
    ''' Sets _lastPublishedLogRowIndex back to -1, meaning nothing published yet, in three cases:
    ''' the day has changed, dt_Log has no rows, or the stored index is past the last row. When the
    ''' day changes, the date is also updated and the other checks are skipped.
    ''' </summary>
    Private Sub ResetLogPublishCursorIfNeeded()
        If _lastPublishedLogDate <> Date.Today Then
            _lastPublishedLogDate = Date.Today
            _lastPublishedLogRowIndex = -1
            Return
        End If

        If dt_Log Is Nothing OrElse dt_Log.Rows.Count = 0 Then
            _lastPublishedLogRowIndex = -1
            Return
        End If

        If _lastPublishedLogRowIndex >= dt_Log.Rows.Count Then
            _lastPublishedLogRowIndex = -1
            Return
        End If

    End Sub

    ''' <summary>
    ''' Returns an empty list when no candidate file exists, the XML cannot be read, or it has no
    ''' rows, so callers never see an exception from a missing or broken file.
    ''' </summary>
    Private Function BuildMobileLogItemsFromDtLog(logDate As String) As List(Of JObject)
        Dim items As New List(Of JObject)()
        Dim apLogDate = NormalizeMobileLogDateForAp(logDate)
        Dim displayLogDate = NormalizeMobileLogDateForDisplay(logDate)
        ' dt_Log3 is reused across calls. The first time, it is cloned from dt_Log so it has the
        ' same columns without data; later calls clear it, so rows from an earlier date do not
        ' leak into this one.
        If dt_Log3 Is Nothing Then
            dt_Log3 = dt_Log.Clone()
        Else
            dt_Log3.Clear()
        End If

        Dim logDirectory = Path.Combine(Application.StartupPath, "Log")
        ' The compact yyyyMMdd name is tried before the caller's raw date text, each with and
        ' without ".xml", and the first existing path wins.
        Dim candidatePaths = {
            Path.Combine(logDirectory, apLogDate),
            Path.Combine(logDirectory, apLogDate & ".xml"),
            Path.Combine(logDirectory, logDate),
            Path.Combine(logDirectory, logDate & ".xml")
        }
        Dim logFilePath = candidatePaths.FirstOrDefault(Function(path) My.Computer.FileSystem.FileExists(path))
        If String.IsNullOrWhiteSpace(logFilePath) Then
            Return items
        End If

        Try
            dt_Log3.ReadXml(logFilePath)
        Catch ex As Exception
            Return items
        End Try

        If dt_Log3.Rows.Count = 0 Then
            Return items
        End If

        For Each logDr As DataRow In dt_Log3.Rows
            Dim category = SafeString(logDr("類別"))
            Dim message = SafeString(logDr("訊息"))
            Dim rowDate = SafeString(logDr("日期"))
            Dim rowTime = SafeString(logDr("時間"))
            ' Rows without a message are dropped. Missing category, date or time get defaults so
            ' every emitted item has all five fields.
            If category = "" Then
                category = "系統"
            End If
            If message = "" Then
                Continue For
            End If
            If rowDate = "" Then rowDate = displayLogDate
            If rowTime = "" Then rowTime = "00:00:00"
            items.Add(New JObject(
                New JProperty("date", rowDate),
                New JProperty("time", rowTime),
                New JProperty("category", category),
                New JProperty("content", message),
                New JProperty("createdAt", BuildLogOccurredAt(rowDate, rowTime))
            ))
        Next

        Return items
    End Function

    ''' <summary>
    ''' A parsable date becomes yyyyMMdd to match log file names; otherwise dashes and slashes are
    ''' removed, so "12-34" becomes "1234".
    ''' </summary>
    Private Function NormalizeMobileLogDateForAp(logDate As String) As String
        Dim parsedDate As Date
        If Date.TryParse(logDate, parsedDate) Then
            Return parsedDate.ToString("yyyyMMdd")
        End If

        Return SafeString(logDate).Replace("-", "").Replace("/", "")
    End Function

    ''' <summary>
    ''' A parsable date is reformatted as yyyy/MM/dd; unparsable text is returned unchanged.
    ''' </summary>
    Private Function NormalizeMobileLogDateForDisplay(logDate As String) As String
        Dim parsedDate As Date
        If Date.TryParse(logDate, parsedDate) Then
            Return parsedDate.ToString("yyyy/MM/dd")
        End If

        Return SafeString(logDate)
    End Function

    ''' <summary>
    ''' Combines a date and a time string into a local "o" timestamp, returning the current time if
    ''' either part cannot be parsed.
    ''' </summary>
    Private Function BuildLogOccurredAt(dateValue As Object, timeValue As Object) As String
        Dim datePart = SafeString(dateValue)
        Dim timePart = SafeString(timeValue)
        If datePart = "" Then
            Return DateTimeOffset.Now.ToString("o")
        End If
        Dim parsedDate As Date
        ' An 8-digit date is parsed exactly as yyyyMMdd with the invariant culture, because a
        ' general culture-based parse would not read that compact form reliably.
        If datePart.Length = 8 AndAlso IsNumeric(datePart) Then
            If Not Date.TryParseExact(datePart, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, parsedDate) Then
                Return DateTimeOffset.Now.ToString("o")
            End If
        ElseIf Not Date.TryParse(datePart, parsedDate) Then
            Return DateTimeOffset.Now.ToString("o")
        End If
        Dim parsedTime As Date
        ' An empty time uses Date.Today, whose time of day is midnight, so the result is the start
        ' of the given day.
        If timePart = "" Then
            parsedTime = Date.Today
        ElseIf Not Date.TryParse(timePart, parsedTime) Then
            Return DateTimeOffset.Now.ToString("o")
        End If

        ' Only the calendar fields of parsedDate and the clock fields of parsedTime are taken. The
        ' date that TryParse attaches to a time-only string is therefore discarded.
        Dim occurredAt = New DateTime(parsedDate.Year, parsedDate.Month, parsedDate.Day, parsedTime.Hour, parsedTime.Minute, parsedTime.Second, parsedTime.Millisecond, DateTimeKind.Local)
        Return New DateTimeOffset(occurredAt).ToString("o")
    End Function

    ''' <summary>
    ''' Maps each dt_AccReport row to a performance point keyed by account and occurrence time, then
    ''' sorts the points by their occurredAt text.
    ''' </summary>
    Private Function BuildPerformanceItems(accountId As String) As List(Of JObject)
        Dim items As New List(Of JObject)()
        If dt_AccReport Is Nothing OrElse dt_AccReport.Rows.Count = 0 Then
            Return items
        End If

        ' As with orders, every named report column must exist, or the Ordinal lookup fails.
        Dim idxRecordDate = dt_AccReport.Columns("紀錄日期").Ordinal
        Dim idxDate = dt_AccReport.Columns("日期").Ordinal
        Dim idxTime = dt_AccReport.Columns("時間").Ordinal
        Dim idxStartBalance = dt_AccReport.Columns("起始餘額").Ordinal
        Dim idxCurrentBalance = dt_AccReport.Columns("當前餘額").Ordinal
        Dim idxDailyPnl = dt_AccReport.Columns("當日損益").Ordinal
        Dim idxAccumulatedPnl = dt_AccReport.Columns("累計損益").Ordinal
        Dim idxPnlPercent = dt_AccReport.Columns("損益").Ordinal
        Dim idxWinLoss = dt_AccReport.Columns("勝負").Ordinal
        Dim idxWinRate = dt_AccReport.Columns("勝率").Ordinal
        Dim idxDisplayTime = dt_AccReport.Columns("時間轉換").Ordinal

        For Each row As DataRow In dt_AccReport.Rows
            Dim occurredAt = BuildReportOccurredAt(row(idxDate), row(idxTime))
            Dim recordDate = SafeString(row(idxRecordDate))
            If recordDate = "" AndAlso occurredAt = "" Then Continue For

            ' The id joins the account with occurredAt, so two rows with the same date and time
            ' share an id. updatedAt is the moment this list was built, not a value from the row.
            Dim item As New JObject From {
                {"id", accountId & ":" & occurredAt},
                {"accountId", accountId},
                {"recordDate", recordDate},
                {"occurredAt", occurredAt},
                {"displayTime", SafeString(row(idxDisplayTime))},
                {"startBalance", SafeDecimal(row(idxStartBalance))},
                {"currentBalance", SafeDecimal(row(idxCurrentBalance))},
                {"dailyPnl", SafeDecimal(row(idxDailyPnl))},
                {"accumulatedPnl", SafeDecimal(row(idxAccumulatedPnl))},
                {"pnlPercent", SafeDecimal(row(idxPnlPercent))},
                {"winLoss", SafeInt(row(idxWinLoss))},
                {"winRate", SafeDecimal(row(idxWinRate))},
                {"updatedAt", DateTimeOffset.Now.ToString("o")}
            }
            items.Add(item)
        Next

        ' Sorting the "o" strings gives chronological order while all values share one offset.
        Return items.OrderBy(Function(Item) Item.Value(Of String)("occurredAt")).ToList()
    End Function

    ''' <summary>
    ''' Builds a timestamp from the date part of dateValue plus the time of day of timeValue. A null
    ''' date, or any conversion that throws, gives the current time; a null time gives midnight.
    ''' </summary>
    Private Function BuildReportOccurredAt(dateValue As Object, timeValue As Object) As String
        Try
            If dateValue Is Nothing OrElse dateValue Is DBNull.Value Then
                Return DateTimeOffset.Now.ToString("o")
            End If

            Dim datePart As Date = CDate(dateValue).Date
            Dim timePart As TimeSpan = TimeSpan.Zero
            If timeValue IsNot Nothing AndAlso timeValue IsNot DBNull.Value Then
                timePart = CDate(timeValue).TimeOfDay
            End If

            Dim occurredAt = datePart.Add(timePart)
            Return New DateTimeOffset(occurredAt).ToString("o")
        Catch
            Return DateTimeOffset.Now.ToString("o")
        End Try
    End Function

    ''' <summary>
    ''' Summarizes the day's log rows: a total, a count per category (blank counts as 系統), the
    ''' number of 異常 rows and the latest occurredAt.
    ''' </summary>
    Private Function BuildMobileLogSummaryFromApLog(logDate As String) As JObject
        Dim rows = LoadMobileLogRowsFromApLog(logDate)
        Dim counts As New JObject()
        Dim latestAt = ""
        Dim abnormalTotal As Integer = 0

        For Each row As JObject In rows
            Dim category = SafeString(row("category"))
            If category = "" Then category = "系統"
            ' Reading a missing key from the JObject feeds SafeInteger the fallback 0, so the
            ' first row of a category records 1.
            counts(category) = SafeInteger(counts(category), 0) + 1
            If category = "異常" Then abnormalTotal += 1

            Dim occurredAt = SafeString(row("occurredAt"))
            ' Ordinal string comparison finds the latest "o" timestamp when offsets match.
            ' latestAt stays "" if no row has one.
            If occurredAt <> "" AndAlso String.CompareOrdinal(occurredAt, latestAt) > 0 Then
                latestAt = occurredAt
            End If
        Next

        Return New JObject(
            New JProperty("total", rows.Count),
            New JProperty("abnormalTotal", abnormalTotal),
            New JProperty("latestAt", latestAt),
            New JProperty("counts", counts)
        )
    End Function

    ''' <summary>
    ''' Returns one page of log rows, newest first, after optional category and keyword filters. The
    ''' cursor is a plain row offset written as text.
    ''' </summary>
    Private Function BuildMobileLogPageFromApLog(logDate As String, Optional category As String = "", Optional keyword As String = "", Optional cursor As String = "", Optional pageSize As Integer = 30) As JObject
        Dim rows = LoadMobileLogRowsFromApLog(logDate)
        Dim selectedCategoryKey = SafeString(category).Trim()
        ' An empty category means 全部, which disables category filtering. Any other value is passed
        ' through NormalizeMobileLogCategory before comparing.
        Dim selectedCategory = If(selectedCategoryKey = "", "全部", NormalizeMobileLogCategory(selectedCategoryKey))
        Dim searchText = SafeString(keyword).Trim()
        ' pageSize is clamped: 0 or less becomes 30 and anything above 100 becomes 100.
        If pageSize <= 0 Then pageSize = 30
        If pageSize > 100 Then pageSize = 100
        If selectedCategory <> "全部" Then
            rows = rows.Where(Function(row) SafeString(row("category")) = selectedCategory).ToList()
        End If
        If searchText <> "" Then
            ' The keyword is a case-sensitive substring match against category, content or the
            ' occurredAt text, so partial times can be searched.
            rows = rows.Where(Function(row)
                                  Return SafeString(row("category")).Contains(searchText) OrElse
                                         SafeString(row("content")).Contains(searchText) OrElse
                                         SafeString(row("occurredAt")).Contains(searchText)
                              End Function).ToList()
        End If
        rows = rows.OrderByDescending(Function(row) SafeString(row("occurredAt"))).ToList()
        ' A cursor that SafeInteger cannot read as an integer uses the fallback 0, and negatives
        ' are raised to 0. For example, with 75 matching rows and pageSize 30, cursor "30" returns
        ' rows 30 to 59, nextCursor "60" and hasMore true. Cursor "60" returns 15 rows, nextCursor
        ' "" and hasMore false.
        Dim cursorOffset = SafeInteger(cursor, 0)
        If cursorOffset < 0 Then cursorOffset = 0
        Dim pagedItems = rows.Skip(cursorOffset).Take(pageSize).ToList()
        Dim nextOffset = cursorOffset + pagedItems.Count
        Dim hasMore = nextOffset < rows.Count

        ' total counts the filtered rows, not all rows for the day. The original cursor text is
        ' echoed back as given.
        Return New JObject(
            New JProperty("items", New JArray(pagedItems)),
            New JProperty("total", rows.Count),
            New JProperty("pageSize", pageSize),
            New JProperty("cursor", cursor),
            New JProperty("nextCursor", If(hasMore, nextOffset.ToString(), "")),
            New JProperty("hasMore", hasMore),
            New JProperty("category", selectedCategory),
            New JProperty("search", searchText)
        )
    End Function

End Class

' Turns raw open-interest reply lines into classified records and folds them into one collection
' result with separate domestic and overseas outcomes. CapitalOpenInterestLine reads
' market-specific column positions and labels each line as data, no-data, end-of-data, skipped
' status or failed. CapitalOpenInterestSnapshot takes those lines through Accept, routing them by
' market. Evaluate, called with the caller's current UTC time, applies the domestic timeout and
' the overseas grace period, and is the only place the collection becomes Succeeded. Once the
' state leaves Collecting, Accept refuses every further line, and the row tables are published
' only after success.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Collections.ObjectModel
Imports System.Globalization

''' <summary>
''' Classifies one capital OI reply line against the column layout of each market.
''' </summary>
''' <remarks>
''' COLUMNS must stay index based because domestic and overseas differ. Domestic:
''' 2 Symbol 3 BuySell 4 Quantity 6 AveragePrice.
''' Overseas: 3 Symbol 5 BuySell 6 Quantity 8 AveragePrice.
''' </remarks>
Public NotInheritable Class CapitalOpenInterestLine

    ''' <summary>Minimum field counts for one data row in each market.</summary>
    Public Const DomesticMinimumFields As Integer = 7
    ''' <summary>
    ''' Each minimum is one more than the highest column index read later: domestic reads up to
    ''' index 6 and overseas up to index 8. A shorter split array is reported as Failed before any
    ''' indexed read could go out of range.
    ''' </summary>
    Public Const OverseasMinimumFields As Integer = 9

    ''' <summary>
    ''' Failure reasons quote at most this many characters of the raw line. For a 100-character
    ''' line, the first 80 characters are kept and an ellipsis is appended.
    ''' </summary>
    Private Const ReasonRawTextLimit As Integer = 80

    ''' <summary>
    ''' Instances are built only by the shared helpers. Data lines fill the four field texts,
    ''' overseas Skipped lines fill StatusCode, and Failed lines fill Reason. Every other slot holds
    ''' an empty string, never Nothing.
    ''' </summary>
    Private Sub New(
            market As CapitalOpenInterestMarket,
            kind As CapitalOpenInterestLineKind,
            rawText As String,
            symbolText As String,
            buySellText As String,
            quantityText As String,
            averagePriceText As String,
            reason As String,
            statusCode As String)
        Me.Market = market
        Me.Kind = kind
        Me.RawText = rawText
        Me.SymbolText = symbolText
        Me.BuySellText = buySellText
        Me.QuantityText = quantityText
        Me.AveragePriceText = averagePriceText
        Me.Reason = reason
        Me.StatusCode = statusCode
    End Sub

    Public ReadOnly Property Market As CapitalOpenInterestMarket
    Public ReadOnly Property Kind As CapitalOpenInterestLineKind
    Public ReadOnly Property RawText As String
    Public ReadOnly Property SymbolText As String
    Public ReadOnly Property BuySellText As String
    Public ReadOnly Property QuantityText As String
    Public ReadOnly Property AveragePriceText As String
    Public ReadOnly Property Reason As String
    Public ReadOnly Property StatusCode As String

    ''' <summary>
    ''' The market decides how the same text is read. For example, "@@,0" is a Skipped status line
    ''' for overseas. For domestic it falls through to the field-count check and fails, because 2
    ''' fields is fewer than 7.
    ''' </summary>
    Public Shared Function ClassifyDomestic(rawText As String) As CapitalOpenInterestLine
        Return Classify(CapitalOpenInterestMarket.Domestic, rawText)
    End Function

    Public Shared Function ClassifyOverseas(rawText As String) As CapitalOpenInterestLine
        Return Classify(CapitalOpenInterestMarket.Overseas, rawText)
    End Function

    Private Shared Function Classify(
            market As CapitalOpenInterestMarket,
            rawText As String) As CapitalOpenInterestLine

        ' A null reply is handled like an empty one, so it becomes a Failed blank-reply line
        ' instead of throwing.
        Dim raw As String = If(rawText, String.Empty)
        Dim text As String = raw.Trim()

        If text.Length = 0 Then
            Return FailedLine(market, raw, "空白回傳")
        End If
        ' The marker prefixes are checked on the trimmed text before any splitting. A line
        ' starting with "##", "M999" or "M003" is classified by its prefix alone, whatever commas
        ' follow.
        If text.StartsWith("##", StringComparison.Ordinal) Then
            Return [Simple](market, CapitalOpenInterestLineKind.EndOfData, raw)
        End If
        If text.StartsWith("M999", StringComparison.Ordinal) Then
            Return FailedLine(market, raw, "M999 查詢錯誤")
        End If
        If text.StartsWith("M003", StringComparison.Ordinal) Then
            Return [Simple](market, CapitalOpenInterestLineKind.NoData, raw)
        End If

        Dim fields As String() = raw.Split(","c)
        ' Splitting the untrimmed raw text always yields at least one element, so fields(0) exists
        ' even when the line has no comma.
        Dim replyCode As String = fields(0).Trim()

        ' A first field of exactly "001" means no data in both markets.
        If String.Equals(replyCode, "001", StringComparison.Ordinal) Then
            Return [Simple](market, CapitalOpenInterestLineKind.NoData, raw)
        End If

        ' The overseas status line keeps its trimmed second field as StatusCode. A bare "@@" gives
        ' an empty status, which AcceptOverseas accepts without changing any state.
        If market = CapitalOpenInterestMarket.Overseas AndAlso
           String.Equals(replyCode, "@@", StringComparison.Ordinal) Then

            Dim statusCode As String =
                If(fields.Length > 1, fields(1).Trim(), String.Empty)
            Return New CapitalOpenInterestLine(
                market, CapitalOpenInterestLineKind.Skipped, raw,
                String.Empty, String.Empty, String.Empty,
                String.Empty, String.Empty, statusCode)
        End If

        ' Example: the overseas line "a,b,c" splits into 3 fields, fewer than 9. It fails with
        ' both counts quoted in the reason.
        Dim minimum As Integer =
            If(market = CapitalOpenInterestMarket.Domestic,
               DomesticMinimumFields, OverseasMinimumFields)
        If fields.Length < minimum Then
            Return FailedLine(
                market, raw,
                "欄位不足（" & fields.Length.ToString(CultureInfo.InvariantCulture) &
                " 欄，至少 " & minimum.ToString(CultureInfo.InvariantCulture) & " 欄）")
        End If

        ' These positions follow the layouts listed in the class remarks. A change to one market's
        ' columns must also keep its minimum field count above the new highest index.
        Dim symbolIndex As Integer =
            If(market = CapitalOpenInterestMarket.Domestic, 2, 3)
        Dim buySellIndex As Integer =
            If(market = CapitalOpenInterestMarket.Domestic, 3, 5)
        Dim quantityIndex As Integer =
            If(market = CapitalOpenInterestMarket.Domestic, 4, 6)
        Dim averagePriceIndex As Integer =
            If(market = CapitalOpenInterestMarket.Domestic, 6, 8)

        ' The symbol is tested after trimming, but the Data line stores the untrimmed field.
        Dim symbolText As String = fields(symbolIndex).Trim()
        If symbolText.Length = 0 Then
            Return FailedLine(market, raw, "商品代碼空白")
        End If

        ' The quantity text is kept as received. TryParseNumber trims its own copy, so surrounding
        ' spaces do not cause rejection.
        Dim quantityText As String = fields(quantityIndex)
        Dim quantity As Double
        If Not TryParseNumber(quantityText, quantity) Then
            Return FailedLine(market, raw, "數量不是數字")
        End If
        ' Quantities beyond 32767 are rejected.
        If Math.Abs(quantity) > 32767.0 Then
            ' The comparison uses the absolute value, so -40000 fails just like 40000, while
            ' exactly 32767 passes.
            Return FailedLine(market, raw, "數量超出範圍")
        End If

        ' The average price only has to parse; it has no range limit. The buy/sell column is never
        ' checked, so any text, even empty, is carried through.
        Dim averagePriceText As String = fields(averagePriceIndex)
        Dim averagePrice As Double
        If Not TryParseNumber(averagePriceText, averagePrice) Then
            Return FailedLine(market, raw, "均價不是數字")
        End If

        ' The parsed quantity and price are discarded, and only raw field texts are stored, so
        ' consumers must parse them again.
        Return New CapitalOpenInterestLine(
            market, CapitalOpenInterestLineKind.Data, raw, fields(symbolIndex),
            fields(buySellIndex), quantityText, averagePriceText,
            String.Empty, String.Empty)
    End Function

    ''' <summary>
    ''' Blank text fails outright. Otherwise the trimmed text is parsed with invariant culture and
    ''' float style, so "1.5e3" yields 1500. Results of NaN or infinity are rejected even when the
    ''' parse itself succeeds.
    ''' </summary>
    Private Shared Function TryParseNumber(value As String, ByRef result As Double) As Boolean
        If value Is Nothing OrElse value.Trim().Length = 0 Then
            Return False
        End If
        If Double.TryParse(value.Trim(), NumberStyles.Float,
                           CultureInfo.InvariantCulture, result) = False Then
            Return False
        End If
        Return Not Double.IsNaN(result) AndAlso Not Double.IsInfinity(result)
    End Function

    ''' <summary>
    ''' Builds a line that carries only market, kind and raw text, for markers that have no columns.
    ''' </summary>
    Private Shared Function [Simple](
            market As CapitalOpenInterestMarket,
            kind As CapitalOpenInterestLineKind,
            text As String) As CapitalOpenInterestLine

        Return New CapitalOpenInterestLine(
            market, kind, text, String.Empty, String.Empty, String.Empty,
            String.Empty, String.Empty, String.Empty)
    End Function

    Private Shared Function FailedLine(
            market As CapitalOpenInterestMarket,
            text As String,
            reason As String) As CapitalOpenInterestLine

        ' The excerpt is cut from the untrimmed text, so leading spaces count toward the
        ' 80-character limit.
        Dim excerpt As String =
            If(text.Length > ReasonRawTextLimit,
               text.Substring(0, ReasonRawTextLimit) & "…", text)
        Return New CapitalOpenInterestLine(
            market, CapitalOpenInterestLineKind.Failed, text, String.Empty,
            String.Empty, String.Empty, String.Empty, reason & "：" & excerpt,
            String.Empty)
    End Function

End Class

''' <summary>
''' Tracks one capital QUERY,OI request with market specific completion rules.
''' </summary>
''' <remarks>
''' Domestic completes on its end-of-data line. Overseas completes on its own
''' end-of-data or no-data line, or is marked not updated after a quiet period
''' following domestic completion.
''' It stays GUI agnostic and injects time so behavior is deterministic.
''' </remarks>
Public NotInheritable Class CapitalOpenInterestSnapshot

    ''' <summary>Maximum time to wait for the domestic completion marker.</summary>
    Public Shared ReadOnly DomesticTimeout As TimeSpan = TimeSpan.FromSeconds(10)

    ''' <summary>Quiet period after domestic completion that triggers the success gate.</summary>
    Public Shared ReadOnly OverseasGraceAfterDomestic As TimeSpan = TimeSpan.FromSeconds(3)

    ''' <summary>
    ''' Rows are appended only while their side is Pending. They stay hidden behind DomesticRows and
    ''' OverseasRows until the collection succeeds.
    ''' </summary>
    Private ReadOnly domesticRowsList As New List(Of CapitalOpenInterestLine)()
    Private ReadOnly overseasRowsList As New List(Of CapitalOpenInterestLine)()
    ''' <summary>
    ''' Set when the domestic end marker is accepted. The overseas grace period in Evaluate is
    ''' measured from this moment.
    ''' </summary>
    Private domesticCompletedAtUtc As DateTime
    ''' <summary>
    ''' Domestic content comes from a Data or NoData line. Overseas content comes from a Data line
    ''' or a status "0" line. An end marker that arrives before any content is handled as a failure,
    ''' not a completion.
    ''' </summary>
    Private domesticHasContent As Boolean
    Private overseasHasContent As Boolean
    Private domesticStateValue As CapitalOpenInterestSideState
    Private overseasStateValue As CapitalOpenInterestSideState
    Private stateValue As CapitalOpenInterestSnapshotState
    Private failureReasonValue As String
    Private overseasReasonValue As String
    Private domesticNoDataValue As Boolean
    Private overseasNoDataValue As Boolean

    ''' <summary>
    ''' The start time is the reference for the domestic timeout in Evaluate. A null account code is
    ''' stored as an empty string.
    ''' </summary>
    Public Sub New(startedAtUtc As DateTime, accountCode As String)
        Me.StartedAtUtc = startedAtUtc
        Me.AccountCode = If(accountCode, String.Empty)
        Me.DomesticState = CapitalOpenInterestSideState.Pending
        Me.OverseasState = CapitalOpenInterestSideState.Pending
        Me.State = CapitalOpenInterestSnapshotState.Collecting
        Me.FailureReason = String.Empty
        Me.OverseasReason = String.Empty
    End Sub

    Public ReadOnly Property StartedAtUtc As DateTime
    Public ReadOnly Property AccountCode As String

    ''' <summary>
    ''' All state setters are private, so states change only through the Mark methods, Reject,
    ''' Accept and Evaluate.
    ''' </summary>
    Public Property DomesticState As CapitalOpenInterestSideState
        Get
            Return domesticStateValue
        End Get
        Private Set(value As CapitalOpenInterestSideState)
            domesticStateValue = value
        End Set
    End Property

    Public Property OverseasState As CapitalOpenInterestSideState
        Get
            Return overseasStateValue
        End Get
        Private Set(value As CapitalOpenInterestSideState)
            overseasStateValue = value
        End Set
    End Property

    Public Property State As CapitalOpenInterestSnapshotState
        Get
            Return stateValue
        End Get
        Private Set(value As CapitalOpenInterestSnapshotState)
            stateValue = value
        End Set
    End Property

    Public Property FailureReason As String
        Get
            Return failureReasonValue
        End Get
        Private Set(value As String)
            failureReasonValue = value
        End Set
    End Property

    Public Property OverseasReason As String
        Get
            Return overseasReasonValue
        End Get
        Private Set(value As String)
            overseasReasonValue = value
        End Set
    End Property

    Public Property DomesticNoData As Boolean
        Get
            Return domesticNoDataValue
        End Get
        Private Set(value As Boolean)
            domesticNoDataValue = value
        End Set
    End Property

    Public Property OverseasNoData As Boolean
        Get
            Return overseasNoDataValue
        End Get
        Private Set(value As Boolean)
            overseasNoDataValue = value
        End Set
    End Property

    ''' <summary>Whole collection finished successfully.</summary>
    Public ReadOnly Property Succeeded As Boolean
        Get
            ' Evaluate is the only place State becomes Succeeded. Accepting an end marker alone
            ' never makes the collection succeed.
            Return State = CapitalOpenInterestSnapshotState.Succeeded
        End Get
    End Property

    ''' <summary>Overseas side updated in the same successful collection.</summary>
    Public ReadOnly Property OverseasUpdated As Boolean
        Get
            Return Succeeded AndAlso OverseasState = CapitalOpenInterestSideState.Completed
        End Get
    End Property

    ''' <summary>
    ''' Before success a new empty collection is returned, so rows from a partial or failed
    ''' collection are never exposed. After success the read-only view wraps the internal list,
    ''' which no longer grows because Accept refuses lines once State leaves Collecting.
    ''' </summary>
    Public ReadOnly Property DomesticRows As IReadOnlyList(Of CapitalOpenInterestLine)
        Get
            If Not Succeeded Then
                Return New ReadOnlyCollection(Of CapitalOpenInterestLine)(New List(Of CapitalOpenInterestLine)())
            End If
            Return domesticRowsList.AsReadOnly()
        End Get
    End Property

    Public ReadOnly Property OverseasRows As IReadOnlyList(Of CapitalOpenInterestLine)
        Get
            ' Example: a successful collection whose overseas side ended NotUpdated returns no
            ' overseas rows, even if some were received.
            If Not OverseasUpdated Then
                Return New ReadOnlyCollection(Of CapitalOpenInterestLine)(New List(Of CapitalOpenInterestLine)())
            End If
            Return overseasRowsList.AsReadOnly()
        End Get
    End Property

    ''' <summary>
    ''' Records that the domestic request was not sent.
    ''' Code 1019 means a previous query has not finished yet, so this collection
    ''' is not used. Any other code fails the request.
    ''' </summary>
    Public Sub MarkDomesticRequestRejected(code As Integer)
        ' A rejection that arrives after the collection has ended changes nothing.
        If State <> CapitalOpenInterestSnapshotState.Collecting Then
            Return
        End If

        ' A domestic rejection ends the whole collection. Overseas is marked NotRequested so it is
        ' not reported as pending.
        DomesticState = CapitalOpenInterestSideState.Failed
        OverseasState = CapitalOpenInterestSideState.NotRequested
        Dim codeText As String = code.ToString(CultureInfo.InvariantCulture)
        FailWith(If(code = 1019,
                    "國內未平倉查詢尚未結束（1019），本次不採用",
                    "國內未平倉查詢未送出（代碼 " & codeText & "）"))
    End Sub

    ''' <summary>
    ''' Records that the overseas request was not sent. The overseas side is then
    ''' treated as not requested and its table is not published.
    ''' </summary>
    Public Sub MarkOverseasRequestRejected(code As Integer)
        ' Overseas rejection only affects the overseas side and never fails the collection. It is
        ' ignored once overseas has already reached an outcome.
        If State <> CapitalOpenInterestSnapshotState.Collecting OrElse
           OverseasState <> CapitalOpenInterestSideState.Pending Then
            Return
        End If

        OverseasState = CapitalOpenInterestSideState.NotRequested
        OverseasReason = "外期未平倉查詢未送出（代碼 " &
                         code.ToString(CultureInfo.InvariantCulture) & "）"
    End Sub

    ''' <summary>Immediately fails the current collection with a user visible reason.</summary>
    Public Sub Reject(reason As String)
        ' Only an already failed collection is left unchanged. A Succeeded snapshot is switched to
        ' Failed, which also empties both row views. A blank reason is replaced by a default text.
        If State = CapitalOpenInterestSnapshotState.Failed Then
            Return
        End If
        FailWith(If(String.IsNullOrWhiteSpace(reason), "查詢已中止", reason))
    End Sub

    ''' <summary>Feeds one classified line and returns whether it was accepted.</summary>
    Public Function Accept(line As CapitalOpenInterestLine, nowUtc As DateTime) As Boolean
        ' Null lines, and any line after the collection has ended, return False without effect.
        If line Is Nothing OrElse State <> CapitalOpenInterestSnapshotState.Collecting Then
            Return False
        End If
        If line.Market = CapitalOpenInterestMarket.Domestic Then
            Return AcceptDomestic(line, nowUtc)
        End If
        ' Any market other than Domestic is handled as overseas.
        Return AcceptOverseas(line)
    End Function

    Private Function AcceptDomestic(line As CapitalOpenInterestLine, nowUtc As DateTime) As Boolean
        ' After domestic has completed, failed or timed out, further domestic lines are refused.
        If DomesticState <> CapitalOpenInterestSideState.Pending Then
            Return False
        End If

        Select Case line.Kind
            Case CapitalOpenInterestLineKind.Data
                domesticRowsList.Add(line)
                domesticHasContent = True
            ' Domestic no-data does not complete the side; the end marker is still required.
            Case CapitalOpenInterestLineKind.NoData
                DomesticNoData = True
                domesticHasContent = True
            Case CapitalOpenInterestLineKind.EndOfData
                ' A domestic reply made of nothing but an end marker fails the entire collection.
                If Not domesticHasContent Then
                    DomesticState = CapitalOpenInterestSideState.Failed
                    FailWith("國內未平倉只收到結束訊號，沒有資料列或查無資料")
                Else
                    DomesticState = CapitalOpenInterestSideState.Completed
                    ' The completion time comes from the caller, so the overseas grace period
                    ' depends on the nowUtc passed here.
                    domesticCompletedAtUtc = nowUtc
                End If
            ' A domestic failure line fails the whole collection and quotes the line's own reason.
            Case CapitalOpenInterestLineKind.Failed
                DomesticState = CapitalOpenInterestSideState.Failed
                FailWith("國內未平倉回傳查詢失敗（" & line.Reason & "）")
            ' Kinds not handled above, such as Skipped, return False without changing state.
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function AcceptOverseas(line As CapitalOpenInterestLine) As Boolean
        ' An overseas reply that arrives after the overseas side has ended is ignored.
        If OverseasState <> CapitalOpenInterestSideState.Pending Then
            Return False
        End If

        Select Case line.Kind
            Case CapitalOpenInterestLineKind.Data
                overseasRowsList.Add(line)
                overseasHasContent = True
            ' Unlike domestic, overseas no-data completes the side at once, with no end marker
            ' needed.
            Case CapitalOpenInterestLineKind.NoData
                OverseasNoData = True
                OverseasState = CapitalOpenInterestSideState.Completed
            Case CapitalOpenInterestLineKind.EndOfData
                If overseasHasContent Then
                    OverseasState = CapitalOpenInterestSideState.Completed
                Else
                    OverseasState = CapitalOpenInterestSideState.NotUpdated
                    OverseasReason = "外期未平倉只收到結束訊號，沒有查詢狀態或資料"
                End If
            Case CapitalOpenInterestLineKind.Skipped
                ' Status "0" counts as overseas content. Any other non-empty status ends the side
                ' as NotUpdated. An empty status is accepted but changes nothing.
                If String.Equals(line.StatusCode, "0", StringComparison.Ordinal) Then
                    overseasHasContent = True
                ElseIf line.StatusCode.Length > 0 Then
                    OverseasState = CapitalOpenInterestSideState.NotUpdated
                    OverseasReason = "外期未平倉查詢狀態 " & line.StatusCode
                End If
            ' Overseas failures mark only the overseas side and never fail the collection.
            Case CapitalOpenInterestLineKind.Failed
                OverseasState = CapitalOpenInterestSideState.NotUpdated
                OverseasReason = "外期未平倉回傳查詢失敗（" & line.Reason & "）"
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>Evaluates timeouts with the injected current UTC time.</summary>
    Public Function Evaluate(nowUtc As DateTime) As CapitalOpenInterestSnapshotState
        ' Once the collection has ended, Evaluate just repeats the final state, so calling it
        ' again is harmless.
        If State <> CapitalOpenInterestSnapshotState.Collecting Then
            Return State
        End If

        ' Example: domestic completes at 10 s. Evaluate at 12 s keeps collecting, and overseas
        ' lines arriving then are still accepted. At 13 s or later, a still-pending overseas side
        ' becomes NotUpdated and the collection succeeds.
        If DomesticState = CapitalOpenInterestSideState.Completed Then
            If OverseasState = CapitalOpenInterestSideState.Pending Then
                If nowUtc - domesticCompletedAtUtc < OverseasGraceAfterDomestic Then
                    Return State
                End If
                OverseasState = CapitalOpenInterestSideState.NotUpdated
                OverseasReason = "外期未平倉在國內完成後 " &
                                 OverseasGraceAfterDomestic.TotalSeconds.ToString(CultureInfo.InvariantCulture) &
                                 " 秒內未回覆結束訊號"
            End If
            ' The collection succeeds once domestic is complete, whatever the overseas side reached.
            State = CapitalOpenInterestSnapshotState.Succeeded
            Return State
        End If

        ' The timeout applies only while domestic is still Pending. Example: started at 0 s,
        ' Evaluate at 9.9 s keeps collecting, while 10 s or later fails the collection as
        ' TimedOut.
        If DomesticState = CapitalOpenInterestSideState.Pending AndAlso
           nowUtc - StartedAtUtc >= DomesticTimeout Then

            DomesticState = CapitalOpenInterestSideState.TimedOut
            FailWith("國內未平倉 " &
                     DomesticTimeout.TotalSeconds.ToString(CultureInfo.InvariantCulture) &
                     " 秒內未回覆結束訊號")
        End If
        Return State
    End Function

    ''' <summary>
    ''' Only the overall state and reason change here. Side states and row lists are left as they
    ''' were, and the row views are hidden through the Succeeded check.
    ''' </summary>
    Private Sub FailWith(reason As String)
        State = CapitalOpenInterestSnapshotState.Failed
        FailureReason = reason
    End Sub

End Class

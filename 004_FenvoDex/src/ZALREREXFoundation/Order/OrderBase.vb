' Holds one order's state: its identity, side, prices, quantities and status, plus the DealReport
' fills recorded against it. An order is either built from its fields or parsed by FromDSV, which
' splits text into a dictionary that Apply copies into the fields. ToDSV writes the same keys back
' out, with Message and UserDefine hex encoded. Reports from outside change the state through
' OrderUpdate, the SetXxx methods and AddTransaction. AddTransaction removes duplicate deals,
' totals the fills into CumQty and the average price, and then sets leaves and status, while
' ResetStatus infers a status from the quantities alone. The history, transaction and summary
' collections are created lazily and read through locked copies.
Imports System.Linq
Imports System.Text
Imports System.Threading
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports FenvoDex.ZALREREXFoundation.Account

Namespace ZALREREXFoundation.Order
Public Class OrderBase

    Inherits ReportBase
    Implements ICloneable

    ''' <summary>
    ''' Separates the key=value pairs in ToDSV output and FromDSV input. ChrW(31) is the ASCII unit
    ''' separator control character, so field text needs no escaping as long as it does not contain
    ''' that character.
    ''' </summary>
    Public Const Delimiter As Char = ChrW(31)
    ''' <summary>
    ''' Nothing means this order is its own display order. AddOrderHistory points each history entry
    ''' at the order that owns it.
    ''' </summary>
    Protected _uiOrder As OrderBase = Nothing
    Protected _execType As ExecutionType = ExecutionType.Undefine
    Protected _side As BSType = BSType.Undefine
    Protected _leg1Side As BSType = BSType.Undefine
    Protected _leg2Side As BSType = BSType.Undefine
    Protected _status As OrderStatus = OrderStatus.Undefine '握這訂單最新狀態
    ''' <summary>
    ''' SetOrderStatus records the last non-pending status here when the order enters PendingCancel
    ''' or PendingReplace. ResetStatus reads it when a replace ends with no leaves.
    ''' </summary>
    Protected _beforePending As OrderStatus = OrderStatus.Undefine
    Protected _orderType As OrderType = OrderType.Undefine
    Protected _tif As TimeInForce = TimeInForce.Undefine
    Protected _kind As String = String.Empty
    ''' <summary>
    ''' CancelQty treats whatever part of this quantity is neither filled (_cumQty) nor still
    ''' working (_leavesQty) as cancelled.
    ''' </summary>
    Protected _qty As Integer = 0
    Protected _leavesQty As Integer = 0
    Protected _cumQty As Integer = 0
    Protected _beforeQty As Integer = 0
    Protected _afterQty As Integer = 0
    Protected _price As Double = 0
    Protected _leg1Price As Double = 0
    Protected _leg2Price As Double = 0
    Protected _leg1Qty As Integer = 0
    Protected _leg2Qty As Integer = 0
    Protected _stopPrice As Double = 0 'spread leg1 trigger price
    ''' <summary>
    ''' NaN means no fill total has been computed yet, and AverageDealPrice reports it as 0.
    ''' CalculateCumQty and ResetCumQty set it.
    ''' </summary>
    Protected _averageDealPrice As Double = Double.NaN
    Protected _orderID As String = String.Empty '用於交易室系統
    Protected _orderSource As String = String.Empty '下單來源(Order ->  委託單 ,User Defined -> 交易室系統)
    Protected _extOrderSource As String = String.Empty '下單來源 留家樂時用
    Protected _sourceIP As String = String.Empty '成交來源IP
    Protected _isDayTrade As Boolean = False '當沖
    Protected _isOddLot As Boolean = False '零股
    Protected _message As String = String.Empty '訊息
    Protected _userDefine As String = String.Empty '自定欄位
    Protected _origOrderTime As DateTime = DateTime.MinValue
    Protected _transactTime As DateTime = DateTime.Now
    ''' <summary>
    ''' History entries are added by AddOrderHistory and read only as copies taken under this list's
    ''' lock.
    ''' </summary>
    Protected _lstHistory As List(Of OrderBase) = Nothing
    Protected _lstTransactoins As List(Of DealReport) = Nothing
    ''' <summary>
    ''' Holds the TransID of every deal accepted by AddTransactionOnly, so a deal reported twice is
    ''' recorded once.
    ''' </summary>
    Protected _hsDealReport As HashSet(Of String) = Nothing
    ''' <summary>
    ''' Origin of the first deal accepted. AddTransactionOnly compares later deals against it.
    ''' </summary>
    Protected DealOrigin As String = String.Empty
    ''' <summary>
    ''' Keyed by DealReport.SummaryKey. Each entry accumulates every accepted deal that shares that
    ''' key.
    ''' </summary>
    Protected _dictDealSummary As Dictionary(Of String, DealReport) = Nothing

    ''' <summary>
    ''' Stays empty until UniqueKey is first read, and the getter then fills it with a new GUID.
    ''' </summary>
    Protected _uniqueKey As String = String.Empty
    Protected _preOrderNo As String = String.Empty '139時會有兩種號碼, 如果有B, 即為_orderNo, 正式委託單號為af_seq_no ' [計畫單號]
    Private _isPreorder As Boolean = False

#Region "Static members, constructor"
    ''' <summary>
    ''' The pattern uses * and so also matches an empty string. HexaToString therefore checks for
    ''' empty input before it calls IsHexa.
    ''' </summary>
    Private Shared rexHexa As New Regex("^[a-fA-F0-9]*$")

    ''' <summary>
    ''' True for an empty string and for any mix of upper and lower case hex digits. Regex.IsMatch
    ''' throws when str is Nothing.
    ''' </summary>
    Public Shared Function IsHexa(ByVal str As String) As Boolean
        Return rexHexa.IsMatch(str)
    End Function

    ''' <summary>
    ''' Any string of even length made only of 0-9, a-f or A-F is decoded as hexa. Anything else,
    ''' such as "ABC", is returned unchanged like other non-hexa text.
    ''' </summary>
    Public Shared Function HexaToString(ByVal hexa As String) As String '訊息可能是繁中 因此要解
        If String.IsNullOrEmpty(hexa) Then Return String.Empty
        If Not IsHexa(hexa) OrElse hexa.Length Mod 2 <> 0 Then Return hexa '舊交易室可能已經有無hexa的資料，SaveOrderExt會去取出非hexa的資料

        ' Each pair of characters is parsed as one base-16 byte. For example "4142" becomes the
        ' bytes 0x41 and 0x42.
        Dim span As Integer = hexa.Length
        Dim data As Byte() = New Byte(span \ 2 - 1) {}

        For i As Integer = 0 To span - 1 Step 2
            data(i \ 2) = Convert.ToByte(hexa.Substring(i, 2), 16)
        Next

        ' Encoding.Default depends on the platform, so text written by StringToHexa comes back
        ' unchanged only if both sides use the same default encoding.
        Return System.Text.Encoding.Default.GetString(data)
    End Function

    ''' <summary>
    ''' Inverse of HexaToString. ToDSV uses it so that Delimiter or '=' inside a message cannot
    ''' split the field when the text is parsed again.
    ''' </summary>
    Public Shared Function StringToHexa(ByVal str As String, ByVal Optional encoding As Encoding = Nothing) As String
        If String.IsNullOrEmpty(str) Then Return String.Empty

        Dim data() As Byte
        If encoding Is Nothing Then
            data = System.Text.Encoding.Default.GetBytes(str)
        Else
            data = encoding.GetBytes(str)
        End If

        ' BitConverter writes dash-separated pairs such as "0A-FF", and removing the dashes gives
        ' "0AFF". Null or empty input returns an empty string before any encoding happens.
        Return BitConverter.ToString(data).Replace("-", "").ToUpper
    End Function

    ''' <summary>
    ''' Built by the private constructor, so it has no manager, account or commodity and all fields
    ''' hold their initial values. It is one shared instance, so a change made through its setters
    ''' is seen by every caller of DummyOrder.
    ''' </summary>
    Private Shared ReadOnly _dummy As New OrderBase()
    Public Shared ReadOnly Property DummyOrder() As OrderBase
        Get
            Return _dummy
        End Get
    End Property
#End Region

#Region "Property"
    ''' <summary>
    ''' Returns the order that AddOrderHistory linked this one to, or the order itself when no link
    ''' exists.
    ''' </summary>
    Public Overridable ReadOnly Property UIOrder() As OrderBase
        Get
            If _uiOrder Is Nothing Then
                Return Me
            Else
                Return _uiOrder
            End If
        End Get
    End Property

    Public ReadOnly Property AccountInfo() As AccountInfo
        Get
            Return _actInfo
        End Get
    End Property

    Public ReadOnly Property ExecType() As ExecutionType
        Get
            Return _execType
        End Get
    End Property

    Public ReadOnly Property Status() As OrderStatus
        Get
            Return _status
        End Get
    End Property

    Public ReadOnly Property BeforePending() As OrderStatus
        Get
            Return _beforePending
        End Get
    End Property

    Public ReadOnly Property OrderID() As String
        Get
            Return _orderID
        End Get
    End Property

    Public ReadOnly Property Side() As BSType
        Get
            Return _side
        End Get
    End Property

    Public Overridable ReadOnly Property Qty() As Integer
        Get
            Return _qty
        End Get
    End Property

    Public Overridable ReadOnly Property QtyString() As String
        Get
            Return _qty.ToString
        End Get
    End Property

    ''' <summary>
    ''' Statuses where the order never reached the market, or is unknown, report 0. Otherwise the
    ''' result is whatever is neither filled nor left. For example Qty 10, CumQty 3 and Leaves 5
    ''' give 2.
    ''' </summary>
    Public Overridable ReadOnly Property CancelQty() As Integer
        Get

            If _status = OrderStatus.NoTransaction OrElse
               _status = OrderStatus.Timeout OrElse
               _status = OrderStatus.Undefine OrElse
               _status = OrderStatus.NotAvailable Then
                Return 0
            Else
                Return _qty - _cumQty - _leavesQty
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property CancelQtyString() As String
        Get
            Return CancelQty.ToString()
        End Get
    End Property

    Public Overridable ReadOnly Property LeavesQty() As Integer
        Get
            Return _leavesQty
        End Get
    End Property

    Public Overridable ReadOnly Property LeavesQtyString() As String
        Get
            Return _leavesQty.ToString()
        End Get
    End Property

    Public Overridable ReadOnly Property CumQty() As Integer
        Get
            Return _cumQty
        End Get
    End Property

    Public Overridable ReadOnly Property CumQtyString() As String
        Get
            Return _cumQty.ToString()
        End Get
    End Property

    Public Overridable Property BeforeQty() As Integer
        Get
            Return _beforeQty
        End Get
        Set(ByVal value As Integer)
            _beforeQty = value
        End Set
    End Property

    ''' <summary>
    ''' Zero and negative values display as blank, not "0".
    ''' </summary>
    Public Overridable ReadOnly Property BeforeQtyString() As String
        Get
            If _beforeQty <= 0 Then Return String.Empty   '使用者定義0為顯示空白
            Return _beforeQty.ToString
        End Get
    End Property

    Public Overridable Property AfterQty() As Integer
        Get
            Return _afterQty
        End Get
        Set(ByVal value As Integer)
            _afterQty = value
        End Set
    End Property

    Public Overridable ReadOnly Property AfterQtyString() As String
        Get
            If _afterQty <= 0 Then Return String.Empty  '使用者定義0為顯示空白
            Return _afterQty.ToString
        End Get
    End Property

    Public ReadOnly Property Price() As Double
        Get
            Return _price
        End Get
    End Property

    Public ReadOnly Property PriceString() As String
        Get
            ' Overseas prices use the futures formatter. TryCast passes Nothing when the commodity
            ' is not Futures. Domestic prices use G10, so 0.1+0.2 shows as "0.3".
            If IsOverseas Then
                Return Commodities.Futures.ToPriceString(TryCast(_commodity, Commodities.Futures), _price)
            Else
                Return _price.ToString("G10") '用G10避免0.30000000000000004的數字或小數太多位！
            End If
        End Get
    End Property

    ''' <summary>
    ''' The commodity decides when one is attached; otherwise the base class value applies.
    ''' </summary>
    Public Overrides ReadOnly Property IsOverseas() As Boolean
        Get
            If _commodity Is Nothing Then Return MyBase.IsOverseas() Else Return _commodity.IsOverseas
        End Get
    End Property

    Public ReadOnly Property StopPrice() As Double
        Get
            Return _stopPrice
        End Get
    End Property

    Public ReadOnly Property AverageDealPrice() As Double
        Get
            If Double.IsNaN(_averageDealPrice) Then Return 0
            Return _averageDealPrice
        End Get
    End Property

    Public ReadOnly Property OrderType() As OrderType
        Get
            Return _orderType
        End Get
    End Property

    Public ReadOnly Property OrderCondition() As TimeInForce
        Get
            Return _tif
        End Get
    End Property

    Public Property TransactionTime() As DateTime
        Get
            Return _transactTime
        End Get
        Set(ByVal value As DateTime)
            _transactTime = value
        End Set
    End Property

    Public Property OrderSource() As String
        Get
            Return _orderSource
        End Get
        Set(ByVal value As String)
            _orderSource = value
        End Set
    End Property

    Public Overridable ReadOnly Property OrderSourceUI() As String
        Get
            Return GetZALREREXOrderSource(_orderSource)
        End Get
    End Property

    Public Property ExtOrderSource() As String
        Get
            Return _extOrderSource
        End Get
        Set(ByVal value As String)
            _extOrderSource = value
        End Set
    End Property

    Public Property SourceIP() As String
        Get
            Return _sourceIP
        End Get
        Set(ByVal value As String)
            _sourceIP = value
        End Set
    End Property

    Public Overridable Property Message() As String
        Get
            Return _message
        End Get
        Set(ByVal value As String)
            _message = value
        End Set
    End Property

    ''' <summary>
    ''' The getter prefers the account info's Acno. The setter writes only the base value, which the
    ''' getter ignores while _actInfo is set.
    ''' </summary>
    Public Overrides Property Acno() As String
        Get
            If _actInfo Is Nothing Then Return _ivacNo Else Return _actInfo.Acno
        End Get
        Set(ByVal value As String)
            MyBase.Acno = value
        End Set
    End Property

    Public Overridable ReadOnly Property UIAccount() As String
        Get
            If _actInfo Is Nothing Then Return _ivacNo Else Return _actInfo.UIAccount
        End Get
    End Property

    ''' <summary>
    ''' True when the flag is set or when the raw kind is "A" or "9". SetDayTrade(False) therefore
    ''' cannot clear it for those kinds.
    ''' </summary>
    Public ReadOnly Property IsDayTrade() As Boolean
        Get
            Return _isDayTrade OrElse _kind = "A" OrElse _kind = "9"
        End Get
    End Property

    Public Overridable ReadOnly Property DayTrade() As String
        Get
            Return If(IsDayTrade, "當沖", "非當沖")
        End Get
    End Property

    Public ReadOnly Property IsOddLot() As Boolean
        Get
            Return _isOddLot
        End Get
    End Property

    ''' <summary>
    ''' Always False for this class. Derived types may override it.
    ''' </summary>
    Public Overridable ReadOnly Property IsExternal() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property Segment() As String
        Get
            Return If(_isETS, "ETS", "日盤")
        End Get
    End Property

    ''' <summary>
    ''' CompareExchange installs a list only if none exists yet, so threads that race here end up
    ''' sharing one list. The caller receives a copy, so it can enumerate without holding the lock,
    ''' and changing the copy does not change the history.
    ''' </summary>
    Public Overridable ReadOnly Property History() As List(Of OrderBase)
        Get
            If _lstHistory Is Nothing Then Interlocked.CompareExchange(_lstHistory, New List(Of OrderBase), Nothing)
            SyncLock _lstHistory
                Return _lstHistory.ToList()
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty array before the first deal. After that it returns a copy taken under the
    ''' list's lock.
    ''' </summary>
    Public Overridable ReadOnly Property Transactions() As DealReport()
        Get
            If _lstTransactoins Is Nothing Then Return {}
            SyncLock _lstTransactoins
                Return _lstTransactoins.ToArray()
            End SyncLock
        End Get
    End Property

    Public Overridable ReadOnly Property TransactionSummary() As DealReport()
        Get
            If _dictDealSummary Is Nothing Then Return {}
            SyncLock _dictDealSummary
                Return _dictDealSummary.Values.ToArray()
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Kind is the raw value. When a manager is attached, this property returns the manager's
    ''' mapping of it for this order.
    ''' </summary>
    Public Overridable ReadOnly Property OrderKind() As String
        Get
            If _ordMgr Is Nothing Then Return _kind
            Return _ordMgr.MapOrderKind(_kind, Me)
        End Get
    End Property

    ''' <summary>
    ''' 這個是即時收到或對應Log到的Kind，OrderKind為客戶定義後的結果。
    ''' </summary>
    Public Overridable Property Kind() As String
        Get
            Return _kind
        End Get
        Set(ByVal value As String)
            _kind = value
        End Set
    End Property

    '因為在 OnOrder 的時候會存到DB，所以一定也會到使用者定義
    Public Overridable Property UserDefine() As String
        Get
            Return _userDefine
        End Get
        Set(ByVal value As String)
            _userDefine = value
        End Set
    End Property

    ''' <summary>
    ''' The first read of a blank key creates a 32-character uppercase hex GUID, and later reads
    ''' return that same key. Reading the key therefore never returns blank.
    ''' </summary>
    Public Overridable Property UniqueKey() As String
        Get
            SyncLock _uniqueKey
                If String.IsNullOrWhiteSpace(_uniqueKey) Then _uniqueKey = Guid.NewGuid.ToString("N").ToUpper
                Return _uniqueKey
            End SyncLock
        End Get
        Protected Set(ByVal value As String)
            SyncLock _uniqueKey
                _uniqueKey = value
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' NoTransaction counts as pending together with the two pending-change statuses.
    ''' </summary>
    Public Overridable ReadOnly Property IsPending() As Boolean
        Get
            Return _status = OrderStatus.NoTransaction OrElse _status = OrderStatus.PendingReplace OrElse _status = OrderStatus.PendingCancel
        End Get
    End Property

    Public Property IsPreorder() As Boolean
        Get
            Return _isPreorder
        End Get
        Protected Set(ByVal value As Boolean)
            _isPreorder = value
        End Set
    End Property

    Public Property PreOrderNo() As String
        Get
            Return _preOrderNo
        End Get
        Protected Set(ByVal value As String)
            _preOrderNo = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the same field as SourceIP.
    ''' </summary>
    Public Overridable Property OrderIP() As String
        Get
            Return _sourceIP
        End Get
        Protected Set(ByVal value As String)
            _sourceIP = value
        End Set
    End Property

    ''' <summary>
    ''' Used only by the shared dummy order.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Only the trading fields are set here. Leaves, cumulative quantity and status keep their
    ''' defaults (0, 0, Undefine) until reports update them.
    ''' </summary>
    Public Sub New(ByVal ordMgr As OrderManager, ByVal actInfo As AccountInfo, ByVal cmdt As Commodities.Commodity, ByVal side As BSType, ByVal tif As TimeInForce, ByVal orderType As OrderType, ByVal qty As Integer, ByVal price As Double)
        PrincipalOrderManager = ordMgr '主控的OrderManager
        _actInfo = actInfo
        _commodity = cmdt
        _side = side
        _tif = tif
        _orderType = orderType
        _qty = qty
        _price = price
    End Sub
#End Region

#Region "Public methods"

    Public Sub SetPrice(ByVal price As Double)
        _price = price
    End Sub

    Public Sub SetStopPrice(ByVal stopPrice As Double)
        _stopPrice = stopPrice
    End Sub

    Public Sub SetTimeInForce(ByVal tif As TimeInForce)
        _tif = tif
    End Sub

    Public Sub SetOrderType(ByVal ordType As OrderType)
        _orderType = ordType
    End Sub

    ''' <summary>
    ''' Add order history and set uiOrder to this instance
    ''' </summary>
    Public Overridable Sub AddOrderHistory(ByVal ord As OrderBase)
        If _lstHistory Is Nothing Then Interlocked.CompareExchange(_lstHistory, New List(Of OrderBase), Nothing)
        SyncLock _lstHistory
            If Not _lstHistory.Contains(ord) Then _lstHistory.Add(ord)
        End SyncLock
        ord._uiOrder = Me
    End Sub

    ''' <summary>
    ''' UIOrder already returns Me when no link exists. This makes the link explicit, so it survives
    ''' a later MemberwiseClone.
    ''' </summary>
    Public Sub SetUIOrder()
        _uiOrder = Me
    End Sub

    ''' <summary>
    ''' 用成交累加的方式來回推CumQty,Status,OrderQty
    ''' 須在SetTrade()之後,且在Cancel()之前呼叫才有效
    ''' </summary>
    Public Overridable Sub ResetStatus()
        ' Any fill decides the status on its own. Leaves above 0 give PartiallyFilled, and none
        ' give Filled.
        If _cumQty > 0 Then
            '已有成交
            SetOrderStatus(If(_leavesQty > 0, OrderStatus.PartiallyFilled, OrderStatus.Filled))    '有部分成交 OrElse 已全部成交
            Return
        End If

        ' With no fills the status is inferred from the leaves and the current status. A replace
        ' that leaves nothing restores BeforePending, unless that was Working or PartiallyFilled,
        ' in which case it becomes Canceled. For example NoTransaction, then PendingReplace, then
        ' leaves 0 returns to NoTransaction.
        Dim newStatus As OrderStatus
        ' Leaves above 0 mean the order is still live after a price or size change. A preorder
        ' reports NoTransaction instead of Working.
        If _leavesQty > 0 Then
            '只是改價 or 改量
            newStatus = If(IsPreorder, OrderStatus.NoTransaction, OrderStatus.Working)
        ElseIf _status = OrderStatus.PendingReplace Then
            '改價 or 改量失敗 (rpt.Leaves = 0)
            newStatus = If(BeforePending = OrderStatus.Working OrElse BeforePending = OrderStatus.PartiallyFilled, OrderStatus.Canceled, BeforePending)
        ElseIf _status = OrderStatus.PendingCancel Then
            '刪單成功 (rpt.Leaves = 0的狀況下)
            newStatus = OrderStatus.Canceled
        ElseIf (_status = OrderStatus.PendingNew) Then
            '新單成功
            newStatus = If(ExecType = ExecutionType.PendingNew, OrderStatus.NoTransaction, OrderStatus.OrderExistance_Online)
        ElseIf _status = OrderStatus.Rejected Then
            '收單失敗
            newStatus = OrderStatus.Rejected
        ElseIf _status = OrderStatus.ErrorStatus Then
            '傳送錯誤
            newStatus = OrderStatus.ErrorStatus
        ElseIf _status = OrderStatus.Timeout Then
            newStatus = OrderStatus.Timeout
        Else
            ' Any other status with no fills and no leaves, such as Working with leaves 0, ends as
            ' Canceled.
            newStatus = OrderStatus.Canceled
        End If

        ' Goes through SetOrderStatus, but newStatus is never PendingCancel or PendingReplace, so
        ' BeforePending stays unchanged.
        SetOrderStatus(newStatus)
    End Sub

    ''' <summary>
    ''' Returns False for Nothing, for a TransID already seen, or for an origin that conflicts.
    ''' Quantities and status are left to the caller.
    ''' </summary>
    Public Overridable Function AddTransactionOnly(ByVal deal As DealReport) As Boolean
        If deal Is Nothing Then Return False
        ' The lists are created before the lock is taken, because the lock needs an object. Only
        ' the first one created is kept, so two threads adding the first deals share one list.
        If _lstTransactoins Is Nothing Then Interlocked.CompareExchange(_lstTransactoins, New List(Of DealReport), Nothing)
        If _hsDealReport Is Nothing Then Interlocked.CompareExchange(_hsDealReport, New HashSet(Of String), Nothing)
        ' The duplicate check, the origin check and both adds happen under one lock, so a given
        ' TransID is recorded at most once.
        SyncLock _lstTransactoins
            If _hsDealReport.Contains(deal.TransID) Then Return False
            ' The first deal fixes DealOrigin. A later deal is refused only if its origin differs
            ' and neither side equals OrderGateway.Default's name. For example "A" then "B" is
            ' refused, but "A" then the default name is accepted.
            If String.IsNullOrWhiteSpace(DealOrigin) Then DealOrigin = deal.Origin Else If DealOrigin <> deal.Origin AndAlso DealOrigin <> OrderGateway.Default.ToString AndAlso deal.Origin <> OrderGateway.Default.ToString Then Return False
            ' SetParent runs before the deal is listed, so the stored deal already points at this
            ' order.
            deal.SetParent(Me)
            _hsDealReport.Add(deal.TransID)
            _lstTransactoins.Add(deal)
            ' Runs while the transactions lock is held, so summary entries are added in the same
            ' order as the list.
            AddSummary(deal)
            Return True
        End SyncLock
    End Function

    ''' <summary>
    ''' The first deal for a SummaryKey is stored as whatever deal.Duplicate returns. Later deals
    ''' with that key are merged into that entry through its Add method.
    ''' </summary>
    Protected Overridable Sub AddSummary(ByVal deal As DealReport)
        If _dictDealSummary Is Nothing Then _dictDealSummary = New Dictionary(Of String, DealReport)
        SyncLock _dictDealSummary
            If _dictDealSummary.ContainsKey(deal.SummaryKey) Then
                _dictDealSummary.Item(deal.SummaryKey).Add(deal)
            Else
                _dictDealSummary.Add(deal.SummaryKey, deal.Duplicate)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Uses the same totals as CalculateCumQty, but also counts Leg1 and Leg2 deals. It never
    ''' touches leaves or status, and returns at once if no deal was ever added.
    ''' </summary>
    Public Overridable Sub ResetCumQty()
        If _lstTransactoins Is Nothing Then Return
        Dim arrTransactions As DealReport()
        SyncLock _lstTransactoins
            arrTransactions = _lstTransactoins.ToArray
        End SyncLock

        Dim buyQty As Integer = 0
        Dim sellQty As Integer = 0
        Dim buyAmount As Double = 0
        Dim sellAmount As Double = 0

        For Each deal As DealReport In arrTransactions
            If deal.Side = BSType.Buy Then
                buyQty += deal.MatchQty
                buyAmount += deal.MatchQty * deal.MatchPrice
            ElseIf deal.Side = BSType.Sell Then
                sellQty += deal.MatchQty
                sellAmount += deal.MatchQty * deal.MatchPrice
            End If
        Next

        Dim avgBuyPrice As Double = If(buyQty > 0, buyAmount / buyQty, 0)
        Dim avgSellPrice As Double = If(sellQty > 0, sellAmount / sellQty, 0)

        ' _cumQty only ever grows. For example buys of 2 at 100 and 3 at 110 give buyQty 5, amount
        ' 530 and average 106: a CumQty of 4 becomes 5, while 6 stays 6. A mix of buys and sells
        ' matches neither branch, so nothing changes. With no counted deals the second branch sets
        ' the average to 0.
        If buyQty > 0 AndAlso sellQty = 0 Then
            'long position
            If _cumQty < buyQty Then _cumQty = buyQty
            _averageDealPrice = avgBuyPrice
        ElseIf buyQty = 0 AndAlso sellQty >= 0 Then
            'short or neutral position
            If _cumQty < sellQty Then _cumQty = sellQty
            _averageDealPrice = avgSellPrice
        End If
    End Sub

    ''' <summary>
    ''' A deal on Leg1 or Leg2 is stored but leaves quantities and status alone. Otherwise leaves
    ''' are capped at Qty minus CumQty. For example Qty 10 with leaves 10 and a fill of 4 gives
    ''' leaves 6 and PartiallyFilled, and a further 6 gives leaves 0 and Filled.
    ''' </summary>
    Public Overridable Function AddTransaction(ByVal deal As DealReport) As Boolean
        If deal Is Nothing Then Return False

        Dim result As Boolean = AddTransactionOnly(deal)
        If result = False Then Return False
        If deal.TradeLeg = Commodities.SpreadType.Leg1 OrElse deal.TradeLeg = Commodities.SpreadType.Leg2 Then Return result

        CalculateCumQty()

        _leavesQty = If(_qty - _cumQty < _leavesQty, _qty - _cumQty, _leavesQty)
        ' The status is written directly rather than through SetOrderStatus, so BeforePending is
        ' not touched.
        If _cumQty > 0 Then _status = If(_leavesQty > 0, OrderStatus.PartiallyFilled, OrderStatus.Filled)

        Return result
    End Function

    ''' <summary>
    ''' Public so callers can recompute after changing the deals. Unlike ResetCumQty, it creates an
    ''' empty list when none exists.
    ''' </summary>
    Public Sub CalculateCumQty()
        'StockSpread transaction will not be calculated       (TradeLeg = Leg1 or Leg2)
        If _lstTransactoins Is Nothing Then _lstTransactoins = New List(Of DealReport)
        Dim arrTransactions As DealReport()
        SyncLock _lstTransactoins
            arrTransactions = _lstTransactoins.ToArray
        End SyncLock

        Dim buyQty As Integer = 0
        Dim sellQty As Integer = 0
        Dim buyAmount As Double = 0
        Dim sellAmount As Double = 0

        For Each deal As DealReport In arrTransactions
            ' Leg deals are left out, so CumQty and the average price cover only whole-order
            ' fills.
            If deal.TradeLeg = Commodities.SpreadType.Leg1 OrElse deal.TradeLeg = Commodities.SpreadType.Leg2 Then
                Continue For
            ElseIf deal.Side = BSType.Buy Then
                buyQty += deal.MatchQty
                buyAmount += deal.MatchQty * deal.MatchPrice
            ElseIf deal.Side = BSType.Sell Then
                sellQty += deal.MatchQty
                sellAmount += deal.MatchQty * deal.MatchPrice
            End If
        Next

        Dim avgBuyPrice As Double = If(buyQty > 0, buyAmount / buyQty, 0)
        Dim avgSellPrice As Double = If(sellQty > 0, sellAmount / sellQty, 0)

        ' As in ResetCumQty, the count never drops below its current value. Mixed buy and sell
        ' totals leave both fields unchanged.
        If buyQty > 0 AndAlso sellQty = 0 Then
            'long position
            If _cumQty < buyQty Then _cumQty = buyQty
            _averageDealPrice = avgBuyPrice
        ElseIf buyQty = 0 AndAlso sellQty >= 0 Then
            'short or neutral position
            If _cumQty < sellQty Then _cumQty = sellQty
            _averageDealPrice = avgSellPrice
        End If
    End Sub

    Public Sub SetMessage(ByVal message As String)
        _message = message
    End Sub

    ''' <summary>
    ''' Nothing and whitespace are stored as an empty string, so OrderID is never Nothing.
    ''' </summary>
    Public Sub SetOrderID(ByVal orderID As String)
        _orderID = If(String.IsNullOrWhiteSpace(orderID), String.Empty, orderID)
    End Sub

    Public Sub SetOrderSource(ByVal orderSource As String)
        _orderSource = orderSource
    End Sub

    Public Sub SetOrderNo(ByVal ordNo As String)
        _orderNo = ordNo
    End Sub

    ''' <summary>
    ''' The prior status is recorded only when the order moves from a non-pending status into
    ''' PendingCancel or PendingReplace. For example Working, then PendingCancel, then
    ''' PendingReplace keeps Working as BeforePending. Any other target status leaves BeforePending
    ''' as it was.
    ''' </summary>
    Public Sub SetOrderStatus(ByVal status As OrderStatus)
        If status = OrderStatus.PendingCancel OrElse status = OrderStatus.PendingReplace Then
            If _status <> status AndAlso _status <> OrderStatus.PendingCancel AndAlso _status <> OrderStatus.PendingReplace Then _beforePending = _status
        End If

        _status = status
    End Sub

    ''' <summary>
    ''' Neither SetQty nor SetLeavesQty adjusts the other quantity, and CancelQty is derived from
    ''' both.
    ''' </summary>
    Public Sub SetQty(ByVal qty As Integer)
        '名义改量
        _qty = qty
    End Sub

    Public Sub SetLeavesQty(ByVal leaves As Integer)
        '实际改量（未成交量）
        _leavesQty = leaves
    End Sub

    Public Sub SetOddLot(ByVal isOddLot As Boolean)
        _isOddLot = isOddLot
    End Sub

    Public Sub SetETS(ByVal isETS As Boolean)
        _isETS = isETS
    End Sub

    ''' <summary>
    ''' Keeps _isDayTrade in step with the effect. Values outside the six listed, such as Undefine,
    ''' leave the flag unchanged.
    ''' </summary>
    Public Sub SetPositionEffect(ByVal effect As PositionEffect)
        _effect = effect

        Select Case effect
            Case PositionEffect.Auto, PositionEffect.Open, PositionEffect.Close
                _isDayTrade = False
            Case PositionEffect.DayTrade, PositionEffect.DayTradeOpen, PositionEffect.DayTradeClose
                _isDayTrade = True
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors SetPositionEffect. True turns a non-day-trade effect into DayTrade, and False turns
    ''' any day-trade effect into Auto. Day-trade effects that already match are kept as they are.
    ''' </summary>
    Public Sub SetDayTrade(ByVal isDayTrade As Boolean)
        _isDayTrade = isDayTrade
        If _isDayTrade Then
            If _effect <> PositionEffect.DayTrade AndAlso _effect <> PositionEffect.DayTradeOpen AndAlso _effect <> PositionEffect.DayTradeClose Then _effect = PositionEffect.DayTrade
        Else
            If _effect = PositionEffect.DayTrade OrElse _effect = PositionEffect.DayTradeOpen OrElse _effect = PositionEffect.DayTradeClose Then _effect = PositionEffect.Auto
        End If
    End Sub

    ''' <summary>
    ''' Goes through the overridable Kind property, so a derived setter also runs.
    ''' </summary>
    Public Sub SetKind(ByVal kind As String)
        Me.Kind = kind
    End Sub

    Public Sub SetExecutionType(ByVal execType As ExecutionType)
        _execType = execType
    End Sub

    ''' <summary>
    ''' A blank key gets a fresh GUID rather than being cleared.
    ''' </summary>
    Public Sub ResetUniqueKey(Optional ByVal key As String = "")
        UniqueKey = If(String.IsNullOrWhiteSpace(key), Guid.NewGuid.ToString("N").ToUpper, key)
    End Sub

    ''' <summary>
    ''' Copies the report's state over this order. Qty, side, account, commodity, OrderID,
    ''' PreOrderNo and the deal collections are not copied. _kind takes the report's mapped
    ''' OrderKind, not its raw Kind. Status is written directly, so BeforePending is kept. Reading
    ''' rpt.UniqueKey gives the report a key if it had none.
    ''' </summary>
    Public Overridable Sub OrderUpdate(ByVal rpt As OrderBase)
        _orderNo = rpt.OrderNo
        _leavesQty = rpt.LeavesQty
        _cumQty = rpt.CumQty
        _status = rpt.Status
        _execType = rpt.ExecType
        _orderType = rpt.OrderType
        _price = rpt.Price
        _stopPrice = rpt.StopPrice
        _kind = rpt.OrderKind
        _tif = rpt.OrderCondition
        _isOddLot = rpt.IsOddLot
        _message = rpt.Message
        _orderSource = rpt.OrderSource
        If String.IsNullOrWhiteSpace(rpt.UserDefine) = False Then _userDefine = rpt.UserDefine '系統單有些使用者自定直會用[0123]表示,如果收到空白先不處理
        _isETS = rpt.IsETS '2021/03新增盤別
        _isDayTrade = rpt.IsDayTrade '2021/07新增是否當沖
        _transactTime = rpt.TransactionTime
        _sourceIP = rpt.SourceIP
        Origin = rpt.Origin '20210706因為要顯示來源通路故新增方法
        UniqueKey = rpt.UniqueKey
    End Sub

    ''' <summary>
    ''' MemberwiseClone is shallow, so the clone shares the history, transaction and summary
    ''' collections with the original. Only the UniqueKey is renewed.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements ICloneable.Clone
        Dim cloned As OrderBase = DirectCast(MemberwiseClone(), OrderBase)
        If cloned IsNot Nothing Then cloned.ResetUniqueKey("") '產生即時新UniqueKey
        Return cloned
    End Function

    Public Overrides Function ToString() As String
        Return [String].Format("OrderBase-Account:{0},OrderID:{1},OrderNo:{2}", UIAccount, OrderID, OrderNo)
    End Function

    ''' <summary>
    ''' The side is written as its integer value, and the price uses the same G10 format as
    ''' PriceString.
    ''' </summary>
    Public Overridable Function ToCAString() As String
        Dim tmp As New StringBuilder("OrderBase,")
        tmp.Append(UIAccount).Append(",").Append(Symbol).Append(",").Append(CInt(_side)).Append(",").Append(_qty).Append(",").Append(_price.ToString("G10").Trim)
        Return tmp.ToString
    End Function

    ''' <summary>
    ''' Writes key=value pairs joined by Delimiter, with no delimiter after the final UniqueKey
    ''' pair. The keys are the ones Apply reads back. PreOrderNo is written only when it is set.
    ''' isUI writes Message and UserDefine as raw text; otherwise they are hex encoded. Reading
    ''' UniqueKey here creates a key if the order had none.
    ''' </summary>
    Public Overridable Function ToDSV(Optional isUI As Boolean = False) As String
        Dim result As New StringBuilder

        result.Append("Type=OrderBase" & Delimiter).Append("Acno=" & Acno & Delimiter).Append("BrokerEx=" & Broker & Delimiter).Append("Exchange=" & Exchange & Delimiter).Append("Symbol=" & Symbol & Delimiter).Append("ProductID=" & ProductID & Delimiter)
        result.Append("OrderNo=" & _orderNo & Delimiter)
        result.Append(If(String.IsNullOrWhiteSpace(_preOrderNo), String.Empty, "PreOrderNo=" & _preOrderNo & Delimiter))
        result.Append("OrderID=" & _orderID & Delimiter).Append("Side=" & _side.ToString & Delimiter)
        result.Append("Qty=" & Qty.ToString & Delimiter).Append("Leaves=" & _leavesQty.ToString & Delimiter)
        result.Append("CumQty=" & _cumQty.ToString & Delimiter).Append("Status=" & _status.ToString & Delimiter)
        result.Append("ExecType=" & _execType.ToString & Delimiter).Append("OrderType=" & _orderType.ToString & Delimiter)
        result.Append("OrderPrice=" & _price.ToString("F8") & Delimiter).Append("StopPrice=" & _stopPrice.ToString("F8") & Delimiter)
        result.Append("OrderKind=" & _kind & Delimiter).Append("TIF=" & _tif.ToString & Delimiter)
        result.Append("IsOddLot=" & IsOddLot.ToString & Delimiter)
        result.Append("PositionEffect=" & PositionEffect.ToString & Delimiter)
        result.Append(If(isUI,
                         "Message=" & _message,
                         "HexaMessage=" & StringToHexa(_message)) & Delimiter)
        result.Append(If(isUI,
                         "UserDefine=" & UserDefine,
                         "HexaUserDefine=" & StringToHexa(UserDefine)) & Delimiter)
        result.Append("OrderSource=" & _orderSource & Delimiter)
        result.Append("IsETS=" & _isETS.ToString & Delimiter).Append("IsDayTrade=" & _isDayTrade.ToString & Delimiter)
        ' Matches the exact format that Apply parses TransTime with.
        result.Append("TransTime=" & _transactTime.ToString("yyyyMMdd HH:mm:ss.fff") & Delimiter)
        result.Append("IP=" & _sourceIP & Delimiter)
        result.Append("Origin=" & Origin & Delimiter)
        result.Append("UniqueKey=" & UniqueKey)

        Return result.ToString

    End Function

    ''' <summary>
    ''' The commodity must be set before Apply runs, because Apply uses it to choose how to look up
    ''' the account.
    ''' </summary>
    Protected Sub New(ByVal cmdt As Commodities.Commodity, ByVal dict As Dictionary(Of String, String), ByVal ordMgr As OrderManager)
        _commodity = cmdt

        PrincipalOrderManager = ordMgr
        Apply(dict) '把Dictionary的資料塞到對應的item

    End Sub

    ''' <summary>
    ''' Applies only the keys that are present. A failed TryParse still writes the type's default,
    ''' so "Qty=abc" sets _qty to 0 and a bad enum name sets that enum to its zero value. Side is
    ''' matched case-insensitively, while the other enums are case-sensitive.
    ''' </summary>
    Protected Overridable Sub Apply(ByVal dict As Dictionary(Of String, String))
        Dim strActno As String = String.Empty
        Dim strBrokerEx As String = String.Empty

        If dict.ContainsKey("Acno") Then
            strActno = dict.Item("Acno")
            If String.IsNullOrWhiteSpace(strActno) = False Then strActno = strActno '轉統一帳號
            _ivacNo = strActno
        End If

        If dict.ContainsKey("BrokerEx") Then
            strBrokerEx = dict.Item("BrokerEx")
            If String.IsNullOrWhiteSpace(strBrokerEx) = False Then _broker = strBrokerEx '保存BrokerEX否則查詢儲存會空白
        End If

        ' Futures and options look up the account by number and overseas flag. Other commodities
        ' also need BrokerEx. If neither lookup applies, _actInfo keeps its value, and Acno falls
        ' back to _ivacNo.
        If _commodity IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(strActno) Then
            If _commodity.Type = Commodities.CommodityType.Futures OrElse _commodity.Type = Commodities.CommodityType.Option Then
                _actInfo = AccountManager.DefaultManager.GetAccountInfo(strActno, _commodity.IsOverseas, "")
            Else
                If Not String.IsNullOrWhiteSpace(strBrokerEx) Then _actInfo = AccountManager.DefaultManager.GetTWSEAccountInfo(strActno, strBrokerEx, "")
            End If
        End If

        If dict.ContainsKey("Exchange") Then _exchange = dict.Item("Exchange")
        If dict.ContainsKey("Symbol") Then _symbol = dict.Item("Symbol")
        If dict.ContainsKey("OrderNo") Then _orderNo = dict.Item("OrderNo")
        If dict.ContainsKey("PreOrderNo") Then _preOrderNo = dict.Item("PreOrderNo")
        If dict.ContainsKey("OrderID") Then _orderID = dict.Item("OrderID")
        If dict.ContainsKey("Side") Then [Enum].TryParse(dict.Item("Side"), True, _side)
        If dict.ContainsKey("Qty") Then Integer.TryParse(dict.Item("Qty"), _qty)
        If dict.ContainsKey("Leaves") Then Integer.TryParse(dict.Item("Leaves"), _leavesQty)
        If dict.ContainsKey("CumQty") Then Integer.TryParse(dict.Item("CumQty"), _cumQty)
        If dict.ContainsKey("Status") Then [Enum].TryParse(dict.Item("Status"), _status)
        If dict.ContainsKey("ExecType") Then [Enum].TryParse(dict.Item("ExecType"), _execType)
        If dict.ContainsKey("OrderType") Then [Enum].TryParse(dict.Item("OrderType"), _orderType)
        If dict.ContainsKey("OrderPrice") Then Double.TryParse(dict.Item("OrderPrice"), _price)
        If dict.ContainsKey("StopPrice") Then Double.TryParse(dict.Item("StopPrice"), _stopPrice)
        If dict.ContainsKey("OrderKind") Then _kind = dict.Item("OrderKind")
        If dict.ContainsKey("TIF") Then [Enum].TryParse(dict.Item("TIF"), _tif)
        If dict.ContainsKey("IsOddLot") Then Boolean.TryParse(dict.Item("IsOddLot"), _isOddLot)
        ' SetPositionEffect can change _isDayTrade. The IsDayTrade key, when present, is applied
        ' later and so takes precedence.
        If dict.ContainsKey("PositionEffect") Then
            Dim pe As PositionEffect = PositionEffect.Undefine
            If [Enum].TryParse(dict.Item("PositionEffect"), pe) Then SetPositionEffect(pe)
        End If
        ' The hex form takes precedence when both forms are present.
        If dict.ContainsKey("HexaMessage") Then
            _message = HexaToString(dict.Item("HexaMessage"))
        ElseIf dict.ContainsKey("Message") Then
            _message = dict.Item("Message")
        End If
        If dict.ContainsKey("OrderSource") Then _orderSource = dict.Item("OrderSource")
        If dict.ContainsKey("HexaUserDefine") Then
            _userDefine = HexaToString(dict.Item("HexaUserDefine"))
        ElseIf dict.ContainsKey("UserDefine") Then
            _userDefine = dict.Item("UserDefine")
        End If
        If dict.ContainsKey("IsETS") Then Boolean.TryParse(dict.Item("IsETS"), _isETS)
        If dict.ContainsKey("IsDayTrade") Then Boolean.TryParse(dict.Item("IsDayTrade"), _isDayTrade)
        ' A value that does not parse leaves _transactTime at DateTime.MinValue, because
        ' TryParseExact writes the default on failure.
        If dict.ContainsKey("TransTime") Then DateTime.TryParseExact(dict.Item("TransTime"), "yyyyMMdd HH:mm:ss.fff", CultureInfo.InvariantCulture, DateTimeStyles.None, _transactTime)
        If dict.ContainsKey("IP") Then _sourceIP = dict.Item("IP")
        If dict.ContainsKey("Origin") Then Origin = dict.Item("Origin")
        ' Goes through the protected setter. A blank value here is replaced by a new GUID the next
        ' time the key is read.
        If dict.ContainsKey("UniqueKey") Then UniqueKey = dict.Item("UniqueKey")

    End Sub

    ''' <summary>
    ''' Splits on Delimiter and then on '=', keeping only the first occurrence of each key. A piece
    ''' without '=' becomes a key with an empty value, and "Msg=a=b" gives key "Msg" with value
    ''' "a=b". A piece that starts with '=' is skipped.
    ''' </summary>
    Public Shared Function FromDSV(ByVal dsv As String, ByVal ordMgr As OrderManager) As OrderBase
        Dim dict As New Dictionary(Of String, String)
        Dim arrLines() As String = dsv.Split(Delimiter)

        For Each line In arrLines
            Dim arrKV() As String = line.Split("="c)
            Dim key As String
            Dim value As String

            If arrKV.Length = 2 Then
                key = arrKV(0)
                value = arrKV(1)
            ElseIf arrKV.Length = 1 Then
                key = arrKV(0)
                value = String.Empty
            ElseIf arrKV.Length > 2 Then '處理Value中包含 [=] 的情形
                Dim i As Integer = line.IndexOf("="c)
                If i > 0 Then
                    key = line.Substring(0, i)
                    value = line.Substring(i + 1)
                Else
                    Continue For
                End If
            Else
                Continue For
            End If

            If Not dict.ContainsKey(key) Then dict.Add(key, value)
        Next

        Dim cmdt As Commodities.Commodity = Nothing
        Dim exchange As String = If(dict.ContainsKey("Exchange"), dict("Exchange"), String.Empty)
        Dim symbol As String = If(dict.ContainsKey("Symbol"), dict("Symbol"), String.Empty)
        Dim prodID As String = If(dict.ContainsKey("ProductID"), dict("ProductID"), String.Empty)

        ' The commodity is resolved only when ProductID is set. After ProductID, lookups fall back
        ' by exchange: TWSE by symbol, TAIFEX by symbol, and any other exchange by
        ' "exchange.symbol", for example "XYZ.ABC".
        If Not String.IsNullOrWhiteSpace(prodID) Then
            cmdt = Commodities.CommodityManager.DefaultManager.GetCommodity(prodID)
            If cmdt Is Nothing AndAlso Not String.IsNullOrWhiteSpace(exchange) AndAlso Not String.IsNullOrWhiteSpace(symbol) Then
                If exchange = "TWSE" Then
                    cmdt = Commodities.CommodityManager.DefaultManager.GetTWSEStock(symbol) '收到盤中零股Order,但可能Commodity還處悤未載入
                    ' A TWSE stock produces a TWOrderBase instead of a plain OrderBase.
                    If TypeOf cmdt Is Commodities.Stock Then Return New TWOrderBase(DirectCast(cmdt, Commodities.Stock), dict, ordMgr)
                ElseIf exchange = "TAIFEX" Then
                    cmdt = Commodities.CommodityManager.DefaultManager.GetTAIFEX(symbol)
                Else
                    cmdt = Commodities.CommodityManager.DefaultManager.GetCommodity([String].Format("{0}.{1}", exchange, symbol))
                End If
            End If
        End If

        ' With no ProductID, or no match, the order is built without a commodity.
        Return New OrderBase(cmdt, dict, ordMgr)
    End Function
#End Region

#Region "static methods"
    ''' <summary>
    ''' Maps a one-character source code to its display label. A longer unknown code is retried with
    ''' its first character only, so "0XYZ" gets the label for "0". An unmapped code returns itself,
    ''' so "QX" returns "Q". A blank code returns an empty string.
    ''' </summary>
    Public Shared Function GetZALREREXOrderSource(ByVal SourceCode As String) As String
        '逐個判斷
        If String.IsNullOrWhiteSpace(SourceCode) Then Return String.Empty
        Select Case SourceCode
            Case "0" : Return "人工單"
            Case "1" : Return "三竹股市iPhone"
            Case "2" : Return "IBF交易室版"
            Case "3" : Return "代沖銷"
            Case "4" : Return "evrario API"
            Case "5" : Return "精業網路贏家"
            Case "6" : Return "DMA 精誠"
            Case "8" : Return "三竹股市GPhone"
            Case "9" : Return "艾揚營業員"
            Case "A" : Return "超 YA-iPhone"
            Case "B" : Return "超 YA-iPad"
            Case "D" : Return "元朔DMA"
            Case "E" : Return "超 YA-AndroidPhone"
            Case "F" : Return "奇唯DMA"
            Case "I" : Return "艾揚 AP"
            Case "K" : Return "凱衛DMA砍倉作業"
            Case "L" : Return "ITS 營業員"
            Case "M" : Return "推手GO-Android"
            Case "N" : Return "全球財神"
            Case "O" : Return "凱衛OMS-DMA"
            Case "P" : Return "尊爵下單系統"
            Case "R" : Return "新快速下單(網頁)"
            Case "S" : Return "紅財神"
            Case "T" : Return "任我贏(iOS)"
            Case "U" : Return "任我贏(Android)"
            Case "V" : Return "三竹語音"
            Case "W" : Return "精誠WEB"
            Case "X" : Return "XQ-Trade"
            Case "Y" : Return "ITS KEYIN"
            Case "Z" : Return "evrario DTS"
            Case "a" : Return "三竹手機 iPhone"
            Case "b" : Return "超 YA-Windows Phone"
            Case "c" : Return "超 YA-Windows Pad"
            Case "d" : Return "Speedy DMA"
            Case "e" : Return "超 YA-AndroidPad"
            Case "f" : Return "FIXNet期權"
            Case "g" : Return "推手GO-iOS"
            Case "h" : Return "國票Web下單"
            Case "i" : Return "金鑽王"
            Case "j" : Return "DMA-ITS"
            Case "k" : Return "理財e管家(Android)"
            Case "l" : Return "evrario Line"
            Case "m" : Return "理財e管家(iOS)"
            Case "n" : Return "全球財神交易員版(精誠)"
            Case "o" : Return "凱衛OMS"
            Case "p" : Return "嘉實API"
            Case "q" : Return "閃電+"
            Case "r" : Return "XQM iPhone"
            Case "s" : Return "嘉實智慧下單"
            Case "t" : Return "艾揚-下單機"
            Case "u" : Return "XQM GPhone"
            Case "v" : Return "凱衛NPC Keyin"
            Case "w" : Return "權證快速下單"
            Case "x" : Return "智鼎下單"
            Case "y" : Return "凱衛KLink API"
            Case "z" : Return "DMA-RM"
            Case Else
                If SourceCode.Length > 1 Then Return GetZALREREXOrderSource(SourceCode.Substring(0, 1))
        End Select
        Return SourceCode

    End Function

    ''' <summary>
    ''' For example "12345" with broker "B1" gives "12345@B1", and a blank broker gives just
    ''' "12345".
    ''' </summary>
    Public Shared Function GetUniqueOrderNo(ByVal orderNo As String, ByVal brokerEx As String) As String
        Return orderNo & If(String.IsNullOrWhiteSpace(brokerEx), String.Empty, "@" & brokerEx)
    End Function
#End Region

    ''' <summary>
    ''' Returns False when no manager is attached; otherwise it returns the manager's result.
    ''' Inquiry follows the same rule.
    ''' </summary>
    Public Overridable Function Cancel(Optional ByVal extra As Object = Nothing) As Boolean
        If _ordMgr Is Nothing Then Return False
        Return _ordMgr.CancelOrder(Me, extra)
    End Function

    Public Overridable Function Inquiry(Optional ByVal extra As Object = Nothing) As Boolean
        If _ordMgr Is Nothing Then Return False
        Return _ordMgr.InquiryOrder(Me, extra)
    End Function

End Class

End Namespace

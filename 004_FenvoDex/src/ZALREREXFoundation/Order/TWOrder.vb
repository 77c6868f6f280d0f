' Holds an exchange stock order subclass that fills its account, broker, symbol and kind fields
' and shows quantities as lots or shares. It also holds a manager that takes order, deal and
' command reports on a queue and applies them on one background thread. AddReport pushes items and
' wakes the worker, which takes the whole queue at once. HandleReport drops repeated unique keys,
' finds or creates the tracked order by unique order number, pre-order number or order ID, merges
' the report and raises OrderUpdateEvent. Deals are matched by unique order number and dropped
' when their TransID repeats; HandleDealReportEx holds unmatched deals until CheckIfDealInAdvance
' replays them. Start must run before queued reports are processed, and MarketReset clears every
' index and key set these paths share.
Imports FenvoDex.ZALREREXFoundation
Imports FenvoDex.ZALREREXFoundation.Account
Imports FenvoDex.ZALREREXFoundation.Commodities
Imports FenvoDex.ZALREREXFoundation.Order

Namespace ZALREREXFoundation.Order
    ' Base class of TW Stock Order
    Public Class TWOrderBase
        Inherits OrderBase

        ' Members
        Protected _stock As Stock = Nothing

        ' Constructors
        Public Sub New(ByVal ordMgr As OrderManager, ByVal actInfo As AccountInfo, ByVal stock As Stock, ByVal execType As ExecutionType, _
                       ByVal side As BSType, ByVal tif As TimeInForce, ByVal orderType As OrderType, ByVal kind As String, _
                       ByVal shares As Integer, ByVal price As Double, ByVal uniqueKey As String)
            ' The stock is passed to the base as the commodity, and the fields set below then
            ' replace some of the values the base assigned. Account number and broker are only
            ' assigned when actInfo is given; with no account, the base values stay.
            MyBase.New(ordMgr, actInfo, stock, side, tif, orderType, shares, price)

            ' Initialize
            If actInfo IsNot Nothing Then
                Acno = actInfo.UIAccount
                _broker = actInfo.BrokerEx
            End If

            ' Every order made by this constructor gets the same exchange, whatever stock is
            ' passed.
            _exchange = "TWSE"

            If stock IsNot Nothing Then
                ' The symbol is the stock's ShortID, so a missing stock leaves the symbol the base
                ' constructor set.
                _symbol = stock.ShortID
            End If

            _stock = stock
            _execType = execType

            ' Setting Kind through the property rather than the field also sets the day-trade
            ' flag, so kind "A" marks the order as day trade from the start.
            Me.Kind = kind

            ' A blank key keeps the UniqueKey the base class chose; HandleReport uses this key to
            ' drop repeated reports.
            If Not String.IsNullOrWhiteSpace(uniqueKey) Then
                Me.UniqueKey = uniqueKey
            End If
        End Sub

        ' Constructor for reading order from a dictionary
        Public Sub New(ByVal stock As Stock, ByVal dict As Dictionary(Of String, String), ByVal ordMgr As OrderManager)
            ' The base reads the order fields from the dictionary; only the stock reference is
            ' kept here, so LotSize and the quantity strings work for orders restored this way.
            MyBase.New(stock, dict, ordMgr)

            _stock = stock
        End Sub

        ' ToDSV
        Public Shadows Function ToDSV(ByVal isUI As Boolean) As String
            ' Writes key=value pairs, each ended by ChrW(31), so the result also ends with a
            ' separator. The PreOrderNo pair is left out entirely when blank. The price uses four
            ' decimals (12.5 gives "12.5000"). Because this method Shadows the base one, a call
            ' through an OrderBase reference runs the base version instead.
            Dim str As New Text.StringBuilder
            str.Append("Acno=" & Acno & ChrW(31)) _
                 .Append("BrokerEx=" & Broker & ChrW(31)) _
                 .Append("Exchange=TWSE" & ChrW(31)) _
                 .Append("Symbol=" & _symbol & ChrW(31)) _
                 .Append("OrderNo=" & _orderNo & ChrW(31)) _
                 .Append(If(String.IsNullOrWhiteSpace(_preOrderNo), String.Empty, "PreOrderNo=" & _preOrderNo & ChrW(31))) _
                 .Append("OrderID=" & _orderID & ChrW(31)) _
                 .Append("Side=" & _side.ToString & ChrW(31)) _
                 .Append("Qty=" & _qty.ToString & ChrW(31)) _
                 .Append("Leaves=" & _leavesQty.ToString & ChrW(31)) _
                 .Append("CumQty=" & _cumQty.ToString & ChrW(31)) _
                 .Append("Status=" & _status.ToString & ChrW(31)) _
                 .Append("ExecType=" & _execType.ToString & ChrW(31)) _
                 .Append("OrderType=" & _orderType.ToString & ChrW(31)) _
                 .Append("OrderPrice=" & _price.ToString("F4") & ChrW(31)) _
                 .Append("OrderKind=" & _kind & ChrW(31)) _
                 .Append("TIF=" & _tif.ToString & ChrW(31)) _
                 .Append("IsOddLot=" & IsOddLot.ToString & ChrW(31)) _
                 .Append("Message=" & Message & ChrW(31)) _
                 .Append("OrderSource=" & _orderSource & ChrW(31)) _
                 .Append("UserDefine=" & UserDefine & ChrW(31)) _
                 .Append("IsETS=" & _isETS.ToString & ChrW(31)) _
                 .Append("IsDayTrade=" & _isDayTrade.ToString & ChrW(31)) _
                 .Append("TransTime=" & _transactTime.ToString("yyyyMMdd HH:mm:ss.fff") & ChrW(31)) _
                 .Append("IP=" & _sourceIP & ChrW(31)) _
                 .Append("Origin=" & Origin & ChrW(31)) _
                 .Append("UniqueKey=" & _uniqueKey & ChrW(31))
            Return str.ToString
        End Function

        ' UniqueOrderNo
        Public Shared Function GetUniqueOrderNo(ByVal orderNo As String, ByVal actInfo As AccountInfo) As String
            ' With no account the raw order number is returned unchanged; otherwise the base
            ' builds the unique number from the number and the account's BrokerEx.
            Return If(actInfo Is Nothing, orderNo, OrderBase.GetUniqueOrderNo(orderNo, actInfo.BrokerEx))
        End Function

        ' Properties
        Public ReadOnly Property LotSize() As Integer
            Get
                ' -1 signals a missing stock; the quantity strings check _stock first, so they
                ' never divide by this value.
                Return If(_stock Is Nothing, -1, _stock.LotSize)
            End Get
        End Property

        ' UniOrderNo
        Public Overrides ReadOnly Property UniOrderNo() As String
            Get
                ' Builds "orderNo@broker", the same shape GetOrderByOrderNo(orderNo, brokerEx)
                ' builds, so both lookups meet on one key. An order without a number gives an
                ' empty string, which GetOrderByOrderNo treats as not found.
                Return If(HasOrderNo, OrderNo & "@" & Broker, String.Empty)
            End Get
        End Property

        ' QtyStr/CancelQtyStr/LeavesQtyStr/CumQtyStr
        Public Overrides ReadOnly Property QtyString() As String
            Get
                ' Odd-lot orders, or orders without a stock, show the raw share count with a
                ' suffix. Otherwise integer division gives whole lots: Qty 2500 with LotSize 1000
                ' shows "2", and the 500 left over is not shown.
                Return If(_stock Is Nothing OrElse IsOddLot, Qty.ToString & " 股", (Qty \ LotSize).ToString)
            End Get
        End Property

        Public Overrides ReadOnly Property CancelQtyString() As String
            Get
                ' Same lot-or-share rule as QtyString, applied to the cancelled quantity.
                Return If(_stock Is Nothing OrElse IsOddLot, CancelQty.ToString & " 股", (CancelQty \ LotSize).ToString)
            End Get
        End Property

        Public Overrides ReadOnly Property LeavesQtyString() As String
            Get
                ' A zero leaves quantity shows "-" before any lot conversion is tried.
                Return If(LeavesQty = 0, "-", If(_stock Is Nothing OrElse IsOddLot, LeavesQty.ToString & " 股", (LeavesQty \ LotSize).ToString))
            End Get
        End Property

        Public Overrides ReadOnly Property CumQtyString() As String
            Get
                ' A zero filled quantity also shows "-"; otherwise the same lot-or-share rule
                ' applies.
                Return If(CumQty = 0, "-", If(_stock Is Nothing OrElse IsOddLot, CumQty.ToString & " 股", (CumQty \ LotSize).ToString))
            End Get
        End Property

        ' Kind
        Public Overrides Property Kind() As String
            Get
                Return _kind
            End Get
            Set(ByVal value As String)
                _kind = value
                ' The day-trade flag follows the kind on every set: only "A" sets it, and any
                ' other value, Nothing included, clears it.
                _isDayTrade = _kind = "A"
            End Set
        End Property

        ' Segment
        Public Overrides ReadOnly Property Segment() As String
            Get
                ' The label depends only on _isETS; one fixed string for true and another for
                ' false.
                Return If(_isETS, "盤後交易", "日盤")
            End Get
        End Property

        ' PositionEffectStr
        Public Overrides ReadOnly Property PositionEffectStr() As String
            Get
                ' These orders carry no position effect, so the string is always empty.
                Return String.Empty
            End Get
        End Property

        ' Stock
        Public ReadOnly Property [Stock]() As Stock
            Get
                ' Gives the same stock reference the constructors stored, which may be Nothing.
                Return _stock
            End Get
        End Property
    End Class ' End of TWOrderBase

    ' Class OrderManager
    Public Class OrderManager

        ' Constants
        Public Const StartRecover As String = "StartRecover"
        ''' <summary>
        ''' These two strings travel through AddReport like reports; HandleCommand uses them to
        ''' switch IsRecovered off and on.
        ''' </summary>
        Public Const RecoverFinished As String = "RecoverFinished"

        ' Singleton
        Private Shared _dummy As OrderManager = Nothing
        ''' <summary>
        ''' Created lazily on first read with ID "Dummy"; NewOrder and ValidateOrder return False
        ''' when called on this instance, so it never accepts orders.
        ''' </summary>
        Public Shared ReadOnly Property Dummy() As OrderManager
            Get
                If _dummy Is Nothing Then
                    _dummy = New OrderManager("Dummy")
                End If
                Return _dummy
            End Get
        End Property

        ' Property
        Public Overridable ReadOnly Property IsSupportInquiry() As Boolean
            Get
                ' Capability defaults that subclasses override; the base says no inquiry support.
                Return False
            End Get
        End Property

        Public Overridable ReadOnly Property IsSupportAmend() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overridable ReadOnly Property IsSupportMarketWithProtection() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overridable ReadOnly Property MaxOrderPerSecond() As Integer
            Get
                ' The default limit is 20 per second; nothing in this class counts or enforces it.
                Return 20
            End Get
        End Property


        ' ConnectionState
        Public Overridable ReadOnly Property ConnectionState() As ClientConnectionState
            Get
                ' The base has no connection of its own, so it reports the undefined state.
                Return ClientConnectionState.Undefine
            End Get
        End Property

        ' FriendlyName
        Public Overridable ReadOnly Property FriendlyName() As String
            Get
                Return "Dummy委託管理員"
            End Get
        End Property

        Public Overridable Property ServerIP As String = String.Empty

        ' OrderCount
        Public Overridable ReadOnly Property OrderCount() As Integer
            Get
                ' Counts entries in the order-ID index, not the order-number index, so orders
                ' known only by number are not counted.
                Return _dictOrderByOrderID.Count
            End Get
        End Property

        ' TradingDate
        Public Overridable Property TradingDate() As String
            Get
                Return _tradingDate
            End Get
            Set(ByVal value As String)
                _tradingDate = value
            End Set
        End Property

        ' IsRecovered
        Public Overridable Property IsRecovered As Boolean = False

        ' IsWorking
        Public ReadOnly Property IsWorking() As Boolean
            Get
                ' Derived from _shouldStop, which starts True, so a new manager reports not
                ' working until Start runs.
                Return Not _shouldStop
            End Get
        End Property
        
        ' IsFutures
        Public Overridable Property IsFutures As Boolean = False
        Public Overridable Property NewOrderTimeoutSec As Integer = 15
        Public Overridable Property GatewayIdentity As OrderGateway = OrderGateway.Default

        ' Members
        Protected _shouldStop As Boolean = True
        ''' <summary>
        ''' Worker thread handle; ProcessReport sets it back to Nothing when its loop ends.
        ''' </summary>
        Protected _trdProcess As Threading.Thread = Nothing

        ''' <summary>
        ''' Holds OrderBase reports, DealReport deals and String commands together; the queue is
        ''' both the lock and the monitor for Wait and Pulse.
        ''' </summary>
        Protected _reportQueue As New Queue(Of Object) ' Trader take report from this queue
        ''' <summary>
        ''' Keys are unique order numbers ("orderNo@broker", or a bare number). After a renumbering
        ''' by pre-order number, one order can sit under both its old and new keys.
        ''' </summary>
        Protected _dictOrderByOrderNo As New Dictionary(Of String, OrderBase) ' Dictionary of orders with order no. as key
        ''' <summary>
        ''' Every order HandleReport creates with a non-blank ID lands here; OrderCount and
        ''' GetAllOrders read only this index.
        ''' </summary>
        Protected _dictOrderByOrderID As New Dictionary(Of String, OrderBase) ' Dictionary of orders with order ID as key
        ''' <summary>
        ''' Deals that came before their order, keyed by TransID, for GetAllPrematch.
        ''' </summary>
        Protected _dictPrematch As New Dictionary(Of String, DealReport) ' Dictionary of prematch reports with trans ID as key
        ''' <summary>
        ''' Deals held by HandleDealReportEx because their order was unknown, grouped by UniOrderNo
        ''' until CheckIfDealInAdvance takes them.
        ''' </summary>
        Private ReadOnly _dictDealInAdvance As New Dictionary(Of String, List(Of DealReport))
        ''' <summary>
        ''' Unique keys of order reports already accepted; a key found here makes HandleReport drop
        ''' the report.
        ''' </summary>
        Protected _hsUniqueKey As HashSet(Of String) = New HashSet(Of String) ' Set for unique keys, recorded to avoid duplicated reports
        ''' <summary>
        ''' TransIDs of deals accepted; a TransID is taken out again when no order matches, so that
        ''' deal can be retried.
        ''' </summary>
        Protected _hsDealKey As HashSet(Of String) = New HashSet(Of String) ' Set for deal report keys
        Private ReadOnly _hsOrderID As HashSet(Of String) = New HashSet(Of String)
        Protected _tradingDate As String = String.Empty
        Public InstanceID As String = "Default"

        ' Events
        Public Delegate Sub OrderUpdateDelegate(ByVal sender As Object, ByVal ord As OrderBase, ByVal isRecover As Boolean)
        ''' <summary>
        ''' The isRecover flag tells listeners whether the update came while recovery was still
        ''' running.
        ''' </summary>
        Public Delegate Sub OrderMatchedDelegate(ByVal sender As Object, ByVal deal As DealReport, ByVal isRecover As Boolean)
        Public Event OrderUpdateEvent As OrderUpdateDelegate
        Public Event OrderMatchedEvent As OrderMatchedDelegate

        ' Constructors
        Public Sub New()

        End Sub

        ''' <summary>
        ''' The ID only names the instance; Dummy uses "Dummy".
        ''' </summary>
        Public Sub New(id As String)
            InstanceID = id
        End Sub

        ' Start
        Public Overridable Sub Start()
            ' Repeated calls while the worker runs are ignored.
            If IsWorking AndAlso _trdProcess IsNot Nothing Then
                Exit Sub
            End If

            ' Set the should stop flag to start
            _shouldStop = False

            ' Setup and start the thread
            _trdProcess = New Threading.Thread(AddressOf ProcessReport) With
            {
                .Name = "ProcessReport",
                .Priority = Threading.ThreadPriority.Highest
            }
            ' The thread runs at the highest priority so queued reports are picked up quickly.
            _trdProcess.Start()
        End Sub

        ' ProcessReport
        Protected Overridable Sub ProcessReport()
            ' The flag is checked again after each batch; Stop sets it and pulses so a waiting
            ' worker wakes and leaves.
            While (Not _shouldStop)

                Try
                    ' Try to get the array of reports
                    Dim rptArray() As Object
                    SyncLock _reportQueue
                        If _reportQueue.Count = 0 Then
                            ' Wait gives up the lock until AddReport or Stop pulses. Because this
                            ' is an If and not a loop, a wake with nothing queued yields an empty
                            ' array, handled below.
                            Threading.Monitor.Wait(_reportQueue)
                        End If
                        ' The queue is copied and cleared under the lock, so handlers run outside
                        ' it and AddReport is not blocked while a batch is handled; items are
                        ' handled in the order they were queued.
                        rptArray = _reportQueue.ToArray
                        _reportQueue.Clear()
                    End SyncLock

                    ' An empty batch, such as after a wake from Stop, goes straight back to the
                    ' loop check.
                    If rptArray.Length = 0 Then
                        Continue While
                    End If

                    ' Handle reports
                    For Each rpt As Object In rptArray
                        ' Each report has its own Try, so one failing report is traced and the
                        ' rest of the batch is still handled.
                        Try
                            HandleReport(rpt)
                        Catch ex As Exception
                            Diagnostics.Trace.TraceError(ex.ToString)
                        End Try
                    Next
                Catch ex As Exception
                End Try
            End While

            ' Reset _trdProcess
            _trdProcess = Nothing
        End Sub

        ' HandleReport
        Public Overridable Sub HandleReport(ByVal rpt As Object)
            ' Try to cast to OrderBase
            Dim ordReport As OrderBase = TryCast(rpt, OrderBase)
            ' Items that are not orders are tried as deals, then as commands; any other type is
            ' dropped without notice.
            If ordReport Is Nothing Then

                ' Try to cast to Deal report
                Dim dealReport As DealReport = TryCast(rpt, DealReport)
                If dealReport IsNot Nothing Then
                    HandleDealReport(dealReport)
                    Exit Sub
                End If

                ' Try to cast to String command
                Dim cmd As String = TryCast(rpt, String)
                If cmd IsNot Nothing Then
                    HandleCommand(cmd)
                    Exit Sub
                End If

                Exit Sub
            End If

            ' Check if unique key is duplicated
            SyncLock _hsUniqueKey
                ' Only the first report with a given key is handled; later copies return before
                ' any lookup or event. RemoveUniqueKey lets a key be accepted again.
                If _hsUniqueKey.Contains(ordReport.UniqueKey) Then
                    ' Exit if key already exist
                    Exit Sub
                End If

                ' Else add key to set
                _hsUniqueKey.Add(ordReport.UniqueKey)
            End SyncLock

            ' Try to get original order
            Dim origOrder As OrderBase = GetOrderByOrderNo(ordReport.UniOrderNo)

            ' Lookups go by unique order number, then pre-order number, then order ID. An order
            ' found by its pre-order number is given the new number, and the new key is added
            ' below while the old key still points to it.
            If origOrder Is Nothing AndAlso Not String.IsNullOrWhiteSpace(ordReport.PreOrderNo) Then
                ' Try again with pre order no.
                origOrder = GetOrderByOrderNo(OrderBase.GetUniqueOrderNo(ordReport.PreOrderNo, ordReport.Broker))
                If origOrder IsNot Nothing Then
                    origOrder.SetOrderNo(ordReport.OrderNo)
                End If
            End If

            ' If original order not exist, Try to get the original order by order ID
            If origOrder Is Nothing Then
                ' Catches reports for orders known by ID but not yet by number, such as before an
                ' order number comes back.
                origOrder = GetOrderByOrderID(ordReport.OrderID)
            End If

            ' If original order not exist, add the order
            If origOrder Is Nothing Then
                ' Clone order report and add to container
                origOrder = TryCast(ordReport.Clone, OrderBase)
                ' Listeners and GetAllOrders see an order's UIOrder, so the clone is set up for
                ' that before it is stored.
                origOrder.SetUIOrder()

                If ordReport Is Nothing Then
                    Exit Sub
                End If

                ' The new order is stored by ID, replacing any entry there; a blank ID skips this,
                ' and such an order can only be found by number later.
                AddOrderByOrderID(origOrder, origOrder.OrderID, True)
            End If

            ' Add to history and check if the order no changed
            origOrder.AddOrderHistory(ordReport)
            ' An order is indexed by number only once a report carries one; an existing key is
            ' pointed at this order.
            If ordReport.HasOrderNo Then
                If AddOrderByOrderNo(origOrder, ordReport.UniOrderNo) Then
                End If
            End If

            ' Handle the report
            origOrder.OrderUpdate(ordReport)

            ' Fire the event
            FireOrderUpdateEvent(Me, ordReport, Not IsRecovered)
        End Sub

        Public Overridable Sub HandleDealReport(ByVal deal As DealReport)
            ' The TransID is the key that drops repeated deals, so deals without one cannot be
            ' tracked and are ignored.
            If deal Is Nothing OrElse String.IsNullOrWhiteSpace(deal.TransID) Then
                Exit Sub
            End If

            ' Check if deal key is duplicated
            SyncLock _hsDealKey
                If _hsDealKey.Contains(deal.TransID) Then
                    Exit Sub
                End If

                ' Else add key to set
                _hsDealKey.Add(deal.TransID)
            End SyncLock

            ' Try to get original order
            Dim origOrder As OrderBase = GetOrderByOrderNo(deal.UniOrderNo)
            ' With no matching order the TransID is taken out again, so the same deal is accepted
            ' if it comes back later; this call does not keep the deal.
            If origOrder Is Nothing Then
                SyncLock _hsDealKey
                    _hsDealKey.Remove(deal.TransID)
                End SyncLock
                Exit Sub
            End If

            ' Add transaction
            If origOrder.AddTransaction(deal) Then
                ' Fire event
                FireOrderMatchEvent(Me, deal, False)
            End If
        End Sub

        ''' <summary>
        ''' Works like HandleDealReport but keeps unmatched deals. Returns True only when the deal
        ''' was attached to an order and the event fired.
        ''' </summary>
        Public Overridable Function HandleDealReportEx(ByVal deal As DealReport) As Boolean
            If deal Is Nothing OrElse String.IsNullOrWhiteSpace(deal.TransID) Then
                Return False
            End If

            ' Check if deal key is duplicated
            SyncLock _hsDealKey
                If _hsDealKey.Contains(deal.TransID) Then
                    Return False
                End If

                ' Else add key to set
                _hsDealKey.Add(deal.TransID)
            End SyncLock

            ' Try to get original order
            Dim origOrder As OrderBase = GetOrderByOrderNo(deal.UniOrderNo)
            If origOrder Is Nothing Then
                SyncLock _hsDealKey
                    _hsDealKey.Remove(deal.TransID)
                End SyncLock

                SyncLock _dictDealInAdvance
                    ' Several deals for one unknown order pile up under its UniOrderNo in the
                    ' order they came.
                    If Not _dictDealInAdvance.ContainsKey(deal.UniOrderNo) Then
                        _dictDealInAdvance(deal.UniOrderNo) = New List(Of DealReport)
                    End If
                    _dictDealInAdvance(deal.UniOrderNo).Add(deal)
                End SyncLock

                ' The deal is also recorded by TransID so GetAllPrematch shows it; a TransID
                ' already there is not added twice. False is returned because nothing was attached
                ' yet.
                AddPrematch(deal)
                Return False
            End If

            ' Add transaction
            If origOrder.AddTransaction(deal) Then
                ' Fire event
                FireOrderMatchEvent(Me, deal, False)
                Return True
            Else
                Return False
            End If
        End Function

        ' CheckIfDealInAdvance
        Public Overridable Function CheckIfDealInAdvance(ByVal orig As OrderBase) As Boolean
            ' Meant to be called once an order is known by its unique number. The list is taken
            ' out under the lock first, so each held deal is replayed at most once.
            Dim dealList As List(Of DealReport) = Nothing
            SyncLock _dictDealInAdvance
                If _dictDealInAdvance.ContainsKey(orig.UniOrderNo) Then
                    dealList = _dictDealInAdvance(orig.UniOrderNo)
                    _dictDealInAdvance.Remove(orig.UniOrderNo)
                End If
            End SyncLock

            If dealList IsNot Nothing Then
                For Each deal As DealReport In dealList
                    ' The replay goes through HandleDealReport, not the Ex version, so a deal that
                    ' still has no order is dropped instead of held again; its prematch entry is
                    ' removed either way.
                    HandleDealReport(deal)
                    RemovePrematch(deal)
                Next
                Return True
            Else
                Return False
            End If
        End Function

        ' Handle Command
        Public Overridable Sub HandleCommand(ByVal cmd As String)
            ' Strings other than the two commands change nothing.
            If cmd = RecoverFinished Then
                IsRecovered = True
            ElseIf cmd = StartRecover Then
                IsRecovered = False
            End If
        End Sub

        ' AddReport
        Public Overridable Sub AddReport(ByVal rpt As Object)
            SyncLock _reportQueue
                ' Pulse wakes the worker if it is waiting; reports queued before Start stay in the
                ' queue until the loop runs.
                _reportQueue.Enqueue(rpt)
                Threading.Monitor.Pulse(_reportQueue)
            End SyncLock
        End Sub

        ' RemoveUniqueKey
        Public Overridable Function RemoveUniqueKey(ByVal ord As OrderBase) As Boolean
            ' Returns True only when the key was present and removed, so a later report with that
            ' key is handled again.
            SyncLock _hsUniqueKey
                If _hsUniqueKey.Contains(ord.UniqueKey) Then
                    _hsUniqueKey.Remove(ord.UniqueKey)
                    Return True
                End If
            End SyncLock

            Return False
        End Function

        ' Stop
        Public Overridable Sub [Stop]()
            ' Does nothing when already stopped or never started.
            If _shouldStop Then
                Exit Sub
            End If

            ' Set flag
            _shouldStop = True

            ' Pulse
            SyncLock _reportQueue
                ' PulseAll wakes a worker waiting in ProcessReport so it sees the flag. A worker
                ' in the middle of a batch finishes that batch first.
                Threading.Monitor.PulseAll(_reportQueue)
            End SyncLock
        End Sub

        ' AddOrderByOrderID
        Protected Overridable Sub AddOrderByOrderID(ByVal ord As OrderBase, ByVal orderID As String, Optional ByVal overwrite As Boolean = True)
            ' A missing order or blank ID leaves the index unchanged.
            If ord Is Nothing OrElse String.IsNullOrWhiteSpace(orderID) Then
                Exit Sub
            End If

            SyncLock _dictOrderByOrderID
                ' With overwrite the newest order wins; without it, the first order stored under
                ' the ID is kept.
                If overwrite Then
                    ' Overwrite
                    _dictOrderByOrderID(orderID) = ord
                ElseIf Not _dictOrderByOrderID.ContainsKey(orderID) Then
                    ' Add key to dict only when key not exist
                    _dictOrderByOrderID.Add(orderID, ord)
                End If
            End SyncLock
        End Sub

        Protected Overridable Function GetOrderByOrderID(ByVal orderID As String) As OrderBase
            SyncLock _dictOrderByOrderID
                ' Returns Nothing when the ID is not indexed; the check and the read happen under
                ' one lock.
                Return If(_dictOrderByOrderID.ContainsKey(orderID), _dictOrderByOrderID(orderID), Nothing)
            End SyncLock
        End Function

        ' AddOrderByOrderNo/GetOrderByOrderNo
        Protected Overridable Function AddOrderByOrderNo(ByVal orig As OrderBase) As Boolean
            ' Uses the order's own UniOrderNo, which is empty until the order has a number, so
            ' such orders are not added.
            Return If(orig Is Nothing, False, AddOrderByOrderNo(orig, orig.UniOrderNo))
        End Function

        ''' <summary>
        ''' Returns True only when the key is new. An existing key is still pointed at the given
        ''' order but gives False, so callers can tell a new key from a replaced one.
        ''' </summary>
        Protected Overridable Function AddOrderByOrderNo(ByVal ord As OrderBase, ByVal uniOrderNo As String) As Boolean
            If ord Is Nothing OrElse String.IsNullOrEmpty(uniOrderNo) Then
                Return False
            End If

            SyncLock _dictOrderByOrderNo
                If Not _dictOrderByOrderNo.ContainsKey(uniOrderNo) Then
                    ' Add key to dict only when key not exist
                    _dictOrderByOrderNo.Add(uniOrderNo, ord)
                    Return True
                Else
                    _dictOrderByOrderNo(uniOrderNo) = ord
                End If
            End SyncLock

            Return False
        End Function

        ''' <summary>
        ''' Expects a key already built as a unique order number; blank input returns Nothing
        ''' without locking.
        ''' </summary>
        Public Function GetOrderByOrderNo(ByVal uniqueOrderNo As String) As OrderBase
            If String.IsNullOrWhiteSpace(uniqueOrderNo) Then
                Return Nothing
            End If

            SyncLock _dictOrderByOrderNo
                Return If(_dictOrderByOrderNo.ContainsKey(uniqueOrderNo), _dictOrderByOrderNo(uniqueOrderNo), Nothing)
            End SyncLock
        End Function

        Public Overridable Function GetOrderByOrderNo(ByVal orderNo As String, ByVal brokerEx As String) As OrderBase
            If String.IsNullOrWhiteSpace(orderNo) Then
                Return Nothing
            End If

            ' Joins number and broker as "orderNo@brokerEx"; a blank broker leaves the bare
            ' number, e.g. "123" with broker "X" gives "123@X".
            Dim uniqueOrderNo As String = orderNo & If(String.IsNullOrWhiteSpace(brokerEx), String.Empty, "@" & brokerEx)

            SyncLock _dictOrderByOrderNo

                ' UniqueOrderNo
                If _dictOrderByOrderNo.ContainsKey(uniqueOrderNo) Then
                    Return _dictOrderByOrderNo(uniqueOrderNo)
                End If

                ' Falls back to the bare number for orders stored without a broker part, e.g.
                ' "123" when "123@X" is not indexed.
                If _dictOrderByOrderNo.ContainsKey(orderNo) Then
                    Return _dictOrderByOrderNo(orderNo)
                End If
            End SyncLock

            Return Nothing
        End Function

        ' AddOrderID/IsMyOrderID
        Protected Overridable Function AddOrderID(ByVal oid As String) As Boolean
            ' Returns False for an ID already registered, so callers can tell the first
            ' registration from repeats.
            SyncLock _hsOrderID
                If _hsOrderID.Contains(oid) Then
                    Return False
                End If

                _hsOrderID.Add(oid)
                Return True
            End SyncLock
        End Function

        Protected Overridable Function IsMyOrderID(ByVal oid As String) As Boolean
            ' A null or empty ID never counts as registered.
            If String.IsNullOrEmpty(oid) Then
                Return False
            End If

            SyncLock _hsOrderID
                Return _hsOrderID.Contains(oid)
            End SyncLock
        End Function

        ' Add prematch
        Protected Overridable Function AddPrematch(ByVal deal As DealReport) As Boolean
            SyncLock _dictPrematch
                ' Only the first deal per TransID is kept; a repeat returns False.
                If _dictPrematch.ContainsKey(deal.TransID) Then
                    Return False
                End If

                _dictPrematch.Add(deal.TransID, deal)
                Return True
            End SyncLock
        End Function

        ''' <summary>
        ''' Returns True only when a prematch entry was present and removed.
        ''' </summary>
        Protected Overridable Function RemovePrematch(ByVal deal As DealReport) As Boolean
            SyncLock _dictPrematch
                If _dictPrematch.ContainsKey(deal.TransID) Then
                    _dictPrematch.Remove(deal.TransID)
                    Return True
                End If
            End SyncLock

            Return False
        End Function

        ' Event firing functions
        ' FireOrderUpdateEvenet
        Protected Overridable Sub FireOrderUpdateEvent(ByVal mgr As OrderManager, ByVal ord As OrderBase, ByVal isRecover As Boolean)
            ' Listeners get the UIOrder of the report passed in and this manager as sender.
            RaiseEvent OrderUpdateEvent(Me, ord.UIOrder, isRecover)
        End Sub

        ' FireOrderMatchEvent
        Protected Overridable Sub FireOrderMatchEvent(ByVal mgr As OrderManager, ByVal deal As DealReport, ByVal isRecover As Boolean)
            RaiseEvent OrderMatchedEvent(Me, deal, isRecover)
        End Sub

        ' GetAllOrders
        Public Overridable Function GetAllOrders() As OrderBase()
            Dim ret() As OrderBase
            SyncLock _dictOrderByOrderID
                ' Distinct drops repeats when one UIOrder sits under more than one order ID.
                ret = _dictOrderByOrderID.Values.Select(Function(o) o.UIOrder).Distinct.ToArray
            End SyncLock

            Return ret
        End Function

        ' GetAllPrematch
        Public Overridable Function GetAllPrematch() As DealReport()
            SyncLock _dictPrematch
                ' Returns a copy taken under the lock, so callers can iterate it while deals
                ' change.
                Return _dictPrematch.Values.ToArray
            End SyncLock
        End Function

        ' Mapping between orser kind and TWSEOrd Order type
        Public Overridable Function MapOrderKind(ByVal kind As String, ByVal ord As OrderBase) As String
            ' Input is returned unchanged unless it is a substring of "0123456789A". A
            ' multi-character code such as "01" passes this check but comes back unchanged from
            ' MapTWSEOrderKiind.
            If String.IsNullOrWhiteSpace(kind) OrElse Not "0123456789A".Contains(kind) Then
                Return kind
            End If

            ' Only orders flagged IsTWSE get a mapped label; other orders and a missing order keep
            ' the raw kind.
            If ord Is Nothing OrElse Not ord.IsTWSE Then
                Return kind
            End If

            ' A suffix is added from the odd-lot and ETS flags: odd lot and ETS together give one
            ' suffix, each flag alone its own, neither gives none.
            Return MapTWSEOrderKiind(kind) & If(ord Is Nothing, String.Empty, If(ord.IsOddLot AndAlso ord.IsETS, "(盤後零股)", If(ord.IsOddLot, "(零股)", If(ord.IsETS, "(盤後)", String.Empty))))
        End Function

        Public Shared Function MapTWSEOrderKiind(ByVal kind As String) As String
            ' Each of "0" to "9" and "A" maps to one fixed display label; any other code is
            ' returned as given.
            Select Case kind
                Case "0"
                    Return "一般"
                Case "1"
                    Return "代資"
                Case "2"
                    Return "代券"
                Case "3"
                    Return "自資"
                Case "4"
                    Return "自券"
                Case "5"
                    Return "券五"
                Case "6"
                    Return "券六"
                Case "7"
                    Return "資最大化"
                Case "8"
                    Return "券最大化"
                Case "9"
                    Return "資沖"
                Case "A"
                    Return "現沖賣出"
            End Select

            Return kind
        End Function

        ' RecalculateAverageDealPrice
        Public Overridable Sub RecalculateAverageDealPrice()
            ' Orders are copied under the lock so AddTransaction runs outside it; orders found
            ' only in the order-ID index are not included.
            Dim allOrd() As OrderBase
            SyncLock _dictOrderByOrderNo
                allOrd = _dictOrderByOrderNo.Values.ToArray
            End SyncLock

            For Each ord As OrderBase In allOrd
                If ord.CumQty > 0 Then
                    ' Only orders with a filled quantity are passed to AddTransaction, here with
                    ' Nothing in place of a deal.
                    ord.AddTransaction(Nothing)
                End If
            Next
        End Sub

        ' MarketReset
        Public Overridable Sub MarketReset()
            ' Each collection is cleared under its own lock, one after another. Because the key
            ' sets are cleared too, reports and deals seen before the reset are accepted again
            ' afterwards. The queue, the worker and IsRecovered are left as they are.
            SyncLock _dictOrderByOrderNo
                _dictOrderByOrderNo.Clear()
            End SyncLock

            SyncLock _dictOrderByOrderID
                _dictOrderByOrderID.Clear()
            End SyncLock

            SyncLock _dictPrematch
                _dictPrematch.Clear()
            End SyncLock

            SyncLock _hsUniqueKey
                _hsUniqueKey.Clear()
            End SyncLock

            SyncLock _hsOrderID
                _hsOrderID.Clear()
            End SyncLock

            SyncLock _hsDealKey
                _hsDealKey.Clear()
            End SyncLock

            SyncLock _dictDealInAdvance
                _dictDealInAdvance.Clear()
            End SyncLock
        End Sub

        ' ToString
        Public Overrides Function ToString() As String
            ' The display name doubles as the text shown for the manager.
            Return FriendlyName
        End Function

        ' Virtual functions to send orders
        ' New Order
        Public Overridable Function NewOrder(ByVal iNewOrder As OrderBase, Optional ByVal extra As Object = Nothing) As Boolean
            ' The base checks only for an order, an account and a commodity, and writes a message
            ' on the order for each missing piece; subclasses do the sending.
            If iNewOrder Is Nothing Then
                Return False
            End If

            If iNewOrder.AccountInfo Is Nothing Then
                iNewOrder.SetMessage(String.Format("找不到下單帳號:{0}", iNewOrder.Acno))
                Return False
            End If

            If iNewOrder.Commodity Is Nothing Then
                iNewOrder.SetMessage(String.Format("找不到下單商品:{0}", iNewOrder.Symbol))
                Return False
            End If

            ' Returns False on the Dummy instance even after the checks pass, so it never reports
            ' an order as sent.
            Return Not Dummy Is Me
        End Function

        ' Validate order
        Public Overridable Function ValidateOrder(ByVal order As OrderBase) As Boolean
            If order Is Nothing Then
                Return False
            End If

            ' Amend, cancel and inquiry all need an order number, so an order without one is
            ' refused with a message.
            If String.IsNullOrWhiteSpace(order.OrderNo) Then
                order.SetMessage("委託書號不可為空白")
                Return False
            End If

            Return Not Dummy Is Me
        End Function

        ' Amend Order
        Public Overridable Function AmendOrder(ByVal iAmendOrder As OrderBase, ByVal decrease As Integer, ByVal newPrice As Double, ByVal newOrderType As OrderType, ByVal newTif As TimeInForce, ByVal amendType As AmendType, Optional ByVal extra As Object = Nothing) As Boolean
            ' In the base, amend only validates the order; the decrease, price, type and
            ' time-in-force values are for subclasses to use.
            Return ValidateOrder(iAmendOrder)
        End Function

        ' Cancel Order
        Public Overridable Function CancelOrder(ByVal iCancelOrder As OrderBase, Optional ByVal extra As Object = Nothing) As Boolean
            ' Cancel in the base likewise only validates, so on Dummy it always returns False.
            Return ValidateOrder(iCancelOrder)
        End Function

        ' Inquiry Order
        Public Overridable Function InquiryOrder(ByVal iInquiryOrder As OrderBase, Optional ByVal extra As Object = Nothing) As Boolean
            ' Inquiry validates like the others, whatever IsSupportInquiry reports.
            Return ValidateOrder(iInquiryOrder)
        End Function
    End Class ' End of OrderManager
End Namespace

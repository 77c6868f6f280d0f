' Shows a list of orders in DgvOrder, newest first, with a separate scrollbar (VsbOrder) choosing
' which slice of the list the fixed rows show, and shows the selected order's history and
' transactions in two child grids. Orders arrive through ApplyOrders (full reload) or OrderUpdate
' (a single change, often from OrderManager's event on another thread). Both put orders into
' _queueOrders, and UpdateGrid drains that queue on the UI thread. UpdateGrid merges duplicates by
' order number or OrderID and either rebinds every row through RefreshOrderGrid or repaints only
' the affected row. BeforeClosing must be called to detach from the manager's event.
Imports FenvoDex.ZALREREXFoundation.Order
Imports System.Windows.Forms
Imports System.Runtime.ExceptionServices

Namespace ZALREREXFoundation.OrderUI
Public Class OrderGridControl
    Inherits UserControl
    Private _owner As Control

    Private _ordMgr As OrderManager = Nothing
    ''' <summary>
    ''' Orders in arrival order; a row's order is picked by counting back from the end of this list,
    ''' so the newest entry is at index Count - 1.
    ''' </summary>
    Private _lstOrders As New List(Of OrderBase)
    ''' <summary>
    ''' Keyed by OrderID, and only for non-external orders that have one; UpdateGrid and FocusOrder
    ''' lock this object.
    ''' </summary>
    Private _dicOrders As New Dictionary(Of String, OrderBase)
    ''' <summary>
    ''' Keyed by UniOrderNo for orders where HasOrderNo is true; ApplyOrders and the Locate methods
    ''' lock this object.
    ''' </summary>
    Private _dicByOrderNo As New Dictionary(Of String, OrderBase)
    ''' <summary>
    ''' Pending orders that UpdateGrid has not yet merged; access is locked because OrderUpdate may
    ''' enqueue from a non-UI thread.
    ''' </summary>
    Private _queueOrders As New Queue(Of OrderBase)

    Private _selectedOrder As OrderBase = Nothing
    Public Property SelectedOrder As OrderBase
        Get
            Return _selectedOrder
        End Get
        Set(value As OrderBase)
            ' Assigning Nothing leaves the history and transaction grids showing the previous
            ' order.
            _selectedOrder = value
            If value IsNot Nothing Then
                _historyControl.ApplyOrders(value.History)
                _transControl.ApplyTransactons(value.Transactions)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Upper bound on DgvOrder.RowCount and the threshold at which PnlScroll is shown; nothing here
    ''' changes it from 0.
    ''' </summary>
    Private _maxRowCount As Integer = 0

    Private _historyControl As New BaseGridControl
    Private _transControl As New TransactionGridControl
    Public Property ForceButtons As Boolean = False
    Public Property AccountFilter As String = String.Empty

    Public Sub New()
        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        _owner = Me
    End Sub

    Public Sub New(owner As Control, Optional ordMgr As OrderManager = Nothing)
        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        _ordMgr = ordMgr
        ' A null owner falls back to the control itself, so the handle checks in OrderUpdate and
        ' RefreshOrderUI always have something to test.
        _owner = If(owner Is Nothing, Me, owner)
    End Sub

    ''' <summary>
    ''' Replaces the text 股數 in each column header with unit, which defaults to 口數.
    ''' </summary>
    Public Sub SetUnit(Optional unit As String = "口數")
        For Each ocol As DataGridViewColumn In DgvOrder.Columns
            If Not String.IsNullOrWhiteSpace(ocol.HeaderText) AndAlso ocol.HeaderText.Contains("股數") Then
                ocol.HeaderText = ocol.HeaderText.Replace("股數", unit)
            End If
        Next
    End Sub

    Public Sub RemoveColumn(fieldName As String)
        If DgvOrder.Columns.Contains(fieldName) Then
            DgvOrder.Columns.Remove(fieldName)
        End If
    End Sub

    ''' <summary>
    ''' Corrupted-state exceptions such as access violations reach this Catch only because of this
    ''' attribute, and every exception here is rethrown to the caller.
    ''' </summary>
    <HandleProcessCorruptedStateExceptions>
    Public Sub ApplyOrders(ords As OrderBase())
        ' Rows and both child grids are emptied first, so the old selection's details disappear
        ' even before the new orders are merged.
        Try
            DgvOrder.Rows.Clear()
            _historyControl.ApplyOrders(Nothing)
            _transControl.ApplyTransactons(Nothing)

            SyncLock _dicByOrderNo
                _lstOrders.Clear()
                _dicOrders.Clear()
                _dicByOrderNo.Clear()

                ' A null ords throws here and is rethrown; the orders are only queued, and the
                ' dictionaries are filled later by UpdateGrid.
                For Each ord In ords
                    SyncLock _queueOrders
                        _queueOrders.Enqueue(ord)
                    End SyncLock

                Next
            End SyncLock

            UpdateGrid()
            DgvOrder.ClearSelection()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub OrderGridControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.DoubleBuffered = True

        Dim dgvType As Type = GetType(OrderGridControl)
        ' Control.DoubleBuffered is protected, so it is reached by reflection and then set on the
        ' grid instance rather than on this control.
        Dim pi As Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If pi Is Nothing Then
        Else
            pi.SetValue(DgvOrder, True, Nothing)
        End If

        DgvOrder.AutoGenerateColumns = False
        ' Virtual mode with a fixed set of rows: each row's Tag is reassigned from _lstOrders when
        ' scrolling, instead of adding a row per order.
        DgvOrder.VirtualMode = True

        AddHandler Me.DgvOrder.MouseWheel, AddressOf DgvOrder_MouseWheel

        _historyControl.Dock = DockStyle.Fill
        ScHistory.Panel1.Controls.Add(_historyControl)
        _transControl.Dock = DockStyle.Fill
        ScHistory.Panel2.Controls.Add(_transControl)

        If _ordMgr IsNot Nothing Then
            AddHandler _ordMgr.OrderUpdateEvent, AddressOf DefaultManager_OrderUpdateEvent
            ' Subscribing before loading means an update raised during the load is queued rather
            ' than lost.
            ApplyOrders(_ordMgr.GetAllOrders)
        End If
    End Sub

    Private Sub DefaultManager_OrderUpdateEvent(sender As Object, ord As OrderBase, isRecover As Boolean)
        OrderUpdate(ord)
    End Sub


    Private Sub DgvOrder_MouseWheel(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            ' With the scrollbar hidden, every order fits in the rows, so the offset is pinned to
            ' the start.
            If Not VsbOrder.Visible Then
                VsbOrder.Value = VsbOrder.Minimum
                Exit Sub
            End If

            Dim newV As Integer
            If e.Delta < 0 Then
                ' A negative Delta (wheel toward the user) moves toward older orders, because a
                ' larger Value maps rows to lower list indexes.
                newV = VsbOrder.Value + VsbOrder.SmallChange
            Else
                newV = VsbOrder.Value - VsbOrder.SmallChange
            End If
            ' A step is applied only if the full page still fits. For example, with Maximum 20,
            ' LargeChange 5 and SmallChange 1, the largest Value reached is 15.
            If newV >= VsbOrder.Minimum AndAlso Not newV + VsbOrder.LargeChange > VsbOrder.Maximum Then
                VsbOrder.Value = newV
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public Sub OrderUpdate(ord As OrderBase)

        If ord Is Nothing Then Exit Sub

        ' Orders are dropped while the owner has no live handle, because BeginInvoke in UpdateGrid
        ' would fail then.
        If _owner IsNot Nothing AndAlso (Not _owner.IsHandleCreated OrElse _owner.IsDisposed) Then Exit Sub

        SyncLock _queueOrders
            _queueOrders.Enqueue(ord)
        End SyncLock

        UpdateGrid()
    End Sub

    Private Sub UpdateGrid()
        ' The count is read without the lock; an order enqueued right after this check is handled
        ' by the next call.
        If _queueOrders.Count <= 0 Then Exit Sub

        If DgvOrder.InvokeRequired Then
            If Not DgvOrder.IsHandleCreated OrElse DgvOrder.IsDisposed Then Exit Sub
            ' Re-enters on the UI thread, where the queue is drained; the handle check avoids
            ' BeginInvoke on a control that has no handle or has been disposed.
            Me.BeginInvoke(New MethodInvoker(Sub() UpdateGrid()))
            Exit Sub
        Else
            Dim orders As OrderBase()
            SyncLock _queueOrders
                orders = _queueOrders.ToArray()
                _queueOrders.Clear()
            End SyncLock


            Dim shouldRefreshGrid As Boolean = False

            For Each ord In orders
                ' The filter is a substring test, so a filter string "A1,B2" accepts an order
                ' whose Acno is "B2".
                If Not String.IsNullOrWhiteSpace(AccountFilter) AndAlso Not AccountFilter.Contains(ord.Acno) Then
                    Continue For
                End If

                Dim readyToRefresh As OrderBase = Nothing

                SyncLock _dicOrders
                    ' Any update to the selected order, new or merged, reloads both detail grids
                    ' from that order.
                    If _selectedOrder IsNot Nothing AndAlso ord.UniOrderNo = _selectedOrder.UniOrderNo Then
                        _historyControl.RefreshGrid()
                        _historyControl.ApplyOrders(ord.History)
                        _transControl.ApplyTransactons(ord.Transactions)
                    End If

                    If ord.HasOrderNo Then
                        ' An order number that has already been seen marks this as a change to an
                        ' existing entry, so it is not appended again.
                        If _dicByOrderNo.ContainsKey(ord.UniOrderNo) Then
                            readyToRefresh = _dicByOrderNo(ord.UniOrderNo)
                        Else
                            _dicByOrderNo.Add(ord.UniOrderNo, ord)
                        End If
                    End If

                    If readyToRefresh Is Nothing Then

                        ' Without an order number, a matching OrderID for a non-external order
                        ' also counts as already listed; external orders are always appended.
                        If Not ord.IsExternal AndAlso Not String.IsNullOrWhiteSpace(ord.OrderID) AndAlso _dicOrders.ContainsKey(ord.OrderID) Then
                            readyToRefresh = _dicOrders(ord.OrderID)
                        Else
                            If Not ord.IsExternal AndAlso Not String.IsNullOrWhiteSpace(ord.OrderID) Then
                                _dicOrders.Add(ord.OrderID, ord)
                            End If

                            _lstOrders.Add(ord)
                            ' Rows are added only while both the grid and the list are below
                            ' _maxRowCount; further orders are reached through the scrollbar.
                            If DgvOrder.RowCount < _maxRowCount AndAlso Not _lstOrders.Count > _maxRowCount Then
                                DgvOrder.RowCount = _lstOrders.Count
                            End If

                            Dim oldMax As Integer = VsbOrder.Maximum
                            VsbOrder.Maximum = _lstOrders.Count + 1
                            ' Keeps the view on the same orders when the list grows. With 10
                            ' orders and Value 4, row 0 shows index 6. After one more order,
                            ' Maximum goes from 11 to 12 and Value from 4 to 5, so row 0 shows
                            ' index 11 - 5 = 6 again.
                            If VsbOrder.Value > 1 Then
                                Dim diffCount As Integer = VsbOrder.Maximum - oldMax
                                If diffCount > 0 AndAlso VsbOrder.Value + diffCount < VsbOrder.Maximum Then
                                    VsbOrder.Value += diffCount
                                End If
                            End If
                            shouldRefreshGrid = True
                        End If
                    End If
                End SyncLock
            Next

            ' A new entry shifts every row, so the whole grid is rebound. Otherwise only the rows
            ' of the changed orders are repainted, using UIOrder when it is set.
            If shouldRefreshGrid Then
                RefreshOrderGrid()
            Else
                For Each ord In orders
                    RefreshOrderUI(If(ord.UIOrder, ord))
                Next
            End If
        End If
    End Sub

    Private Sub RefreshOrderUI(orig As OrderBase)
        If orig Is Nothing OrElse Not _owner.IsHandleCreated OrElse _owner.IsDisposed Then Exit Sub

        If Me.InvokeRequired Then
            Me.BeginInvoke(New MethodInvoker(Sub() RefreshOrderUI(orig)))
        Else

            If DgvOrder IsNot Nothing AndAlso DgvOrder.FirstDisplayedCell IsNot Nothing Then
                Dim idxStart As Integer = DgvOrder.FirstDisplayedCell.RowIndex
                For i = idxStart To DgvOrder.Rows.Count - 1
                    ' FirstDisplayedCell can report a negative index, which is skipped; the scan
                    ' stops at the first row that is not displayed.
                    If i < 0 Then Continue For
                    If Not DgvOrder.Rows(i).Displayed Then Exit For
                    Dim ord As OrderBase = TryCast(DgvOrder.Rows(i).Tag, OrderBase)
                    If ord Is Nothing Then ord = TryCast(DgvOrder.Rows(i).DataBoundItem, OrderBase)

                    ' Matches on the same instance, a non-blank equal OrderID, or a non-blank
                    ' equal OrderNo; only the first matching displayed row is invalidated.
                    If ord IsNot Nothing AndAlso (ord Is orig OrElse (ord.OrderID = orig.OrderID AndAlso Not String.IsNullOrWhiteSpace(ord.OrderID)) OrElse (ord.OrderNo = orig.OrderNo AndAlso Not String.IsNullOrWhiteSpace(ord.OrderNo))) Then
                        DgvOrder.InvalidateRow(i)
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub


    Private Sub RefreshOrderGrid()
        Dim orgDate As OrderBase
        For i = 0 To DgvOrder.Rows.Count - 1
            ' Row i shows _lstOrders(Count - Value - i). With 10 orders and Value 1, row 0 is
            ' index 9 (the newest) and row 1 is index 8; indexes out of range give an empty row.
            Dim idx As Integer = _lstOrders.Count - VsbOrder.Value - i
            orgDate = If(idx >= 0 AndAlso idx < _lstOrders.Count, _lstOrders(idx), Nothing)
            DgvOrder.Rows(i).Tag = orgDate
        Next

        ' The scroll panel is shown once the list fills the available rows.
        If PnlScroll.Visible <> (_maxRowCount <= _lstOrders.Count) Then
            PnlScroll.Visible = _maxRowCount <= _lstOrders.Count
        End If
        DgvOrder.Invalidate()
        ApplySelected()
    End Sub

    Public Sub BeforeClosing()
        If _ordMgr IsNot Nothing Then
            ' Without this, the manager keeps a reference to this control and keeps calling
            ' OrderUpdate after it closes.
            RemoveHandler _ordMgr.OrderUpdateEvent, AddressOf DefaultManager_OrderUpdateEvent
        End If
    End Sub

    Private Sub DgvOrder_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)

    End Sub

    Private Sub DgvOrder_CellValueNeeded(sender As Object, e As System.Windows.Forms.DataGridViewCellValueEventArgs)

    End Sub

    Private Sub DgvOrder_CellClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    Private Sub DgvOrder_SelectionChanged(sender As Object, e As EventArgs)

    End Sub

    Public Function ContainsOrder(ord As OrderBase) As Boolean
        ' Reads the dictionary without taking its lock, so a call from outside the UI thread may
        ' run during an update.
        If ord IsNot Nothing AndAlso ord.HasOrderNo AndAlso _dicByOrderNo.ContainsKey(ord.UniOrderNo) Then Return True
        Return False
    End Function

    Private Sub DgvOrder_SizeChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub VsbOrder_ValueChanged(sender As Object, e As EventArgs)
        RefreshOrderGrid()
    End Sub

    Private Sub ApplySelected()
        If _selectedOrder Is Nothing Then
            DgvOrder.ClearSelection()
        Else
            ' Deselects rows not tagged with the selected order, and stops at the first unselected
            ' row that holds it.
            For Each row As DataGridViewRow In DgvOrder.Rows
                If row.Selected Then
                    If Not row.Tag Is _selectedOrder Then row.Selected = False
                Else
                    If row.Tag Is _selectedOrder Then
                        row.Selected = True
                        Exit For
                    End If
                End If
            Next

        End If
    End Sub

    Private Sub ScOrderGrid_SplitterMoved(sender As Object, e As SplitterEventArgs)

    End Sub

    Public Function LocateOrderByOrderNo(orderNo As String) As Boolean
        If Not VsbOrder.Visible Then Return False
        Dim ord As OrderBase = Nothing

        SyncLock _dicByOrderNo
            If _dicByOrderNo.ContainsKey(orderNo) Then
                ord = _dicByOrderNo(orderNo)
            End If
        End SyncLock

        If ord Is Nothing Then
            SyncLock _dicByOrderNo
                ' A missing exact key falls back to the first key starting with orderNo, in
                ' dictionary enumeration order.
                Dim keyary() As String = _dicByOrderNo.Keys.Where(Function(a) a.StartsWith(orderNo)).ToArray()
                If keyary.Length > 0 Then
                    ord = _dicByOrderNo(keyary(0))
                End If
            End SyncLock
        End If

        If ord Is Nothing Then Return False
        Return FocusOrder(ord)
    End Function

    Public Function LocateOrderByOrderNoAndBroker(orderNo As String, broker As String) As Boolean
        If Not VsbOrder.Visible Then Return False
        Dim ord As OrderBase = Nothing

        ' Keys of the form orderNo@broker are tried first; on a miss the search repeats by order
        ' number alone.
        Dim key = orderNo & "@" & broker
        SyncLock _dicByOrderNo
            If _dicByOrderNo.ContainsKey(key) Then
                ord = _dicByOrderNo(key)
            End If
        End SyncLock

        If ord Is Nothing Then Return LocateOrderByOrderNo(orderNo)
        Return FocusOrder(ord)
    End Function

    Private Function FocusOrder(ord As OrderBase) As Boolean
        Dim rowIdx As Integer = -1
        SyncLock _dicOrders
            For i = 0 To _lstOrders.Count - 1
                If ord Is _lstOrders(i) Then
                    rowIdx = i
                    Exit For
                End If
            Next
        End SyncLock

        If rowIdx = -1 Then Return False
        ' Setting Value to Count - rowIdx makes row 0 map to rowIdx. With 10 orders and rowIdx 4,
        ' Value is 6, and row 0 is 10 - 6 - 0 = 4; that row is then selected.
        Dim value = _lstOrders.Count - rowIdx
        VsbOrder.Value = If(value < 0, 0, value)
        If rowIdx <> -1 AndAlso DgvOrder.Rows.Count > 0 Then
            DgvOrder.ClearSelection()
            DgvOrder.Rows(0).Selected = True
        End If
        Return rowIdx <> -1
    End Function
    Public Sub SetAccountFilter(filter As String)
        ' The backing field is set directly. UpdateGrid applies the same substring test to orders
        ' that arrive later.
        _AccountFilter = filter
        If _ordMgr Is Nothing Then Exit Sub

        If String.IsNullOrWhiteSpace(filter) Then
            ApplyOrders(_ordMgr.GetAllOrders)
        Else
            ' A non-blank filter reloads only the orders whose Acno occurs within the filter
            ' string; a blank filter reloads every order.
            ApplyOrders(_ordMgr.GetAllOrders().Where(Function(a) filter.Contains(a.Acno)).ToArray())
        End If
    End Sub

End Class
End Namespace

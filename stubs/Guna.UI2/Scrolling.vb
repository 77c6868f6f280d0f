' Stand-in for the scroll bars and scroll helpers of the Guna.UI2 WinForms library:
' Guna2VScrollBar, Guna2HScrollBar and Guna.UI2.WinForms.Helpers PanelScrollHelper and
' DataGridViewScrollHelper. This is a stand-in: the bars are WinForms scroll bars keeping the
' look properties the designers set; a helper binds one bar to a panel or grid so that moving the
' bar scrolls the content and scrolling the content moves the bar.

Imports Guna.UI2.WinForms.Enums

Namespace Guna.UI2.WinForms

    Public Class Guna2VScrollBar
        Inherits VScrollBar

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property BorderRadius As Integer
        Public Property FillColor As Color = Color.FromArgb(243, 243, 243)
        Public Property HighlightOnWheel As Boolean
        Public ReadOnly Property HoverState As New ScrollBarState()
        Public Property InUpdate As Boolean
        Public Property ScrollbarSize As Integer = 18
        Public Property ThumbColor As Color = Color.FromArgb(170, 170, 170)
        Public Property ThumbStyle As ThumbStyle = ThumbStyle.Inset
    End Class

    Public Class Guna2HScrollBar
        Inherits HScrollBar

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property BorderRadius As Integer
        Public Property FillColor As Color = Color.FromArgb(243, 243, 243)
        Public ReadOnly Property HoverState As New ScrollBarState()
        Public Property InUpdate As Boolean
        Public Property ScrollbarSize As Integer = 18
        Public Property ThumbColor As Color = Color.FromArgb(170, 170, 170)
        Public Property ThumbStyle As ThumbStyle = ThumbStyle.Inset
    End Class

End Namespace

Namespace Guna.UI2.WinForms.Helpers

    ' Sets a bar's range so that Value runs from 0 to content - view; hides it when all fits.
    Friend Module ScrollBarRange
        Friend Sub Apply(bar As ScrollBar, content As Integer, view As Integer, position As Integer, autoHide As Boolean)
            If view <= 0 OrElse content <= view Then
                bar.Minimum = 0
                bar.Value = 0
                If autoHide Then bar.Visible = False
                Return
            End If
            bar.Minimum = 0
            bar.Maximum = content - 1
            bar.LargeChange = view
            bar.SmallChange = Math.Max(1, view \ 10)
            bar.Value = Math.Max(0, Math.Min(position, content - view))
            If autoHide Then bar.Visible = True
        End Sub
    End Module

    ' Binds a scroll bar to a scrollable panel (vertical for a VScrollBar, horizontal otherwise).
    Public Class PanelScrollHelper
        Implements IDisposable, IMessageFilter

        Private ReadOnly _panel As ScrollableControl
        Private ReadOnly _bar As ScrollBar
        Private ReadOnly _autoHide As Boolean
        Private ReadOnly _vertical As Boolean
        Private _busy As Boolean
        Private _disposed As Boolean

        Public Sub New(panel As ScrollableControl, scrollBar As ScrollBar, autoHide As Boolean)
            _panel = panel
            _bar = scrollBar
            _autoHide = autoHide
            _vertical = TypeOf scrollBar Is VScrollBar
            ' The panel keeps its content offset through AutoScrollPosition, which needs AutoScroll.
            If Not _panel.AutoScroll Then _panel.AutoScroll = True
            AddHandler _bar.ValueChanged, AddressOf BarMoved
            AddHandler _panel.Scroll, AddressOf ContentChanged
            AddHandler _panel.MouseWheel, AddressOf ContentChanged
            AddHandler _panel.Resize, AddressOf ContentChanged
            AddHandler _panel.ControlAdded, AddressOf ContentChanged
            AddHandler _panel.ControlRemoved, AddressOf ContentChanged
            If _vertical Then Application.AddMessageFilter(Me)
            UpdateScrollBar()
        End Sub

        ' Windows turns the wheel to the window under the pointer, Mono to the focused control: a wheel
        ' turned over the panel while its form has the focus moves the bar.
        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg <> &H20A OrElse Not _bar.Visible OrElse Not _panel.Visible Then Return False
            Dim focused = Control.FromHandle(m.HWnd)
            If focused Is Nothing OrElse focused.FindForm() IsNot _panel.FindForm() OrElse Not _panel.RectangleToScreen(_panel.ClientRectangle).Contains(Control.MousePosition) Then Return False
            Dim notches = CInt(m.WParam.ToInt64() << 32 >> 48) \ 120
            _bar.Value = Math.Max(_bar.Minimum, Math.Min(_bar.Maximum - _bar.LargeChange + 1, _bar.Value - notches * _bar.SmallChange))
            Return True
        End Function

        Public Sub UpdateScrollBar()
            If _busy OrElse _disposed OrElse _panel.IsDisposed OrElse _bar.IsDisposed Then Return
            _busy = True
            Try
                ' Mono leaves DisplayRectangle at the client size when the children are anchored to the
                ' bottom or right (the cards of a flow panel); their extent becomes the panel's scroll
                ' minimum so that the panel (its wheel too) scrolls to the last child.
                Dim p = _panel.AutoScrollPosition
                Dim extent = 0
                For Each c As Control In _panel.Controls
                    If c.Visible Then extent = Math.Max(extent, If(_vertical, c.Bottom + c.Margin.Bottom - p.Y, c.Right + c.Margin.Right - p.X))
                Next
                _panel.AutoScrollMinSize = If(_vertical, New Size(_panel.AutoScrollMinSize.Width, extent), New Size(extent, _panel.AutoScrollMinSize.Height))
                Dim d = _panel.DisplayRectangle
                ' The bar lies over the panel's edge; the designers leave it loosely beside the panel.
                If _bar.Parent Is _panel.Parent Then
                    If _vertical Then _bar.SetBounds(_panel.Right - _bar.Width, _panel.Top, _bar.Width, _panel.Height) Else _bar.SetBounds(_panel.Left, _panel.Bottom - _bar.Height, _panel.Width, _bar.Height)
                    _bar.BringToFront()
                End If
                If _vertical Then
                    ApplyRange(d.Height, _panel.ClientSize.Height, -_panel.AutoScrollPosition.Y)
                Else
                    ApplyRange(d.Width, _panel.ClientSize.Width, -_panel.AutoScrollPosition.X)
                End If
            Finally
                _busy = False
            End Try
        End Sub

        Private Sub ApplyRange(content As Integer, view As Integer, position As Integer)
            ScrollBarRange.Apply(_bar, content, view, position, _autoHide)
        End Sub

        Private Sub BarMoved(sender As Object, e As EventArgs)
            If _busy OrElse _disposed Then Return
            _busy = True
            Try
                Dim p = _panel.AutoScrollPosition
                If _vertical Then
                    _panel.AutoScrollPosition = New Point(-p.X, _bar.Value)
                Else
                    _panel.AutoScrollPosition = New Point(_bar.Value, -p.Y)
                End If
            Finally
                _busy = False
            End Try
        End Sub

        Private Sub ContentChanged(sender As Object, e As EventArgs)
            UpdateScrollBar()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _disposed Then Return
            _disposed = True
            RemoveHandler _bar.ValueChanged, AddressOf BarMoved
            RemoveHandler _panel.Scroll, AddressOf ContentChanged
            RemoveHandler _panel.MouseWheel, AddressOf ContentChanged
            RemoveHandler _panel.Resize, AddressOf ContentChanged
            RemoveHandler _panel.ControlAdded, AddressOf ContentChanged
            RemoveHandler _panel.ControlRemoved, AddressOf ContentChanged
            Application.RemoveMessageFilter(Me)
        End Sub
    End Class

    ' Binds a scroll bar to a grid: a vertical bar moves by visible rows, a horizontal bar by pixels.
    Public Class DataGridViewScrollHelper
        Implements IDisposable

        Private ReadOnly _grid As DataGridView
        Private ReadOnly _bar As ScrollBar
        Private ReadOnly _autoHide As Boolean
        Private ReadOnly _vertical As Boolean
        Private _busy As Boolean
        Private _disposed As Boolean

        Public Sub New(grid As DataGridView, scrollBar As ScrollBar, autoHide As Boolean)
            _grid = grid
            _bar = scrollBar
            _autoHide = autoHide
            _vertical = TypeOf scrollBar Is VScrollBar
            AddHandler _bar.ValueChanged, AddressOf BarMoved
            AddHandler _grid.Scroll, AddressOf GridChanged
            AddHandler _grid.Resize, AddressOf GridChanged
            AddHandler _grid.RowsAdded, AddressOf GridChanged
            AddHandler _grid.RowsRemoved, AddressOf GridChanged
            AddHandler _grid.DataBindingComplete, AddressOf GridChanged
            AddHandler _grid.ColumnWidthChanged, AddressOf GridChanged
            UpdateScrollBar()
        End Sub

        Public Sub UpdateScrollBar()
            If _busy OrElse _disposed OrElse _grid.IsDisposed OrElse _bar.IsDisposed Then Return
            _busy = True
            Try
                If _vertical Then
                    Dim rows = _grid.Rows.GetRowCount(DataGridViewElementStates.Visible)
                    Dim shown = Math.Max(1, _grid.DisplayedRowCount(False))
                    ScrollBarRange.Apply(_bar, rows, shown, VisibleIndexOf(_grid.FirstDisplayedScrollingRowIndex), _autoHide)
                Else
                    Dim total = _grid.Columns.GetColumnsWidth(DataGridViewElementStates.Visible)
                    If _grid.RowHeadersVisible Then total += _grid.RowHeadersWidth
                    ScrollBarRange.Apply(_bar, total, _grid.ClientSize.Width, _grid.HorizontalScrollingOffset, _autoHide)
                End If
            Finally
                _busy = False
            End Try
        End Sub

        ' Position of a row among the visible rows.
        Private Function VisibleIndexOf(rowIndex As Integer) As Integer
            If rowIndex <= 0 Then Return 0
            Return _grid.Rows.GetRowCount(DataGridViewElementStates.Visible) - CountVisibleFrom(rowIndex)
        End Function

        Private Function CountVisibleFrom(rowIndex As Integer) As Integer
            Dim n = 0
            For i = rowIndex To _grid.Rows.Count - 1
                If _grid.Rows(i).Visible Then n += 1
            Next
            Return n
        End Function

        Private Sub BarMoved(sender As Object, e As EventArgs)
            If _busy OrElse _disposed Then Return
            _busy = True
            Try
                If _vertical Then
                    Dim target = _bar.Value
                    Dim seen = 0
                    For i = 0 To _grid.Rows.Count - 1
                        If Not _grid.Rows(i).Visible Then Continue For
                        If seen = target Then
                            _grid.FirstDisplayedScrollingRowIndex = i
                            Exit For
                        End If
                        seen += 1
                    Next
                Else
                    _grid.HorizontalScrollingOffset = _bar.Value
                End If
            Catch ex As InvalidOperationException
                ' The grid refuses while it has no room for rows; the bar is set again on resize.
            Finally
                _busy = False
            End Try
        End Sub

        Private Sub GridChanged(sender As Object, e As EventArgs)
            UpdateScrollBar()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _disposed Then Return
            _disposed = True
            RemoveHandler _bar.ValueChanged, AddressOf BarMoved
            RemoveHandler _grid.Scroll, AddressOf GridChanged
            RemoveHandler _grid.Resize, AddressOf GridChanged
            RemoveHandler _grid.RowsAdded, AddressOf GridChanged
            RemoveHandler _grid.RowsRemoved, AddressOf GridChanged
            RemoveHandler _grid.DataBindingComplete, AddressOf GridChanged
            RemoveHandler _grid.ColumnWidthChanged, AddressOf GridChanged
        End Sub
    End Class

End Namespace

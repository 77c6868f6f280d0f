' Shows a list of deal reports in a DataGridView set to virtual mode. ApplyTransactons turns each
' DealReport into a row of display strings, keeps the rows in a locked list, and sizes the grid
' from that list. The Load handler turns on double buffering and virtual mode, and SetUnit renames
' the quantity column headers.
Imports FenvoDex.ZALREREXFoundation.Order


Namespace ZALREREXFoundation.OrderUI
Public Class TransactionGridControl
    Inherits UserControl
    ''' <summary>
    ''' A display snapshot of a DealReport with numbers and time already formatted as text.
    ''' </summary>
    Protected Class Transaction
        Property MatchTime As String
        Property UniqueKey As String
        Property MatchQty As String
        Property MatchPrice As String
        Property Side As String
        Property ShortID As String
        Property IsLocalCreate As Boolean
    End Class
    Private _transactions As New List(Of Transaction)
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Empty or Nothing input leaves the list empty and the grid with zero rows.
    ''' </summary>
    Public Sub ApplyTransactons(ByVal trans As DealReport())
        SyncLock _transactions
            _transactions.Clear()
        End SyncLock
        DgvTransaction.Rows.Clear()
        If trans IsNot Nothing AndAlso trans.Length > 0 Then
            For Each d In trans
                ' Trailing ".000" is removed, so 09:30:15.000 shows as 09:30:15 while 09:30:15.250
                ' stays. UniqueKey is filled from TransID and price uses G10.
                Dim tran As New Transaction With {.MatchTime = d.MatchTime.ToString("HH:mm:ss.fff").Replace(".000", String.Empty),
                                                  .UniqueKey = d.TransID, .MatchQty = d.MatchQty.ToString, .MatchPrice = d.MatchPrice.ToString("G10"),
                                                  .Side = d.Side.ToString, .ShortID = d.ShortID, .IsLocalCreate = d.IsLocalCreate}
                SyncLock _transactions
                    _transactions.Add(tran)
                End SyncLock
            Next
        End If
        ' RowCount is the only place the grid learns the row count in virtual mode.
        DgvTransaction.RowCount = _transactions.Count
    End Sub
    Private Sub TransactionGridControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' DoubleBuffered is protected on Control, so reflection is needed to switch it on for the
        ' grid to reduce flicker on redraw.
        Dim prop As Reflection.PropertyInfo = Me.GetType().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If prop Is Nothing Then
        Else
            prop.SetValue(Me.DgvTransaction, True, Nothing)
        End If
        DgvTransaction.AutoGenerateColumns = False
        DgvTransaction.VirtualMode = True
    End Sub
    ''' <summary>
    ''' Replaces the "股數" fragment in headers; after one call the fragment is gone, so a later call
    ''' with another unit changes nothing.
    ''' </summary>
    Public Sub SetUnit(Optional ByVal unit As String = "口數")
        For Each column As DataGridViewColumn In DgvTransaction.Columns
            If Not String.IsNullOrWhiteSpace(column.HeaderText) AndAlso column.HeaderText.Contains("股數") Then
                column.HeaderText = column.HeaderText.Replace("股數", unit)
            End If
        Next
    End Sub
    Private Sub DgvTransaction_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles DgvTransaction.CellValueNeeded

    End Sub
    Private Sub DgvTransaction_KeyDown(sender As Object, e As KeyEventArgs) Handles DgvTransaction.KeyDown

    End Sub
End Class
End Namespace

' Shows a list of orders in the DgvHistory grid, rebinding it on demand and turning on double
' buffering when the control loads.
Imports FenvoDex.ZALREREXFoundation.Order
Imports System.Reflection
Namespace ZALREREXFoundation.OrderUI
Public Class BaseGridControl

    Public Sub ApplyOrders(lst As List(Of OrderBase))
        DgvHistory.DataSource = lst
        ' A null list leaves no rows showing.
        If lst Is Nothing Then
            DgvHistory.Rows.Clear()
        End If
        DgvHistory.Invalidate()
    End Sub

    Public Sub RefreshGrid()
        Dim temp = DgvHistory.DataSource
        ' Detaching first means reassigning the same object triggers a full rebind instead of
        ' being ignored.
        DgvHistory.DataSource = Nothing
        DgvHistory.Rows.Clear()
        DgvHistory.DataSource = temp
    End Sub

    Private Sub BaseGridControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim controlType = GetType(Control)
        ' DoubleBuffered is protected on Control, so it can only be reached through reflection
        ' with NonPublic; setting it reduces redraw flicker.
        Dim dgv_AllowDoubleBuffering = controlType.GetProperty("DoubleBuffered", (BindingFlags.Instance Or BindingFlags.NonPublic))
        dgv_AllowDoubleBuffering.SetValue(DgvHistory, True, Nothing)
        DgvHistory.AutoGenerateColumns = True
        DgvHistory.VirtualMode = False
    End Sub

    Private Sub DgvHistory_KeyDown(sender As Object, e As KeyEventArgs) Handles DgvHistory.KeyDown
    End Sub

End Class
End Namespace

''' <summary>
''' Lists the strategies from an error table in a grid, lets the user remove them, and keeps a Guna
''' scrollbar in step with the grid. Load binds the table fetched from the main trading screen.
''' Shown builds the scroll helper once and registers its update and dispose callbacks with a
''' lifecycle object. Resize events later ask that object for a refresh, and Disposed tears it down.
''' Closing hides this form and, optionally, the overlay, then sets the main screen's error button
''' from the table's row count. After Shown and SetMoveStatus(True), moving this form also moves the
''' overlay and the main window.
''' </summary>
Public Class CTTradingViewErrorSignal
    Dim dt_ErrorList As DataTable
    Private ReadOnly ScrollLifecycle As New Guna2ScrollLifecycle()
    Private ScrollBarsInitialized As Boolean
    Private vScrollHelper_Error As Guna.UI2.WinForms.Helpers.DataGridViewScrollHelper
    ''' <summary>
    ''' Set only in Shown; until then the Move handler does nothing.
    ''' </summary>
    Dim ShownStatus As Boolean = False
    Dim GroupName As String = ""
    Dim MoveStatus As Boolean = False
    Private Sub CTTradingViewErrorSignal_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' 初始化原始資料
        dt_ErrorList = CTTrading.GetErrorStrategyDate()
        BindingSource_ErrorList.DataSource = dt_ErrorList
        ' Mono 的 DataGridView 在來源換表後不重新對應欄位：重新繫結，欄位才顯示值
        DataGridView_StrategyList.DataSource = Nothing
        DataGridView_StrategyList.DataSource = BindingSource_ErrorList
    End Sub
    Private Sub CTTradingViewErrorSignal_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ShownStatus = True
        EnsureScrollBars()
    End Sub
    ''' <summary>
    ''' The first call creates the helper and registers it; every later call only queues a refresh
    ''' through the lifecycle object.
    ''' </summary>
    Private Sub EnsureScrollBars()
        If ScrollBarsInitialized Then
            RequestScrollBarRefresh()
            Return
        End If

        vScrollHelper_Error = New Guna.UI2.WinForms.Helpers.DataGridViewScrollHelper(DataGridView_StrategyList, Guna2VScrollBar_Strategy, True)
        ScrollLifecycle.Register(
            Sub()
                vScrollHelper_Error.UpdateScrollBar()
            End Sub,
            Sub()
                vScrollHelper_Error.Dispose()
            End Sub)
        ScrollBarsInitialized = True
        ' Refreshes at once so the bar matches the rows already bound during Load.
        ScrollLifecycle.RefreshNow()
    End Sub
    Private Sub RequestScrollBarRefresh()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub

    Private Sub DataGridView_StrategyList_Resize(sender As Object, e As EventArgs) Handles DataGridView_StrategyList.Resize
        RequestScrollBarRefresh()
    End Sub
    Private Sub CTTradingViewErrorSignal_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ScrollLifecycle.Dispose()
    End Sub
    Private Sub Btn_BackPage_Click(sender As Object, e As EventArgs) Handles Btn_BackPage.Click
        CloseFrom(True)
        ' Runs after the form is hidden and clears any filter on the binding source, so the grid
        ' shows the full table again.
        BindingSource_ErrorList.RemoveFilter()
    End Sub
    Public Sub CloseFrom(OpacitySwitch As Boolean)
        If OpacitySwitch Then
            CTOpacityScreen.Hide()
        End If
        Me.Opacity = 0
        Me.Hide()
        ' 將訂單設定主畫面顯示
        If CTOpacityScreen.Visible = False Then
            CTTrading.SetBringToFront()
        End If
        ' Reads dt_ErrorList, so Load must have run before this is called. The main screen's error
        ' button stays shown only while rows remain.
        CTTrading.Btn_ErrorSignalSetup1.Visible = dt_ErrorList.Rows.Count > 0
    End Sub

    ' 移除 WS_CLIPCHILDREN 樣式
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.Style = cp.Style And Not &H2000000
            Return cp
        End Get
    End Property

    Private Sub DataGridView_StrategyList_RowStateChanged(sender As Object, e As DataGridViewRowStateChangedEventArgs) Handles DataGridView_StrategyList.RowStateChanged
        Try
            If e.Row.Index >= 0 Then
                If Not Me.Visible Then
                    Return
                End If
                ' Writes a 1-based row number into the No. column.
                DataGridView_StrategyList.Rows(e.Row.Index).Cells(0).Value = e.Row.Index + 1
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub 移除策略_Click(sender As Object, e As EventArgs) Handles 移除策略.Click
        Try
            ' 遍歷錯誤清單的每一行，移除對應策略
            Dim rows As DataRow() = dt_ErrorList.Select()
            Dim failed As New List(Of String)
            For Each row As DataRow In rows
                Dim strategyName As String = row.Item("策略").ToString
                Try
                    ' A throw here skips the Delete below, so a row stays in the table unless its
                    ' strategy was removed without error.
                    CTTrading.SetKillStrategyTxtError(My.Settings.Apply_Mail, strategyName, row.Item("商品").ToString, True)
                    row.Delete()
                Catch ex As Exception
                    ' Each failure is collected rather than shown at once, so one bad strategy
                    ' does not stop the rest.
                    failed.Add(strategyName & ": " & ex.Message)
                End Try
            Next
            ' Delete() only marks rows; AcceptChanges removes them, so the row count checked when
            ' closing drops to zero.
            dt_ErrorList.AcceptChanges()
            ' For example, if two of five removals throw, one warning lists both names with their
            ' messages, and those two rows remain.
            If failed.Count > 0 Then
                MessageBox.Show(String.Join(Environment.NewLine, failed), "移除策略", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CTTradingViewErrorSignal_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' A mouse press on this form's own surface brings the main trading window forward.
        BrilaVex.CTTrading.BringToFront()
    End Sub

    Private Sub CTTradingViewErrorSignal_Move(sender As Object, e As EventArgs) Handles Me.Move
        ' Moves before Shown or before SetMoveStatus(True) are ignored, so placing this form does
        ' not drag the main window.
        If Not ShownStatus Then
            Return
        End If
        If Not MoveStatus Then
            Return
        End If
        ' Offsets align this form with the main window's content area, e.g. menu width 200 and
        ' form X 300 give overlay X 94.
        CTOpacityScreen.Location = New Point(Me.Location.X - (CTTrading.pnMenu.Width + 6), Me.Location.Y - (CTTrading.pnHeader.Height + 3))
        ' The main window takes the overlay's position, so the two stay aligned while this form is
        ' dragged.
        CTTrading.Location = CTOpacityScreen.Location
    End Sub
    ''' <summary>
    ''' Called from outside this class; Move only repositions the other windows while this is True.
    ''' </summary>
    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub
End Class

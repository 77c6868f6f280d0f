' A window listing the strategies that belong to one group, and letting the user tick, untick,
' restart or remove them. The strategy table comes from CTTrading, and a binding source filter
' shows only the rows whose group-named column holds the group name. Each tick change goes through
' the DataTable, followed by SetSelectField, which repaints the tick images and sets the
' select-all button and count label. SetGroupName must run before the selection methods, because
' GroupName feeds every row filter. Removal and restart also call back into CTTrading, and window
' moves drag the overlay and the main window along.
Imports Guna.UI2.WinForms
Imports Guna.UI2.WinForms.Helpers
Public Class CTGroupStrategyList
    ''' <summary>
    ''' Strategy rows shared by every method here; it is reloaded from CTTrading both on Load and in
    ''' SetGroupName.
    ''' </summary>
    Dim dt_Strategy As DataTable
    ''' <summary>
    ''' Holds the scroll bar refresh and dispose callbacks registered by EnsureScrollBars, and is
    ''' disposed when the form is disposed.
    ''' </summary>
    Private ReadOnly ScrollLifecycle As New Guna2ScrollLifecycle()
    Private ScrollBarsInitialized As Boolean
    Dim vScrollHelper_Strategy As DataGridViewScrollHelper
    ''' <summary>
    ''' Set on first Shown so that Move events raised during setup do not reposition the other
    ''' windows.
    ''' </summary>
    Dim ShownStatus As Boolean = False
    ''' <summary>
    ''' Both a column name and the value that column must hold for a row to belong to the group.
    ''' </summary>
    Dim GroupName As String = ""
    Dim MoveStatus As Boolean = False
    Private isDialogOpen As Boolean = False


    Private Sub CTGroupStrategyList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dt_Strategy = CTTrading.GetStrategyDate()

        BindingSource_StrateyList.DataSource = dt_Strategy

    End Sub

    Private Sub CTGroupStrategyList_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ShownStatus = True
        EnsureScrollBars()
    End Sub

    ''' <summary>
    ''' The first call builds the helper that ties the grid to the Guna vertical bar and registers
    ''' it with the lifecycle. Later calls, from Shown or Resize, only queue a refresh, so the
    ''' helper is never created twice.
    ''' </summary>
    Private Sub EnsureScrollBars()
        If ScrollBarsInitialized Then
            RequestScrollBarRefresh()
            Return
        End If

        vScrollHelper_Strategy = New DataGridViewScrollHelper(DataGridView_StrategyList, Guna2VScrollBar_Strategy, True)

        ScrollLifecycle.Register(Sub()
                                     vScrollHelper_Strategy.UpdateScrollBar()
                                 End Sub,
                                 Sub()
                                     vScrollHelper_Strategy.Dispose()
                                 End Sub)

        ScrollBarsInitialized = True
        ScrollLifecycle.RefreshNow()
    End Sub

    Private Sub RequestScrollBarRefresh()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub

    Private Sub DataGridView_StrategyList_Resize(sender As Object, e As EventArgs) Handles DataGridView_StrategyList.Resize
        RequestScrollBarRefresh()
    End Sub

    Private Sub CTGroupStrategyList_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ScrollLifecycle.Dispose()
    End Sub

    Private Sub Btn_BackPage_Click(sender As Object, e As EventArgs) Handles Btn_BackPage.Click
        CloseFrom(True)

        ' Clearing the filter after the form hides leaves the binding source showing every row
        ' until SetGroupName sets a new filter.
        BindingSource_StrateyList.RemoveFilter()
    End Sub

    ''' <summary>
    ''' With OpacitySwitch False the overlay stays up, so the main window is brought forward only
    ''' once the overlay has actually been hidden.
    ''' </summary>
    Public Sub CloseFrom(OpacitySwitch As Boolean)
        If OpacitySwitch = True Then
            CTOpacityScreen.Hide()
        End If
        Me.Opacity = 0
        Me.Hide()
        If CTOpacityScreen.Visible = False Then
            CTTrading.SetBringToFront()
        End If
    End Sub

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            ' Clears one window-style bit from the base creation parameters and keeps all other
            ' bits.
            Dim cp As CreateParams = MyBase.CreateParams
            cp.Style = cp.Style And Not &H2000000
            Return cp
        End Get
    End Property


    ''' <summary>
    ''' The table is reloaded before filtering, so the grid reflects CTTrading's current data. For
    ''' group "A" the filter is A='A', which shows rows whose column A holds "A".
    ''' </summary>
    Public Sub SetGroupName(name As String)
        GroupName = name

        dt_Strategy = CTTrading.GetStrategyDate()
        BindingSource_StrateyList.DataSource = dt_Strategy
        BindingSource_StrateyList.Filter = name & "=" & "'" & name & "'"
    End Sub


    ''' <summary>
    ''' Rewrites every member row through SetDateTableAction so its tick image matches its stored 選取
    ''' value of 1 or 0.
    ''' </summary>
    Public Sub SetGroupSelectINI()
        Dim ImgConverter As New ImageConverter
        Dim dt_All As DataRow() = dt_Strategy.Select(GroupName & "=" & "'" & GroupName & "'")
        Dim MaxRow As Integer = dt_All.Count - 1

        For i As Integer = 0 To MaxRow
            SetDateTableAction(If(dt_All(i)("選取") = 1, "選取", "取消"), dt_All(i)("策略"))
        Next i
    End Sub

    Private Sub Btn_List_SelectAll_Click(sender As Object, e As EventArgs) Handles Btn_List_SelectAll.Click
        Dim bt As Guna2CircleButton = DirectCast(sender, Guna2CircleButton)
        Select Case bt.Name
            Case "Btn_List_SelectAll"
                ' The label reads exactly "選取" only when nothing is ticked, so a click then ticks
                ' everything; any count text such as "選取3個項目" makes the click untick all instead.
                If Lab_List_SelectQty.Text = "選取" Then
                    SetSelectField_All()
                Else
                    SetSelectField_Release()
                End If
        End Select
    End Sub

    Public Sub SetSelectField_All()
        ' Only unticked member rows are picked, so rows that are already ticked are not rewritten.
        Dim dt_All As DataRow() = dt_Strategy.Select(GroupName & "=" & "'" & GroupName & "'" & " and " & "選取='0'")
        Dim MaxRow As Integer = dt_All.Count - 1

        For i As Integer = 0 To MaxRow
            SetDateTableAction("選取", dt_All(i)("策略"))
        Next i

        SetSelectField()
    End Sub

    Public Sub SetSelectField_Release()
        Dim dt_All As DataRow() = dt_Strategy.Select(GroupName & "=" & "'" & GroupName & "'" & " and " & "選取='1'")
        Dim MaxRow As Integer = dt_All.Count - 1

        For i As Integer = 0 To MaxRow
            SetDateTableAction("取消", dt_All(i)("策略"))
        Next i

        SetSelectField()
    End Sub

    ''' <summary>
    ''' Rows are found by the table's primary key, using the strategy name. A name that is not found
    ''' does nothing, and an exception is logged rather than thrown.
    ''' </summary>
    Public Sub SetDateTableAction(action As String, StrategyName As String)
        Try
            Dim ImgConverter As New ImageConverter
            Dim DR As DataRow = dt_Strategy.Rows.Find(StrategyName)
            If Not DR Is Nothing Then
                Select Case action
                    Case "選取"
                        DR("選取") = 1
                        DR("選取Img") = ImgConverter.ConvertTo(My.Resources.Resources.checkbox_fill, Type.GetType("System.Byte[]"))
                    Case "取消"
                        DR("選取") = 0
                        DR("選取Img") = ImgConverter.ConvertTo(My.Resources.Resources.checkbox_blank_line, Type.GetType("System.Byte[]"))
                    ' AcceptChanges on a deleted row removes it from the table for good, so a
                    ' deletion is not kept as a pending change.
                    Case "刪除"
                        DR.Delete()
                End Select
                ' Committing each change here leaves no pending row versions behind when the
                ' filters run next.
                DR.EndEdit()
                DR.AcceptChanges()
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", "策略清單選取狀態事件，" & ex.Message, True, True)
        End Try

    End Sub

    ''' <summary>
    ''' Tick images are rebuilt before counting. The count is compared with the grid's row count,
    ''' which is the filtered view: with 5 rows visible, 5 ticked shows the full box, while 2 ticked
    ''' shows the partial box and "選取2個項目".
    ''' </summary>
    Public Sub SetSelectField()
        SetGroupSelectINI()
        Dim int_Qty As Short = GetSelectCount()
        Select Case int_Qty
            Case 0
                Btn_List_SelectAll.Image = My.Resources.checkbox_blank_line
                Lab_List_SelectQty.Text = "選取"
                Lab_List_SelectQty.Visible = False
            Case Is = DataGridView_StrategyList.Rows.Count
                Btn_List_SelectAll.Image = My.Resources.checkbox_fill
                Lab_List_SelectQty.Text = "選取" & int_Qty & "個項目"
                Lab_List_SelectQty.Visible = True
            Case Is > 0, Is < DataGridView_StrategyList.Rows.Count
                Btn_List_SelectAll.Image = My.Resources.checkbox_indeterminate_fill
                Lab_List_SelectQty.Text = "選取" & int_Qty & "個項目"
                Lab_List_SelectQty.Visible = True
        End Select
        ' Clearing the highlight keeps later row highlights, which drive the bulk menu actions,
        ' from carrying over unchanged.
        DataGridView_StrategyList.ClearSelection()
    End Sub

    Public Function GetSelectCount() As Short
        ' Summing 1s over ticked member rows gives their count, for example 3 ticked rows give 3.
        ' With no matches the sum is DBNull, whose text is empty, so 0 is returned.
        Dim SumResult As Object = dt_Strategy.Compute("Sum(選取)", GroupName & "=" & "'" & GroupName & "'" & " and " & "選取='1'")
        Return If(SumResult.ToString = "", 0, Int(SumResult))
    End Function

    Private Sub DataGridView_StrategyList_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView_StrategyList.CellPainting
        If e.ColumnIndex = 1 AndAlso e.RowIndex >= 0 Then ' 專注於No.欄
            ' The cell is drawn as its 1-based row position rather than its bound value, so row
            ' index 0 shows "1".
            e.PaintBackground(e.CellBounds, True)
            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            e.Graphics.DrawString((e.RowIndex + 1).ToString(), e.CellStyle.Font, Brushes.Black, e.CellBounds, sf)
            e.Handled = True
        End If
    End Sub
    Private Sub DataGridView_StrategyList_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_StrategyList.CellContentClick
        Try
            If e.RowIndex < 0 Then Exit Sub

            With DataGridView_StrategyList
                ' Column 4 holds the strategy name, which is the key passed to Rows.Find.
                Dim StrategyName As Object = .Rows(e.RowIndex).Cells(4).Value
                Dim DR As DataRow = dt_Strategy.Rows.Find(StrategyName)

                If DR Is Nothing Then Exit Sub

                Select Case e.ColumnIndex
                    Case 0 ' 選取欄位點擊
                        HandleSelectionChange(DR, e.RowIndex)

                    Case 15 ' 刪除欄位點擊
                        ' Removal is refused while CTTrading's trading switch is on; the same
                        ' check guards the menu removal in SetDelStrategy.
                        With CTTrading
                            If .Btn_Start2.Checked Then
                                SetMessageDialog("提醒", "請先關閉交易開關。")
                                Exit Sub
                            End If
                        End With

                        RemoveStrategy(DR)
                        SetSelectField()
                End Select
            End With

        Catch ex As Exception
            CTTrading.Log_Add("異常", $"策略清單選取事件發生異常:{ex.Message}", True, True)
        End Try
    End Sub

    Private Sub HandleSelectionChange(DR As DataRow, rowIndex As Integer)
        Try
            ' 取得當前狀態，0為未選取、1為選取
            Dim Condition As Integer = Convert.ToInt32(DR("選取"))
            ' 設定新的狀態，未選取為0、選取為1
            Dim NewCondition As Integer
            ' 設定新的圖片
            Dim NewImage As System.Drawing.Bitmap = My.Resources.checkbox_fill

            ' A stored value of 0 becomes 1 with a filled box, and 1 becomes 0 with a blank box.
            Select Case Condition
                Case 0
                    NewCondition = 1
                    NewImage = My.Resources.checkbox_fill
                Case 1
                    NewCondition = 0
                    NewImage = My.Resources.checkbox_blank_line
            End Select

            ' 更新資料
            DR("選取") = NewCondition
            ' 選取Img 欄為 Byte[]：圖片先轉成位元組（Mono 的 DataGridView 不替繫結欄位轉換型別）
            DataGridView_StrategyList.Rows(rowIndex).Cells(0).Value = New ImageConverter().ConvertTo(NewImage, GetType(Byte()))
            ' The row is committed before SetSelectField recounts, so the new tick is included in
            ' the count and the label.
            DR.EndEdit()
            DR.AcceptChanges()
            SetSelectField()
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"處理策略選取變更發生異常:{ex.Message}", True, True)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all four context menu items and dispatches on the sender's Name.
    ''' </summary>
    Private Sub 恢復異常狀態_Click(sender As Object, e As EventArgs) Handles 恢復異常狀態.Click, 批量勾選策略.Click, 批量取消勾選策略.Click, 移除策略.Click
        Dim tsm As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Select Case tsm.Name
            Case "恢復異常狀態"
                SetReStart()
            Case "批量勾選策略"
                SetSelectStrategy(True)
            Case "批量取消勾選策略"
                SetSelectStrategy(False)
            Case "移除策略"
                SetDelStrategy()
        End Select
    End Sub

    Public Sub SetReStart()
        ' With On Error Resume Next, a failure on one statement moves on to the next, so a bad row
        ' does not stop the rest.
        On Error Resume Next

        Dim dt_All As DataRow() = dt_Strategy.Select(GroupName & "='" & GroupName & "' and 選取='1'")
        Dim ImgConverter As New ImageConverter
        Dim MaxRow As Integer = dt_All.Count - 1
        For i As Integer = 0 To MaxRow
            ' For each ticked member row, CTTrading clears that strategy's continuous-error state
            ' and reruns the group update, and then the row is marked healthy with an empty remark
            ' and the status image.
            CTTrading.SetReStartContinuousError(dt_All(i)("策略"))
            CTTrading.UpdateGroupData2(False)
            dt_All(i)("狀態Status") = True
            dt_All(i)("狀態備註") = ""
            dt_All(i)("狀態Img") = ImgConverter.ConvertTo(My.Resources.checkbox_circle_fill_y, Type.GetType("System.Byte[]"))
        Next i

    End Sub

    ''' <summary>
    ''' Acts on the rows highlighted in the grid, not on the tick column, and then refreshes the
    ''' tick display once after the loop.
    ''' </summary>
    Public Sub SetSelectStrategy(Status As Boolean)
        With DataGridView_StrategyList
            For i As Integer = 0 To .Rows.Count - 1 Step 1
                If .Rows(i).Selected = True Then
                    SetDateTableAction(If(Status, "選取", "取消"), .Rows(i).Cells(4).Value)
                End If
            Next i
            SetSelectField()
        End With
    End Sub


    Public Sub SetDelStrategy()
        Try
            If CTTrading.Btn_Start2.Checked Then
                SetMessageDialog("提醒", "請先關閉交易開關。")
                Exit Sub
            End If

            ' 只處理執行策略選取欄位為 "1" 的行
            Dim rowsToProcess = dt_Strategy.Select($"{GroupName}='{GroupName}' AND 選取='1'")

            ' 處理所有符合條件的行
            For Each row In rowsToProcess
                RemoveStrategy(row)
            Next

            SetSelectField()
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"移除策略時發生錯誤:{ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the tick and the group column drops the row out of this group's filter. CTTrading
    ''' is then told to delete the strategy from the group, and failures are logged with the
    ''' strategy's display name.
    ''' </summary>
    Private Sub RemoveStrategy(row As DataRow)
        Try
            Dim StrategyName As String = row("策略").ToString

            row("選取") = 0
            row(GroupName) = ""
            row.AcceptChanges()


            CTTrading.SetDelStrategybyGroup(StrategyName, GroupName)
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"移除策略【{CTTrading.GetBridgeStrategyDisplayName(row("策略").ToString())}】時發生錯誤:{ex.Message}", False, True)
        End Try
    End Sub
    Private Sub CTGroupStrategyList_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        CTTrading.BringToFront()
    End Sub
    Private Sub CTGroupStrategyList_Move(sender As Object, e As EventArgs) Handles Me.Move
        If ShownStatus = False Then Exit Sub
        If MoveStatus = False Then Exit Sub
        ' Moves the overlay so that this form keeps its offset from it (the menu width plus 6, and
        ' the header height plus 3), then moves the main window to the same point.
        CTOpacityScreen.Location = New Point(Me.Location.X - (CTTrading.pnMenu.Width + 6), Me.Location.Y - (CTTrading.pnHeader.Height + 3))
        CTTrading.Location = CTOpacityScreen.Location
    End Sub
    ''' <summary>
    ''' Lets callers turn on window tracking, so Move only drags the other windows after it has been
    ''' enabled.
    ''' </summary>
    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub

    Public Sub SetMessageDialog(caption As String, text As String)
        Guna2MessageDialog1.Icon = Guna.UI2.WinForms.MessageDialogIcon.None
        Guna2MessageDialog1.Style = Guna.UI2.WinForms.MessageDialogStyle.Light
        Guna2MessageDialog1.Caption = caption
        Guna2MessageDialog1.Buttons = Guna.UI2.WinForms.MessageDialogButtons.OK

        Guna2MessageDialog1.Text = text
        ' Show blocks until the single OK button is pressed; only then is isDialogOpen reset.
        Dim dr = Guna2MessageDialog1.Show
        isDialogOpen = False
    End Sub
    ''' <summary>
    ''' Cell text formatting is handed to CTTrading's shared routine, which receives this grid
    ''' together with the event data.
    ''' </summary>
    Private Sub BridgeGroupCellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView_StrategyList.CellFormatting
        CTTrading.FormatBridgeStrategyCell(DataGridView_StrategyList, e)
    End Sub

    ''' <summary>
    ''' Column setup runs after each binding completes, because rebinding the data source in
    ''' SetGroupName rebuilds the grid's columns.
    ''' </summary>
    Private Sub BridgeGroupColumnsBound(sender As Object, e As DataGridViewBindingCompleteEventArgs) Handles DataGridView_StrategyList.DataBindingComplete
        CTTrading.ConfigureBridgeStrategyColumns(DataGridView_StrategyList)
    End Sub

End Class

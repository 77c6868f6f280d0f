' Handles the trading form's group and strategy list actions: flipping a signal's simulation flag,
' showing a group's strategy window, toggling grid columns from a menu, and deleting groups and
' strategies. Deletion spans shared tables: dt_Group_Signal holds one row per group, found by
' group name as key; dt_Strategy holds strategy rows plus one column per group and a matching
' "Ranking" column; dt_StrategyUsed and dt_Settlement hold related rows. Group deletions pause
' Timer_Runing while these tables change, remove columns and settlement rows, then refresh account
' views and the grid. Each strategy removal is written back to the strategy XML file at once.
Imports System.Drawing.Drawing2D
Imports Utility

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the panel "SignalPn_&lt;name&gt;" in the signal chart, then the circle button
    ''' "SignalSimulationOrder_&lt;name&gt;" inside it, and flips its checked state; the first match
    ''' ends the search, and nothing happens if either control is missing.
    ''' </summary>
    Public Sub SetSignalSimulationStatus(StName As String)
        For Each ctn As Object In FlowLayoutPanel_Signal_Chart.Controls
            If ctn.Name.Equals("SignalPn_" & StName) Then
                For Each ctrl As Object In ctn.Controls
                    Select Case ctrl.Name
                        Case "SignalSimulationOrder_" & StName
                            With CType(ctrl, Guna.UI2.WinForms.Guna2CircleButton)
                                ' Converting 0/1 to Boolean means a checked button yields False
                                ' and an unchecked one True; SetSimulationProgram receives the new
                                ' state before the button shows it.
                                Dim onOff_SignalOrder As Boolean = If(.Checked, 0, 1)
                                SetSimulationProgram(StName, onOff_SignalOrder)
                                .Checked = onOff_SignalOrder
                            End With
                            Exit Sub
                    End Select
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns silently when the group is not a key of dt_Group_Signal; otherwise shows the
    ''' strategy window placed beside the menu and below the header of this form, with a one-line
    ''' summary of the rollover settings.
    ''' </summary>
    Private Sub ShowStrategyList(groupName As String)
        Try
            Dim selectedGroupRow As DataRow = dt_Group_Signal.Rows.Find(groupName)
            If selectedGroupRow Is Nothing Then Return
            SetOpacityScreen(CTGroupStrategyList)
            With CTGroupStrategyList
                ' Movement is disabled while the window is placed and filled, and re-enabled at
                ' the end.
                .SetMoveStatus(False)
                .SetGroupName(groupName)
                .Label_GroupInfo.Text = $"【{groupName}】群組策略清單"
                .Left = Me.Left + pnMenu.Width + 6
                .Top = Me.Top + pnHeader.Height + 3
                .Opacity = 1
                .Show()
                .SetSelectField()
                ' Each field shows 未設定 when null, and the date is reduced to the yyyy/MM/dd
                ' format.
                Dim label1 As String = $"換倉日期:{If(IsDBNull(selectedGroupRow("換倉日期")), "未設定", CDate(selectedGroupRow("換倉日期")).ToString("yyyy/MM/dd"))} - " &
                                       $"換倉時間:{If(IsDBNull(selectedGroupRow("換倉時間")), "未設定", selectedGroupRow("換倉時間").ToString)} - " &
                                       $"次月合約:{If(IsDBNull(selectedGroupRow("次月合約")), "未設定", selectedGroupRow("次月合約").ToString)} - " &
                                       $"次月代碼:{If(IsDBNull(selectedGroupRow("次月代碼")), "未設定", selectedGroupRow("次月代碼").ToString)} - " &
                                       $"市價轉倉:{If(IsDBNull(selectedGroupRow("市價轉倉Boolean")), "未設定", selectedGroupRow("市價轉倉Boolean").ToString)}"

                .Label1.Text = label1
                .Label1.Visible = True

                .SetMoveStatus(True)
            End With
        Catch ex As Exception
            Log_Add("異常", $"顯示群組策略清單失敗: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same window as ShowStrategyList but with one label per field and no null handling: a missing
    ''' group or a null 換倉日期 or 換倉時間 makes the CDate calls throw before the window is touched, so
    ''' the error is logged and nothing is shown.
    ''' </summary>
    Private Sub ShowStrategyList2(groupName As String)
        Try
            Dim selectedGroupRow As DataRow = dt_Group_Signal.Rows.Find(groupName)
            Dim changeDate As Date = CDate(selectedGroupRow("換倉日期")) ' 換倉日期
            Dim changeTime As Date = CDate(selectedGroupRow("換倉時間")) ' 換倉時間
            Dim changeDateTime As Date = changeDate.Add(changeTime.TimeOfDay)
            SetOpacityScreen(CTGroupStrategyList)
            With CTGroupStrategyList
                .SetMoveStatus(False)
                .Label_GroupInfo.Text = $"【{groupName}】群組策略清單"
                .SetGroupName(groupName)
                .Left = Me.Left + pnMenu.Width + 6
                .Top = Me.Top + pnHeader.Height + 3
                .Opacity = 1
                .Show()
                .SetSelectField()
                .Label1.Text = $"交易所 : {selectedGroupRow("交易所")}"
                .Label2.Text = $"交易月份 : {selectedGroupRow("合約月份")}"
                .Label3.Text = $"交易代碼 : {selectedGroupRow("代碼")}"
                .Label4.Text = $"換倉時間 : {selectedGroupRow("換倉日期")}"
                .Label5.Text = $"次月合約 : {selectedGroupRow("次月合約")}"
                .Label6.Text = $"次月代碼 : {selectedGroupRow("次月代碼")}"
                ' 下單類別 "N" is shown as 一般; any other value is shown as 比例.
                .Label7.Text = $"下單口數 : {If(selectedGroupRow("下單類別") = "N", "一般", "比例")}"
                .Label8.Text = $"委託方式 : {selectedGroupRow("委託方式")}"
                ' A null 市價轉倉Boolean throws here, after the window is already visible, and the
                ' error is logged.
                .Label9.Text = $"市價轉倉 : {If(CBool(selectedGroupRow("市價轉倉Boolean")), "Y", "N")}"
                .SetMoveStatus(True)
            End With

        Catch ex As Exception
            Log_Add("異常", $"顯示群組策略清單失敗: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the trading module first, then passes the group name to
    ''' CTTradingModule2.HandleSettlementData; failures from either step are logged.
    ''' </summary>
    Private Sub EditOrderParameters(groupName As String)
        Try
            ShowModule()
            CTTradingModule2.HandleSettlementData(groupName)
        Catch ex As Exception
            Log_Add("異常", $"編輯下單參數設定失敗: {ex.Message}", False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Removes every dt_Settlement row whose 群組名稱 equals the group; Delete only marks rows, and
    ''' AcceptChanges then removes them from the table. No match leaves the table unchanged.
    ''' </summary>
    Private Sub ClearSettlement(groupName As String)
        Dim rows As DataRow() = dt_Settlement.Select($"群組名稱='{groupName}'")
        For Each row In rows
            row.Delete() ' 標記為已刪除
        Next
        dt_Settlement.AcceptChanges()
    End Sub

    Private Sub DeleteGroup(groupName As String)
        Try
            ' Routes the delete through the action center with the 刪除訊號 command instead of
            ' deleting here; exceptions from that call are logged.
            CTActionCenter.SetActionCenter("刪除訊號", groupName, String.Empty)
        Catch ex As Exception
            Log_Add("異常", $"刪除群組失敗: {ex.Message}", False, True)
        End Try
    End Sub
    Private Sub DataGridView_Group_Signal_RowStateChanged(sender As Object, e As DataGridViewRowStateChangedEventArgs)
        Try

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Paints the 1-based row number centred in the row header, e.g. RowIndex 0 shows "1"; the
    ''' rectangle starts at the row's left edge and spans RowHeadersWidth by the full row height.
    ''' </summary>
    Private Sub DataGridView_Group_Signal_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles DataGridView_Group_Signal.RowPostPaint

        Dim strRowNumber As String = (e.RowIndex + 1).ToString
        Dim font As Font = e.InheritedRowStyle.Font
        Using sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Dim headerBounds As New Rectangle(e.RowBounds.Left, e.RowBounds.Top, Me.DataGridView_Group_Signal.RowHeadersWidth, e.RowBounds.Height)
        e.Graphics.DrawString(strRowNumber, font, SystemBrushes.ControlText, headerBounds, sf)
        End Using
    End Sub
    ''' <summary>
    ''' The string is compared with True by converting it to Boolean, so "True" selects the first
    ''' colour and "False" the second.
    ''' </summary>
    Public Function GetFontColorMonitor(value As String) As Color
        Select Case value
            Case True
                Return Color.FromArgb(253, 239, 222)
            Case Else
                Return Color.FromArgb(241, 245, 254)
        End Select

    End Function
    ''' <summary>
    ''' The menu item's own text is the state: a 【隱藏】 label means the column is hidden, so a click
    ''' shows it and relabels the item 【顯示】 with the open-eye image, and the reverse. Case strings
    ''' must match the item texts exactly or the click does nothing. Columns are addressed by index,
    ''' so reordering grid columns changes which one each item toggles.
    ''' </summary>
    Private Sub 隱藏交易模組欄位_Click(sender As Object, e As EventArgs) Handles 顯示交易模組欄位.Click, 顯示最大口數.Click, 顯示調控比例.Click, 顯示評分數值.Click, 顯示權重數值.Click, 顯示模擬交易狀態.Click, 顯示交易時段狀態.Click, 批量刪除群組.Click, 顯示使用權重狀態.Click

        Dim Item As ToolStripMenuItem = sender
        Select Case Item.Text
            Case "【隱藏】交易模組欄位"
                DataGridView_Group_Signal.Columns(2).Visible = True
                Item.Image = My.Resources.eye_line_y
                Item.Text = "【顯示】交易模組欄位"
            Case "【隱藏】最大口數"
                DataGridView_Group_Signal.Columns(8).Visible = True
                Item.Image = My.Resources.eye_line_y
                Item.Text = "【顯示】最大口數"
            Case "【隱藏】調控比例"
                DataGridView_Group_Signal.Columns(13).Visible = True
                Item.Image = My.Resources.eye_line_y
                Item.Text = "【顯示】調控比例"
            Case "【隱藏】評分數值"
                DataGridView_Group_Signal.Columns(14).Visible = True
                Item.Image = My.Resources.eye_line_y
                Item.Text = "【顯示】評分數值"
            Case "【隱藏】權重數值"
                DataGridView_Group_Signal.Columns(15).Visible = True
                Item.Image = My.Resources.eye_line_y
                Item.Text = "【顯示】權重數值"
            Case "【隱藏】使用權重狀態"
                DataGridView_Group_Signal.Columns(18).Visible = True
                Item.Image = My.Resources.eye_line_y
                Item.Text = "【顯示】使用權重狀態"
            Case "【隱藏】模擬交易狀態"
                DataGridView_Group_Signal.Columns(19).Visible = True
                Item.Image = My.Resources.eye_line_y
                Item.Text = "【顯示】模擬交易狀態"
            Case "【隱藏】交易時段狀態"
                DataGridView_Group_Signal.Columns(20).Visible = True
                Item.Image = My.Resources.eye_line_y
                Item.Text = "【顯示】交易時段狀態"

            Case "【顯示】交易模組欄位"
                DataGridView_Group_Signal.Columns(2).Visible = False
                Item.Image = My.Resources.eye_off_line_g
                Item.Text = "【隱藏】交易模組欄位"
            Case "【顯示】最大口數"
                DataGridView_Group_Signal.Columns(8).Visible = False
                Item.Image = My.Resources.eye_off_line_g
                Item.Text = "【隱藏】最大口數"
            Case "【顯示】調控比例"
                DataGridView_Group_Signal.Columns(13).Visible = False
                Item.Image = My.Resources.eye_off_line_g
                Item.Text = "【隱藏】調控比例"
            Case "【顯示】評分數值"
                DataGridView_Group_Signal.Columns(14).Visible = False
                Item.Image = My.Resources.eye_off_line_g
                Item.Text = "【隱藏】評分數值"
            Case "【顯示】權重數值"
                DataGridView_Group_Signal.Columns(15).Visible = False
                Item.Image = My.Resources.eye_off_line_g
                Item.Text = "【隱藏】權重數值"
            Case "【顯示】使用權重狀態"
                DataGridView_Group_Signal.Columns(18).Visible = False
                Item.Image = My.Resources.eye_off_line_g
                Item.Text = "【隱藏】使用權重狀態"
            Case "【顯示】模擬交易狀態"
                DataGridView_Group_Signal.Columns(19).Visible = False
                Item.Image = My.Resources.eye_off_line_g
                Item.Text = "【隱藏】模擬交易狀態"
            Case "【顯示】交易時段狀態"
                DataGridView_Group_Signal.Columns(20).Visible = False
                Item.Image = My.Resources.eye_off_line_g
                Item.Text = "【隱藏】交易時段狀態"

            Case "【刪除】批量刪除群組"
                ' Passes the count of selected grid rows to the action center with the
                ' batch-delete command.
                CTActionCenter.SetActionCenter("批量刪除群組", GetSelecDelGroupListCount, "")
            Case Else
        End Select
        ' Runs after every click, since showing or hiding columns changes the grid's layout.
        RequestScrollBarRefresh()
    End Sub
    ''' <summary>
    ''' Counts selected rows by scanning every grid row; the Int16 result holds at most 32,767.
    ''' </summary>
    Public Function GetSelecDelGroupListCount() As Int16
        Dim selectedCount As Int16 = 0
        With DataGridView_Group_Signal
            For i = 0 To .Rows.Count - 1
                If .Rows(i).Selected Then
                    selectedCount += 1
                End If
            Next
        End With

        Return selectedCount
    End Function
    ''' <summary>
    ''' Deletes every selected group, walking from the last index down so a row removed during the
    ''' loop only shifts rows already visited.
    ''' </summary>
    Public Sub SetSelectDelGroup()
        Timer_Runing.Stop()
        With DataGridView_Group_Signal
            For i = .Rows.Count - 1 To 0 Step -1
                If .Rows(i).Selected Then
                    ' Column 1 holds the group name; Del_Signal_Data returns the group's symbol
                    ' code, which then drives the account-monitor and symbol combo removal.
                    Dim GroupName As String = .Rows(i).Cells(1).Value
                    Dim SymbolCode As String = Del_Signal_Data(GroupName) '【SymbolCode 群組代碼】
                    Del_Acc_Data(SymbolCode) 'Signal Monitor - 刪掉表單
                    SetSelectCmbSymb("Del", SymbolCode)
                    ' Queued with BeginInvoke, so the quantity refresh runs after this method
                    ' returns, once per deleted group.
                    Me.BeginInvoke(New Action(Sub()
                                                  Update_Acc_SignalQty()
                                              End Sub))
                    ' SetDelStrategyGroupName restarts Timer_Runing, so the stop at the top only
                    ' holds until the first group is processed.
                    SetDelStrategyGroupName(GroupName)
                    SetDelStrategyALL(GroupName)
                    CTTradingModule2.ClearSettlement(GroupName)
                    Log_Add("系統", "手動刪除了一個群組，【群組名稱 : " & GroupName & "】", True, True)
                    SetStrategyConnect()

                End If
            Next
        End With
        ' The sort reset is queued after the quantity refreshes, so it runs once they have run.
        Me.BeginInvoke(New Action(Sub()
                                      dt_Group_Signal.DefaultView.Sort = "序號 ASC"
                                  End Sub))
        ToAPP_all()
        Timer_Runing.Start()
    End Sub
    ''' <summary>
    ''' Deletes one group by key; returning on a missing key still passes through Finally, so
    ''' Timer_Runing always restarts.
    ''' </summary>
    Public Sub SetDelGroupbyOnlyOne(GroupName As String)
        Timer_Runing.Stop()
        Try
            ' 使用 DataTable 的 Find 方法找到特定 GroupName 的行
            Dim selectedRow As DataRow = dt_Group_Signal.Rows.Find(GroupName)

            ' 檢查 selectedRow 不是 Nothing
            If selectedRow Is Nothing Then
                Return
            End If

            ' 獲取 SymbolCode 並刪除相關數據
            Dim SymbolCode As String = selectedRow("代碼").ToString
            ' Must run while the group row still exists: SetDelStrategy finds the row by name and
            ' counts the groups that reference each strategy, so after the delete it would exit at
            ' once.
            SetDelStrategy(GroupName)
            ' The symbol code is read before this because a deleted row's values can no longer be
            ' read; AcceptChanges then turns the Deleted mark into a real removal, so later Find
            ' calls miss the group.
            selectedRow.Delete()
            dt_Group_Signal.AcceptChanges()
            Del_Acc_Data(SymbolCode)
            SetDelStrategyGroupName(GroupName)

            SetSelectCmbSymb("Del", SymbolCode)
            SetDelStrategyALL(GroupName)
            SetStrategyConnect() '更新策略連線

            CTTradingModule2.ClearSettlement(GroupName) 'dt_Settlement
            Me.BeginInvoke(New Action(Sub()
                                          Update_Acc_SignalQty()
                                      End Sub))
            SetImBackup() '更新Backup

            Log_Add("系統", $"手動刪除群組:【{GroupName}】", True, True)

            ToAPP_all() '顯示更新
        Catch ex As Exception
            Log_Add("異常", $"刪除群組時發生錯誤: {ex.Message}", False, True)
        Finally
            Timer_Runing.Start()
        End Try
    End Sub

    ''' <summary>
    ''' Drops the group's two dt_Strategy columns, named after the group and the group plus
    ''' "Ranking" (group A gives "A" and "ARanking"); a missing column is skipped. Timer_Runing is
    ''' running when this returns, even if it was stopped before the call.
    ''' </summary>
    Public Sub SetDelStrategyGroupName(GroupName As String)
        Try
            If Timer_Runing.Enabled = True Then Timer_Runing.Stop()
            If dt_Strategy.Columns.Contains(GroupName) Then dt_Strategy.Columns.Remove(GroupName)
            If dt_Strategy.Columns.Contains($"{GroupName}Ranking") Then dt_Strategy.Columns.Remove($"{GroupName}Ranking")
            Timer_Runing.Start()
        Catch ex As Exception
            Log_Add("異常", $"刪除策略群組欄位時發生錯誤: {ex.Message}", False, True)
        Finally
            If Timer_Runing.Enabled = False Then Timer_Runing.Start()

        End Try

    End Sub
    Public Sub SetDelStrategy(GName As String)
        Try
            Dim row As DataRow = dt_Group_Signal.Rows.Find(GName)
            If row Is Nothing Then Exit Sub

            Dim dtrows() As DataRow
            ' Selects strategy rows whose column named after the group's 群組 value holds that same
            ' value, e.g. 群組 G1 gives the filter G1 = 'G1'.
            dtrows = dt_Strategy.Select($"{row("群組")} = '{row("群組")}'")
            For Each strategyRow In dtrows
                ' A strategy is removed from dt_StrategyUsed and dt_Strategy only when exactly one
                ' group row's 策略 text contains its name; Contains is a substring test, so a name
                ' that appears inside a longer strategy name also counts.
                If dt_Group_Signal.AsEnumerable.Count(Function(x) Not IsDBNull(x("策略")) AndAlso x("策略").ToString.Contains(strategyRow("策略"))) = 1 Then
                    DelStrategyUsed(strategyRow("策略"))
                    DelStrategyList(strategyRow("策略"), row("群組"))
                End If
            Next


        Catch ex As Exception
            Log_Add("異常", $"刪除群組策略時發生錯誤: {ex.Message}", False, True)
        End Try

    End Sub
    ''' <summary>
    ''' Removes a strategy only when no group row's 策略 text still contains its name; if the group
    ''' then has no dt_Strategy rows under GroupFilter, the whole group is deleted as well.
    ''' </summary>
    Public Sub SetDelStrategybyGroup(StName As String, GroupName As String)
        Dim StratrgyName As String = StName
        Try
            If dt_Group_Signal.AsEnumerable.Any(Function(x) Not IsDBNull(x("策略")) AndAlso x("策略").ToString.Contains(StratrgyName)) = True Then Exit Sub
            DelStrategyUsed(StratrgyName)
            DelStrategyList(StratrgyName, GroupName)
            Dim rows As DataRow() = dt_Strategy.Select(GroupFilter(GroupName))
            If rows.Length = 0 Then SetDelStarategyGroup(GroupName)

        Catch ex As Exception
            Log_Add("異常", $"刪除策略時出錯: {ex.Message}", False, True)
        End Try
    End Sub
    Public Sub DelStrategyUsed(Name As String)
        ' Only the first matching row is marked Deleted, and no AcceptChanges is done here.
        Dim row As DataRow() = dt_StrategyUsed.Select("策略='" & Name & "'")
        If row.Count > 0 Then
            row(0).Delete()
        End If
    End Sub
    Public Sub DelStrategyList(strategyName As String, GroupNamea As String)
        Try
            ' Finds the strategy by primary key; a missing key does nothing. After a removal the
            ' whole dt_Strategy is saved, so each deletion rewrites the file.
            Dim StName As DataRow = dt_Strategy.Rows.Find(strategyName)
            If Not IsNothing(StName) Then
                ' 刪除策略
                StName.Delete()
                StName.EndEdit()
                ' AcceptChanges removes the row before the save, so the written XML no longer
                ' contains it.
                dt_Strategy.AcceptChanges()
                Log_Add("訊息", $"策略【{GetBridgeStrategyDisplayName(strategyName)}】已成功從【{GroupNamea}】群組中刪除。", False, False)
                SaveStrategyToXml()
            End If
        Catch ex As Exception
            Log_Add("異常", $"刪除策略【{GetBridgeStrategyDisplayName(strategyName)}】時發生錯誤:{ex.Message}", False, True)
        End Try
    End Sub
    Private Sub SaveStrategyToXml()
        Try
            ' 使用 dt_Strategy 來保存刪除後的結果
            Dim strategyFilePath As String = $"{Application.StartupPath}/DB/{TextXML_Strategy}"
            ' WriteXml writes the whole table into the DB folder under the startup path; errors
            ' are logged, not rethrown.
            dt_Strategy.WriteXml(strategyFilePath)
        Catch ex As Exception
            Log_Add("異常", $"保存策略 XML 檔案時發生錯誤:{ex.Message}", False, True)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes a whole group: Del_Signal_Data returns the symbol code that drives the account and
    ''' combo cleanup, then the group's dt_Strategy columns and settlement rows are removed and the
    ''' backup refreshed. It does not stop Timer_Runing itself, though SetDelStrategyGroupName
    ''' pauses and restarts it.
    ''' </summary>
    Public Sub SetDelStarategyGroup(GroupName As String)
        Dim SymbolCode As String = Del_Signal_Data(GroupName)
        SetDelStrategyGroupName(GroupName)
        Del_Acc_Data(SymbolCode) 'Signal Monitor - 刪掉表單
        SetDelStrategyALL(GroupName)
        SetStrategyConnect()
        Me.BeginInvoke(New Action(Sub()
                                      Update_Acc_SignalQty()
                                  End Sub))
        CTTradingModule2.ClearSettlement(GroupName)
        SetImBackup()
        Log_Add("系統", "手動刪除了一個群組，【群組名稱 : " & GroupName & "】", True, True)
    End Sub
End Class

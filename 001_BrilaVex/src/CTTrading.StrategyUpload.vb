' Loads strategy signal files from a user-chosen folder into the signal setup table and drives the
' first steps of grouping them. SetStrategy_Upload or SetStrategy_ReStart resets the message and
' error table, then SetUpload (folder dialog) or SetUpdate (same folder) passes the path to
' SetAddConnectList, which starts BackgroundWorker1. DoWork reads each *.txt file, sends content
' with the expected field count to dt_SignalSetup and the rest to dt_SignalError, and reports
' progress; RunWorkerCompleted rebinds the grid through UpdateList. Selection is held in the 選取
' column of rows looked up by strategy name, and selection changes end in SetSelectField to
' refresh the select-all icon and count label. The second tab checks CheckNext1 and CheckNext2
' before Add_GroupData creates or joins a group.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Guna.UI2.WinForms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports BrilaVex.MFT.GV
Imports System.Drawing.Drawing2D

Partial Public Class CTTrading
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Swallows every keystroke so the path box cannot be typed into; the path only changes through
	''' the folder dialog in SetUpload.
	''' </summary>
	Private Sub TB_SignalPath_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TB_SignalPath.KeyPress
		If Btn_AddStrategyMsg.Visible Then Btn_AddStrategyMsg.Visible = False


		e.Handled = True
	End Sub
	''' <summary>
	''' One handler serves both buttons and dispatches on the sender's control name, so renaming
	''' either button silently stops its branch from running.
	''' </summary>
	Private Sub Btn_Strategy_Upload_Click(sender As Object, e As EventArgs) Handles Btn_Strategy_Upload.Click, Btn_Strategy_ReStart.Click
		Dim obj_btn As Guna2Button = DirectCast(sender, Guna2Button)
		Select Case obj_btn.Name
			Case "Btn_Strategy_Upload"
				SetStrategy_Upload()
			Case "Btn_Strategy_ReStart"
				SetStrategy_ReStart()
		End Select
	End Sub
	Private Sub TB_SignalPath_IconRightClick(sender As Object, e As EventArgs) Handles TB_SignalPath.IconRightClick
		'選取直接讀取該路徑
		SetStrategy_Upload()
	End Sub
	Private Sub TB_SignalPath_IconLeftClick(sender As Object, e As EventArgs)
		'選取直接重新開始
		SetStrategy_ReStart()
	End Sub
	Public Sub SetStrategy_Upload()
		'選取直接讀取全部
		SetUploadINI()
		SetUpload()
	End Sub
	''' <summary>
	''' Reloads the folder already shown in TB_SignalPath instead of asking for a new one.
	''' </summary>
	Public Sub SetStrategy_ReStart()
		SetUploadINI()
		SetUpdate()
	End Sub
	Public Sub SetUpdate()
		' With no folder chosen yet there is nothing to reload. When the worker is busy the reload
		' is skipped entirely rather than queued.
		If TB_SignalPath.Text = "" Then Return
		Btn_List_SelectAll.Image = My.Resources.checkbox_blank_line
		If Btn_AddStrategyMsg.Visible Then Btn_AddStrategyMsg.Visible = False
		If BackgroundWorker1.IsBusy = False Then
			dt_SignalSetup.Clear()
			SetAddConnectList(TB_SignalPath.Text)
		End If
	End Sub

	''' <summary>
	''' Acts on rows highlighted in the grid, not on rows whose 選取 flag is set; cell 4 must hold the
	''' strategy name because SetDateTableAction finds the row by that key. SetSelectField
	''' afterwards also clears the highlight.
	''' </summary>
	Public Sub SetSelectStatus(status As Boolean)
		With DataGridView_SignalSetup
			For i As Integer = 0 To .Rows.Count - 1
				If .Rows(i).Selected Then
					SetDateTableAction(If(status, "選取", "取消"), .Rows(i).Cells(4).Value)
				End If

			Next
			SetSelectField()
		End With
	End Sub
	''' <summary>
	''' Common reset run before both a new upload and a reload.
	''' </summary>
	Public Sub SetUploadINI()
		Btn_AddStrategyMsg.Hide()
		SetSelectField()
		dt_SignalError.Clear()
	End Sub
	Public Sub SetUpload()
		Try
			Dim Select_path As New FolderBrowserDialog()
			Dim Status As Int16 = Select_path.ShowDialog()
			' ShowDialog returns a DialogResult; 1 is OK, so cancelling the dialog leaves the
			' current list untouched.
			If Status = 1 Then
				' Clears selection flags before emptying the table so the select-all icon and
				' count label are reset from the old rows.
				SetSelectField_Release()
				dt_SignalSetup.Clear()
				' The trailing backslash matters because DoWork builds each file path by plain
				' concatenation of this folder and the file name.
				TB_SignalPath.Text = Select_path.SelectedPath & "\"
				My.Settings.AddStrategy_Path = TB_SignalPath.Text
				SetUserConfig("訊號位置", TB_SignalPath.Text)
				SetAddConnectList(TB_SignalPath.Text)
			End If
		Catch ex As Exception
			Log_Add("異常", "設定來源策略資料夾事件，" & ex.Message, False, True)
		End Try
	End Sub
	Public Sub SetAddConnectList(path As String)
		Try
			' Unbinds the grid while the worker fills dt_SignalSetup; UpdateList rebinds it when
			' loading completes.
			BindingSource_SignalSetup.DataSource = Nothing
			ProgressBar_Load.Show()
			SumLoadCount = 0
			' RunWorkerAsync throws if the worker is still running; that exception is logged here
			' rather than starting a second load.
			BackgroundWorker1.RunWorkerAsync(path)
		Catch ex As Exception
			Log_Add("異常", "新增策略讀取清單事件，" & ex.Message, False, True)
		End Try
	End Sub
	Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
		' e.Argument is the folder path ending in a backslash, as set by SetUpload or kept in
		' TB_SignalPath.
		Dim info As DirectoryInfo = New DirectoryInfo(e.Argument)
		Dim totalCount As Int16 = info.GetFiles("*.txt").Count
		For Each file In info.GetFiles("*.txt")
			' A file that stays locked through every retry yields Nothing and is skipped, but it
			' still counts toward progress below.
			Dim ctMsg As String = TryReadStrategyListFile(e.Argument & file.Name)
			If ctMsg IsNot Nothing Then
				Dim Count As Integer = ctMsg.Split(",").Count()
				' The whole file text is treated as one comma-separated record; only an exact
				' match with StrategyDateCount fields goes to the main table, any other count goes
				' to the error table.
				If ctMsg.Split(",").Count() = StrategyDateCount Then
					CheckTableReady(ctMsg)
				Else
					CheckTableReadyError(ctMsg)

				End If

			End If

			SumLoadCount += 1
			' Example: after the 3rd of 7 files, 3/7 = 0.4286, rounded to 0.43, gives 43 percent.
			' Reporting only when it differs from the bar value avoids repeated reports of the
			' same percentage.
			Dim percentage As Double = SumLoadCount / totalCount
			Dim percent As Double = Math.Round(percentage, 2) * 100
			If percent <> ProgressBar_Load.Value Then
				BackgroundWorker1.ReportProgress(percent)
			End If

		Next
	End Sub

	''' <summary>
	''' Makes up to four reads. After each of the first three IOExceptions it waits 100 ms; after
	''' the fourth it returns Nothing. Other exception types are not caught and end the worker,
	''' surfacing as e.Error in RunWorkerCompleted.
	''' </summary>
	Private Shared Function TryReadStrategyListFile(path As String) As String
		For attempt = 1 To 4
			Try
				Return My.Computer.FileSystem.ReadAllText(path)
			Catch ex As IOException
				' The file may be in use, let's retry a few times...
				If attempt < 4 Then
					Threading.Thread.Sleep(100)
				End If
			End Try
		Next

		Return Nothing
	End Function


	''' <summary>
	''' Upserts a well-formed record as unselected; field 1 (the strategy name) is the lookup key.
	''' </summary>
	Public Sub CheckTableReady(Name As String)
		Dim Signal() As String = Name.Split(",")
		Dim DR As Data.DataRow = dt_SignalSetup.Rows.Find(Signal(1))
		SetAddSignal(False, Signal)
	End Sub
	''' <summary>
	''' Updates an existing row with the same strategy name in place, or adds a new one, so
	''' reloading a folder refreshes values instead of duplicating rows. Any failure, such as fewer
	''' than nine fields, is ignored silently.
	''' </summary>
	Public Sub SetAddSignal(bSelect As Boolean, SignalData() As String)
		Try
			Dim Add_Status As Boolean = dt_SignalSetup.Rows.Find(SignalData(1)) Is Nothing
			Dim DR As Data.DataRow = If(dt_SignalSetup.Rows.Find(SignalData(1)), dt_SignalSetup.NewRow())

			DR("選取") = If(bSelect, -1, 0)
			DR("商品") = SignalData(0)
			DR("策略") = SignalData(1)
			DR("進場日期") = SignalData(2)
			DR("進場均價") = SignalData(3)
			DR("當前部位") = SignalData(4)
			DR("目前損益") = SignalData(5)
			DR("報價") = SignalData(6)
			DR("最大口數") = SignalData(7)
			DR("績效值") = SignalData(8)
			' Path comes from the saved setting, not from the folder the worker was given.
			DR("Path") = My.Settings.AddStrategy_Path
			If Add_Status Then dt_SignalSetup.Rows.Add(DR)


		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' Unlike SetAddSignal this only inserts: an existing row with the same strategy name is left
	''' as it is.
	''' </summary>
	Public Sub SetAddDt(bSelect As Boolean, SignalData() As String)
		Try
			Dim DR As Data.DataRow = dt_SignalSetup.Rows.Find(SignalData(1))
			If DR IsNot Nothing Then Return
			Dim NewRow As Data.DataRow = dt_SignalSetup.NewRow
			NewRow("選取") = If(bSelect, -1, 0)
			NewRow("商品") = SignalData(0)
			NewRow("策略") = SignalData(1)
			NewRow("進場日期") = SignalData(2)
			NewRow("進場均價") = SignalData(3)
			NewRow("當前部位") = SignalData(4)
			NewRow("目前損益") = SignalData(5)
			NewRow("報價") = SignalData(6)
			NewRow("最大口數") = SignalData(7)
			NewRow("績效值") = SignalData(8)
			NewRow("Path") = My.Settings.AddStrategy_Path
			dt_SignalSetup.Rows.Add(NewRow)

		Catch ex As Exception
			Log_Add("異常", "新增策略未使用設定事件，" & ex.Message, False, True)
		End Try
	End Sub
	Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
		' 進度條設定
		ProgressBar_Load.Value = e.ProgressPercentage
	End Sub
	Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
		' 完成後事件
		If e.Error IsNot Nothing Then Log_Add("異常", "策略讀取清單事件，" & e.Error.Message, False, True)
		ProgressBar_Load.Hide()
		' Resets the bar so the next load starts from zero and DoWork's change check compares
		' against 0.
		ProgressBar_Load.Value = 0
		If BackgroundWorker1.CancellationPending = False Then BackgroundWorker1.CancelAsync()
		' UpdateList rebinds the grid that SetAddConnectList unbound before the load.
		UpdateList()
		SetSignalSetupUsdStatus()
		' The error button appears only when at least one file was routed to dt_SignalError.
		Btn_ErrorSignalSetup1.Visible = dt_SignalError.Rows.Count > 0
		If My.Settings.Setup_UseStrategyReader = False Then Btn_ErrorSignalSetup1.Visible = dt_SignalError.Rows.Count > 0


	End Sub
	Public Sub SetLoadComplete()
		Btn_AddStrategyMsg.Text = "你的資料已讀取完畢 !"
		Guna2Transition1.ShowSync(Btn_AddStrategyMsg)
	End Sub

	''' <summary>
	''' Rebuilds each row's checkbox image from its 選取 value: -1 gets the filled image and any other
	''' value the blank one. Images are stored as byte arrays because that is the column type.
	''' </summary>
	Public Sub UpdateList()
		Dim SelectRows As DataRow() = dt_SignalSetup.Select
		For i As Integer = 0 To SelectRows.Count - 1
			Dim imgConverter As System.Drawing.ImageConverter = New System.Drawing.ImageConverter
			Dim Status As Boolean = (SelectRows(i).Item("選取") = -1)
			SelectRows(i).Item("選取Img") = imgConverter.ConvertTo(If(Status, My.Resources.checkbox_fill, My.Resources.checkbox_blank_line), System.Type.GetType("System.Byte[]"))
		Next
		' Drops any grid filter before rebinding so every loaded row is visible.
		BindingSource_SignalSetup.RemoveFilter()
		BindingSource_SignalSetup.DataSource = dt_SignalSetup

	End Sub

	''' <summary>
	''' Empty content is ignored. Otherwise it is recorded as a malformed record.
	''' </summary>
	Public Sub CheckTableReadyError(Name As String)
		Try
			If Name = "" Then Return
			Dim Signal() As String = Name.Split(",")
			Dim DR As Data.DataRow = dt_SignalError.Rows.Find(If(Signal.Length > 1, Signal(1), Name))
			SetAddErrorSignal(False, Signal, Name)
		Catch ex As Exception

		End Try
	End Sub
	Public Sub SetAddErrorSignal(bSelect As Boolean, SignalData() As String, CTMsg As String)
		Try
			' Records with one field have no strategy name, so the whole raw text becomes the key.
			' Example: "ABC" with no comma is stored under "ABC". A duplicate key is not added
			' again.
			Dim Key As String = If(SignalData.Length > 1, SignalData(1), CTMsg)
			Dim DR As Data.DataRow = dt_SignalError.Rows.Find(Key)
			If DR IsNot Nothing Then Return
			Dim NewRow As Data.DataRow = dt_SignalError.NewRow
			NewRow("選取") = If(bSelect, -1, 0)
			NewRow("商品") = SignalData(0)
			NewRow("策略") = Key
			' Stores the actual field count so the error view can show how the format differed.
			NewRow("格式") = SignalData.Count
			NewRow("CTMsg") = CTMsg
			dt_SignalError.Rows.Add(NewRow)
		Catch ex As Exception
			Log_Add("異常", "新增策略未使用設定事件，" & ex.Message, False, True)
		End Try
	End Sub
	Public Function GetErrorStrategyDate() As Data.DataTable
		Return dt_SignalError
	End Function
	Private Sub Btn_ErrorSignalSetup1_Click(sender As Object, e As EventArgs) Handles Btn_ErrorSignalSetup1.Click
		' Places the error window beside the menu and below the header of this form, 6 and 3
		' pixels in. Moving is turned off while it is positioned and shown, then turned back on.
		SetOpacityScreen(CTTradingViewErrorSignal)
		With CTTradingViewErrorSignal
			.SetMoveStatus(False)
			.Left = Me.Left + pnMenu.Width + 6
			.Top = Me.Top + pnHeader.Height + 3
			.Opacity = 1
			.Show()
			.SetMoveStatus(True)
		End With
	End Sub
	Public Function GetStrategyUsedStatus(Name As String) As Boolean
		GetStrategyUsedStatus = False
		Try
			' Single quotes are doubled so the name can sit inside a DataTable filter literal; for
			' example A'B becomes 策略='A''B'. Any failure yields False.
			Dim Row() As DataRow = dt_StrategyUsed.Select("策略='" & Replace(Name, "'", "''") & "'")
			GetStrategyUsedStatus = If(Row.Count > 0, True, False)
		Catch ex As Exception

		End Try


	End Function
	Private Sub DataGridView_SignalSetup_RowStateChanged(sender As Object, e As DataGridViewRowStateChangedEventArgs) Handles DataGridView_SignalSetup.RowStateChanged
		Try
			' Rows with a negative index are skipped; others get a 1-based number written into
			' cell 1.
			If e.Row.Index < 0 Then Return
			DataGridView_SignalSetup.Rows(e.Row.Index).Cells(1).Value = e.Row.Index + 1
		Catch ex As Exception

		End Try

	End Sub
	''' <summary>
	''' Flips the row between 1 and 0; any value other than 1, including -1, becomes 1.
	''' AcceptChanges commits the edit immediately so the row does not stay in a modified state.
	''' </summary>
	Private Sub ToggleSelection(row As DataGridViewRow, DR As Data.DataRow)
		Try
			Dim Status As Boolean = (DR("選取") = 1)
			DR("選取") = If(Status, 0, 1)
			' 選取Img 欄為 Byte[]：圖片先轉成位元組（Mono 的 DataGridView 不替繫結欄位轉換型別）
			row.Cells(0).Value = New System.Drawing.ImageConverter().ConvertTo(If(Status, My.Resources.checkbox_blank_line, My.Resources.checkbox_fill), GetType(Byte()))
			DR.EndEdit()
			DR.AcceptChanges()
			SetSelectField()
		Catch ex As Exception
			Log_Add("異常", "切換選取狀態錯誤:" & ex.Message, False, True)
		End Try
	End Sub
	''' <summary>
	''' The icon and label show three states: none selected, every grid row selected, or some
	''' selected. When the grid is empty and nothing is selected, the first case wins. The label
	''' text "選取" is the marker Btn_List_SelectAll_Click tests to decide whether to select all or
	''' release all.
	''' </summary>
	Public Sub SetSelectField()
		Dim SelectQuantity As Int16 = GetSelectCount()
		Select Case SelectQuantity
			Case 0
				Btn_List_SelectAll.Image = My.Resources.checkbox_blank_line
				Lab_List_SelectQty.Text = "選取"
				Lab_List_SelectQty.Visible = False
			Case DataGridView_SignalSetup.Rows.Count
				Btn_List_SelectAll.Image = My.Resources.checkbox_fill
				Lab_List_SelectQty.Text = "選取" & SelectQuantity & "個項目"
				Lab_List_SelectQty.Visible = True
			' The comma makes these cases OR, so any count that is neither 0 nor the full row
			' count lands here.
			Case Is > 0, Is < DataGridView_SignalSetup.Rows.Count
				Btn_List_SelectAll.Image = My.Resources.checkbox_indeterminate_fill
				Lab_List_SelectQty.Text = "選取" & SelectQuantity & "個項目"
				Lab_List_SelectQty.Visible = True
		End Select
		DataGridView_SignalSetup.ClearSelection()
		' Hides the pending hint once something is selected.
		If SelectQuantity <> 0 Then SetSignalSetupMsg(True, "")


	End Sub
	Private Sub Btn_List_SelectAll_Click(sender As Object, e As EventArgs) Handles Btn_List_SelectAll.Click
		Dim obj_btn As Guna2CircleButton = DirectCast(sender, Guna2CircleButton)
		Select Case obj_btn.Name
			Case "Btn_List_SelectAll"
				' Any selection means this click clears all selections; only an empty selection
				' selects all.
				If Lab_List_SelectQty.Text <> "選取" Then
					SetSelectField_Release()
				Else
					SetSelectField_All()
				End If
		End Select

	End Sub
	Private Sub 批量選取_Click(sender As Object, e As EventArgs) Handles 批量選取.Click, 批量取消.Click
		Dim menuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

		' The 1 or 0 converts to True or False for SetSelectStatus.
		SetSelectStatus(If(menuItem.Name = "批量選取", 1, 0))

	End Sub
	Public Sub SetSelectField_All()
		' Only rows currently at 0 are changed, so rows already selected are not touched.
		Dim SelectRows As DataRow() = dt_SignalSetup.Select("選取='0'")
		For i As Integer = 0 To SelectRows.Count - 1
			SetDateTableAction("選取", SelectRows(i).Item("策略"))
		Next
		SetSelectField()

	End Sub
	Public Sub SetSelectField_Release()
		Dim SelectRows As DataRow() = dt_SignalSetup.Select("選取='1'")
		For i As Integer = 0 To SelectRows.Count - 1
			SetDateTableAction("取消", SelectRows(i).Item("策略"))
		Next
		SetSelectField()

	End Sub
	''' <summary>
	''' Applies one action to the row for a strategy name; unknown names and unknown actions change
	''' nothing. After 刪除, AcceptChanges removes the row from the table for good.
	''' </summary>
	Public Sub SetDateTableAction(action As String, StrategyName As String)
		Try
			Dim imgConverter As System.Drawing.ImageConverter = New System.Drawing.ImageConverter
			Dim DR As Data.DataRow = dt_SignalSetup.Rows.Find(StrategyName)
			If DR IsNot Nothing Then
				Select Case action
					Case "選取"
						DR("選取") = 1
						DR("選取Img") = imgConverter.ConvertTo(My.Resources.checkbox_fill, System.Type.GetType("System.Byte[]"))
					Case "取消"
						DR("選取") = 0
						DR("選取Img") = imgConverter.ConvertTo(My.Resources.checkbox_blank_line, System.Type.GetType("System.Byte[]"))
					Case "刪除"
						DR.Delete()
				End Select
				DR.EndEdit()
				DR.AcceptChanges()
			End If
		Catch ex As Exception
			Log_Add("異常", "新增策略事件，" & ex.Message, False, True)
		End Try
	End Sub
	Private Sub Guna2Button11_Click(sender As Object, e As EventArgs) Handles Btn_SignalDirectUse.Click

		' Quick create builds a one-strategy group straight from the first tab.
		If (CheckNext1() = False) Then Return
		SetCreateGroupMode()
		Dim selectedCount As Integer = dt_SignalSetup.Select("選取='1'").Length
		If (selectedCount > 1) Then
			SetSignalSetupMsg(False, "快速建立一次只能選 1 個策略；要把多個策略放進同一個群組，請按【建立或加入群組】。")
			Return
		End If

		Dim firstDr As DataRow = dt_SignalSetup.Select("選取='1'").FirstOrDefault
		' The group name is the strategy name up to its first parenthesis, so "ABC(1)" becomes
		' "ABC".
		TB_CreateSingleGroupName.Text = ExtractGroupName(firstDr("策略").ToString)
		Add_GroupData(True)

	End Sub
	Private Sub SetCreateGroupMode()
		Btn_CreatGroup.Checked = True
		Btn_JoinGroup.Checked = False
		TabControl_群組建立條件.SelectTab("建立群組")
		Btn_SignalSetup2_OK.Text = "建立群組"
	End Sub
	Private Sub ShowQuickCreateNameScreen()
		' Reads the suggested name from the current text before switching tabs and modes, then
		' writes it back.
		Dim DefaultName As String = FenvodexGroupNameRules.GetSuggestedName(TB_CreateSingleGroupName.Text)
		TabControl_SignalSetup.SelectTab("訊號設定2")
		SetCreateGroupMode()
		TB_CreateSingleGroupName.Text = DefaultName
	End Sub
	Private Sub Btn_SignalSetup1_OK_Click(sender As Object, e As EventArgs) Handles Btn_SignalSetup1_OK.Click
		Try
			If (CheckNext1() = False) Then Return
			TabControl_SignalSetup.SelectTab("訊號設定2")
			SetSignalSetupMsg(True, "")
			Dim firstDr As DataRow = dt_SignalSetup.Select("選取='1'").FirstOrDefault
			Dim selectedCount As Integer = dt_SignalSetup.Select("選取='1'").Length
			' A name is prefilled only when exactly one strategy is selected; with several, the
			' name box is left empty for the user.
			TB_CreateSingleGroupName.Text = If(selectedCount = 1, ExtractGroupName(firstDr("策略").ToString), "")
		Catch ex As Exception

		End Try


	End Sub

	''' <summary>
	''' Requires a chosen folder and at least one selected strategy, and shows a message explaining
	''' whichever is missing.
	''' </summary>
	Public Function CheckNext1() As Boolean
		If String.IsNullOrEmpty(TB_SignalPath.Text) Then
			SetSignalSetupMsg(False, "點擊右方上傳Icon， 選擇策略存放之資料夾位置")
			Return False
		ElseIf GetSelectCount() = 0 Then
			SetSignalSetupMsg(False, "尚未選取任何策略，無法完成串接作業")
			Return False
		End If
		Return True
	End Function
	Public Function GetSelectCount() As Int16
		' Summing 選取 over rows equal to 1 gives the selected count; for 3 selected rows the sum is
		' 3. With no matches Compute returns DBNull, whose text is empty, so the result is 0.
		Dim SelectRows As Object = dt_SignalSetup.Compute("Sum(選取)", "選取=1")
		Dim SelectQty As Int16 = If(Not String.IsNullOrEmpty(SelectRows.ToString()), Convert.ToInt16(SelectRows), 0)
		Return SelectQty
	End Function

	''' <summary>
	''' With no "(" the whole name is returned; a name starting with "(" gives an empty string.
	''' </summary>
	Public Function ExtractGroupName(strategy As String) As String
		Dim index As Integer = strategy.IndexOf("(")
		Return If(index >= 0, strategy.Substring(0, index), strategy)
	End Function
	''' <summary>
	''' True only hides the message button; False also shows Msg in a dialog.
	''' </summary>
	Public Sub SetSignalSetupMsg(Status As Boolean, Msg As String)
		Select Case Status
			Case True
				Btn_AddStrategyMsg.Visible = False
				Exit Sub
			Case False
				Btn_AddStrategyMsg.Text = Msg
				SetMessageDialog("提示", Btn_AddStrategyMsg.Text)
				Exit Sub
		End Select

	End Sub
	Private Sub Btn_SignalSetup2_Back_Click(sender As Object, e As EventArgs) Handles Btn_SignalSetup2_Back.Click
		SetSignalSetupMsg(True, "")
		TabControl_SignalSetup.SelectTab("訊號設定1")
		RequestScrollBarRefresh()

	End Sub
	Private Sub Btn_CreatGroup_Click(sender As Object, e As EventArgs) Handles Btn_JoinGroup.Click, Btn_CreatGroup.Click
		Try
			SetSignalSetupMsg(True, "")
			Dim obj_btn As Guna2Button = DirectCast(sender, Guna2Button)
			' The tab control and combo box are hidden while the tab and button text switch, then
			' shown again. Joining also reloads the list of existing groups.
			TabControl_群組建立條件.Visible = False
			Cmb_StrategyGroup.Visible = False
			Dim TabName As String = If(obj_btn.Name = "Btn_CreatGroup", "建立群組", "加入群組")
			TabControl_群組建立條件.SelectTab(TabName)
			Btn_SignalSetup2_OK.Text = TabName
			TabControl_群組建立條件.Visible = True
			Cmb_StrategyGroup.Visible = True
			If obj_btn.Name = "Btn_JoinGroup" Then
				SetGroupTable()
			End If
		Catch ex As Exception
			Log_Add("異常", "處理創建或加入群組按鈕事件時出錯:" & ex.Message, False, True)
		End Try
	End Sub

	Public Sub SetGroupTable()
		Try
			' Lists each 群組 value from dt_Group_Signal once, in first-seen order.
			Dim groups As List(Of String) = dt_Group_Signal.AsEnumerable().Select(Function(row) row.Field(Of String)("群組")).Distinct().ToList()
			With Cmb_StrategyGroup
				.Items.Clear()
				.Items.AddRange(groups.ToArray())
			End With

		Catch ex As Exception
			Log_Add("異常", "建立策略群組下拉清單時出錯:" & ex.Message, False, True)
		End Try
	End Sub


	Private Sub TB_SingleGroupName_TextChanged(sender As Object, e As EventArgs) Handles TB_CreateSingleGroupName.TextChanged
		If TB_CreateSingleGroupName.Text <> "" Then SetSignalSetupMsg(True, "")

	End Sub

	Private Sub TB_CreateSingleGroupName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TB_CreateSingleGroupName.KeyPress
		' Blocks whitespace and the listed half-width and full-width punctuation, showing a
		' warning for each rejected key.
		If Char.IsWhiteSpace(e.KeyChar) OrElse "/|\,！!? ？()（）-=+".Contains(e.KeyChar) Then
			SetSignalSetupMsg(False, "策略名稱欄位不可輸入特殊符號 ！")
			e.Handled = True ' 阻止輸入空格
		End If

	End Sub
	Private Sub Btn_SignalSetup2_OK_Click(sender As Object, e As EventArgs) Handles Btn_SignalSetup2_OK.Click
		Try
			' Joining an existing group is refused while Btn_Start2 is checked; creating a new
			' group is not blocked by this check.
			If (Btn_Start2.Checked And Btn_JoinGroup.Checked) Then
				SetMessageDialog("提醒", "請先關閉交易開關。")
				Return
			End If

			If (CheckNext2()) Then
				Add_GroupData(False)
				SetSignalSetupMsg(True, "")
			End If
		Catch ex As Exception
			Log_Add("異常", $"按鈕事件發生錯誤: {ex.Message}", False, True)
			SetMessageDialog("錯誤", "執行操作時發生意外錯誤，請重試。")
		End Try
	End Sub

	''' <summary>
	''' Starts as True. It fails only when the mode's required field is empty: the new name in
	''' create mode, or the chosen group in join mode.
	''' </summary>
	Public Function CheckNext2() As Boolean
		CheckNext2 = True
		If Btn_CreatGroup.Checked And TB_CreateSingleGroupName.Text = "" Then
			SetSignalSetupMsg(False, "尚未創建投資組合名稱，無法完成串接作業")
			Return False
		ElseIf Btn_JoinGroup.Checked And Cmb_StrategyGroup.Text = "" Then
			SetSignalSetupMsg(False, "尚未選擇投資組合名稱，無法完成加入作業")
			Return False
		End If
	End Function
	''' <summary>
	''' True when dt_Strategy has a column with this name.
	''' </summary>
	Public Function GetColumnsName(name As String) As Boolean
		Return dt_Strategy.Columns.IndexOf(name) >= 0
	End Function
End Class

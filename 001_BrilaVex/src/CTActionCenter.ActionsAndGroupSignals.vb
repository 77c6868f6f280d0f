' Runs a confirmation form for the trading window. A caller passes an action key, and the form
' centers itself over the trading window, fills the matching tab's label text, selects that tab
' and shows itself topmost over a dimming screen. The confirm and cancel handlers branch on the
' clicked button's name, call back into the trading form or module, and then call CloseFrom.
' CloseFrom hides this form and, depending on a flag, hides the dimming screen too. Fields such as
' LogGroup, DR_table and UploadStatus carry state from the opening call to the later click, so a
' confirm acts on whatever the last SetActionCenter stored. The class also keeps a group-signal
' table keyed by group name.
Partial Public Class CTActionCenter
    Inherits System.Windows.Forms.Form

    Private Sub CTActionCenter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The group-signal table is built at load time, so SetAddSignal and SetClear_Signal find
        ' it already there.
        CreatGroupSignal()
    End Sub
    Private Sub CTActionCenter_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ActionGo = True
        ' The settlement label shows the picker's time as it is at first show. Later changes to
        ' the picker are not copied here.
        Lab_showChangeDate.Text = String.Format("換倉時間為 : {0}", UcDateTimeSelectPan_Settlement.CurrentTime)
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Const WS_CLIPCHILDREN As Integer = &H2000000
            Dim cp As CreateParams = MyBase.CreateParams
            ' Clears the clip-children style bit, so painting the form is not clipped around the
            ' areas its child controls cover.
            cp.Style = cp.Style And Not WS_CLIPCHILDREN
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Opens the form for a text-driven action. ActionKey picks the tab, and ActionName and Msg are
    ''' read differently for each key.
    ''' </summary>
    Public Sub SetActionCenter(ByVal ActionKey As String, ActionName As String, Msg As String)
        CTTrading.SetOpacityScreen(Me)
        SetMoveStatus(False)
        ' Centers the form on the trading window. For example, a window at left 100 and width 1000
        ' with this form 400 wide gives left 100 + 300 = 400. Moving is switched off around the
        ' change and then back on.
        Location = New Point(CTTrading.Left + (CTTrading.Width - Width) / 2, CTTrading.Top + (CTTrading.Height - Height) / 2)
        SetMoveStatus(True)

        Select Case ActionKey
            ' These keys need no text set up; only their tab is selected below.
            Case "新增群組", "免責聲明"

            Case "日誌上傳"
                ' "<p>" is passed as argument {1} and used twice as the line break in the label's
                ' markup.
                Lab_Log_Upload.Text = String.Format("選取{0}日誌紀錄{1}上傳至客服並協助排除您的問題{1}確定上傳?",
                                                    Format(CTTrading.DateTimePicker_Log.Value, "yyyy/MM/dd"), "<p>")
            Case "刪除訊號"
                Lab_Del_Signal.Text = String.Format("選取【{0}】群組訊號{1}從系統中移除該群組{1}確定刪除?",
                                                    ActionName, "<p>")
                ' Remembered so that Btn_Del_Signal_OK deletes this same group.
                LogGroup = ActionName
            Case "批量刪除群組"
                Lab_Del_SignalList.Text = String.Format("選取【{0}】個群組{1}從系統中移除該群組{1}確定刪除?",
                                                    ActionName, "<p>")
            Case "批量刪除策略"
                Lab_Del_STrategyList.Text = String.Format("選取【{0}】個策略{1}從系統中移除該策略{1}確定刪除?",
                                                    ActionName, "<p>")

            Case "TV同步訊號"
                Label_TvSycn.Text = ActionName
                ' Msg is turned into a quantity through GetNullChange. A value outside the
                ' control's Minimum and Maximum makes the NumericUpDown throw.
                NumericUpDown_CustomQty.Value = CTTrading.GetNullChange(Msg)

            Case "設定完畢"
                Lab_OrderCodition.Text = String.Format("【{0}】{1}下單參數設定完畢!{1}是否前往首頁?",
                                                    ActionName, "<p>")

            Case "新增商品", "新增換倉", "編輯換倉"
                ' LogGroup is later passed to SetAddSettlement when the settlement confirm is
                ' clicked.
                LogGroup = ActionName
                ' The module window stays hidden while this editor shows. Cancel, or a successful
                ' confirm, shows it again through ShowModule.
                CTTradingModule2.Hide()
                Btn_edit_info.Text = $"{ActionKey} | {ActionName} | {Msg}"
            Case "手機QRcode" 'ActionName = 綁定碼, Msg = 主機給的QR網址(空白用預設)
                SetQRcode(ActionName, Msg)
            Case "手機QRcode_Beta" '舊版本綁定網址
                SetQRcode_Beta(ActionName)
        End Select

        ' Remapped only after the Select, so edit and beta QR fill their own text but reuse the
        ' add-settlement and QR tabs.
        If ActionKey = "編輯換倉" Then ActionKey = "新增換倉"
        If ActionKey = "手機QRcode_Beta" Then ActionKey = "手機QRcode"
        TabControlExt_ActionCenter.SelectTab(ActionKey)

        Opacity = 1
        TopMost = True
        Show()
    End Sub
    ''' <summary>
    ''' Opens the form for a row-based action. AccDR must have the 代碼, 訊號 and 庫存 columns.
    ''' </summary>
    Public Sub SetActionCenter(ByVal ActionKey As String, AccDR As DataRow)
        CTTrading.SetOpacityScreen(Me)
        SetMoveStatus(False)
        Location = New Point(CTTrading.Left + (CTTrading.Width - Width) / 2, CTTrading.Top + (CTTrading.Height - Height) / 2)
        SetMoveStatus(True)
        Dim msg = String.Format("商品 : {0}{1}訊號部位 : {2}{1}庫存部位 : {3}", AccDR("代碼"), "<p>", AccDR("訊號"), AccDR("庫存"))

        Select Case ActionKey
            Case "同步補單"
                Lab_AccNo.Text = CTTrading.Cmb_Broker_Acc.Text
                ' The fill quantity is signal minus inventory. For example, signal 3 and inventory
                ' 1 gives 2.
                Lab_OrderSync.Text = String.Format("{0}{3}{2}補單口數 : {1}{4}{3}確定補單?", msg, AccDR("訊號") - AccDR("庫存"), "<span style= color:Crimson;>", "<p>", "</span>")
                ' The row is kept so the confirm handler sends the order for the same row.
                DR_table = AccDR
            Case "同步清倉"
                Lab_AccNo_Close.Text = CTTrading.Cmb_Broker_Acc.Text
                ' The close quantity is the negated inventory. For example, inventory 2 shows -2.
                Lab_OrderClose.Text = String.Format("{0}{3}{2}清倉口數 : {1}{4}{3}確定清倉?", msg, 0 - AccDR("庫存"), "<span style= color:Crimson;>", "<p>", "</span>")
                DR_table = AccDR

            Case "查無訊號"
                Lab_NoSignal.Text = String.Format("{0}{2}<span style= color:Crimson;>查無補單訊號!{1}", msg, "</span>", "<p>")

            Case "查無庫存"
                Lab_NoAccQty.Text = String.Format("{0}{2}<span style= color:Crimson;>查無庫存資料!{1}", msg, "</span>", "<p>")
        End Select

        ' No key is remapped here, so every ActionKey must name a tab directly.
        TabControlExt_ActionCenter.SelectTab(ActionKey)
        Opacity = 1
        TopMost = True
        Show()
    End Sub

    ''' <summary>
    ''' One handler serves many OK buttons. By default, closing also hides the dimming screen,
    ''' unless a case clears CloseFromStatus.
    ''' </summary>
    Private Sub Btn_Confirm_Click(sender As Object, e As EventArgs) Handles Btn_OrderCodition_OK.Click, Btn_Log_ProblemUpload_OK.Click, Btn_OnlineUpdate_OK.Click, Btn_Del_GroupList_OK.Click, Btn_DelStrategy_OK.Click, Btn_Del_Report_OK.Click, Btn_ReBackup_OK.Click, Btn_Del_Signal_OK.Click, Btn_TradSwitch_OK.Click, Btn_OrderSync_OK.Click, Btn_OrderClose_OK.Click, Btn_add_symb_OK.Click, Btn_add_setlement_OK.Click, Btn_TV_Sync_OK.Click
        Dim bnt As Guna.UI2.WinForms.Guna2Button = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
        Dim CloseFromStatus As Boolean = True

        Select Case bnt.Name
            Case "Btn_Log_ProblemUpload_OK"
                Dim msg = SetProblemMsg()
                ' UploadStatus is read and reset in one step, so the next report does not upload
                ' unless the user picks upload again.
                Dim Upload = UploadStatus : UploadStatus = False
                CTLogin.QueueHostProblemReportInBackground(msg,
                    Format(CTTrading.DateTimePicker_Log.Value, "yyyyMMdd"), Upload)
            Case "Btn_OnlineUpdate_OK"
                CTTrading.UpdatetOnline()
            Case "Btn_Exit_System_OK", "Btn_ReBackup_OK"
                CTTrading.Log_Add("系統", "關閉系統設定備份", False, True)
                CTTrading.Close()
            Case "Btn_TradSwitch_OK"
                With CTTrading
                    .Btn_Start2.Checked = True
                    .SetTradingSwitch(True, "手動開啟交易")
                End With
            Case "Btn_Del_Signal_OK" '刪除單-一群組訊號
                CTTrading.SetDelGroupbyOnlyOne(LogGroup)
            Case "Btn_OrderSync_OK" '同步一筆訊號
                ' When the box is ticked, the symbol's current order number is closed before the
                ' fill order is sent.
                If CheckBox_OrderSync.Checked Then CTTrading.SetCloseCurrentOrderNO("補單", DR_table("代碼"))
                CTTrading.SetSendBorkerOrder("補單", DR_table)
            Case "Btn_OrderClose_OK" '清倉一筆庫存
                If CheckBox_OrderClose.Checked Then CTTrading.SetCloseCurrentOrderNO("清倉", DR_table("代碼"))
                CTTrading.SetSendBorkerOrder("清倉", DR_table)
            Case "Btn_Del_GroupList_OK" '刪除單-多個群組訊號
                CTTrading.SetSelectDelGroup()
            Case "Btn_TV_Sync_OK" '補TV同步訊號
                CTTrading.SetTradingViewSignlSync(Label_TvSycn.Text, NumericUpDown_CustomQty.Value)
                CTTrading.ReSetReport()
            Case "Btn_Del_Report_OK" '刪除净值報表及數據
                CTTrading.Log_Add("系統", "手動執行重置，從系統中移除净值報表並重置數據", True, True)
                CTTrading.ReSetReport()
            Case "Btn_add_symb_OK" '新增商品-OK
                ' A failed check leaves the form open, because it exits before CloseFrom runs.
                If Not CheckAddManualProduct() Then Exit Sub
                Dim result = CTTradingModule2.AddManualProduct(Btn_FProduct.Checked, TB_ExchangeCode.Text.ToUpper, TB_ExchangeName.Text, TB_SymbCode.Text.ToUpper, TB_SymbName.Text)
                ' On success the module window is shown again and the dimming screen is kept. On
                ' failure the form stays open so the input can be corrected.
                If result = True Then CTTrading.ShowModule() Else Exit Sub
                CloseFromStatus = False
            Case "Btn_add_setlement_OK" '新增期程
                If Not CheckSetAddSettlement() Then Exit Sub
                Dim SettingDate As Date = UcDateTimeSelectPan_Settlement.CurrentTime
                Dim Contract = TB_ContractMonth.Text
                Dim AutoChangeMonth = Chk_AutoChange.Checked
                Dim result = CTTradingModule2.SetAddSettlement(LogGroup, SettingDate, Contract, AutoChangeMonth, Chk_AllUse.Checked)
                If result = True Then CTTrading.ShowModule() Else Exit Sub
                CloseFromStatus = False
        End Select

        CloseFrom(CloseFromStatus)
    End Sub
    ''' <summary>
    ''' The logout is reported first. The form and dimming screen are then closed before the trading
    ''' form exits.
    ''' </summary>
    Private Sub Btn_Exit_OK_Click(sender As Object, e As EventArgs) Handles Btn_Exit_OK.Click
        CTLogin.SetLoginReturn("登出回報")
        CloseFrom(True)
        CTTrading.SetExit()
    End Sub

    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs) Handles Btn_OrderCodition_Cancel.Click, Btn_Log_ProblemUpload_Cancel.Click, Btn_OnlineUpdate_Cancel.Click, Btn_Exit_Cancel.Click, Btn_ReBackup_Cancel.Click, Btn_Del_GroupList_Cancel.Click, Btn_Del_Report_Cancel.Click, 批量刪除策略.Click, Btn_Del_Signal_Cancel.Click, Btn_TradSwitch_Cancel.Click, Btn_OrderSync_Cancel.Click, Btn_OrderClose_Cancel.Click, Btn_add_symb_Cancel.Click, Btn_add_setlement_Cancel.Click, Btn_TV_Sync_Cancel.Click, Btn_NoSignal_OK.Click, Btn_NoAccQty_OK.Click, Btn_QRcode_Exit.Click, Btn_QRcode_OK.Click
        Dim bnt As Guna.UI2.WinForms.Guna2Button = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
        Dim CloseFromStatus As Boolean = True

        Select Case bnt.Name
            ' These cancels go back to the module window, so the dimming screen stays up.
            Case "Btn_OrderCodition_Cancel", "Btn_add_symb_Cancel", "Btn_add_setlement_Cancel"
                CloseFromStatus = False
                CTTrading.ShowModule()
            Case "Btn_QRcode_Exit", "Btn_QRcode_OK"
                ' Stops the QR timer so it does not keep running while the form is hidden.
                Timer_QRcode.Stop()
        End Select

        CloseFrom(CloseFromStatus)
    End Sub
    Private Sub Btn_Log_Upload_Cancel_Click(sender As Object, e As EventArgs) Handles Btn_Log_Upload_Cancel.Click, Btn_Log_Upload_OK.Click
        Dim bnt As Guna.UI2.WinForms.Guna2Button = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
        ' Records the user's upload choice as 0 or 1, then moves to the problem-report tab, whose
        ' OK button reads the choice.
        UploadStatus = If(bnt.Name = "Btn_Log_Upload_Cancel", 0, 1)
        TabControlExt_ActionCenter.SelectTab("問題回報")
    End Sub


    ''' <summary>
    ''' Returns at once if the form is being or has been disposed. The trading window is only
    ''' brought to front when the dimming screen is no longer visible.
    ''' </summary>
    Sub CloseFrom(ByVal OpacitySwitch As Boolean)
        If Me.IsDisposed OrElse Me.Disposing Then Exit Sub

        If OpacitySwitch Then
            CTOpacityScreen.Hide()
        End If

        Me.Hide()
        If Not CTOpacityScreen.Visible Then
            CTTrading.SetBringToFront()
        End If
    End Sub

    ''' <summary>
    ''' If reading the lines throws, the error is logged and the text joined so far is returned.
    ''' </summary>
    Function SetProblemMsg() As String
        Dim result As String = ""
        Try
            ' Joins lines with "|" and skips empty ones. The separator follows text already joined, so
            ' "a","","b" gives "a|b", and "","a" gives "a".
            For i As Integer = 0 To TB_ProblemMsg.Lines.Length - 1
                If TB_ProblemMsg.Lines(i) = "" Then Continue For
                result &= If(result.Length > 0, "|", "") & TB_ProblemMsg.Lines(i)
            Next
        Catch ex As Exception
            CTTrading.Log_Add("異常", "建立問題回報彙整程序，" & ex.Message, 1, True)
        End Try

        Return result
    End Function
    ''' <summary>
    ''' The key on group name makes Rows.Find work by name, and adding a second row with the same
    ''' name throws a ConstraintException. Any failure is logged, not raised.
    ''' </summary>
    Sub CreatGroupSignal()
        Try
            dt_GroupSignal = New DataTable("GroupSignal")

            With dt_GroupSignal
                .Columns.Add("選取", Type.GetType("System.Boolean"))
                .Columns.Add("已使用", Type.GetType("System.Boolean"))
                .Columns.Add("群組名稱", Type.GetType("System.String"))

                '設定主鍵，使用於索引
                .PrimaryKey = New DataColumn() {.Columns("群組名稱")}
            End With
        Catch ex As Exception
            CTTrading.Log_Add("異常", "建立群組訊號資料表程序，" & ex.Message, 1, True)
        End Try
    End Sub
    ''' <summary>
    ''' Dt is copied, so later changes to the caller's table do not reach dt_GroupStrategy. The old
    ''' signal rows are cleared before every row of SubSignal is passed on to be added.
    ''' </summary>
    Public Sub SetAddSignal(Dt As DataTable, SubSignal As DataTable)
        '將目前群組，丟入選單
        Try
            dt_GroupStrategy = Dt.Copy
            SetClear_Signal()
            Create_AddSignal_Datatable(SubSignal.Select)
        Catch ex As Exception
            CTTrading.Log_Add("異常", "建立群組訊號物件程序，" & ex.Message, 1, True)
        End Try
    End Sub
    Sub Remove_SignalTableObject()
        Dim GenSignal As DataRow() = dt_GroupSignal.Select '原始資料庫

        ' Walks a snapshot array from the end. Delete removes rows that were only added and marks
        ' other rows as deleted until AcceptChanges.
        For i As Integer = GenSignal.Count - 1 To 0 Step -1
            ' A row is kept only if its group name is a key in dt_GroupStrategy. Find throws if
            ' that table has no primary key.
            If dt_GroupStrategy.Rows.Find(GenSignal(i)("群組名稱")) Is Nothing Then
                GenSignal(i).Delete()
            End If
        Next
    End Sub
    Sub SetClear_Signal()
        ' Clear removes every row but keeps the columns and the primary key.
        If dt_GroupSignal IsNot Nothing Then
            dt_GroupSignal.Clear()
        End If
    End Sub
End Class

Partial Public Class CTTrading
    Inherits Form

    Private Delegate Sub UiAction()

#Region "訊息中心"
    ''' <summary>
    ''' 異常通知進小鈴噹（CTMessagesNotice），其餘進成交通知（CTMessages）；DateCode 為廣播時間。
    ''' </summary>
    Public Sub SetAddNewMessage(sDate As String, sTime As String, sItem As String, sMsg As String, sDateCode As String)
        Try
            ' An item of exactly "異常" goes to the notice table, and any other value, including an
            ' empty one, goes to the general message table. Rows.Find looks up DateCode as the
            ' primary key, so a DateCode already present is dropped silently instead of being
            ' added twice.
            Dim noticeTable As DataTable = If(sItem = "異常", dt_MessagesNotice, dt_Messages)
            If noticeTable.Rows.Find(sDateCode) IsNot Nothing Then Exit Sub
            Dim dr As DataRow = noticeTable.NewRow()
            dr("DateCode") = sDateCode
            dr("日期") = sDate
            dr("時間") = sTime
            dr("訊息") = sMsg
            noticeTable.Rows.Add(dr)
            ' Only the child form that matches the chosen table is told which DateCode is new.
            If sItem = "異常" Then
                CTMessagesNotice.SetAddNewMsg(dt_MessagesNotice, sDateCode)
            Else
                CTMessages.SetAddNewMsg(dt_Messages, sDateCode)
            End If
        Catch ex As Exception
            ' Any failure, such as a table with no primary key or a missing column, is written to
            ' the backup log and swallowed, so the caller never sees it.
            WriteLogBackup("SetAddNewMessage Error：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The badge caps its text at "99+", so a count of 150 shows "99+", and a count of 0 hides the
    ''' badge entirely. When SaveLog is set, the whole table is rewritten as XML in the Log folder
    ''' beside the executable.
    ''' </summary>
    Public Sub SetUpdatMessageCount(SaveLog As Boolean, iCount As Short)
        NotificationPaint_Messages.Text = If(iCount > 99, "99+", iCount.ToString())
        NotificationPaint_Messages.Visible = iCount > 0
        If SaveLog Then dt_Messages.WriteXml(Application.StartupPath & "/Log/" & TextXML_Messages)
    End Sub

    Public Sub SetUpdatMessageNoticeCount(SaveLog As Boolean, iCount As Short)
        NotificationPaint_MessagesNotice.Text = If(iCount > 99, "99+", iCount.ToString())
        NotificationPaint_MessagesNotice.Visible = iCount > 0
        If SaveLog Then dt_MessagesNotice.WriteXml(Application.StartupPath & "/Log/" & TextXML_MessagesNotice)
    End Sub

    ''' <summary>
    ''' Clearing on the over-limit path reuses the normal clear, which also resets the badge and
    ''' saves the empty table.
    ''' </summary>
    Public Sub SetOverLimitMessagesClear()
        SetMessagesTable_Clear()
    End Sub

    Public Sub SetOverLimitMessagesNoticeClear()
        SetMessagesNoticeTable_Clear()
    End Sub

    ''' <summary>
    ''' An unknown DateCode removes nothing, but the count is still refreshed and the table is still
    ''' saved.
    ''' </summary>
    Public Sub SetMessagesTable_Del(sDateCode As String)
        Dim dr As DataRow = dt_Messages.Rows.Find(sDateCode)
        If dr IsNot Nothing Then dt_Messages.Rows.Remove(dr)
        SetUpdatMessageCount(True, CShort(dt_Messages.Rows.Count))
    End Sub

    Public Sub SetMessagesTable_Clear()
        dt_Messages.Clear()
        SetUpdatMessageCount(True, 0)
    End Sub

    Public Sub SetMessagesNoticeTable_Del(sDateCode As String)
        Dim dr As DataRow = dt_MessagesNotice.Rows.Find(sDateCode)
        If dr IsNot Nothing Then dt_MessagesNotice.Rows.Remove(dr)
        SetUpdatMessageNoticeCount(True, CShort(dt_MessagesNotice.Rows.Count))
    End Sub

    Public Sub SetMessagesNoticeTable_Clear()
        dt_MessagesNotice.Clear()
        SetUpdatMessageNoticeCount(True, 0)
    End Sub
#End Region

#Region "下單路由"
    ''' <summary>
    ''' 訊號下單：先寫【訊號】日誌，建置委託單（ROD 檢查依群組設定），再經 GetBrokerAPIHandler 交給券商視窗（BrilaVex 為 API_YuanFu）。
    ''' </summary>
    Public Sub SetSendBorkerOrder(GroupDt As DataRow, DifOrderQty As Int16, OPrice As Double, CloseStatus As Boolean)
        ' The new-order message is reset first, even when the order later stops for lack of a
        ' broker handler.
        SetSendNewOrderMsg(0, "")
        Dim BrokerAPI As Object = GetBrokerOrderAPI()
        If BrokerAPI Is Nothing Then Exit Sub
        ' The order record is added before the order is sent. BrokerAPI is a late-bound Object, so
        ' the SetSendOrder overload is picked at run time from the argument types.
        SetAddOrderNO(GroupDt, False, False, False)
        BrokerAPI.SetSendOrder(GroupDt, DifOrderQty, OPrice, CloseStatus)
    End Sub

    ''' <summary>
    ''' 補單：補足訊號與庫存的差額；清倉：平掉全部庫存。兩者都以市價送出。
    ''' </summary>
    Public Sub SetSendBorkerOrder(StatusName As String, AccDr As DataRow)
        ' Example: for 補單 with 訊號 3 and 庫存 1, DifQty is 2. For 清倉 with 庫存 -2, DifQty is 2, which
        ' buys back the short. Any StatusName other than "清倉" is computed the same way as 補單.
        Dim DifQty As Int16 = If(StatusName = "清倉", -CInt(AccDr("庫存")), CInt(AccDr("訊號")) - CInt(AccDr("庫存")))
        If DifQty = 0 Then
            Log_Add("系統", "【交易商品 : " & AccDr("代碼") & "】【" & StatusName & "】" & If(StatusName = "清倉", "庫存為 0", "訊號與庫存一致") & "，不送委託單", False, False)
            Exit Sub
        End If
        Dim BrokerAPI As Object = GetBrokerOrderAPI()
        If BrokerAPI Is Nothing Then Exit Sub
        ' The third flag is true only for 清倉, and the fifth is true only for 補單.
        SetAddOrderNO_byCloseSync(AccDr, "CT", StatusName = "清倉", False, StatusName = "補單")
        BrokerAPI.SetSendOrder(AccDr, DifQty)
    End Sub

    ''' <summary>
    ''' 換倉（群組列）：NewOrder False 平舊倉、True 建新倉，市價送出。
    ''' </summary>
    Sub SetSendBorkerOrder_Change(NewOrder As Boolean, GroupDr As DataRow, DifQty As Int16)
        Dim BrokerAPI As Object = GetBrokerOrderAPI()
        ' Nothing is sent when no handler exists or the quantity is zero. The sign of DifQty
        ' carries the direction, as in the ROD path.
        If BrokerAPI Is Nothing OrElse DifQty = 0 Then Exit Sub
        SetAddOrderNO_bySetlemet(GroupDr("代碼").ToString(), GroupDr, "CT", False, True, False)
        BrokerAPI.SetSendOrder(GroupDr, DifQty)
    End Sub

    ''' <summary>
    ''' 換倉（換倉明細列）：依 NewOrder 取新倉或舊倉代碼，市價送出。
    ''' </summary>
    Sub SetSendBorkerOrder_ChangeNew(NewOrder As Boolean, SettlementDr As DataRow, DifQty As Int16)
        Dim BrokerAPI As Object = GetBrokerOrderAPI()
        If BrokerAPI Is Nothing OrElse DifQty = 0 Then Exit Sub
        ' A one-column throwaway table holds the new or old contract code. This lets the handler
        ' receive a DataRow with 代碼 set to that code instead of the settlement row itself.
        Dim dt As New DataTable("ChangeOrder")
        dt.Columns.Add("代碼", Type.GetType("System.String"))
        Dim dr As DataRow = dt.Rows.Add(If(NewOrder, SettlementDr("新倉代碼"), SettlementDr("舊倉代碼")))
        SetAddOrderNO_bySetlemetNew(NewOrder, SettlementDr, "CT", False, True, False)
        BrokerAPI.SetSendOrder(dr, DifQty)
    End Sub

    ''' <summary>
    ''' ROD 逾時：未成交的剩餘口數改以市價送出。
    ''' </summary>
    Sub SetSendBorkerOrder_ROD(OrderNoDr As DataRow)
        ' Example: 委託數量 10 with 成交數量 4 leaves 6. A blank filled quantity goes through
        ' GetNullChange before conversion.
        Dim DifQty As Int16 = CInt(OrderNoDr("委託數量")) - CInt(GetNullChange(OrderNoDr("成交數量").ToString()))
        If DifQty = 0 Then Exit Sub
        ' Sell orders, meaning 買賣別 starting with "S" or equal to "賣", are negated, so 6 becomes
        ' -6.
        If OrderNoDr("買賣別").ToString().StartsWith("S") OrElse OrderNoDr("買賣別").ToString() = "賣" Then DifQty = -DifQty
        Dim BrokerAPI As Object = GetBrokerOrderAPI()
        If BrokerAPI Is Nothing Then Exit Sub
        SetAddOrderNO_byCloseSync(OrderNoDr, "CT", False, False, False)
        BrokerAPI.SetSendOrder(OrderNoDr, DifQty)
    End Sub

    ''' <summary>
    ''' 刪單：交給券商視窗的 SetCancelOrder（委託書號、代碼）。
    ''' </summary>
    Sub GetBrokerAPIHandler_SendOrder_CloseOrder(apiHandler As Object, OrderNoDr As DataRow, DifOrderQty As Int16, Market As Object)
        ' The cancel is keyed only by order number and product code.
        apiHandler.SetCancelOrder(OrderNoDr("委託書號").ToString(), OrderNoDr("代碼").ToString())
    End Sub

    Private Function GetBrokerOrderAPI() As Object
        ' The skip-API checkbox on the login form stops every sending path in this region. Callers
        ' treat the returned Nothing as "do not send".
        If CTLogin.CheckBox_SkipAPI.Checked = True Then
            Log_Add("系統", "略過劵商API模式，不送委託單", False, False)
            Return Nothing
        End If
        ' The handler is chosen by the broker button's caption. When none matches, the miss is
        ' logged under 異常 with the last flag set.
        Dim BrokerAPI As Object = GetBrokerAPIHandler(CircleBtn_Broker.Text)
        If BrokerAPI Is Nothing Then Log_Add("異常", $"找不到對應的券商 API: {CircleBtn_Broker.Text}", False, True)
        Return BrokerAPI
    End Function

    ''' <summary>
    ''' 手機指令：補單／清倉指定商品，cancelPending 時先取消該商品預掛單。
    ''' </summary>
    Private Sub OnApFillOrderRequested(productCode As String, cancelPending As Boolean)
        OnApOrderRequested("補單", productCode, cancelPending)
    End Sub

    Private Sub OnApClearRequested(productCode As String, cancelPending As Boolean)
        OnApOrderRequested("清倉", productCode, cancelPending)
    End Sub

    Private Sub OnApOrderRequested(StatusName As String, productCode As String, cancelPending As Boolean)
        ' Single quotes are doubled, so a code such as O'X stays a valid Select filter. Only the
        ' first matching row is used.
        Dim rows() As DataRow = dt_Acc_List.Select("代碼='" & productCode.Replace("'", "''") & "'")
        If rows.Length = 0 Then
            Log_Add("APP", "【" & StatusName & "】找不到商品 : " & productCode, False, False)
            Exit Sub
        End If
        ' Pending orders are cancelled before the new order is sent.
        If cancelPending Then SetCloseCurrentOrderNO(StatusName, productCode)
        SetSendBorkerOrder(StatusName, rows(0))
    End Sub
#End Region

    ''' <summary>
    ''' 部位不一致時重新讀取券商庫存與權益。
    ''' </summary>
    Private Sub UpdateAcc(message As String)
        Log_Add("系統", message, False, False)
        ' This reload passes False, whereas the menu handler ReloadBrokerAccount passes True.
        Restart_Acc_Qty(False)
    End Sub

    Private Async Function PublishAccountSummarySafelyAsync() As Task
        ' Publishing errors are logged and swallowed, so a caller that discards this task does not
        ' leave a faulted task behind.
        Try
            Await PublishCurrentAccountSummaryAsync()
        Catch ex As Exception
            WriteLogBackup("PublishAccountSummary Error：" & ex.Message)
        End Try
    End Function

    Private Sub ReloadBrokerAccount(sender As Object, e As EventArgs)
        Restart_Acc_Qty(True)
    End Sub

    ''' <summary>
    ''' 系統匣選單「退出」：關閉主視窗（FormClosing 會寫回資料表）。
    ''' </summary>
    Private Sub ShutDownFenvoDex(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

End Class

''' <summary>
''' 系統匣通知（NotifyIcon 氣球提示）。
''' </summary>
Public NotInheritable Class NotifyManager
    Public Shared TrayIcon As NotifyIcon
    Public Shared LastKey As String = ""

    Public Shared Sub Show(title As String, text As String, key As String, isError As Boolean)
        ' Show does nothing until TrayIcon has been assigned.
        If TrayIcon Is Nothing Then Exit Sub
        ' LastKey always holds the key of the most recent balloon shown.
        LastKey = key
        ' The balloon is shown for 3000 ms, with the error icon when isError is set and the info
        ' icon otherwise.
        TrayIcon.ShowBalloonTip(3000, title, text, If(isError, ToolTipIcon.Error, ToolTipIcon.Info))
    End Sub
End Class

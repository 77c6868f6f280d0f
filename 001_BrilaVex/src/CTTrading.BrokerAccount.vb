' Connects the CTTrading form to broker API handlers: it sends order cancellations, refreshes
' holdings and equity, and schedules daily broker re-login and inventory refresh. The selected
' broker name in CircleBtn_Broker.Text chooses the branch almost everywhere, and
' CTLogin.CheckBox_SkipAPI turns most broker calls off. Holdings live in dt_Acc_List rows keyed by
' symbol, whose 庫存, 訊號 and 狀態 columns are kept consistent by Update_Acc_Qty and
' DoubleCheck_AccOrderQty. Several WinForms timers act as one-shot deferred jobs: each tick stops
' its timer first, and the daily timers re-arm themselves. ScheduleNext0800 and ScheduleNext830
' must each be called once to start their daily chains.
Imports System.Net.Security
Imports LiveCharts
Imports LiveCharts.Wpf
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Imaging
Imports QRCoder
Imports Guna.UI2.WinForms
Imports Telegram.Bot
Imports Telegram.Bot.Types.Enums
Imports Telegram.Bot.Types.ReplyMarkups

Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' Cancels a working order through the current broker's handler, then marks the row's 狀態Img
    ''' with the cancel image. The image is set only after the send returns without throwing; any
    ''' exception is logged instead.
    ''' </summary>
    Sub SetSendBorkerOrder_CloseOrder(OrderNoModule As DataRow, DifOrderQty As Int16)
        Try
            If CTLogin.CheckBox_SkipAPI.Checked = True Then
                Log_Add("系統", "略過劵商API模式，不送刪單之委託單", False, False)
                Exit Sub
            End If
            ' 取得基本資訊
            Dim Exchange As String = OrderNoModule("交易所")
            ' Only the market code "TF" counts as the domestic market; this flag picks the
            ' argument shape handed to the send action.
            Dim IsTWExchange As Boolean = (OrderNoModule("市場") = "TF")
            ' 取得當前券商 API 物件
            Dim BrokerAPI As Object = GetBrokerAPIHandler(CircleBtn_Broker.Text)
            ' The caller stops here when the resolved handler is Nothing.
            If BrokerAPI Is Nothing Then
                Log_Add("異常", $"找不到對應的券商 API: {CircleBtn_Broker.Text}", False, True)
                Exit Sub
            End If

            Dim sendOrderAction = GetSendOrderMethod(BrokerAPI, IsTWExchange)
            If sendOrderAction Is Nothing Then
                Log_Add("異常", $"無法識別的市場類型: {CircleBtn_Broker.Text}", False, True)
                Exit Sub
            End If

            Log_Add("系統", $"商品:{OrderNoModule("代碼")}，委託書號:{OrderNoModule("委託書號")}，刪單已送出。如設定轉市價單，將待刪單回報後執行。", False, True)
            ' One broker name receives the Boolean market flag as the third argument, and every
            ' other broker receives the exchange string. Because the Action's third parameter is
            ' typed String, the Boolean travels as text until GetSendOrderMethod converts it back.
            sendOrderAction.Invoke(OrderNoModule, DifOrderQty, If(CircleBtn_Broker.Text = "元大", IsTWExchange, Exchange))

            Dim imgConvert As New ImageConverter
            OrderNoModule("狀態Img") = imgConvert.ConvertTo(My.Resources.刪單, GetType(Byte()))
        Catch ex As Exception
            Log_Add("異常", $"刪單失敗:{ex.Message}", False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Resolves the object that receives broker calls. The name in the Select Case maps straight to
    ''' API_YuanFu. Any other name looks for an open form whose title is the name plus "API", so "X"
    ''' finds a form titled "XAPI". With no such form, API_YuanFu is returned. The result is Nothing
    ''' only if API_YuanFu is Nothing.
    ''' </summary>
    Function GetBrokerAPIHandler(brokerName As String) As Object
        Select Case brokerName
            Case "台新"
                Return API_YuanFu
        End Select
        ' 其他券商的視窗標題為「券商名稱API」（FenvoDex）；找不到時沿用 API_YuanFu。
        Dim brokerWindow = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Text = brokerName & "API")
        If brokerWindow IsNot Nothing Then Return brokerWindow
        Return API_YuanFu
    End Function
    ''' <summary>
    ''' Wraps the handler in a uniform three-argument Action so callers need not know the broker. It
    ''' returns Nothing only for a Nothing handler.
    ''' </summary>
    Function GetSendOrderMethod(apiHandler As Object, isTWExchange As Boolean) As Action(Of DataRow, Int16, String)
        If apiHandler Is Nothing Then Return Nothing

        If isTWExchange Then
            ' Lambda 回傳 Action(Of DataRow, Int16, Boolean)，並轉成 Action(Of DataRow, Int16, String)
            Return Sub(x, y, z) GetBrokerAPIHandler_SendOrder_CloseOrder(apiHandler, x, y, If(CircleBtn_Broker.Text = "元大", CBool(z), z))
        Else
            Return Sub(x, y, z) GetBrokerAPIHandler_SendOrder_CloseOrder(apiHandler, x, y, z)
        End If
    End Function

    ''' <summary>
    ''' Returns at once in skip-API mode, like the other order senders, so no close or roll order
    ''' leaves the program.
    ''' </summary>
    Sub SetSendBorkerOrder_Close(CloseSymb As String, CloseQty As Int16, NewSymb As String)
        If CTLogin.CheckBox_SkipAPI.Checked = True Then
            Log_Add("系統", "略過劵商API模式，不送平舊倉→建新轉倉之委託單", False, False)
            Exit Sub
        End If

        Dim strcloseCode As String = CloseSymb
        ' The close quantity is negated, so closing 2 units becomes -2.
        Dim preCloseQty As Int16 = -CloseQty
        Dim IsTaiwan As String = ""

        Dim IS_TF As Boolean = GetTaiwanSymb(NewSymb, IsTaiwan)     '新商品是否為台股

        Select Case CircleBtn_Broker.Text
            Case "台新"
            Case "元大"
            Case "華南"
            Case "永豐"
            Case "康和"
            Case "凱基"
            Case "群益"
            Case "統一"
        End Select

    End Sub
    ''' <summary>
    ''' Follows the same skip-API gate and status-image update as SetSendBorkerOrder_CloseOrder, but
    ''' any exception here is swallowed without logging.
    ''' </summary>
    Sub SetSendBorkerOrder_CloseOrder2(OrderNoModule As DataRow, DifOrderQty As Int16)
        Try
            If CTLogin.CheckBox_SkipAPI.Checked = True Then
                Log_Add("系統", "略過劵商API模式，不送刪單之委託單", False, False)
                Exit Sub
            End If

            Dim withTaiwanSymb As String = ""
            Dim IS_TF As Boolean = GetTaiwanSymb(OrderNoModule("代碼"), withTaiwanSymb)  'withTaiwanSymb會回報台股代碼

            Select Case CircleBtn_Broker.Text

                Case "台新"

            End Select


            Dim imgConvert As New ImageConverter

            OrderNoModule("狀態Img") = imgConvert.ConvertTo(My.Resources.刪單, Type.GetType("System.Byte[]"))

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' This sender is gated by GetIseToroModele, not by the skip-API checkbox.
    ''' </summary>
    Sub SetSendBorkerOrder_OP(symbCode As String, DifOrderQty As Int16, price As Double, CloseStatus As Boolean)
        If GetIseToroModele() = True Then
            Log_Add("系統", "e模式不送委託單", False, False)
            Exit Sub
        End If

        Dim IsTaiwan As Boolean = True  '新商品是否為台股
        Select Case CircleBtn_Broker.Text
            Case "台新"

        End Select

    End Sub
    Sub SetBrokerConnectStatus(sStatus As Boolean)
        ' Returns early when the state is unchanged, so the buttons and the log react only to
        ' actual transitions.
        If Btn_Broker_Connect.Checked = sStatus Then Exit Sub
        Btn_Broker_Connect.Checked = sStatus
        ' The extra button is shown only while disconnected.
        ShowBtn_Broker_Connect.Visible = If(sStatus = True, False, True)

        If CTLogin.Visible = True Then Exit Sub           '登入視窗時不記錄斷線
        If OnceSignal = False Then Exit Sub    '第一次連線不顯示
        ' Only reconnections are logged; a disconnect changes the buttons without a log entry.
        If sStatus = True Then
            Log_Add("異常", "【" & CircleBtn_Broker.Text & "API】" & If(sStatus = True, "API恢復連線", "API連線失敗!"), False, False)
        End If
    End Sub
    Public Function GetBrokerConnectStatus() As Boolean
        ' In skip-API mode this reports disconnected whatever the button shows.
        If CTLogin.CheckBox_SkipAPI.Checked = True Then Return False
        Return Btn_Broker_Connect.Checked
    End Function
    Sub SetBrokerCast(sStatus As Boolean, msg As String)
        Btn_Broker_Cast.Checked = sStatus
        Btn_Broker_Cast.Text = msg
    End Sub
    ''' <summary>
    ''' Asks the broker to resend holdings and account equity; the answers return through
    ''' Update_Acc_Qty and Update_Acc_Money.
    ''' </summary>
    Sub Restart_Acc_Qty(needwriteLog As Boolean)        'Round1 啟動檢查帳戶庫存、帳戶權益數
        If CTLogin.CheckBox_SkipAPI.Checked = True Then
            Log_Add("系統", "略過劵商API模式，不執行重新讀取當前庫存資訊", False, False)
            Exit Sub
        End If
        If needwriteLog = True Then Log_Add("系統", "【" & CircleBtn_Broker.Text & "API】更新當前庫存與權益資訊", False, True)

        Select Case CircleBtn_Broker.Text
            Case "台新"
                ' The inventory read is queued ahead of the profit/loss read.
                API_YuanFu.EnqueueReadRequest("ReadInventory", AddressOf API_YuanFu.GetAccountOrder)
                API_YuanFu.EnqueueReadRequest("ReadProfitLoss", AddressOf API_YuanFu.GetAccountMoney)


            Case Else
                ' FenvoDex 其他券商：請目前券商視窗重新讀取庫存（富邦 GetAccountOrder，其他券商視窗 RefreshPositions）
                Dim BrokerAPI As Object = GetBrokerAPIHandler(CircleBtn_Broker.Text)
                ' Calls a method by name on the broker form through late binding: one broker name
                ' uses GetAccountOrder and the rest use RefreshPositions. Nothing is called when
                ' resolution fell back to API_YuanFu. CallByName throws if the form lacks the
                ' named method.
                If BrokerAPI IsNot API_YuanFu Then CallByName(BrokerAPI, If(CircleBtn_Broker.Text = "富邦", "GetAccountOrder", "RefreshPositions"), CallType.Method)
        End Select
    End Sub

    ''' <summary>
    ''' Receives equity for one currency per call. It updates only the labels whose text changed,
    ''' then recomputes the combined totals from both currency labels.
    ''' </summary>
    Sub Update_Acc_Money(Currency As String, mTotal As String, Profit As String, SumPF As String)             '更新帳戶總資金
        '帳戶權益數已入帳  Currency = "NTD、USD"
        Dim sAccountProfit As Decimal = GetNullChange(Profit)
        Select Case Currency
            Case "NTD"
                If Lab_Acc_Money_NTD.Text <> mTotal Then Lab_Acc_Money_NTD.Text = mTotal
                If Lab_Acc_Profit_NTD.Text <> Profit Then
                    ' Profit is converted to Decimal on the call, so it must be numeric text. The
                    ' label then shows the Decimal's string form, colored by its sign.
                    Lab_Acc_Profit_NTD.Text = SetAcProfitColor(Profit, Lab_Acc_Profit_NTD)
                End If
                If Lab_Acc_SumProfit_NTD.Text <> SumPF Then Lab_Acc_SumProfit_NTD.Text = SumPF
                If MoneymanageCanGO = True Then     '開盤中
                End If
            Case "USD"
                If Lab_Acc_Money_USD.Text <> mTotal Then Lab_Acc_Money_USD.Text = mTotal
                If Lab_Acc_Profit_USD.Text <> Profit Then Lab_Acc_Profit_USD.Text = SetAcProfitColor(Profit, Lab_Acc_Profit_USD)
                If Lab_Acc_SumProfit_USD.Text <> SumPF Then Lab_Acc_SumProfit_USD.Text = SumPF
                If MoneymanageCanGO = True Then     '開盤中
                End If
        End Select
        ' Both labels must already hold numeric text, because CDec throws otherwise and this
        ' method has no handler. The NTD and USD figures are added as they stand, with no
        ' conversion between currencies.
        Dim NTD_qty As Decimal = CDec(Lab_Acc_Money_NTD.Text) + CDec(Lab_Acc_Money_USD.Text)
        Dim NTD_Profit As Decimal = CDec(Lab_Acc_Profit_NTD.Text) + CDec(Lab_Acc_Profit_USD.Text)

        UpdateAccMoney(NTD_qty, NTD_Profit)


        Update_Acc_Money_Table(Currency, mTotal, Profit, SumPF)

    End Sub
    ''' <summary>
    ''' Because of On Error Resume Next, the return value is assigned before the color is touched. A
    ''' failed color change still returns the value.
    ''' </summary>
    Function SetAcProfitColor(value As Decimal, myLabel As Guna2HtmlLabel) As Decimal
        On Error Resume Next
        SetAcProfitColor = value
        Dim fc As Color = GetFontColor(value)
        If myLabel.ForeColor <> fc Then myLabel.ForeColor = fc
    End Function
    Public Function GetFontColor(value As Decimal) As Color
        Dim ResultC As Color = Color.Black
        ' Zero is black, positive is the red shade and negative is the green shade.
        Select Case value
            Case Is = 0
                ResultC = Color.Black
            Case Is > 0
                ResultC = Color.FromArgb(196, 54, 43)
            Case Is < 0
                ResultC = Color.FromArgb(14, 203, 129)
        End Select
        Return ResultC
    End Function
    Sub Update_Acc_Money_Table(Currency As String, mTotal As String, Profit As String, SumPF As String)
        Try
            Dim NewQty As Boolean = False
            ' The row key is the last folder name of the startup path, so a path ending in "\Bot1"
            ' looks up "Bot1". A missing row leaves dr as Nothing; the following access then
            ' throws, and the exception is logged below.
            Dim dr As DataRow = dt_Acc_Money.Rows.Find(Application.StartupPath.Split("\")(Application.StartupPath.Split("\").Count - 1))
            Select Case Currency
                Case "NTD"
                    If dr("權益") <> mTotal Then
                        dr("權益") = mTotal
                        NewQty = True
                    End If
                    If dr("盈虧") <> SumPF Then
                        dr("盈虧") = SumPF
                        NewQty = True
                    End If
                Case "USD"
                    If dr("權益外") Then
                        dr("權益外") = 0
                    End If
                    If dr("權益外") <> mTotal Then
                        dr("權益外") = mTotal
                        NewQty = True
                    End If
                    If dr("盈虧外") <> SumPF Then
                        dr("盈虧外") = SumPF
                        NewQty = True
                    End If
            End Select
        Catch ex As Exception
            Log_Add("異常", "更新帳戶權益數表單，" & ex.Message, False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Applies a holdings update to the symbol's row; unknown symbols are ignored. With isTrading
    ''' the quantity is a delta added to the stored value, otherwise it replaces it. For example, a
    ''' stored 2 with qty -1 becomes 1 when trading, while qty 3 when not trading sets 3.
    ''' </summary>
    Sub Update_Acc_Qty(symCode As String, avgPrice As Double, qty As Int16, isTrading As Boolean)
        Dim row As DataRow = dt_Acc_List.Rows.Find(symCode)
        If row Is Nothing Then Exit Sub

        Dim currentQty As Integer = GetNullChange(row("庫存").ToString())
        Dim newQty As Integer = If(isTrading, currentQty + qty, qty)

        If row("庫存") <> newQty Then row("庫存") = newQty

        ' A flat position has no average price, so it is forced to 0.
        row("均價") = If(newQty = 0, 0, avgPrice)
        ' 狀態 is True only when holdings equal the signal quantity. It drives the mismatch logging
        ' and the later recheck.
        row("狀態") = (row("庫存") = row("訊號"))
        row("更新時間") = Now.ToString("HH:mm:ss")
        If GetIseToroModele() Then CTFollowTrading.SeteToro(symCode, newQty, "")                  'eToro庫存更新
        ' Logging, the per-row UI refresh and the chart redraw run after the row is final, so all
        ' three see the new values.
        SetChangeQty_toLog(isTrading, row)
        Update_Acc_Object(row)
        Update_Acc_Chart()
    End Sub
    ''' <summary>
    ''' Older path: the quantity goes through GetChangeQty, which can also queue a money-management
    ''' reset. The average goes through GetChangeAvg, which returns the new value as given.
    ''' </summary>
    Sub Update_Acc_Qty_old1(sSymbCode As String, sAvgPrice As Double, sQty As Int16, bTrading As Boolean)   '更新帳戶庫存 
        Dim dr As DataRow = dt_Acc_List.Rows.Find(sSymbCode)
        Dim imgConvert As New ImageConverter

        If dr Is Nothing Then Exit Sub

        ' The change is applied only when the stored value differs from the stored value plus
        ' sQty, which means only for a non-zero sQty.
        If dr("庫存") <> sQty + GetNullChange(dr("庫存").ToString) Then
            dr("庫存") = GetChangeQty(sSymbCode, "庫存", GetNullChange(dr("庫存").ToString), sQty, bTrading)
        End If

        If dr("庫存") = 0 Then
            dr("均價") = 0
        Else
            If dr("均價") <> sAvgPrice Then
                dr("均價") = GetChangeAvg(If(bTrading = True, "成交價", "均價"), dr("均價"), sAvgPrice)
            End If
        End If
        dr("狀態") = (dr("庫存") = dr("訊號"))
        dr("更新時間") = Now.ToString("HH:mm:ss")

        SetChangeQty_toLog(bTrading, dr)

        Update_Acc_Object(dr)
        Update_Acc_Chart()
        ToAPP_all()
    End Sub
    Private Sub Timer_SaveAccQty_Tick(sender As Object, e As EventArgs) Handles Timer_SaveAccQty.Tick       '存檔帳戶清單
        ' Stopped first so each Start gives exactly one save. The three tables are written under
        ' the DB folder, and write errors are ignored.
        Timer_SaveAccQty.Stop()
        Try
            dt_Acc_List.WriteXml(Application.StartupPath & "/DB/" & TextXML_Acc_List)
            dt_Group_Signal.WriteXml(Application.StartupPath & "/DB/GroupSignalNew")
            dt_Strategy.WriteXml(Application.StartupPath & "/DB/" & TextXML_Strategy)
            ToAPP_all()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes 狀態 for every row and refreshes only the rows whose flag flipped. Each row's
    ''' holdings go to CTFollowTrading.SeteToro, and the chart is redrawn once at the end.
    ''' </summary>
    Sub DoubleCheck_AccOrderQty()     '重覆檢查帳戶庫存
        Try
            Dim Data() As DataRow = dt_Acc_List.Select
            For X As Int32 = 0 To Data.Count - 1
                Dim NS As Boolean = (Data(X)("庫存") = Data(X)("訊號"))
                If Data(X)("狀態") <> NS Then
                    Data(X)("狀態") = NS
                    Update_Acc_Object(Data(X))
                End If
                CTFollowTrading.SeteToro(Data(X)("代碼"), Data(X)("庫存"), "二次確認帳戶庫存")
            Next
            Update_Acc_Chart()

        Catch ex As Exception

        End Try
    End Sub
    Function GetChangeAvg(item As String, vOld As String, vNew As String) As Double
        Return vNew
    End Function
    ''' <summary>
    ''' In trading mode vNew is a delta, so an old value of 2 with an input of -1 returns 1. The sum
    ''' is Int16, so a result beyond 32767 throws OverflowException.
    ''' </summary>
    Function GetChangeQty(Symb As String, item As String, vOld As Int16, vNew As Int16, bTrading As Boolean) As Int16    '帳資庫存異動
        If bTrading = True Then
            vNew = vOld + vNew
        End If
        GetChangeQty = vNew
        Select Case GetentryOrderStatus(vNew, vOld)
            ' Any reduction, close or reversal, as judged by GetentryOrderStatus(new, old), queues
            ' the symbol once and starts the reset timer.
            Case "多單平倉", "空單平倉", "多單減碼", "空單減碼", "多單翻空", "空單翻多"
                If ReSetMoneymanageArray.IndexOf(Symb) < 0 Then ReSetMoneymanageArray.Add(Symb)
                Timer_ReSetMoneymanage.Start()
        End Select
    End Function
    Private Sub Timer_ReSetMoneymanage_Tick(sender As Object, e As EventArgs) Handles Timer_ReSetMoneymanage.Tick   '重新設定資管
        ' One-shot: each Start of the timer produces a single pass.
        Timer_ReSetMoneymanage.Stop()
        For X As Int32 = (ReSetMoneymanageArray.Count - 1) To 0 Step -1
        Next
    End Sub
    Sub SetChangeQty_toLog(sSymb As String, sSignal As Int16, bTrading As Boolean)
        ' Logs the buffered quantity text only for non-trading updates, but clears the buffer in
        ' both cases. An empty buffer logs nothing.
        If StrQty.Length = 0 Then Exit Sub
        If bTrading = False Then Log_Add("訊號", "【更新商品 : " & sSymb & " 】【訊號 : " & sSignal & "】" & StrQty.ToString(), My.Settings.ShortCut_QtyErrorNotice, False)
        StrQty.Clear()
    End Sub
    Sub SetChangeQty_toLog(TradingStatus As Boolean, DR As DataRow)
        ' Fills from trading are not logged; only snapshot updates are checked.
        If TradingStatus = True Then Exit Sub

        ' Val turns non-numeric or empty cells into 0, so a row with both cells empty counts as
        ' correct.
        Dim Error_str As Boolean = If(Val(DR("訊號")) = Val(DR("庫存")), False, True)
        Dim msg As String = "【" & If(Error_str = True, "部位異常", "部位正確") & "】"

        Log_Add(If(Error_str = True, "異常", "系統"), "【更新商品 : " & DR("代碼") & "、訊號 : " & DR("訊號") & "、庫存 : " & DR("庫存") & "、均價 : " & DR("均價") & "】" & msg, My.Settings.ShortCut_QtyErrorNotice, False)
    End Sub
    Private Sub Cmb_Broker_Acc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_Broker_Acc.SelectedIndexChanged       '選擇帳戶時
        ' The default account is saved in Base64 form before the visibility check, so it persists
        ' even for selections made while the form is hidden.
        SetUserConfig("預設帳號", CTLogin.SetBase64(Cmb_Broker_Acc.Text))
        If Me.Visible = False Then Exit Sub

        My.Settings.Broker_Acc = Cmb_Broker_Acc.Text   '儲存變更設定
        ' After the form is visible, the account is pushed to the broker, the display and the app
        ' in order, ending with the nickname refresh.
        SetReturn_AccINFO()     '更新帳戶資訊
        SetAccountCode(Cmb_Broker_Acc.Text) '設定其他券商
        Cmb_Broker_Acc.Enabled = False
        Cmb_Broker_Acc.Enabled = True
        SetReturn_Str("下單機連線Adviser")
        SetBrokerTextSize(Cmb_Broker_Acc.Text)
        Log_Add("系統", "預設下單帳戶為 : " & Cmb_Broker_Acc.Text, True, False)
        SetBrokerAccALL()
        ToAPP_all()
        ApplyNickname()
    End Sub
    ''' <summary>
    ''' Only the broker name in the Select Case forwards the account; other brokers receive nothing
    ''' here.
    ''' </summary>
    Sub SetAccountCode(AccCode As String)
        Select Case CircleBtn_Broker.Text
            Case "台新"
                API_YuanFu.SetAccountCode(AccCode)
                API_YuanFu.SetLoginSuccess()
        End Select
    End Sub
    Sub SetBrokerTextSize(value As String)  '設定帳戶權益資訊顯示字級大小
        Try
            ' Account text shorter than 10 characters uses 10 as the
            ' point size; longer text uses 8.
            Dim textSize As Int16 = If(Len(value) < 10, 10, 8)
            ' The same size is applied to the closed box, the dropdown items and the selected item
            ' so they match.
            Cmb_Broker_Acc.Font = New Font("Segoe UI", textSize, FontStyle.Regular)
            Cmb_Broker_Acc.ItemsAppearance.Font = New Font("Segoe UI", textSize, FontStyle.Regular)
            Cmb_Broker_Acc.ItemsAppearance.SelectedFont = New Font("Segoe UI", textSize, FontStyle.Regular)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UcTrackBar_APISeconds_ValueChanged(sender As Object, e As EventArgs) Handles UcTrackBar_APISeconds.ValueChanged
        Try
            ' Changes made before the form is shown are ignored, so loading does not overwrite the
            ' saved setting.
            If ShownStatus = False Then Exit Sub

            ' The broker polling interval has a floor of 10 seconds; lower values are raised to 10
            ' before saving.
            If UcTrackBar_APISeconds.Value < 10 Then
                UcTrackBar_APISeconds.Value = 10
            End If
            My.Settings.Broker_APISeconds = UcTrackBar_APISeconds.Value
            Lab_APISeconds.Text = UcTrackBar_APISeconds.Value & "秒"
        Catch ex As Exception
        End Try
    End Sub
    Sub SetCheckBrokerCastStatus()   '檢查下單密碼有效性
        Try
            Select Case CircleBtn_Broker.Text
                Case "康和"

                    Dim str As String = "【康和API】"
                    ' Both sides are compared as text, which orders correctly only while the
                    ' button text uses the same zero-padded yyyy/MM/dd layout. The certificate
                    ' counts as valid only while today sorts strictly before it.
                    Dim NS As Boolean = If(Date.Today.ToString("yyyy/MM/dd") < Btn_Broker_Cast.Text, True, False)
                    If NS = False Then
                        SetBrokerCast(NS, Btn_Broker_Cast.Text)
                        Log_Add("異常", str & "憑證日期已失效", True, False)
                    End If

            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Intended to be called repeatedly. The ReUpdateAccQtyStatus latch makes the clear-and-reload
    ''' run once per morning window, and the latch is re-armed whenever the clock is outside the
    ''' window.
    ''' </summary>
    Sub ReUpdateAccountQuantityIfNeeded()
        If CTLogin.CheckBox_SkipAPI.Checked = True Then Exit Sub

        Dim nowTime As DateTime = DateTime.Now

        ' The window opens at 08:00 during US daylight time and at 08:10 otherwise, and it always
        ' closes at 08:20.
        Dim startTimeStr As String = If(IsUsDaylightSavingTime(Now), "08:00", "08:10")
        Dim endTimeStr As String = "08:20"

        If IsTimeForUpdate(nowTime, startTimeStr, endTimeStr) Then
            If ReUpdateAccQtyStatus Then
                SetOrderTableClear2()

                PerformUpdateAccountQuantity()

                ReUpdateAccQtyStatus = False
            End If
        Else
            ReUpdateAccQtyStatus = True
        End If
    End Sub

    Function IsUsDaylightSavingTime(dt As DateTime) As Boolean
        Dim year = dt.Year
        Dim startOfDst = New DateTime(year, 3, 1)
        ' DayOfWeek counts Sunday as 0, so this moves to the first Sunday on or after the 1st. If
        ' March 1 is a Wednesday (3), (7-3) mod 7 = 4 gives day 5, and the next line gives day 12,
        ' the second Sunday.
        startOfDst = startOfDst.AddDays((7 - startOfDst.DayOfWeek) Mod 7)
        Dim endOfDst = startOfDst.AddDays(7)
        Dim startOfNonDst = New DateTime(year, 11, 1)
        startOfNonDst = startOfNonDst.AddDays((7 - startOfNonDst.DayOfWeek) Mod 7)

        ' True from midnight of March's second Sunday up to, but not including, midnight of
        ' November's first Sunday, in local time.
        Return dt >= endOfDst AndAlso dt < startOfNonDst
    End Function

    Function IsTimeForReLogin(now As DateTime) As Boolean
        Dim isDst As Boolean = IsUsDaylightSavingTime(now)

        Dim targetHour As Integer
        Dim targetMinute As Integer

        If isDst Then
            targetHour = 8
            targetMinute = 0
        Else
            targetHour = 8
            targetMinute = 0
        End If

        ' True only during minute 08:00; both branches use the same target.
        Return now.Hour = targetHour AndAlso now.Minute = targetMinute
    End Function

    Public Function CheckAndReLogin() As String
        Try
            Dim now As DateTime = DateTime.Now
            ' Returns a label for log text only, and an empty string if the check throws.
            Return If(IsUsDaylightSavingTime(now), "夏令時間（DST）", "冬令時間（Standard）")
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Function IsTimeForUpdate(currentTime As DateTime, startTimeString As String, endTimeString As String) As Boolean
        Dim startTime As DateTime = DateTime.Parse(startTimeString)
        Dim endTime As DateTime = DateTime.Parse(endTimeString)
        ' DateTime.Parse attaches today's date, but only the time of day is compared. The range is
        ' half-open, so 08:20:00 itself is outside it.
        Return (currentTime.TimeOfDay >= startTime.TimeOfDay AndAlso currentTime.TimeOfDay < endTime.TimeOfDay)
    End Function
    Sub PerformUpdateAccountQuantity()
        Select Case CircleBtn_Broker.Text
            Case "台新"
                ' One broker reloads through its own routine; every other broker goes through
                ' SetUpdateAccFun with a descriptive message.
                SetReatart_Acc_Qty_forYuanfu(True)
            Case Else
                SetUpdateAccFun($"【{CheckAndReLogin()} 進行部位二次確認，使用{CircleBtn_Broker.Text} API取得當前部位】")
        End Select
    End Sub

#Region "每日 08:00 / 08:30 排程"
    ''' <summary>
    ''' Both daily timers are created lazily by their Schedule methods and are reused afterward.
    ''' </summary>
    Private Timer_Next0800 As System.Windows.Forms.Timer
    Private Timer_Next830 As System.Windows.Forms.Timer

    ''' <summary>
    ''' 從 now 到下一個 hh:mm 的毫秒數；剛好在那一刻或已過則排到明天。
    ''' </summary>
    Friend Shared Function GetMillisecondsUntilNext(now As DateTime, hour As Integer, minute As Integer) As Integer
        ' For example, at 07:59:30 the target is 08:00 today, so 30000 ms. Exactly at 08:00 or
        ' later, the target moves to tomorrow, so 08:00:00 yields 86400000.
        Dim target As DateTime = now.Date.AddHours(hour).AddMinutes(minute)
        If target <= now Then target = target.AddDays(1)
        ' The result is rounded up and kept at least 1, because a WinForms Timer needs a positive
        ' Interval. One day of milliseconds fits in Integer.
        Return CInt(Math.Max(1.0, Math.Ceiling((target - now).TotalMilliseconds)))
    End Function

    ''' <summary>
    ''' 每天 08:00 關閉並重新開啟券商 API（CTLogin 的 Timer_CloseBrokerAPI → Timer_ReOpenBrokerAPI）。
    ''' </summary>
    Public Sub ScheduleNext0800()
        ' The handler is attached only when the timer is created, so repeated scheduling never
        ' adds duplicate Tick handlers.
        If Timer_Next0800 Is Nothing Then
            Timer_Next0800 = New System.Windows.Forms.Timer()
            AddHandler Timer_Next0800.Tick, AddressOf Timer_Next0800_Tick
        End If
        ' Stopping before setting Interval restarts the countdown from now instead of continuing
        ' an old one.
        Timer_Next0800.Stop()
        Timer_Next0800.Interval = GetMillisecondsUntilNext(DateTime.Now, 8, 0)
        Timer_Next0800.Start()
    End Sub

    Private Sub Timer_Next0800_Tick(sender As Object, e As EventArgs)
        Timer_Next0800.Stop()
        Try
            ' Skipped while the form is hidden or in skip-API mode, but rescheduled either way.
            If Me.Visible AndAlso Not CTLogin.CheckBox_SkipAPI.Checked Then
                Log_Add("系統", $"08:00 重新登入券商 API（{CheckAndReLogin()}）", False, False)
                CTLogin.Timer_CloseBrokerAPI.Start()
            End If
        Catch ex As Exception
            Log_Add("異常", "08:00 重新登入券商 API 失敗，" & ex.Message, False, False)
        Finally
            ' Rescheduled in Finally so the daily chain continues even after an exception.
            ScheduleNext0800()
        End Try
    End Sub

    ''' <summary>
    ''' 每天 08:30（日盤開盤前）重新取得帳戶庫存。
    ''' </summary>
    Public Sub ScheduleNext830()
        If Timer_Next830 Is Nothing Then
            Timer_Next830 = New System.Windows.Forms.Timer()
            AddHandler Timer_Next830.Tick, AddressOf Timer_Next830_Tick
        End If
        Timer_Next830.Stop()
        ' Built the same way as the 08:00 timer, counting down to 08:30.
        Timer_Next830.Interval = GetMillisecondsUntilNext(DateTime.Now, 8, 30)
        Timer_Next830.Start()
    End Sub

    Private Sub Timer_Next830_Tick(sender As Object, e As EventArgs)
        Timer_Next830.Stop()
        Try
            If Me.Visible AndAlso Not CTLogin.CheckBox_SkipAPI.Checked Then
                ' Reloads holdings through UpdateAcc with a message that labels the log entry.
                UpdateAcc("08:30 開盤前重新取得帳戶庫存")
            End If
        Catch ex As Exception
            Log_Add("異常", "08:30 重新取得庫存失敗，" & ex.Message, False, False)
        Finally
            ' The Finally keeps the 08:30 chain alive after failures, as with the 08:00 timer.
            ScheduleNext830()
        End Try
    End Sub
#End Region
End Class

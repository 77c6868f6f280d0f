Imports System.Globalization

''' <summary>
''' 元大、華南、永豐、康和、凱基、群益、統一、國票八個券商視窗共用的登入、帳號、下單、委託與成交回報、庫存與權益更新。
''' 各視窗只寫自己券商的庫存／權益查詢（RefreshPositions、RefreshMoney），查詢結果經 ApplyPositions 更新 CTTrading。
''' </summary>
Public Class BrokerApiSession
    ''' <summary>
    ''' Used as the prefix of every log line, and as the key passed to CTTrading's position-owner
    ''' calls and PositionOwnershipGuard.IsGuardedBroker.
    ''' </summary>
    Public ReadOnly BrokerName As String
    ''' <summary>
    ''' API_Capital casts this same object to CapitalClient to reach its extra events, so both
    ''' classes talk to one SDK connection.
    ''' </summary>
    Public ReadOnly Client As BrokerSdks.BrokerClient
    ''' <summary>
    ''' RunOnUI uses this form's thread to marshal SDK callbacks, and drops them once the form is
    ''' disposed.
    ''' </summary>
    Private ReadOnly Owner As Form
    ''' <summary>
    ''' Stays empty until SetAccountInfo selects an account. SendOrder refuses to send while it is
    ''' empty, and both report handlers drop reports whose account differs from it.
    ''' </summary>
    Private AccountCode As String = ""
    ''' <summary>
    ''' Shared across all sessions, so the activity marks and the query start times read through
    ''' NowMilliseconds share one monotonic time base. CanApplySnapshot compares values from both,
    ''' which only works on a single clock.
    ''' </summary>
    Private Shared ReadOnly Clock As Stopwatch = Stopwatch.StartNew()
    ' 下單或成交後 3 秒內開始的庫存查詢不套用，避免以舊庫存覆蓋剛成交的部位
    Public ReadOnly ActivityGuard As New PositionSnapshotActivityGuard(Function() Clock.ElapsedMilliseconds)
    ''' <summary>
    ''' Replaceable hook that defaults to GetAccountOrder. API_Capital swaps in its own query, and
    ''' SetLoginSuccess, the refresh timer and BrokerApiForm.RefreshPositions all call through this
    ''' field, so they pick up the replacement.
    ''' </summary>
    Public RefreshPositions As Action
    Public RefreshMoney As Action
    ''' <summary>
    ''' Used as a one-shot delay. SchedulePositionRefresh sets its interval and starts it, and the
    ''' Tick handler stops it again.
    ''' </summary>
    Private WithEvents Timer_RefreshPositions As New Timer With {.Interval = 100}
    ''' <summary>
    ''' SetLoginStatus turns this on only after a successful login. While it runs, equity is re-read
    ''' every 30 seconds.
    ''' </summary>
    Private WithEvents Timer_ReturnProfit As New Timer With {.Interval = 30000}

    ''' <summary>
    ''' useClientReports 為 False 時委託與成交回報由視窗自己轉交（國票經由 ZALREREXFoundation 的 OrderManager）。
    ''' </summary>
    Public Sub New(owner As Form, brokerName As String, client As BrokerSdks.BrokerClient, Optional useClientReports As Boolean = True)
        Me.Owner = owner
        Me.BrokerName = brokerName
        Me.Client = client
        RefreshPositions = AddressOf GetAccountOrder
        RefreshMoney = AddressOf GetAccountMoney
        ' When useClientReports is false, no handlers are attached, and the owning form must feed
        ' SetOrderReport and SetFillReport itself.
        If useClientReports Then
            ' The SDK raises these events off the UI thread, so each one is wrapped in RunOnUI
            ' before it touches CTTrading controls.
            AddHandler client.OrderReport, Sub(a, n, s, bs, t, p, q, st, m) RunOnUI(Sub() SetOrderReport(a, n, s, bs, t, p, q, st, m))
            AddHandler client.FillReport, Sub(a, n, s, bs, p, q) RunOnUI(Sub() SetFillReport(a, n, s, bs, p, q))
        End If
    End Sub

    ''' <summary>
    ''' Callers record a query start time from this property so it can be compared with
    ''' ActivityGuard marks taken from the same clock.
    ''' </summary>
    Public ReadOnly Property NowMilliseconds As Long
        Get
            Return Clock.ElapsedMilliseconds
        End Get
    End Property

    Public Function GetAccountCode() As String
        Return AccountCode
    End Function

    ''' <summary>
    ''' 回報在 SDK 的背景執行緒送達，改回視窗的 UI 執行緒執行；視窗已關閉時丟棄。
    ''' </summary>
    Public Sub RunOnUI(a As Action)
        ' BeginInvoke can throw InvalidOperationException if the form closes between the
        ' IsDisposed check and the call. In that case the action is dropped silently.
        Try
            If Owner.IsDisposed Then Return
            If Owner.InvokeRequired Then
                ' BeginInvoke queues the action without waiting, so the SDK thread that delivered
                ' the report is not blocked.
                Owner.BeginInvoke(a)
            Else
                a()
            End If
        Catch ex As InvalidOperationException
        End Try
    End Sub

#Region "登入登出"
    ''' <summary>
    ''' 以 CTLogin 的帳號密碼登入券商，成功後列出帳號、更新連線狀態並讀取庫存與權益。
    ''' </summary>
    Public Function APILogin() As Boolean
        ' The ID is upper-cased and trimmed, while the password is sent exactly as typed.
        Dim sID As String = CTLogin.TB_Login_ID.Text.ToUpper.Trim
        Dim sPW As String = CTLogin.TB_Login_PW.Text
        CTTrading.Log_Add("API", $"{BrokerName}執行登入 {sID}", False, False)
        Dim sErr As String
        Try
            If TypeOf Client Is BrokerSdks.ZALREREXClient Then
                ' 國票：登入時一併送出憑證頁的憑證路徑與密碼
                sErr = CType(Client, BrokerSdks.ZALREREXClient).Login(sID, sPW, CTLogin.TB_PingZhengPath.Text, CTLogin.TB_PingZhengPW.Text)
            Else
                ' Login returns an error text, and an empty string means success.
                sErr = Client.Login(sID, sPW)
            End If
        Catch ex As Exception
            ' A thrown exception takes the same failure path as a refused login, so the caller
            ' only ever sees False.
            sErr = ex.Message
        End Try
        If sErr <> "" Then
            SetLoginStatus(False, "[登入] 登入失敗，" & sErr)
            Return False
        End If
        ' The account is chosen first, so AccountCode is set before the owner switch and before
        ' SetLoginSuccess queries positions and money with it.
        SetAccountInfo(Client.Accounts)
        CTTrading.SetPositionOwnerSwitch(BrokerName, AccountCode)
        SetLoginStatus(True, "[登入] 登入成功")
        SetLoginSuccess()
        Return True
    End Function

    Public Sub APILogout(sMsg As String)
        ' Logout errors are ignored, so the timers still stop and the status still changes to
        ' disconnected.
        Try
            Client.Logout()
        Catch ex As Exception
        End Try
        Timer_ReturnProfit.Enabled = False
        Timer_RefreshPositions.Stop()
        Call CTTrading.SetBrokerConnectStatus(False)
        Call CTTrading.Log_Add("系統", BrokerName & sMsg, False, True)
    End Sub

    ''' <summary>
    ''' 帳號依登入回傳的順序加入；已存的 Broker_Acc 完全相符時選它，否則選第一個。
    ''' </summary>
    Public Sub SetAccountInfo(acclist As List(Of String))
        Try
            With CTTrading.Cmb_Broker_Acc
                .Items.Clear()
                For Each sAccount As String In acclist
                    .Items.Add(sAccount)
                Next
                ' With no accounts, AccountCode keeps its previous value and the saved setting is
                ' left unchanged.
                If .Items.Count = 0 Then
                    Call CTTrading.Log_Add("異常", BrokerName & "登入後沒有可選帳號。", True)
                    Return
                End If
                ' ComboBox.FindStringExact ignores case and returns -1 when nothing matches. A
                ' saved account that is not in the list therefore falls back to index 0.
                Dim index As Integer = .FindStringExact(My.Settings.Broker_Acc)
                .SelectedIndex = If(index >= 0, index, 0)
                AccountCode = .Items(.SelectedIndex).ToString
                ' Writes the chosen account back to the setting, so the next login prefers it.
                My.Settings.Broker_Acc = AccountCode
                Call CTTrading.Log_Add("API", BrokerName & "[登入] 帳戶登入，Account: " & AccountCode)
            End With
        Catch ex As Exception
            Call CTTrading.Log_Add("異常", BrokerName & "[登入] 下單帳戶建立程序，" & ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Feedback on the login screen is given only while CTLogin is visible. Otherwise the result
    ''' only reaches the log and the connect status.
    ''' </summary>
    Public Sub SetLoginStatus(bSuccess As Boolean, sMsg As String)
        Timer_ReturnProfit.Enabled = bSuccess
        Call CTTrading.Log_Add(If(bSuccess, "系統", "異常"), BrokerName & sMsg, False, False)
        Call CTTrading.SetBrokerConnectStatus(bSuccess)
        If CTLogin.Visible Then
            If bSuccess Then
                Call CTLogin.Add_LoadMsg("驗證登入中......")
            Else
                Call CTLogin.LoginFail(sMsg)
            End If
        End If
    End Sub

    Public Sub SetLoginSuccess()
        CTTrading.SetAccListINI()
        Call CTTrading.Log_Add("系統", BrokerName & "取得當前未平倉數", False, True)
        ' Both queries go through the replaceable delegates, so a broker form's own query runs
        ' here.
        RefreshPositions.Invoke()
        Call CTTrading.Log_Add("系統", BrokerName & "取得當前權益總數", False, True)
        RefreshMoney.Invoke()
    End Sub

    Private Sub Timer_ReturnProfit_Tick(sender As Object, e As EventArgs) Handles Timer_ReturnProfit.Tick
        ' Equity is polled only while the connect button is checked.
        If CTTrading.Btn_Broker_Connect.Checked Then RefreshMoney.Invoke()
    End Sub
#End Region

#Region "下單"
    ''' <summary>
    ''' 訊號下單：價格規則同富邦（讓點、市價平倉），價格 0 以市價送出。
    ''' </summary>
    Public Sub SetSendOrder(GroupDt As DataRow, DifOrderQty As Short, OPrice As Double, bColse As Boolean)
        ' When the owner check fails, the order is not sent here. A callback that repeats this
        ' call with the same arguments is handed to CTTrading instead.
        If Not CTTrading.GetPositionOwnerUsable(BrokerName, GroupDt, Sub() SetSendOrder(GroupDt, DifOrderQty, OPrice, bColse)) Then Return
        ' GetPrice returns text, and 0 selects a market order. For example, a limit signal at
        ' 17000 with 讓點Switch on and 讓點 2 gives "17002" for a buy of +1 and "16998" for a sell,
        ' both sent as LMT.
        Dim nPrice As Double = CDbl(GetPrice(GroupDt, DifOrderQty, OPrice, bColse))
        SendOrder(GroupDt("代碼").ToString, DifOrderQty, nPrice, If(nPrice = 0, "MKT", "LMT"))
    End Sub

    ''' <summary>
    ''' 補單、清倉、換倉：一律市價。
    ''' </summary>
    Public Sub SetSendOrder(ObjectDt As DataRow, DifOrderQty As Short)
        If Not CTTrading.GetPositionOwnerUsable(BrokerName, ObjectDt, Sub() SetSendOrder(ObjectDt, DifOrderQty)) Then Return
        ' Price 0 with MKT. No offset or order-type rules apply on this path.
        SendOrder(ObjectDt("代碼").ToString, DifOrderQty, 0, "MKT")
    End Sub

    Public Sub SetCancelOrder(sOrderNo As String, sSymb As String)
        Try
            ' A False result is logged as a cancel of an order with no lots left. Exceptions are
            ' logged separately as errors.
            If Not Client.CancelOrder(AccountCode, sOrderNo) Then
                CTTrading.Log_Add("API", $"{BrokerName}刪單未成功：委託書號 {sOrderNo}（{sSymb}）已無剩餘口數", False, False)
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", BrokerName & "[刪單] " & ex.Message, False, True)
        End Try
    End Sub

    Private Sub SendOrder(sSymb As String, DifOrderQty As Short, nPrice As Double, sPriceType As String)
        Try
            If Not Client.IsConnected OrElse AccountCode = "" Then
                Call CTTrading.Log_Add("異常", BrokerName & "目前券商尚未連線，取消本次委託。", False, True)
                Return
            End If
            ' Activity is marked before PlaceOrder, so a position query that started around this
            ' order is discarded even if the call throws.
            ActivityGuard.MarkActivity()
            ' The sign picks the side and the magnitude is the lot count. For example, -3 becomes
            ' "S" for 3 lots, and 0 becomes "S" for 0.
            Dim sOrderNo As String = Client.PlaceOrder(AccountCode, sSymb, If(DifOrderQty > 0, "B", "S"), Math.Abs(DifOrderQty), nPrice, sPriceType)
            CTTrading.Log_Add("API", $"{BrokerName}新單送單!({sOrderNo})", False, False)
        Catch ex As Exception
            Call CTTrading.Log_Add("異常", BrokerName & "[下單] 委託失敗，" & ex.Message, False, True)
        End Try
    End Sub

    Public Function GetBSvalue(BS As String, quantity As String) As Short
        ' An empty quantity gives 0, and Int rounds fractions down. Report handlers pass an
        ' Integer here, which is converted to text. For example, "S" with 5 gives -5.
        Dim ans As Short = CShort(If(quantity = "", 0, Int(quantity)))
        Return If(BS = "B", ans, -ans)
    End Function

    ''' <summary>
    ''' 同 API_FubonNeo.GetPrice：市價平倉或非限價為 0；限價有讓點時買加賣減；讀取失敗回傳原價。
    ''' </summary>
    Public Function GetPrice(GroupDt As DataRow, DifOrderQty As Int16, price As Double, bClose As Boolean) As String
        Try
            If bClose AndAlso Convert.ToBoolean(GroupDt("市價平倉Switch")) = True Then Return 0
            If GroupDt("委託方式").ToString <> "L" Then Return 0
            If Not Convert.ToBoolean(GroupDt("讓點Switch")) Then Return price.ToString
            Dim Offset As Double = Convert.ToDouble(GroupDt("讓點"))
            Return If(DifOrderQty > 0, price + Offset, price - Offset).ToString
        Catch ex As Exception
            Return price.ToString
        End Try
    End Function
#End Region

#Region "回報"
    Public Sub SetOrderReport(sAccount As String, sOrderNo As String, sSymb As String, sBS As String, sPriceType As String, nPrice As Double, nQty As Integer, sStatus As String, sMsg As String)
        ' Reports for other accounts on the same login are ignored.
        If sAccount <> AccountCode Then Return
        Dim sType As String = If(sPriceType = "MKT", "市價", "限價")
        CTTrading.SetUpdateOrderNO(sStatus, sSymb, sType, sBS, sOrderNo, nPrice.ToString, GetBSvalue(sBS, nQty), 0, 0, sMsg)
        If sStatus = "失敗" Then CTTrading.Log_Add("異常", BrokerName & "國內委託回報，" & sMsg, True, False)
    End Sub

    ''' <summary>
    ''' 成交：更新委託單後排定重讀庫存（等下單後 3 秒靜止）與權益。
    ''' </summary>
    Public Sub SetFillReport(sAccount As String, sOrderNo As String, sSymb As String, sBS As String, nPrice As Double, nQty As Integer)
        ' This runs before the account filter, so a fill on any account still suppresses position
        ' snapshots for a while.
        ActivityGuard.MarkActivity()
        If sAccount <> AccountCode Then Return
        CTTrading.SetUpdateOrderbyNO("成功", sSymb, sOrderNo, nPrice.ToString, GetBSvalue(sBS, nQty), "")
        ' The refresh is delayed rather than run now, because a query started immediately after
        ' the fill would be rejected by ActivityGuard anyway.
        SchedulePositionRefresh()
        RefreshMoney.Invoke()
    End Sub
#End Region

#Region "庫存與權益"
    Public Sub SchedulePositionRefresh()
        ' Stopping and restarting collapses a burst of fills into a single query after the last
        ' one.
        Timer_RefreshPositions.Stop()
        Timer_RefreshPositions.Interval = ActivityGuard.GetRetryDelayMilliseconds()
        Timer_RefreshPositions.Start()
    End Sub

    Private Sub Timer_RefreshPositions_Tick(sender As Object, e As EventArgs) Handles Timer_RefreshPositions.Tick
        Timer_RefreshPositions.Stop()
        ' Nothing is rescheduled when the client is disconnected. The next trigger has to come
        ' from login or a later fill.
        If Client.IsConnected Then RefreshPositions.Invoke()
    End Sub

    ''' <summary>
    ''' 套用一次完整的庫存查詢（代碼、淨口數、均價）。查詢開始前 3 秒內有交易活動則不套用並重排查詢。
    ''' 群益、元大另向 CTTrading 確認庫存屬於此帳號。
    ''' </summary>
    Public Function ApplyPositions(rows As IEnumerable(Of Tuple(Of String, Integer, Double)), queryStartedMilliseconds As Long, domestic As Boolean, overseas As Boolean) As Boolean
        ' The snapshot is rejected when trading activity falls within the guard window around its
        ' start time. A fresh query is then scheduled, and False tells the caller nothing was
        ' applied.
        If Not ActivityGuard.CanApplySnapshot(queryStartedMilliseconds) Then
            SchedulePositionRefresh()
            Return False
        End If
        CTTrading.SetAccListINI()
        ' An empty result is still applied, and the log records that no position is open.
        If Not rows.Any() Then CTTrading.Log_Add("API", BrokerName & "查詢庫存完成：目前無未平倉部位。", False, False)
        For Each row In rows
            CTTrading.Update_Acc_Qty(row.Item1, row.Item3, CShort(row.Item2), False)
            CTTrading.Log_Add("API", String.Format("商品代碼:{0} 淨口數:{1} 均價：{2}", row.Item1, row.Item2, row.Item3), False, False)
        Next
        ' Ownership is confirmed only after every row is written. The domestic and overseas flags
        ' tell CTTrading which markets this snapshot actually covered.
        If PositionOwnershipGuard.IsGuardedBroker(BrokerName) Then CTTrading.ConfirmPositionOwner(BrokerName, AccountCode, domestic, overseas)
        Return True
    End Function

    ''' <summary>
    ''' 華南、永豐、康和、凱基、統一：SDK 直接回傳部位清單。
    ''' </summary>
    Public Sub GetAccountOrder()
        Try
            ' The start time is taken before the SDK call, so activity during a slow query still
            ' invalidates it.
            Dim started As Long = NowMilliseconds
            ' ToList enumerates the SDK result inside the Try, so query errors are caught and
            ' logged here.
            Dim rows = Client.GetPositions(AccountCode).Select(Function(p) Tuple.Create(p.Symbol, p.Qty, p.AvgPrice)).ToList()
            ApplyPositions(rows, started, True, True)
        Catch ex As Exception
            CTTrading.Log_Add("異常", BrokerName & "查詢庫存失敗：" & ex.Message, False, False)
        End Try
    End Sub

    Public Sub GetAccountMoney()
        Try
            Dim m = Client.GetMoney(AccountCode)
            SetAccountMoney(m.Equity, m.Unrealized, m.Realized)
        Catch ex As Exception
            CTTrading.Log_Add("異常", BrokerName & "查詢權益失敗：" & ex.Message, False, False)
        End Try
    End Sub

    Public Sub SetAccountMoney(nEquity As Double, nUnrealized As Double, nRealized As Double)
        ' Values are rounded to whole numbers in the invariant culture. For example, 12345.6
        ' becomes "12346".
        CTTrading.Update_Acc_Money("NTD", nEquity.ToString("0", CultureInfo.InvariantCulture), nUnrealized.ToString("0", CultureInfo.InvariantCulture), nRealized.ToString("0", CultureInfo.InvariantCulture))
    End Sub
#End Region
End Class

''' <summary>
''' 經由 BrokerApiSession 下單與回報的八個券商視窗共用的視窗；標題「券商名稱API」供下單路由尋找。
''' </summary>
Public Class BrokerApiForm
    Inherits System.Windows.Forms.Form

    Protected ReadOnly Session As BrokerApiSession

    Protected Sub New(brokerName As String, Optional client As BrokerSdks.BrokerClient = Nothing, Optional useClientReports As Boolean = True)
        ' The title is what order routing uses to find this form.
        Me.Text = brokerName & "API"
        Me.ClientSize = New Size(320, 120)
        ' When no client is passed, a generic BrokerClient is created from the broker name.
        Session = New BrokerApiSession(Me, brokerName, If(client, New BrokerSdks.BrokerClient(brokerName)), useClientReports)
    End Sub

    ''' <summary>
    ''' Overridable so API_Capital can wrap login and logout with its reconnect policy.
    ''' </summary>
    Public Overridable Sub APILogin()
        Session.APILogin()
    End Sub

    Public Overridable Sub APILogout(sMsg As String)
        Session.APILogout(sMsg)
    End Sub

    Public Sub SetSendOrder(GroupDt As DataRow, DifOrderQty As Short, OPrice As Double, bColse As Boolean)
        Session.SetSendOrder(GroupDt, DifOrderQty, OPrice, bColse)
    End Sub

    Public Sub SetSendOrder(ObjectDt As DataRow, DifOrderQty As Short)
        Session.SetSendOrder(ObjectDt, DifOrderQty)
    End Sub

    Public Sub SetCancelOrder(sOrderNo As String, sSymb As String)
        Session.SetCancelOrder(sOrderNo, sSymb)
    End Sub

    ''' <summary>
    ''' 更新庫存（CTTrading.Restart_Acc_Qty）：重新讀取庫存。
    ''' </summary>
    Public Sub RefreshPositions()
        ' Calls through the session's delegate, so a broker's replacement query is the one that
        ' runs.
        Session.RefreshPositions.Invoke()
    End Sub
End Class

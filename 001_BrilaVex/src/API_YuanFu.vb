' Connects a futures trading API to the trading and login forms: it logs in, receives connection,
' account, order-report and query-result events, and passes their contents to CTTrading and
' CTLogin. Each API event handler re-runs itself on the UI thread through Invoke before it touches
' any control. A successful query connection counts as login success and starts an inventory read.
' Inventory and margin reads go through a throttle that allows one read per 15 seconds and leaves
' later ones queued for PollingTimer. Orders, cancels and amendments use the account selected in
' Cmb_Broker_Acc and are skipped until the trade connection flag is set.
Imports MLApi_Fut_GWQrySSO
Imports MLApi_Fut_SpdySSO
Imports SpeedyAPI
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Public Class API_YuanFu
    ''' <summary>
    ''' Observable list of key/text pairs that backs the selection lists. GetItem finds an entry by
    ''' its key.
    ''' </summary>
    Public Class TObjCollect : Inherits ObservableCollection(Of TSelectItem)
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Compares each Key with aKey using VB object equality, so an enum key matches a boxed
        ''' value of the same enum. Returns the first match, or Nothing when no entry matches or the
        ''' list is empty.
        ''' </summary>
        Public Function GetItem(ByVal aKey As Object) As TSelectItem
            Dim oneItem As TSelectItem = Nothing
            oneItem = (From z In Me Where z.Key = aKey).FirstOrDefault
            If oneItem IsNot Nothing Then
                Return oneItem
            Else
                Return Nothing
            End If
        End Function
    End Class
    ''' <summary>
    ''' Pairs a fixed key, usually an API enum value, with the text shown for it. Both values are
    ''' set once in the constructor. OnPropertyChanged is public so that outside code can ask bound
    ''' views to read the values again.
    ''' </summary>
    Public Class TSelectItem : Implements INotifyPropertyChanged
        Private ReadOnly fKey As Object = ""
        Private ReadOnly fDisplayText As String = ""
        Public ReadOnly Property Key As Object
            Get
                Return fKey
            End Get
        End Property
        Public ReadOnly Property DisplayText As String
            Get
                Return fDisplayText
            End Get
        End Property
        Public Sub New(ByVal aKey As Object, ByVal aDisplayText As String)
            fKey = aKey
            fDisplayText = aDisplayText
        End Sub
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        Public Sub OnPropertyChanged(ByVal Name As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
        End Sub
    End Class
    ''' <summary>
    ''' One inventory record for one account, kept in fBalList so bound views can show it.
    ''' </summary>
    Public Class TBal : Implements INotifyPropertyChanged
        Public Property AccNo7 As String
        Public Property BalRec As MasterFutTradeCS.TBalRec2
        ''' <summary>
        ''' Raises a change for both properties so that any bound view reads them again after the
        ''' record is replaced or updated.
        ''' </summary>
        Public Sub DoRef()
            OnPropertyChanged("AccNo7")
            OnPropertyChanged("BalRec")
        End Sub
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        Public Sub OnPropertyChanged(ByVal Name As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
        End Sub
    End Class
    ''' <summary>
    ''' Latest margin record for one account. fMarginList holds one entry for each AccNo7.
    ''' </summary>
    Public Class TMargin : Implements INotifyPropertyChanged
        Public Property AccNo7 As String
        Public Property MarginRec As MLApi_Fut_GWQrySSO.TMarginRec
        Public Sub DoRef()
            OnPropertyChanged("AccNo7")
            OnPropertyChanged("MarginRec")
        End Sub
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        Public Sub OnPropertyChanged(ByVal Name As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
        End Sub
    End Class
    ''' <summary>
    ''' Returns True between 08:45:00 and 13:45:00 local time, both ends included. Any other time
    ''' returns False, for example 14:00 or 20:00.
    ''' </summary>
    Public Function GetMarketTypeByTime() As Boolean
        Dim currentTime As TimeSpan = DateTime.Now.TimeOfDay
        ' 日盤時間 08:45 到 13:45
        Dim startDay As New TimeSpan(8, 45, 0)
        Dim endDay As New TimeSpan(13, 45, 0)

        If currentTime >= startDay AndAlso currentTime <= endDay Then
            Return True
        Else
            Return False ' 屬於夜盤或其他時間
        End If
    End Function
    ''' <summary>
    ''' Creates the API object and subscribes every handler before any call to Connect. Both
    ''' connection flags start False, so order and query methods exit early until the connection
    ''' events set them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        TxConn = False
        GWQryConn = False
        fMasterFutTradeAPI = New MasterFutTradeCS.MasterFutTradeAPI
        AddHandler fMasterFutTradeAPI.OnSystemEvent, AddressOf MasterFutTrade_OnSystemEvent
        AddHandler fMasterFutTradeAPI.OnAnnouncementEvent, AddressOf Me.MasterFutTradeAPI_OnAnnouncementEvent
        AddHandler fMasterFutTradeAPI.OnTxConnEvent, AddressOf Me.MasterFutTradeAPI_OnConnEvent
        AddHandler fMasterFutTradeAPI.OnAccListEvent, AddressOf Me.MasterFutTradeAPI_OnAccListEvent
        AddHandler fMasterFutTradeAPI.OnRecoverEvent, AddressOf Me.MasterFutTradeAPI_OnRecoverEvent
        AddHandler fMasterFutTradeAPI.OnResultReportEvent, AddressOf Me.MasterFutTradeAPI_OnResultReportEvent
        AddHandler fMasterFutTradeAPI.OnGWQryConnEvent, AddressOf Me.MasterFutTradeAPI_OnGWQryConnEvent
        AddHandler fMasterFutTradeAPI.OnGWQryResFailEvent, AddressOf Me.MasterFutTradeAPI_OnGWQryResFailEvent
        AddHandler fMasterFutTradeAPI.OnGWQryResSuccEvent, AddressOf Me.MasterFutTradeAPI_OnGWQryResSuccEvent
    End Sub
    ''' <summary>
    ''' Prefix added to log lines so that messages from this broker connection can be told apart.
    ''' </summary>
    Dim BrokerName As String = "【台新API】"
    ''' <summary>
    ''' Cleared on logout. No other code shown in this class reads it or writes to it.
    ''' </summary>
    Dim fReportMap As New Concurrent.ConcurrentDictionary(Of String, MasterFutTradeCS.TReportData)
    ''' <summary>
    ''' One TMargin entry for each account, found by AccNo7 when a margin result arrives.
    ''' </summary>
    Dim fMarginList As New ObservableCollection(Of TMargin)
    ''' <summary>
    ''' Records from inventory results are appended here, and DoRef is called on each entry after a
    ''' result is applied.
    ''' </summary>
    Dim fBalList As New ObservableCollection(Of TBal)

    Public LoginID As String = ""
    Public LoginPWD As String = ""
    Private AccountCode As String = ""
    ''' <summary>
    ''' Stays False during a normal login. The bad-credentials handler sets it to True so that
    ''' SetLoginStatus stops writing to the login form.
    ''' </summary>
    Private LoginState As Boolean = False
    Public Property MarketCollection As TObjCollect
    Public Property CallPutCollection As TObjCollect
    Public Property BSTypeCollection As TObjCollect
    Public Property PriTypeCollection As TObjCollect
    Public Property PositionEffectCollection As TObjCollect
    Public Property FIRCollection As TObjCollect
    ''' <summary>
    ''' Account list from the last account event. Order and query methods index it with
    ''' Cmb_Broker_Acc.SelectedIndex. This works because the combo items are added in the same order
    ''' as this list.
    ''' </summary>
    Private AccList As Object

    ''' <summary>
    ''' Fills each selection list with pairs of an API enum value and its display text, then starts
    ''' PollingTimer. From then on the read throttle queue is checked every second.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '市場別
        Dim lvOC As New API_YuanFu.TObjCollect
        lvOC.Add(New API_YuanFu.TSelectItem(MarketEnum.mFutures, "期貨"))
        lvOC.Add(New API_YuanFu.TSelectItem(MarketEnum.mOptions, "選擇權"))
        Me.MarketCollection = lvOC

        '選擇權別
        lvOC = New API_YuanFu.TObjCollect
        lvOC.Add(New API_YuanFu.TSelectItem(EventTypeEnum.evtCall, "Call"))
        lvOC.Add(New API_YuanFu.TSelectItem(EventTypeEnum.evtPut, "Put"))
        Me.CallPutCollection = lvOC

        lvOC = New API_YuanFu.TObjCollect
        lvOC.Add(New API_YuanFu.TSelectItem(SideEnum.sBuy, "買"))
        lvOC.Add(New API_YuanFu.TSelectItem(SideEnum.sSell, "賣"))
        Me.BSTypeCollection = lvOC

        '交易類別
        lvOC = New API_YuanFu.TObjCollect
        lvOC.Add(New API_YuanFu.TSelectItem(OrderTypeEnum.otMarket, "市價"))
        lvOC.Add(New API_YuanFu.TSelectItem(OrderTypeEnum.otLimit, "限價"))
        lvOC.Add(New API_YuanFu.TSelectItem(OrderTypeEnum.otMarketWithProtection, "範市"))
        Me.PriTypeCollection = lvOC

        '倉別
        lvOC = New API_YuanFu.TObjCollect
        lvOC.Add(New API_YuanFu.TSelectItem(PositionEffectEnum.peOpen, "新"))
        lvOC.Add(New API_YuanFu.TSelectItem(PositionEffectEnum.peClose, "平"))
        lvOC.Add(New API_YuanFu.TSelectItem(PositionEffectEnum.peTAIFEXAuto, "自動"))
        Me.PositionEffectCollection = lvOC

        '委託條件
        lvOC = New API_YuanFu.TObjCollect
        lvOC.Add(New API_YuanFu.TSelectItem(TimeInForceEnum.tifROD, "ROD"))
        lvOC.Add(New API_YuanFu.TSelectItem(TimeInForceEnum.tifIOC, "IOC"))
        lvOC.Add(New API_YuanFu.TSelectItem(TimeInForceEnum.tifFOK, "FOK"))
        Me.FIRCollection = lvOC
        PollingTimer.Start()
    End Sub

    ''' <summary>
    ''' Turns a side written as text into the API enum. Any spelling not listed gives Nothing, and
    ''' the order then has no side.
    ''' </summary>
    Function GetbuySell(ByVal value As String) As SideEnum?
        Dim innValue As SideEnum?
        Select Case value
            Case "Buy", "買", "buy", "b", "B"
                innValue = SideEnum.sBuy
            Case "Sell", "賣", "sell", "s", "S"
                innValue = SideEnum.sSell
            Case Else
                innValue = Nothing
        End Select
        Return innValue
    End Function
    ''' <summary>
    ''' Accepts Chinese text, English words or a one-letter code. L, M and P are the codes stored in
    ''' the 委託方式 column and passed in by SetSendOrder.
    ''' </summary>
    Function GetpriceType(ByVal value As String) As OrderTypeEnum?
        Dim innValue As OrderTypeEnum?
        Select Case value
            Case "限價", "Limit", "L"
                innValue = OrderTypeEnum.otLimit
            Case "市價", "Market", "M"
                innValue = OrderTypeEnum.otMarket
            Case "範圍市價", "RangeMarket", "P"
                innValue = OrderTypeEnum.otMarketWithProtection
            Case Else
                innValue = Nothing
        End Select
        Return innValue
    End Function
    ''' <summary>
    ''' Sets the position effect from a keyword. SetSendOrder passes "Close" or "New" depending on
    ''' its bColse flag.
    ''' </summary>
    Function GetorderType(ByVal value As String) As PositionEffectEnum?
        Dim innValue As PositionEffectEnum?
        Select Case value
            Case "New", "新倉"
                innValue = PositionEffectEnum.peOpen
            Case "Close", "平倉"
                innValue = PositionEffectEnum.peClose
            Case "Auto", "自動"
                innValue = PositionEffectEnum.peTAIFEXAuto
            Case Else
                innValue = Nothing
        End Select
        Return innValue
    End Function
    ''' <summary>
    ''' Decides open or close from the current inventory. If the position plus the order quantity
    ''' comes to zero, the order is a close. For example, holding -2 and buying 2 gives 0, so close.
    ''' Holding 3 and selling 1 gives 2, so open.
    ''' </summary>
    Function GetorderType(ByVal symb As String, ByVal qty As Short) As PositionEffectEnum?
        Dim Remainqty As Decimal = CTTrading.GetAccQty(symb, "庫存")
        If Remainqty + qty = 0 Then
            Return PositionEffectEnum.peClose
        Else
            Return PositionEffectEnum.peOpen
        End If
    End Function
    ''' <summary>
    ''' Takes price-type text as well as time-in-force text, because SetSendOrder passes the same
    ''' 委託方式 value here. A limit order (L) becomes ROD. Market and range-market orders (M, P) become
    ''' IOC.
    ''' </summary>
    Function GettimeInForce(ByVal value As String) As TimeInForceEnum?
        Dim innValue As TimeInForceEnum?
        Select Case value
            Case "Rod", "ROD", "Limit", "限價", "L"
                innValue = TimeInForceEnum.tifROD
            Case "FOK"
                innValue = TimeInForceEnum.tifFOK
            Case "IOC", "Market", "市價", "RangeMarket", "範圍市價", "P", "M"
                innValue = TimeInForceEnum.tifIOC
            Case Else
                innValue = Nothing
        End Select
        Return innValue
    End Function

    ''' <summary>
    ''' Converts the product codes found in inventory results into the base symbols used to build
    ''' SYMBID, for example FITX to TXF. Any code not listed is returned unchanged.
    ''' </summary>
    Public Function ChangeSymb(ByVal value As String) As String
        Select Case value
            Case "FITX"
                Return "TXF"
            Case "FIMT"
                Return "MXF"
            Case "FITM"
                Return "TMF"
            Case Else
                Return value
        End Select

    End Function

    ''' <summary>
    ''' Reads the ID and password from the login form and converts the ID to upper case. It then
    ''' connects over a socket with demo mode on. The outcome arrives later through the connection
    ''' and system events.
    ''' </summary>
    Public Sub APILogin()
        If fMasterFutTradeAPI Is Nothing Then
            Exit Sub
        End If
        CTLogin.Timer_LoadAPI.Interval = 100
        LoginID = CTLogin.TB_Login_ID.Text.ToUpper
        LoginPWD = CTLogin.TB_Login_PW.Text
        Dim tmpfutSvrKind As MasterFutTradeCS.TServerKind = MasterFutTradeCS.TServerKind.skSocket
        Dim tmpfutDemoMode As Boolean = True
        CTTrading.Log_Add("API", $"執行登入 {LoginID}" & vbCrLf, False, False)
        fMasterFutTradeAPI.Connect(LoginID, LoginPWD, tmpfutSvrKind, tmpfutDemoMode)
        ' Cleared immediately after Connect returns, before any connection event arrives, so that
        ' SetLoginStatus reports this login's progress or failure on the login form.
        LoginState = False
    End Sub
    ''' <summary>
    ''' Disconnects and clears the report map. It also stops profit polling and shows the broker as
    ''' disconnected. LoginState is reset so that the next login can report to the login form again.
    ''' </summary>
    Public Sub APILogout(ByVal sMsg As String)
        If fMasterFutTradeAPI Is Nothing Then
            Exit Sub
        End If
        fMasterFutTradeAPI.Disconnect()
        fReportMap.Clear()
        Timer_ReturnProfit.Enabled = False
        CTTrading.SetBrokerConnectStatus(False)
        CTTrading.Log_Add("系統", BrokerName + sMsg, False, True)
        LoginState = False
    End Sub
    ''' <summary>
    ''' Announcements go to both the trading log and the login form's loading messages. Any
    ''' exception is swallowed.
    ''' </summary>
    Private Sub MasterFutTradeAPI_OnAnnouncementEvent(ByVal data As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of String)(AddressOf MasterFutTradeAPI_OnAnnouncementEvent), data)
            Else
                CTTrading.Log_Add("API", $"{BrokerName}1.期貨公告 : {data.ToString}", False, False)
                CTLogin.Add_LoadMsg($"1.期貨公告 : {data.ToString}")
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Recognises an authentication failure only when the message matches this exact text,
    ''' including its full-width punctuation. Any other wording is only logged and shown.
    ''' </summary>
    Private Sub MasterFutTrade_OnSystemEvent(ByVal aMsg As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of String)(AddressOf MasterFutTrade_OnSystemEvent), aMsg)
            Else
                CTTrading.Log_Add("API", $"{BrokerName}2.系統訊息 : {aMsg.ToString}", False, False)
                CTLogin.Add_LoadMsg($"{aMsg.ToString}")
                If aMsg.ToString = "[Login] Auth Failed: error Msg=帳號或密碼輸入錯誤，請確認後重新輸入！" Then
                    LoginState = True
                    CTLogin.LoginFail("帳號或密碼輸入錯誤，請確認後重新輸入！")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs once the account list arrives. It fills the account combo, selects an account and
    ''' checks the certificate status. If the list is empty, FirstOrDefault returns Nothing and
    ''' reading AccNo7 throws; the Catch then ends the handler and the combo is left as it was.
    ''' </summary>
    Private Sub MasterFutTradeAPI_OnAccListEvent(ByVal sender As Object, ByVal aAccList As MLApi_Fut_SpdySSO.TAccLSS)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of Object, MLApi_Fut_SpdySSO.TAccLSS)(AddressOf MasterFutTradeAPI_OnAccListEvent), sender, aAccList)
            Else
                AccList = aAccList
                Dim Debit_AccNo As String = aAccList.FirstOrDefault().AccNo7
                Dim DisplayText As String = aAccList.FirstOrDefault().DisplayText
                With CTTrading.Cmb_Broker_Acc
                    .Items.Clear()
                    For Each oneRec As MLApi_Fut_SpdySSO.TAccData In aAccList
                        .Items.Add(oneRec.AccNo7)
                        ' This runs inside the loop, so the selection and SetAccountCode are
                        ' repeated after each item is added. The saved account wins as soon as it
                        ' appears in the list. Until then the first item is selected.
                        If .FindStringExact(My.Settings.Broker_Acc) = -1 Then   '判斷載入有無存檔固定欄位，無資訊固定在第一筆資料
                            .Text = .Items.Item(0)
                        Else
                            .Text = .Items.Item(.FindStringExact(My.Settings.Broker_Acc))
                        End If
                        SetAccountCode(.Text)
                        CTTrading.Log_Add("API", $"{BrokerName}3.期貨帳號 :  {oneRec.DisplayText}", False, False)
                        CTLogin.Add_LoadMsg($"3.期貨帳號 : CName: {oneRec.CName}, AccNo: {oneRec.AccNo}")
                        ' Runs for every account record, so the certificate status that remains is
                        ' the one from the last record.
                        CheckAndSetBrokerCertificate(oneRec.DisplayText)
                    Next oneRec
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Expects text of the form a-b-status and compares the trimmed third part with the success
    ''' text exactly. Text with fewer than three dash-separated parts leaves the certificate status
    ''' unchanged. Any exception is swallowed.
    ''' </summary>
    Private Sub CheckAndSetBrokerCertificate(displayText As String)
        Try
            Dim parts As String() = displayText.Split("-"c)

            ' 確認有三個部分，第三部分應為具體狀態訊息
            If parts.Length > 2 Then
                ' SetDisConnect compares Btn_Broker_Cast.Text with the same 無效憑證 text passed
                ' below. An invalid certificate therefore also blocks automatic reconnection.
                Dim certificateValid As Boolean = parts(2).Trim() = "Server憑證檢核成功!"

                ' 調用 CTTrading 的 SetBrokerCast 方法來設定憑證狀態和提示訊息
                CTTrading.SetBrokerCast(certificateValid, If(certificateValid, "有效憑證", "無效憑證"))
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A drop calls SetDisConnect with the Boolean False. Passed to the String parameter, it
    ''' becomes the text "False", which SetLoginStatus treats as a lost trade connection. TxConn is
    ''' updated last, and order, cancel and amendment methods check it first.
    ''' </summary>
    Private Sub MasterFutTradeAPI_OnConnEvent(ByVal sender As Object, ByVal aIsConn As Boolean)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of Object, Boolean)(AddressOf MasterFutTradeAPI_OnConnEvent), sender, aIsConn)
            Else
                CTTrading.Log_Add("API", $"{BrokerName}4.交易連線 : {If(aIsConn, "已連線", "未連線")}", False, False)
                CTLogin.Add_LoadMsg($"4.交易連線 : {If(aIsConn, "已連線", "未連線")}")
                If aIsConn = False Then
                    SetDisConnect(aIsConn)
                End If
                TxConn = aIsConn
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Login counts as successful only once the query connection is up, not the trade connection. A
    ''' True here marks the login as good and starts the first inventory read. A False only clears
    ''' GWQryConn, which stops further queries.
    ''' </summary>
    Private Sub MasterFutTradeAPI_OnGWQryConnEvent(ByVal sender As Object, ByVal aIsConn As Boolean)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of Object, Boolean)(AddressOf MasterFutTradeAPI_OnGWQryConnEvent), sender, aIsConn)
            Else
                CTTrading.Log_Add("API", $"{BrokerName}5.GW查詢連線 : {If(aIsConn, "已連線", "未連線")}", False, False)
                CTLogin.Add_LoadMsg($"5.GW查詢連線 : {If(aIsConn, "已連線", "未連線")}")
                GWQryConn = aIsConn
                If aIsConn Then
                    SetLoginStatus(True, "登入成功")
                    SetLoginSuccess()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SetLoginStatus(bSuccess As Boolean, sMsg As String)
        ' Profit polling (every Broker_APISeconds s) runs only while the connection is reported good.
        Timer_ReturnProfit.Enabled = bSuccess
        ' The "False" text from a connection drop is not logged here, because the connection
        ' handler has already logged that drop.
        If sMsg <> "False" Then
            CTTrading.Log_Add(If(bSuccess = True, "系統", "異常"), BrokerName + sMsg, False, False)
        End If

        CTTrading.SetBrokerConnectStatus(bSuccess)
        ' Login-form messages are shown while LoginState is False: it is set once a bad-credentials
        ' failure has been shown there, so the drop that follows it is not reported over it. A drop
        ' ("False") shows as the trade connection being down.
        If CTLogin.Visible = True And LoginState = False Then
            If bSuccess Then
                CTLogin.Add_LoadMsg($"驗證登入中......")
            End If
            If bSuccess = False Then
                CTLogin.LoginFail(If(sMsg = "False", "交易連線 : 未連線", sMsg))
            End If
        End If
    End Sub
    ''' <summary>
    ''' The account number from the selected combo text is stored here. Order and query methods use
    ''' the combo index instead.
    ''' </summary>
    Public Sub SetAccountCode(accountNo As String)
        AccountCode = accountNo
    End Sub
    Public Function GetAccountCode() As String
        Return AccountCode
    End Function
    ''' <summary>
    ''' Loads the account settings and then asks for the open positions. The read goes through the
    ''' throttle, so if a read ran less than 15 seconds ago it waits in the queue.
    ''' </summary>
    Sub SetLoginSuccess()
        CTTrading.SetAccListINI()
        CTTrading.Log_Add("系統", BrokerName + "取得當前未平倉數", False, True)
        EnqueueReadRequest("ReadInventory", AddressOf GetAccountOrder) '庫存
    End Sub
    ''' <summary>
    ''' Earliest time the next read may run. It starts at MinValue, so the first request runs at
    ''' once.
    ''' </summary>
    Dim NextAllowedTime As DateTime = DateTime.MinValue
    Private ReadRequestQueue As New Queue(Of PendingRequest)
    Public Class PendingRequest
        Public Property Type As String
        Public Property Action As Action
    End Class
    ''' <summary>
    ''' Runs the request at once when the 15-second window has passed and then starts a new window.
    ''' Otherwise it queues the request, unless one of the same type is already waiting. For
    ''' example, a second ReadProfitLoss 5 seconds after the first is queued once, and any further
    ''' ReadProfitLoss within those 10 seconds is dropped.
    ''' </summary>
    Public Sub EnqueueReadRequest(reqType As String, reqAction As Action)
        Try
            If DateTime.Now >= NextAllowedTime Then
                reqAction.Invoke()
                NextAllowedTime = DateTime.Now.AddSeconds(15)
            Else
                Dim exists = ReadRequestQueue.Any(Function(r) r.Type = reqType)
                If Not exists Then
                    ReadRequestQueue.Enqueue(New PendingRequest With {
                        .Type = reqType,
                        .Action = reqAction
                    })
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private WithEvents PollingTimer As New Timer With {.Interval = 1000}
    Private lblCountdown As New Label
    ''' <summary>
    ''' Every second it runs at most one queued read once the window has passed, and then starts a
    ''' new 15-second window. It also shows the countdown label while waiting or while requests are
    ''' queued. Reads run in the order they were queued.
    ''' </summary>
    Private Sub PollingTimer_Tick(sender As Object, e As EventArgs) Handles PollingTimer.Tick
        Try
            Dim remainingSeconds As Double = (NextAllowedTime - DateTime.Now).TotalSeconds

            If remainingSeconds <= 0 AndAlso ReadRequestQueue.Any() Then
                Dim nextReq = ReadRequestQueue.Dequeue()
                nextReq.Action.Invoke()
                NextAllowedTime = DateTime.Now.AddSeconds(15)
                remainingSeconds = 15
            End If

            ' 顯示等待資訊
            If remainingSeconds > 0 OrElse ReadRequestQueue.Any() Then
                CTTrading.lblCountdown.Visible = True
                ' Rounds the remaining time up to whole seconds, so 14.2 s shows as 15. A negative
                ' remainder shows as 0.
                CTTrading.lblCountdown.Text = $"台新API查庫存損益需等待：{Math.Max(0, CInt(Math.Ceiling(remainingSeconds)))} 秒"
            Else
                CTTrading.lblCountdown.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ReadInventory()
        GetAccountOrder()
    End Sub

    Public Sub ReadProfitLoss()
        GetAccountMoney()
    End Sub

    ''' <summary>
    ''' Marks the connection as down, then starts the reconnection timer. The timer is not started
    ''' while the login form is showing or while the certificate is marked invalid. Starting it only
    ''' when it is not already enabled keeps its current interval, which may be the 3-minute one.
    ''' </summary>
    Public Sub SetDisConnect(Msg As String)
        SetLoginStatus(False, Msg)
        If CTLogin.Visible Then
            Exit Sub
        End If
        If CTTrading.Btn_Broker_Cast.Text = "無效憑證" Then
            Exit Sub
        End If
        If Not Timer_Disconnection.Enabled Then
            Timer_Disconnection.Start()
        End If
    End Sub

    ''' <summary>
    ''' Sends a new order for the row's symbol. The sign of DifOrderQty gives the side and its
    ''' absolute value the quantity. The price comes from GetPrice, and the 委託方式 column gives both
    ''' the price type and the time in force. If the send fails, the log shows the returned order
    ''' number.
    ''' </summary>
    Public Sub SetSendOrder(GroupDt As DataRow, DifOrderQty As Short, OPrice As Double, bColse As Boolean)
        Try
            If TxConn = False Then
                Exit Sub
            End If

            Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex
            Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
            Dim buySell As String = If(DifOrderQty > 0, "B", "S")
            Dim ErrMs As String = ""
            Dim price As String = GetPrice(GroupDt, DifOrderQty, OPrice, bColse)
            '新倉	單式	 TradingSessionID	+	Account	+	Price	+	Symbol	+	OrderQty	+	Market	+	Side	+	OrderType	+	TimeInForce	+	PositionEffect	TAIFEXAuto	0	Y
            Dim FutOrder As NewOrderMessage = New NewOrderMessage
            FutOrder.AccountFlag = "1"
            ' GetPrice returns text; it is parsed as Decimal and converted to Double. Text that
            ' cannot be parsed throws, and the Catch logs the order as failed.
            FutOrder.Price = Convert.ToDouble(Decimal.Parse(price))
            FutOrder.Symbol = GroupDt("代碼")
            FutOrder.OrderQty = Math.Abs(DifOrderQty)
            FutOrder.Market = SpeedyAPI.MarketEnum.mFutures
            FutOrder.Side = GetbuySell(buySell)
            FutOrder.OrderType = GetpriceType(GroupDt("委託方式"))
            FutOrder.TimeInForce = GettimeInForce(GroupDt("委託方式"))
            FutOrder.PositionEffect = GetorderType(If(bColse, "Close", "New"))
            FutOrder.TradingSessionID = TradingSessionIDEnum.tsAuto  'API 已自動帶入

            Dim orderNO As String = ""
            If fMasterFutTradeAPI.SendNewOrder(FutOrder, Acc, ErrMs, orderNO) = False Then
                CTTrading.Log_Add("API", $"{BrokerName}新單送單失敗!({orderNO})", False, False)
            Else
                CTTrading.Log_Add("API", $"{BrokerName}新單送單!({orderNO})", False, False)
            End If

        Catch ex As Exception
            CTTrading.Log_Add("異常", BrokerName & "[下單] 委託失敗，" & ex.Message, False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Closes at market: a range-market IOC order with price 0 and quantity |DifOrderQty|. Whether
    ''' it opens or closes is decided from the current inventory (see GetorderType with a symbol).
    ''' </summary>
    Public Sub SetSendOrder(ByVal ObjectDt As DataRow, DifOrderQty As Short)
        Try
            If TxConn = False Then
                Exit Sub
            End If
            '市價單平倉
            Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex
            Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
            Dim buySell As String = If(DifOrderQty > 0, "B", "S")
            Dim ErrMs As String = ""
            '新倉	單式	 TradingSessionID	+	Account	+	Price	+	Symbol	+	OrderQty	+	Market	+	Side	+	OrderType	+	TimeInForce	+	PositionEffect	TAIFEXAuto	0	Y
            Dim FutOrder As NewOrderMessage = New NewOrderMessage
            FutOrder.AccountFlag = "1"
            FutOrder.Price = Convert.ToDouble(Decimal.Parse(0))
            FutOrder.Symbol = ObjectDt("代碼")
            FutOrder.OrderQty = Math.Abs(DifOrderQty)
            FutOrder.Market = SpeedyAPI.MarketEnum.mFutures
            FutOrder.Side = GetbuySell(buySell)
            FutOrder.OrderType = GetpriceType("範圍市價")
            FutOrder.TimeInForce = GettimeInForce("IOC")
            FutOrder.PositionEffect = GetorderType(ObjectDt("代碼"), DifOrderQty)
            FutOrder.TradingSessionID = TradingSessionIDEnum.tsAuto  'API 已自動帶入

            Dim orderNO As String = ""
            If fMasterFutTradeAPI.SendNewOrder(FutOrder, Acc, ErrMs, orderNO) = False Then
                CTTrading.Log_Add("API", $"{BrokerName}新單送單失敗!({orderNO})", False, False)
            Else
                CTTrading.Log_Add("API", $"{BrokerName}新單送單!({orderNO})", False, False)
            End If

        Catch ex As Exception
            CTTrading.Log_Add("異常", BrokerName & "[下單] 平倉委託失敗，" & ex.Message, False, True)
        End Try
    End Sub
    ''' <summary>
    ''' 刪單路由（CTTrading.GetBrokerAPIHandler_SendOrder_CloseOrder）：同 Btn_DelOrder_Click。
    ''' </summary>
    Public Sub SetCancelOrder(orderNO As String, symbID As String)
        Btn_DelOrder_Click(orderNO, symbID)
    End Sub
    ''' <summary>
    ''' Cancels the order by ID on the futures market for the selected account. Only a failed send
    ''' is logged, with the returned message.
    ''' </summary>
    Private Sub Btn_DelOrder_Click(orderNO As String, symbID As String)
        If TxConn = False Then
            Exit Sub
        End If
        Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex
        Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
        Dim ErrMs As String = ""
        Dim Cancel As SpeedyAPI.CancelOrderMessage = New SpeedyAPI.CancelOrderMessage
        Cancel.OrderID = orderNO
        Cancel.Symbol = symbID
        Cancel.Market = SpeedyAPI.MarketEnum.mFutures
        Dim RetMsg As String = ""
        If fMasterFutTradeAPI.SendDelOrder(Cancel, Acc, ErrMs.Trim, RetMsg) = False Then
            CTTrading.Log_Add("API", $"{BrokerName}刪單送單失敗!({RetMsg})", False, False)
        End If
    End Sub
    ''' <summary>
    ''' Sends an amendment that sets the order quantity to ChgQty. The side is always buy and the
    ''' order is sent as range-market ROD, whatever the original order was.
    ''' </summary>
    Private Sub Btn_ChgQOrder_Click(orderNO As String, symbID As String, ChgQty As Short)

        If TxConn = False Then
            Exit Sub
        End If
        Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex
        Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
        Dim ErrMs As String = ""
        Dim BSType As String = "B"
        Dim ReplaceOrder As ReplaceOrderMessage = New ReplaceOrderMessage
        ReplaceOrder.OrderID = orderNO.Trim
        ReplaceOrder.Symbol = symbID
        ReplaceOrder.Side = GetbuySell(BSType)
        ReplaceOrder.Market = SpeedyAPI.MarketEnum.mFutures
        ReplaceOrder.OrderQty = Integer.Parse(ChgQty)
        ReplaceOrder.OrderType = GetpriceType("範圍市價")
        ReplaceOrder.TimeInForce = GettimeInForce("ROD")
        If fMasterFutTradeAPI.SendChgOrder(ReplaceOrder, Acc, "", ErrMs) = False Then
            CTTrading.Log_Add("API", $"{BrokerName}減量送單失敗!({ErrMs})", False, False)
        End If
    End Sub
    ''' <summary>
    ''' Sends an amendment that sets the order price to the value passed as ChgQty, with the same
    ''' fixed buy side, range-market type and ROD as the quantity amendment.
    ''' </summary>
    Private Sub Btn_ChgPOrder_Click(orderNO As String, symbID As String, ChgQty As Decimal)
        If TxConn = False Then
            Exit Sub
        End If
        Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex
        Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
        Dim ErrMs As String = ""
        Dim BSType As String = "B"
        Dim ReplaceOrder As New ReplaceOrderMessage
        ReplaceOrder.OrderID = orderNO.Trim
        ReplaceOrder.Symbol = symbID
        ReplaceOrder.Side = GetbuySell(BSType)
        ReplaceOrder.Market = SpeedyAPI.MarketEnum.mFutures
        ReplaceOrder.OrderType = GetpriceType("範圍市價")
        ReplaceOrder.TimeInForce = GettimeInForce("ROD")
        ReplaceOrder.Price = Decimal.Parse(ChgQty)
        If fMasterFutTradeAPI.SendChgOrder(ReplaceOrder, Acc, "", ErrMs) = False Then
            CTTrading.Log_Add("API", $"{BrokerName}改價送單失敗!({ErrMs})", False, False)
        End If
    End Sub

    Private fMasterFutTradeAPI As MasterFutTradeCS.MasterFutTradeAPI
    Public Property TxConn As Boolean
    ''' <summary>
    ''' Set by the query connection event. Every inventory, margin and combination query exits early
    ''' while it is False.
    ''' </summary>
    Public Property GWQryConn As Boolean
    ''' <summary>
    ''' Order reports are re-raised on the UI thread because they update trading grids. Status "2",
    ''' "3" and "11" (success, resting or failure of a new order) go through SetUpdateOrderNO. Status "6", "71"
    ''' and "72" (cancel, partial fill, fill) go through SetUpdateOrderbyNO. Any other status is
    ''' logged and otherwise ignored.
    ''' </summary>
    Private Sub MasterFutTradeAPI_OnResultReportEvent(ByVal aReportData As MasterFutTradeCS.TReportData)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of MasterFutTradeCS.TReportData)(AddressOf MasterFutTradeAPI_OnResultReportEvent), aReportData)
        Else
            Dim DelQty As Integer = aReportData.DelQty
            Dim DealTime As String = aReportData.DealTime
            Dim CumQty As Integer = aReportData.CumQty
            Dim DealPrice As String = aReportData.DealPrice
            Dim OrderTime As String = aReportData.OrderTime
            Dim OrderPrice As Double = aReportData.OrderPrice
            Dim OrderQty As Integer = aReportData.OrderQty
            Dim OriginalQty As Integer = aReportData.OriginalQty
            Dim Message As String = aReportData.Message
            Dim TimeInForce As TimeInForceEnum = aReportData.TimeInForce
            Dim PriType As OrderTypeEnum = aReportData.PriType
            Dim SegMkt As String = aReportData.SegMkt
            Dim UserDefine As String = aReportData.UserDefine
            Dim PositionEffect As PositionEffectEnum = aReportData.PositionEffect
            Dim BSType As SideEnum = aReportData.BSType
            Dim StrikeP As Double = aReportData.StrikeP
            Dim CallPut As EventTypeEnum = aReportData.CallPut
            Dim Month As String = aReportData.Month
            Dim Symbol As String = aReportData.Symbol
            Dim Market As MarketEnum = aReportData.Market
            Dim acc As String = aReportData.AccNo7
            Dim OrderID As String = aReportData.OrderID
            Dim OrderStatus As String = aReportData.OrderStatus
            ' Builds the symbol ID from the product symbol, the month code for the last two
            ' characters of Month, and the fourth character of Month. This is the same order as
            ' SYMBID in inventory results. For a six-character Month, the last two characters are
            ' the same as Substring(4,2).
            Dim SymbID As String = Symbol & CTTradingModule2.GetSymbMonthCode(Strings.Right(Month, 2)) & Mid(Month, 4, 1)
            Dim reBSType As String = GetRebuySell(BSType)
            Dim rePriType As String = GetRePriceType(PriType)
            Dim rePrice As String = DealPrice.ToString
            Dim reQty As String = OrderQty.ToString
            ' A signed quantity: the order quantity stays positive for a buy and is negated for a
            ' sell, so a sell of 3 gives -3.
            Dim reBS As Short = GetBSvalue(reBSType, reQty)
            Dim reMessage As String = If(Message Is Nothing, "", Message.ToString)
            ' Translates the status code into the Chinese status text that the trading grid works
            ' with. An unknown code is passed on unchanged.
            Dim reStatus As String = GetOrderStatue(OrderStatus)
            CTTrading.Log_Add("API", $"{BrokerName}期貨交易即時結果回報!({reMessage})", False, False)
            '【Case】1. 送單成功，2. 改單成功，3. (刪單成功)  'API須留定委託Map，判斷為改單則會要更新Map內容用，有需要連線模組才要。
            Select Case OrderStatus
                Case "2", "3", "11"
                    CTTrading.SetUpdateOrderNO(reStatus, SymbID, rePriType, reBSType, OrderID, rePrice, reBS, 0, CumQty, reMessage.ToString)
                Case "6", "71", "72"
                    CTTrading.SetUpdateOrderbyNO(reStatus, SymbID, OrderID, DealPrice, reBS, reMessage.ToString)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Converts the API side back to "B" or "S". Any value other than sell becomes "B".
    ''' </summary>
    Function GetRebuySell(ByVal value As SideEnum) As String
        Select Case value
            Case SideEnum.sBuy
                Return "B"
            Case SideEnum.sSell
                Return "S"
            Case Else
                Return "B"
        End Select
    End Function
    ''' <summary>
    ''' Converts the API order type back to the display text. Any value not listed becomes 範圍市價.
    ''' </summary>
    Function GetRePriceType(ByVal value As OrderTypeEnum) As String
        Select Case value
            Case OrderTypeEnum.otLimit
                Return "限價"
            Case OrderTypeEnum.otMarket
                Return "市價"
            Case OrderTypeEnum.otMarketWithProtection
                Return "範圍市價"
            Case Else
                Return "範圍市價"
        End Select
    End Function
    ''' <summary>
    ''' Empty text gives 0. Otherwise the text is truncated to a whole number and negated for any
    ''' side other than "B". For example, ("S", "2") gives -2.
    ''' </summary>
    Public Function GetBSvalue(BS As String, quantity As String) As Short
        Dim x As Short = If(quantity = "", 0, Int(quantity))
        Return If(BS = "B", x, -x)
    End Function
    Public Function GetOrderStatue(ByVal value As String) As String
        Select Case value
            Case "2"
                Return "成功"
            Case "3"
                Return "預掛"
            Case "6"
                Return "刪單"
            Case "71"
                Return "部分成交"
            Case "72"
                Return "成交"
            Case "11"
                Return "失敗"
            Case Else
                Return value
        End Select
    End Function
    ''' <summary>
    ''' Returns the order price as text. It returns "0" when a close should go at market, and for
    ''' any non-limit 委託方式. A limit order uses the given price, moved toward the market by 讓點 points
    ''' when 讓點Switch is on. If a column cannot be read, the Catch returns the price unchanged.
    ''' </summary>
    Public Function GetPrice(GroupDt As DataRow, DifOrderQty As Short, price As Double, bClose As Boolean) As String
        Try
            If bClose AndAlso Convert.ToBoolean(GroupDt("市價平倉Switch")) = True Then
                Return 0
            End If
            '讓點
            If GroupDt("委託方式").ToString = "L" Then
                If Convert.ToBoolean(GroupDt("讓點Switch")) Then
                    Dim bouncePoint As Double = Convert.ToDouble(GroupDt("讓點"))
                    Dim pr As Double
                    ' A buy raises the price and a sell lowers it, which makes a fill more likely.
                    ' For example, 17000 with 讓點 2 gives 17002 for a buy and 16998 for a sell.
                    If DifOrderQty > 0 Then
                        pr = price + bouncePoint    '現在加底限
                    Else
                        pr = price - bouncePoint    '現在扣上限
                    End If
                    Return pr.ToString
                Else
                    Return price.ToString
                End If
            Else
                Return 0
            End If
        Catch ex As Exception
            Return price.ToString
        End Try

    End Function
    ''' <summary>
    ''' Sends an inventory query for the selected account. The result arrives later in the success
    ''' or failure event, not from this call.
    ''' </summary>
    Public Sub GetAccountOrder()
        If GWQryConn = False Then
            Exit Sub
        End If
        ' From 15:00 until the night session closes at 05:00 the after-hours query kind is used
        ' instead of the day-session one. The same cutoff is used in GetAccountMoney.
        If DateTime.Now.TimeOfDay >= TimeSpan.Parse("15:00:00") OrElse DateTime.Now.TimeOfDay < TimeSpan.Parse("05:00:00") Then
            GetAccountOrder_Aft()
        Else
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of String)(Sub() GetAccountOrder()))
            Else
                Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex

                Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
                Dim ErrMs As String = String.Empty
                If fMasterFutTradeAPI.SendGWQry(MLApi_Fut_GWQrySSO.TQryKind.ckBal, Acc.AccNo7, ErrMs) = False Then
                    CTTrading.Log_Add("API", $"查詢庫存彙總失敗 : {ErrMs}", False, False)
                End If
            End If
        End If
    End Sub
    Private Sub GetAccountOrder_Aft()
        If GWQryConn = False Then
            Exit Sub
        End If
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(Sub() GetAccountOrder_Aft()))
        Else
            Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex

            Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
            Dim ErrMs As String = String.Empty
            If fMasterFutTradeAPI.SendGWQry(MLApi_Fut_GWQrySSO.TQryKind.ckBalAft, Acc.AccNo7, ErrMs) = False Then
                CTTrading.Log_Add("API", $"查詢庫存彙總(盤後盤)失敗 : {ErrMs}", False, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows zero USD balances first. The NTD figures are written when the margin result arrives. A
    ''' failed send is not logged here; failures reported later by the API are logged by the failure
    ''' event.
    ''' </summary>
    Public Sub GetAccountMoney()
        If GWQryConn = False Then
            Exit Sub
        End If

        CTTrading.Update_Acc_Money("USD", 0, 0, 0)

        If DateTime.Now.TimeOfDay >= TimeSpan.Parse("15:00:00") OrElse DateTime.Now.TimeOfDay < TimeSpan.Parse("05:00:00") Then
            GetAccountMoney_Aft()
        Else
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of String)(Sub() GetAccountMoney()))
            Else
                Dim ErrMs As String = String.Empty
                Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex

                Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
                If fMasterFutTradeAPI.SendGWQry(MLApi_Fut_GWQrySSO.TQryKind.ckMarginTmp, Acc.AccNo7, ErrMs) = False Then
                End If
            End If
        End If
    End Sub
    Private Sub GetAccountMoney_Aft()
        If GWQryConn = False Then
            Exit Sub
        End If
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(Sub() GetAccountMoney_Aft()))
        Else
            Dim ErrMs As String = String.Empty
            Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex

            Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
            If fMasterFutTradeAPI.SendGWQry(MLApi_Fut_GWQrySSO.TQryKind.ckMarginAft, Acc.AccNo7, ErrMs) = False Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each tick asks for a margin/profit read only on trading days and only while the connect
    ''' button is checked. The read goes through the throttle under the ReadProfitLoss type, so
    ''' ticks faster than 15 seconds queue at most one such read.
    ''' </summary>
    Private Sub Timer_ReturnProfit_Tick(sender As Object, e As EventArgs) Handles Timer_ReturnProfit.Tick
        ' 每次觸發時依設定秒數更新間隔，下一次觸發生效
        If Timer_ReturnProfit.Interval <> My.Settings.Broker_APISeconds * 1000 Then Timer_ReturnProfit.Interval = My.Settings.Broker_APISeconds * 1000
        If GetHoliday() Then
            Exit Sub
        End If
        If CTTrading.Btn_Broker_Connect.Checked Then
            EnqueueReadRequest("ReadProfitLoss", AddressOf GetAccountMoney) '權益
        End If

    End Sub
    ''' <summary>
    ''' VB evaluates And before Or, so Holiday is True in any of four cases: Saturday after 05:00,
    ''' all of Sunday, Monday before 07:00, or any day between 05:00 and 08:00. The HH:mm text has
    ''' leading zeros, so comparing it as a string follows clock order. For example, Saturday 04:30
    ''' is not a holiday, but Saturday 06:00 is.
    ''' </summary>
    Function GetHoliday() As Boolean
        Dim Holiday As Boolean = False
        Dim dt As DateTime = New DateTime(Today.Year, Today.Month, Today.Day)
        Dim iWKD As Short = Weekday(dt)
        'Weekday 1=星期天，2=星期一 ... 7=星期六
        Holiday = iWKD = 7 And Format(Now, "HH:mm") > "05:00" Or
                   iWKD = 1 Or
                   iWKD = 2 And Format(Now, "HH:mm") < "07:00" Or
                   Format(Now, "HH:mm") > "05:00" And Format(Now, "HH:mm") < "08:00"
        Return Holiday
    End Function
    ''' <summary>
    ''' Logs a query failure with a label chosen by query kind. A kind not listed gets the generic
    ''' failure label.
    ''' </summary>
    Private Sub MasterFutTradeAPI_OnGWQryResFailEvent(ByVal sender As Object, ByVal aAccNo7 As String, ByVal aQryKind As MLApi_Fut_GWQrySSO.TQryKind, ByVal aErrMsg As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Object, String, TQryKind, String)(AddressOf MasterFutTradeAPI_OnGWQryResFailEvent), sender, aAccNo7, aQryKind, aErrMsg)
        Else
            Dim Msg As String = ""
            Select Case aQryKind
                Case MLApi_Fut_GWQrySSO.TQryKind.ckBal
                    Msg = "查詢庫存結果!"
                Case MLApi_Fut_GWQrySSO.TQryKind.ckBalAft
                    Msg = "查詢庫存(盤後盤)結果!"
                Case MLApi_Fut_GWQrySSO.TQryKind.ckMarginTmp
                    Msg = "查保證金結果!"
                Case MLApi_Fut_GWQrySSO.TQryKind.ckMarginAft
                    Msg = "查保證金(盤後盤)結果!"
                Case MLApi_Fut_GWQrySSO.TQryKind.ckOptCombo
                    Msg = "保證金組合試算結果!"
                Case MLApi_Fut_GWQrySSO.TQryKind.cdOptCombo
                    Msg = "執行全拆平組結果結果!"
                Case Else
                    Msg = "查詢失敗!"
            End Select
            CTTrading.Log_Add("API", $"{BrokerName}{Msg} : {aErrMsg}", False, False)
        End If
    End Sub
    ''' <summary>
    ''' Handles query results by kind. Inventory results update positions and fBalList. Margin
    ''' results update the per-account margin entry and the NTD balances. Full split results are
    ''' only logged. Each block swallows its own exceptions, so a bad record stops only that block.
    ''' </summary>
    Private Sub MasterFutTradeAPI_OnGWQryResSuccEvent(ByVal sender As Object, ByVal aAccNo7 As String, ByVal aQryKind As MLApi_Fut_GWQrySSO.TQryKind, ByVal aResList As Object)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Of Object, String, TQryKind, Object)(AddressOf MasterFutTradeAPI_OnGWQryResSuccEvent), sender, aAccNo7, aQryKind, aResList)
            Else
                Select Case aQryKind
                    Case TQryKind.ckBal, TQryKind.ckBalAft
                        Try
                            ' For each record in the result, DoRef is raised on every existing
                            ' entry. A result of 3 records with 2 existing entries gives 6 rounds
                            ' of notifications. A result that is not a TBalLSS2 makes TryCast
                            ' return Nothing, and the Catch skips this step.
                            For Each oneRec As MasterFutTradeCS.TBalRec2 In TryCast(aResList, MasterFutTradeCS.TBalLSS2)
                                For Each oneBal As TBal In fBalList
                                    oneBal.DoRef()
                                Next oneBal
                            Next oneRec
                        Catch
                        End Try
                        Try
                            ' Posted with BeginInvoke, so the records are applied after this
                            ' handler returns, on the UI thread.
                            Me.BeginInvoke(New Action(Sub()
                                                          Try
                                                              Dim BalLSS As MasterFutTradeCS.TBalLSS2 = TryCast(aResList, MasterFutTradeCS.TBalLSS2)
                                                              For Each oneRec As MasterFutTradeCS.TBalRec2 In BalLSS
                                                                  Dim SYMBOL As String = oneRec.原碼商品
                                                                  Dim NewSymb As String = ChangeSymb(oneRec.商品代碼)
                                                                  Dim MON As String = oneRec.交割月
                                                                  ' The fourth character of 交割月 gives the month part
                                                                  ' and the fifth and sixth give the year part. A 交割月
                                                                  ' shorter than six characters throws, and the rest
                                                                  ' of this result is skipped.
                                                                  Dim MT As String = MON.Substring(3, 1)
                                                                  Dim YR As String = MON.Substring(4, 2)
                                                                  '       商品     +    年份代碼    +    月份
                                                                  Dim SYMBID As String = NewSymb + CTTradingModule2.GetSymbMonthCode(YR) + MT
                                                                  Dim bSType As String = oneRec.BSType
                                                                  ' 庫存口數 is converted to Short, and a sell-side record
                                                                  ' is negated, so short positions are stored as
                                                                  ' negative quantities.
                                                                  Dim qty As Short = GetSideQty(bSType, CShort(oneRec.庫存口數))
                                                                  Dim cost As Decimal = CTTrading.FormatPrice(oneRec.庫存均價)
                                                                  CTTrading.Update_Acc_Qty(SYMBID, cost, qty, False)
                                                                  fBalList.Add(New TBal With {.AccNo7 = aAccNo7, .BalRec = oneRec})
                                                              Next oneRec
                                                              For Each oneBal As TBal In fBalList
                                                                  oneBal.DoRef()
                                                              Next oneBal
                                                          Catch
                                                          End Try
                                                      End Sub))
                        Catch
                        End Try
                    Case TQryKind.ckMarginTmp, TQryKind.ckMarginAft
                        Try
                            Me.BeginInvoke(New Action(Sub()
                                                          Try
                                                              Dim MarginRec As MLApi_Fut_GWQrySSO.TMarginRec = TryCast(aResList, MLApi_Fut_GWQrySSO.TMarginRec)
                                                              ' One entry per account. The first result for an
                                                              ' account creates it, and later results replace its
                                                              ' record.
                                                              Dim OneMargin As TMargin = (From z As TMargin In fMarginList Where z.AccNo7 = aAccNo7).FirstOrDefault
                                                              If OneMargin Is Nothing Then
                                                                  OneMargin = New TMargin With {.AccNo7 = aAccNo7, .MarginRec = MarginRec}
                                                                  fMarginList.Add(OneMargin)
                                                              Else
                                                                  OneMargin.MarginRec = MarginRec
                                                              End If

                                                              Dim MarginAvail As String = OneMargin.MarginRec.可動用保證金
                                                              Dim Equity As String = OneMargin.MarginRec.權益總值
                                                              Dim Change As String = OneMargin.MarginRec.未沖銷期貨浮動損益
                                                              Dim YesterdayEq As String = OneMargin.MarginRec.昨權益總值
                                                              '當日損益  
                                                              Dim profitLoss As String = Int(Equity) - Int(YesterdayEq)
                                                              CTTrading.Update_Acc_Money("NTD", Equity, Change, profitLoss.ToString)
                                                              OneMargin.DoRef()
                                                          Catch
                                                          End Try
                                                      End Sub))
                        Catch
                        End Try
                    Case TQryKind.ckOptCombo
                        Try
                            Dim OptComboLSS As MLApi_Fut_GWQrySSO.TOptComboLSS = TryCast(aResList, MLApi_Fut_GWQrySSO.TOptComboLSS)
                            Me.BeginInvoke(New Action(Sub()
                                                      End Sub))
                        Catch
                        End Try
                    Case TQryKind.cdOptCombo
                        CTTrading.Log_Add("API", $"執行全拆平組結果 : {aResList}", False, False)
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Turns a position side and size into a signed quantity. Only "S" is negated; any other side,
    ''' including an empty one, stays positive.
    ''' </summary>
    Function GetSideQty(side As String, qty As Short) As Int16
        If side = "S" Then
            Return qty * -1
        Else
            Return qty
        End If
    End Function
    ''' <summary>
    ''' While the broker status reads disconnected, each tick counts another attempt and passes
    ''' False to SetReatart_Acc_Qty_forYuanfu. The timer keeps running until the status reads
    ''' connected.
    ''' </summary>
    Private Sub Timer_Disconnection_Tick(sender As Object, e As EventArgs) Handles Timer_Disconnection.Tick
        Dim connected As Boolean = True
        Select Case CTTrading.GetBrokerConnectStatus()
            Case False
                SetSumDisConnectCount()
                CTTrading.SetReatart_Acc_Qty_forYuanfu(False)
            ' connected is True, so this arm runs once the broker status reads connected. It
            ' stops the retry timer and puts its interval back to 30 s, undoing the 3-minute
            ' slowdown set after repeated failures.
            Case connected
                Timer_Disconnection.Stop()
                Timer_Disconnection.Interval = 30000
        End Select
    End Sub
    Dim DisConnectCount As Short = 0
    ''' <summary>
    ''' Logs attempts 1 to 10. The 11th attempt resets the count to 0 and slows the timer to every 3
    ''' minutes, so the count goes through 1 to 10 again at the slower rate. The alert is only
    ''' logged when CheckTimeRepeat allows it.
    ''' </summary>
    Public Sub SetSumDisConnectCount()
        DisConnectCount += 1
        If DisConnectCount <= 10 Then
            CTTrading.Log_Add("API", BrokerName + My.Settings.Broker_Acc + "-API連線中斷，第" & DisConnectCount & "次執行重新連線!", False, False)
        Else
            DisConnectCount = 0
            Timer_Disconnection.Interval = 180000 ' 三分鐘
            Dim Msg As String = BrokerName + My.Settings.Broker_Acc + "-無法順利完成連線，系統將改為每3分鐘執行一次重新連線!"
            If CTTrading.CheckTimeRepeat(Msg) Then CTTrading.Log_Add("異常", Msg, True, True)
        End If

    End Sub

    ''' <summary>
    ''' Asks the API for a recovery of trading data. Completion or failure is reported later through
    ''' the recover event.
    ''' </summary>
    Private Sub BbtnRecover_Click()
        If TxConn = False Then
            Exit Sub
        End If
        fMasterFutTradeAPI.DoRecover()
    End Sub
    Private Sub MasterFutTradeAPI_OnRecoverEvent(ByVal sender As Object, ByVal aIsFinished As Boolean, ByVal aErrMsg As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Object, Boolean, String)(AddressOf MasterFutTradeAPI_OnRecoverEvent), sender, aIsFinished, aErrMsg)
        Else
            If aIsFinished Then
                CTTrading.Log_Add("API", "期貨交易回補完成", False, False)
            Else
                CTTrading.Log_Add("API", $"期貨交易回補失敗 : {aErrMsg}", False, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Requests a margin combination estimate for the account's AccNo, not its AccNo7. IncMon is
    ''' always "Y" because Not True is False. The result arrives in the success event under
    ''' ckOptCombo.
    ''' </summary>
    Private Sub BtnDoComQueryB_Click()
        If GWQryConn = False Then
            Exit Sub
        End If
        Dim ErrMs As String = String.Empty
        Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex
        Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
        Dim IncMon As String = If(Not True, "N", "Y")
        If fMasterFutTradeAPI.SendGWQry_ComBest(MLApi_Fut_GWQrySSO.TQryKind.ckOptCombo, Acc.AccNo, IncMon, ErrMs) = False Then
            CTTrading.Log_Add("API", $"保證金組合試算失敗!({ErrMs})", False, False)
        End If
    End Sub
    ''' <summary>
    ''' Requests a full split of combined positions with the same account number and IncMon as the
    ''' estimate. The result is logged in the success event under cdOptCombo.
    ''' </summary>
    Private Sub BtnDoComBestB_Click()
        If GWQryConn = False Then
            Exit Sub
        End If
        Dim ErrMs As String = String.Empty
        Dim iComboIndex As Integer = CTTrading.Cmb_Broker_Acc.SelectedIndex
        Dim Acc As TAccData = TryCast(AccList(iComboIndex), TAccData)
        Dim IncMon As String = If(Not True, "N", "Y")
        If fMasterFutTradeAPI.SendGWQry_ComBest(MLApi_Fut_GWQrySSO.TQryKind.cdOptCombo, Acc.AccNo, IncMon, ErrMs) = False Then
            CTTrading.Log_Add("API", $"全拆平組失敗!({ErrMs})", False, False)
        End If
    End Sub
    Private Sub ShowContext(ByVal aMsg As String)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String)(AddressOf ShowContext), aMsg)
        End If
    End Sub
End Class

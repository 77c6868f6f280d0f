Imports System.IO.Ports
Imports WebSocket4Net

Imports MasterFutTradeCS

Imports System.Threading
Imports Guna.UI2.WinForms
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Globalization
Imports System.Data.SqlClient

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads received_at from the first object of a JSON array and splits it into a local date and
    ''' a time with milliseconds. Both outputs are cleared first, so any False return leaves them
    ''' empty. That includes a blank message, one not starting with '[', an array with no object, a
    ''' missing or blank received_at, and any parse failure caught below.
    ''' </summary>
    Private Function TryGetSignalLogTime(strMsg As String, ByRef logDate As String, ByRef logTime As String) As Boolean
        logDate = ""
        logTime = ""

        If String.IsNullOrWhiteSpace(strMsg) Then Return False
        If Not strMsg.TrimStart.StartsWith("[") Then Return False

        Try
            Dim arr As JArray = ParseJArrayNoDateConvert(strMsg)
            Dim first As JObject = arr.Children(Of JObject)().FirstOrDefault()
            If first Is Nothing Then Return False

            ' ✅ 以「原始字串」讀取並 Trim
            Dim receivedAtRaw As String = (first.Value(Of String)("received_at") & "").Trim()
            ' Concatenating with "" turns a missing property (Nothing) into "", so a missing key
            ' and a blank value both end here.
            If receivedAtRaw = "" Then Return False

            ' ✅ 直接解析字串 -> DateTimeOffset（建議 AdjustToUniversal + AssumeUniversal）
            Dim dto As DateTimeOffset = DateTimeOffset.Parse(
            receivedAtRaw,
            CultureInfo.InvariantCulture,
            DateTimeStyles.AdjustToUniversal Or DateTimeStyles.AssumeUniversal
        )

            ' ✅ Server(UTC) -> Client(Local)
            Dim minguoDate As DateTime = dto.LocalDateTime

            ' AssumeUniversal treats a stamp without an offset as UTC, and LocalDateTime converts
            ' it to this machine's zone. Example: a time of 01:00:00 with no offset shows as
            ' "09:00:00.000" on a UTC+8 machine. InvariantCulture keeps '/' and ':' as the
            ' separators in every culture.
            logDate = minguoDate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
            logTime = minguoDate.ToString("HH:mm:ss.fff", CultureInfo.InvariantCulture)
            Return True
        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Runs Runing3 only when the stored average price or position differs from the incoming one.
    ''' Elements 3 and 4 of currentValues hold those stored values. The check compares text, so
    ''' "100" and "100.0" count as a change.
    ''' </summary>
    Public Sub ApplyStrategyUpdates(strategy_name As String, avgPrice As String, entry_qty As String, currentValues As String(), UpdateValues As String())
        Try
            ' 若價格或數量不同，先停止 Timer_Runing，執行更新，再重新啟動 Timer_Runing
            Dim does_price_changes As String = currentValues(3)
            Dim does_entry_qty_changes As String = currentValues(4)

            If does_price_changes <> avgPrice OrElse does_entry_qty_changes <> entry_qty Then
                ' The timer stays stopped while Runing3 applies the update, so it raises no tick
                ' in between.
                Timer_Runing.Stop() ' 停止定時器
                Runing3(strategy_name, UpdateValues) ' 執行更新邏輯
                Timer_Runing.Start() ' 若需繼續運行，重新啟動定時器
            End If
        Catch ex As Exception
            ' 異常處理，確保定時器在異常情況下也能重新啟動
            Log_Add("異常", $"策略更新失敗【{strategy_name}】：{ex.Message}", False, False)
            ' Start is also called here, so an exception from Runing3 does not leave the timer
            ' stopped. It is called as well when the exception came from a currentValues array
            ' with fewer than five elements.
            Timer_Runing.Start() ' 確保定時器始終啟動
        End Try
    End Sub
    ''' <summary>
    ''' Unlike ReadFileContent, a missing or unreadable file throws to the caller.
    ''' </summary>
    Public Function ReadFileContent_old1(path As String) As String
        Using stm As New StreamReader(path)
            Return stm.ReadToEnd()
        End Using
    End Function
    ''' <summary>
    ''' Returns "" for a missing file and for any read error, so callers cannot tell those cases
    ''' apart from an empty file.
    ''' </summary>
    Public Function ReadFileContent(path As String) As String
        Try
            If Not File.Exists(path) Then
                Return ""
            End If

            Using stm As New StreamReader(path)
                Return stm.ReadToEnd()
            End Using

        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' False means overwrite: an existing file is replaced and a missing one is created. Nothing is
    ''' caught here, so I/O errors reach the caller.
    ''' </summary>
    Public Sub WriteFileContent(path As String, content As String)
        Using stm As New StreamWriter(path, False)
            stm.Write(content)
        End Using
    End Sub

    Public Sub SetFormatDatetoUTF8()
    End Sub

    ''' <summary>
    ''' Parses with the current culture. Text that does not parse comes back unchanged rather than
    ''' throwing.
    ''' </summary>
    Public Function FormatDateToMinute(dateString As String) As String
        Try
            Return Convert.ToDateTime(dateString).ToString("yyyy/MM/dd HH:mm")
        Catch ex As Exception
            Return dateString
        End Try
    End Function
    ''' <summary>
    ''' The formatted text converts back to Decimal on return, so callers get a number. Input that
    ''' Convert.ToDecimal rejects gives 0.
    ''' </summary>
    Public Function FormatPrice(value As String) As Decimal
        Try
            Return Convert.ToDecimal(value).ToString("G")
        Catch ex As Exception
            Return 0D
        End Try
    End Function
    ''' <summary>
    ''' "0.##" keeps at most two decimals and drops trailing zeros. Example: "12.3456" gives
    ''' "12.35", "5.10" gives "5.1" and "7.00" gives "7". Unparseable input is returned as given.
    ''' </summary>
    Public Function FormatPrice2(value As String) As String
        Try
            ' 將字串轉換為 Decimal
            Dim price As Decimal = Convert.ToDecimal(value)

            ' 使用 String.Format 格式化到小數點後兩位
            Return String.Format("{0:0.##}", price)
        Catch ex As Exception
            ' 格式化失敗時返回原始值
            Return value
        End Try
    End Function

    ''' <summary>
    ''' Decimal keeps the scale of its input, so "12.500" prints as "12.500" before trimming and
    ''' becomes "12.5".
    ''' </summary>
    Public Function FormatPrice3(value As String) As String
        Try
            ' 將字串轉換為 Decimal
            Dim price As Decimal = Convert.ToDecimal(value)

            ' 將 Decimal 轉換為字串
            Dim formattedPrice As String = price.ToString()

            ' 如果包含小數點，則去掉小數點後尾隨的零
            If formattedPrice.Contains(".") Then
                ' Trimming only runs when the text holds '.', so "100" stays "100" instead of
                ' losing its zeros.
                formattedPrice = formattedPrice.TrimEnd("0"c).TrimEnd("."c)
            End If

            Return formattedPrice
        Catch ex As Exception
            ' 格式化失敗時返回原始值
            Return value
        End Try
    End Function

    ''' <summary>
    ''' Copies a strategy's latest entry price, position, profit and maximum lots into its row in
    ''' dt_SignalSetup. Rows.Find needs a primary key on that table, and an unknown strategy name is
    ''' ignored without logging.
    ''' </summary>
    Public Sub UpdateSignalSetup(ByVal strategy_name As String, ByVal entrydate As String, ByVal entry_price As String, ByVal entry_qty As String, netpofit As String, maxQty As String)
        Try
            ' 查找策略名稱對應的數據行
            Dim rowToUpdate As DataRow = dt_SignalSetup.Rows.Find(strategy_name)
            If rowToUpdate Is Nothing Then
                Exit Sub
            End If

            ' 更新「進場均價」欄位
            If rowToUpdate("進場均價") <> entry_price Then
                ' The price is stored before CInt runs. A non-numeric price is therefore still
                ' saved, but the exception that follows skips the remaining columns and is logged
                ' by the Catch.
                rowToUpdate("進場均價") = entry_price

                ' A negative entry price marks a test alert: it is announced and logged as such,
                ' and the value is still stored.
                If CInt(entry_price) < 0 Then
                    '測試訊號
                    NotifyManager.Show(FullTitle, $"交易策略 : {strategy_name}，均價 : {entry_price}", entry_price, False)
                    Log_Add("訊號", $"【交易策略:{strategy_name}，均價:{entry_price}，TradingView快訊測試訊息接收成功】", False, False)
                End If
            End If

            ' 更新「當前部位」欄位
            If rowToUpdate("當前部位") <> entry_qty Then
                rowToUpdate("當前部位") = entry_qty
                ' The entry date changes only together with the position, so a price-only update
                ' keeps the old date.
                rowToUpdate("進場日期") = entrydate
            End If

            If rowToUpdate("目前損益") <> netpofit Then
                rowToUpdate("目前損益") = netpofit
            End If

            If rowToUpdate("最大口數") <> maxQty Then
                rowToUpdate("最大口數") = maxQty
            End If

        Catch ex As Exception
            Log_Add("異常", $"更新策略設定失敗【{strategy_name}】：{ex.Message}", False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Property names become the JSON keys in declaration order: mail, strategy_name, symb_name,
    ''' action. Nothing values serialize as null.
    ''' </summary>
    Public Function ConvertToJSON(usersMail As String, strategyName As String, symbName As String, action As String) As String

        ' 建立一個物件並將參數存入對應的屬性中
        Dim obj = New With {
            .mail = usersMail,
            .strategy_name = strategyName,
            .symb_name = symbName,
            .action = action
        }

        ' 回傳物件的 JSON 表示
        Return JsonConvert.SerializeObject(obj)

    End Function

    ''' <summary>
    ''' Expects at least eight '|'-separated fields and uses fields 3 to 7. Example:
    ''' "a|b|c|D|100|5|1,234|3" gives entry date "D", price "100", profit "5", percent "1234" and
    ''' max lots "3". Fewer fields throw inside the Try and return False, and any outputs assigned
    ''' before the failure keep their values.
    ''' </summary>
    Function Gettradingviewdate(msgstr As String, ByRef entrydate As String, ByRef avgPrice As String, ByRef netpofit As String, ByRef netpercent As String, ByRef maxQty As String) As Boolean
        Dim Result As Boolean = True  ' 初始化 Result

        Try
            Dim msgstrArray As String() = msgstr.Split("|")

            entrydate = msgstrArray(3)
            avgPrice = msgstrArray(4)
            netpofit = msgstrArray(5)
            netpercent = msgstrArray(6)
            netpercent = netpercent.Replace(",", "")
            maxQty = msgstrArray(7)
        Catch ex As Exception
            Result = False

        End Try
        Return Result
    End Function
    Public Sub Websocket_DataReceived(ByVal sender As Object, ByVal e As WebSocket4Net.DataReceivedEventArgs)
        ' WebSocket4Net raises this on its own thread. Invoke re-enters on the UI thread and
        ' blocks the socket thread until the frame has been handled.
        If Me.InvokeRequired Then
            Dim d As New EventHandler(AddressOf Websocket_DataReceived)
            Me.Invoke(d, New Object() {sender, e})
        Else


            Dim receivedBytes As Byte() = e.Data


            ' The binder is attached before Deserialize, so a frame naming any other type throws
            ' before a table is built. Nothing catches that exception in this handler.
            Dim formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter With {.Binder = New DataTableFrameBinder}
            Dim recvData As DataTable
            recvData = CType(formatter.Deserialize(New MemoryStream(receivedBytes)), DataTable)

            ' Dispatch is by the table name the sender set, as SetReturn_Notify does. Frames with
            ' any other name are dropped.
            Select Case recvData.TableName
                Case "Group"
                    ' Uses dt_SubSignal as stored by the most recent SubSignal frame.
                    CTActionCenter.SetAddSignal(recvData, dt_SubSignal)

                Case "SubSignal"
                    ' Copy keeps a separate table, so it does not share rows with the received
                    ' frame.
                    dt_SubSignal = recvData.Copy
                    Call SetChenkSubName(recvData)

                    Call SetStrategyConnect2()

                Case "Notify"
                    Call SetNotifySetup(recvData)

                Case "OPCopyTrading"
                    Call Update_Acc_New_OP_Signal(recvData)

            End Select


        End If
    End Sub

    ''' <summary>
    ''' Binds only the types that a DataTable serialized in its default (Xml) remoting form names, as
    ''' SetReturn_Notify sends it: DataTable and Version. Any other type in a frame is refused before it is built.
    ''' </summary>
    Private NotInheritable Class DataTableFrameBinder
        Inherits Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Matching is on FullName only. The assembly name passed to BindToType is not checked.
        ''' </summary>
        Private Shared ReadOnly Allowed As Type() = {GetType(DataTable), GetType(Version)}

        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            Dim found As Type = Allowed.FirstOrDefault(Function(t) t.FullName = typeName)
            ' Throwing aborts the whole Deserialize call, not just this type.
            If found Is Nothing Then Throw New Runtime.Serialization.SerializationException("訊號資料含不接受的型別：" & typeName)
            Return found
        End Function
    End Class

    ''' <summary>
    ''' Checks that every group in dt_Group_Signal exists in the received table, looking each up by
    ''' that table's primary key. A table without a key makes Find throw, and the Catch only logs a
    ''' generic message. One missing group is enough to log once and save the received table under
    ''' DB/UserErrorStatus for inspection.
    ''' </summary>
    Public Sub SetChenkSignalName(ByVal dt_OnceSignal As DataTable)
        Try
            Dim mytype As Boolean = False
            Dim mydt As DataTable = dt_OnceSignal
            Dim obj As DataRow() = dt_Group_Signal.Select()

            For i As Integer = obj.Count - 1 To 0 Step -1
                Dim drowData As DataRow = mydt.Rows.Find(obj(i)("群組"))

                If drowData Is Nothing Then
                    mytype = True
                End If
            Next

            If mytype Then

                Log_Add("異常", "策略管理平台無該群組名稱，【" & My.Settings.Apply_Name & "】", False, True)
                mydt.WriteXml(Application.StartupPath & "/DB/UserErrorStatus")
            End If
        Catch ex As Exception
            Log_Add("異常", "確認群組名稱事件，", False, False)
        End Try
    End Sub
    Public Sub SetChenkSubName(ByVal dt_SubSignal As DataTable)
    End Sub
    Public Sub SetNotifySetup(ByVal dt_NotifyStrup As DataTable)

        ' Select() with no filter passes every row of the received table.
        CTNotify.SetStrategyNotify(dt_NotifyStrup.Select)

    End Sub
    ''' <summary>
    ''' The first '|' field is skipped. Each later field is a group name, and groups not present in
    ''' dt_Group_Signal are ignored. Example: "X|G1|G2" deletes G1 and G2 when both exist.
    ''' </summary>
    Public Sub SetDelGroup(ByVal info As String)
        Dim myinfo() As String = info.Split("|")
        Dim delDrow As DataRow

        For i As Integer = 1 To myinfo.Count - 1
            delDrow = dt_Group_Signal.Rows.Find(myinfo(i))
            If delDrow Is Nothing Then

            Else
                Del_Signal_Action(myinfo(i))
                Log_Add("訊號", "策略訂閱平台刪除群組通知，已刪除【" & myinfo(i) & "】", True, True)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Brings forward whichever window is in use: the login form while this form is hidden,
    ''' otherwise this form.
    ''' </summary>
    Public Sub SetCommShow()

        Select Case Me.Visible
            Case False
                CTLogin.WindowState = FormWindowState.Normal
                ' Setting TopMost on and then off raises the window above others without leaving
                ' it pinned on top.
                CTLogin.TopMost = True
                CTLogin.TopMost = False
                CTLogin.Activate()
            Case True
                WindowState = FormWindowState.Normal
                TopMost = True
                TopMost = False
                Activate()
        End Select
    End Sub
    Public Sub SetCommHide()
        If Me.Visible Then
            WindowState = FormWindowState.Minimized
        Else
            CTLogin.WindowState = FormWindowState.Minimized
        End If
    End Sub
    Public Sub SetCommExit()
        If Me.Visible Then
            ' Runs SetExit before Close. A hidden form, as during login, ignores the remote exit.
            Call SetExit()
            Me.Close()
        End If
    End Sub
    Public Sub SetCommONOFF(ByVal ONOFF As Boolean)
        If Me.Visible Then
            Select Case ONOFF
                Case True
                    ' The reason text records that the switch came from the platform, not from the
                    ' local user.
                    SetTradingSwitch(ONOFF, "手動開啟交易" & "【策略管理平台發出指令】")
                Case False
                    SetTradingSwitch(ONOFF, "手動關閉交易" & "【策略管理平台發出指令】")
            End Select
        End If
    End Sub
    Public Sub SetReturn_AccINFO()

        Try

        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetReturn_AccChart()

        Try

        Catch ex As Exception

        End Try
    End Sub
    Public Sub CheckReturnINfo()
        ' The row is keyed by PathNo, the key column 序號 that CreateAccMoneyTable fills. A missing
        ' row leaves the table untouched.
        Dim rowToUpdate As DataRow = dt_Acc_Money.Rows.Find(PathNo) ' 查找對應的數據行


        If rowToUpdate Is Nothing Then

            Exit Sub

        End If

        If rowToUpdate("劵商") <> CircleBtn_Broker.Text Then
            rowToUpdate("劵商") = CircleBtn_Broker.Text
        End If

        If rowToUpdate("帳號") <> Cmb_Broker_Acc.Text Then
            rowToUpdate("帳號") = Cmb_Broker_Acc.Text
        End If


        ' Stores the connect button's checked state as the API connection flag.
        If rowToUpdate("API連線") <> Btn_Broker_Connect.Checked Then
            rowToUpdate("API連線") = Btn_Broker_Connect.Checked
        End If


        rowToUpdate.EndEdit() ' 完成編輯

    End Sub

    ''' <summary>
    ''' Sends "command|payload" text over the socket. Adviser and Borker variants share one Adviser
    ''' message whose payload is "name-phone-mail|version、account". Any other item is sent
    ''' unchanged, and send errors are discarded.
    ''' </summary>
    Public Sub SetReturn_Str(ByVal reItem As String)

        Try
            Select Case reItem

                Case "下單機連線"
                    websocket.Send("下單機連線|" & PathNo)

                Case "下單機離線"
                    websocket.Send("下單機離線|" & PathNo)

                Case "下單機連線Adviser", "下單機連線Borker"

                    websocket.Send("下單機連線Adviser|" & My.Settings.Apply_Name & "-" & My.Settings.Apply_Phone & "-" & My.Settings.Apply_Mail & "|" & NotificationPaint_Ver.Text & "、" & Cmb_Broker_Acc.Text)

                Case "下單機離線Adviser", "下單機離線Borker"

                    websocket.Send("下單機離線Adviser|" & My.Settings.Apply_Name & "-" & My.Settings.Apply_Phone & "-" & My.Settings.Apply_Mail & "|" & NotificationPaint_Ver.Text & "、" & Cmb_Broker_Acc.Text)


                Case "下單機連線AdviserKeepaLive"

                    websocket.Send("下單機連線AdviserKeepaLive|" & My.Settings.Apply_Name & "-" & My.Settings.Apply_Phone & "-" & My.Settings.Apply_Mail & "|" & NotificationPaint_Ver.Text & "、" & Cmb_Broker_Acc.Text)

                Case Else
                    websocket.Send(reItem)
            End Select


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The table is renamed before serializing because the receiving side dispatches on TableName.
    ''' </summary>
    Public Sub SetReturn_Notify(ByVal myTableName As String, ByVal myData As DataTable)

        Try
            Dim stream As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Dim myStream As New MemoryStream
            Dim sendbyte() As Byte

            myData.TableName = myTableName
            stream.Serialize(myStream, myData)
            sendbyte = myStream.GetBuffer
            myStream.Close()
            websocket.Send(sendbyte, 0, sendbyte.Length)

            ' Runs only after Send returns, so a failed send keeps the pending notifications.
            CTNotify.SetNotifyClear()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Serializes the table returned by CTNotify.GetNotifyList, with the name that table carries,
    ''' and clears the notifications after a successful send.
    ''' </summary>
    Public Sub SetReturn_Notify(ByVal myTableName As String)

        Try
            Dim myData As New DataTable(myTableName)
            Dim stream As Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Dim myStream As New MemoryStream
            Dim sendbyte() As Byte

            myData = CTNotify.GetNotifyList

            stream = New Runtime.Serialization.Formatters.Binary.BinaryFormatter


            stream.Serialize(myStream, myData)

            sendbyte = myStream.GetBuffer()
            myStream.Close()
            websocket.Send(sendbyte, 0, sendbyte.Length)

            CTNotify.SetNotifyClear()

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Waits for the first full signal snapshot after connecting. While OnceSignal is still False,
    ''' each tick counts OnceQty up and requests data on ticks 1, 10 and 20. On tick 21 OnceQty
    ''' passes 20, so it gives up and disconnects the strategy link. Three requests are therefore
    ''' sent before giving up.
    ''' </summary>
    Private Sub Timer_GetNewSignal_Tick(sender As Object, e As EventArgs) Handles Timer_GetNewSignal.Tick
        If OnceSignal Then
            OnceQty = 0
            GetNewSignalCount = 0
            OnceSignal = False

            ' Stopping first keeps the completion steps below from running a second time.
            Timer_GetNewSignal.Stop()

            SendApplyToHost()

            SetTotalStatus()
            Log_Add("系統", "CT策略訂閱平台成功取得所有策略最新資訊。", False, False)

            ' Restores the trading switch only when the saved setting is exactly the text "True".
            If GetUserConfig("交易開關") = "True" Then
                SetTradingSwitch(True, "登入後自動恢復上次關閉前交易狀態。")
            End If

            MoneymanageCanGO = True
        Else

            ' Losing the connection stops polling and leaves OnceQty as it was.
            If ConectStatus = False Then
                GetNewSignalCount = 0
                Timer_GetNewSignal.Stop()
                Exit Sub
            End If

            If OnceQty <= 20 Then
                OnceQty += 1
            End If

            If OnceQty = 1 Or OnceQty = 10 Or OnceQty = 20 Then
                GetNewSignalCount += 1

                GetSubList()
                GetNewSignal(GetNewSignalCount)

            ElseIf OnceQty > 20 Then
                OnceQty = 0
                GetNewSignalCount = 0

                Timer_GetNewSignal.Stop()
                SetConnect_Strategy(False)
                SetSecDisConnect2()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends one fixed request per known item. Unknown items send nothing, and exceptions such as a
    ''' closed socket are swallowed.
    ''' </summary>
    Public Sub SetRequset(ByVal reItem As String)
        Try

            Select Case reItem

                Case "簡訊設定"
                    websocket.Send("簡訊設定|")

                Case "策略報價"
                    websocket.Send("策略報價|")

                Case "取群組資料"
                    websocket.Send("取群組資料|")

                Case "取訂閱資料"

                    Dim Loguser_name As String = GetUserConfig("註冊姓名")
                    Dim Loguser_contact As String = GetUserConfig("註冊電話")
                    Dim Loguser_mail As String = GetUserConfig("註冊信箱")

                    websocket.Send("取訂閱資料|" & My.Settings.Apply_Name & "-" & My.Settings.Apply_Phone & "-" & My.Settings.Apply_Mail)

                Case "下單機註冊Adviser"

                    websocket.Send("下單機註冊Adviser|" & My.Settings.Apply_Send)

            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sends a pending registration once, then clears the setting so it is not sent again. The
    ''' clear also happens when the send failed, because SetRequset swallows errors.
    ''' </summary>
    Public Sub SendApplyToHost()
        If My.Settings.Apply_Send = "" Then
            Exit Sub
        End If
        SetRequset("下單機註冊Adviser")
        My.Settings.Apply_Send = ""

    End Sub
    Public Sub GetSubList()
        If GetWebSocketStatus() Then
            SetRequset("取訂閱資料")
        End If
    End Sub
    ''' <summary>
    ''' Unlike the overload below, this one does not check the socket status first.
    ''' </summary>
    Public Sub GetNewSignal()
        Log_Add("系統", "CT策略訂閱平台取得最新策略資訊。", False, False)
        SetRequset("策略報價")
    End Sub
    ''' <summary>
    ''' GetNewSignalCount is an Integer and converts to the String parameter, which is used only in
    ''' the log text.
    ''' </summary>
    Public Sub GetNewSignal(value As String)
        If GetWebSocketStatus() Then
            Log_Add("系統", "CT策略訂閱平台取得最新策略資訊，執行第" & value & "次。", False, False)
            SetRequset("策略報價")
        End If
    End Sub

    ''' <summary>
    ''' Socket callbacks can arrive off the UI thread, so the status control is updated through
    ''' SafeUi.
    ''' </summary>
    Private Sub OnMobileWebSyncConnected()
        SafeUi(Sub()
                   Setup_DeviceStatus.Text = "已連線"
                   Setup_DeviceStatus.Checked = True

               End Sub)
    End Sub

    Private Sub OnMobileWebSyncDisconnected(reason As String)
        SafeUi(Sub()
                   Setup_DeviceStatus.Text = "已中斷"
                   Setup_DeviceStatus.Checked = False
               End Sub)
    End Sub

    Private Sub OnMobileWebSyncLog(message As String)
        SafeUi(Sub()
               End Sub)
    End Sub

    ''' <summary>
    ''' Disposal is checked before posting and again inside the callback, because the form can close
    ''' between BeginInvoke and the moment the callback runs.
    ''' </summary>
    Private Sub OnFenvodexMobileOwnerProofInvalidated()
        If Me.IsDisposed OrElse Me.Disposing Then Exit Sub
        Try
            SafeUi(
                Sub()
                    If Me.IsDisposed OrElse Me.Disposing Then Exit Sub
                    QueueFenvodexMobileOwnerRegistration(My.Settings.Licens_Mail, Cmb_Broker_Acc.Text)
                End Sub)
        Catch ex As InvalidOperationException
            ' The form handle may already be destroyed.
        End Try
    End Sub

    ''' <summary>
    ''' The timeout watcher is stopped before the code and QR link are shown, so it cannot act on a
    ''' code that already arrived.
    ''' </summary>
    Private Sub OnMobileWebBindingCodeCreated(sender As Object, e As FenvodexBindingCodeEventArgs)
        SafeUi(
            Sub()
                StopBindingCodeTimeoutWatcher()
                CTActionCenter.SetActionCenter("手機QRcode", e.Code, e.QrUrl)
            End Sub)
    End Sub

    Private Sub OnMobileWebBindingCompleted(message As JObject)
        SafeUi(
            Sub()
                StopBindingCodeTimeoutWatcher()
            End Sub)
    End Sub

    ''' <summary>
    ''' Returns the account text untrimmed, while the status builders below trim it.
    ''' </summary>
    Private Function GetCurrentFenvodexAccountId() As String
        Return Cmb_Broker_Acc.Text
    End Function

    ''' <summary>
    ''' Off the UI thread, BeginInvoke queues the action and returns at once, so it may run after
    ''' the caller has moved on. On the UI thread the action runs inline.
    ''' </summary>
    Private Sub SafeUi(action As Action)
        If Me.InvokeRequired Then
            Me.BeginInvoke(action)
        Else
            action.Invoke()
        End If
    End Sub

    Private Sub SetBindingCodeLoading(message As String)
        SafeUi(
            Sub()
                StopBindingCodeTimeoutWatcher()
            End Sub)
    End Sub

    Private Sub SetBindingCodeSlow(message As String)
        SafeUi(
            Sub()
                StopBindingCodeTimeoutWatcher()
            End Sub)
    End Sub

    Private Sub SetBindingCodeFailed(message As String)
        SafeUi(
            Sub()
                StopBindingCodeTimeoutWatcher()
            End Sub)
    End Sub

    ''' <summary>
    ''' Stopping first cancels and disposes any earlier watcher, so at most one token source is
    ''' live. The local cts keeps the token valid even after the field is replaced.
    ''' </summary>
    Private Sub StartBindingCodeTimeoutWatcher()
        StopBindingCodeTimeoutWatcher()
        _bindingCodeTimeoutCts = New CancellationTokenSource()
        Dim cts As CancellationTokenSource = _bindingCodeTimeoutCts
        Dim token As CancellationToken = cts.Token

        Task.Run(
            Async Function()
                Try
                    ' Cancelling from StopBindingCodeTimeoutWatcher ends this delay early with
                    ' TaskCanceledException, which is caught below.
                    Await Task.Delay(TimeSpan.FromSeconds(10), token)
                    If token.IsCancellationRequested Then Return
                Catch ex As TaskCanceledException
                    Return
                End Try
            End Function)
    End Sub

    ''' <summary>
    ''' Safe to call repeatedly: setting the field to Nothing turns later calls into no-ops. Nothing
    ''' locks the field.
    ''' </summary>
    Private Sub StopBindingCodeTimeoutWatcher()
        If _bindingCodeTimeoutCts IsNot Nothing Then
            _bindingCodeTimeoutCts.Cancel()
            _bindingCodeTimeoutCts.Dispose()
            _bindingCodeTimeoutCts = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns "login" when the form is hidden, when GetSetExitStr() is True, or when the sync
    ''' object reports a login screen. Otherwise it returns "trading". Example: visible, not exiting
    ''' and no sync object gives "trading".
    ''' </summary>
    Private Function GetMobileScreenState() As String
        If Not (Me.Visible AndAlso Not GetSetExitStr()) OrElse (_sync IsNot Nothing AndAlso _sync.ApScreenState = "login") Then
            Return "login"
        End If
        Return "trading"
    End Function


    ''' <summary>
    ''' accountName joins broker and account with a space. Example: broker "X" and account "123"
    ''' give "X 123", and two blanks give " ". credentialExpiresAt is taken from the credential
    ''' button's text.
    ''' </summary>
    Private Function GetCurrentConnectionStatusUiState() As JObject
        Dim accountId As String = Cmb_Broker_Acc.Text.Trim()
        Dim brokerName As String = CircleBtn_Broker.Text.Trim()
        Dim accountName As String = brokerName + " " + accountId
        Return New JObject(
            New JProperty("screenState", GetMobileScreenState()),
            New JProperty("accountName", accountName),
            New JProperty("brokerConnected", Btn_Broker_Connect.Checked),
            New JProperty("signalConnected", Btn_Strategy_Connect.Checked),
            New JProperty("credentialValid", Btn_Broker_Cast.Checked),
            New JProperty("credentialExpiresAt", Btn_Broker_Cast.Text.Trim())
        )
    End Function

    ''' <summary>
    ''' Sends the broker and account both separately and joined, along with the same screen state as
    ''' the connection status.
    ''' </summary>
    Private Function GetCurrentApStatusUiState() As JObject
        Dim accountId As String = Cmb_Broker_Acc.Text.Trim()
        Dim brokerName As String = CircleBtn_Broker.Text.Trim()
        Dim accountName As String = brokerName + " " + accountId
        Dim screenState As String = GetMobileScreenState()
        Return New JObject(
            New JProperty("accountId", accountId),
            New JProperty("brokerName", brokerName),
            New JProperty("accountName", accountName),
            New JProperty("screenState", screenState)
        )
    End Function

End Class

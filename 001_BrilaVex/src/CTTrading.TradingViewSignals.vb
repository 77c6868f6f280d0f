' Runs the TradingView-signal side of the CTTrading form: deciding whether the current time falls
' in an allowed trading window, pruning account-list entries whose code has left the group
' signals, and creating, syncing and deleting alert-driven strategies. Strategy state lives in
' shared DataTables (dt_SignalSetup, dt_Strategy, dt_Acc_List, dt_Group_Signal), and grid actions
' act on rows whose 選取 column is '1'. New or synced strategies are written as a nine-field comma
' line through ChengeOutTxT, queued with BeginInvoke onto the form's thread. Deletion sends a
' "delete" JSON request through SetReturn_Str and removes the strategy's .txt file under
' My.Settings.AddStrategy_Path. The JSON payloads and webhook addresses that users paste into
' TradingView are built here and copied to the clipboard.
Imports BrilaVex.CTBase.Utils
Imports System.Net.Sockets
Imports System.ComponentModel
Imports SuperSocket.ClientEngine
Imports WebSocket4Net
Imports MasterFutTradeCS
Imports MasterFutTradeCS.CmnVariable
Imports System.IO
Imports System.Media
Imports System.Runtime.CompilerServices
Imports System.Linq

Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' Returns True when any enabled window contains the current time-of-day. A window-1 string
    ''' whose start equals its end counts as round-the-clock and wins even on holidays; otherwise a
    ''' holiday returns False before any window is checked. Each time string must contain "~", or
    ''' indexing element (1) throws.
    ''' </summary>
    Public Function GetRunTime(ByVal timeswitch1 As Boolean, ByVal timeswitch2 As Boolean, ByVal timeswitch3 As Boolean, ByVal time1 As String, ByVal time2 As String, ByVal time3 As String) As Boolean
        If Get24Symb(timeswitch1, time1) = True Then Return True
        If GetHoliday() Then Return False

        Dim bt1 As Boolean = False
        Dim bt2 As Boolean = False
        Dim bt3 As Boolean = False
        Dim timeS As DateTime
        Dim timeE As DateTime
        ' Round-tripping Now through an "HH:mm:ss" string drops today's date, so the comparisons
        ' below only see time-of-day, matching the time-only values that CDate produces.
        Dim nowTime As DateTime = Now.ToString("HH:mm:ss")
        If timeswitch1 Then
            timeS = CDate(time1.Split("~")(0))
            ' An end of "24:00" is not a valid time for CDate, so it is mapped to midnight and
            ' handled by the OR test below.
            timeE = CDate(If(time1.Split("~")(1) = "24:00", "00:00", time1.Split("~")(1)))
            If time1.Split("~")(1) = "24:00" Then
                ' For "21:00~24:00" at 22:15, 22:15 >= 21:00 is true. At 20:00 both tests fail,
                ' because nothing is earlier than 00:00, so the window is effectively
                ' start-to-midnight.
                bt1 = nowTime >= timeS Or nowTime <= timeE
            End If
            If time1.Split("~")(1) <> "24:00" Then
                ' Plain inclusive window: "08:45~13:45" is true from 08:45:00 through 13:45:00.
                bt1 = nowTime >= timeS And nowTime <= timeE
            End If
        End If
        If timeswitch2 Then
            ' A start of "24:00" means the window begins at midnight.
            timeS = CDate(If(time2.Split("~")(0) = "24:00", "00:00", time2.Split("~")(0)))
            timeE = CDate(time2.Split("~")(1))
            If time2.Split("~")(0) = "24:00" Then
                ' With the start mapped to midnight, "24:00~05:00" is true from 00:00 to 05:00.
                bt2 = nowTime >= timeS And nowTime <= timeE
            End If
            If time2.Split("~")(0) <> "24:00" Then
                bt2 = nowTime >= timeS And nowTime <= timeE
            End If
        End If

        If timeswitch3 Then
            timeS = CDate(If(time3.Split("~")(0) = "24:00", "00:00", time3.Split("~")(0)))
            timeE = CDate(If(time3.Split("~")(1) = "24:00", "00:00", time3.Split("~")(1)))
            ' Window 3 always uses OR, the overnight form. For "15:00~05:00", 23:00 and 03:00 are
            ' inside, but 10:00 fails both tests.
            bt3 = nowTime >= timeS Or nowTime <= timeE
        End If

        Return bt1 Or bt2 Or bt3
    End Function
    ''' <summary>
    ''' True only when the switch is on and both halves match, e.g. "00:00~00:00", which GetRunTime
    ''' treats as trading all day.
    ''' </summary>
    Public Function Get24Symb(ByVal timeswitch1 As Boolean, ByVal time1 As String) As Boolean
        Dim bt1 As Boolean = False
        If Not timeswitch1 Then Return bt1
        bt1 = time1.Split("~")(0) = time1.Split("~")(1)
        Return bt1
    End Function

    Public Sub CheckAccSymb()
        Try
            ' Codes are collected with ToList before anything is deleted, because a row deleted
            ' mid-query could no longer have its 代碼 read.
            Dim missingSymbols = dt_Acc_List.AsEnumerable().Where(Function(row) Not IsCodeInGroup(row("代碼").ToString())).[Select](Function(row) row("代碼").ToString()).ToList()
            missingSymbols.ForEach(Sub(code)
                                       Del_AccSymb_Data(code)
                                   End Sub)
        Catch ex As Exception
            Log_Add("異常", $"CheckAccSymb 發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    Public Function IsCodeInGroup(ByVal symbCode As String) As Boolean
        ' Single quotes are doubled so a code such as A'B becomes 代碼='A''B' and cannot break the
        ' filter expression. Count returns 0 when nothing matches.
        Return Convert.ToInt32(dt_Group_Signal.Compute("Count(代碼)", $"代碼='{Replace(symbCode, "'", "''")}'")) > 0
    End Function

    Public Sub Del_AccSymb_Data(ByVal SymbCode As String)
        Try
            ' Rows.Find looks up by dt_Acc_List's primary key and needs that key to be defined.
            Dim row As DataRow = dt_Acc_List.Rows.Find(SymbCode)
            If row IsNot Nothing Then
                row.Delete()
                ' The account panel is named AccPn_ plus the code, so it is removed together with
                ' its row.
                FlowLayoutPanel_Account_List.Controls.RemoveByKey($"AccPn_{SymbCode}")
                ' The table is written back to the DB folder so the removal persists across
                ' restarts.
                dt_Acc_List.WriteXml(Path.Combine(Application.StartupPath, "DB", TextXML_Acc_List))
            End If
        Catch ex As Exception
            Log_Add("異常", $"刪除商品代碼 {SymbCode} 時發生錯誤: {ex.Message}", False, True)
        End Try
    End Sub

    Private Sub Btn_NextWork_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_NextWork.Click
        SetAddpage(False)
    End Sub

    Private Sub Btn_SignalSetup_Leave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_SignalSetup_Leave.Click
        SetSignalSetupINI(True)
    End Sub
    Public Sub SetSignalSetupINI(ByVal goHonepage As Boolean)
        SetSelectField_Release()
        TB_CreateSingleGroupName.Text = ""
        ' The home tab is switched only when requested; the signal-setup tabs and the create/join
        ' toggle are always reset to their first state.
        If goHonepage Then TabControl_Home.SelectTab("首頁")
        TabControl_SignalSetup.SelectTab("訊號設定1")
        TabControl_群組建立條件.SelectTab("建立群組")
        Btn_CreatGroup.Checked = True
        Btn_JoinGroup.Checked = False

        ' Queued through BeginInvoke, so the home button is checked only once the form processes
        ' its message queue, after the tab changes above.
        Me.BeginInvoke(Sub()
                           Btn_HomePage.Checked = True
                       End Sub)
    End Sub

    Private Sub TV訊號同步_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TV訊號同步.Click
        Try
            ' Syncing is refused while trading is running.
            If Btn_Start2.Checked Then SetSignalSetupMsg(False, "關閉交易才能執行同步作業！") : Exit Sub
            Dim selectedRows = dt_SignalSetup.Select("選取='1'")
            ' With several rows ticked, only the last one in the table is synced.
            Dim row As DataRow = selectedRows.LastOrDefault()
            If row Is Nothing Then SetSignalSetupMsg(False, "未勾選任何項目！") : Exit Sub

            Dim StName As String = row("策略").ToString()
            Dim StQty As String = row("當前部位").ToString()

            ' A row with an empty strategy name leaves the action center uncalled.
            If StName <> "" Then CTActionCenter.SetActionCenter("TV同步訊號", StName, StQty)

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Walks the grid from the bottom, so the lowest selected row wins. Cells 4 and 7 go into the
    ''' ByRef arguments, and the Boolean True is returned as the string "True". With no selection it
    ''' returns "" and leaves both arguments untouched.
    ''' </summary>
    Public Function GetSelectTvSignali(ByRef stName As String, ByRef stQty As String) As String
        Dim result As String = ""
        With DataGridView_SignalSetup
            For i As Integer = .Rows.Count - 1 To 0 Step -1
                Dim SelectChecked = .Rows(i).Selected
                If SelectChecked Then
                    stName = .Rows(i).Cells(4).Value
                    stQty = .Rows(i).Cells(7).Value
                    result = True
                    Exit For
                End If
            Next
        End With

        Return result
    End Function
    ''' <summary>
    ''' Writes the new quantity into both the ticked signal row and the matching dt_Strategy row,
    ''' regenerates the output line, then refreshes account quantities and the view. If no row is
    ''' ticked, the first assignment throws and the catch ends the sync before dt_Strategy is
    ''' touched.
    ''' </summary>
    Public Sub SetTradingViewSignlSync(ByVal StName As String, ByVal StQty As String)
        Try
            Log_Add("系統", $"{StName} | 部位口數:{StQty}，已經與TradingView快訊部位口數同步", True, False)
            Dim row = dt_SignalSetup.Select("選取='1'").LastOrDefault()
            row("當前部位") = StQty

            ' Rows.Find looks up dt_Strategy by its primary key using the strategy name.
            Dim row2 As DataRow = dt_Strategy.Rows.Find(StName)
            row2("當前部位") = StQty
            SetChengeOutTxT(row2, StName)

            Update_Acc_SignalQty()
            Me.BeginInvoke(Sub() update())
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds a strategy's output line from its current dt_Strategy values. Nothing happens for a
    ''' missing row.
    ''' </summary>
    Public Sub SetChengeOutTxT(ByVal row2 As DataRow, ByVal StrategyName As String)
        Try
            If row2 Is Nothing Then Exit Sub
            Dim Symb = row2("商品")
            Dim StrategyName2 = row2("策略")
            Dim EnterDate = row2("進場日期")
            Dim EnterPrice = row2("進場均價")
            Dim Holdings = row2("當前部位")
            Dim MTM表現 = row2("目前損益")
            Dim MaxSize = row2("最大口數")
            Dim 績效值 = row2("績效值")
            Dim AccInv = 0

            ' Field order is symbol, strategy, entry date, entry price, holdings, MTM, account
            ' value (always 0 here), max size, performance. Btn_CreateTVsignal_Click uses the same
            ' nine slots.
            Dim 輸出總整理 = $"{Symb},{StrategyName2},{EnterDate},{EnterPrice},{Holdings},{MTM表現},{AccInv},{MaxSize},{績效值}"

            ' Marshalled onto the form's thread, so callers running on other threads can use this
            ' method.
            Me.BeginInvoke(Sub() ChengeOutTxT(輸出總整理))
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Btn_goTVmsg_Click(sender As Object, e As EventArgs)
        SetGoTVmsg()
    End Sub

    ''' <summary>
    ''' Docks the CTTradingView window beside the menu panel and below the header, then opens it on
    ''' the message-generator tab.
    ''' </summary>
    Public Sub SetGoTVmsg()
        With CTTradingView
            ' Moving is switched off while the window is placed and shown, and switched back on
            ' afterwards.
            .SetMoveStatus(False)
            .Left = Me.Left + pnMenu.Width + 6
            .Top = Me.Top + pnHeader.Height + 3
            .Opacity = 1
            .TB_tradingviewPath.Text = My.Settings.AddStrategy_Path
            .Show()
            .SetMoveStatus(True)
            .TabControlExt_TradingView.SelectTab("快訊訊息產生器")
            .Btn_tradingview_info.Checked = False
            .Btn_tradingview_Msg.Checked = True
        End With
    End Sub
    Private Sub Btn_AddTVSignal_Click(sender As Object, e As EventArgs) Handles Btn_AddTVSignal.Click
        TabControl_Home.SelectTab("新增快訊")
    End Sub

    Private Sub Lab_AddTVSignal_Click(sender As Object, e As EventArgs) Handles Lab_AddTVSignal.Click
        Btn_AddTVSignal.PerformClick()
    End Sub
    Private Sub Btn_TV_BackPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_TV_BackPage.Click, Guna2Button3.Click
        TabControl_Home.SelectTab("策略")
    End Sub


    Private Sub Tb_StName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tb_StName.KeyPress
        ' Whitespace and any character in invalidChars are rejected at the keystroke and a warning
        ' is shown.
        If Char.IsWhiteSpace(e.KeyChar) OrElse invalidChars.Contains(e.KeyChar) Then
            SetSignalSetupMsg(False, "策略名稱欄位不可輸入特殊符號 ！")
            e.Handled = True
        End If
    End Sub

    Private Sub Tb_StName_TextChanged(sender As Object, e As EventArgs) Handles Tb_StName.TextChanged
        With Tb_StName
            ' Pasted text bypasses KeyPress, so spaces and invalid characters are stripped here
            ' too, and the caret is moved to the end.
            Dim originalText As String = .Text.Trim().Replace(" ", "")
            Dim filteredText As String = FilterText(originalText)
            .Text = filteredText
            .SelectionStart = filteredText.Length
        End With
    End Sub

    Private Function FilterText(ByVal inputText As String) As String
        For Each c As Char In invalidChars
            inputText = inputText.Replace(c, "")
        Next
        Return inputText
    End Function

    ''' <summary>
    ''' Creates a strategy entry for a TradingView alert by hand: it validates the name and symbol,
    ''' writes the output line, restarts strategies and registers the new name.
    ''' </summary>
    Private Sub Btn_CreateTVsignal_Click(sender As Object, e As EventArgs) Handles Btn_CreateTVsignal.Click
        If Tb_StName.Text = "" Then SetMessageDialog("新增快訊", "快訊策略名稱不可爲空！") : Exit Sub
        If Tb_StSymb.Text = "" Then SetMessageDialog("新增快訊", "快訊商品名稱不可爲空！") : Exit Sub

        ' UpDown values are floored before being stored as strings, so 2.7 becomes "2".
        Dim 口數 As String = Math.Floor(UpDown_OrderQty.Value)
        Dim 訂單數字0 As String = "0"

        Dim 碼 = My.Settings.Apply_Mail
        Dim 策略名稱2 = Tb_StName.Text
        Dim 商品組合 = Tb_StSymb.Text
        Dim 買賣點1 As String = 0
        Dim 買賣點2 As String = 0
        Dim MTM As String = 0
        Dim 最大口數 As String = Math.Floor(UpDown_OrderMax.Value)
        Dim 日期格式 = Now.ToString("yyyy/MM/dd HH:mm:ss.fff")

        策略名稱2 = String.Format("{0}({1})", 策略名稱2, 商品組合)
        ' Entry price, MTM, account value and performance start at 0, and holdings start at the
        ' chosen quantity.
        Dim 輸出總整理 = $"{商品組合},{策略名稱2},{日期格式},{訂單數字0},{口數},{買賣點2},{訂單數字0},{最大口數},{MTM}"
        ' Queued rather than run inline; the output line and SetIniSetup(False) run when the
        ' form's thread processes its messages.
        Me.BeginInvoke(Sub()
                           ChengeOutTxT(輸出總整理)
                           SetIniSetup(False)
                       End Sub)


        Log_Add("系統", $"手動新增一筆快訊資料:【{輸出總整理}】", False, False)
        SetMessageDialog("新增快訊", $"快訊資料已成功建立！{vbCrLf}●策略名稱:{策略名稱2}{vbCrLf}●商品名稱:{商品組合}{vbCrLf}●目前持倉:{口數}")
        SetStrategy_ReStart()
        TabControl_Home.SelectTab("策略")
        SetRegisterFile(策略名稱2)
    End Sub

    ''' <summary>
    ''' Builds a sample alert payload and copies it to the clipboard as indented JSON.
    ''' </summary>
    Public Sub CreatTestdata(ByVal DR As DataRow)
        Try
            Dim StrAction As String = UpDown_OrderQty.Value
            ' The price is the current seconds and milliseconds negated: at 12:34:56.789 "56789"
            ' gives -56789, and at :05.123 it gives -5123.
            Dim StrPrice As String = CInt(Now.ToString("ssfff")) * -1
            Dim msg = My.Settings.Apply_Mail

            ' "MyST(TXF)" becomes "MyST"; a name without "(" is used unchanged.
            Dim StrStName As String = If(DR("策略").Contains("("), DR("策略").Substring(0, DR("策略").IndexOf("(")), DR("策略"))
            Dim StrSymb As String = DR("商品")
            Dim StrTime = Now.ToString("yyyy/MM/dd HH:mm:ss.fff")
            Dim StrMaxOrderQty As String = DR("最大口數")
            ' CtMsg is pipe-joined: mail | name | symbol | timestamp | 0 | 0 | 0 | max quantity.
            Dim StrCTMsg = $"{msg}|{StrStName}|{StrSymb}|{StrTime}|0|0|0|{StrMaxOrderQty}"
            Dim dataObject = New Dictionary(Of String, String) From {
                {"Qty", StrAction},
                {"Price", StrPrice},
                {"CtMsg", StrCTMsg}
            }

            Dim jsonString = Newtonsoft.Json.JsonConvert.SerializeObject(dataObject, Newtonsoft.Json.Formatting.Indented)
            If Not String.IsNullOrEmpty(jsonString) Then
                Clipboard.SetText(jsonString)
                SetMessageDialog("提示", $"測試資料內容已複製到剪貼簿！{vbCrLf}{vbCrLf}{jsonString}")
            Else
                SetMessageDialog("錯誤", "測試資料內容為空，無法複製！！")
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same payload as CreatTestdata, but Qty and Price are TradingView alert placeholders, which
    ''' TradingView substitutes with the live position size and order price when the alert fires.
    ''' </summary>
    Public Sub CreatOKdata(ByVal DR As DataRow)
        Try
            Dim StrAction = "{{strategy.position_size}}"
            Dim StrPrice = "{{strategy.order.price}}"
            Dim msg = My.Settings.Apply_Mail

            Dim StrStName As String = If(DR("策略").Contains("("), DR("策略").Substring(0, DR("策略").IndexOf("(")), DR("策略"))
            Dim StrSymb As String = DR("商品")
            Dim StrTime = Now.ToString("yyyy/MM/dd HH:mm:ss.fff")
            Dim StrMaxOrderQty As String = DR("最大口數")
            Dim StrCTMsg = $"{msg}|{StrStName}|{StrSymb}|{StrTime}|0|0|0|{StrMaxOrderQty}"
            Dim dataObject = New Dictionary(Of String, String) From {
                {"Qty", StrAction},
                {"Price", StrPrice},
                {"CtMsg", StrCTMsg}
            }

            Dim jsonString = Newtonsoft.Json.JsonConvert.SerializeObject(dataObject, Newtonsoft.Json.Formatting.Indented)
            If Not String.IsNullOrEmpty(jsonString) Then
                Clipboard.SetText(jsonString)
                SetMessageDialog("提示", $"正式資料內容已複製到剪貼簿！{vbCrLf}{vbCrLf}{jsonString}")
            Else
                SetMessageDialog("錯誤", "正式資料內容為空，無法複製！！")
            End If
        Catch
        End Try
    End Sub

    Friend Sub Btn_CopyWebHookRRL_Click(sender As Object, e As EventArgs) Handles Btn_CopyWebHookRRL.Click
        Try
            ' A setting of "sv1" selects relay 1; any other value selects relay 2.
            Dim webhook = If(My.Settings.tradingview_server = "sv1", "https://relay1.example/webhook", "https://relay2.example/webhook?mode=ultra_fast")
            Clipboard.SetText(webhook)
            Dim serverName = If(My.Settings.tradingview_server = "sv1", "1號中繼服務器", "2號中繼服務器")
            SetMessageDialog("提示", $"{serverName}{vbCrLf}{vbCrLf}WebHook URL已複製到剪貼簿！{vbCrLf}{vbCrLf}{webhook}")
        Catch
        End Try
    End Sub
    Private Sub Lab_CopyWebHookRRL_Click(sender As Object, e As EventArgs) Handles Lab_CopyWebHookRRL.Click
        Btn_CopyWebHookRRL.PerformClick()
    End Sub
    Private Sub Btn_CopyWebHookRRL2_Click(sender As Object, e As EventArgs) Handles Btn_CopyWebHookRRL2.Click
        Try
            ' Always copies the relay 2 address, whatever the server setting.
            Dim webhook = "https://relay2.example/webhook?mode=ultra_fast"
            Clipboard.SetText(webhook)
            SetMessageDialog("提示", $"WebHook URL已複製到剪貼簿！{vbCrLf}{vbCrLf}{webhook}")
        Catch
        End Try
    End Sub
    Private Sub Lab_CopyWebHookRRL2_Click(sender As Object, e As EventArgs) Handles Lab_CopyWebHookRRL2.Click
        Btn_CopyWebHookRRL2.PerformClick()
    End Sub

    ''' <summary>
    ''' Sends the delete request and removes the file first, then deletes the row. AcceptChanges
    ''' commits the deletion so the row leaves dt_SignalSetup.
    ''' </summary>
    Public Sub SetDelSignal(ByVal row As DataRow)
        Try
            SetKillStrategyTxt(My.Settings.Apply_Mail, row("策略").ToString(), row("商品").ToString(), True)
            row.Delete()
            dt_SignalSetup.AcceptChanges()
            Dim msg = vbCrLf & "手動刪除1筆檔案,請檢查群組清單是否已同步刪除相關項目"
            SetMessageDialog("刪除策略", msg)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub 單筆刪除_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 單筆刪除.Click
        Try
            ' Select returns an array snapshot, so rows can be deleted while looping over it.
            Dim selectedRows = dt_SignalSetup.Select("選取='1'")

            For Each row In selectedRows
                SetKillStrategyTxt(My.Settings.Apply_Mail, row("策略").ToString(), row("商品").ToString(), True)
                row.Delete()
            Next

            dt_SignalSetup.AcceptChanges()

            ' The confirmation is shown only when at least one row was ticked.
            If selectedRows.Count > 0 Then
                Dim msg As String = vbCrLf & $"手動刪除{selectedRows.Count}筆檔案,請檢查群組清單是否已同步刪除相關項目"
                SetMessageDialog("刪除策略", msg)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The delete request uses the name without its "(symbol)" suffix, while the file removed is
    ''' the full name plus ".txt", e.g. request "MyST" and file "MyST(TXF).txt". AddStrategy_Path is
    ''' concatenated directly, so it must end with a separator.
    ''' </summary>
    Public Sub SetKillStrategyTxt(ByVal mail As String, ByVal StrategyName As String, ByVal symb As String, ByVal Delaction As Boolean)
        Try
            Dim msg As String = vbCrLf & $"手動刪除{StrategyName}檔案,請檢查群組清單是否已同步刪除相關項目"
            Dim StrategyName2 = StrategyName
            Dim StratTxt = StrategyName.Split("(")
            If StratTxt.Count > 1 Then StrategyName = StratTxt(0)
            Dim file = My.Settings.AddStrategy_Path & StrategyName2 & ".txt"
            Dim file2 = My.Settings.AddStrategy_Path & StrategyName & ".txt"

            ' The request is sent even when Delaction is False; only the file removal and log line
            ' depend on it.
            SetReturn_Str(ConvertToJSON(mail, StrategyName, symb, "delete"))

            If Delaction Then

                If My.Computer.FileSystem.FileExists(file) Then
                    Kill(file)
                End If

                Log_Add("系統", msg, False, False)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same as SetKillStrategyTxt, but the file is removed and logged before the delete request is
    ''' sent, and the log message omits the group-list reminder.
    ''' </summary>
    Public Sub SetKillStrategyTxtError(ByVal mail As String, ByVal StrategyName As String, ByVal symb As String, ByVal Delaction As Boolean)
        Try
            Dim msg As String = vbCrLf & $"手動刪除{StrategyName}檔案"
            Dim StrategyName2 = StrategyName
            Dim StratTxt = StrategyName.Split("(")
            If StratTxt.Count > 1 Then StrategyName = StratTxt(0)
            Dim file = My.Settings.AddStrategy_Path & StrategyName2 & ".txt"
            Dim file2 = My.Settings.AddStrategy_Path & StrategyName & ".txt"
            If Delaction Then
                If My.Computer.FileSystem.FileExists(file) Then
                    Kill(file)
                End If
                Log_Add("系統", msg, False, False)
            End If
            SetReturn_Str(ConvertToJSON(mail, StrategyName, symb, "delete"))
        Catch ex As Exception

        End Try
    End Sub
    Public Sub SetKillGroupStrategy(ByVal Name As String)
        For Each row As DataRow In dt_Strategy.Rows
            Dim StLot = row("群組代碼").ToString

        Next

    End Sub

End Class

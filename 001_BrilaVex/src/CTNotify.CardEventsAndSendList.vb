' Handles the per-account notification panels of the CTNotify form and builds the list of messages
' to send. Every control is named "<role>_<key>", and the part after "_" links it to its panel
' "NotifyPn_<key>" and to the dt_Notify row that Rows.Find locates by that key. Click and text
' events write edits into that row through UpdateTable. The push switch first validates the
' fields, then locks them and starts Timer_TG. SetSendNotifyList later reads the ONOFF and
' category flags stored in dt_Notify to queue one dt_List row per enabled account.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Guna.UI2.WinForms
Imports MasterFutTradeCS
Partial Public Class CTNotify
    Inherits System.Windows.Forms.Form

#Region "UI_ValueChanged"

    Public Sub SetClick_APP(sender As Object, e As EventArgs)
        Dim myBtn As Guna2CircleButton = sender
        myBtn.BringToFront()
        ' The role prefix picks the channel, and index 1 of the split name is the row key passed
        ' to both SetHide and UpdateTable.
        Select Case myBtn.Name.Split("_")(0)
            Case "NotifyLineBtn"
                SetHide(myBtn.Name.Split("_")(1), If(myBtn.Checked = True, 0, 1), "Line") '只有當呼叫時確認要顯示還是隱藏
                UpdateTable(myBtn.Name.Split("_")(1), "APP", "Line")
            Case "NotifyTGBtn"
                SetHide(myBtn.Name.Split("_")(1), myBtn.Checked, "TG") '只有當呼叫時確認要顯示還是隱藏
                UpdateTable(myBtn.Name.Split("_")(1), "APP", "TG")
        End Select
    End Sub
    ''' <summary>
    ''' Scans the panels for the matching key and stops after the first match. It shows the Chat box
    ''' and relabels the chat and token fields: a Telegram chat ID and token when APPName is "TG",
    ''' and a Gmail address and app password for any other value.
    ''' </summary>
    Public Sub SetHide(ByVal NoKey As String, ByVal sSwitch As Boolean, ByVal APPName As String)
        '隱藏Line跟TG顯示的東西
        For Each pn In FlowLayoutPanel_Notify.Controls
            If pn.name = "NotifyPn_" & NoKey Then
                '顯示Chat元件組
                For Each btn In pn.Controls
                    If btn.name = "NotifyChat_" & NoKey Then '修改預設值
                        btn.visible = True
                        Dim myChat As Guna2TextBox = btn
                        myChat.PlaceholderText = If(APPName = "TG", "輸入Chat ID", "輸入Gmail信箱")
                    ElseIf btn.name = "NotifyChatLab_" & NoKey Then
                        btn.visible = True
                        Dim mylab As Guna2HtmlLabel = btn
                        mylab.Text = If(APPName = "TG", "Chat ID*", "Gmail信箱*")
                        ' The label widths differ per channel (58/69 for TG, 69/140 otherwise) so
                        ' the longer Gmail captions fit.
                        mylab.Width = If(APPName = "TG", 58, 69)
                        mylab.BringToFront()
                    ElseIf btn.name = "NotifyToken_" & NoKey Then
                        Dim tb As Guna2TextBox = btn
                        tb.PlaceholderText = If(APPName = "TG", "請輸入Token ID", "輸入Gmail應用程式密碼")
                    ElseIf btn.name = "NotifyTokenIDLab_" & NoKey Then
                        Dim lb As Guna2HtmlLabel = btn
                        lb.Text = If(APPName = "TG", "Token ID*", "輸入Gmail應用程式密碼*")
                        lb.Width = If(APPName = "TG", 69, 140)
                        lb.BringToFront()
                    End If
                Next
                Exit For
            End If
        Next
    End Sub
    Public Sub StartValueChanged(sender As Object, e As EventArgs)
        Dim myBtn As Guna2RatingStar = sender
        Dim myName As String = myBtn.Name
        If myBtn.Name.Split("_")(0) = "NotifyStart" Then
            ' Pins the rating star at 5: any change the user makes is immediately put back.
            If myBtn.Value <> 5 Then
                myBtn.Value = 5
            End If
        End If
    End Sub
    Public Sub SetClick_TB(sender As Object, e As EventArgs)
        Dim myBtn As Guna2TextBox = sender
        ' Writes the edited text into the dt_Notify column named for the box's role. Unknown
        ' prefixes are ignored.
        Select Case myBtn.Name.Split("_")(0)
            Case "NotifyNickName"
                UpdateTable(myBtn.Name.Split("_")(1), "NickName", myBtn.Text)
            Case "NotifyToken"
                UpdateTable(myBtn.Name.Split("_")(1), "TokenID", myBtn.Text)
            Case "NotifyChat"
                UpdateTable(myBtn.Name.Split("_")(1), "ChatID", myBtn.Text)
        End Select

    End Sub
    Public Sub SetClick_NoticeItem(sender As Object, e As EventArgs)
        Dim myBtn As Guna2TileButton = sender
        ' Passing the Boolean Checked into UpdateTable's String parameter stores "True" or
        ' "False". SetSendNotifyList depends on this, because its Select filter compares the
        ' category column with 'True'.
        Select Case myBtn.Name.Split("_")(0)
            Case "NotifySystem"
                UpdateTable(myBtn.Name.Split("_")(1), "系統", myBtn.Checked)
            Case "NotifySignal"
                UpdateTable(myBtn.Name.Split("_")(1), "訊號", myBtn.Checked)
            Case "NotifyDeal"
                UpdateTable(myBtn.Name.Split("_")(1), "成交", myBtn.Checked)
            Case "NotifyTrust"
                UpdateTable(myBtn.Name.Split("_")(1), "委託", myBtn.Checked)
            Case "NotifyError"
                UpdateTable(myBtn.Name.Split("_")(1), "異常", myBtn.Checked)
        End Select
    End Sub
    Public Sub SetClick_UseSwitch(sender As Object, e As EventArgs)
        '確認是否可以用Switch按鈕->啟用，先確認有無複選，沒有則進行其他測試，
        Dim myBtn As Guna2Button = sender
        Dim myNokey As String = myBtn.Name.Split("_")(1)
        myBtn.BringToFront()


        ' Only a successful check enables pushing. On failure the switch is forced back off, so
        ' ONOFF in the table is never changed for an invalid account.
        Select Case GetCheckTokenID(myNokey) '測試輸入的TokenID是否有效
            Case True
                UpdateTable(myNokey, "ONOFF", myBtn.Checked)
                '傳送目前訊息列表給執行緒
                ' SetReadOnly returns "APP|NickName|TokenID|ChatID|ReadStatus", so Info(1) is the
                ' nickname; the "|||" fallback still yields index 1.
                Dim Info As String() = SetReadOnly(myNokey, myBtn.Checked).Split("|")
                ' SetReadOnly(..., Checked) locks the input boxes while pushing is on and unlocks
                ' them when it is turned off.
                SetSendNotifyList_test(Info)
                myBtn.Text = If(myBtn.Checked, "🔔 簡訊推播【執行中】", "🔕 簡訊推播【已關閉】")
                CTTrading.Log_Add("系統", If(Info(1) = "", "", Info(1) & "，") & myBtn.Text & "推播功能", False, True)
                '通知main執行緒刷新列表中的狀態
                BeginInvoke(New Action(Sub() Refresh_Status(myNokey)))
                ' The timer is started only if it is not already running; turning the switch off
                ' does not stop it here.
                If Timer_TG.Enabled = False Then
                    Timer_TG.Start()
                End If
            Case False
                myBtn.Checked = False
        End Select


    End Sub
    Public Sub Refresh_Status(NoKey As String)
        '刷新列表中該帳號的狀態 : 刪除鈕跟隨推播開關的顏色
        Dim found As Control() = FlowLayoutPanel_Notify.Controls.Find("NotifySwitch_" & NoKey, True)
        If found.Length > 0 Then SetDelColor(found(0))
    End Sub
#End Region
#Region "刪除帳號"
    ''' <summary>
    ''' The delete button mirrors the push switch: a gold fill with a white icon while pushing is
    ''' on, and a grey fill with a black icon otherwise. The Exit For leaves only the inner loop.
    ''' </summary>
    Public Sub SetDelColor(myBtn As Guna2Button)
        For Each pn In FlowLayoutPanel_Notify.Controls
            If pn.Name.Equals("NotifyPn_" & myBtn.Name.Split("_")(1)) Then
                For Each btn In pn.controls
                    Dim mybtnName As String = btn.Name
                    If mybtnName = "NotifyDel_" & myBtn.Name.Split("_")(1) Then
                        Dim delBtn As Guna2Button = btn
                        delBtn.FillColor = If(myBtn.Checked, Color.FromArgb(202, 164, 82), Color.FromArgb(212, 215, 224))
                        delBtn.Image = If(myBtn.Checked, My.Resources.delete_bin_line_24_w, My.Resources.delete_bin_line_24_Black)
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    Public Sub SetDelAccount(sender As Object, e As EventArgs)
        Dim myBtn As Guna2Button = sender
        Dim myNokey As String = myBtn.Name.Split("_")(1)
        ' The table row goes first, then the panel. The panel is fetched before RemoveByKey
        ' because removing a control from a collection does not dispose it, so Dispose is needed
        ' to release its window handles.
        Del_Datatable(myNokey)
        Dim myPn As System.Windows.Forms.Control = FlowLayoutPanel_Notify.Controls("NotifyPn_" & myNokey)
        FlowLayoutPanel_Notify.Controls.RemoveByKey("NotifyPn_" & myNokey)
        If myPn IsNot Nothing Then myPn.Dispose()
    End Sub
    Public Sub Del_Datatable(NoKey As String)
        Try
            ' Rows.Find needs dt_Notify to have a primary key. Any exception, such as a missing
            ' key, is logged as 異常 rather than thrown.
            Dim myRow As DataRow = dt_Notify.Rows.Find(NoKey)
            If Not myRow Is Nothing Then
                myRow.Delete()
                myRow.EndEdit()
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", "刪除推播帳號，" & ex.Message, True, True)
        End Try
    End Sub
#End Region
#Region "輸入後更新datatable"

    ''' <summary>
    ''' Returns False if no panel has this key. Exit Function also returns False, the current value
    ''' of myCheck, on the first empty required field. An empty Chat box counts only while it is
    ''' visible. On success the panel's error banner is hidden.
    ''' </summary>
    Public Function GetCheckTokenID(NOkey As String) As Boolean
        '檢查輸入的Token跟ChatID是否正確
        Dim myCheck As Boolean = False
        For Each pn In FlowLayoutPanel_Notify.Controls
            If pn.name = "NotifyPn_" & NOkey Then
                For Each btn In pn.Controls
                    If btn.name = "NotifyToken_" & NOkey Then
                        If btn.text = "" Then
                            SetErrorMsg(NOkey, True, "Token ID欄位需填入正確資訊")
                            Exit Function
                        End If
                    ElseIf btn.name = "NotifyChat_" & NOkey Then
                        If btn.visible And btn.text = "" Then
                            SetErrorMsg(NOkey, True, "Chat ID欄位需填入正確資訊")
                            Exit Function
                        End If
                    End If
                Next
                myCheck = True
                SetErrorMsg(NOkey, False, "")
            End If
        Next
        Return myCheck
    End Function
    ''' <summary>
    ''' When showing the banner, the label text is replaced. When hiding it, the old text is left in
    ''' place.
    ''' </summary>
    Public Sub SetErrorMsg(ByVal NOkey As String, ByVal showHide As Boolean, ByVal ErrMsg As String)
        For Each pn In FlowLayoutPanel_Notify.Controls
            If pn.name = "NotifyPn_" & NOkey Then
                For Each btn In pn.Controls
                    If btn.name = "NotifyErrorPn_" & NOkey Then
                        If showHide Then btn.show() Else btn.hide()
                        If showHide Then
                            For Each subbtn In btn.Controls
                                If subbtn.name = "NotifyErrorLab_" & NOkey Then
                                    subbtn.text = ErrMsg
                                    Exit For
                                End If
                            Next
                        End If
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' If no row has the key, nothing happens. AcceptChanges commits the edit at once, so these
    ''' rows never keep a Modified state.
    ''' </summary>
    Public Sub UpdateTable(NoKey As String, FieldName As String, Value As String)
        Dim myrow As DataRow = dt_Notify.Rows.Find(NoKey)
        If Not myrow Is Nothing Then
            myrow(FieldName) = Value
            myrow.EndEdit()
            myrow.AcceptChanges()
        End If

    End Sub
    ''' <summary>
    ''' Returns "APP|NickName|TokenID|ChatID|ReadStatus" for the matching panel, or "|||" if none
    ''' matches. APP is "Line" when the Line button is checked and "TG" otherwise. A hidden Chat box
    ''' stays editable and contributes an empty ChatID.
    ''' </summary>
    Public Function SetReadOnly(Nokey As String, ReadStatus As Boolean) As String '設定輸入框是否為只讀
        Dim sRtn As String = "|||"
        Dim APP As String = ""
        Dim NickName As String = ""
        Dim TokenID As String = ""
        Dim ChatID As String = ""
        For Each pn In FlowLayoutPanel_Notify.Controls
            If pn.name = "NotifyPn_" & Nokey Then

                For Each btn In pn.Controls
                    Select Case btn.name
                        Case "NotifyLineBtn_" & Nokey
                            Dim lineBtn As Guna2CircleButton = btn
                            APP = If(lineBtn.Checked, "Line", "TG")
                            ' NickName is assigned from both the Line button and the nickname box,
                            ' so whichever comes later in the panel's control order wins.
                            NickName = btn.text
                        Case "NotifyNickName_" & Nokey
                            btn.ReadOnly = ReadStatus
                            NickName = btn.text


                        Case "NotifyToken_" & Nokey
                            btn.ReadOnly = ReadStatus
                            TokenID = btn.text

                        Case "NotifyChat_" & Nokey
                            If btn.Visible Then
                                btn.ReadOnly = ReadStatus
                                ChatID = btn.text
                            End If
                    End Select

                Next
                sRtn = APP & "|" & NickName & "|" & TokenID & "|" & ChatID & "|" & CStr(ReadStatus)
                Exit For
            End If
        Next
        Return sRtn
    End Function
#End Region

    Public Sub SetMsgDatatable_INI()
        ' Empties both the stored message table and the pending send queue.
        dt_Msg.Clear()
        dt_List.Clear()
    End Sub
    Public Sub SetSaveMsg(DataObject As DataRow)
        Try
            Dim myNewRow As DataRow = dt_Msg.NewRow
            ' Copies the source row's 訊息 value into the 推播訊息 column of a new dt_Msg row. Failures
            ' are only logged.
            myNewRow("推播訊息") = DataObject("訊息")
            dt_Msg.Rows.Add(myNewRow)
        Catch ex As Exception
            CTTrading.Log_Add("異常", "訊息存入資料庫程序，" & ex.Message, False, False)
        End Try
    End Sub
    Public Sub SetSendNotifyList(Type As String, Msg As String)
        '使用依據flag篩選要傳送的list
        '第一欄輸入的message是否含有%要過濾
        Try
            ' 【API】 and 【APP】 entries are never queued. Every other bracketed type is used as a
            ' category filter.
            If Type = "【API】" Then Exit Sub
            If Type = "【APP】" Then Exit Sub
            ' Characters 2–3 of the type become the column name, e.g. "【委託】" gives "委託" and the
            ' filter "ONOFF='True' and 委託='True'". A type whose middle text is not a dt_Notify
            ' column makes Select throw, and the error is logged.
            Dim flagColumn As String = Mid(Type, 2, 2).Trim
            Dim myRows As DataRow() = dt_Notify.Select("ONOFF='True' and " & flagColumn & "='True'")
            ' The message is formatted once, with every "%" removed, and that same text is shared
            ' by each queued row.
            Dim myText As String = GetNoticeLoyout(Type, Msg.Replace("%", ""))
            For i As Integer = 0 To myRows.Count - 1
                Dim myRow As DataRow = dt_List.NewRow
                myRow("APP") = myRows(i)("APP")
                myRow("NickName") = myRows(i)("NickName")
                myRow("TokenID") = myRows(i)("TokenID")
                myRow("ChatID") = myRows(i)("ChatID")
                myRow("Type") = Type
                myRow("Msg") = myText
                ' 已傳送 False marks the row as still waiting to be sent.
                myRow("已傳送") = False
                dt_List.Rows.Add(myRow)
            Next
        Catch ex As Exception
            CTTrading.Log_Add("異常", "建立訊息列表傳送清單程序，" & ex.Message, False, False)
        End Try
    End Sub
    Public Function GetNoticeLoyout(itemName As String, Str As String) As String
        Dim newStr As String = Str
        Try
            ' Types outside the five categories keep the raw text. If a formatter throws,
            ' GetNormalMsgStr produces the text instead.
            Select Case itemName
                Case "【成交】"
                    newStr = GetDealMsgStr(Str, itemName)
                Case "【委託】"
                    newStr = GetSendOrderMsgStr(Str, itemName)
                Case "【異常】"
                    newStr = GetErrorMsgStr(Str, itemName)
                Case "【系統】"
                    newStr = GetSystemMsgStr(Str, itemName)
                Case "【訊號】"
                    newStr = GetSignalMsgStr(Str, itemName)
            End Select
        Catch ex As Exception
            newStr = GetNormalMsgStr(Str, itemName)
        End Try
        newStr = newStr.Trim
        Return newStr
    End Function
    Public Function GetSplitMsg(str As String) As String
        ' Drops the last character, e.g. "abc;" gives "abc;" minus ";" = "abc". An empty string
        ' gives a length of -1, and Strings.Left throws on that.
        Return Strings.Left(str, Len(str) - 1)
    End Function
    Public Function GetBracketLabel(str As String) As String
        ' Takes the text after the first "【" and drops its last character, e.g. "【成交】" splits into
        ' "" and "成交】" and returns "成交". Input without "【" has no index 1 and throws.
        Dim myarray() As String = str.Split("【")
        Return Strings.Left(myarray(1), Len(myarray(1)) - 1)
    End Function
End Class

' Shows a binding QR code with a ten-minute countdown, builds Guna option buttons for modules and
' subscribed signal groups, filters and validates the manual product and settlement inputs, wraps
' a shared message dialog, looks up a Telegram chat id, and lets the borderless form be dragged.
' Timer_QRcode and secondsLeft are shared between the QR methods and the tick handler.
' dt_GroupSignal holds the rows behind each signal button, and those rows are read and updated
' when a button is clicked. mPoint is set on mouse down and read on mouse move, and ActionGo and
' MoveStatus decide whether companion forms follow this one.
Imports System.Net
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports QRCoder

Partial Public Class CTActionCenter
    Inherits System.Windows.Forms.Form

#Region "QR Code"
    ''' <summary>
    ''' Places a 140x140 picture inside a 200x200 frame at offset 30,30, so it sits centred with a
    ''' 30-pixel margin on every side. It encodes the URL at error-correction level Q and restarts
    ''' the countdown at 600 seconds. Each call re-adds both controls and resets the count.
    ''' </summary>
    Public Sub SetQRcode(bindingCode As String, qrUrl As String) '升級版
        qrFrame.Size = New Size(200, 200)
        qrFrame.Location = New Point(82, 42)
        Panel_QRcode.Controls.Add(qrFrame)

        picQR.Size = New Size(140, 140)
        picQR.Location = New Point(30, 30)
        picQR.SizeMode = PictureBoxSizeMode.Zoom
        picQR.BackColor = Color.Transparent

        ' 設定畫面文字為代碼
        lblCode.Text = bindingCode

        ' 若未傳入網址則使用預設
        If String.IsNullOrWhiteSpace(qrUrl) Then
            ' The code is escaped with Uri.EscapeDataString so characters such as & or spaces stay
            ' inside the query value instead of splitting it.
            qrUrl = "https://binding.example/?bindCode=" & Uri.EscapeDataString(bindingCode)
        End If

        Dim qrGen = New QRCoder.QRCodeGenerator()
        Dim qrData = qrGen.CreateQrCode(qrUrl, QRCoder.QRCodeGenerator.ECCLevel.Q, False, False, QRCoder.QRCodeGenerator.EciMode.Default, -1)
        Dim qrCode = New QRCoder.QRCode(qrData)
        ' The previous bitmap is disposed before it is replaced, so repeated calls don't keep old
        ' GDI images. GetGraphic(10) draws each module as 10x10 pixels, and Zoom mode scales the
        ' result into the 140-pixel box.
        If picQR.Image IsNot Nothing Then picQR.Image.Dispose()
        picQR.Image = qrCode.GetGraphic(10)

        ' 開始倒數計時
        qrFrame.Controls.Add(picQR)
        secondsLeft = 600
        Timer_QRcode.Start()
    End Sub

    ''' <summary>
    ''' Uses the same layout and countdown as SetQRcode, but always builds the URL from the fixed
    ''' beta address with bindingCode appended as-is.
    ''' </summary>
    Public Sub SetQRcode_Beta(bindingCode As String) '舊版本
        qrFrame.Size = New Size(200, 200)
        qrFrame.Location = New Point(82, 42)
        Panel_QRcode.Controls.Add(qrFrame)

        picQR.Size = New Size(140, 140)
        picQR.Location = New Point(30, 30)
        picQR.SizeMode = PictureBoxSizeMode.Zoom
        picQR.BackColor = Color.Transparent

        Dim url As String = "https://binding-beta.example/bind?code=" & bindingCode
        lblCode.Text = bindingCode

        Dim qrGen = New QRCoder.QRCodeGenerator()
        Dim qrData = qrGen.CreateQrCode(url, QRCoder.QRCodeGenerator.ECCLevel.Q, False, False, QRCoder.QRCodeGenerator.EciMode.Default, -1)
        Dim qrCode = New QRCoder.QRCode(qrData)
        If picQR.Image IsNot Nothing Then picQR.Image.Dispose()
        picQR.Image = qrCode.GetGraphic(10)

        qrFrame.Controls.Add(picQR)
        secondsLeft = 600
        Timer_QRcode.Start()
    End Sub

    ''' <summary>
    ''' Each tick takes one from secondsLeft and shows the remainder as mm:ss. For example, the
    ''' first tick after a reset goes from 600 to 599 and shows 09:59.
    ''' </summary>
    Private Sub Timer_QRcode_Tick(sender As Object, e As EventArgs) Handles Timer_QRcode.Tick
        secondsLeft -= 1
        BtnCountdown.Text = $"綁定碼將於 {TimeSpan.FromSeconds(secondsLeft).ToString("mm\:ss")} 後失效"

        ' Uses <= so a count at or below zero always ends with the timer stopped and the expired
        ' text shown.
        If secondsLeft <= 0 Then
            Timer_QRcode.Start()
            Timer_QRcode.Stop()
            BtnCountdown.Text = "已失效"
        End If
    End Sub

#End Region

#Region "Create Form Function"
    Public Sub CreateModuleButton(moduleName As String)
        Dim newBtn As New Guna.UI2.WinForms.Guna2Button

        With newBtn
            .Name = "AddMoudle_" & moduleName
            .Text = moduleName
            .AutoSize = False
            .ForeColor = Color.FromArgb(35, 48, 68)
            .Font = New Font("微軟正黑體", 9, FontStyle.Bold)
            .FillColor = Color.FromArgb(212, 215, 224)
            .PressedColor = Color.Transparent
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
            .Checked = False
            .Image = My.Resources.checkbox_blank_circle_line_g
            .CheckedState.Image = My.Resources.checkbox_circle_fill_b
            .ImageAlign = HorizontalAlignment.Left
            .ImageSize = New Size(24, 24)
            .Cursor = Cursors.Hand
            .Width = 309
            .Height = 32
            .Margin = New Padding(3, 0, 3, 0)
            .UseTransparentBackground = True
            AddHandler .Click, AddressOf SetAddModuleClick
        End With
    End Sub

    ''' <summary>
    ''' Stores the button text in SelectModule only when the button is checked after the click, so
    ''' an unchecking click keeps the previous selection.
    ''' </summary>
    Public Sub SetAddModuleClick(sender As Object, e As EventArgs)
        Dim btn = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
        If btn.Checked Then
            SelectModule = btn.Text
        End If
    End Sub

    ''' <summary>
    ''' For each subscription row, adds a dt_GroupSignal row with 選取 false and 已使用 from
    ''' CTTrading.GetGroupSignalUseStatus, then builds the matching button. Today is reduced to a
    ''' date by formatting Now as yyyy/MM/dd and parsing it back. A plan whose expiry date equals
    ''' today is therefore still listed, and only earlier expiry dates are skipped.
    ''' </summary>
    Public Sub Create_AddSignal_Datatable(DR() As DataRow)
        For index = 0 To DR.Count - 1
            Dim stopDate As Date = DR(index).Item("到期日")
            Dim NowDate As String = Now.ToString("yyyy/MM/dd")

            If CDate(NowDate) > stopDate Then
                Continue For
            End If

            ' If dt_GroupSignal has not been created, every row is skipped, so no buttons are
            ' built either.
            If dt_GroupSignal Is Nothing Then
                Continue For
            End If

            Dim RowGroupSignal As DataRow = dt_GroupSignal.NewRow

            RowGroupSignal("選取") = False
            RowGroupSignal("已使用") = CTTrading.GetGroupSignalUseStatus(DR(index).Item("訂閱方案"))
            RowGroupSignal("群組名稱") = DR(index).Item("訂閱方案")
            dt_GroupSignal.Rows.Add(RowGroupSignal)
            ' Passes the values just stored, so the button starts checked only when the group is
            ' already in use.
            Create_AddSignal_Object(DR(index).Item("訂閱方案"), RowGroupSignal("選取"), RowGroupSignal("已使用"), DR(index).Item("到期日"))
        Next
    End Sub

    ''' <summary>
    ''' Builds a toggle-mode button named "AddSignal_" plus the group name, which SetAddSignalClick
    ''' strips off to find the row again. It starts checked when either flag is true. In-use groups
    ''' get the green checked icon and selectable groups get the blue one.
    ''' </summary>
    Public Sub Create_AddSignal_Object(sName As String, selStatus As Boolean, useStatus As Boolean, StopDay As String)
        With New Guna.UI2.WinForms.Guna2Button()
            .Name = "AddSignal_" & sName
            .Text = sName & "  到期日 : " & StopDay
            .AutoSize = False
            .ForeColor = Color.FromArgb(35, 48, 68)
            .Font = New Font("微軟正黑體", 9, FontStyle.Bold)
            .FillColor = Color.FromArgb(212, 215, 224)
            .PressedColor = Color.Transparent
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToogleButton
            .Checked = (selStatus = True Or useStatus = True)
            .Image = My.Resources.checkbox_blank_circle_line_g
            .CheckedState.Image = If(useStatus = True, My.Resources.checkbox_circle_fill_g, My.Resources.checkbox_circle_fill_b)
            .ImageAlign = HorizontalAlignment.Left
            .ImageSize = New Size(24, 24)
            .Cursor = Cursors.Hand
            .Width = 309
            .Height = 32
            .Margin = New Padding(3, 0, 3, 0)
            AddHandler .Click, AddressOf SetAddSignalClick
        End With
    End Sub

    Public Sub SetAddSignalClick(sender As Object, e As EventArgs)
        Try
            Dim cBtn = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
            ' The key is all the text after the "AddSignal_" prefix, so a group name that holds
            ' "_" is kept whole. Rows.Find also needs a primary key
            ' on the group name column, otherwise it throws and the Catch below logs it.
            Dim cRow As DataRow = dt_GroupSignal.Rows.Find(cBtn.Name.Substring("AddSignal_".Length))

            If cRow Is Nothing Then Exit Sub

            ' An in-use group cannot be unchecked: the click is undone by forcing Checked back on.
            If CBool(cRow("已使用")) Then
                cBtn.Checked = True
            End If

            ' 選取 becomes true only for a group that is not in use and is now checked. In-use
            ' groups stay unselected even though their button shows as checked.
            cRow("選取") = (Not CBool(cRow("已使用")) AndAlso cBtn.Checked)

            ' AcceptChanges commits the edit so the row is not left as a pending modification in
            ' the table's change tracking.
            cRow.EndEdit()
            cRow.AcceptChanges()
        Catch ex As Exception
            CTTrading.Log_Add("異常", $"加入訊號按鈕程序，{ex.Message}", True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Only stores the strategy and symbol names in SubSignalName and SubSignalSymbName.
    ''' </summary>
    Public Sub SetStrategyNameToAddSubSignal(sName As String, symb As String)
        SubSignalName = sName
        SubSignalSymbName = symb
    End Sub

    ''' <summary>
    ''' Shared by both product-type buttons. It reapplies the shadow styling from CTTradingModule2
    ''' on every check-state change.
    ''' </summary>
    Private Sub Btn_FProduct_CheckedChanged(sender As Object, e As EventArgs) Handles Btn_FFProduct.CheckedChanged, Btn_FProduct.CheckedChanged
        Dim mBtn As Guna.UI2.WinForms.Guna2GradientButton = CType(sender, Guna.UI2.WinForms.Guna2GradientButton)

        CTTradingModule2.ApplyButtonShadow(mBtn)
    End Sub

    ''' <summary>
    ''' Blocks any typed character that is neither a letter nor a digit. Control keys pass so
    ''' Backspace and similar editing keys still work.
    ''' </summary>
    Private Sub TB_ExchangeCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TB_SymbCode.KeyPress, TB_ExchangeCode.KeyPress
        If Not Char.IsLetterOrDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Cleans text that skips KeyPress, such as pasted text, by keeping letters and digits and then
    ''' applying CTTrading.RemoveSpecialCharacters. Text is reassigned only when it changed, so the
    ''' TextChanged raised by that assignment finds nothing to change and stops. The caret is then
    ''' moved to the end.
    ''' </summary>
    Private Sub TB_ExchangeCode_TextChanged(sender As Object, e As EventArgs) Handles TB_ExchangeCode.TextChanged
        Dim txtBox As Guna.UI2.WinForms.Guna2TextBox = DirectCast(sender, Guna.UI2.WinForms.Guna2TextBox)

        If String.IsNullOrEmpty(txtBox.Text) Then Exit Sub

        Dim filteredInput As String = New String(txtBox.Text.Where(Function(c) Char.IsLetterOrDigit(c)).ToArray())
        filteredInput = CTTrading.RemoveSpecialCharacters(filteredInput)

        If txtBox.Text <> filteredInput Then
            txtBox.Text = filteredInput
            txtBox.SelectionStart = txtBox.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' Checks the four boxes in the dictionary's listed order and stops at the first blank one,
    ''' showing its message and focusing it. Returns true only when all four hold non-whitespace
    ''' text.
    ''' </summary>
    Public Function CheckAddManualProduct() As Boolean
        Dim ArrControlCheck As New Dictionary(Of Guna.UI2.WinForms.Guna2TextBox, String) From {
            {TB_ExchangeCode, "交易所代碼不可為空"},
            {TB_ExchangeName, "交易所中文名稱不可為空"},
            {TB_SymbCode, "商品代碼不可為空"},
            {TB_SymbName, "商品代碼中文名稱不可為空"}
        }

        For Each kvp In ArrControlCheck
            If String.IsNullOrWhiteSpace(kvp.Key.Text) Then
                SetMessageDialog("警告", kvp.Value)
                kvp.Key.Focus()
                Return False
            End If
        Next

        Return True
    End Function

    Private Sub UcDateTimeSelectPan_Settlement_SelectedTimeEvent(sender As Object, e As EventArgs) Handles UcDateTimeSelectPan_Settlement.SelectedTimeEvent
        Lab_showChangeDate.Text = $"換倉時間為 : {UcDateTimeSelectPan_Settlement.CurrentTime}"
    End Sub

    Private Sub TB_ContractMonth_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TB_ContractMonth.KeyPress
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Accepts six characters in yyyyMM form whose last two digits are 01 to 12. For example,
    ''' "20251" fails the length check and "202513" fails the month check with 13. The year digits
    ''' are not range-checked.
    ''' </summary>
    Public Function CheckSetAddSettlement() As Boolean
        Dim contractMonth As String = TB_ContractMonth.Text.Trim()

        ' 非空
        If String.IsNullOrWhiteSpace(contractMonth) Then
            SetMessageDialog("警告", "合約月份不可為空")
            Return False
        End If

        ' 純數字與長度 6 (西元4碼 + 月份2碼)
        If contractMonth.Length <> 6 OrElse Not IsNumeric(contractMonth) Then
            SetMessageDialog("警告", "合約月份必須為 6 碼（西元4碼+月份2碼），且只能輸入數字")
            Return False
        End If

        ' 合法月份值
        Dim month As Integer = CInt(contractMonth.Substring(4, 2))
        If month < 1 OrElse month > 12 Then
            SetMessageDialog("警告", "合約月份格式錯誤，月份應為 01~12")
            Return False
        End If

        Return True
    End Function
#End Region

#Region "Dialog"
    ''' <summary>
    ''' Shows the shared Guna dialog with an OK button only; Show blocks until it is dismissed, and
    ''' isDialogOpen is cleared afterwards.
    ''' </summary>
    Public Sub SetMessageDialog(caption As String, text As String)
        With Guna2MessageDialog1
            .Icon = Guna.UI2.WinForms.MessageDialogIcon.None
            .Style = Guna.UI2.WinForms.MessageDialogStyle.Light
            .Caption = caption
            .Buttons = Guna.UI2.WinForms.MessageDialogButtons.OK
            .Text = text
        End With

        Dim result As DialogResult = Guna2MessageDialog1.Show()

        ' 關閉 dialog（等同 X）
        isDialogOpen = False
    End Sub
#End Region

#Region "BindingCode - Trading Thought"
    ''' <summary>
    ''' Calls the Telegram Bot API getUpdates method for the entered token and reads message.chat.id
    ''' from the last update. On success it copies the id to the clipboard, reports it, and opens
    ''' the notify form through btnLiveChatId.
    ''' </summary>
    Private Sub BtnGetChatId_Click(sender As Object, e As EventArgs) Handles btnGetChatId.Click
        Dim token As String = txtToken.Text.Trim()
        If String.IsNullOrEmpty(token) Then
            MessageBox.Show("請輸入 TokenID")
            Exit Sub
        End If

        Dim url As String = $"https://api.telegram.org/bot{token}/getUpdates"
        Dim logFile As String = "TelegramChatIdLog.txt"

        Dim logTime As String = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss")

        Try
            Dim request As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
            request.Method = "GET"
            ' The timeout is 10000 ms; when it expires, a WebException is raised and handled by
            ' the first Catch.
            request.Timeout = 10000

            Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                Using reader As New StreamReader(response.GetResponseStream())
                    Dim responseText As String = reader.ReadToEnd()
                    Dim json As JObject = JObject.Parse(responseText)
                    Dim results As JToken = json("result")

                    ' An empty result array means the bot has no pending updates yet, so the user
                    ' is asked to message it first.
                    If results IsNot Nothing AndAlso results.HasValues Then
                        Dim lastItem As JToken = results.Last
                        ' The null-conditional chain gives Nothing when the last update has no
                        ' message or chat, which leads to the not-found branch.
                        Dim chatId As String = lastItem("message")?("chat")?("id")?.ToString()

                        If Not String.IsNullOrEmpty(chatId) Then
                            Clipboard.SetText(chatId)
                            SetMessageDialog("✅ 取得成功", $"Chat ID : {chatId} 已複製到剪貼簿！")
                            btnLiveChatId.PerformClick()

                            CTTrading.Log_Add("系統", $"{logTime} ✅ 成功取得 chat_id: {chatId}", False, False)
                        Else
                            SetMessageDialog("⚠️ 取得失敗", "找不到 chat_id，請確認訊息格式")
                            CTTrading.Log_Add("系統", $"{logTime} ❌ 找不到 chat_id", False, False)
                        End If
                    Else
                        SetMessageDialog("⚠️ 尚未收到訊息", "請先對 Bot 說「hi」")
                        CTTrading.Log_Add("系統", $"{logTime} ⚠️ 尚未收到任何訊息", False, False)
                    End If
                End Using
            End Using
        Catch ex As WebException
            Dim msg = $"網路或 API 錯誤：{ex.Message}"
            SetMessageDialog("❌ 連線失敗", msg)
            CTTrading.Log_Add("系統", $"{logTime} ❌ 錯誤：{msg}", False, False)
        Catch ex As Exception
            Dim msg = $"未預期錯誤：{ex.Message}"
            SetMessageDialog("❌ 發生錯誤", msg)
            CTTrading.Log_Add("系統", $"{logTime} ❌ 錯誤：{msg}", False, False)
        End Try
    End Sub

    Private Sub BtnLiveChatId_Click(sender As Object, e As EventArgs) Handles btnLiveChatId.Click
        SetNotifyShow()
    End Sub

    ''' <summary>
    ''' Closes this form through CloseFrom(False), then shows CTNotify fully opaque. CTNotify's move
    ''' handling is switched off during Show and switched on again afterwards.
    ''' </summary>
    Public Sub SetNotifyShow()
        CloseFrom(False)

        With CTNotify
            .SetMoveStatus(False)
            .Opacity = 1
            .Show()
            .SetMoveStatus(True)
        End With
    End Sub
#End Region

#Region "Move"

    ''' <summary>
    ''' Records the press position relative to the control that received it. MouseMove then adds how
    ''' far the cursor has moved from that point to the form's location.
    ''' </summary>
    Private Sub Panel_TradSwitch_MouseDown(sender As Object, e As MouseEventArgs) Handles Guna2Panel5.MouseDown, Guna2Panel6.MouseDown, Guna2Panel7.MouseDown, Guna2Panel8.MouseDown, Guna2Panel11.MouseDown, Panel_TradSwitch.MouseDown, Guna2Panel16.MouseDown, Lab_OrderSync.MouseDown, Lab_NoSignal.MouseDown, Guna2Panel18.MouseDown, Guna2Panel19.MouseDown, Guna2Panel20.MouseDown
        mPoint = New Point(e.X, e.Y)
        CTTrading.BringToFront()
    End Sub

    Private Sub Panel_TradSwitch_MouseMove(sender As Object, e As MouseEventArgs) Handles Guna2Panel5.MouseMove, Guna2Panel6.MouseMove, Guna2Panel7.MouseMove, Guna2Panel8.MouseMove, Guna2Panel11.MouseMove, Panel_TradSwitch.MouseMove, Guna2Panel16.MouseMove, Lab_OrderSync.MouseMove, Lab_NoSignal.MouseMove, Guna2Panel18.MouseMove, Guna2Panel19.MouseMove, Guna2Panel20.MouseMove
        If e.Button = MouseButtons.Left Then
            ' For example, pressing at (10,5) and moving to (15,8) shifts the form by (5,3), so it
            ' follows the cursor.
            Me.Location = New Point(Me.Location.X + e.X - mPoint.X, Me.Location.Y + e.Y - mPoint.Y)
        End If
    End Sub

    ''' <summary>
    ''' When both flags are set, CTOpacityScreen and CTTrading are kept centred on this form by
    ''' offsetting its position by half the size difference. For example, if CTTrading is 800 wide
    ''' and this form is 400 wide at X=300, their X becomes 100.
    ''' </summary>
    Private Sub CTActionCenter_Move(sender As Object, e As EventArgs) Handles Me.Move
        If ActionGo = False Then Exit Sub
        If MoveStatus = False Then Exit Sub

        CTOpacityScreen.Location = New Point(CInt(Me.Location.X - (CTTrading.Width - Me.Width) / 2), CInt(Me.Location.Y - (CTTrading.Height - Me.Height) / 2))
        CTTrading.Location = CTOpacityScreen.Location
    End Sub

    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub

#End Region
End Class

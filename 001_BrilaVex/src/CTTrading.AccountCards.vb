' Each call adds one product row to FlowLayoutPanel_Account_List, and the handlers here respond to
' clicks on that row. Both Create_Acc_Object overloads build the same panel: a sequence number,
' code, average price, strategy quantity, account quantity, time, a status toggle and two action
' buttons. Every control is named with a prefix, "_" and the product code. The handlers get that
' code back from the button name or the label text and find the matching row in dt_Acc_List. The
' reorder and close buttons show a warning, pause, then pass the row to
' CTActionCenter.SetActionCenter with an action chosen by whether a column is zero.
Imports System.Threading
Imports Guna.UI2.WinForms
Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

#Region "Create New Account Object 新增1個商品Panel"


    ''' <summary>
    ''' Adds one row using the caller's display strings exactly as given; avgPrice, signalQty,
    ''' AccountQty and sTime are not parsed or checked. QtyStatus only sets the starting checked
    ''' state of the status toggle. No check for an existing panel with the same code is made, so a
    ''' repeated sSymbCode adds a second row whose controls carry the same names.
    ''' </summary>
    Public Sub Create_Acc_Object(ByVal sSymb As String, ByVal sSymbCode As String, ByVal avgPrice As String,
                                  ByVal signalQty As String, ByVal AccountQty As String, ByVal sTime As String, ByVal QtyStatus As Boolean)

        ' All controls are local, so after this method returns they can only be reached through
        ' the panel's Controls collection and their names.
        Dim pnAccList As New Guna2Panel
        Dim htmlAccNumb As New Guna2HtmlLabel
        Dim htmlAccSymbCode As New Guna2HtmlLabel
        Dim htmlAccAvgPrice As New Guna2HtmlLabel
        Dim htmlAccSignalQty As New Guna2HtmlLabel
        Dim htmlAccQty As New Guna2HtmlLabel
        Dim htmlAccTime As New Guna2HtmlLabel
        Dim pnSperate As New Guna2Separator
        Dim GunaCircleButtonOn As New Guna2CircleButton
        Dim AccReOrder As New Guna2CircleButton
        Dim AccCloseOrder As New Guna2CircleButton

        '========Strategy panel建立
        With pnAccList
            ' The prefix-underscore-code naming must stay in step with SetReOrder and
            ' SetColseOrder, which read the code back from their button's Name.
            .Name = "AccPn_" & sSymbCode
            .Width = 702
            .Height = 54
            .BorderRadius = 6
            .FillColor = Color.Transparent
            .BackgroundImage = My.Resources.Resources.pnAccList
            .BackgroundImageLayout = ImageLayout.Center
            .Margin = New Padding(3, 0, 3, 0)
            With .ShadowDecoration
                .BorderRadius = 12
                .Color = Color.FromArgb(0, 0, 0)
                .Depth = 30
                .Enabled = False
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Dropped
                .Shadow = New Padding(2, 0, 2, 3)
            End With
        End With
        ' The panel goes into the flow layout before the sequence label is filled in, so the count
        ' read below already includes this row.
        FlowLayoutPanel_Account_List.Controls.AddRange(New Control() {pnAccList})


        '序號
        With htmlAccNumb
            .Name = "AccNo_" & sSymbCode
            ' Because the count is taken after the add above, the first row shows 1; with two rows
            ' already listed, a new row shows 3. The Integer becomes text through implicit
            ' conversion.
            .Text = FlowLayoutPanel_Account_List.Controls.Count
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("Segoe UI", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 25
            .Height = 19
            .Location = New Point(18, 20)
        End With


        '商品代碼
        With htmlAccSymbCode
            .Name = "AccSymbCode_" & sSymbCode
            ' The visible text is the bare code, because SetShowSymbINFO uses this text as its
            ' lookup key into dt_Acc_List.
            .Text = sSymbCode
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("Segoe UI", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 98
            .Height = 17
            .Location = New Point(40, 20)
            ' Clicking the code label opens the product detail dialog in SetShowSymbINFO.
            AddHandler .Click, AddressOf SetShowSymbINFO

        End With


        '平均成本
        With htmlAccAvgPrice
            .Name = "AccAvgPrice_" & sSymbCode
            .Text = avgPrice
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 98
            .Height = 17
            .Location = New Point(132, 20)
        End With

        '策略數量
        With htmlAccSignalQty
            .Name = "AccSignalQty_" & sSymbCode
            .Text = signalQty
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 98
            .Height = 17
            .Location = New Point(228, 20)
        End With

        '帳戶數量
        With htmlAccQty
            .Name = "AccQty_" & sSymbCode
            .Text = AccountQty
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 10, FontStyle.Bold)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 98
            .Height = 17
            .Location = New Point(322, 20)
        End With

        '帳戶更新時間
        With htmlAccTime
            .Name = "AccTime_" & sSymbCode
            .Text = sTime
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 10, FontStyle.Bold)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 98
            .Height = 17
            .Location = New Point(413, 20)
        End With

        '分隔線
        With pnSperate

        End With

        '商品啟用狀態
        With GunaCircleButtonOn
            .Name = "AccStatus_" & sSymbCode
            ' In CheckBox mode the button toggles on click: when checked it shows the light fill
            ' with the check image, and when unchecked it shows the red fill with the close image.
            .Checked = QtyStatus
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(255, 77, 59)
            .Image = My.Resources.close_fill_black_24
            .CheckedState.FillColor = Color.FromArgb(241, 245, 254)
            .CheckedState.Image = My.Resources.check_line_black_24
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.CheckBox
            .ImageAlign = HorizontalAlignment.Center
            .ImageSize = New Size(20, 20)
            .Width = 28
            .Height = 28
            .Location = New Point(536, 13)
            With .ShadowDecoration
                .Color = Color.FromArgb(0, 0, 0)
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            AddHandler .Click, AddressOf SetAccStatusClick
        End With

        With AccReOrder
            ' SetReOrder splits this name to recover the product code, so the part after the first
            ' underscore must be the code.
            .Name = "AccReOrder_" & sSymbCode
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(35, 48, 68)
            .Image = My.Resources.補32x
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
            .ImageAlign = HorizontalAlignment.Center
            .ImageSize = New Size(16, 16)
            .Width = 28
            .Height = 28
            .Location = New Point(597, 13)
            .Cursor = Cursors.Hand
            With .ShadowDecoration
                .Color = Color.FromArgb(0, 0, 0)
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            AddHandler .Click, AddressOf SetReOrder
        End With



        With AccCloseOrder
            ' SetColseOrder recovers the code from this name the same way, by taking the text
            ' after the first underscore.
            .Name = "AccCloseOrder_" & sSymbCode
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(202, 164, 82)
            .Image = My.Resources.清32x
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
            .ImageAlign = HorizontalAlignment.Center
            .ImageSize = New Size(16, 16)
            .Width = 28
            .Height = 28
            .Location = New Point(648, 13)
            .Cursor = Cursors.Hand
            With .ShadowDecoration
                .Color = Color.FromArgb(0, 0, 0)
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            AddHandler .Click, AddressOf SetColseOrder
        End With


        '放在 Panel_Account_List
        pnAccList.Controls.AddRange(New Control() {htmlAccNumb, htmlAccSymbCode, htmlAccAvgPrice, htmlAccSignalQty, htmlAccQty, htmlAccTime,
                                                                GunaCircleButtonOn, AccReOrder, AccCloseOrder})

    End Sub

    ''' <summary>
    ''' Builds the same layout from a row: the code comes from column "代碼" and the strategy quantity
    ''' from "訊號". Average price and account quantity start at "0", the status toggle starts
    ''' checked, and the time label shows the current clock time. Columns are read by name, so a row
    ''' without "代碼" or "訊號" throws at the first access.
    ''' </summary>
    Public Sub Create_Acc_Object(ByVal sDR As DataRow)

        '初始
        Dim sAccAvgPrice As String = 0
        ' The numeric literal 0 is converted implicitly to the string "0", which both the average
        ' price and the account quantity labels display.
        Dim sAccQty As String = 0
        Dim sAccStatus As Boolean = True


        Dim pnAccList As New Guna2Panel
        Dim htmlAccNumb As New Guna2HtmlLabel
        Dim htmlAccSymbCode As New Guna2HtmlLabel
        Dim htmlAccAvgPrice As New Guna2HtmlLabel
        Dim htmlAccSignalQty As New Guna2HtmlLabel
        Dim htmlAccQty As New Guna2HtmlLabel
        Dim htmlAccTime As New Guna2HtmlLabel
        Dim pnSperate As New Guna2Separator
        Dim GunaCircleButtonOn As New Guna2CircleButton
        Dim AccReOrder As New Guna2CircleButton
        Dim AccCloseOrder As New Guna2CircleButton

        '========Strategy panel建立
        With pnAccList
            .Name = "AccPn_" & sDR("代碼")
            .Width = 702
            .Height = 54
            .BorderRadius = 6
            .FillColor = Color.Transparent
            .BackgroundImage = My.Resources.Resources.pnAccList
            .BackgroundImageLayout = ImageLayout.Center
            .Margin = New Padding(3, 0, 3, 0)
            With .ShadowDecoration
                .BorderRadius = 12
                .Color = Color.FromArgb(0, 0, 0)
                .Depth = 30
                .Enabled = False
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Dropped
                .Shadow = New Padding(2, 0, 2, 3)
            End With
        End With
        FlowLayoutPanel_Account_List.Controls.AddRange(New Control() {pnAccList})


        '序號
        With htmlAccNumb
            .Name = "AccNo_" & sDR("代碼")
            .Text = FlowLayoutPanel_Account_List.Controls.Count
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("Segoe UI", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 25
            .Height = 19
            .Location = New Point(18, 20)
        End With


        '商品代碼
        With htmlAccSymbCode
            .Name = "AccSymbCode_" & sDR("代碼")
            .Text = sDR("代碼")
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("Segoe UI", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 98
            .Height = 17
            .Location = New Point(40, 20)
            AddHandler .Click, AddressOf SetShowSymbINFO

        End With


        '平均成本
        With htmlAccAvgPrice
            .Name = "AccAvgPrice_" & sDR("代碼")
            .Text = sAccAvgPrice
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 98
            .Height = 17
            .Location = New Point(132, 20)
        End With

        '策略數量
        With htmlAccSignalQty
            .Name = "AccSignalQty_" & sDR("代碼")
            .Text = sDR("訊號")
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 98
            .Height = 17
            .Location = New Point(228, 20)
        End With

        '帳戶數量
        With htmlAccQty
            .Name = "AccQty_" & sDR("代碼")
            .Text = sAccQty
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 10, FontStyle.Bold)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 98
            .Height = 17
            .Location = New Point(322, 20)
        End With

        '帳戶更新時間
        With htmlAccTime
            .Name = "AccTime_" & sDR("代碼")
            ' HH is the 24-hour clock, so a row created at 3:05:09 PM shows 15:05:09.
            .Text = Now.ToString("HH:mm:ss")
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 10, FontStyle.Bold)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 98
            .Height = 17
            .Location = New Point(413, 20)
        End With

        '分隔線
        With pnSperate

        End With

        '商品啟用狀態
        With GunaCircleButtonOn
            .Name = "AccStatus_" & sDR("代碼")
            .Checked = sAccStatus
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(255, 77, 59)
            .Image = My.Resources.close_fill_black_24
            .CheckedState.FillColor = Color.FromArgb(241, 245, 254)
            .CheckedState.Image = My.Resources.check_line_black_24
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.CheckBox
            .ImageAlign = HorizontalAlignment.Center
            .ImageSize = New Size(20, 20)
            .Width = 28
            .Height = 28
            .Location = New Point(536, 13)
            With .ShadowDecoration
                .Color = Color.FromArgb(0, 0, 0)
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            AddHandler .Click, AddressOf SetAccStatusClick
        End With

        With AccReOrder
            .Name = "AccReOrder_" & sDR("代碼")
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(35, 48, 68)
            .Image = My.Resources.補32x
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
            .ImageAlign = HorizontalAlignment.Center
            .ImageSize = New Size(16, 16)
            .Width = 28
            .Height = 28
            .Location = New Point(597, 13)
            .Cursor = Cursors.Hand
            With .ShadowDecoration
                .Color = Color.FromArgb(0, 0, 0)
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            AddHandler .Click, AddressOf SetReOrder
        End With

        With AccCloseOrder
            .Name = "AccCloseOrder_" & sDR("代碼")
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(202, 164, 82)
            .Image = My.Resources.清32x
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
            .ImageAlign = HorizontalAlignment.Center
            .ImageSize = New Size(16, 16)
            .Width = 28
            .Height = 28
            .Location = New Point(648, 13)
            .Cursor = Cursors.Hand
            With .ShadowDecoration
                .Color = Color.FromArgb(0, 0, 0)
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            AddHandler .Click, AddressOf SetColseOrder
        End With

        '放在 Panel_Account_List
        pnAccList.Controls.AddRange(New Control() {htmlAccNumb, htmlAccSymbCode, htmlAccAvgPrice, htmlAccSignalQty, htmlAccQty, htmlAccTime,
                                                    GunaCircleButtonOn, AccReOrder, AccCloseOrder})

    End Sub

    Public Sub SetAccStatusClick(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Public Sub SetReOrder(ByVal sender As Object, ByVal e As EventArgs)
        ' The warning dialog comes first. The sleep then holds the calling thread for 1000 ms
        ' before the sender is read or any row is looked up.
        SetMessageDialog("補單", vbNewLine & "★★★ 在補單前，請確認劵商後台庫存資訊。" & vbNewLine & vbNewLine & "★★★ 請謹慎確認劵商後台庫存部位是否正確。")
        Thread.Sleep(1000)
        Dim BtnClick As Guna2CircleButton = CType(sender, Guna2CircleButton)
        ' Splitting on "_" and taking index 1 recovers the code; for example "AccReOrder_TXF"
        ' gives "TXF". A code that itself contains "_" yields only the part before its own
        ' underscore.
        Dim ProductCode As String = BtnClick.Name.Split("_"c)(1)

        ' Rows.Find searches by the table's primary key, so dt_Acc_List must have one whose values
        ' are the product codes; on a table with no primary key, Find throws.
        Dim MysDr As DataRow = dt_Acc_List.Rows.Find(ProductCode)
        ' When no row matches, the handler ends after the dialog and pause without sending any
        ' action.
        If MysDr Is Nothing Then Return


        ' The two tests are complementary, so exactly one action is sent for the row. A "訊號" of 0
        ' sends "查無訊號", and any other value sends "同步補單". The comparison with the column's Object
        ' value is late-bound.
        If MysDr("訊號") = 0 Then CTActionCenter.SetActionCenter("查無訊號", MysDr)
        If MysDr("訊號") <> 0 Then CTActionCenter.SetActionCenter("同步補單", MysDr)

    End Sub

    ''' <summary>
    ''' Mirrors SetReOrder for the close button: same dialog, pause and name parsing, but the choice
    ''' depends on the "庫存" column.
    ''' </summary>
    Public Sub SetColseOrder(ByVal sender As Object, ByVal e As EventArgs)
        SetMessageDialog("清倉", vbNewLine & "**在清倉前，請確認劵商後台庫存資訊。" & vbNewLine & vbNewLine & "★★★ 請謹慎確認劵商後台庫存部位是否正確。")
        Thread.Sleep(1000)
        Dim BtnClick As Guna2CircleButton = CType(sender, Guna2CircleButton)
        Dim ProductCode As String = BtnClick.Name.Split("_"c)(1)

        Dim MysDr As DataRow = dt_Acc_List.Rows.Find(ProductCode)
        If MysDr Is Nothing Then Return
        ' A "庫存" of 0 sends "查無庫存" and any other value sends "同步清倉"; the found row itself is
        ' passed to SetActionCenter either way.
        If MysDr("庫存") = 0 Then CTActionCenter.SetActionCenter("查無庫存", MysDr)
        If MysDr("庫存") <> 0 Then CTActionCenter.SetActionCenter("同步清倉", MysDr)
    End Sub

    ''' <summary>
    ''' Keys the lookup on the clicked label's Text rather than its Name; this works because the
    ''' code label's text is the bare product code.
    ''' </summary>
    Public Sub SetShowSymbINFO(ByVal sender As Object, ByVal e As EventArgs)
        ' Any exception is caught and ignored, so a failed click shows nothing. Examples are a
        ' sender that isn't a Guna2HtmlLabel, a missing column, or Find on a table without a
        ' primary key.
        Try
            Dim sHTML As Guna2HtmlLabel = CType(sender, Guna2HtmlLabel)
            Dim sText As String = sHTML.Text

            Dim MysDr As DataRow = dt_Acc_List.Rows.Find(sText)

            If MysDr Is Nothing Then Return

            ' The dialog lists "市場", "交易所", "商品", "合約月份" and "代碼" from the found row, each on its
            ' own line with a blank line between them.
            SetMessageDialog("商品詳情", vbNewLine & "市場 : " & MysDr("市場") & vbNewLine & vbNewLine & "交易所 : " & MysDr("交易所") & vbNewLine & vbNewLine & "商品 : " & MysDr("商品") & vbNewLine & vbNewLine & "月份 : " & MysDr("合約月份") & vbNewLine & vbNewLine & "代碼 : " & MysDr("代碼") & vbNewLine)

        Catch ex As Exception

        End Try

    End Sub

#End Region


End Class

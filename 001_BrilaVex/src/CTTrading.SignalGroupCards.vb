' Supports the signal-group view of the trading form in three ways: it decides whether an open
' trading session should produce a log warning, applies saved visibility flags to the group grid
' and its context menu, and builds one card per signal group in the signal flow panel.
' GetOpenTradTimeStatus reads a DataRow and several settings but only writes to the log.
' SetGroupListHideStatus reads My.Settings.GroupDateHideStatus, and writes it when it is empty.
' Create_Signal_Object adds a finished card to FlowLayoutPanel_Signal_Chart and then passes the
' symbol code to SetSelectCmbSymb.
Imports WebSocket4Net
Imports Newtonsoft.Json
Imports MLApi_Fut_GWQrySSO.MLApi_Fut_GWQrySSO
Imports MLApi_Fut_SpdySSO.MLApi_Fut_SpdySSO
Imports Guna.UI2.WinForms
Imports Telegram

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

#Region "訊號"

    ''' <summary>
    ''' Always returns newStatus unchanged, so the call matters only for its log side effect. A
    ''' warning is logged only when all five hold: the new status is True, the trading-time notice
    ''' setting is on, the row's stored 狀態Check differs from it, Btn_Start2 is unchecked and auto
    ''' trading is enabled. Example: stored False, new True, Btn_Start2 off and both settings on
    ''' gives one 異常 entry naming the row's 代碼.
    ''' </summary>
    Public Function GetOpenTradTimeStatus(newStatus As Boolean, dt As DataRow) As Boolean
        Dim Status As Boolean = newStatus
        ' An empty 狀態Check counts as False. Any other cell value is converted implicitly to
        ' Boolean, so a cell holding True or "True" reads as True.
        Dim storedStatus As Boolean = If(dt("狀態Check").ToString = "", False, dt("狀態Check"))
        Try
            If newStatus = True AndAlso My.Settings.ShortCut_TradTimeNotice = True Then
                ' The warning depends on the stored flag still differing from the new one. Once
                ' the row's 狀態Check holds True, a True newStatus logs nothing.
                If storedStatus <> newStatus And Btn_Start2.Checked = False And My.Settings.ShortCut_AutoTrading = True Then
                    Log_Add("異常", "【 商品 : " & dt("代碼") & " 已開盤尚未開啟交易】" & "【交易時段提醒】", True, False)
                End If
            End If
        Catch ex As Exception
            ' Any exception here is logged with different trailing flags from the warning above,
            ' and the returned value is unaffected.
            Log_Add("異常", "交易時段提醒事件，" & ex.Message, False, True)
        End Try
        Return Status
    End Function

    ''' <summary>
    ''' Applies saved comma-separated visibility flags, entries 0 to 7, to eight grid columns. The
    ''' same flags are mirrored on the first eight context-menu items as an eye icon and a 【顯示】 or
    ''' 【隱藏】 prefix. Errors are swallowed, so a short or malformed setting leaves whatever was
    ''' applied before the failing entry.
    ''' </summary>
    Public Sub SetGroupListHideStatus()
        ' An empty setting is replaced by a nine-entry default. Only the first eight entries are
        ' read below, so the default shows columns 2, 8, 19 and 20 and hides 13, 14, 15 and 18.
        If My.Settings.GroupDateHideStatus = "" Then My.Settings.GroupDateHideStatus = "true,true,false,false,false,false,true,true,true"
        Try
            ' Each entry is a string such as "true". Assigning it to Visible, or using it as an If
            ' condition, converts it implicitly to Boolean, so an entry that is not a Boolean word
            ' throws and stops the method at that point.
            Dim Status() As String = My.Settings.GroupDateHideStatus.Split(",")
            DataGridView_Group_Signal.Columns(2).Visible = Status(0)
            DataGridView_Group_Signal.Columns(8).Visible = Status(1)
            DataGridView_Group_Signal.Columns(13).Visible = Status(2)
            DataGridView_Group_Signal.Columns(14).Visible = Status(3)
            DataGridView_Group_Signal.Columns(15).Visible = Status(4)
            DataGridView_Group_Signal.Columns(18).Visible = Status(5)
            ' Entry 6 drives column 19 and entry 7 drives column 20, so each can be shown or hidden
            ' on its own.
            DataGridView_Group_Signal.Columns(19).Visible = Status(6)
            DataGridView_Group_Signal.Columns(20).Visible = Status(7)

            ' Item n must describe the same flag that sets the column for entry n. For example,
            ' item 1 and column 8 both follow entry 1, labelled 最大口數.
            With ContextMenuStrip_GroupList
                Dim idx As Integer = 0
                ' A true flag gets the eye_line_y image and the 【顯示】 prefix; a false flag gets
                ' eye_off_line_g and 【隱藏】.
                .Items(idx).Image = If(Status(idx), My.Resources.eye_line_y, My.Resources.eye_off_line_g)
                .Items(idx).Text = If(Status(idx), "【顯示】", "【隱藏】") & "交易模組欄位"

                idx = 1
                .Items(idx).Image = If(Status(idx), My.Resources.eye_line_y, My.Resources.eye_off_line_g)
                .Items(idx).Text = If(Status(idx), "【顯示】", "【隱藏】") & "最大口數"

                idx = 2
                .Items(idx).Image = If(Status(idx), My.Resources.eye_line_y, My.Resources.eye_off_line_g)
                .Items(idx).Text = If(Status(idx), "【顯示】", "【隱藏】") & "調控比例"

                idx = 3
                .Items(idx).Image = If(Status(idx), My.Resources.eye_line_y, My.Resources.eye_off_line_g)
                .Items(idx).Text = If(Status(idx), "【顯示】", "【隱藏】") & "評分數值"

                idx = 4
                .Items(idx).Image = If(Status(idx), My.Resources.eye_line_y, My.Resources.eye_off_line_g)
                .Items(idx).Text = If(Status(idx), "【顯示】", "【隱藏】") & "權重數值"

                idx = 5
                .Items(idx).Image = If(Status(idx), My.Resources.eye_line_y, My.Resources.eye_off_line_g)
                .Items(idx).Text = If(Status(idx), "【顯示】", "【隱藏】") & "使用權重狀態"

                idx = 6
                .Items(idx).Image = If(Status(idx), My.Resources.eye_line_y, My.Resources.eye_off_line_g)
                .Items(idx).Text = If(Status(idx), "【顯示】", "【隱藏】") & "模擬交易狀態"

                idx = 7
                .Items(idx).Image = If(Status(idx), My.Resources.eye_line_y, My.Resources.eye_off_line_g)
                .Items(idx).Text = If(Status(idx), "【顯示】", "【隱藏】") & "交易時段狀態"
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds one 230×166 card for a signal group and appends it to FlowLayoutPanel_Signal_Chart.
    ''' Every named child ends with the group name (for example SignalWeightsBar_ plus the group
    ''' name), so cards for different groups can be told apart by name only when group names are
    ''' distinct.
    ''' </summary>
    Public Sub Create_Signal_Object(sGroupName As String, sSymbCode As String, Weights As Double, Ratio As Double, Qty As Double, SimulationOrder As Boolean)

        Dim SignalPn As New Guna2Panel
        With SignalPn
            .Name = "SignalPn_" & sGroupName
            .Width = 230
            .Height = 166
            .BorderRadius = 9
            .Margin = New Padding(3, 3, 3, 3)
            .BorderColor = Color.FromArgb(212, 215, 224)
            .BorderThickness = 1
            .FillColor = Color.Transparent
        End With
        ' The panel joins the flow layout before any children exist; all children are attached
        ' together in one AddRange at the end.
        FlowLayoutPanel_Signal_Chart.Controls.AddRange(New Control() {SignalPn})

        ' Two full-width header labels are stacked at y=7 and y=25, with the symbol code on top
        ' and the group name below.
        Dim SymbCodeLab As New Guna2HtmlLabel
        With SymbCodeLab
            .Name = "SignalSymbCode_" & sGroupName
            .Text = sSymbCode
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 209
            .Height = 18
            .Location = New Point(11, 7)
        End With

        Dim GroupNameLab As New Guna2HtmlLabel
        With GroupNameLab
            .Name = "SignalName_" & sGroupName
            .Text = sGroupName
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 209
            .Height = 18
            .Location = New Point(11, 25)
        End With

        ' The three bold captions at y=109 sit under the three 60-pixel gauges, whose left edges
        ' are at x=11, 87 and 158.
        Dim WeightsTitleLab As New Guna2HtmlLabel
        With WeightsTitleLab
            .Text = "動態權重"
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Bold)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 52
            .Height = 18
            .Location = New Point(12, 109)
        End With

        Dim RatioTitleLab As New Guna2HtmlLabel
        With RatioTitleLab
            .Text = "下單比例"
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Bold)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 52
            .Height = 18
            .Location = New Point(89, 109)
        End With

        Dim SignalTitleLab As New Guna2HtmlLabel
        With SignalTitleLab
            .Text = "訊號"
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Bold)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 52
            .Height = 18
            .Location = New Point(161, 109)
        End With

        ' The separator at y=124 divides the gauges and captions from the button row at y=133.
        Dim SignalSeparator As New Guna2Separator
        With SignalSeparator
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(212, 215, 224)
            .Width = 229
            .Height = 10
            .Location = New Point(0, 124)
            .UseTransparentBackground = True
        End With

        Dim WeightsBar As New Guna2CircleProgressBar
        With WeightsBar
            .Name = "SignalWeightsBar_" & sGroupName
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(35, 48, 68)
            .FillOffset = 1
            .FillThickness = 29
            .Location = New Point(11, 47)
            .ProgressColor = Color.FromArgb(202, 164, 82)
            .ProgressColor2 = Color.FromArgb(202, 164, 82)
            .ProgressStartCap = Drawing2D.LineCap.Flat
            .ProgressEndCap = Drawing2D.LineCap.Flat
            .ProgressThickness = 29
            .Width = 60
            .Height = 60
            .UseTransparentBackground = True
            With .ShadowDecoration
                .Color = Color.Black
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            ' Int truncates toward negative infinity before CInt, so the gauge holds a whole
            ' number while the overlay shows the raw value. For example, Weights = 37.8 gives a
            ' gauge value of 37 and the text "37.8%".
            .Value = CInt(Int(Weights))
        End With

        ' A transparent circle button serves as a text overlay. Its width of 70 at x=-5 centres
        ' the text over the 60-pixel gauge it is nested in.
        Dim WeightsLab As New Guna2CircleButton
        With WeightsLab
            .Name = "SignalWeightsLab_" & sGroupName
            .Text = Weights & "%"
            .AutoSize = False
            .ForeColor = Color.White
            .Font = New Font("Segoe UI", 10, FontStyle.Bold)
            .FillColor = Color.Transparent
            .PressedColor = Color.Transparent
            .HoverState.FillColor = Color.Transparent
            .Width = 70
            .Height = 60
            .Location = New Point(-5, 0)
            .UseTransparentBackground = True
        End With
        WeightsBar.Controls.AddRange(New Control() {WeightsLab})

        Dim RatioBar As New Guna2CircleProgressBar
        With RatioBar
            .Name = "SignalRatioBar_" & sGroupName
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(35, 48, 68)
            .FillOffset = 1
            .FillThickness = 29
            .Location = New Point(87, 47)
            .ProgressColor = Color.FromArgb(202, 164, 82)
            .ProgressColor2 = Color.FromArgb(202, 164, 82)
            .ProgressStartCap = Drawing2D.LineCap.Flat
            .ProgressEndCap = Drawing2D.LineCap.Flat
            .ProgressThickness = 29
            .Width = 60
            .Height = 60
            .UseTransparentBackground = True
            With .ShadowDecoration
                .Color = Color.Black
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            ' Same truncation as the weight gauge: Ratio = 12.5 gives 12 on the gauge and "12.5%"
            ' in the label.
            .Value = CInt(Int(Ratio))
        End With

        Dim RatioLab As New Guna2CircleButton
        With RatioLab
            .Name = "SignalRatioLab_" & sGroupName
            .Text = Ratio & "%"
            .AutoSize = False
            .ForeColor = Color.White
            .Font = New Font("Segoe UI", 10, FontStyle.Bold)
            .FillColor = Color.Transparent
            .PressedColor = Color.Transparent
            .HoverState.FillColor = Color.Transparent
            .Width = 70
            .Height = 60
            .Location = New Point(-5, 0)
            .UseTransparentBackground = True
        End With
        RatioBar.Controls.AddRange(New Control() {RatioLab})

        ' Unlike the other two gauges, the quantity gauge uses a grey progress colour and its
        ' value is fixed at 0, so only its label carries the Qty figure.
        Dim QtyBar As New Guna2CircleProgressBar
        With QtyBar
            .Name = "SignalQtyBar_" & sGroupName
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(35, 48, 68)
            .FillOffset = 1
            .FillThickness = 29
            .Location = New Point(158, 47)
            .ProgressColor = Color.FromArgb(135, 141, 150)
            .ProgressColor2 = Color.FromArgb(135, 141, 150)
            .ProgressStartCap = Drawing2D.LineCap.Flat
            .ProgressEndCap = Drawing2D.LineCap.Flat
            .ProgressThickness = 29
            .Width = 60
            .Height = 60
            .UseTransparentBackground = True
            With .ShadowDecoration
                .Color = Color.Black
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            .Value = 0
        End With

        Dim QtyLab As New Guna2CircleButton
        With QtyLab
            .Name = "SignalQtyLab_" & sGroupName
            ' Qty is a Double shown through implicit string conversion, with no percent sign. This
            ' overlay is 60 wide at x=0 rather than 70 wide at x=-5.
            .Text = Qty
            .AutoSize = False
            .ForeColor = Color.White
            .Font = New Font("Segoe UI", 10, FontStyle.Bold)
            .FillColor = Color.Transparent
            .PressedColor = Color.Transparent
            .HoverState.FillColor = Color.Transparent
            .Width = 60
            .Height = 60
            .Location = New Point(0, 0)
            .UseTransparentBackground = True
        End With
        QtyBar.Controls.AddRange(New Control() {QtyLab})

        ' A toggle button whose Checked state starts from SimulationOrder. When checked it shows
        ' the red fill and the 模32x image; when unchecked, the dark fill and the 正32x image.
        ' Clicks go to SetSimulation.
        Dim SimulationOrderBtn As New Guna2CircleButton
        With SimulationOrderBtn
            .Name = "SignalSimulationOrder_" & sGroupName
            .Checked = SimulationOrder
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(35, 48, 68)
            .Image = My.Resources.正32x
            With .CheckedState
                .FillColor = Color.FromArgb(255, 77, 59)
                .Image = My.Resources.模32x
            End With
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.ToggleButton
            .ImageAlign = HorizontalAlignment.Center
            .ImageSize = New Size(17, 17)
            .Width = 28
            .Height = 28
            .Location = New Point(51, 133)
            .Cursor = Cursors.Hand
            With .ShadowDecoration
                .Color = Color.Black
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            .BringToFront()
            AddHandler .Click, AddressOf SetSimulation
        End With
        Guna2HtmlToolTip1.SetToolTip(SimulationOrderBtn, "模擬單與實單切換")

        ' A normal button wired to SetSignalLook; its tooltip describes viewing the signal list.
        Dim SignalLook As New Guna2CircleButton
        With SignalLook
            .Name = "SignalLook_" & sGroupName
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(35, 48, 68)
            .Image = My.Resources.file_list_2_line_w
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.NormalButton
            .ImageAlign = HorizontalAlignment.Center
            .ImageSize = New Size(19, 19)
            .ImageOffset = New Point(1, 0)
            .Width = 28
            .Height = 28
            .Location = New Point(84, 133)
            .Cursor = Cursors.Hand
            With .ShadowDecoration
                .Color = Color.Black
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            .BringToFront()
            AddHandler .Click, AddressOf SetSignalLook
        End With
        Guna2HtmlToolTip1.SetToolTip(SignalLook, "查看訊號清單")

        ' A normal button wired to SetSignalDel; its tooltip describes deleting the signal.
        Dim SignalDel As New Guna2CircleButton
        With SignalDel
            .Name = "SignalDel_" & sGroupName
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(35, 48, 68)
            .Image = My.Resources.delete_bin_line_24_w
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.NormalButton
            .ImageAlign = HorizontalAlignment.Center
            .ImageSize = New Size(19, 19)
            .ImageOffset = New Point(1, 0)
            .Width = 28
            .Height = 28
            .Location = New Point(118, 133)
            .Cursor = Cursors.Hand
            With .ShadowDecoration
                .Color = Color.Black
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            .BringToFront()
            AddHandler .Click, AddressOf SetSignalDel
        End With
        Guna2HtmlToolTip1.SetToolTip(SignalDel, "刪除訊號")

        ' The last of four 28-pixel buttons on the row at y=133, whose x positions are 51, 84, 118
        ' and 152.
        Dim SignalSetup As New Guna2CircleButton
        With SignalSetup
            .Name = "SignalSetup_" & sGroupName
            .BackColor = Color.Transparent
            .FillColor = Color.FromArgb(35, 48, 68)
            .Image = My.Resources.settings_3_line_24_w
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.NormalButton
            .ImageAlign = HorizontalAlignment.Center
            .ImageSize = New Size(19, 19)
            .ImageOffset = New Point(1, 0)
            .Width = 28
            .Height = 28
            .Location = New Point(152, 133)
            .Cursor = Cursors.Hand
            With .ShadowDecoration
                .Color = Color.Black
                .Depth = 10
                .Enabled = True
                .Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
                .Shadow = New Padding(0, 0, 5, 5)
            End With
            .BringToFront()
        End With
        Guna2HtmlToolTip1.SetToolTip(SignalSetup, "設定交易模組")

        ' All thirteen children are attached in one call. The three gauges already hold their
        ' overlay labels, so those come along with them.
        SignalPn.Controls.AddRange(New Control() {SymbCodeLab, GroupNameLab, WeightsTitleLab, RatioTitleLab, SignalTitleLab, SignalSeparator, WeightsBar, RatioBar, QtyBar, SimulationOrderBtn, SignalLook, SignalDel, SignalSetup})

        ' Runs only after the card is fully built, passing the literal "Add" together with the
        ' symbol code.
        SetSelectCmbSymb("Add", sSymbCode)
    End Sub

#End Region

End Class

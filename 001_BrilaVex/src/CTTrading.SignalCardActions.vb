' Builds and tears down the per-group signal cards in FlowLayoutPanel_Signal_Chart, and routes
' each card's button clicks back to the group the card shows. Create_Signal_Object reads one row
' of dt_Group_Signal and stacks a panel, labels, three circular gauges and four round buttons.
' Each control's Name is a prefix, an underscore and the group name. The click handlers split that
' Name to recover the group, then act on dt_Group_Signal, the grid's binding source or
' CTActionCenter. Del_Signal_Data undoes the card by finding the row through the table's primary
' key and the panel through the same "SignalPn_" name.
Imports Guna.UI2.WinForms
Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects the row to carry the columns 動態權重, Qty, 多單調控, 空單調控, 群組, 代碼, 訊號 and 模擬Check. Every
    ''' control name is built from 群組, so a later card with the same group gets panel and button
    ''' names that are already in use.
    ''' </summary>
    Public Sub Create_Signal_Object(ByVal sDR As DataRow)
        Dim dblWT As Double = sDR("動態權重")
        ' Qty picks the ratio: 0 gives 0, positive reads 多單調控 and negative reads 空單調控, keeping
        ' only the text before the first "%". For example, Qty = 2 and 多單調控 = "40%" give "40",
        ' which late binding converts to 40.0 when it is stored in the Double.
        Dim ratio As Double = If(sDR("Qty") = 0, 0, If(sDR("Qty") > 0, sDR("多單調控").split("%")(0), sDR("空單調控").split("%")(0)))

        Dim Pn_bck As New Guna2Panel
        With Pn_bck
            ' The "SignalPn_" prefix plus the group is the key that Del_Signal_Data later uses to
            ' find and remove this panel.
            .Name = "SignalPn_" & sDR("群組")
            .Width = 230
            .Height = 166
            '預設Panel 與背景顏色一至
            .BorderRadius = 9
            .Margin = New Padding(3, 3, 3, 3)
            .BorderColor = ColorTranslator.FromHtml("#D4D7E0")
            .BorderThickness = 1
            .FillColor = Color.Transparent
        End With
        ' The panel joins the flow layout while it is still empty, and its children are attached
        ' in one AddRange at the end of the method.
        FlowLayoutPanel_Signal_Chart.Controls.AddRange(New Control() {Pn_bck})

        Dim lab_Symb As New Guna2HtmlLabel
        With lab_Symb
            .Name = "SignalSymbCode_" & sDR("群組")
            .Text = sDR("代碼")
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 209
            .Height = 18
            .Location = New Point(11, 7)
        End With
        Dim lab_SymbName As New Guna2HtmlLabel
        With lab_SymbName
            .Name = "SignalName_" & sDR("群組")
            .Text = sDR("群組")
            .AutoSize = False
            .ForeColor = Color.Black
            .Font = New Font("微軟正黑體", 9, FontStyle.Regular)
            .TextAlignment = ContentAlignment.TopCenter
            .IsSelectionEnabled = False
            .Width = 209
            .Height = 18
            .Location = New Point(11, 25)
        End With
        Dim lab_dblWT As New Guna2HtmlLabel
        With lab_dblWT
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
        Dim lab_ratio As New Guna2HtmlLabel
        With lab_ratio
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
        Dim lab_SignalQty As New Guna2HtmlLabel
        With lab_SignalQty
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
        Dim SL1 As New Guna2Separator With {
            .BackColor = Color.Transparent,
            .FillColor = ColorTranslator.FromHtml("#D4D7E0"),
            .Width = 229,
            .Height = 10,
            .Location = New Point(0, 124),
            .UseTransparentBackground = True
        }

        Dim SWeightsBar As New Guna2CircleProgressBar
        With SWeightsBar
            .Name = "SignalWeightsBar_" & sDR("群組")
            .BackColor = Color.Transparent
            .FillColor = ColorTranslator.FromHtml("#233044")
            .FillOffset = 1
            .FillThickness = 29
            .Location = New Point(11, 47)
            .ProgressColor = ColorTranslator.FromHtml("#CAA452")
            .ProgressColor2 = ColorTranslator.FromHtml("#CAA452")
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
            ' Weight is scaled to percent and rounded with CInt, which rounds halves to even; for
            ' example 0.375 becomes 37.5 and then 38, and 0.345 becomes 34.5 and then 34.
            .Value = CInt(dblWT * 100)
        End With
        Dim SWeightsLab As New Guna2CircleButton
        With SWeightsLab
            .Name = "SignalWeightsLab_" & sDR("群組")
            ' The label shows the raw weight (0.375), while the gauge behind it shows the scaled
            ' value (38).
            .Text = dblWT
            .AutoSize = False
            .ForeColor = Color.White
            .Font = New Font("Segoe UI", 9, FontStyle.Bold)
            .FillColor = Color.Transparent
            .PressedColor = Color.Transparent
            .HoverState.FillColor = Color.Transparent
            .Width = 70
            .Height = 60
            .Location = New Point(-5, 0)
            .UseTransparentBackground = True
        End With
        ' Each value label is a child of its gauge, so its Location is relative to the gauge's
        ' 60x60 area, not to the card.
        SWeightsBar.Controls.AddRange(New Control() {SWeightsLab})

        Dim SigRatioBar As New Guna2CircleProgressBar
        With SigRatioBar
            .Name = "SignalRatioBar_" & sDR("群組")
            .BackColor = Color.Transparent
            .FillColor = ColorTranslator.FromHtml("#233044")
            .FillOffset = 1
            .FillThickness = 29
            .Location = New Point(87, 47)
            .ProgressColor = ColorTranslator.FromHtml("#CAA452")
            .ProgressColor2 = ColorTranslator.FromHtml("#CAA452")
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
            ' Int truncates toward negative infinity, so a ratio of 12.7 fills the gauge to 12
            ' while the label below shows "12.7%".
            .Value = Int(ratio)
        End With
        Dim SigRatioLab As New Guna2CircleButton
        With SigRatioLab
            .Name = "SignalRatioLab_" & sDR("群組")
            .Text = ratio & "%"
            .AutoSize = False
            .ForeColor = Color.White
            .Font = New Font("Segoe UI", 9, FontStyle.Bold)
            .FillColor = Color.Transparent
            .PressedColor = Color.Transparent
            .HoverState.FillColor = Color.Transparent
            .Width = 70
            .Height = 60
            .Location = New Point(-5, 0)
            .UseTransparentBackground = True
        End With
        SigRatioBar.Controls.AddRange(New Control() {SigRatioLab})

        Dim SigQtyBar As New Guna2CircleProgressBar
        With SigQtyBar
            .Name = "SignalQtyBar_" & sDR("群組")
            .BackColor = Color.Transparent
            .FillColor = ColorTranslator.FromHtml("#233044")
            .FillOffset = 1
            .FillThickness = 29
            .Location = New Point(158, 47)
            .ProgressColor = ColorTranslator.FromHtml("#878D96")
            .ProgressColor2 = ColorTranslator.FromHtml("#878D96")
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
            ' The signal gauge is never filled here; only its label carries the 訊號 value.
            .Value = 0
        End With
        Dim SigQtyLab As New Guna2CircleButton
        With SigQtyLab
            .Name = "SignalQtyLab_" & sDR("群組")
            .Text = sDR("訊號")
            .AutoSize = False
            .ForeColor = Color.White
            .Font = New Font("Segoe UI", 12, FontStyle.Bold)
            .FillColor = Color.Transparent
            .PressedColor = Color.Transparent
            .HoverState.FillColor = Color.Transparent
            .Width = 60
            .Height = 60
            .Location = New Point(0, 0)
            .UseTransparentBackground = True
        End With
        SigQtyBar.Controls.AddRange(New Control() {SigQtyLab})

        Dim btn_mockData As New Guna2CircleButton
        With btn_mockData
            .Name = "SignalSimulationOrder_" & sDR("群組")
            ' The toggle starts in the row's stored simulation state, so a card rebuilt from the
            ' table shows the current mode.
            .Checked = sDR("模擬Check")
            .BackColor = Color.Transparent
            .FillColor = ColorTranslator.FromHtml("#233044")
            .Image = My.Resources.正32x
            With .CheckedState
                .FillColor = ColorTranslator.FromHtml("#FF4D3B")
                .Image = My.Resources.模32x
            End With
            ' In ToggleButton mode the CheckedState image and colour take over while Checked is
            ' True, so one button shows both modes.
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
            ' SetSimulation reads the group back from this button's Name, so the
            ' "SignalSimulationOrder_" prefix must stay free of underscores.
            AddHandler .Click, AddressOf SetSimulation
        End With
        Guna2HtmlToolTip1.SetToolTip(btn_mockData, "模擬單與實單切換")
        Dim btn_LookSignal As New Guna2CircleButton
        With btn_LookSignal
            .Name = "SignalLook_" & sDR("群組")
            .BackColor = Color.Transparent
            .FillColor = ColorTranslator.FromHtml("#233044")
            .Image = My.Resources.file_list_2_line_w
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.DefaultButton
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
            ' SetSignalLook and SetSignalDel parse the Name the same way, so these two prefixes
            ' must also contain no underscore.
            AddHandler .Click, AddressOf SetSignalLook
        End With
        Guna2HtmlToolTip1.SetToolTip(btn_LookSignal, "查看訊號清單")
        Dim btn_DelSignal As New Guna2CircleButton
        With btn_DelSignal
            .Name = "SignalDel_" & sDR("群組")
            .BackColor = Color.Transparent
            .FillColor = ColorTranslator.FromHtml("#233044")
            .Image = My.Resources.delete_bin_line_24_w
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.DefaultButton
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
        Guna2HtmlToolTip1.SetToolTip(btn_DelSignal, "刪除訊號")
        Dim btn_setup As New Guna2CircleButton
        With btn_setup
            .Name = "SignalSetup_" & sDR("群組")
            .BackColor = Color.Transparent
            .FillColor = ColorTranslator.FromHtml("#233044")
            .Image = My.Resources.settings_3_line_24_w
            .ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.DefaultButton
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
        Guna2HtmlToolTip1.SetToolTip(btn_setup, "設定交易模組")

        ' Attaching all children in one AddRange sets the card's final layout and z-order in a
        ' single step.
        Pn_bck.Controls.AddRange(New Control() {lab_Symb, lab_SymbName, lab_dblWT, lab_ratio, lab_SignalQty, SL1, SWeightsBar, SigRatioBar, SigQtyBar, btn_mockData, btn_LookSignal, btn_DelSignal, btn_setup})
        ' Registers the symbol with the symbol combo; Del_Signal_Data makes the matching "Del"
        ' call when the card is removed.
        SetSelectCmbSymb("Add", sDR("代碼"))
    End Sub

    Public Sub SetSimulation(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' A sender that is not a Guna2CircleButton throws InvalidCastException, which the
            ' Catch below logs instead of rethrowing.
            Dim btn As Guna2CircleButton = CType(sender, Guna2CircleButton)
            ' Element 1 is all the text after the first "_", so a group name containing "_" is
            ' read whole.
            Dim ButtonName() As String = btn.Name.Split(New Char() {"_"c}, 2)
            ' Passes the button's Checked value as the requested mode, so the table follows
            ' whatever state the toggle shows.
            SetSimulationProgram(ButtonName(1), btn.Checked)
        Catch ex As Exception
            Log_Add("異常", "模擬下單設定事件，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Rows.Find searches by the table's primary key, so dt_Group_Signal must have its key on the
    ''' group column; an unknown group just returns.
    ''' </summary>
    Public Sub SetSimulationProgram(ByVal GroupNmae As String, ByVal OnOff As Boolean)

        Dim dr As DataRow
        dr = dt_Group_Signal.Rows.Find(GroupNmae)
        If dr Is Nothing Then
            Return
        End If
        Dim IC As New ImageConverter '轉換圖片格式
        ' The row is written and logged only when the stored flag differs from the request, so a
        ' repeated call with the same value adds no log entry.
        If dr("模擬Check") <> OnOff Then
            dr("模擬Check") = OnOff
            ' The status icon is stored as a byte array converted by ImageConverter, so any column
            ' or grid cell bound to 模擬Img receives image bytes rather than an Image object.
            dr("模擬Img") = IC.ConvertTo(If(OnOff, My.Resources.checkbox_circle_fill_y, My.Resources.checkbox_blank_circle_line_g), System.Type.GetType("System.Byte[]"))
            Log_Add("系統", If(OnOff, "手動開啟", "手動關閉") & "模擬交易 → " & GroupNmae, True, True)
        End If
        ' Runs even when nothing changed, so the account signal quantities are refreshed on every
        ' call for a group that exists.
        Update_Acc_SignalQty()
    End Sub

    Public Sub SetSignalLook(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim btn As Guna2CircleButton = CType(sender, Guna2CircleButton)
            Dim ButtonName() As String = btn.Name.Split(New Char() {"_"c}, 2)
            SetSelectedGroup(ButtonName(1))
        Catch ex As Exception
            Log_Add("異常", "查看訊號事件，" & ex.Message, False, True)
        End Try
    End Sub

    Public Sub SetSelectedGroup(ByVal GroupName As String)
        ' BindingSource.Find returns -1 when no item has that 群組 value, and the method then leaves
        ' the tab and grid unchanged.
        Dim index As Integer = BindingSource_Group_Signal.Find("群組", GroupName)
        If index < 0 Then
            Return
        End If

        ' The marker is hidden while the tab switches and shown again at 33 px right of the list
        ' button, which keeps it under that button even if the button has moved.
        Dot_Signal.Hide()
        TabControl_Signal.SelectTab("訊號明細")

        Dot_Signal.Left = Btn_Signal_List.Left + 33
        Dot_Signal.Show()

        ' The index is used directly as a grid row, so DataGridView_Group_Signal must list rows in
        ' the binding source's current order.
        With DataGridView_Group_Signal
            .ClearSelection()
            ' Clearing the current cell first makes the next assignment a real change, even when
            ' the target row was already current.
            .CurrentCell = Nothing
            .CurrentCell = .Rows(index).Cells(0)
        End With
    End Sub

    Public Sub SetSignalDel(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim btn As Guna2CircleButton = CType(sender, Guna2CircleButton)
            Dim ButtonName() As String = btn.Name.Split(New Char() {"_"c}, 2)
            ' The delete is only handed to CTActionCenter with the group name and an empty third
            ' argument; this handler removes nothing itself.
            CTActionCenter.SetActionCenter("刪除訊號", ButtonName(1), "")
        Catch ex As Exception
            Log_Add("異常", "訊號刪除事件，" & ex.Message, False, True)
        End Try
    End Sub

    Public Sub Del_Signal_Action(ByVal Group As String)
        ' The symbol returned for the deleted group is passed to Del_Acc_Data, and that value is
        ' an empty string when the group was not found.
        Del_Acc_Data(Del_Signal_Data(Group))
        ' BeginInvoke queues the refresh on the form's thread and returns at once, so it runs
        ' after the deletes above have finished.
        Me.BeginInvoke(Sub()
                           Update_Acc_SignalQty()
                       End Sub)
    End Sub

    Public Function Del_Signal_Data(ByVal [Group] As String) As String
        ' SetDelStrategy runs before the row lookup, so it is called even for a group that has no
        ' row.
        SetDelStrategy(Group)
        Dim Symb As String = ""

        Dim dr As DataRow
        dr = dt_Group_Signal.Rows.Find([Group])
        If dr Is Nothing Then
            Return Symb
        End If

        Symb = dr("代碼")
        ' Delete only marks the row; AcceptChanges then removes it for good, so Rows.Find no
        ' longer sees the group and no Deleted row is left pending.
        dr.Delete()
        dt_Group_Signal.AcceptChanges()

        ' The panel is fetched before RemoveByKey because it can no longer be found by key
        ' afterward, and it is still needed for disposal.
        Dim pn As Control = FlowLayoutPanel_Signal_Chart.Controls("SignalPn_" & [Group])
        FlowLayoutPanel_Signal_Chart.Controls.RemoveByKey("SignalPn_" & [Group])
        If pn IsNot Nothing Then
            ' Tooltips registered in Create_Signal_Object are cleared for each direct child, so
            ' Guna2HtmlToolTip1 stops referring to the buttons about to be disposed.
            For Each c As Control In pn.Controls
                Guna2HtmlToolTip1.SetToolTip(c, Nothing)
            Next
            ' RemoveByKey only detaches the panel; Dispose releases the panel and its child
            ' controls.
            pn.Dispose()
        End If
        ' Mirrors the "Add" made when the card was built; for an unknown group the method has
        ' already returned "" before reaching this call.
        SetSelectCmbSymb("Del", Symb)
        SetImBackup()
        Return Symb
    End Function
End Class

' Keeps a list of per-symbol account panels and a column chart in step with the rows of
' dt_Acc_List. Each row is keyed by its 代碼 value, which maps to a panel named "AccPn_" plus the
' code; the panel's children are named after a field with the same code suffix. Update methods
' copy row or argument values into those children. Sort handlers reorder the table rows, renumber
' 序號 and move the panels to match. Status methods count rows whose 狀態 is False to drive the
' overall indicator and the faulty-only filter. Chart methods total signal and stock per code for
' the LiveCharts chart.
Imports System.Net.Http
Imports System.Net.Mail
Imports System.Net.NetworkInformation
Imports System.Windows.Threading
Imports BrilaVex.CCtTradingHandler
Imports Guna.UI2.WinForms
Imports HZH_Controls.Controls
Imports LiveCharts
Imports LiveCharts.Wpf
Imports MasterFutTradeCS
Imports Newtonsoft.Json
Imports QRCoder
Imports System.Runtime
Imports System.Threading.Tasks.Task

Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' Finds the panel named "AccPn_" plus the code and writes each argument into the child whose
    ''' name carries the same suffix. A value is assigned only when the text differs, so unchanged
    ''' values are not written again. Children are bound late through Object, and names that match
    ''' no branch are left untouched.
    ''' </summary>
    Public Sub Update_Acc_Object(sSymb As String, sSymbCode As String, avgPrice As String, signalQty As String, AccountQty As String, QtyStatus As Boolean)
        For Each subControl As Object In FlowLayoutPanel_Account_List.Controls
            If subControl.Name.Equals("AccPn_" & sSymbCode) Then
                For Each TcpControl As Object In subControl.Controls
                    Dim cName = TcpControl.Name
                    ' Skips children that hold no value: unnamed ones, generic "TextBox" names,
                    ' and the reorder and close buttons.
                    If cName = "TextBox" OrElse cName = "" OrElse cName = "AccReOrder_" & sSymbCode OrElse cName = "AccCloseOrder_" & sSymbCode Then
                        Continue For
                    Else
                        If cName = "AccSymbCode_" & sSymbCode Then
                            If TcpControl.text <> sSymbCode Then TcpControl.text = sSymbCode
                        ElseIf cName = "AccAvgPrice_" & sSymbCode Then
                            If TcpControl.text <> avgPrice Then TcpControl.text = avgPrice
                        ElseIf cName = "AccSignalQty_" & sSymbCode Then
                            If TcpControl.text <> signalQty Then TcpControl.text = signalQty
                        ElseIf cName = "AccQty_" & sSymbCode Then
                            If TcpControl.text <> AccountQty Then TcpControl.text = AccountQty
                        ElseIf cName = "AccTime_" & sSymbCode Then
                            ' The time cell shows the moment of this call, while the DataRow
                            ' overload takes its time from the 更新時間 column.
                            Dim NowDate As String = Now.ToString("HH:mm:ss")
                            If TcpControl.text <> NowDate Then TcpControl.text = NowDate
                        ElseIf cName = "AccStatus_" & sSymbCode Then
                            Dim chk As Guna2CircleButton = TcpControl
                            If chk.Checked <> QtyStatus Then chk.Checked = QtyStatus
                        End If
                    End If
                Next
                ' Only the first panel with a matching name is updated.
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Does the same field-by-field update from a table row. When no panel matches, it returns
    ''' silently. Any failure is logged instead of thrown.
    ''' </summary>
    Public Sub Update_Acc_Object(sDR As DataRow)
        Try
            Dim panelName As String = "AccPn_" & sDR("代碼")
            Dim sPanel = FlowLayoutPanel_Account_List.Controls.OfType(Of Control)().FirstOrDefault(Function(x) x.Name = panelName)
            If sPanel Is Nothing Then Exit Sub
            For Each TcpControl As Control In sPanel.Controls
                Dim cName As String = TcpControl.Name
                If cName = "AccSymbCode_" & sDR("代碼").ToString Then
                    If TcpControl.Text <> sDR("代碼").ToString Then TcpControl.Text = sDR("代碼").ToString
                ElseIf cName = "AccAvgPrice_" & sDR("代碼").ToString Then
                    If TcpControl.text <> sDR("均價").ToString Then TcpControl.text = sDR("均價").ToString
                ElseIf cName = "AccSignalQty_" & sDR("代碼").ToString Then
                    If TcpControl.Text <> sDR("訊號").ToString Then TcpControl.Text = sDR("訊號").ToString
                ElseIf cName = "AccQty_" & sDR("代碼").ToString Then
                    If TcpControl.text <> sDR("庫存").ToString Then TcpControl.text = sDR("庫存").ToString
                ElseIf cName = "AccTime_" & sDR("代碼").ToString Then
                    If TcpControl.text <> sDR("更新時間").ToString Then TcpControl.text = sDR("更新時間").ToString
                ElseIf cName = "AccStatus_" & sDR("代碼").ToString Then
                    ' TryCast leaves a status child of another type unchanged; the row's 狀態 value
                    ' is compared and assigned through implicit conversion to Boolean.
                    Dim chk = TryCast(TcpControl, Guna2CircleButton)
                    If chk IsNot Nothing AndAlso chk.Checked <> sDR("狀態") Then chk.Checked = sDR("狀態")
                End If
            Next
        Catch ex As Exception
            Log_Add("異常", $"更新動態物件時出錯:{ex.Message}", False, True)
        End Try
    End Sub
    ''' <summary>
    ''' All ten sort buttons share this handler, so their names must follow
    ''' Btn_&lt;column&gt;_&lt;Up|Dn&gt;. For example, "Btn_均價_Dn" sorts by 均價 ASC; any suffix other
    ''' than "Up" gives ascending order.
    ''' </summary>
    Private Sub Btn_代碼_Up_Click(sender As Object, e As EventArgs) Handles Btn_庫存_Up.Click, Btn_庫存_Dn.Click, Btn_均價_Up.Click, Btn_均價_Dn.Click, Btn_代碼_Up.Click, Btn_代碼_Dn.Click, Btn_訊號_Up.Click, Btn_訊號_Dn.Click, Btn_更新時間_Up.Click, Btn_更新時間_Dn.Click
        Try
            Dim Btn As Guna2GradientCircleButton = sender
            Dim buttonParts = Btn.Name.Split("_"c)
            Dim order = If(buttonParts(2) = "Up", "DESC", "ASC")
            ' An empty filter returns every row, ordered by the sort expression.
            Dim DRs = dt_Acc_List.Select("", buttonParts(1) & " " & order)
            ' Walking from last to first and moving each panel to index 0 leaves the first row's
            ' panel at the front. For sorted rows A, B, C, C moves first, then B, then A, giving
            ' A, B, C. 序號 receives the 1-based position.
            For i = DRs.Count - 1 To 0 Step -1
                DRs(i)("序號") = i + 1
                Dim sortChart = TryCast(GetSortChart(DRs(i)), Control)
                If sortChart IsNot Nothing Then FlowLayoutPanel_Account_List.Controls.SetChildIndex(sortChart, 0)
            Next
        Catch ex As Exception
            Log_Add("異常", "帳戶物件排序，" & ex.Message, False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the row's 序號 into the panel's "AccNo_" label and returns the panel. When no panel
    ''' matches, it returns a bare Object, which the callers' TryCast to Control turns into Nothing.
    ''' </summary>
    Public Function GetSortChart(DR As DataRow) As Object
        Dim matchedPanel As New Object
        For Each accountPanel As Object In FlowLayoutPanel_Account_List.Controls
            If accountPanel.name = ("AccPn_" & DR("代碼")) Then
                matchedPanel = accountPanel
                For Each chart As Object In accountPanel.Controls
                    If chart.name = "AccNo_" & DR("代碼") Then
                        Dim chk As Guna2HtmlLabel = chart
                        chk.Text = DR("序號")
                        Exit For
                    End If
                Next
                Exit For
            End If
        Next
        Return matchedPanel
    End Function
    ''' <summary>
    ''' Renumbers and reorders the panels in the table's current row order without sorting, using
    ''' the same back-to-front moves.
    ''' </summary>
    Public Sub SetAccSymbSortNo()
        Dim DRs = dt_Acc_List.Select()
        For i = DRs.Count - 1 To 0 Step -1
            DRs(i)("序號") = i + 1
            Dim sortChart = TryCast(GetSortChart(DRs(i)), Control)
            If sortChart IsNot Nothing Then FlowLayoutPanel_Account_List.Controls.SetChildIndex(sortChart, 0)
        Next
    End Sub
    ''' <summary>
    ''' The button and its label share this handler: checked shows only faulty panels, unchecked
    ''' shows all panels.
    ''' </summary>
    Private Sub Btn_AccErrorListFun_Click(sender As Object, e As EventArgs) Handles Btn_AccErrorListFun.Click, Lab_AccErrorListFun.Click
        If Btn_AccErrorListFun.Checked Then
            SetAccErrorListFun()
        Else
            SetResetAccObjectFun(True)
        End If
    End Sub
    ''' <summary>
    ''' Counts rows whose 狀態 is False; zero means every position is normal. In that case the
    ''' faulty-only filter is cleared and all panels are shown again. Otherwise the error-list panel
    ''' appears so the filter can be chosen.
    ''' </summary>
    Public Sub SetTotalStatus()
        Try
            Dim boolStatus = GetNullChange(dt_Acc_List.Compute("Count(狀態)", "狀態='False'").ToString) = 0
            Btn_TotalStatus.Checked = boolStatus
            Lab_TotalStatus.Text = If(boolStatus, "部位正常", "部位異常")
            Panel_CheckErrorListSymb.Visible = Not boolStatus
            If boolStatus Then
                Btn_AccErrorListFun.Checked = False
                SetResetAccObjectFun(True)
            End If
        Catch ex As Exception
            Log_Add("異常", $"部位狀態顯示錯誤: {ex.Message}", False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the indicator and then leaves the error panel and the filter reset to
    ''' SetShowCheckAccSymbQty, which counts the faulty rows again itself.
    ''' </summary>
    Public Sub SetTotalStatus2()
        Try
            Dim ErrorQty As Short = GetNullChange(dt_Acc_List.Compute("Count(狀態)", "狀態='False'").ToString)
            Btn_TotalStatus.Checked = ErrorQty = 0
            Lab_TotalStatus.Text = If(Btn_TotalStatus.Checked, "部位正常", "部位異常")
            SetShowCheckAccSymbQty(Btn_TotalStatus.Checked)
        Catch ex As Exception
            Log_Add("異常", "部位狀態顯示，" & ex.Message, False, True)
        End Try
    End Sub
    Public Sub SetShowCheckAccSymbQty(sStatus As Boolean)
        Dim ErrorQty As Short = GetNullChange(dt_Acc_List.Compute("Count(狀態)", "狀態='False'").ToString)
        ' With no faulty rows and a status that is not normal, panel visibility and the filter
        ' are left as they are.
        If ErrorQty = 0 AndAlso Not sStatus Then Exit Sub
        ' The Integer 0 or 1 converts to Boolean, so the error-list panel is visible only when the
        ' overall status is not normal.
        Panel_CheckErrorListSymb.Visible = If(Btn_TotalStatus.Checked, 0, 1)
        If sStatus = True Then
            Btn_AccErrorListFun.Checked = False
            SetResetAccObjectFun(True)
        End If
    End Sub
    ''' <summary>
    ''' Hides every panel and then shows again only those whose row has 狀態 False. With no faulty
    ''' rows it returns before hiding anything, so the list stays as it is. Errors are swallowed
    ''' without logging.
    ''' </summary>
    Public Sub SetAccErrorListFun()
        Try
            Dim errorList = dt_Acc_List.Select("狀態='False'")
            If errorList.Count = 0 Then Exit Sub
            SetResetAccObjectFun(False)
            For Each DR In errorList
                ' Find also searches nested controls; the first match is used.
                Dim pnNameArray = FlowLayoutPanel_Account_List.Controls.Find("AccPn_" & DR("代碼"), True)
                If Not pnNameArray Is Nothing AndAlso pnNameArray.Length > 0 Then
                    Dim pn = TryCast(pnNameArray(0), Guna2Panel)
                    If pn IsNot Nothing Then pn.Visible = True
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' True shows every account panel and False hides them all; only Guna2Panel children whose
    ''' names start with "AccPn_" are affected.
    ''' </summary>
    Public Sub SetResetAccObjectFun(HideShowStatus As Boolean)
        For Each PNobject In FlowLayoutPanel_Account_List.Controls.OfType(Of Guna.UI2.WinForms.Guna2Panel)()
            If PNobject.Name.StartsWith("AccPn_") Then PNobject.Visible = HideShowStatus
        Next
    End Sub
    ''' <summary>
    ''' Passes each row's code to Del_Acc_Data, walking the array returned by Select rather than the
    ''' Rows collection. An exception ends the loop for the remaining rows without logging.
    ''' </summary>
    Public Sub CheckAccSymb_for_Del()
        Try
            Dim DRs = dt_Acc_List.Select()
            For Each DR In DRs
                Del_Acc_Data(DR("代碼").ToString)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Feeds six fixed names and value pairs to the chart, independent of the table.
    ''' </summary>
    Public Sub TestChart()
        Dim symbValue1() As Decimal = {-0.004D, 22, 33, -44, 56, 78}
        Dim symbValue2() As Decimal = {0, -25, 36, 48, -59, 48}
        Dim symbName() As String = "Maria,Susan,Charles,Frida,Frida3,Frida5".Split(",")
        SetSymbOrderChart(symbName, symbValue1, symbValue2)
    End Sub
    ''' <summary>
    ''' An empty table hides and clears the chart. Otherwise there is one column pair per distinct
    ''' code, holding summed 訊號 and 庫存. For example, two rows for code A with signals 2 and 3 and
    ''' stock 1 and 3 chart A at 5 and 4. Each sum passes through GetNullChange before CDec.
    ''' </summary>
    Public Sub Update_Acc_Chart()
        Try
            Dim DRs = dt_Acc_List.Select()
            If DRs.Length = 0 Then
                SymbOrderChart_Reset(True)
                Exit Sub
            End If
            Dim symbName() As String = DRs.Select(Function(row) row("代碼").ToString()).Distinct().ToArray
            Dim symbValue1() As Decimal = symbName.Select(Function(row) CDec(GetNullChange(dt_Acc_List.Compute("sum(訊號)", "代碼='" & row & "'")))).ToArray()
            Dim symbValue2() As Decimal = symbName.Select(Function(row) CDec(GetNullChange(dt_Acc_List.Compute("sum(庫存)", "代碼='" & row & "'")))).ToArray()
            SetSymbOrderChart(symbName, symbValue1, symbValue2)
            ' When ShownStatus is set, SetReturn_AccChart is also called after the rebuild.
            If ShownStatus Then SetReturn_AccChart()
        Catch ex As Exception
            Log_Add("異常", $"更新圖表數據時出錯:{ex.Message}", False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Each value is matched to the label at the same index, so all three arrays must share order
    ''' and length. The chart is hidden and cleared first and made visible again only at the end.
    ''' </summary>
    Public Sub SetSymbOrderChart(symbName() As String, symbValue1() As Decimal, symbValue2() As Decimal)
        SymbOrderChart_Reset(True)
        Dim series1 = New ColumnSeries With {
            .Title = "訊號",
            .DataLabels = True,
            .Opacity = 0.2,
            .Fill = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(202, 164, 82)),
            .Values = New ChartValues(Of Decimal)(symbValue1)
        }
        Dim series2 = New ColumnSeries With {
            .Title = "庫存",
            .DataLabels = True,
            .Opacity = 0.2,
            .Fill = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(35, 48, 68)),
            .Values = New ChartValues(Of Decimal)(symbValue2)
        }
        Dim X = New Axis With {
            .Title = "部位資訊",
            .FontSize = 13,
            .HorizontalAlignment = System.Windows.HorizontalAlignment.Stretch,
            .Labels = symbName.ToList(),
            .Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(35, 48, 68)),
            .Separator = New Separator With {
                .Step = 1,
                .IsEnabled = False,
                .StrokeThickness = 1,
                .StrokeDashArray = New System.Windows.Media.DoubleCollection(2),
                .Stroke = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(193, 200, 207))
             }
        }
        ' The Y axis is merged and shows no labels, only light separator lines; the series' data
        ' labels carry the numbers.
        Dim Y = New Axis With {
            .IsMerged = True,
            .IsEnabled = False,
            .ShowLabels = False,
            .Separator = New Separator() With {
                .Step = 1,
                .StrokeThickness = 1,
                .StrokeDashArray = New System.Windows.Media.DoubleCollection(2),
                .Stroke = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(241, 245, 254))
             }
        }
        With CartesianChart1
            .Series = New SeriesCollection From {series1, series2}
            .AxisX.Clear()
            .AxisX.Add(X)
            .AxisY.Clear()
            .AxisY.Add(Y)
        End With
        SymbOrderChart_Reset(False)
    End Sub
    ''' <summary>
    ''' True hides the chart and empties its series and both axes. False only makes it visible and
    ''' keeps its contents.
    ''' </summary>
    Public Sub SymbOrderChart_Reset(switch As Boolean)
        CartesianChart1.Visible = Not switch
        If switch Then
            With CartesianChart1
                .Series.Clear()
                .AxisX.Clear()
                .AxisY.Clear()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Fills one slot per row rather than per code, using raw row values instead of sums. When a
    ''' code has already been placed, that row's slot keeps its defaults: a Nothing label and zero
    ''' values.
    ''' </summary>
    Public Sub Update_Acc_Chart_Old()
        Try
            Dim DRs = dt_Acc_List.Select()
            If DRs.Count = 0 Then
                SymbOrderChart_Reset(True)
                Exit Sub
            End If
            Dim symbName(DRs.Count - 1) As String
            Dim symbValue1(DRs.Count - 1) As Decimal
            Dim symbValue2(DRs.Count - 1) As Decimal
            For i = 0 To DRs.Count - 1
                If Array.IndexOf(symbName, DRs(i)("代碼")) < 0 Then
                    symbName(i) = DRs(i)("代碼")
                    symbValue1(i) = DRs(i)("訊號")
                    symbValue2(i) = DRs(i)("庫存")
                End If
            Next
            SetSymbOrderChart(symbName, symbValue1, symbValue2)
            If ShownStatus Then SetReturn_AccChart()
        Catch ex As Exception
            Log_Add("異常", "更新圖表數據事件，" & ex.Message, False, True)
        End Try
    End Sub

End Class

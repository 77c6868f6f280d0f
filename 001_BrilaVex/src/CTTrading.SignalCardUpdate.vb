' These Visual Basic routines keep the signal-group table (dt_Group_Signal), the per-code account
' table (dt_Acc_List) and their card panels in step. Deleting groups leads to deleting account
' rows and their AccPn_ panels, but only once no group still uses that code. Each change to the
' account list or the simulation flag is written back to XML under the DB folder. Grid clicks send
' the simulation toggle, edit and delete actions to their handlers and then call ToAPP_all. The
' view-strategy action does not call ToAPP_all.
Imports Guna.UI2.WinForms
Imports System.Net.WebSockets
Imports Newtonsoft.Json
Imports SuperSocket.ClientEngine
Imports Telegram.Bot
Imports WebSocket4Net
Imports System.Runtime.InteropServices

Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' Empties the account table and its panels, then refreshes the counts, but only when the group
    ''' table has no rows left. Any exception is swallowed.
    ''' </summary>
    Public Sub SetClearAccObject()
        Try
            ' Select() with no filter returns every current row, so a count of 0 means no group
            ' remains.
            If dt_Group_Signal.Select.Count = 0 Then    '如果群組已全部刪除
                dt_Acc_List.Clear()                     '刪除【自選 帳戶清單物件】
                FlowLayoutPanel_Account_List.Controls.Clear()
                Update_Acc_SignalQty()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Removes a code's account row and panel when it exists and no group references it. Rows.Find
    ''' needs a primary key on dt_Acc_List, otherwise it throws and the catch logs the error.
    ''' </summary>
    Public Sub Del_Acc_Data(SymbCode As String) '刪除【自選 帳戶清單物件】
        Try
            Dim DRow As DataRow = dt_Acc_List.Rows.Find(SymbCode)                       '找出該代碼是否存在
            ' The code is placed directly into the filter string, so its quotes end up inside the
            ' filter expression.
            Dim IsHaveSymbCode As Boolean = dt_Group_Signal.Select($"代碼='{SymbCode}'").Any       '該代碼尚有存在於其他群組，不刪除帳戶
            If DRow IsNot Nothing AndAlso Not IsHaveSymbCode Then
                DRow.Delete()
                FlowLayoutPanel_Account_List.Controls.RemoveByKey($"AccPn_{SymbCode}")  '刪除面板
                ' The XML file is rewritten only when a row was actually deleted.
                dt_Acc_List.WriteXml(Application.StartupPath + "/DB/" + TextXML_Acc_List)
            End If
        Catch ex As Exception
            Log_Add("異常", $"移除帳戶清單 {SymbCode} 時發生錯誤:{ex.Message}", False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same rule as Del_Acc_Data but counts matches with Compute. It also saves the XML
    ''' even when nothing was deleted, and ignores any error silently.
    ''' </summary>
    Public Sub Del_Acc_Data2(SymbCode As String)
        Try
            Dim DRow As DataRow = dt_Acc_List.Rows.Find(SymbCode)
            If DRow IsNot Nothing AndAlso Convert.ToInt32(dt_Group_Signal.Compute("Count(代碼)", $"代碼='{SymbCode}'")) = 0 Then
                DRow.Delete()
                FlowLayoutPanel_Account_List.Controls.RemoveByKey($"AccPn_{SymbCode}")
            End If
            dt_Acc_List.WriteXml(Application.StartupPath + "/DB/" + TextXML_Acc_List)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub Del_Signal_byModule(ModuleName As String)
        ' Select returns an array of the matching rows, so the loop can go on safely while
        ' Del_Signal_Data removes rows from the table.
        Dim dr() As Data.DataRow = dt_Group_Signal.Select("模組='" & ModuleName & "'")
        For i As Integer = 0 To dr.Count - 1
            Log_Add("訊號", "刪除一個群組訊號，【群組 : " & dr(i)("群組") & "】", False, True)
            ' Del_Signal_Data runs first, and the value it returns is the code Del_Acc_Data checks
            ' against the groups that are left.
            Del_Acc_Data(Del_Signal_Data(dr(i)("群組")))
        Next
        ' The counts are refreshed once, after all of the module's groups have been handled.
        Update_Acc_SignalQty()
    End Sub

    ''' <summary>
    ''' Finds the card panel named SignalPn_ plus the group and updates its child controls by name.
    ''' Late binding on Object lets each control's text, value and Controls be reached without
    ''' casts. A property is assigned only when it differs, which avoids needless repaints and
    ''' repeated simulation switching.
    ''' </summary>
    Public Sub Update_Signal_Object(sGroupName As String, sSymbCode As String, Weights As String, Ratio As String, Qty As String, SimulationOrder As Boolean)
        For Each FlPanl As Object In FlowLayoutPanel_Signal_Chart.Controls
            If FlPanl.Name.Equals("SignalPn_" + sGroupName) Then
                For Each OBJ As Object In FlPanl.Controls
                    Select Case OBJ.Name
                        ' Static parts of the card and unnamed children are skipped.
                        Case "TextBox", "", ("SignalName_" + sGroupName), ("SignalLook_" + sGroupName), ("SignalDel_" + sGroupName), ("SignalSetup_" + sGroupName)
                            Continue For
                        Case ("SignalSymbCode_" + sGroupName)
                            If OBJ.text <> sSymbCode Then OBJ.text = sSymbCode
                        Case ("SignalWeightsBar_" + sGroupName)
                            Dim OB As Guna2CircleProgressBar = OBJ
                            ' Val reads the leading number. For example, Weights "-35" puts the
                            ' bar at 35 while the label still shows "-35".
                            If OBJ.value <> Math.Abs(Val(Weights)) Then OBJ.value = Math.Abs(Val(Weights))
                            For Each OBL As Object In OBJ.Controls
                                If OBL.Name = ("SignalWeightsLab_" + sGroupName) Then
                                    If OBL.text <> Weights Then OBL.text = Weights
                                End If
                            Next
                        Case ("SignalRatioBar_" + sGroupName)
                            Dim OB As Guna2CircleProgressBar = OBJ
                            If OBJ.value <> Math.Abs(Val(Ratio)) Then OBJ.value = Math.Abs(Val(Ratio))
                            For Each OBL As Object In OBJ.Controls
                                If OBL.Name = ("SignalRatioLab_" + sGroupName) Then
                                    If OBL.text <> Ratio & "%" Then OBL.text = Ratio & "%"
                                End If
                            Next
                        Case ("SignalQtyBar_" + sGroupName)
                            For Each ACC As Object In OBJ.Controls
                                If ACC.Name = ("SignalQtyLab_" + sGroupName) Then
                                    If ACC.text <> Qty Then ACC.text = Qty
                                End If
                            Next
                        ' The two-argument SetSimulationProgram runs only when the button state
                        ' really changes.
                        Case ("SignalSimulationOrder_" + sGroupName)
                            Dim bot As Guna.UI2.WinForms.Guna2CircleButton = OBJ
                            If bot.Checked <> SimulationOrder Then
                                bot.Checked = SimulationOrder
                                SetSimulationProgram(sGroupName, SimulationOrder)
                            End If
                    End Select
                Next
                ' Group names are unique panel keys, so the search stops at the first match.
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Works like the string overload but reads its values from a group row.
    ''' </summary>
    Public Sub Update_Signal_Object(sDR As DataRow)
        Dim Weights As Double = sDR("動態權重")
        ' The ratio comes from the long or short control column depending on the sign of Qty,
        ' keeping the text before "%". For example, Qty 3 with 多單調控 "60%" gives 60. A Qty of 0
        ' gives 0.
        Dim Ratio As Double = If(sDR("Qty") = 0, 0, If(sDR("Qty") > 0, sDR("多單調控").split("%")(0), sDR("空單調控").split("%")(0)))

        For Each FlPanl As Object In FlowLayoutPanel_Signal_Chart.Controls
            If FlPanl.Name.Equals("SignalPn_" & sDR("群組")) Then
                For Each OBJ As Object In FlPanl.Controls
                    Select Case OBJ.Name
                        Case "TextBox", "", (("SignalName_" & sDR("群組"))), (("SignalLook_" & sDR("群組"))), (("SignalDel_" & sDR("群組"))), ("SignalSetup_" & sDR("群組"))
                            Continue For
                        Case (("SignalSymbCode_" & sDR("群組")))
                            If OBJ.text <> sDR("代碼") Then OBJ.text = sDR("代碼")
                        Case (("SignalWeightsBar_" & sDR("群組")))
                            Dim OB As Guna2CircleProgressBar = OBJ
                            ' The weight is stored as a fraction: 0.35 puts the bar at 35, while
                            ' the label shows 0.35.
                            If OBJ.value <> Math.Abs(Val(Weights * 100)) Then OBJ.value = Math.Abs(Val(Weights * 100))
                            For Each OBL As Object In OBJ.Controls
                                If OBL.Name = (("SignalWeightsLab_" & sDR("群組"))) Then
                                    If OBL.text <> Weights Then OBL.text = Weights
                                End If
                            Next
                        Case (("SignalRatioBar_" & sDR("群組")))
                            Dim OB As Guna2CircleProgressBar = OBJ
                            If OBJ.value <> Math.Abs(Val(Ratio)) Then OBJ.value = Math.Abs(Val(Ratio))
                            For Each OBL As Object In OBJ.Controls
                                If OBL.Name = (("SignalRatioLab_" & sDR("群組"))) Then
                                    If OBL.text <> Ratio & "%" Then OBL.text = Ratio & "%"
                                End If
                            Next
                        Case (("SignalQtyBar_" & sDR("群組")))
                            For Each ACC As Object In OBJ.Controls
                                If ACC.Name = (("SignalQtyLab_" & sDR("群組"))) Then
                                    ' The quantity label shows the 訊號 column, not Qty.
                                    If ACC.text <> sDR("訊號") Then ACC.text = sDR("訊號")
                                End If
                            Next
                        Case ("SignalSimulationOrder_" & sDR("群組"))
                            Dim bot As Guna.UI2.WinForms.Guna2CircleButton = OBJ
                            If bot.Checked <> sDR("模擬Check") Then
                                bot.Checked = sDR("模擬Check")
                                SetSimulationProgram(sDR("群組"), sDR("模擬Check"))
                            End If
                    End Select
                Next
                Exit For
            End If
        Next
    End Sub
    Private Sub DataGridView_Group_Signal_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_Group_Signal.CellContentClick
        Try
            If e.RowIndex < 0 Then Return

            ' Column 1 of the grid holds the group name, which is the key used by every action.
            Dim groupName As String = DataGridView_Group_Signal.Rows(e.RowIndex).Cells(1).Value.ToString()
            ' Columns 12, 14, 15 and 16 are the toggle, view, parameter and delete buttons. Clicks
            ' in other columns do nothing.
            Select Case e.ColumnIndex
                Case 12 ' 模擬交易切換
                    HandleSimulationToggle(groupName)
                    ToAPP_all()
                Case 14 ' 查看策略
                    ShowStrategyList(groupName)
                Case 15 ' 設置參數
                    EditOrderParameters(groupName)
                    ToAPP_all()
                Case 16 ' 刪除訊號
                    DeleteGroup(groupName)
                    ToAPP_all()
            End Select

        Catch ex As Exception
            Log_Add("異常", $"群組表單選取查看事件，{ex.Message}", False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Toggles simulation for the group and logs any failure under its own message.
    ''' </summary>
    Private Sub HandleSimulationToggle(groupName As String)
        Try
            SetSimulationProgram(groupName)
        Catch ex As Exception
            Log_Add("異常", $"切換模擬狀態失敗: {ex.Message}", False, True)
        End Try
    End Sub
    ''' <summary>
    ''' Flips the group's simulation flag and stores the matching icon as bytes so the grid can show
    ''' it. It then refreshes the counts and saves the group table. A group name not in the table is
    ''' ignored.
    ''' </summary>
    Public Sub SetSimulationProgram(GroupName As String)
        Try
            Dim dr As DataRow = dt_Group_Signal.Rows.Find(GroupName)
            If dr Is Nothing Then Return

            ' The new state is the opposite of the stored one, so each call reverses the previous
            ' one.
            Dim newStatus As Boolean = Not Convert.ToBoolean(dr("模擬Check"))
            dr("模擬Check") = newStatus
            Dim converter As New ImageConverter()
            dr("模擬Img") = converter.ConvertTo(If(newStatus, My.Resources.checkbox_circle_fill_y, My.Resources.checkbox_blank_circle_line_g), GetType(Byte()))

            Dim statusText As String = If(newStatus, "開啟", "關閉")
            Log_Add("系統", $"{statusText}模擬交易 → {GroupName}", True, True)

            Update_Acc_SignalQty()
            ' This saves to GroupSignalNew, a different file from the account list's XML.
            dt_Group_Signal.WriteXml(Application.StartupPath + "/DB/GroupSignalNew")
        Catch ex As Exception
            Log_Add("異常", $"切換模擬交易狀態失敗: {ex.Message}", False, True)
        End Try
    End Sub


End Class

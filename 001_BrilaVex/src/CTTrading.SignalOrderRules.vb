' Part of the CTTrading form that builds the account-equity and group-signal tables, shows order
' details, and supplies the rules that size orders and classify position changes.
' CreateSignalTable defines dt_Group_Signal, reloads it from XML and creates one signal object per
' row, so it must run before any method here that queries dt_Group_Signal. The order-check helpers
' read dt_OrderNo, dt_Group_Signal and dt_Acc_List, which the form shares with other code. The
' SetChangeInfo_* methods append "【item : old → new】" fragments to the shared Str buffer.
' SetChangeInfo_toLog and SetSendNewOrderMsg later write that buffer to the log and clear it.
Imports MasterFutTradeCS
Imports Newtonsoft.Json.Linq
Imports System.IO
Imports System.Text.RegularExpressions
Imports QRCoder
Imports Newtonsoft.Json
Imports System.Linq
Imports System.Security.Principal
Imports LiveCharts
Imports LiveCharts.Wpf
Imports LiveCharts.Defaults
Imports System.Drawing.Drawing2D

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only column 13 is handled. The order number is read from cell 5 of the clicked row and
    ''' matched against dt_OrderNo's 委託書號 column. If no order row matches, nothing is shown.
    ''' </summary>
    Private Sub DataGridView_Account_API_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_Account_API.CellContentClick
        ' Ignore clicks that are not on a row
        If e.RowIndex < 0 Then Exit Sub

        Select Case e.ColumnIndex

            Case 13
                Dim orderIdStr As String = DataGridView_Account_API.Rows(e.RowIndex).Cells(5).Value.ToString()
                Dim foundRow As DataRow = dt_OrderNo.Select(String.Format("委託書號='{0}'", orderIdStr)).FirstOrDefault()
                If foundRow Is Nothing Then Return

                ' The label/value pairs keep this order in the dialog, and the labels are what
                ' BuildAlignedDetail pads.
                Dim OrderData As New List(Of Tuple(Of String, Object)) From
                  {
                  Tuple.Create("交易狀態", foundRow("狀態")),
                  Tuple.Create("委託書號", CObj(orderIdStr)),
                  Tuple.Create("交易市場", foundRow("市場")),
                  Tuple.Create("交易易所", foundRow("交易所")),
                  Tuple.Create("交易商品", foundRow("商品")),
                  Tuple.Create("交易代碼", foundRow("代碼")),
                  Tuple.Create("合約月份", foundRow("合約月份")),
                  Tuple.Create("委託方式", foundRow("委託方式")),
                  Tuple.Create("買賣類別", foundRow("買賣別")),
                  Tuple.Create("委託價格", foundRow("委託價格")),
                  Tuple.Create("委託數量", foundRow("委託數量")),
                  Tuple.Create("成交價格", foundRow("成交價格")),
                  Tuple.Create("成交數量", foundRow("成交數量")),
                  Tuple.Create("交易訊息", foundRow("交易訊息"))
                  }
                Dim AlignedMessage As String = BuildAlignedDetail("", OrderData)

                SetMessageDialog("委託詳情", AlignedMessage)
                Return

        End Select
    End Sub

    ''' <summary>
    ''' Labels are right-padded to the length of the longest label so every " : " separator sits in
    ''' the same column, measured in characters. A Nothing label becomes an empty padded string.
    ''' </summary>
    Private Function BuildAlignedDetail(title As String, fields As List(Of Tuple(Of String, Object))) As String
        ' 計算最長 Label
        Dim maxLabelLen As Integer = 0
        For Each f In fields
            If f.Item1 IsNot Nothing AndAlso f.Item1.Length > maxLabelLen Then
                maxLabelLen = f.Item1.Length
            End If
        Next

        Dim sb As New Text.StringBuilder()

        ' 加標題
        If Not String.IsNullOrEmpty(title) Then
            sb.AppendLine(title)   ' 會在第一行印出標題
            sb.AppendLine()        ' 空一行
        End If

        ' 對齊印值
        For Each f In fields
            ' Padding is by character count, so with a longest label of 4 a 2-character label gets
            ' 2 trailing spaces.
            Dim label As String = (If(f.Item1, String.Empty)).PadRight(maxLabelLen)
            Dim v As Object = f.Item2
            Dim vs As String = ""
            If v Is Nothing OrElse v Is DBNull.Value Then
                vs = ""
            ElseIf TypeOf v Is IFormattable AndAlso (TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Decimal OrElse TypeOf v Is Double) Then
                ' The value is formatted with two decimals and group separators, then trailing
                ' zeros and the dot are stripped: 1500 → "1,500.00" → "1,500"; 12.5 → "12.50" →
                ' "12.5"; 0 → "0.00" → "0". Values with more decimals are rounded first, so 3.456
                ' → "3.46".
                vs = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:N2}", v).TrimEnd("0"c).TrimEnd("."c)
            Else
                vs = v.ToString()
            End If
            sb.AppendLine($"{label} : {vs}")
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Rebuilds dt_Acc_Money with a single row that describes the current broker, account and run
    ''' switch. 序號 is the primary key, so a second row with the same PathNo would be rejected.
    ''' </summary>
    Public Sub CreateAccMoneyTable()
        Try
            dt_Acc_Money = New DataTable("AccINFO")

            With dt_Acc_Money

                .Columns.Add("劵商", Type.GetType("System.String"))
                .Columns.Add("帳號", Type.GetType("System.String"))
                .Columns.Add("開關", Type.GetType("System.Boolean"))
                .Columns.Add("權益", Type.GetType("System.Double"))
                .Columns.Add("盈虧", Type.GetType("System.Double"))
                .Columns.Add("權益外", Type.GetType("System.Double"))
                .Columns.Add("盈虧外", Type.GetType("System.Double"))
                .Columns.Add("API連線", Type.GetType("System.Boolean"))
                .Columns.Add("序號", Type.GetType("System.String"))
                .Columns.Add("位置", Type.GetType("System.String"))
                .PrimaryKey = New DataColumn() {.Columns("序號")}

            End With

            Dim newDR As DataRow = dt_Acc_Money.NewRow
            newDR("劵商") = CircleBtn_Broker.Text
            newDR("帳號") = Cmb_Broker_Acc.Text
            newDR("開關") = Btn_Start2.Checked
            ' The equity and profit columns start at zero and are filled in later by other code.
            newDR("權益") = 0
            newDR("盈虧") = 0
            newDR("權益外") = 0
            newDR("盈虧外") = 0
            newDR("API連線") = True
            newDR("序號") = PathNo
            newDR("位置") = PathKey
            dt_Acc_Money.Rows.Add(newDR)

        Catch ex As Exception
            ' Any failure while building the table is logged, not rethrown, so dt_Acc_Money may be
            ' left without its row.
            Log_Add("異常", "初始化帳戶權益清單元件，" & ex.Message, False, True)
        End Try

    End Sub

    ''' <summary>
    ''' Both settings are written before Update_Acc_SignalQty and ToAPP_all run, so those calls
    ''' happen after the new switch value is stored. The log line is written only when ShownStatus
    ''' is True.
    ''' </summary>
    Public Sub SetSimulationSwitch(ByVal switchStatus As Boolean)
        My.Settings.SimulationSwitch = switchStatus
        My.Settings.Hide_SimulationSwitch = switchStatus
        Btn_Issimulation.Visible = switchStatus
        If ShownStatus = True Then
            Log_Add("系統", If(switchStatus, "【手動開啟】", "【手動關閉】") & "訊號包含模擬單口數", False, False)
        End If

        Update_Acc_SignalQty()
        ToAPP_all()
    End Sub

    ''' <summary>
    ''' 群組 is the primary key, so group names must be unique. An XML file that repeats a group name
    ''' fails the ReadXml call, which is then logged by the Catch.
    ''' </summary>
    Public Sub CreateSignalTable()
        Try
            dt_Group_Signal = New DataTable("GroupSignal")

            With dt_Group_Signal

                .Columns.Add("群組", Type.GetType("System.String"))
                .Columns.Add("模組", Type.GetType("System.String"))
                .Columns.Add("商品", Type.GetType("System.String"))
                .Columns.Add("代碼", Type.GetType("System.String"))
                .Columns.Add("報價", Type.GetType("System.String"))
                .Columns.Add("Max", Type.GetType("System.Int32"))
                .Columns.Add("Qty", Type.GetType("System.Int32"))
                .Columns.Add("倍數", Type.GetType("System.Int32"))
                .Columns.Add("槓桿", Type.GetType("System.Int32"))
                .Columns.Add("比例值", Type.GetType("System.Double"))
                .Columns.Add("比例", Type.GetType("System.String"))
                .Columns.Add("多單調控", Type.GetType("System.String"))
                .Columns.Add("空單調控", Type.GetType("System.String"))
                .Columns.Add("調控比例", Type.GetType("System.String"))
                .Columns.Add("權重值", Type.GetType("System.Double"))
                .Columns.Add("動態權重", Type.GetType("System.Double"))
                .Columns.Add("訊號", Type.GetType("System.Int32"))
                .Columns.Add("權重Check", Type.GetType("System.Boolean"))
                .Columns.Add("權重Img", Type.GetType("System.Byte[]"))
                .Columns.Add("狀態Img", Type.GetType("System.Byte[]"))
                .Columns.Add("設定Img", Type.GetType("System.Byte[]"))
                .Columns.Add("模擬Img", Type.GetType("System.Byte[]"))
                .Columns.Add("清單Img", Type.GetType("System.Byte[]"))
                .Columns.Add("模擬Check", Type.GetType("System.Boolean"))
                .Columns.Add("狀態Check", Type.GetType("System.Boolean"))
                .Columns.Add("序號", Type.GetType("System.Int64"))

                .Columns.Add("監控報價Switch", Type.GetType("System.Boolean"))
                .Columns.Add("監控分鐘", Type.GetType("System.Boolean"))
                .Columns.Add("時段開關1", Type.GetType("System.Boolean"))
                .Columns.Add("時段開關2", Type.GetType("System.Boolean"))
                .Columns.Add("時段開關3", Type.GetType("System.Boolean"))
                .Columns.Add("交易時段1", Type.GetType("System.String"))
                .Columns.Add("交易時段2", Type.GetType("System.String"))
                .Columns.Add("交易時段3", Type.GetType("System.String"))


                .PrimaryKey = New DataColumn() {.Columns("群組")}

            End With

            ' The saved file is loaded only if it exists. Otherwise the table starts empty and no
            ' signal objects are created.
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/" & TextXML_Group_Signal) Then
                dt_Group_Signal.ReadXml(Application.StartupPath & "/DB/" & TextXML_Group_Signal)
            End If

            ' Binding happens before INI_Signal_Qbject, so the grid already shows the rows while
            ' their signal objects are being created.
            BindingSource_Group_Signal.DataSource = dt_Group_Signal
            INI_Signal_Qbject()

        Catch ex As Exception
            Log_Add("異常", "初始化訊號明細元件，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an account-list entry only when symbCode is not yet a key of dt_Acc_List. The group row
    ''' used is the first one whose 模組 equals the module's 模組名稱.
    ''' </summary>
    Public Sub CheckAccSymb_for_Add(ByVal symbCode As String, ByVal SelModule As DataRow)
        If dt_Acc_List.Rows.Find(symbCode) Is Nothing Then
            Add_Acc_List(dt_Group_Signal.Select("模組='" & SelModule("模組名稱") & "'")(0), False)
        End If
    End Sub

    ''' <summary>
    ''' Same check as CheckAccSymb_for_Add, but the caller supplies the group row directly.
    ''' </summary>
    Public Sub CheckAccSymb_for_Add2(ByVal symbCode As String, ByVal GroupDR As DataRow)
        If dt_Acc_List.Rows.Find(symbCode) Is Nothing Then
            Add_Acc_List(GroupDR, False)
        End If
    End Sub

    Public Sub INI_Signal_Qbject()
        ' Rows are taken in ascending 序號 order, so signal objects are created in the order groups
        ' were numbered, not in file order.
        Dim drArray() As DataRow = dt_Group_Signal.Select("", "序號 ASC")
        For i As Integer = 0 To drArray.Count - 1
            Create_Signal_Object(drArray(i))
        Next
    End Sub

    ''' <summary>
    ''' Writes the accumulated change fragments, tagged with group and module, as one log entry and
    ''' then clears the buffer. An empty buffer writes nothing.
    ''' </summary>
    Public Sub SetChangeInfo_toLog(ByVal Group As String, ByVal ModuleName As String)

        If Str.Length = 0 Then Exit Sub
        Log_Add("訊號", Str.ToString & "【群組名稱 : " & Group & "、交易模組 : " & ModuleName & "】", True, True)
        Str.Clear()

    End Sub

    ''' <summary>
    ''' Types 1 and 2 both replace the buffer with iMsg. Type 0 logs Str followed by Str2 and clears
    ''' both. Any other type is ignored.
    ''' </summary>
    Public Sub SetSendNewOrderMsg(ByVal iType As Short, ByVal iMsg As String)
        Select Case iType
            Case 1
                Str.Clear()
                Str.Insert(0, iMsg)
            Case 2
                Str.Clear()
                Str.Insert(0, iMsg)
            Case 0
                Log_Add("訊號", Str.ToString & Str2.ToString, True, True)
                Str.Clear()
                Str2.Clear()
        End Select
    End Sub

    ''' <summary>
    ''' Picks the maximum quantity by the module's 槓桿方式: a fixed 自訂口數, the caller's sMax, or the
    ''' balance-based float size. An unrecognised mode returns 0.
    ''' </summary>
    Public Function GetMaxOrder(ByVal SelModule As DataRow, ByVal sMax As Short) As Short

        Dim Ans As Short = 0
        Select Case SelModule("槓桿方式")
            Case "自訂口數"
                ' An empty 自訂口數 becomes 0. The Double from GetNullChange is converted to Short on
                ' assignment.
                Ans = GetNullChange(SelModule("自訂口數").ToString)
            Case "依訊號", "依倍數"
                Ans = sMax
            Case "浮動口數"
                Ans = GetFloatOrder(SelModule)
        End Select

        Return Ans
    End Function

    ''' <summary>
    ''' Sizes the order as account money divided by 槓桿金額, using NTD money for TAIFEX and USD
    ''' otherwise. The result is capped at 上限口數. Example: 500000 / 100000 = 5 and a cap of 3 gives
    ''' 3. Math.Round uses banker's rounding, so 2.5 lots becomes 2.
    ''' </summary>
    Public Function GetFloatOrder(ByVal SelModule As DataRow) As Short
        Dim Ans As Short = 0
        Select Case (SelModule("交易所") = "TAIFEX")
            Case True
                Ans = Math.Round(Lab_Acc_Money_NTD.Text / SelModule("槓桿金額"), 0)
            Case False
                Ans = Math.Round(Lab_Acc_Money_USD.Text / SelModule("槓桿金額"), 0)
        End Select

        Ans = If(Ans > SelModule("上限口數"), SelModule("上限口數"), Ans)
        Return Ans
    End Function

    ''' <summary>
    ''' The old and new values are logged as given, but the label 槓桿 is shown as 最大口數. The return
    ''' value is vNew converted to Double.
    ''' </summary>
    Public Function SetChangeInfo_Double(ByVal item As String, ByVal vOld As String, ByVal vNew As String) As Double
        Dim Ans As Double = vNew
        If item = "槓桿" Then item = "最大口數"

        Str.Append("【" & item & " : " & vOld & " → " & vNew & "】")

        Return Ans
    End Function

    Public Function SetChangeInfo_String(ByVal item As String, ByVal vOld As String, ByVal vNew As String) As String
        Dim Ans As String = vNew

        ' When item is 比例調控 and the EasyModel setting is on, the change is not recorded, but vNew
        ' is still returned.
        If item = "比例調控" And My.Settings.TRModule_EasyModel = True Then

        Else
            Str.Append("【" & item & " : " & vOld & " → " & vNew & "】")
        End If
        Return Ans
    End Function

    Public Sub SetAPIReposnsStatusError(ByVal value As Boolean)
        APIReposnsErrorStatua = value
    End Sub

    ''' <summary>
    ''' True only when the signs are strictly opposite. For example, (2, -1) gives True, while (2,
    ''' 0) or (0, -1) gives False because zero is neither long nor short.
    ''' </summary>
    Public Function GetFlipOrder(ByVal vOld As Short, ByVal vNew As Short) As Boolean
        Dim Ans As Boolean = False
        If vOld > 0 And vNew < 0 Then Ans = True
        If vNew > 0 And vOld < 0 Then Ans = True
        Return Ans
    End Function

    ''' <summary>
    ''' Same sign test as GetFlipOrder, applied to the signal and the account quantity. Either side
    ''' being zero returns False.
    ''' </summary>
    Public Function GetReverseOrder(ByVal Signal As Decimal, ByVal AccQth As Decimal) As Boolean
        Dim Ans As Boolean = False
        If Signal > 0 And AccQth < 0 Then Ans = True
        If AccQth > 0 And Signal < 0 Then Ans = True
        Return Ans
    End Function

    ''' <summary>
    ''' True when the quantity difference points against the signal's direction. For example, a
    ''' signal of 3 with a difference of -1 gives True, and a zero signal or zero difference gives
    ''' False.
    ''' </summary>
    Public Function GetReduceQty(ByVal sSignalQty As Short, ByVal sDifQty As Short, ByVal onQty As Double) As Boolean
        Dim Ans As Boolean = False
        If sSignalQty > 0 And sDifQty < 0 Then Ans = True
        If sSignalQty < 0 And sDifQty > 0 Then Ans = True
        Return Ans
    End Function

    Public Function GetCheckNoOrderNO(ByVal SymbCode As String) As Boolean
        Dim Ans As Boolean = True
        ' One order in 建置 status is tolerated. Only two or more blocks the correction and writes
        ' the log entry.
        If GetNullChange(dt_OrderNo.Compute("Count(狀態)", "狀態='建置'").ToString) > 1 Then
            Ans = False
            Log_Add("訊號", "【交易商品 : " & SymbCode & "】【校正歸零 : 不使用】前筆委託未完成交易", True, True)
        End If

        Return Ans
    End Function

    Public Function GetCheckSimulationOrder(ByVal SymbCode As String) As Boolean
        Dim Ans As Boolean = True
        ' Any group row for this symbol with 模擬Check set makes the check fail, which disables
        ' position correction for the whole symbol.
        If GetNullChange(dt_Group_Signal.Compute("Count(模擬Check)", "模擬Check='True' and 代碼='" & SymbCode & "'").ToString) > 0 Then
            Ans = False
            Log_Add("訊號", "【交易商品 : " & SymbCode & "】【校正部位 : 不使用】該商品有部分群組使用模擬交易", True, True)
        End If

        Return Ans
    End Function

    Public Function GetCheckNoOrderCreatTime(ByVal SymbCode As String) As Boolean
        Dim Ans As Boolean = False

        Try
            ' The last row Select returns for the symbol is treated as its latest order, and its
            ' 時間戳記 must parse as a date.
            Dim ReplyArry() As DataRow = dt_OrderNo.Select("代碼='" & SymbCode & "'")
            If ReplyArry.Count = 0 Then Exit Try
            ' An order placed 3 seconds ago or less returns True, which means correction is
            ' skipped. A timestamp 2.5 s old gives True, and one 4 s old gives False.
            If GetTimeSpan(CDate(ReplyArry(ReplyArry.Count - 1)("時間戳記"))).TotalSeconds <= 3 Then
                Ans = True
                Log_Add("系統", "【交易商品 : " & SymbCode & "】【3秒內連續委託不執行部位校正偵測 】", False, False)
            End If
        Catch ex As Exception
        End Try

        Return Ans
    End Function

    ''' <summary>
    ''' Positive for times in the past, negative if Ctime lies in the future.
    ''' </summary>
    Public Function GetTimeSpan(Ctime As Date) As TimeSpan

        Return DateTime.Now - Ctime

    End Function

    ''' <summary>
    ''' Returns True only when the position shrinks on the same side or goes to zero. A flip such as
    ''' (2, -1) and any move from zero give False.
    ''' </summary>
    Public Function GetCloseStatus_Old(ByVal vOld As Short, ByVal vNew As Short) As Boolean
        Dim Ans As Boolean = False
        If vOld > 0 And vNew > 0 And vNew > vOld Then Ans = False
        If vOld > 0 And vNew > 0 And vNew < vOld Then Ans = True
        If vOld < 0 And vNew < 0 And vNew < vOld Then Ans = False
        If vOld < 0 And vNew < 0 And vNew > vOld Then Ans = True
        If vOld <> 0 And vNew = 0 Then Ans = True
        Ans = Ans
        Return Ans
    End Function


    ''' <summary>
    ''' Unlike GetCloseStatus_Old, a flip counts as closing: (2, -1) satisfies vNew &lt; vOld and
    ''' gives True. A move from zero always gives False, and growth on the same side such as (2, 3)
    ''' gives False.
    ''' </summary>
    Public Function GetCloseStatus(ByVal vOld As Short, ByVal vNew As Short) As Boolean

        If (vOld > 0 AndAlso vNew = 0) Then
            Return True '多單平倉

        ElseIf (vOld < 0 AndAlso vNew = 0) Then
            Return True '空單平倉

        ElseIf (vOld > 0 AndAlso vNew < vOld) OrElse (vOld < 0 AndAlso vNew > vOld) Then
            Return True '平倉減碼

        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' The branch order matters: closes are checked first, then entries from flat, adds,
    ''' reductions, flips and holds. For example, (new -1, old 2) reaches 多單翻空, and (0, 0) matches
    ''' nothing and returns "".
    ''' </summary>
    Public Function GetentryOrderStatus(ByVal iNewOrder As Decimal, ByVal iOldOrder As Decimal) As String
        Dim Ans As String = ""

        Dim iDif As Decimal = iNewOrder - iOldOrder
        If iOldOrder > 0 And iNewOrder = 0 Then
            Ans = "多單平倉"
        ElseIf iOldOrder < 0 And iNewOrder = 0 Then
            Ans = "空單平倉"
        ElseIf iOldOrder = 0 And iNewOrder > iOldOrder Then
            Ans = "多單進場"
        ElseIf iOldOrder = 0 And iNewOrder < iOldOrder Then
            Ans = "空單進場"

        ElseIf iOldOrder > 0 And iNewOrder > iOldOrder Then
            Ans = "多單加碼"
        ElseIf iOldOrder < 0 And iNewOrder < iOldOrder Then
            Ans = "空單加碼"
        ElseIf iOldOrder > 0 And iNewOrder > 0 And iNewOrder < iOldOrder Then
            Ans = "多單減碼"
        ElseIf iOldOrder < 0 And iNewOrder < 0 And iNewOrder > iOldOrder Then
            Ans = "空單減碼"

        ElseIf iOldOrder > 0 And iNewOrder < 0 Then
            Ans = "多單翻空"
        ElseIf iOldOrder < 0 And iNewOrder > 0 Then
            Ans = "空單翻多"

        ElseIf iOldOrder > 0 And iOldOrder = iNewOrder Then
            Ans = "多單持倉"
        ElseIf iOldOrder < 0 And iOldOrder = iNewOrder Then
            Ans = "空單持倉"
        End If
        Return Ans
    End Function

    ''' <summary>
    ''' sQty's sign must agree with BS. A positive quantity with "S", or a negative one with "B",
    ''' leaves the default "0%".
    ''' </summary>
    Public Function GetOrderRatio(ByVal BS As String, ByVal moduleDR As DataRow, sQty As Short, ByVal Ratio As Double) As String
        Dim Ans As String = "0%"
        Try
            Select Case sQty
                Case 0
                    Ans = 0 & "%"
                Case Is > 0
                    If BS = "B" Then
                        Ans = SumOrderRatio(moduleDR("比例方式_多單"), moduleDR("單拐點_多單"), moduleDR("雙拐點_多單"), Ratio, moduleDR("進位方式")) & "%"
                    End If
                Case Is < 0
                    If BS = "S" Then
                        ' The short side passes the ratio's magnitude to the curve and negates the
                        ' result. So a Ratio of -40 with mode A gives "-40%".
                        Ans = -SumOrderRatio(moduleDR("比例方式_空單"), moduleDR("單拐點_空單"), moduleDR("雙拐點_空單"), Math.Abs(Ratio), moduleDR("進位方式")) & "%"
                    End If
            End Select
        Catch ex As Exception
            Log_Add("異常", "取得比例調控事件，" & ex.Message, False, True)
        End Try

        Return Ans
    End Function

    ''' <summary>
    ''' 計算最終比例調控
    ''' </summary>
    ''' <param name="type">比例類型</param>
    ''' <param name="Point">比例拐點</param>
    ''' <param name="Ratio">比例值</param>
    ''' <returns>回傳最終比率</returns>
    ''' <remarks></remarks>
    Public Function SumOrderRatio(ByVal type As String, ByVal Point As Short, ByVal Point2 As Short, ByVal Ratio As Double, ByVal DecimalType As String) As Double
        Dim Ans As Double = 0.0
        Select Case type
            Case "A"
                Ans = Ratio
            Case "B"
                If Ratio <= Point Then
                    Ans = ((Ratio / Point) * (Ratio / Point) * (Ratio / Point)) * Ratio
                Else
                    Ans = Ratio
                End If
            Case "C"
                If Ratio <= Point Then
                    Ans = Ratio
                Else
                    Ans = 100 - (((100 - Ratio) / (100 - Point) * (100 - Ratio) / (100 - Point) * (100 - Ratio) / (100 - Point))) * (100 - Ratio)
                End If
            Case "D"
                If Ratio <= Point Then
                    Ans = ((Ratio / Point) * (Ratio / Point) * (Ratio / Point)) * Ratio
                Else
                    Ans = 100 - (((100 - Ratio) / (100 - Point) * (100 - Ratio) / (100 - Point) * (100 - Ratio) / (100 - Point))) * (100 - Ratio)
                End If
            Case "E"
                If Ratio <= Point Then
                    Ans = ((Ratio / Point) * (Ratio / Point) * (Ratio / Point)) * Ratio
                ElseIf (Ratio > Point And Ratio < Point2) Then
                    Ans = Ratio
                ElseIf (Ratio >= Point2) Then
                    Ans = 100 - (((100 - Ratio) / (100 - Point2) * (100 - Ratio) / (100 - Point2) * (100 - Ratio) / (100 - Point2))) * (100 - Ratio)
                End If

        End Select


        ' The result is rounded to one decimal, so 96.875 becomes 96.9.
        Ans = Math.Round(Ans, 1)

        Return Ans
    End Function


    Public Function GetNullChange(ByVal value As String) As Double

        Return If(value = "", 0, Convert.ToDouble(value))

    End Function

    ''' <summary>
    ''' 重新計算動態權重
    ''' </summary>
    Public Sub SetReSumWeight_ForNewSignal()
        Try

        Catch ex As Exception
            Log_Add("異常", "重新計算權重事件，" & ex.Message, False, True)

        End Try

    End Sub

    ''' <summary>
    ''' 計算動態權重
    ''' </summary>
    Public Function GetDynamicWeight_Add(ByVal OldWeight As Double, ByVal NewWeight As Double, ByVal TotalWeight As Double) As Double
        Dim Ans As Double = 0
        Try
            Ans = Math.Round((NewWeight / (TotalWeight + NewWeight)), 2)

        Catch ex As Exception
            Log_Add("異常", "計算動態權重事件，" & ex.Message, False, True)

        End Try

        Return Ans
    End Function

    ''' <summary>
    ''' 計算動態權重
    ''' </summary>
    Public Function GetDynamicWeight_ReSum(ByVal Weight As Double, ByVal TotalWeight As Double) As Double
        Dim Ans As Double = 0
        Try
            Ans = Math.Round((Weight / TotalWeight), 2)

        Catch ex As Exception
            Log_Add("異常", "計算動態權重事件_Re，" & ex.Message, False, True)

        End Try

        Return Ans
    End Function

    ''' <summary>
    ''' 計算動態權重
    ''' </summary>
    Public Function GetDynamicWeight_GetNew(ByVal OldWeight As Double, ByVal NewWeight As Double, ByVal TotalWeight As Double) As Double
        Dim Ans As Double = 0
        Try
            Ans = Math.Round((NewWeight / (TotalWeight - OldWeight + NewWeight)), 2)

        Catch ex As Exception
            Log_Add("異常", "計算動態權重事件_Re，" & ex.Message, False, True)

        End Try

        Return Ans
    End Function

    ''' <summary>
    ''' Rounds Value to an integer by the named mode, and an unknown mode returns 0. The directed
    ''' modes work on the magnitude and then restore the sign, so 無條件進位 turns -2.1 into -3 and 無條件捨去
    ''' turns -2.9 into -2.
    ''' </summary>
    Public Function SetDecimalType(ByVal Type As String, ByVal Value As Double) As Double
        Dim Ans As Double = 0
        Select Case Type
            Case ("四捨五入")
                ' Halves go away from zero: 2.5 becomes 3 and -2.5 becomes -3.
                Ans = Math.Round(Value, 0, MidpointRounding.AwayFromZero)
            Case ("四捨六入")
                Dim valueStr As String = Value
                ' Takes the first digit after the decimal point from the value's string form. If
                ' there is no fractional part, the value itself is used, and the value comes back
                ' unchanged either way.
                Dim value2 As Short = If(valueStr.Split(".").Count > 1, Strings.Left(valueStr.Split(".")(1), 1), Value)
                ' A first decimal of 6 or more rounds the magnitude up, and anything below rounds
                ' down: 2.6 becomes 3, 2.5 becomes 2, and -2.7 becomes -3.
                If Math.Abs(value2) >= 6 Then
                    Ans = Math.Ceiling(Math.Abs(Value)) * (If(Value < 0, -1, 1))
                Else
                    Ans = Math.Floor(Math.Abs(Value)) * (If(Value < 0, -1, 1))
                End If

            Case ("無條件進位")
                Ans = Math.Ceiling(Math.Abs(Value)) * (If(Value < 0, -1, 1))

            Case ("無條件捨去")
                Ans = Math.Floor(Math.Abs(Value)) * (If(Value < 0, -1, 1))
            Case ("四捨六入五成雙")
                ' CInt rounds halves to the even integer: 2.5 becomes 2 and 3.5 becomes 4.
                Ans = CInt(Value)

        End Select
        Return Ans
    End Function

    Public Function GetGroupSignalUseStatus(ByVal GroupName As String) As Boolean
        ' The Integer 1 and 0 convert to True and False. The result is True exactly when GroupName
        ' exists as a 群組 key.
        Dim Ans As Boolean = 1
        If dt_Group_Signal.Rows.Find(GroupName) Is Nothing Then Ans = 0

        Return Ans
    End Function

End Class

' Keeps the order-notification table dt_OrderNo, which feeds BindingSource_OrderNO, and also holds
' an older LiveCharts column-chart routine. CreateOrderNoTable defines the columns, reloads rows
' saved in DB/UserOrderNO and drops leftover 建置 rows. The SetAddOrderNO family inserts a
' placeholder row in 建置 state and starts Timer_Create_Check. SetUpdateOrderNO later finds that
' placeholder by code and order number, fills in the broker's result, and writes the table back to
' the file on 預掛 or 失敗. Every other method reads dt_OrderNo, which is only assigned in
' CreateOrderNoTable, so that method has to run first.
Imports LiveCharts
Imports LiveCharts.Wpf

Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' The three arrays line up by index: label i on the X axis sits under column i of the signal
    ''' series and column i of the inventory series. For example, names of length 2 with two values
    ''' in each array give two groups of two bars.
    ''' </summary>
    Sub SetSymbOrderChart_old(symbName As String(), symbValue1 As Decimal(), symbValue2 As Decimal())

        ' The AxisX.Add and AxisY.Add calls below append to the chart's existing axes, so this
        ' reset runs before the rebuild. The paired call with False runs only after the series and
        ' axes are in place.
        SymbOrderChart_Reset(True)

        With CartesianChart1

            .Series = New SeriesCollection From {
                New ColumnSeries With {
                    .Title = "訊號",
                    .DataLabels = True,
                    .Opacity = 0.2,
                    .Fill = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(202, 164, 82)), '預設數值橫條代表顏色
                    .Values = New ChartValues(Of Decimal)(symbValue1)
                },
                New ColumnSeries With {
                    .Title = "庫存",
                    .DataLabels = True,
                    .Opacity = 0.2,
                    .Fill = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(35, 48, 68)), '預設數值橫條代表顏色
                    .Values = New ChartValues(Of Decimal)(symbValue2)
                }
        }

            '--------------------------------

            '見解: X軸設定

            .AxisX.Add(New Axis With {
                .Title = "部位資訊",
                .FontSize = 13,
                .Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(35, 48, 68)),
                .Labels = New List(Of String)(symbName),
                .Separator = New Separator With {
                        .Step = 1,
                        .StrokeDashArray = New System.Windows.Media.DoubleCollection From {2},
                        .StrokeThickness = 1,
                        .Stroke = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(193, 200, 207)),
                        .IsEnabled = False
                        },
                .HorizontalAlignment = System.Windows.HorizontalAlignment.Stretch
            })

            '--------------------------------

            '見解: Y軸設定

            .AxisY.Add(
            New Axis With {
            .IsMerged = True,
            .ShowLabels = False,
            .IsEnabled = False,
            .Separator = New Separator With {
                .Step = 1,
                .StrokeDashArray = New System.Windows.Media.DoubleCollection(2),
                .StrokeThickness = 1,
                .Stroke = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromRgb(241, 245, 254))
                }
            }
            )

            '--------------------------------

        End With

        SymbOrderChart_Reset(False)

    End Sub

    ''' <summary>
    ''' True clears the series and both axes, then hides the chart. False only makes the chart
    ''' visible again and leaves its content untouched.
    ''' </summary>
    Sub SymbOrderChart_Reset_old(switch As Boolean)

        Select Case switch

            Case False

                CartesianChart1.Visible = True

            Case True

                CartesianChart1.Series.Clear()
                CartesianChart1.AxisX.Clear()
                CartesianChart1.AxisY.Clear()

                CartesianChart1.Visible = False

        End Select

    End Sub

    ''' <summary>
    ''' Numeric order fields such as price and quantity are string columns, so numbers assigned to
    ''' them elsewhere in this class are stored as text. The ROD flags are Boolean, the seconds
    ''' field is Int32, and 時間戳記 is a DateTime used for sorting.
    ''' </summary>
    Sub CreateOrderNoTable()

        Try

            dt_OrderNo = New DataTable("OrderNo")

            With dt_OrderNo.Columns

                .Add("狀態", Type.GetType("System.String"))
                .Add("狀態Img", Type.GetType("System.Byte[]"))
                .Add("市場", GetType(String))
                .Add("交易所", GetType(String))
                .Add("合約月份", GetType(String))
                .Add("商品", Type.GetType("System.String"))
                .Add("代碼", Type.GetType("System.String"))
                .Add("委託方式", Type.GetType("System.String"))
                .Add("買賣別", Type.GetType("System.String"))
                .Add("委託書號", Type.GetType("System.String"))
                .Add("委託價格", Type.GetType("System.String"))
                .Add("委託數量", Type.GetType("System.String"))
                .Add("成交價格", Type.GetType("System.String"))
                .Add("成交數量", Type.GetType("System.String"))
                .Add("交易平台", Type.GetType("System.String"))
                .Add("ROD確認", Type.GetType("System.Boolean"))
                .Add("ROD方式", Type.GetType("System.String"))
                .Add("ROD秒數", Type.GetType("System.Int32"))
                .Add("刪單方式", Type.GetType("System.String"))
                .Add("刪單時間", Type.GetType("System.String"))
                .Add("更新日期", Type.GetType("System.String"))
                .Add("更新時間", Type.GetType("System.String"))
                .Add("資控清倉", Type.GetType("System.Boolean"))
                .Add("市價轉倉", Type.GetType("System.Boolean"))
                .Add("同步補單", Type.GetType("System.Boolean"))
                .Add("時間戳記", Type.GetType("System.DateTime"))
                .Add("交易訊息", Type.GetType("System.String"))

            End With

            '檢查委託單通知檔案，擇一刪除或更新成檔案
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/UserOrderNO") Then
                ' Rows saved by SetUpdateOrderNO are read into the columns already defined above.
                ' When the file is absent, the table starts empty.
                dt_OrderNo.ReadXml(Application.StartupPath & "/DB/UserOrderNO")
            End If

            BindingSource_OrderNO.DataSource = dt_OrderNo

            ' Sorting ascending on the timestamp lists the oldest orders first, whatever order the
            ' rows were added in.
            BindingSource_OrderNO.Sort = "時間戳記 ASC"

            ' Placeholder rows from the file never received an order number, so they are purged
            ' before any new placeholder is added.
            SetDelCreateOrderTable()

        Catch ex As Exception

            ' If anything above fails, the error is logged, and dt_OrderNo may be left without
            ' rows, without the binding, or without the sort.
            Log_Add("異常", "初始化委託單明細元件，" & ex.Message, False, True)

        End Try

    End Sub

    Sub SetDelCreateOrderTable()

        Try

            '刪除建置狀態的資料
            Dim createOrderStatus = dt_OrderNo.Select("狀態='建置'")
            ' Every row in 建置 state is deleted, and with no matches the loop body never runs. The
            ' empty Catch below means a failure here produces no log entry.
            For i = createOrderStatus.Count - 1 To 0 Step -1
                createOrderStatus(i).Delete()
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Creates a placeholder order from the group settings row GroupDt. The 建置 status marks it as
    ''' waiting for an order number, which SetUpdateOrderNO or SetAddOrderNO_byOtherStation later
    ''' attaches.
    ''' </summary>
    Sub SetAddOrderNO(GroupDt As DataRow, CloseOrderSwitch As Boolean, ChangeQtySwitch As Boolean, SyncQtySwitch As Boolean)

        Try

            Dim ic As New ImageConverter

            Dim dr As DataRow = dt_OrderNo.NewRow
            dr("狀態") = "建置"
            dr("狀態Img") = ic.ConvertTo(My.Resources.建置, Type.GetType("System.Byte[]"))
            dr("市場") = GroupDt("市場").ToString()
            dr("交易所") = GroupDt("交易所").ToString()
            dr("合約月份") = GroupDt("合約月份").ToString()
            dr("商品") = GroupDt("商品").ToString()
            dr("代碼") = GroupDt("代碼").ToString()
            dr("交易平台") = "CT"
            dr("委託數量") = 0
            dr("成交價格") = 0
            dr("成交數量") = 0
            ' ROD確認 is True when either the delete-if-unfilled switch or the convert-to-market
            ' switch is on. For example, delete off and convert on gives True.
            dr("ROD確認") = If(GroupDt("未成刪單Switch") Or GroupDt("未成轉市價Switch"), True, False)
            ' GetRODType receives the convert-to-market flag first and the delete flag second, the
            ' reverse of the order in the line above.
            dr("ROD方式") = GetRODType(CBool(GroupDt("未成轉市價Switch")), CBool(GroupDt("未成刪單Switch")))
            dr("ROD秒數") = GroupDt("秒數")
            dr("資控清倉") = CloseOrderSwitch
            dr("市價轉倉") = ChangeQtySwitch
            dr("同步補單") = SyncQtySwitch
            dr("時間戳記") = DateTime.Now
            dr("交易訊息") = ""
            dt_OrderNo.Rows.Add(dr)

            SetSelectLast_ROD_Table()

            ' Only this method starts Timer_ROD_Check; the other add methods start
            ' Timer_Create_Check alone.
            Timer_ROD_Check.Start()

            Timer_Create_Check.Start()

        Catch ex As Exception

            Log_Add("異常", $"建置一筆委託單時發生錯誤: {ex.Message}", False, True)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the same placeholder as SetAddOrderNO, but the platform comes from ItemName and ROD
    ''' handling is off (ROD確認 False, ROD方式 1).
    ''' </summary>
    Sub SetAddOrderNO_byCloseSync(DObjiet As DataRow, ItemName As String, CloseOrderSwitch As Boolean, ChangeQtySwitch As Boolean, SyncQtySwitch As Boolean)

        Try

            Dim ic As New ImageConverter

            Dim dr As DataRow = dt_OrderNo.NewRow
            dr("狀態") = "建置"
            dr("狀態Img") = ic.ConvertTo(My.Resources.建置, Type.GetType("System.Byte[]"))
            dr("市場") = DObjiet("市場").ToString()
            dr("交易所") = DObjiet("交易所").ToString()
            dr("合約月份") = DObjiet("合約月份").ToString()
            dr("商品") = DObjiet("商品").ToString()
            dr("代碼") = DObjiet("代碼").ToString()
            dr("交易平台") = ItemName
            dr("委託數量") = 0
            dr("成交價格") = 0
            dr("成交數量") = 0
            dr("ROD確認") = False
            dr("ROD方式") = 1
            dr("ROD秒數") = False
            dr("資控清倉") = CloseOrderSwitch
            dr("市價轉倉") = ChangeQtySwitch
            dr("同步補單") = SyncQtySwitch
            dr("時間戳記") = DateTime.Now
            dr("交易訊息") = ""
            dt_OrderNo.Rows.Add(dr)

            SetSelectLast_ROD_Table()

            Timer_Create_Check.Start()

        Catch ex As Exception

            Log_Add("異常", $"建置一筆委託單_清倉補單時發生錯誤: {ex.Message}", False, True)

        End Try

    End Sub

    ''' <summary>
    ''' The code comes from sendSymb instead of the source row. 委託數量 is never assigned, so it stays
    ''' DBNull until SetUpdateOrderNO writes Qty.
    ''' </summary>
    Sub SetAddOrderNO_bySetlemet(sendSymb As String, DObjiet As DataRow, ItemName As String, CloseOrderSwitch As Boolean, ChangeQtySwitch As Boolean, SyncQtySwitch As Boolean)

        Try

            Dim ic As New ImageConverter

            Dim dr As DataRow = dt_OrderNo.NewRow
            dr("狀態") = "建置"
            dr("狀態Img") = ic.ConvertTo(My.Resources.建置, Type.GetType("System.Byte[]"))
            dr("市場") = DObjiet("市場").ToString()
            dr("交易所") = DObjiet("交易所").ToString()
            dr("合約月份") = DObjiet("合約月份").ToString()
            dr("商品") = DObjiet("商品").ToString()
            dr("代碼") = sendSymb.ToString()
            dr("交易平台") = ItemName
            dr("成交價格") = 0
            dr("成交數量") = 0
            dr("ROD確認") = False
            dr("ROD方式") = 1
            dr("ROD秒數") = False
            dr("資控清倉") = CloseOrderSwitch
            dr("市價轉倉") = ChangeQtySwitch
            dr("同步補單") = SyncQtySwitch
            dr("時間戳記") = DateTime.Now
            dr("交易訊息") = ""
            dt_OrderNo.Rows.Add(dr)

            SetSelectLast_ROD_Table()

            Timer_Create_Check.Start()

        Catch ex As Exception

            Log_Add("異常", $"建置一筆委託單_清倉補單時發生錯誤: {ex.Message}", False, True)

        End Try

    End Sub

    Sub SetAddOrderNO_bySetlemetNew(NewOrder As Boolean, SettlementDt As DataRow, ItemName As String, CloseOrderSwitch As Boolean, ChangeQtySwitch As Boolean, SyncQtySwitch As Boolean)

        Try

            Dim ic As New ImageConverter

            Dim dr As DataRow = dt_OrderNo.NewRow

            With SettlementDt

                ' NewOrder picks the new-position code and month, otherwise the old-position ones;
                ' for example, False takes 舊倉代碼 and 舊倉月份. Both values are converted to String
                ' implicitly, so a DBNull field throws, and the Catch logs it.
                Dim t_symbol As String = If(NewOrder, .Item("新倉代碼"), .Item("舊倉代碼"))
                Dim t_month As String = If(NewOrder, .Item("新倉月份"), .Item("舊倉月份"))

                dr("狀態") = "建置"
                dr("狀態Img") = ic.ConvertTo(My.Resources.建置, Type.GetType("System.Byte[]"))
                dr("市場") = .Item("市場").ToString()
                dr("交易所") = .Item("交易所").ToString()
                dr("合約月份") = t_month.ToString()
                dr("商品") = .Item("商品").ToString()
                dr("代碼") = t_symbol.ToString()
                dr("交易平台") = ItemName
                dr("成交價格") = 0
                dr("成交數量") = 0
                dr("ROD確認") = False
                dr("ROD方式") = 1
                dr("ROD秒數") = False
                dr("資控清倉") = CloseOrderSwitch
                dr("市價轉倉") = ChangeQtySwitch
                dr("同步補單") = SyncQtySwitch
                dr("時間戳記") = DateTime.Now
                dr("交易訊息") = ""
                dt_OrderNo.Rows.Add(dr)

                SetSelectLast_ROD_Table()

                Timer_Create_Check.Start()

            End With

        Catch ex As Exception

            Log_Add("異常", $"建置一筆委託單_清倉補單時發生錯誤: {ex.Message}", False, True)

        End Try

    End Sub

    Sub SetAddOrderNO_byOtherStation_old(OrderNO As String, Price As String, Qty As String, OK_Price As String, OK_Qty As String, Symb As String)

        Try

            Dim r As DataRow()

            '若建置狀態不存在，則判斷賬號,連結編號，秒數都不存在時，才建置新的一筆委託記錄。
            r = dt_OrderNo.Select("狀態='建置'")
            ' In this variant a row is added only when no placeholder exists anywhere in the
            ' table, the exact order number is unknown, and no partial match exists.
            If r.Count = 0 Then

                '依據委託書號判斷，若存在其他筆相同資訊，則不建置新的一筆委託記錄。
                r = dt_OrderNo.Select($"委託書號 ='{OrderNO}'")
                If r.Count = 0 Then

                    ' Strings.Right keeps the last six characters, so "AB1234567" searches for
                    ' "234567" anywhere in stored order numbers for the same code.
                    r = dt_OrderNo.Select($"委託書號 like '%{Strings.Right(OrderNO, 6)}%' and 代碼='{Symb}'")
                    If r.Count = 0 Then

                        Dim ic As New ImageConverter

                        Dim dr As DataRow = dt_OrderNo.NewRow
                        dr("狀態") = "建置"
                        dr("市場") = ""
                        dr("交易所") = ""
                        dr("合約月份") = ""
                        dr("商品") = ""
                        dr("代碼") = ""
                        dr("狀態Img") = ic.ConvertTo(My.Resources.建置, Type.GetType("System.Byte[]"))
                        dr("交易平台") = "其他平台"
                        dr("委託書號") = OrderNO
                        dr("委託價格") = 0
                        dr("委託數量") = 0
                        dr("成交價格") = OK_Price
                        dr("成交數量") = 0
                        dr("成交價格") = 0
                        dr("成交數量") = 0
                        dr("委託方式") = ""
                        dr("ROD確認") = False
                        dr("ROD方式") = 1
                        dr("ROD秒數") = False
                        dr("資控清倉") = False
                        dr("市價轉倉") = False
                        dr("同步補單") = False
                        dr("時間戳記") = DateTime.Now
                        dr("交易訊息") = ""
                        dt_OrderNo.Rows.Add(dr)

                        SetSelectLast_ROD_Table()

                        Timer_Create_Check.Start()


                    End If

                End If

            End If

        Catch ex As Exception

            Log_Add("異常", $"建置一筆委託單其他平台交易事件，{ex.Message}", False, True)

        End Try

    End Sub

    ''' <summary>
    ''' Records an order seen from the broker. It either attaches the number to a pending
    ''' placeholder or adds a row for an order placed on another platform.
    ''' </summary>
    Sub SetAddOrderNO_byOtherStation(OrderNO As String, Price As String, Qty As String, OK_Price As String, OK_Qty As String, Symb As String, Once As Boolean)

        Try

            If Once Then

                ' With Once set, the first 建置 row for this code takes the order number. That lets
                ' SetUpdateOrderNO's lookup by code and order number find the placeholder this
                ' program created.
                If dt_OrderNo.Select($"狀態='建置' and 代碼='{Symb}'").Length > 0 Then

                    Dim r = dt_OrderNo.Select($"狀態='建置' and 代碼='{Symb}'").FirstOrDefault
                    r("委託書號") = OrderNO

                    Exit Sub

                End If

            End If

            ' In a DataTable LIKE pattern, "[[]" matches a literal "[", so rows whose number
            ' starts with "[已結束]" do not count as duplicates. A quote inside OrderNO or Symb makes
            ' the filter invalid, and the Catch logs the exception.
            If dt_OrderNo.Select($"委託書號 = '{OrderNO}' AND NOT 委託書號 LIKE '[[]已結束]%'").Length > 0 Then Exit Sub
            ' A looser check: any live row with the same code whose order number contains OrderNO
            ' also blocks a new row.
            If dt_OrderNo.Select($"委託書號 LIKE '%{OrderNO}%' AND 代碼 = '{Symb}' AND NOT 委託書號 LIKE '[[]已結束]%'").Length > 0 Then Exit Sub

            Dim ic As New ImageConverter
            Dim dr As DataRow = dt_OrderNo.NewRow

            dr("狀態") = "建置"
            dr("市場") = ""
            dr("交易所") = ""
            dr("合約月份") = ""
            dr("商品") = ""
            dr("代碼") = Symb
            dr("狀態Img") = ic.ConvertTo(My.Resources.建置, GetType(Byte()))
            dr("交易平台") = "其他平台"
            dr("委託書號") = OrderNO
            ' IsNumeric guards every parse, so a non-numeric input such as "abc" becomes 0. The
            ' parsed value is then stored through the string column as text.
            dr("委託價格") = If(IsNumeric(Price), Decimal.Parse(Price), 0)
            dr("委託數量") = If(IsNumeric(Qty), Integer.Parse(Qty), 0)
            dr("成交價格") = If(IsNumeric(OK_Price), Decimal.Parse(OK_Price), 0)
            dr("成交數量") = If(IsNumeric(OK_Qty), Integer.Parse(OK_Qty), 0)
            dr("委託方式") = ""
            dr("買賣別") = ""
            dr("ROD確認") = False
            dr("ROD方式") = 1
            dr("ROD秒數") = False
            dr("資控清倉") = False
            dr("市價轉倉") = False
            dr("同步補單") = False
            dr("時間戳記") = DateTime.Now
            dr("交易訊息") = ""

            dt_OrderNo.Rows.Add(dr)

            SetSelectLast_ROD_Table()

            Timer_Create_Check.Start()

        Catch ex As Exception

            Log_Add("異常", $"建置一筆委託單_其他平台交易時發生錯誤: {ex.Message}", False, True)

        End Try

    End Sub

    ''' <summary>
    ''' Removes only the first 建置 row that Select returns. When none exists, the table is unchanged.
    ''' </summary>
    Sub SetDelOrderNO_Error()

        '刪除建置狀態的資料
        Dim ic As New ImageConverter

        Dim creatOrderStatus = dt_OrderNo.Select("狀態='建置'")
        If creatOrderStatus.Count = 0 Then Exit Sub
        creatOrderStatus(0).Delete()

    End Sub

    ''' <summary>
    ''' Applies a broker status update to the placeholder for this code and order number.
    ''' </summary>
    Sub SetUpdateOrderNO(Status As String, Symb As String, OrderType As String, BS As String, OrderNO As String, Price As String, Qty As String, OK_Price As String, OK_Qty As String, tMsg As String)

        Dim r As DataRow()

        Try

            ' Updates without an order number are ignored.
            If OrderNO = "" Then Exit Sub

            ' This call either attaches OrderNO to a pending placeholder with the same code or
            ' adds an other-platform row. If a live row already holds this number, it changes
            ' nothing.
            SetAddOrderNO_byOtherStation(OrderNO, Price, Qty, OK_Price, OK_Qty, Symb, True)

            r = dt_OrderNo.Select($"狀態='建置' and 代碼='{Symb}' and 委託書號='{OrderNO}'")

            ' Once an earlier call has set a status other than 建置, later calls for the same order
            ' find no row and return here.
            If r.Count = 0 Then Exit Sub

            Dim ic As New ImageConverter

            Dim isChangeOk = r(0)("成交價格") <> OK_Price

            r(0)("狀態") = Status
            r(0)("代碼") = Symb
            r(0)("委託方式") = OrderType
            r(0)("買賣別") = BS
            r(0)("委託書號") = OrderNO
            r(0)("委託價格") = Price
            r(0)("委託數量") = Qty
            ' Date and time come from the local clock as separate strings; for example, 14:05:09
            ' on the 3rd of March gives "03/03" and "14:05:09".
            r(0)("更新日期") = Now().ToString("MM/dd")
            r(0)("更新時間") = Now().ToString("HH:mm:ss")
            ' GetBitmap receives the status just written above, so the image matches the new state
            ' rather than 建置.
            r(0)("狀態Img") = ic.ConvertTo(GetBitmap(r(0)("狀態"), OrderType, r(0)), Type.GetType("System.Byte[]"))
            r(0)("交易訊息") = tMsg

            If Status = "成功" Then Log_Add("委託", "【交易商品 : " & Symb & "】【委託成功】【委託方式 : " & OrderType & "、委託價格 : " & r(0)("委託價格") & "、委託數量 : " & Qty & "】【交易平台 : " & r(0)("交易平台") & "】【委託書號 : " & OrderNO & "】", True, False)
            If Status = "預掛" Then Log_Add("委託", "【交易商品 : " & Symb & "】【掛單成功】【委託方式 : " & OrderType & "、委託價格 : " & r(0)("委託價格") & "、委託數量 : " & Qty & "】【交易平台 : " & r(0)("交易平台") & "】【委託書號 : " & OrderNO & "】", True, False)

            ' The whole table is saved, not just this row. CreateOrderNoTable reloads the file and
            ' deletes any 建置 rows in it.
            If Status = "預掛" Or Status = "失敗" Then dt_OrderNo.WriteXml(Application.StartupPath & "/DB/UserOrderNO")

            '判斷為PO單
            If GetOrderIsMarketType(OrderType) Then
                '進行歸零
                SetOrderSendTable(r(0), False)
            End If

        Catch ex As Exception

            ' Field changes made to r(0) before the failure stay in the table.
            Log_Add("異常", $"更新委託事件，{ex.Message}", False, True)

            Exit Sub

        End Try

    End Sub

End Class

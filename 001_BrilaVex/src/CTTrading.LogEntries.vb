' Drives the trading form's cumulative-profit chart, the colouring of the account-report grid and
' an in-memory log table with category and text filters. Chart data passes from SetProfitChart
' into CartesianChart2 after DDChart_Reset hides and empties it, and both chart colours follow the
' sign of the amount shown in Lab_AccSumMoney. Log entries enter through the Log_Add and Log_Add2
' overloads, which append a row to dt_Log, save it and then decide on notifications, sounds and
' error forwarding before re-applying the checked category filter through SetLogShowItem.
' CreateLogTable has to run before any log call, because every add path writes into dt_Log and the
' filters act on BindingSource_Log.
Imports System.Net
Imports System.IO
Imports LiveCharts
Imports LiveCharts.Wpf
Imports Newtonsoft.Json
Imports System.Data.OleDb
Imports System.Text
Imports System.Management
Imports System.Net.Sockets
Imports QRCoder
Imports System.Net.Mail
Imports Telegram.Bot
Imports Telegram.Bot.Types
Imports WebSocket4Net
Imports System.Security.Cryptography


Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the cumulative-profit line from scratch: symbValue1 supplies the plotted points in
    ''' order and LabText only the X-axis labels. If anything throws after the first reset, the
    ''' chart stays hidden because the closing DDChart_Reset(False) is never reached.
    ''' </summary>
    Public Sub SetProfitChart(LabText() As String, symbValue1() As Decimal)
        Try
            ' Clearing first matters because the axes below are appended with Add; without it
            ' every call would stack one more X and Y axis onto the chart.
            DDChart_Reset(True)

            Dim frms As Windows.Media.Color = Windows.Media.Color.FromRgb(30, 35, 41)
            ' The "day" colour becomes the line stroke and the "night" colour the area fill, and
            ' both switch with the sign of the account total.
            Dim frmsColorDay As Windows.Media.Color = GetProfitColor(1)
            Dim frmsColorNight As Windows.Media.Color = GetProfitColor(2)

            ' Both gradient stops carry the same colour at offsets 0 and 1, so the vertical brush
            ' paints a flat tint, which the series' 0.1 opacity makes faint.
            Dim myBrush As New System.Windows.Media.LinearGradientBrush
            myBrush.StartPoint = New System.Windows.Point(0.5, 0)
            myBrush.EndPoint = New System.Windows.Point(0.5, 1)
            myBrush.GradientStops.Add(New System.Windows.Media.GradientStop(frmsColorNight, 0.0))
            myBrush.GradientStops.Add(New System.Windows.Media.GradientStop(frmsColorNight, 1))

            With CartesianChart2
                .Series = New SeriesCollection From {
                    New LineSeries() With {
                            .Title = "累計損益",
                            .PointGeometrySize = 0,
                            .LineSmoothness = 0,
                            .Stroke = New System.Windows.Media.SolidColorBrush(frmsColorDay),
                            .Fill = myBrush,
                            .Opacity = 0.1,
                            .Values = New ChartValues(Of Decimal)(symbValue1)
                    }
                }

                ' The X axis is disabled and hides its labels, but LabText is still attached as
                ' its label list.
                .AxisX.Add(New LiveCharts.Wpf.Axis With {
                            .IsMerged = False,
                            .IsEnabled = False,
                            .ShowLabels = False,
                           .Labels = New List(Of String)(LabText),
                           .Foreground = New System.Windows.Media.SolidColorBrush(frms),
                           .Separator = New LiveCharts.Wpf.Separator With {
                                .IsEnabled = False,
                                .StrokeThickness = 1,
                                .StrokeDashArray = New System.Windows.Media.DoubleCollection(2),
                                .Stroke = New System.Windows.Media.SolidColorBrush(Windows.Media.Color.FromRgb(35, 48, 68))}
                        })

                .AxisY.Add(New LiveCharts.Wpf.Axis With {
                            .IsMerged = False,
                            .IsEnabled = False,
                            .ShowLabels = False,
                           .Separator = New LiveCharts.Wpf.Separator With {
                                .StrokeThickness = 1,
                                .StrokeDashArray = New System.Windows.Media.DoubleCollection(2),
                                .Stroke = New System.Windows.Media.SolidColorBrush(Windows.Media.Color.FromRgb(35, 48, 68))}
                        })

            End With

            ' The chart is shown again only once the series and both axes are fully built.
            DDChart_Reset(False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' True (INITIAL) empties the series and both axes and hides the chart; any other value only
    ''' makes it visible and leaves its content alone.
    ''' </summary>
    Public Sub DDChart_Reset(switch As Boolean)
        Const INITIAL As Boolean = True
        Select Case switch
            Case INITIAL
                With CartesianChart2
                    .Series.Clear()
                    .AxisX.Clear()
                    .AxisY.Clear()
                    .Visible = False
                End With
            Case Else
                CartesianChart2.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Picks a chart colour from the account total: type 1 is the line colour, type 2 the fill.
    ''' Example: a total of 1200 gives (189,94,106) for type 1 and (251,231,227) for type 2, while
    ''' zero or a loss gives the green pair. Any other iType returns the structure's default value.
    ''' </summary>
    Public Function GetProfitColor(iType As Short) As Windows.Media.Color
        Dim symbColor As Windows.Media.Color, iMoney As Decimal

        ' Takes the text after the first colon; Val yields 0 when no number leads it, which falls
        ' into the non-positive colours. A label without a colon makes the index throw, and the
        ' exception goes to the caller.
        iMoney = Val(Lab_AccSumMoney.Text.Split(":")(1))

        Select Case iType
            Case 1
                symbColor = If(iMoney > 0, Windows.Media.Color.FromRgb(189, 94, 106), Windows.Media.Color.FromRgb(54, 165, 127))
            Case 2
                symbColor = If(iMoney > 0, Windows.Media.Color.FromRgb(251, 231, 227), Windows.Media.Color.FromRgb(245, 252, 250))
        End Select

        Return symbColor
    End Function
    ''' <summary>
    ''' Formats the 損益 column as a percentage rounded to two places and colours it by sign, and
    ''' rounds 當日損益 to six places; other columns pass through untouched. Example: 3.14159 becomes
    ''' "3.14%" on the win fill colour.
    ''' </summary>
    Private Sub DataGridView_AccMoney_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) _
        Handles DataGridView_AccReport.CellFormatting        '資料格式

        Try
            ' DataPropertyName is used, so matching follows the bound data column rather than the
            ' header text.
            Dim dgv As DataGridView = DataGridView_AccReport, colName As String = dgv.Columns(e.ColumnIndex).DataPropertyName

            If Not colName = "損益" Then
                If colName = "當日損益" Then
                    Dim daySum As Decimal
                    ' The rounding converts e.Value implicitly; a DBNull or non-numeric value
                    ' throws, and the empty Catch leaves that cell with its default formatting.
                    daySum = Math.Round(e.Value, 6)

                    If e.Value <> daySum Then
                        e.Value = daySum
                    End If
                End If
                Exit Try
            End If

            Dim sum As Decimal
            sum = Math.Round(e.Value, 2)

            e.Value = CStr(sum) & "%"

            ' CellFormatting runs on every repaint, so the style is written only when the back
            ' colour actually differs. The fore colour is refreshed in the same step.
            If dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = GetFillColor(sum) Then
                Exit Try
            End If

            dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = GetFillColor(sum)
            dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = GetForeColor(sum)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the selection whenever a cell is left keeps the report from showing a highlighted
    ''' cell.
    ''' </summary>
    Private Sub DataGridView_AccMoney_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_AccReport.CellLeave  '取消反白

        DataGridView_AccReport.ClearSelection()

    End Sub

    ''' <summary>
    ''' Zero maps to a fixed light colour and positive or negative values map to the form's win or
    ''' loss fill colours, so each Decimal value hits one of the three branches.
    ''' </summary>
    Public Function GetFillColor(value As Decimal) As System.Drawing.Color
        If value = 0 Then
            Return Color.FromArgb(241, 245, 254)
        ElseIf value > 0 Then
            Return WinFillColor
        ElseIf value < 0 Then
            Return LossFillColor
        End If
    End Function

    ''' <summary>
    ''' Same three-way split as GetFillColor, for the text colour.
    ''' </summary>
    Public Function GetForeColor(value As Decimal) As System.Drawing.Color
        If value = 0 Then
            Return Color.FromArgb(64, 64, 64)
        ElseIf value > 0 Then
            Return WinForeColor
        ElseIf value < 0 Then
            Return LossForeColor
        End If
    End Function

    ''' <summary>
    ''' Writes a 1-based row number into the first cell whenever a row's state changes, e.g. index 4
    ''' shows 5. Negative indices are skipped.
    ''' </summary>
    Private Sub DataGridView_AccReport_RowStateChanged(sender As Object, e As DataGridViewRowStateChangedEventArgs) Handles DataGridView_AccReport.RowStateChanged
        Try
            Dim grd As Guna.UI2.WinForms.Guna2DataGridView = CType(sender, Guna.UI2.WinForms.Guna2DataGridView)

            If e.Row.Index >= 0 Then
                grd.Rows(e.Row.Index).Cells(0).Value = e.Row.Index + 1
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the four string columns date, time, category and message, loads today's saved log if
    ''' one exists, binds it to BindingSource_Log and sets the date picker to now.
    ''' </summary>
    Public Sub CreateLogTable()
        Try
            dt_Log = New DataTable("Log") '開始
            dt_Log2 = New DataTable("Log")  '過濾後
            With dt_Log
                .Columns.Add("日期", Type.GetType("System.String"))
                .Columns.Add("時間", Type.GetType("System.String"))
                .Columns.Add("類別", Type.GetType("System.String"))
                .Columns.Add("訊息", Type.GetType("System.String"))
            End With
            ' Copy replaces the table created just above, so dt_Log2 gets the schema of dt_Log but
            ' none of the rows read from file afterwards, because the copy is taken before
            ' ReadXml.
            dt_Log2 = dt_Log.Copy

            ' The saved log is an XML file under Log whose name is today's date in yyyyMMdd form,
            ' with no extension.
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/Log/" & Now.ToString("yyyyMMdd")) Then
                dt_Log.ReadXml(Application.StartupPath & "/Log/" & Now.ToString("yyyyMMdd"))
            End If
            BindingSource_Log.DataSource = dt_Log
            DateTimePicker_Log.Value = Now()
        Catch ex As Exception
            Log_Add("異常", "初始化日誌元件，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all nine category buttons: it hides the marker, filters by the button's
    ''' caption, moves the marker to 32 pixels right of the button's left edge and re-selects the
    ''' last row.
    ''' </summary>
    Private Sub Btn_Log_ALL_Click(sender As Object, e As EventArgs) Handles Btn_Log_Error.Click, Btn_Log_API.Click, Btn_Log_System.Click, Btn_Log_Strategy.Click, Btn_Log_Signal.Click, Btn_Log_Trust.Click, Btn_Log_Deal.Click, Btn_Log_APP.Click, Btn_Log_ALL.Click
        CircleBtn_Log.Hide()
        Dim btn As Guna.UI2.WinForms.Guna2Button = DirectCast(sender, Guna.UI2.WinForms.Guna2Button)
        SetLogShowItem(btn.Text)
        SetLogFlag(btn.Left + 32)

        SetSelectLast()
    End Sub

    ''' <summary>
    ''' Both binding sources always get the same filter string. LogItem holds an empty string for
    ''' "全部" and the raw caption otherwise. Example: "成交" with an empty search box gives 類別='【成交】'.
    ''' </summary>
    Public Sub SetLogShowItem(sItem As String)
        LogItem = If(sItem = "全部", "", sItem)
        Select Case sItem
            Case = "全部"
                Dim sWord As String = TB_SerachStrategy.Text
                sWord = EscapeLikeValue(sWord)
                ' With an empty search box the pattern is '%%', which matches every message, so
                ' only the exclusion of 【APP】 rows applies.
                BindingSource_Log.Filter = String.Format("convert(訊息, 'System.String') LIKE '%{0}%' AND 類別 <> '【APP】'", sWord)
                BindingSource_Log_Filter.Filter = String.Format("convert(訊息, 'System.String') LIKE '%{0}%' AND 類別 <> '【APP】'", sWord)

            Case Else
                ' The message LIKE clause is added only when the search box has text; otherwise
                ' the filter is the category match alone.
                BindingSource_Log.Filter = If(TB_SerachStrategy.Text = "", "類別='【" & sItem & "】'", String.Format("convert(訊息, 'System.String') Like '%{0}%' and  類別='【" & sItem & "】'", EscapeLikeValue(TB_SerachStrategy.Text)))
                BindingSource_Log_Filter.Filter = If(TB_SerachStrategy.Text = "", "類別='【" & sItem & "】'", String.Format("convert(訊息, 'System.String') Like '%{0}%' and  類別='【" & sItem & "】'", EscapeLikeValue(TB_SerachStrategy.Text)))

        End Select
    End Sub

    ''' <summary>
    ''' Prepares text for a DataColumn LIKE expression: [, ], * and % are wrapped in brackets so
    ''' they match literally, and a single quote is doubled so it cannot close the string literal.
    ''' Example: 50%'s becomes 50[%]''s.
    ''' </summary>
    Friend Function EscapeLikeValue(s As String) As String
        Dim sb As New StringBuilder()
        For Each c As Char In s
            Select Case c
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(c).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Positions the circular marker under the chosen button and shows it.
    ''' </summary>
    Public Sub SetLogFlag(iLeft As Short)
        CircleBtn_Log.Left = iLeft
        CircleBtn_Log.Show()
    End Sub

    ''' <summary>
    ''' Follows the same path as Log_Add, except that a Log_Save_OverToday failure here aborts the
    ''' whole entry through the outer Catch, and the mobile safety timer is not resumed.
    ''' </summary>
    Public Sub Log_Add2(sItem As String, sMsg As String, UseNotify As Boolean, ToCT As Boolean)
        Try
            ' Blank or whitespace-only messages are dropped before any side effect.
            If String.IsNullOrWhiteSpace(sMsg) Then Exit Try

            ' Runs before the new row is added, so it acts on the table as it stood before this
            ' entry.
            Log_Save_OverToday()

            ' An immediate repeat of the last message is discarded, apart from the categories
            ' CheckRepeat exempts.
            If CheckRepeat(sItem, sMsg) Then Exit Try

            Dim dr As DataRow = dt_Log.NewRow()

            dr("日期") = Now.ToString("yyyy/MM/dd")
            dr("時間") = Now.ToString("HH:mm:ss.fff")
            dr("類別") = "【" & sItem & "】"
            dr("訊息") = sMsg
            dt_Log.Rows.Add(dr)
            SetSelectLast()

            ' The inner Try keeps a failed save from skipping the notification and sound steps
            ' that follow.
            Try
                Log_Save()
            Catch ex As Exception
                WriteLogBackup("Log_Save Error：" & ex.Message & "，原始訊息：" & sMsg)
            End Try

            ' When GetHoliday returns True, the entry is kept and saved, but notifications,
            ' sounds, error forwarding and the filter refresh are all skipped.
            If GetHoliday() Then Exit Try

            ' Login and logout messages force a notification when that setting is on, whatever the
            ' caller passed.
            If GetLoginOutStatus(sMsg) Then
                UseNotify = True
            End If

            ' False marks a routine status message: it updates the live status and is never
            ' broadcast.
            Dim SetFilter As Boolean = SetfilterPanic(sMsg)

            If SetFilter = False Then
                SetCTLiveingStatus()
            End If


            If UseNotify = True And SetFilter = True Then
                ' Date and time are concatenated into 17 digits, the same yyyyMMddHHmmssfff stamp
                ' the other overloads build in a single format call.
                Dim mBoardcastTime = Now.ToString("yyyyMMdd") & Now.ToString("HHmmssfff")
                SetAddNewMessage(dr("日期"), dr("時間"), sItem, dr("訊息"), mBoardcastTime)

            End If

            If UseNotify = True And SetFilter = True Then
                CTNotify.SetMsgCenter(dr)
            End If

            If sItem = "異常" Then
                CTRing.SetPlayRing("Error")
            End If
            ' Error text is forwarded only when the caller asked for it with ToCT.
            If sItem = "異常" And ToCT Then
                CTLogin.SetErrorReturn(dr("訊息"))
            End If
            If sItem = "成交" Then
                CTRing.SetPlayRing("Deal")
            End If
            ' Re-applies the filter for whichever category button is checked, so the grid keeps
            ' its current view.
            SetLogShowItem(GetCurrentSelectLogItem())

        Catch ex As Exception
            WriteLogBackup("Log_Add Error：" & ex.Message & Chr(13) & Chr(10) & "原始訊息：" & sMsg)
        End Try
    End Sub


    ''' <summary>
    ''' Main entry point; stamps the row with the current date and time.
    ''' </summary>
    Public Sub Log_Add(sItem As String, sMsg As String, Optional UseNotify As Boolean = False, Optional ToCT As Boolean = False)
        Try
            If String.IsNullOrWhiteSpace(sMsg) Then Exit Try
            Try
                Log_Save_OverToday()
            Catch ex As Exception
                WriteLogBackup("Log_Save_OverToday Error：" & ex.Message)
            End Try
            If CheckRepeat(sItem, sMsg) Then Exit Try

            Dim dr As DataRow = dt_Log.NewRow()
            dr("日期") = Now.ToString("yyyy/MM/dd")
            dr("時間") = Now.ToString("HH:mm:ss.fff")
            dr("類別") = "【" & sItem & "】"
            dr("訊息") = sMsg
            dt_Log.Rows.Add(dr)
            SetSelectLast()
            Try
                Log_Save()
            Catch ex As Exception
                WriteLogBackup("Log_Save Error：" & ex.Message & "，原始訊息：" & sMsg)
            End Try
            ' Only this overload resumes the mobile log safety timer after a save.
            ResumeMobileLogSafetyTimer()

            If GetHoliday() Then Exit Try

            If GetLoginOutStatus(sMsg) Then
                UseNotify = True
            End If

            Dim SetFilter As Boolean = SetfilterPanic(sMsg)

            If SetFilter = False Then
                SetCTLiveingStatus()
            End If


            If UseNotify = True And SetFilter = True Then
                Dim mBoardcastTime = Now.ToString("yyyyMMddHHmmssfff")
                SetAddNewMessage(dr("日期"), dr("時間"), sItem, dr("訊息"), mBoardcastTime)
            End If

            If UseNotify = True And SetFilter = True Then
                CTNotify.SetMsgCenter(dr)
            End If

            If sItem = "異常" Then
                CTRing.SetPlayRing("Error")
            End If
            If sItem = "異常" And ToCT Then
                CTLogin.SetErrorReturn(dr("訊息"))
            End If
            If sItem = "成交" Then
                CTRing.SetPlayRing("Deal")
            End If
            SetLogShowItem(GetCurrentSelectLogItem())

        Catch ex As Exception
            WriteLogBackup("Log_Add Error：" & ex.Message & Chr(13) & Chr(10) & "原始訊息：" & sMsg)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Log_Add, but the row carries the caller's date and time strings instead of now,
    ''' and the mobile log sync timer is started if it is stopped.
    ''' </summary>
    Public Sub Log_Add(sItem As String, sMsg As String, UseNotify As Boolean, ToCT As Boolean, webhookday As String, webhooktime As String)
        Try
            If String.IsNullOrWhiteSpace(sMsg) Then Exit Try
            Try
                Log_Save_OverToday()
            Catch ex As Exception
                WriteLogBackup("Log_Save_OverToday Error：" & ex.Message)
            End Try
            If CheckRepeat(sItem, sMsg) Then Exit Try

            Dim dr As DataRow = dt_Log.NewRow()
            ' The strings are stored as given without checking; CheckTimeRepeat later parses these
            ' columns back into a Date.
            dr("日期") = webhookday
            dr("時間") = webhooktime
            dr("類別") = "【" & sItem & "】"
            dr("訊息") = sMsg
            dt_Log.Rows.Add(dr)
            SetSelectLast()


            Try
                Log_Save()
            Catch ex As Exception
                WriteLogBackup("Log_Save Error：" & ex.Message & "，原始訊息：" & sMsg)
            End Try

            If GetHoliday() Then Exit Try

            If GetLoginOutStatus(sMsg) Then
                UseNotify = True
            End If

            Dim SetFilter As Boolean = SetfilterPanic(sMsg)

            If SetFilter = False Then
                SetCTLiveingStatus()
            End If


            If UseNotify = True And SetFilter = True Then
                Dim mBoardcastTime = Now.ToString("yyyyMMddHHmmssfff")
                SetAddNewMessage(dr("日期"), dr("時間"), sItem, dr("訊息"), mBoardcastTime)
            End If

            If UseNotify = True And SetFilter = True Then
                CTNotify.SetMsgCenter(dr)
            End If

            If sItem = "異常" Then
                CTRing.SetPlayRing("Error")
            End If
            If sItem = "異常" And ToCT Then
                CTLogin.SetErrorReturn(dr("訊息"))
            End If
            If sItem = "成交" Then
                CTRing.SetPlayRing("Deal")
            End If
            SetLogShowItem(GetCurrentSelectLogItem())
            If TmrMobileLogSync.Enabled = False Then TmrMobileLogSync.Start()
        Catch ex As Exception
            WriteLogBackup("Log_Add Error：" & ex.Message & Chr(13) & Chr(10) & "原始訊息：" & sMsg)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one UTF-8 line, "HH:mm:ss.fff message", to ErrLog\yyyy-MM-dd_LogError.txt, creating
    ''' the folder when needed. All errors are swallowed, so Catch blocks can call it without
    ''' throwing again.
    ''' </summary>
    Private Sub WriteLogBackup(msg As String)
        Try
            Dim logDir As String = Application.StartupPath & "\ErrLog"
            If Not IO.Directory.Exists(logDir) Then IO.Directory.CreateDirectory(logDir)
            Dim fileName As String = IO.Path.Combine(logDir, Now.ToString("yyyy-MM-dd") & "_LogError.txt")
            IO.File.AppendAllText(fileName, Now.ToString("HH:mm:ss.fff") & " " & msg & Chr(13) & Chr(10), System.Text.Encoding.UTF8)
        Catch
            ' 寫檔失敗不再拋出
        End Try
    End Sub

    ''' <summary>
    ''' True only when the login/logout notice setting is on and the message begins with one of the
    ''' two fixed prefixes.
    ''' </summary>
    Public Function GetLoginOutStatus(msg As String) As Boolean
        Dim enable As Boolean = My.Settings.ShortCut_LoginOutNotice
        If (msg.StartsWith("系統登出") OrElse msg.StartsWith("系統登入")) AndAlso enable Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sync path: inserts a row with the supplied date and time, skipping the blank check, the
    ''' duplicate check, the holiday check and the notifications. AcceptChanges marks every row
    ''' unchanged.
    ''' </summary>
    Public Sub Log_Add2(sItem As String, sMsg As String, myData As String, myTime As String)
        'Syn同步
        Try
            Dim dr As DataRow = dt_Log.NewRow()
            dr("日期") = myData
            dr("時間") = myTime
            dr("類別") = "【" & sItem & "】"
            dr("訊息") = sMsg
            dt_Log.Rows.Add(dr)
            dt_Log.AcceptChanges()
            SetSelectLast()

            ' BeginInvoke queues the save on the form's thread, so it runs after this method
            ' returns rather than inline.
            Me.BeginInvoke(Sub() Log_Save())
            ToAPP_Notify()
            SetLogShowItem(GetCurrentSelectLogItem())
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Trade (成交) and order (委託) entries are always kept. Any other entry is a repeat when the last
    ''' row's message equals Msg, whatever its category. So X, X drops the second X, but X, Y, X
    ''' keeps all three.
    ''' </summary>
    Public Function CheckRepeat(sItem As String, Msg As String) As Boolean
        If sItem = "成交" Or sItem = "委託" Then
            Return False
        ElseIf dt_Log.Rows.Count = 0 Then
            Return False
        Else
            Return dt_Log.Rows(dt_Log.Rows.Count - 1)("訊息") = Msg
        End If
    End Function

    ''' <summary>
    ''' Returns True when the message has never been logged or its latest occurrence is more than 10
    ''' minutes old. Example: last at 10:00:00.000 and now 10:10:30 gives 10.5 minutes, so True.
    ''' Single quotes are doubled for the Select expression.
    ''' </summary>
    Public Function CheckTimeRepeat(sMsg As String) As Boolean
        Dim drResult As DataRow() = dt_Log.Select("訊息='" & Replace(sMsg, "'", "''") & "'")
        If drResult.Count = 0 Then
            Return True
        Else
            Dim crt = CType(drResult(drResult.Count - 1)("日期") & " " & drResult(drResult.Count - 1)("時間"), Date)
            Dim current = DateTime.Now
            Dim diff = current - crt
            Return diff.TotalMinutes > 10
        End If
    End Function

    ''' <summary>
    ''' Returns the first checked category button in this fixed order, and "全部" when none is
    ''' checked.
    ''' </summary>
    Public Function GetCurrentSelectLogItem() As String
        If Btn_Log_ALL.Checked Then Return "全部"
        If Btn_Log_System.Checked Then Return "系統"
        If Btn_Log_Strategy.Checked Then Return "策略"
        If Btn_Log_Signal.Checked Then Return "訊號"
        If Btn_Log_Deal.Checked Then Return "成交"
        If Btn_Log_Trust.Checked Then Return "委託"
        If Btn_Log_Error.Checked Then Return "異常"
        If Btn_Log_API.Checked Then Return "API"
        If Btn_Log_APP.Checked Then Return "APP"
        Return "全部"
    End Function

    ''' <summary>
    ''' Returns False for six exact status messages and True for anything else; the TradingView
    ''' disconnect message is also passed to LogHandler.
    ''' </summary>
    Public Function SetfilterPanic(sMag As String) As Boolean
        Dim result = True
        Try
            Select Case sMag
                Case "CT策略訂閱平台恢復連線。"
                    result = False
                Case "CT策略訂閱平台取得最新策略資訊，執行第1次。"
                    result = False
                Case "CT策略訂閱平台成功取得所有策略最新資訊。"
                    result = False
                Case "登入後自動恢復上次關閉前交易狀態。"
                    result = False
                Case "CT策略訂閱平台取得最新策略資訊，執行第2次。"
                    result = False
                Case "TradingView 伺服器連線中斷"
                    result = False
                    LogHandler.AddLog("TradingView 伺服器連線中斷")
            End Select
        Catch ex As Exception

        End Try

        Return result
    End Function

    '假日勿擾
    Public Function GetHoliday() As Boolean

        ' When the do-not-disturb setting is on, returns True on Saturday after 05:00, all of
        ' Sunday, and between 05:00 and 06:00 on any day. Weekday counts Sunday as 1 and Saturday
        ' as 7. The "HH:mm" strings are zero-padded 24-hour values, so comparing them as text
        ' orders them like times.
        Dim result As Boolean = False
        Try
            If My.Settings.ShortCut_NotDisturb_Holiday Then
                Dim strToday As Date = New DateTime(Today.Year, Today.Month, Today.Day)

                Dim sToday As Short = DateAndTime.Weekday(strToday, FirstDayOfWeek.Sunday)

                Dim isSaturdayAfterFive As Boolean = sToday = 7 And Format(Now, "HH:mm") > "05:00"
                Dim isSunday As Boolean = sToday = 1

                Dim HTus As Boolean = False
                ' Both bounds are exclusive: 05:00 itself is outside the window, and 05:01 through
                ' 05:59 fall inside it.
                Dim isFiveToSix As Boolean = Format(Now, "HH:mm") > "05:00" And Format(Now, "HH:mm") < "06:00"

                result = isSaturdayAfterFive Or isSunday Or HTus Or isFiveToSix
            End If
        Catch ex As Exception

        End Try

        Return result
    End Function

End Class

' Handles the day rollover and saving of the in-memory log table. When TodayDate no longer matches
' the current date, the previous day's rows are written to an XML file in the Log folder named
' yyyyMMdd, the table is cleared, and a set of daily checks and folder cleanups run. Each of those
' steps goes through SafeRunDailyTask, so a failing step is logged and the later steps still run.
' The date picker switches the grid between the live BindingSource_Log and
' BindingSource_Log_Filter, which is fed from a past day's file read into dt_Log2, and SetSearch
' gives both sources the same filter. Other handlers place and show setup forms beside the menu,
' and a small UpdateStatus table keyed by UpdateKey is kept as XML under DB.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Guna.UI2.WinForms
Imports MaterialSkin.Controls

Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' Moves the grid's current cell to the first cell of the last row, which brings the newest log
    ''' entry into view; an empty grid is left with no selection, and any exception is swallowed.
    ''' </summary>
    Public Sub SetSelectLast()
        Try
            With DataGridView_Log
                .ClearSelection()
                ' Resetting CurrentCell first means a grid with no rows ends up with no current
                ' cell.
                .CurrentCell = Nothing
                If .Rows.Count > 0 Then
                    .CurrentCell = .Rows(.Rows.Count - 1).Cells(0)  '選擇最後一筆
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Older rollover routine with a single Try: the first step that throws skips every later step,
    ''' and the exception is swallowed without being logged.
    ''' </summary>
    Sub Log_Save_OverToday2()
        Try
            ' Returns while the stored day is unchanged, so repeated calls within the same day do
            ' nothing.
            If TodayDate = Now.ToString("yyyy/MM/dd") Then
                Exit Sub
            End If

            ' The file is written only when at least one row carries the stored date, but WriteXml
            ' writes the whole table, not just the matched rows.
            Dim selRow() As DataRow = dt_Log.Select("日期='" & TodayDate & "'")
            If selRow.Length > 0 Then
                dt_Log.WriteXml(Application.StartupPath & "/Log/" & Format(TodayDate, "yyyyMMdd"))
            End If

            ' The table is cleared whether or not the write above ran.
            dt_Log.Clear()

            DateTimePicker_Log.Value = Now

            TodayDate = Now.ToString("yyyy/MM/dd")

            SetDelOPNoQtyItem()
            SetShowDueday()
            SetCheckBrokerCastStatus()
            SetCheckNextSymbCodeIsOK()

            ' Keeps 30 days in Log and 2 days in Logs, judged by each file's last write time.
            CleanOldFiles(String.Format("{0}/Log", Application.StartupPath), 30)
            CleanOldFiles(String.Format("{0}/Logs", Application.StartupPath), 2)

            CleanOldLogs(String.Format("{0}/Log", Application.StartupPath))
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Saves before clearing, because clearing first would lose the stored day's rows. Each block
    ''' has its own Try, so a failed save is only logged through WriteLogBackup and the clear below
    ''' still runs.
    ''' </summary>
    Sub Log_Save_OverToday()
        Try
            Dim todayStr = Now.ToString("yyyy/MM/dd")

            If TodayDate = todayStr Then Exit Sub

            ' === 安全儲存昨日Log ===
            Try
                Dim logFolder = Path.Combine(Application.StartupPath, "Log")
                If Not Directory.Exists(logFolder) Then Directory.CreateDirectory(logFolder)

                Dim parsedDate As DateTime
                ' TryParse checks that TodayDate can produce a file name; if it cannot, nothing is
                ' written and the unparsable value is logged.
                If DateTime.TryParse(TodayDate, parsedDate) Then
                    Dim selRow() As DataRow = dt_Log.Select($"日期='{Format(TodayDate, "yyyy/MM/dd")}'")
                    If selRow.Length > 0 Then
                        ' The name is the eight-digit date with no extension, the same form
                        ' SetSearchLog builds from the picker value.
                        Dim filePath = Path.Combine(logFolder, parsedDate.ToString("yyyyMMdd"))
                        ' WriteSchema puts the column definitions in the file, so the file carries
                        ' its own column types when it is read back.
                        dt_Log.WriteXml(filePath, XmlWriteMode.WriteSchema)
                    End If
                Else
                    WriteLogBackup("Log_Save_OverToday：TodayDate 格式錯誤：" & TodayDate)
                End If

            Catch ex As Exception
                WriteLogBackup("Log_Save_OverToday 儲存昨日Log失敗：" & ex.Message)
            End Try

            ' === 清空今日資料 ===
            Try
                dt_Log.Clear()
                ' If ShownStatus is set, this assignment raises ValueChanged, which takes the
                ' today branch and rebinds the grid to the live source.
                DateTimePicker_Log.Value = Now
                ' TodayDate is set last in this block, so if Clear or the picker throws, the old
                ' date stays and the next call attempts the rollover again.
                TodayDate = todayStr
            Catch ex As Exception
                WriteLogBackup("Log_Save_OverToday 更新日期失敗：" & ex.Message)
            End Try

            ' === 跨日排程，逐項獨立執行 ===
            ' 1. 移除無庫存的未平倉項目
            SafeRunDailyTask("跨日刪除未持倉商品", Sub() SetDelOPNoQtyItem())

            ' 2. 確認7日內到期商品
            SafeRunDailyTask("確認會期_7天內顯示並簡訊提醒", Sub() SetShowDueday())

            ' 3. 憑證狀態確認
            SafeRunDailyTask("確認憑證狀態", Sub() SetCheckBrokerCastStatus())

            ' 4. 確認群組下個月換倉時間
            SafeRunDailyTask("跨日確認群組次月換倉時間", Sub() SetCheckNextSymbCodeIsOK())

            ' 5. 清理過期 Log / Logs
            SafeRunDailyTask("移除超過30天系統Log", Sub() CleanOldFiles(Path.Combine(Application.StartupPath, "Log"), 30))
            ' Retention differs by folder: Logs keeps 2 days and CapitalLog keeps 6, both measured
            ' from last write time.
            SafeRunDailyTask("移除超過2天券商Log", Sub() CleanOldFiles(Path.Combine(Application.StartupPath, "Logs"), 2))
            SafeRunDailyTask("移除超過6天群益Log", Sub() CleanOldFiles(Path.Combine(Application.StartupPath, "CapitalLog"), 6))
            ' CleanOldLogs judges program.log files by the date in their name rather than by file
            ' time.
            SafeRunDailyTask("清理舊系統Log", Sub() CleanOldLogs(Path.Combine(Application.StartupPath, "Log")))

            ' Runs outside SafeRunDailyTask, so an exception here reaches the outer Catch.
            SetyFileMaintenance()
        Catch ex As Exception
            WriteLogBackup("Log_Save_OverToday 未預期錯誤：" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' 安全執行每日任務，每項獨立執行，不中斷整體流程
    ''' </summary>
    Private Sub SafeRunDailyTask(taskName As String, action As Action)
        Try
            ' Catching each action on its own lets the following SafeRunDailyTask calls run after
            ' a failure; the task name is put at the start of the logged message.
            action.Invoke()
        Catch ex As Exception
            WriteLogBackup($"{taskName} 失敗：{ex.Message}")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the current date both to check the rows and to name the file, whereas Log_Save uses
    ''' TodayDate for both.
    ''' </summary>
    Sub Log_Save2()
        Try
            Dim selRow() As DataRow = dt_Log.Select("日期='" & Now.ToString("yyyy/MM/dd") & "'")
            If selRow.Length > 0 Then
                dt_Log.WriteXml(Application.StartupPath & "/Log/" & Now.ToString("yyyyMMdd"))
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Saves the whole table to the file for TodayDate. It returns without writing when the table
    ''' is Nothing or empty, or when no row matches TodayDate, and it logs any error through
    ''' WriteLogBackup.
    ''' </summary>
    Sub Log_Save()
        Try
            If dt_Log Is Nothing OrElse dt_Log.Rows.Count = 0 Then Exit Sub

            Dim currentDate = Now.ToString("yyyy/MM/dd")
            ' 檢查是否有資料要儲存
            Dim selRow() As DataRow = dt_Log.Select($"日期='{Format(TodayDate, "yyyy/MM/dd")}'")
            If selRow.Length = 0 Then Exit Sub  ' 沒有資料就不執行寫入

            Dim logFolder = IO.Path.Combine(Application.StartupPath, "Log")
            If Not Directory.Exists(logFolder) Then Directory.CreateDirectory(logFolder)

            ' The file is named by TodayDate, the same day the check above uses.
            Dim filePath = IO.Path.Combine(logFolder, Format(TodayDate, "yyyyMMdd"))
            dt_Log.WriteXml(filePath, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            WriteLogBackup("Log_Save：" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing until ShownStatus is True, so value changes made during loading are ignored.
    ''' Comparing yyyyMMdd strings means only the calendar day matters, not the time.
    ''' </summary>
    Private Sub DateTimePicker_Log_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker_Log.ValueChanged
        If ShownStatus = False Then Exit Sub
        If DateTimePicker_Log.Value.ToString("yyyyMMdd") <> Now.ToString("yyyyMMdd") Then
            ' Any day other than today, earlier or later, is loaded from its saved file.
            SetSearchLog(DateTimePicker_Log.Value.ToString("yyyyMMdd"))
        Else
            SetLogNormal()
        End If
    End Sub
    Sub SetSearchLog(sDate As String)
        ' ReadXml adds to whatever rows are already in the table, so clearing first makes a day
        ' with no file show an empty grid instead of the previous day's rows.
        dt_Log2.Clear()
        If My.Computer.FileSystem.FileExists(Application.StartupPath + "/Log/" + sDate) Then
            dt_Log2.ReadXml(Application.StartupPath + "/Log/" + sDate)
        End If

        BindingSource_Log_Filter.DataSource = dt_Log2
        DataGridView_Log.DataSource = BindingSource_Log_Filter
    End Sub
    ''' <summary>
    ''' Only the binding changes; dt_Log2 keeps the last archived day's rows.
    ''' </summary>
    Sub SetLogNormal()
        DataGridView_Log.DataSource = BindingSource_Log
    End Sub

    Private Sub Btn_LogUpload_Click(sender As Object, e As EventArgs) Handles Btn_LogUpload.Click
        CTActionCenter.SetActionCenter("日誌上傳", "", "")
    End Sub
    Private Sub Timer_LOGtoAPP_Tick(sender As Object, e As EventArgs) Handles Timer_LOGtoAPP.Tick
        ' Stopping the timer before the call means each Start produces a single ToAPP_all call.
        Timer_LOGtoAPP.Stop()
        ToAPP_all() ' 給 App 訊息
    End Sub
    ' 資料夾中刪除超過daysToKeep的檔案
    Sub CleanOldFiles(folderPath As String, daysToKeep As Integer)
        ' A missing folder is a no-op and only top-level files are scanned. Age is counted in
        ' fractional days, so with daysToKeep 2 a file last written 2.5 days ago is deleted and
        ' one written exactly 2.0 days ago is kept. The first exception, for example a locked
        ' file, ends the loop and leaves the remaining files in place.
        Try
            If Not Directory.Exists(folderPath) Then Exit Sub

            Dim files As String() = Directory.GetFiles(folderPath)
            For Each filePath As String In files
                ' 获取文件的最后修改时间
                Dim lastWriteTime As DateTime = File.GetLastWriteTime(filePath)
                ' 计算文件的年龄（以天为单位）
                Dim fileAge As TimeSpan = DateTime.Now - lastWriteTime
                ' 如果文件的年龄超过了 daysToKeep，则删除该文件
                If fileAge.TotalDays > daysToKeep Then
                    File.Delete(filePath)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    '特定檔案3天刪除
    Sub DeleteSpecificFilesOlderThan3Days(folderPath As String, targetFileNames As List(Of String))
        ' Only files whose names exactly match an entry in targetFileNames are considered
        ' (List.Contains is case-sensitive). Age comes from creation time, not last write time,
        ' and a file exactly 3.0 days old is kept.
        Try
            If Not Directory.Exists(folderPath) Then
                Exit Sub
            End If

            Dim thresholdDate As DateTime = DateTime.Now '只保留這個時間內的檔案
            Dim files As String() = Directory.GetFiles(folderPath)

            For Each filePath As String In files
                Dim fileName As String = Path.GetFileName(filePath)

                ' 檢查檔案是否在目標檔案名稱清單中
                If targetFileNames.Contains(fileName) Then
                    Dim creationTime As DateTime = File.GetCreationTime(filePath)

                    ' 檢查檔案的建立時間是否早於指定的天數
                    If (thresholdDate - creationTime).TotalDays > 3 Then
                        File.Delete(filePath)
                    End If
                End If
            Next
        Catch ex As Exception
            ' 處理錯誤
        End Try
    End Sub
    ''' <summary>
    ''' Ages come from the date in the file name, measured against today's midnight. A name dated
    ''' four days back gives 4 &gt; 3 and is deleted, while one dated three days back gives 3 and is
    ''' kept. The pattern is not anchored, so program.log.yyyyMMdd.bak also matches. A missing
    ''' folder makes GetFiles throw, and the Catch ends the method quietly.
    ''' </summary>
    Public Sub CleanOldLogs(folderPath As String)
        Try
            Dim today As DateTime = DateTime.Now.Date
            Dim keepLogCount As Integer = 3 ' 保留3天內的日誌
            Dim pattern As New Regex("program\.log\.(\d{8})") ' 匹配 program.log.yyyyMMdd

            ' 獲取所有符合命名模式的文件
            Dim files As String() = Directory.GetFiles(folderPath, "program.log.*")

            For Each filePath As String In files
                Dim fileName As String = Path.GetFileName(filePath)
                Dim fileMatch As Match = pattern.Match(fileName)
                If fileMatch.Success Then
                    Dim fileDateStr As String = fileMatch.Groups(1).Value
                    Dim fileDate As DateTime
                    ' Names whose eight digits do not form a valid date are skipped.
                    If DateTime.TryParseExact(fileDateStr, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, fileDate) Then
                        ' 計算日誌的年齡（以天為單位）
                        Dim fileAge As TimeSpan = today - fileDate
                        If fileAge.TotalDays > keepLogCount Then
                            ' 刪除超過3天的日誌
                            File.Delete(filePath)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Every key release reruns the search, so the filter follows the text as it is typed.
    ''' </summary>
    Private Sub TB_SerachStrategy_KeyUp(sender As Object, e As KeyEventArgs) Handles TB_SerachStrategy.KeyUp
        SetSearch(True)
    End Sub

    ''' <summary>
    ''' Cmb_Search.Text picks the mode. For 日誌, the message filter is used alone when LogItem is
    ''' empty; otherwise the category, wrapped in 【】, is combined with the message text. Both log
    ''' binding sources get the same filter, so it applies to today's view and to an archived day.
    ''' convert to System.String lets LIKE work on a column of any type, and the typed text goes
    ''' through EscapeLikeValue before it is placed in the pattern.
    ''' </summary>
    Sub SetSearch(UpdateScrollBar As Boolean)
        Try
            Select Case Cmb_Search.Text
                Case "日誌"
                    If LogItem = "" Then
                        BindingSource_Log.Filter = $"convert(訊息, 'System.String') Like '%{EscapeLikeValue(TB_SerachStrategy.Text)}%' "
                        BindingSource_Log_Filter.Filter = $"convert(訊息, 'System.String') Like '%{EscapeLikeValue(TB_SerachStrategy.Text)}%' "
                    Else
                        If TB_SerachStrategy.Text = "" Then
                            ' Empty search text with a category selected filters on the category
                            ' alone.
                            BindingSource_Log.Filter = "類別='【" & LogItem & "】'"
                            BindingSource_Log_Filter.Filter = "類別='【" & LogItem & "】'"

                        Else
                            BindingSource_Log.Filter = $"convert(訊息, 'System.String') Like '%{EscapeLikeValue(TB_SerachStrategy.Text)}%' and  類別='【{LogItem}】'"
                            BindingSource_Log_Filter.Filter = $"convert(訊息, 'System.String') Like '%{EscapeLikeValue(TB_SerachStrategy.Text)}%' and  類別='【{LogItem}】'"
                        End If
                    End If

                ' The column to filter is taken from Cmb_Search.Text itself, so these two item
                ' texts must be column names in the table behind BindingSource_Group_Signal. Empty
                ' text removes the filter, and the panels are then shown or hidden to match the
                ' filtered rows.
                Case "商品", "群組"
                    If TB_SerachStrategy.Text = "" Then
                        BindingSource_Group_Signal.RemoveFilter()
                    Else
                        BindingSource_Group_Signal.Filter = $"convert({Cmb_Search.Text}, 'System.String') Like '%{EscapeLikeValue(TB_SerachStrategy.Text)}%' "
                    End If
                    SetSearchObjectAccount()
                    SetSearchObjectSignal()
                    TB_SerachStrategy.Focus()
                Case Else
                    ' Any other mode resets the log view to 全部, except when the home tab index is
                    ' 1.
                    ReSetLogSearch()
            End Select
            RequestScrollBarRefresh()
        Catch ex As Exception

        End Try
    End Sub
    Sub SelectSignalList()
        ' Hides the indicator while it is moved under the signal list button, 33 pixels in, then
        ' shows it again.
        Dot_Signal.Hide()
        TabControl_Signal.SelectTab("訊號明細")
        Dot_Signal.Left = Btn_Signal_List.Left + 33
        Dot_Signal.Show()
    End Sub
    Sub ReSetLogSearch()
        If TabControl_Home.SelectedIndex <> "1" Then '首頁為Log
            SetLogShowItem("全部")
        End If
    End Sub

    ''' <summary>
    ''' Each AccPn_ panel stays visible only if the filtered BindingSource_Group_Signal has a row
    ''' whose 代碼 equals the second underscore-separated part of the panel's name. With no filter,
    ''' any code that has a row is shown.
    ''' </summary>
    Sub SetSearchObjectAccount()
        For Each item In FlowLayoutPanel_Account_List.Controls
            If item.Name.split("_")(0) = "AccPn" Then
                Dim FindChartResult As Boolean = BindingSource_Group_Signal.Find("代碼", item.Name.split("_")(1)) >= 0
                Dim item2 As Guna2Panel = item
                item2.Visible = FindChartResult
            End If
        Next
    End Sub
    ''' <summary>
    ''' Same rule for SignalPn_ panels, matched against the 群組 column.
    ''' </summary>
    Sub SetSearchObjectSignal()
        For Each item In FlowLayoutPanel_Signal_Chart.Controls
            If item.Name.split("_")(0) = "SignalPn" Then
                Dim FindChartResult As Boolean = BindingSource_Group_Signal.Find("群組", item.Name.split("_")(1)) >= 0
                Dim item2 As Guna2Panel = item
                item2.Visible = FindChartResult
            End If
        Next
    End Sub

    ''' <summary>
    ''' One handler serves several setup buttons and branches on the sender's Name. Each form is
    ''' positioned with SetMoveStatus(False), offset 6 pixels past the menu and 3 below the header
    ''' relative to this form, then shown before SetMoveStatus(True).
    ''' </summary>
    Private Sub Btn_Setup_Notify_Click(sender As Object, e As EventArgs) Handles Btn_Setup_Notify.Click, Btn_Setup_MoneyManage.Click, Btn_Setup_Ring.Click, Btn_Setup_Backup.Click, Btn_Setup_eToro.Click, Btn_Setup_tradingview.Click
        Dim labelObject As Guna2Button = sender
        Select Case labelObject.Name
            Case "Btn_Setup_Notify"
                SetOpacityScreen(CTNotify)
                With CTNotify
                    .SetMoveStatus(False)
                    .Left = Me.Left + pnMenu.Width + 6
                    .Top = Me.Top + pnHeader.Height + 3
                    .Opacity = 1
                    .Show()
                    .SetMoveStatus(True)
                End With
            Case "Btn_Setup_Ring"
                SetOpacityScreen(CTRing)
                With CTRing
                    .SetMoveStatus(False)
                    .Left = Me.Left + pnMenu.Width + 6
                    .Top = Me.Top + pnHeader.Height + 3
                    .Opacity = 1
                    .Show()
                    .SetMoveStatus(True)
                End With
            Case "Btn_Setup_Backup"
                SetOpacityScreen(CTBackup)
                With CTBackup
                    .SetMoveStatus(False)
                    .Left = Me.Left + pnMenu.Width + 6
                    .Top = Me.Top + pnHeader.Height + 3
                    .Opacity = 1
                    .Show()
                    .SetMoveStatus(True)
                End With
            Case "Btn_Setup_eToro"
                SetOpacityScreen(CTFollowTrading)
                With CTFollowTrading
                    .SetMoveStatus(False)
                    .Left = Me.Left + pnMenu.Width + 6
                    .Top = Me.Top + pnHeader.Height + 3
                    .Opacity = 1
                    .Show()
                    .SetMoveStatus(True)
                End With
            Case "Btn_Setup_tradingview"
                SetOpacityScreen(CTTradingView)
                With CTTradingView
                    .SetMoveStatus(False)
                    .Left = Me.Left + pnMenu.Width + 6
                    .Top = Me.Top + pnHeader.Height + 3
                    .Opacity = 1

                    ' The path box is refreshed from settings every time before the form is shown.
                    .TB_tradingviewPath.Text = My.Settings.AddStrategy_Path

                    .Show()
                    .SetMoveStatus(True)
                End With
        End Select
    End Sub
    ''' <summary>
    ''' Each click sets the star back to a fixed value (Backup 4, Ring 1, the others 5), so a user
    ''' click never leaves a different rating.
    ''' </summary>
    Private Sub RatingStar_Notify_Click(sender As Object, e As EventArgs) Handles RatingStar_Notify.Click, RatingStar_MoneyManage.Click, RatingStar_Ring.Click, RatingStar_Backup.Click, RatingStar_Service.Click
        Dim RatingStarObject As Guna2RatingStar = sender
        Select Case RatingStarObject.Name
            Case "RatingStar_Backup"
                RatingStarObject.Value = 4
            Case "RatingStar_Ring"
                RatingStarObject.Value = 1
            Case Else
                RatingStarObject.Value = 5
        End Select

    End Sub
    ''' <summary>
    ''' Uses the same placement and move-lock order as the setup buttons.
    ''' </summary>
    Sub ShowModule()
        SetOpacityScreen(CTTradingModule2)

        With CTTradingModule2

            .SetMoveStatus(False)
            .Left = Me.Left + pnMenu.Width + 6
            .Top = Me.Top + pnHeader.Height + 3
            .Opacity = 1
            .Show()
            .SetMoveStatus(True)

        End With
    End Sub

    ''' <summary>
    ''' Brings the hovered button to the front and swaps both images, so the hovered button shows
    ''' its highlighted image and the other shows its alternate image.
    ''' </summary>
    Private Sub ImgBtn_TG_MouseEnter(sender As Object, e As EventArgs) Handles ImgBtn_Line.MouseEnter, ImgBtn_TG.MouseEnter
        Dim labelObject As Guna2ImageButton = sender
        labelObject.BringToFront()
        Select Case labelObject.Name

            Case "ImgBtn_Line"
                ImgBtn_Line.Image = My.Resources.Google_Plus_48_y2

                ImgBtn_TG.Image = My.Resources.telegram_fill_48_g
            Case "ImgBtn_TG"
                ImgBtn_Line.Image = My.Resources.Google_Plus_48_g2

                ImgBtn_TG.Image = My.Resources.telegram_fill_48_y
        End Select
    End Sub

    ' 已還原備份：關閉時保留還原的資料檔（CTTrading_FormClosing）
    Private ReBackupDone As Boolean = False
    Sub SetReBackup()
        ' The flag is set before CTNotify is told, so this form's closing logic sees the restore
        ' even if the call below throws.
        ReBackupDone = True
        CTNotify.SetReBackup()
    End Sub
    ''' <summary>
    ''' Saves the switch state to My.Settings and updates its ON/OFF label. Turning copy trading off
    ''' also hides the OP account button and returns the account tab to 帳戶明細, with the indicator
    ''' moved under the list button.
    ''' </summary>
    Private Sub Switch_Diagnosis_Click(sender As Object, e As EventArgs) Handles Switch_Diagnosis.Click, Switch_OPCopyTrading.Click

        Dim labelObject As MaterialSwitch = sender
        Select Case labelObject.Name
            Case "Switch_Diagnosis"
                My.Settings.Setup_Diagnosis_Switch = labelObject.Checked
                Lab_Diagnosis.Text = If(labelObject.Checked, "ON", "OFF")
            Case "Switch_OPCopyTrading"
                My.Settings.Switch_OPCopyTradingSwitch = labelObject.Checked
                Lab_OPCopyTrading.Text = If(labelObject.Checked, "ON", "OFF")
                Log_Add("系統", If(labelObject.Checked, "【手動開啟】", "【手動關閉】") & "OP選擇權跟訊功能", False, True)
                Btn_Account_OP.Visible = labelObject.Checked
                ComboBox_OpMultiple.Enabled = labelObject.Checked

                If labelObject.Checked = False Then
                    Dot_Account.Hide()
                    TabControl_Accont.SelectTab("帳戶明細")
                    Dot_Account.Left = Btn_Account_List.Left + 48
                    Dot_Account.Show()
                End If
        End Select
    End Sub
    Private Sub Btn_Privacy_Click(sender As Object, e As EventArgs) Handles Btn_Privacy.Click
        ' Opens the privacy page through explorer in a minimized window that keeps focus.
        Shell("explorer " & "https://www.tradingsystem.example/privacyprotection.html", AppWinStyle.MinimizedFocus)
    End Sub


    ''' <summary>
    ''' Builds a two-column table keyed on UpdateKey and loads the saved XML from DB if it exists.
    ''' The primary key is set before ReadXml so Rows.Find works; any exception is logged under 異常.
    ''' </summary>
    Sub SetCreateUpdateTable()
        Try
            dt_UpdateStatus = New DataTable("UpdateStatus")
            With dt_UpdateStatus
                .Columns.Add("更新狀態", Type.GetType("System.String"))
                .Columns.Add("UpdateKey", Type.GetType("System.String"))

                .PrimaryKey = New DataColumn() _
                                            {.Columns("UpdateKey")}
            End With

            'File Is Exists
            If My.Computer.FileSystem.FileExists(Application.StartupPath + "/DB/" + TextXML_UpdateStatus) Then
                dt_UpdateStatus.ReadXml(Application.StartupPath + "/DB/" + TextXML_UpdateStatus)
            End If

            ' A missing row for the current UpdateKey is created with an empty status and saved
            ' right away.
            If dt_UpdateStatus.Rows.Find(UpdateKey) Is Nothing Then
                UpdateTable_INI()
            End If

        Catch ex As Exception
            Log_Add("異常", "初始化異常下單元件，" & ex.Message, False, True)
        End Try

    End Sub
    ''' <summary>
    ''' Adds the row and writes the file without a schema. It is called only after Find returned
    ''' Nothing, so the key is not yet in the table.
    ''' </summary>
    Sub UpdateTable_INI()
        Dim drStatus As DataRow = dt_UpdateStatus.NewRow
        drStatus("更新狀態") = ""
        drStatus("UpdateKey") = UpdateKey
        dt_UpdateStatus.Rows.Add(drStatus)
        dt_UpdateStatus.WriteXml(Application.StartupPath + "/DB/" + TextXML_UpdateStatus)
    End Sub
    ''' <summary>
    ''' 1.已下載 ，2. 已重新備份成功
    ''' </summary>
    Sub SetUpdateStatus(UpdateStr As String)
        Try
            ' Does nothing if no row exists for UpdateKey. AcceptChanges marks the row unchanged,
            ' and WriteXml then writes the current values to DB. If dt_UpdateStatus has not been
            ' created, the error is caught and logged.
            Dim drStatus As DataRow = dt_UpdateStatus.Rows.Find(UpdateKey)
            If drStatus Is Nothing = False Then
                drStatus("更新狀態") = UpdateStr
                drStatus.EndEdit()
                drStatus.AcceptChanges()
                dt_UpdateStatus.WriteXml(Application.StartupPath + "/DB/" + TextXML_UpdateStatus)
            End If
        Catch ex As Exception
            Log_Add("異常", "版本更新狀態戳記，" & ex.Message, False, True)
        End Try
    End Sub
End Class

' Delivers notification rows held in the form's dt_List table through LINE Notify and a Telegram
' bot, uploads a daily log file to Telegram, and keeps companion forms aligned when this form
' moves. Rows are picked by their APP column and the 已傳送 flag. A successful send sets that flag
' through UpdateUIAfterNotificationSent, and timers and background workers keep cycling while
' unsent rows remain. The Telegram workers read dt_List through Invoke and share one lock around
' the bot's token and chat_id. SetMsgCenter and SetCheckQtyNotify pass messages to
' SetSendNotifyList and start the Telegram timer.
Imports System.Threading
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports System.Runtime.Serialization.Json
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.ComponentModel
Imports Guna.UI2.WinForms

Partial Public Class CTNotify
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Guards each assignment of Telegram.bot token and chat_id together with the send that uses
    ''' them, so the row worker and the log-upload worker never mix credentials.
    ''' </summary>
    Private Shared ReadOnly TelegramSendLock As New Object()

    ''' <summary>
    ''' Posts each unsent LINE row in turn, with a new HttpClient per row, that row's TokenID as the
    ''' bearer token, and a 5-second timeout. A non-success status, or any exception, passes dt_List
    ''' to SetReSendNotify, which restarts Timer_LINE while LINE rows stay unsent.
    ''' </summary>
    Public Sub SendLineNotifications()
        Dim NotifyRows As DataRow() = dt_List.Select("APP='Line' and 已傳送='False'")
        Dim All_OK As Boolean = True
        Try
            For Each row As DataRow In NotifyRows
                Dim url As String = "https://notify-api.line.me/api/notify"

                Using client = New HttpClient()
                    client.Timeout = TimeSpan.FromSeconds(5)
                    client.DefaultRequestHeaders.Add("Authorization", "Bearer " & row("TokenID"))

                    Dim postParameters As New Dictionary(Of String, String) From {
                        {"message", vbCrLf &
                        String.Format("推播日期 : {0:yyyy/MM/dd}{1}推播時間 : {2:HH:mm:ss}{3}帳戶暱稱 : {4}{5}{6}", Now, vbCrLf, Now, vbCrLf, row("NickName"), vbCrLf, row("Msg"))}
                    }
                    Dim content As New FormUrlEncodedContent(postParameters)

                    ' Result blocks until the post finishes; a timeout is thrown and caught below,
                    ' which also skips every remaining row.
                    Dim response As HttpResponseMessage = client.PostAsync(url, content).Result

                    If response.IsSuccessStatusCode Then
                        UpdateUIAfterNotificationSent(row)
                    Else
                        All_OK = False
                    End If
                End Using
            Next

            If All_OK = False Then
                SetReSendNotify("NotifyList", dt_List)
            End If
        Catch ex As Exception
            SetReSendNotify("NotifyList", dt_List)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the sent flag on the form's thread, using Invoke when called from a worker;
    ''' AcceptChanges commits it so the 已傳送='False' filters stop matching the row. Errors are
    ''' swallowed.
    ''' </summary>
    Public Sub UpdateUIAfterNotificationSent(ByVal row As DataRow)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New Action(Sub()
                                         row("已傳送") = True

                                         row.EndEdit()
                                         row.AcceptChanges()
                                     End Sub))
            Else
                row("已傳送") = True

                row.EndEdit()
                row.AcceptChanges()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns at once until ActionGo is set; otherwise it queues work on the UI thread that swaps
    ''' in the given table and restarts Timer_LINE if LINE rows are unsent. On Error Resume Next
    ''' hides a BeginInvoke failure.
    ''' </summary>
    Public Sub SetReSendNotify(myListName As String, myNotifyList As DataTable)
        On Error Resume Next
        If ActionGo = False Then Exit Sub
        Me.BeginInvoke(New Action(Sub()
                                      If myListName = "NotifyList" Then
                                          dt_List = myNotifyList

                                          If myNotifyList.Select("APP='Line' and 已傳送='False'").Length > 0 Then
                                              Timer_LINE.Start()
                                          End If
                                      End If
                                  End Sub))
    End Sub

    Public Function GetNotifyList() As DataTable
        Return dt_List
    End Function

    Public Sub SetNotifyClear()
        dt_List.Clear()
    End Sub

    ''' <summary>
    ''' Progress 1 logs a plain LINE failure and 2 an exception failure; other values log nothing.
    ''' </summary>
    Private Sub BgWork_LineNotify_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BgWork_LineNotify.ProgressChanged
        If e.ProgressPercentage = 1 Then
            CTTrading.Log_Add("異常", "Line簡訊推播失敗", False, True)
        End If
        If e.ProgressPercentage = 2 Then
            CTTrading.Log_Add("異常", "Line簡訊推播失敗EX", False, True)
        End If
    End Sub

    ''' <summary>
    ''' Restarts the LINE timer while at least one LINE row is still unsent, so sending repeats
    ''' until the list is drained.
    ''' </summary>
    Private Sub BgWork_LineNotify_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BgWork_LineNotify.RunWorkerCompleted
        If dt_List.Select("APP='Line' and 已傳送='False'").Count >= 1 Then
            Timer_LINE.Start()
        End If
    End Sub

    Public Sub HandleError(ByVal response As HttpResponseMessage)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub()
                                     CTTrading.Log_Add("異常", "HandleError" & response.RequestMessage.Method.ToString() & " " & Convert.ToString(response.RequestMessage.RequestUri), False, True)
                                 End Sub))
        Else
            CTTrading.Log_Add("異常", "HandleError" & response.RequestMessage.Method.ToString() & " " & Convert.ToString(response.RequestMessage.RequestUri), False, True)
        End If
    End Sub

    Public Sub HandleException(ByVal ex As Exception)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Sub()
                                     CTTrading.Log_Add("異常", "Line簡訊推播失敗EX，" & ex.Message, False, True)
                                 End Sub))
        Else
            CTTrading.Log_Add("異常", "Line簡訊推播失敗EX，" & ex.Message, False, True)
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer first so ticks cannot pile up; a tick that finds the worker busy is dropped,
    ''' and the completed handler restarts the timer.
    ''' </summary>
    Private Sub Timer_TG_Tick(sender As Object, e As EventArgs) Handles Timer_TG.Tick
        On Error Resume Next
        Timer_TG.Stop()
        If BgWork_TGNotify.IsBusy = False Then
            BgWork_TGNotify.RunWorkerAsync()
        End If
    End Sub

    Private Sub BgWork_TGNotify_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BgWork_TGNotify.DoWork
        Try
            ' Runs the Select on the UI thread, because DataTable is not safe to read from the
            ' worker thread.
            Dim NotifyRows As DataRow() = CType(Me.Invoke(New Func(Of DataRow())(Function() dt_List.Select("APP='TG' and 已傳送='False'"))), DataRow())

            For i As Integer = 0 To NotifyRows.Count - 1
                SyncLock TelegramSendLock
                    Telegram.bot.token = NotifyRows(i)("TokenID")
                    Telegram.bot.chat_id = NotifyRows(i)("ChatID")

                    Telegram.bot.sendMessage.send(Telegram.bot.chat_id, "【CTPro下單機】" & vbNewLine &
                                              "推播日期 : " & Now.ToString("yyyy/MM/dd") & vbNewLine &
                                              "推播時間 : " & Now.ToString("HH:mm:ss") & vbNewLine &
                                              "帳戶暱稱 : " & NotifyRows(i)("NickName") & vbNewLine &
                                              NotifyRows(i)("Msg")
                                             )
                End SyncLock

                ' Called outside the lock; it marshals to the UI thread itself.
                UpdateUIAfterNotificationSent(NotifyRows(i))
                ' Only the first unsent TG row goes out per run;
                ' BgWork_TGNotify_RunWorkerCompleted restarts Timer_TG while more remain, so three
                ' pending rows need three timer cycles.
                Exit For
            Next
        Catch ex As Exception
            CTTrading.Log_Add("異常", "TG簡訊推播程序，" & ex.Message, False, True)
        End Try
    End Sub

    Private Sub BgWork_TGNotify_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BgWork_TGNotify.RunWorkerCompleted
        If dt_List.Select("APP='TG' and 已傳送='False'").Count >= 1 Then
            Timer_TG.Start()
        End If
    End Sub

    Private Sub Timer_CT_TG_Tick(sender As Object, e As EventArgs) Handles Timer_CT_TG.Tick
        On Error Resume Next
        Timer_CT_TG.Stop()

        ' SendObject names the log file for the date in CTTrading.DateTimePicker_Log, a yyyyMMdd
        ' name with no extension under StartupPath\Log. If the worker is still busy,
        ' RunWorkerAsync throws, On Error Resume Next swallows it, and the timer stays stopped.
        SendObject = Application.StartupPath & "\Log\" & Format(CTTrading.DateTimePicker_Log.Value, "yyyyMMdd")
        BgWork_CT_TGNotify.RunWorkerAsync()

    End Sub

    Private Sub BgWork_CT_TGNotify_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BgWork_CT_TGNotify.DoWork
        Try
            ' Holding the lock keeps BgWork_TGNotify_DoWork from changing the credentials
            ' mid-upload; a missing file sends nothing and logs nothing.
            SyncLock TelegramSendLock
                Telegram.bot.token = "YOUR_TELEGRAM_BOT_TOKEN"
                Telegram.bot.chat_id = "YOUR_TELEGRAM_CHAT_ID"

                If System.IO.File.Exists(SendObject) Then
                    Telegram.bot.SendFile.send(Telegram.bot.chat_id, SendObject)
                End If
            End SyncLock
        Catch ex As Exception
            CTTrading.Log_Add("異常", "日誌上傳程序，" & ex.Message, False, True)
        End Try
    End Sub


    Private Sub CTNotify_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        CTTrading.BringToFront()
    End Sub

    ''' <summary>
    ''' Only when ActionGo and MoveStatus are set. Offsets by the menu width plus 6 and the header
    ''' height plus 3: form at (500,200) with menu 180 and header 40 puts both companions at
    ''' (314,157).
    ''' </summary>
    Private Sub CTNotify_Move(sender As Object, e As EventArgs) Handles Me.Move
        If ActionGo = False Then Exit Sub
        If MoveStatus = False Then Exit Sub
        CTOpacityScreen.Location = New Point(Me.Location.X - (CTTrading.pnMenu.Width + 6), Me.Location.Y - (CTTrading.pnHeader.Height + 3))
        CTTrading.Location = CTOpacityScreen.Location
    End Sub

    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub

    Private Sub Guna2HtmlLabel1_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel1.Click

    End Sub

    ''' <summary>
    ''' Skipped completely while the do-not-disturb shortcut setting is on. As an Async Sub,
    ''' exceptions from the awaited send cannot reach the caller.
    ''' </summary>
    Public Async Sub SetMsgCenter(DataObject As DataRow)
        If My.Settings.ShortCut_NotDisturb = False Then
            SetSaveMsg(DataObject)
            SetSendNotifyList(DataObject("類別"), DataObject("訊息"))
            If Timer_TG.Enabled = False Then Timer_TG.Start()
            Await SendNotificationsByGmail3()
        End If
    End Sub

    ''' <summary>
    ''' For each check row, takes the account name from the second 【-separated part of Msg, after
    ''' the colon that GetSplitMsg leaves, and queues a 【成交】 notice only when stock and signal
    ''' quantities match. An exception, for example a Msg with no 【, skips the Clear, so the rows
    ''' are checked again next call.
    ''' </summary>
    Public Async Sub SetCheckQtyNotify()
        Try
            Dim CheckRows As DataRow() = dt_CheckQty.Select()

            For i As Integer = 0 To CheckRows.Count - 1
                Dim MsgParts As String() = CheckRows(i)("Msg").ToString().Split("【"c)
                Dim AccName As String = GetSplitMsg(MsgParts(1)).Split(":"c)(1).Trim()
                Dim StockQty As Decimal = CTTrading.GetAccQty(AccName, "庫存")
                Dim SignalQty As Decimal = CTTrading.GetAccQty(AccName, "訊號")

                If StockQty = SignalQty Then
                    SetSendNotifyList("【成交】", CheckRows(i)("Msg"))
                End If

                ' Runs for every row, including rows whose quantities did not match.
                If Timer_TG.Enabled = False Then Timer_TG.Start()
                Await SendNotificationsByGmail3()
            Next

            dt_CheckQty.Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces the whole list with one system test row: AppInfo holds APP, nickname, token, chat
    ''' id and a flag string that CBool turns into 啟用 or 關閉.
    ''' </summary>
    Public Async Sub SetSendNotifyList_test(AppInfo As String())
        dt_List.Clear()

        Dim NewRow As DataRow = dt_List.NewRow()
        NewRow("APP") = AppInfo(0)
        NewRow("NickName") = AppInfo(1)
        NewRow("TokenID") = AppInfo(2)
        NewRow("ChatID") = AppInfo(3)
        NewRow("Type") = "【系統】"
        NewRow("Msg") = "推播項目 : 系統" & vbCrLf & "-------------------------" & vbCrLf & "推播狀態 : " & If(CBool(AppInfo(4)), "啟用", "關閉")
        NewRow("已傳送") = False
        dt_List.Rows.Add(NewRow)

        Await SendNotificationsByGmail3()
    End Sub

    ''' <summary>
    ''' Stops the timer before awaiting so ticks do not overlap; if ShouldContinue returns False the
    ''' timer stays stopped until something restarts it.
    ''' </summary>
    Private Async Sub Timer_LINE_Tick(sender As Object, e As EventArgs) Handles Timer_LINE.Tick
        Try
            Timer_LINE.Stop()
            If ShouldContinue() = False Then Exit Sub
            Await SendNotificationsByGmail3()
        Catch ex As Exception
            CTTrading.Log_Add("異常", "Line簡訊推播程序Timer，" & ex.Message, False, True)
        End Try
    End Sub
End Class

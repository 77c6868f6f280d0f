' Sends queued notifications from dt_List by email, taking rows whose APP is 'Line' and whose 已傳送
' flag is False. All three variants follow one pattern: check the daily quota through
' EmailVerifier.CanSendToself, build a message from the row's NickName and Msg, call
' EmailVerifier.SendMailToSelfAsync with the row's ChatID and space-stripped TokenID, then flag
' the row as sent whether or not the send succeeded, so no row is retried. At most MAX_BATCH rows
' go per pass, with a SEND_DELAY_MS pause after each send. The second and third variants repeat
' passes until nothing is pending, sleeping 10 seconds between them and holding dt_List's lock
' around selects and flag writes.
Imports System.Net.Http
Imports System.Reflection.Emit
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports BrilaVex.CTESMini
Imports BrilaVex.CTTradingCenter
Imports Newtonsoft.Json

Partial Public Class CTNotify
    Inherits Form


    ''' <summary>
    ''' Email推播程序 (不定時在背景執行，取最多 MAX_BATCH 筆)
    ''' </summary>
    Async Function SendNotificationsByGmail() As Task 'Email推播程序 (不定時在背景執行，取最多 MAX_BATCH 筆)
        Try
            ' 每日上限檢查一次
            If Not EmailVerifier.CanSendToself() Then
                CTTrading.Log_Add("警告", "⚠️ 已達每日寄送上限，跳過此次批次發信", False, False)
                ' The quota check marks every pending Line row as sent, so those rows are
                ' dropped while rows for other apps stay.
                MarkPendingLineNotificationsSent()
                Exit Function
            End If

            ' Select returns a snapshot array, so rows queued after this point wait for the next
            ' call; this variant reads the table without taking its lock.
            Dim rows As DataRow() = dt_List.Select("APP='Line' and 已傳送='False'")

            ' Example: with 25 pending rows and a MAX_BATCH of 10, ten are sent now and fifteen
            ' stay unsent for a later call.
            Dim batchCount As Integer = Math.Min(rows.Count, MAX_BATCH)

            For n As Integer = 0 To batchCount - 1
                ' 再次檢查每日限額（只在成功或出錯階段不會消耗，但保險起見）
                If Not EmailVerifier.CanSendToself() Then
                    CTTrading.Log_Add("警告", "⚠️ 已達每日寄送上限，跳過此次批次發信", False, False)
                    ' Reaching the limit mid-batch drops the rest of this batch and also every
                    ' pending row beyond MAX_BATCH, while rows already sent keep their flags.
                    MarkPendingLineNotificationsSent()
                    Exit Function
                End If
                Dim TokenID As String = rows(n)("TokenID")
                ' Spaces are stripped from TokenID before it becomes the second argument of
                ' SendMailToSelfAsync.
                Dim useGmail As String = TokenID.Replace(" ", "")
                Dim ChatID = rows(n)("ChatID")
                ' The body is four CRLF-joined lines: push date, push time, account nickname and
                ' the row's message text.
                Dim Msg As String = String.Format("推播日期 : {0:yyyy/MM/dd}", Now()) + vbCrLf +
                                    String.Format("推播時間 : {0:HH:mm:ss}", Now()) + vbCrLf +
                                    String.Format("帳戶暱稱 : {0}", rows(n)("NickName")) + vbCrLf +
                                    String.Format("訊息內容 : {0}", rows(n)("Msg"))

                ' 發送 Email
                Dim sendResult = Await EmailVerifier.SendMailToSelfAsync(ChatID, useGmail, "BrilaVex簡訊通知", Msg)
                ' Item1 is the success flag and Item2 the error text; a failure is only logged,
                ' never retried.
                If Not sendResult.Item1 Then
                    CTTrading.Log_Add("異常", "❌ 失敗：" & sendResult.Item2, False, False)
                End If
                ' **不論成功或失敗，都標記為已傳送，略過它**
                rows(n)("已傳送") = True
                ' EndEdit then AcceptChanges commits the flag, so the row no longer matches the
                ' pending filter on the next Select.
                rows(n).EndEdit()
                rows(n).AcceptChanges()

                ' 間隔秒數，避免連續大量寄件
                Await Task.Delay(SEND_DELAY_MS)

            Next

        Catch ex As Exception
            ' Any exception is logged and ends this call. Rows not yet marked stay unsent and
            ' the next call picks them up.
            CTTrading.Log_Add("異常", "Line簡訊推播程序，" & ex.Message, Nothing, True)
            Return
        End Try
        Return
    End Function

    ''' <summary>
    ''' Drains pending rows in batches until a select finds none, pausing 10 seconds between
    ''' batches; only an empty select or an exception ends the loop.
    ''' </summary>
    Async Function SendNotificationsByGmail2() As Task '雙債啟動停損停利
        Try
            Do
                Dim rows As DataRow()
                SyncLock dt_List
                    ' 取出所有未傳送的「Line」通知
                    rows = dt_List.Select("APP='Line' and 已傳送='False'")
                End SyncLock

                If rows.Length = 0 Then
                    Exit Function ' 如果沒有未傳送的通知，直接跳出此方法
                End If

                ' 計算此批次要發送的最大筆數
                Dim batchCount As Integer = Math.Min(rows.Count, MAX_BATCH)

                ' 只處理到 batchCount－1 筆
                For n As Integer = 0 To batchCount - 1
                    ' 每日檢查額度
                    If Not EmailVerifier.CanSendToself() Then
                        ' Only the current row is dropped here, and the loop moves on with no send
                        ' and no delay, so once the quota is gone the rest of the batch is flagged
                        ' row by row and later passes keep doing the same.
                        CTTrading.Log_Add("警告", "⚠️ 已達每日寄送上限，跳過此次批次發信", False, False)
                        ' 直接把此筆標記為「已傳送」，避免下次重送
                        SyncLock dt_List
                            rows(n)("已傳送") = True
                            rows(n).EndEdit()
                            rows(n).AcceptChanges()
                        End SyncLock
                        Continue For
                    End If

                    ' 呼叫你既有的寄信方法
                    Dim TokenID As String = rows(n)("TokenID").ToString().Replace(" ", "")
                    ' ToString turns a DBNull cell into an empty string instead of failing the
                    ' conversion to String.
                    Dim ChatID As String = rows(n)("ChatID").ToString()
                    Dim Msg As String = String.Format("推播日期 : {0:yyyy/MM/dd}", Now()) + vbCrLf +
                                         String.Format("推播時間 : {0:HH:mm:ss}", Now()) + vbCrLf +
                                         String.Format("帳戶暱稱 : {0}", rows(n)("NickName")) + vbCrLf +
                                         String.Format("訊息內容 : {0}", rows(n)("Msg"))
                    ' 發送 Email
                    Dim sendResult = Await EmailVerifier.SendMailToSelfAsync(ChatID, TokenID, "BrilaVex簡訊通知", Msg)
                    If Not sendResult.Item1 Then
                        CTTrading.Log_Add("異常", "❌ 失敗：" & sendResult.Item2, False, False)
                    End If

                    ' **不論成功或失敗，都標記為已傳送，略過它**
                    SyncLock dt_List
                        ' Flag writes take the same lock as the select, keeping them serialized
                        ' with other code that locks dt_List.
                        rows(n)("已傳送") = True
                        rows(n).EndEdit()
                        rows(n).AcceptChanges()
                    End SyncLock

                    ' 間隔秒數，避免短時間大量連續呼叫
                    Await Task.Delay(SEND_DELAY_MS)
                Next
                ' 本回合推播程序完成後，不論有沒有剩下的通知，都睡 10 秒
                Await Task.Delay(10000)
            Loop

        Catch ex As Exception
            ' 在UI執行緒上調用Log_Add
            CTTrading.Log_Add("異常", "Line簡訊推播程序，" & ex.Message, Nothing, True)
        End Try
    End Function

    '-------------------------------------------------------------------------------------

    Async Function SendNotificationsByGmail3() As Task
        Try
            ' 每日額度已用完時，清空待發清單
            If Not EmailVerifier.CanSendToself() Then
                ' With no quota left, all pending Line rows are discarded before any send.
                SyncLock dt_List
                    MarkPendingLineNotificationsSent()
                End SyncLock
                Exit Function
            End If

            ' Each pass re-reads pending rows into a list, sends up to MAX_BATCH of them, then
            ' sleeps 10 seconds; only a pass with nothing pending or an escaped exception ends it.
            Do
                ' —1) 一次把所有待發通知拉到記憶體—
                Dim rows As List(Of DataRow)
                SyncLock dt_List
                    rows = dt_List.Select("APP='Line' and 已傳送='False'").ToList()
                End SyncLock

                If rows.Count = 0 Then
                    Exit Function
                End If

                ' —2) 取這次要發的筆數（不超過 MAX_BATCH）—
                Dim batchCount As Integer = Math.Min(rows.Count, MAX_BATCH)

                For n As Integer = 0 To batchCount - 1
                    ' （a）每次發信前，做一次「每日額度」檢查—
                    If Not EmailVerifier.CanSendToself() Then
                        ' Example: with 12 rows selected and the limit hit at n = 4, the log
                        ' reports 8 rows, and the marking below covers the whole list, not just
                        ' the batch.
                        CTTrading.Log_Add("警告",
                                           $"⚠️ 已達每日寄送上限，剩餘 {rows.Count - n} 筆已自動標記為已傳送，不再補送",
                                           Nothing, False)
                        ' 把「還沒發」的所有筆都標記為「已傳送」，以免下一輪再撈到它們
                        SyncLock dt_List
                            For k As Integer = n To rows.Count - 1
                                rows(k)("已傳送") = True
                                rows(k).EndEdit()
                                rows(k).AcceptChanges()
                            Next
                        End SyncLock
                        Exit Function
                    End If

                    ' —3) 取得第 n 筆資料，並準備好 Email 收件人、主題、內容—  
                    Dim row As DataRow = rows(n)
                    Dim TokenID As String = row("TokenID").ToString().Replace(" ", "")
                    Dim ChatID As String = row("ChatID").ToString()

                    ' —4) 準備信件主旨與內容—  
                    Dim Msg As String = $"推播日期 : {Now:yyyy/MM/dd}" & vbLf &
                                       $"推播時間 : {Now:HH:mm:ss}" & vbLf &
                                       $"帳戶暱稱 : {row("NickName")}" & vbLf &
                                       $"訊息內容 : {row("Msg")}"

                    ' The Parse helpers read fields back out of the LF-joined Msg just built, so
                    ' their results depend on this exact layout.
                    Dim summaryLine As String = ParseTradeSummary(Msg)
                    Dim nickName As String = ParseNickName(Msg)
                    Dim strategyGroup As String = ParseStrategyGroup(Msg)        ' 例："雙腳1"
                    Dim systemStatus As String = ParseSystemStatus(Msg)          ' 例："本日交易達最大損失後平倉停止交易"
                    Dim systemMsg As String = ParseSystemMsg(Msg)                ' 例："Failed to place order."
                    Dim errorMsg As String = ParseErrorMsg(Msg)                ' 例："Invalid symbol to get quote"
                    Dim noticeMsg As String = ParseNoticeMsg(Msg)                ' 例："推播服務異常"

                    ' — 8) 依優先序組 [body] + (status)
                    Dim newMsg As String
                    ' Priority is trade summary, then system message, error, notice, and finally
                    ' the whole Msg. Example: summary 'A' with status 'B' gives 'A(B)'; a status
                    ' without a summary is not used.
                    If Not String.IsNullOrWhiteSpace(summaryLine) Then
                        ' 如果成交內容非空，取成交內容＋系統狀態
                        newMsg = summaryLine
                        If Not String.IsNullOrWhiteSpace(systemStatus) Then
                            newMsg &= $"({systemStatus})"
                        End If

                    ElseIf Not String.IsNullOrWhiteSpace(systemMsg) Then
                        ' 沒成交內容，系統訊息存在
                        newMsg = systemMsg

                    ElseIf Not String.IsNullOrWhiteSpace(errorMsg) Then
                        ' 沒成交內容、沒系統訊息，錯誤訊息存在
                        newMsg = errorMsg

                    ElseIf Not String.IsNullOrWhiteSpace(noticeMsg) Then
                        ' 都無，最後顯示推播異常訊息
                        newMsg = noticeMsg

                    Else
                        newMsg = Msg
                    End If

                    ' —5) 呼叫你的「Gmail 發信」方法，真正送出 Email—
                    Dim sendResult = Await EmailVerifier.SendMailToSelfAsync(ChatID, TokenID, $"{nickName} {strategyGroup}", newMsg)
                    ' The subject passed above is nickName and strategyGroup joined by a space; a
                    ' failed send is logged and the row is still flagged below.
                    If Not sendResult.Item1 Then CTTrading.Log_Add("異常", $"❌ 寄送失敗：{sendResult.Item2}", Nothing, False)
                    ' 不論有沒有成功，都直接標記為「已傳送=True」
                    SyncLock dt_List
                        ' Flagging happens after the await, under the lock, so a send that throws
                        ' leaves this row pending and the outer catch ends the method.
                        row("已傳送") = True
                        row.EndEdit()
                        row.AcceptChanges()
                    End SyncLock
                    ' —7) 寄完第 n 封後，等待 SEND_DELAY_MS 再發下一封（防止被Gmail擋信）—
                    Await Task.Delay(SEND_DELAY_MS)
                Next

                ' —8) 本回合全部發完後，可以再小睡 10 秒，避免連發過於密集—
                Await Task.Delay(10000)
            Loop

        Catch ex As Exception
            ' 如果外層出現什麼例外，也先記錄下來
            CTTrading.Log_Add("異常", "Gmail簡訊推播程序，" & ex.Message, Nothing, True)
        End Try
    End Function
End Class

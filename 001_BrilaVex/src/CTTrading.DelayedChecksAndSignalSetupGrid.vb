' Runs delayed rechecks after fills and handles clicks on the signal-setup grid. Each delayed
' method is a fire-and-forget Async Sub that waits with Task.Delay, rechecks a condition once the
' wait ends, and only then acts, using BeginInvoke to queue its UI work. AccUpdateLocked is shared
' so that only one mismatch notice is pending at a time. CanSendChangOrder and _waitChangOrder
' surround the conversion to a market order. The grid handler uses the strategy name in column 4
' to find the table row, then picks the action by the clicked column.
Partial Public Class CTTrading
    Inherits Form

#If False Then ' 已改建置 CTTradingX86.vb 的同名列舉（含 MemoryOnly）
    Private Enum AccReportLoadState
        NotLoaded = 0
        Loaded = 1
        LoadFailed = 2
    End Enum

    Private Enum AccReportFileOutcome
        NoFile = 0
        MainFile = 1
        LastGood = 2
        Failed = 3
    End Enum
#End If

    ''' <summary>
    ''' Quantities are compared only after the delay, so a mismatch that clears during the wait
    ''' never triggers UpdateAcc.
    ''' </summary>
    Private Async Sub DelayThenUpdateAcc(message As String, delayMs As Integer, Symb As String)
        Try

            ' 延遲
            Await Task.Delay(delayMs)

            ' 檢查條件是否仍成立
            If GetAccHandQty(Symb) <> GetAccsignalQty(Symb) Then
                Me.BeginInvoke(Sub()
                                   Call UpdateAcc(message)
                               End Sub)
            End If

        Catch ex As Exception
            Log_Add("異常", $"部份成交延遲執行失敗：{ex.Message}", False, True)
        End Try
    End Sub

    Private Async Sub DelayThenNoticeAccMismatch(message As String, delayMs As Integer, Symb As String)
        Try

            ' Calls that arrive while the flag is set are dropped, not queued, and the flag stays
            ' set through both waits. For example, after a notice with delayMs = 3000, further
            ' calls are ignored for about 6 seconds.
            If AccUpdateLocked Then Exit Sub
            AccUpdateLocked = True
            ' 延遲
            Await Task.Delay(delayMs)
            ' 檢查條件是否仍成立

            If IsAccQtyMatched(Symb) = False Then

                SetOrderNotSyncToNotice(Symb)

                Await Task.Delay(3000)

            End If
            AccUpdateLocked = False
        Catch ex As Exception
            ' Cleared here as well, so an exception cannot leave later mismatch checks blocked for
            ' good.
            AccUpdateLocked = False
            Log_Add("異常", $"部份成交延遲執行失敗：{ex.Message}", False, True)
        End Try
    End Sub

#Disable Warning IDE1006 ' 命名方式樣式
    Private Async Sub DelayThenSetSendBorkerOrder(row As DataRow, delayMs As Integer)
#Enable Warning IDE1006 ' 命名方式樣式
        Try

            ' 延遲
            Await Task.Delay(delayMs)

            ' 檢查條件是否仍成立
            If CanSendChangOrder Then

                Me.BeginInvoke(Sub()
                                   SetSendBorkerOrder_ROD(row)

                               End Sub)
            Else
                Log_Add("異常", "轉市價單執行因刪單已中止，重新檢查帳戶持倉資訊", True, False)
                ' This check is started without awaiting it, so this method goes on at once.
                DelayThenNoticeAccMismatch("轉市價單執行因刪單已中止，重新檢查帳戶持倉資訊", 3000, CStr(row("代碼")))
            End If
            CanSendChangOrder = True
            _waitChangOrder = True

        Catch ex As Exception
            Log_Add("異常", $"轉市價單執行失敗：{ex.Message}", False, True)
        Finally
            ' The Finally block runs last, so both flags end with these values on every path.
            CanSendChangOrder = True
            _waitChangOrder = False
        End Try
    End Sub


    Private Async Sub DataGridView_SignalSetup_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) _
        Handles DataGridView_SignalSetup.CellContentClick
        ' 檢查是否點擊到資料列
        Try

        If e.RowIndex >= 0 Then

            ' Column 4 holds the strategy name, which Rows.Find uses as the key of dt_SignalSetup.
            ' If no row is found, the handler returns without a message.
            Dim 策略 = DataGridView_SignalSetup.Rows(e.RowIndex).Cells(4).Value

            Dim row = dt_SignalSetup.Rows.Find(策略)
            If row Is Nothing Then
                Exit Sub
            End If
            Select Case e.ColumnIndex
                Case 0
                    ToggleSelection(DataGridView_SignalSetup.Rows(e.RowIndex), row)
                Case 4
                    Clipboard.SetText(CStr(策略))
                    SetMessageDialog("提示", $"以將策略名稱複製到剪貼簿！{vbCrLf}{vbCrLf}{策略}")
                Case 12
                    CreatTestdata(row)
                Case 13
                    CreatOKdata(row)
                Case 15 '刪除交易 
                    SetDelSignal(row)
                    ' Accounts are rebuilt after the signal is deleted and before its file is
                    ' removed, which also happens when the rebuild throws.
                    Try
                        Await SetupAccountAsync()
                    Finally
                        SetRemoveFile(CStr(策略))
                    End Try

                Case 14 '修改交易
            End Select


        End If
        Catch ex As Exception
            ' This also catches exceptions from the awaited account rebuild, after SetRemoveFile
            ' has run in its Finally block.
            Log_Add("異常", $"策略操作失敗：{ex.Message}", False, True)
            SetMessageDialog("異常", $"策略操作失敗：{ex.Message}")
        End Try
    End Sub

End Class

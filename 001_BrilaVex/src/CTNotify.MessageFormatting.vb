' Turns raw notification strings, split into segments by 【 and 】, into multi-line push message
' bodies, and reads short summaries and single fields back out of those bodies. Each Get…MsgStr
' formatter first sets its result to the input and replaces it only when the expected segments
' parse. A malformed message therefore comes back as raw text, except in GetSignalMsgStr, which
' falls back to GetNormalMsgStr. Deal and signal formatters add quantities from CTTrading for the
' symbol-account key found after the colon in the second segment. SetDealMsgDouble queues a
' re-check row in dt_CheckQty and starts Timer_CheckQty, whose tick stops the timer and calls
' SetCheckQtyNotify.
Imports System.Text.RegularExpressions
Partial Public Class CTNotify
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Split on 【 puts the text before the first bracket in sar(0), so labelled parts start at
    ''' sar(1). Any missing index, such as sar(3) splitting on 、 into fewer than three items, is
    ''' caught and the raw string is returned. The position status compares the two quantities:
    ''' signal 2 against inventory 2 gives 正常, and signal 2 against inventory 1 gives 異常.
    ''' </summary>
    Public Function GetDealMsgStr(str As String, itemName As String) As String
        GetDealMsgStr = str
        Try
            Dim sar() As String = str.Split("【")

            Dim sGName As String = ""
            If sar.Count < 6 Then Exit Try
            ' Only a message with exactly seven segments gets a group suffix. The split has
            ' removed its 【, so "(" is put in front of it, and it is appended after the item label
            ' and again after the status line.
            If sar.Count = 7 Then sGName = "(" & sar(6)
            Dim sRow() As String = GetSplitMsg(sar(3)).Split("、")
            Dim SymbAcc As String = GetSplitMsg(sar(1)).Split(":")(1).Trim
            Dim NowQty As Decimal = CTTrading.GetAccQty(SymbAcc, "庫存")
            Dim newQty As Decimal = CTTrading.GetAccQty(SymbAcc, "訊號")

            GetDealMsgStr = "推播項目 : " & GetBracketLabel(itemName) & sGName & "" & vbCrLf &
                GetSplitMsg(sar(4)) & vbCrLf &
                "------------------------" & vbCrLf &
                GetSplitMsg(sar(1)) & vbCrLf &
                sRow(0) & vbCrLf &
                sRow(1) & vbCrLf &
                sRow(2) & vbCrLf &
                "------------------------" & vbCrLf &
                "訊號數量 : " & newQty & vbCrLf &
                "庫存數量 : " & NowQty & vbCrLf &
                "部位狀態 : " & If(newQty = NowQty, "正常", "異常") & sGName


        Catch ex As System.Exception

        End Try

    End Function
    ''' <summary>
    ''' Keeps one pending re-check per symbol-account key. Rows.Find needs dt_CheckQty to have a
    ''' primary key. If the key is already queued, nothing is added and the timer is not restarted.
    ''' The stored text gets an extra 【 segment. If that text later goes through GetDealMsgStr and
    ''' the original had six segments, it now has seven, so the suffix becomes "(再次確認)".
    ''' </summary>
    Public Sub SetDealMsgDouble(str As String)
        Try
            Dim sar() As String = str.Split("【")

            Dim QtySymbAcc As String = GetSplitMsg(sar(1)).Split(":")(1).Trim

            If dt_CheckQty.Rows.Find(QtySymbAcc) IsNot Nothing Then Exit Try
            Dim drCheck As DataRow = dt_CheckQty.NewRow()
            drCheck("Symb") = QtySymbAcc
            drCheck("Msg") = str & "【再次確認)"
            dt_CheckQty.Rows.Add(drCheck)
            Timer_CheckQty.Start()
        Catch ex As System.Exception

        End Try

    End Sub

    Private Sub Timer_CheckQty_Tick(sender As Object, e As EventArgs) Handles Timer_CheckQty.Tick
        ' Stopping first makes each Start produce a single tick, so SetCheckQtyNotify runs once
        ' per queued batch and not on every interval.
        Timer_CheckQty.Stop()
        SetCheckQtyNotify()
    End Sub

    ''' <summary>
    ''' Uses the same segment layout as GetDealMsgStr, plus the order status taken from sar(2).
    ''' Fewer than six segments, or a third segment with fewer than three 、 items, leaves the raw
    ''' string.
    ''' </summary>
    Public Function GetSendOrderMsgStr(str As String, itemName As String) As String
        GetSendOrderMsgStr = str
        Try
            Dim sar() As String = str.Split("【")
            If sar.Count < 6 Then Exit Try
            Dim sRow() As String = GetSplitMsg(sar(3)).Split("、")
            Dim SymbAcc As String = GetSplitMsg(sar(1)).Split(":")(1).Trim
            GetSendOrderMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                "委託狀態 : " & GetSplitMsg(sar(2)) & vbCrLf &
                "------------------------" & vbCrLf &
                GetSplitMsg(sar(4)) & vbCrLf &
                GetSplitMsg(sar(1)) & vbCrLf &
                sRow(0) & vbCrLf &
                sRow(1) & vbCrLf &
                sRow(2)
        Catch ex As System.Exception

        End Try


    End Function
    ''' <summary>
    ''' Optional segments shift position. When sar(3) is labelled 校正部位, every later optional segment
    ''' (order ratio, ratio control, status row) moves one index to the right, which is what the
    ''' repeated If(sAdjust = "", 0, 1) offsets do. Fewer than four segments fails at sar(3) and
    ''' falls through to the catch.
    ''' </summary>
    Public Function GetSignalMsgStr(str As String, itemName As String) As String
        GetSignalMsgStr = str
        Try
            Dim sar() As String = str.Split("【")
            ' Only the text before 】 in the last segment is compared, so trailing text after the
            ' bracket does not block the 未開啟交易 status line.
            Dim sSysStatus As String = If(sar(sar.Count - 1).Split("】")(0) = "未開啟交易", "系統狀態 : 未開啟交易", "")
            Dim sAdjust As String = If(sar(3).Split("】")(0) = "校正部位", "------------------------" & vbCrLf & "校正部位 : " & sar(3).Split("】")(1), "")
            If sar(1).Split(":")(0).Trim = "交易商品" And sar.Count >= 4 Then
                ' Example: without a correction segment the order-ratio label is looked for in
                ' sar(3), with one it is looked for in sar(4). When the label does not match, the
                ' line stays empty and that branch is skipped.
                Dim orderRatioLine As String = If(sar.Count < 4, "", If(sar(3 + If(sAdjust = "", 0, 1)).Split(":")(0).Trim = "下單比例", GetSplitMsg(sar(3 + If(sAdjust = "", 0, 1))), ""))

                ' Ratio control sits one segment after the order ratio and needs at least six
                ' segments. Each branch below reads its status row from the segment just after the
                ' last optional segment present.
                Dim ratioControlLine As String = If(sar.Count < 6, "", If(sar(4 + If(sAdjust = "", 0, 1)).Split(":")(0).Trim = "比例調控", GetSplitMsg(sar(4 + If(sAdjust = "", 0, 1))), ""))
                ' The cancel case is recognised only when the whole third segment is exactly 取消掛單
                ' followed by 】, with nothing after the bracket.
                Dim sRemove As String = If(sar(2) = "取消掛單】", "委託狀態 : 取消掛單", "")
                ' The non-cancel branches read sRow(0) to sRow(3), so the trade segment must split
                ' into at least four 、 items or the message is handled by GetNormalMsgStr.
                Dim sRow() As String = GetSplitMsg(sar(2)).Split("、")
                Dim SymbAcc As String = GetSplitMsg(sar(1)).Split(":")(1).Trim
                Dim sigQty As Decimal = CTTrading.GetAccQty(SymbAcc, "訊號")
                Dim sigSimQty As Decimal = CTTrading.GetSignalsimulationQty(SymbAcc, "訊號")
                ' A message is simulated only when its last six characters are exactly 【模擬交易】.
                ' Simulated messages show the simulation quantity in place of the signal-total
                ' line.
                Dim SimNum As String = If(Strings.Right(str, 6) = "【模擬交易】", "-模擬單", "")
                Dim sSignal As String = If(SimNum = "", "", "模擬口數 : " & sigSimQty)
                If ratioControlLine <> "" Then
                    Dim sStatusRow() As String = GetSplitMsg(sar(5 + If(sAdjust = "", 0, 1))).Split("、")
                    ' Joining with vbCrLf and then trimming means that when only one of the
                    ' correction and system-status texts is present, no blank line is left around
                    ' it.
                    sAdjust = (sAdjust & vbCrLf & sSysStatus).Trim
                    ' The total line adds the change parsed from sRow(2) to the current signal
                    ' quantity. With sigQty 3 and a change of "1 → -1", it shows "3 → 1".
                    GetSignalMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                    "------------------------" & vbCrLf &
                    sStatusRow(0) & SimNum & vbCrLf &
                    GetSplitMsg(sar(1)) & vbCrLf &
                    sRow(0) & vbCrLf &
                    sRow(1) & vbCrLf &
                    sRow(3) & vbCrLf & ' 這是更新倒數第行位置
                    sRow(2) & vbCrLf &
                    orderRatioLine & vbCrLf &
                    ratioControlLine & vbCrLf &
                    If(SimNum = "", "訊號總量 : " & sigQty & " → " & GetSignalTotal(sigQty, sRow(2)), sSignal) & vbCrLf &
                    sAdjust
                ElseIf orderRatioLine <> "" Then
                    Dim sStatusRow() As String = GetSplitMsg(sar(4 + If(sAdjust = "", 0, 1))).Split("、")
                    sAdjust = (sAdjust & vbCrLf & sSysStatus).Trim
                    GetSignalMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                    "------------------------" & vbCrLf &
                    sStatusRow(0) & SimNum & vbCrLf &
                    GetSplitMsg(sar(1)) & vbCrLf &
                    sRow(0) & vbCrLf &
                    sRow(1) & vbCrLf &
                    sRow(3) & vbCrLf & ' 這是更新倒數第行位置
                    sRow(2) & vbCrLf &
                    orderRatioLine & vbCrLf &
                    If(SimNum = "", "訊號總量 : " & sigQty & " → " & GetSignalTotal(sigQty, sRow(2)), sSignal) & vbCrLf &
                    sAdjust
                ElseIf sRemove <> "" Then
                    ' The third 、 item holds the last field, then 】, then the remark. Splitting on
                    ' 】 separates the field line from the 原因備註 text, so that item needs at least
                    ' one 】.
                    Dim sReasonRow() As String = GetSplitMsg(sar(3)).Split("、")
                    GetSignalMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                    sRemove & vbCrLf &
                    "------------------------" & vbCrLf &
                    GetSplitMsg(sar(1)) & vbCrLf &
                    sReasonRow(0) & vbCrLf &
                    sReasonRow(1) & vbCrLf &
                    sReasonRow(2).Split("】")(0) & vbCrLf &
                    "原因備註 : " & sReasonRow(2).Split("】")(1)
                Else
                    Dim sStatusRow() As String = GetSplitMsg(sar(3 + If(sAdjust = "", 0, 1))).Split("、")
                    sAdjust = (sAdjust & vbCrLf & sSysStatus).Trim
                    GetSignalMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                    "------------------------" & vbCrLf &
                    sStatusRow(0) & SimNum & vbCrLf &
                    GetSplitMsg(sar(1)) & vbCrLf &
                    sRow(0) & vbCrLf &
                    sRow(1) & vbCrLf &
                    sRow(3) & vbCrLf & ' 這是更新倒數第行位置
                    sRow(2) & vbCrLf &
                    If(SimNum = "", "訊號總量 : " & sigQty & " → " & GetSignalTotal(sigQty, sRow(2)), sSignal) & vbCrLf &
                    sAdjust
                End If
            Else
                GetSignalMsgStr = GetNormalMsgStr(str, itemName)
            End If
        Catch ex As System.Exception
            ' Any index or parse failure in the branches above also ends in the generic layout and
            ' not in the raw string.
            GetSignalMsgStr = GetNormalMsgStr(str, itemName)
        End Try


    End Function

    ''' <summary>
    ''' If the change text has no arrow pattern, the parser returns 0 and the total equals nowQty.
    ''' The result is 0 only if the addition itself throws.
    ''' </summary>
    Public Function GetSignalTotal(nowQty As Decimal, ChangSt As String) As Decimal
        GetSignalTotal = 0
        Try
            GetSignalTotal = nowQty + GetChangeValueRegex(ChangSt)
        Catch ex As System.Exception
        End Try
    End Function

    ' 正規表達式
    Public Function GetChangeValueRegex(input As String) As Integer
        ' Matches two optionally negative integers joined by → with optional spaces. For "2 → -1",
        ' group 1 is 2, group 2 is -1, and the result is -3.
        Dim pattern As String = "([-]?\d+)\s*→\s*([-]?\d+)"
        Try
            Dim match As Match = Regex.Match(input, pattern)
            If match.Success Then
                ' 取出兩個數字
                Dim qtyBefore As Integer = Convert.ToInt32(match.Groups(1).Value)
                Dim qtyAfter As Integer = Convert.ToInt32(match.Groups(2).Value)

                ' 計算差值
                Return qtyAfter - qtyBefore
            End If
        Catch ex As System.Exception
            ' Digit runs too long for Int32 make Convert.ToInt32 throw. The error is logged and
            ' the function returns 0, as it does when there is no match.
            CTTrading.Log_Add("異常", $"解析口數變化時發生錯誤: {ex.Message}", False, True)
        End Try

        Return 0
    End Function
    ''' <summary>
    ''' Message kinds are tested in order and the first match wins. The 更新智慧停利/更新智能停損 prefixes start
    ''' with 更新, so the earlier four-character 智慧停利/智能停損 test never catches them.
    ''' </summary>
    Public Function GetSystemMsgStr(str As String, itemName As String) As String
        GetSystemMsgStr = str
        Try
            Dim sRight As String = Strings.Right(str, 3)
            Dim sRight6 As String = Strings.Right(str, 6)
            Dim sLeft6 As String = Strings.Left(str, 6)
            Dim sLeft4 As String = Strings.Left(str, 4)
            Dim sar() As String = str.Split("【")
            Dim sar1() As String = str.Split("】")
            ' Ends with 預掛單 or 市價單: the text after the final 】 becomes its own line, and the trade
            ' segment sar(3) must hold at least three 、 items.
            If sRight = "預掛單" Or sRight = "市價單" Then
                Dim sRow() As String = GetSplitMsg(sar(3)).Split("、")
                GetSystemMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                "執行項目 : " & GetSplitMsg(sar(2)) & vbCrLf &
                sar1(sar1.Count - 1) & vbCrLf &
                "------------------------" & vbCrLf &
                GetSplitMsg(sar(1)) & vbCrLf &
                sRow(0) & vbCrLf &
                sRow(1) & vbCrLf &
                sRow(2).Split("】")(0)
            ElseIf sLeft4 = "智慧停利" Or sLeft4 = "智能停損" Then
                ' For stop messages, the text before the first full-width comma holds the item
                ' name in its first four characters and the symbol-account key inside parentheses.
                ' For example, "智慧停利(X)，…" gives the key X.
                Dim sRow() As String = GetSplitMsg(sar(1)).Split("、")
                Dim sName As String = Strings.Left(str.Split("，")(0), 4)
                Dim sSymbAcc As String = str.Split("，")(0).Split("(")(1).Replace(")", "")
                Dim sMsg As String = If(sLeft4 = "智慧停利", "預估停利", "預估停損")
                ' The execution content is the last 【 segment with its 】 removed. The estimate
                ' label is chosen by which of the two prefixes matched.
                GetSystemMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                "執行項目 : " & sName & vbCrLf &
                "執行內容 : " & str.Split("【")(str.Split("【").Count - 1).Replace("】", "") & vbCrLf &
                "------------------------" & vbCrLf &
                "交易商品 : " & sSymbAcc & vbCrLf &
                sRow(0) & vbCrLf &
                sMsg & " : " & sRow(1).Split(":")(1).Trim
            ElseIf sRight6 = "【部位正確】" Or sRight6 = "【部位異常】" Then
                ' Position check results read three 、 items from sar(1) and turn the bracketed
                ' suffix into a plain 訊息 line.
                Dim sRow() As String = GetSplitMsg(sar(1)).Split("、")
                GetSystemMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                "------------------------" & vbCrLf &
                sRow(0) & vbCrLf &
                sRow(1) & vbCrLf &
                sRow(2) & vbCrLf &
                "訊息 : " & If(sRight6 = "【部位正確】", "部位正確", "部位異常")
            ElseIf sLeft6 = "更新智慧停利" Or sLeft6 = "更新智能停損" Then
                Dim sSymbAcc As String = str.Split("，")(0).Split("(")(1).Replace(")", "")
                ' Brackets are removed after the key is taken. 】 becomes a space so adjacent
                ' fields stay apart, and the text between the first and second full-width commas
                ' is shown.
                str = str.Replace("【", "").Replace("】", " ")
                GetSystemMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                "執行項目 : " & sLeft6 & vbCrLf &
                "------------------------" & vbCrLf &
                "交易商品 : " & sSymbAcc & vbCrLf &
                str.Split("，")(1)
            ElseIf sLeft4 = "已達目標" Then
                ' Needs at least three comma-separated parts. The third part is shown as a line,
                ' and the second part, with brackets removed, is the detail line.
                Dim sSymbAcc As String = str.Split("，")(0).Split("(")(1).Replace(")", "")
                GetSystemMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                    "執行項目 : " & "已達目標金額" & vbCrLf &
                    str.Split("，")(2) & vbCrLf &
                    "------------------------" & vbCrLf &
                    "交易商品 : " & sSymbAcc & vbCrLf &
                    str.Split("，")(1).Replace("【", "").Replace("】", " ")
            Else
                str = str.Replace("【", "").Replace("】", " ")
                GetSystemMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                "------------------------" & vbCrLf &
                "系統訊息 : " & str
            End If
        Catch ex As System.Exception

        End Try

    End Function
    ''' <summary>
    ''' Only messages ending in 【部位異常】 get the structured layout. The product name is the text after
    ''' the colon in the first 、 item of sar(1).
    ''' </summary>
    Public Function GetErrorMsgStr(str As String, itemName As String) As String
        GetErrorMsgStr = str
        Try
            Dim sRight As String = Strings.Right(str, 3)
            Dim sRight6 As String = Strings.Right(str, 6)
            Dim sar() As String = str.Split("【")
            Dim sar1() As String = str.Split("】")

            If sRight6 = "【部位異常】" Then
                Dim sRow() As String = GetSplitMsg(sar(1)).Split("、")
                GetErrorMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                    "------------------------" & vbCrLf &
                    "商品 : " & sRow(0).Split(":")(1).Trim() & vbCrLf &
                    sRow(1) & vbCrLf &
                    sRow(2) & vbCrLf &
                    "訊息 : 部位異常"
            Else
                str = str.Replace("【", "").Replace("】", " ")
                GetErrorMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf &
                    "------------------------" & vbCrLf &
                    "異常訊息 : " & str
            End If
        Catch ex As System.Exception

        End Try

    End Function
    ''' <summary>
    ''' Each 】 becomes a 、 separator, and the pieces are written in reverse with empty ones skipped.
    ''' For example, "【A】【B】" becomes "A、B、", which splits to A, B, "" and prints B, then A.
    ''' </summary>
    Public Function GetNormalMsgStr(Str As String, itemName As String) As String
        GetNormalMsgStr = Str
        Try
            Dim sar() As String = Str.Replace("【", "").Replace("】", "、").Split("、")
            If sar.Count >= 2 Then
                GetNormalMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf & "------------------------"
                For i = sar.Count - 1 To 0 Step -1
                    If sar(i) = "" Then
                    Else
                        GetNormalMsgStr = GetNormalMsgStr & vbCrLf & sar(i)
                    End If
                Next
            Else
                ' A string with no 、 and no 】 yields a single piece, so it is shown whole on one
                ' 訊號內容 line.
                Str = Str.Replace("【", "").Replace("】", " ")
                GetNormalMsgStr = "推播項目 : " & GetBracketLabel(itemName) & vbCrLf & "------------------------" & vbCrLf & "訊號內容 : " & Str
            End If
        Catch ex As System.Exception

        End Try
    End Function

    ''' <summary>
    ''' True only when dt_Msg holds exactly three rows with this text. Single quotes are doubled so
    ''' the text stays one string literal inside the Select filter expression.
    ''' </summary>
    Public Function GetMsgCountStatus(Msg As String) As Boolean
        Return dt_Msg.Select("推播訊息='" & Replace(Msg, "'", "''") & "'").Count = 3
    End Function
    Public Function GetMsgCount(Msg As String) As Short
        Return dt_Msg.Select("推播訊息='" & Replace(Msg, "'", "''") & "'").Count
    End Function
    ''' <summary>
    ''' Pending means rows whose APP column is 'Line' and whose 已傳送 column compares equal to
    ''' 'False'. MarkPendingLineNotificationsSent clears the same set.
    ''' </summary>
    Public Function GetMsgNeedSendCount() As Integer
        Return dt_List.Select("APP='Line' and 已傳送='False'").Count
    End Function
    ''' <summary>
    ''' Compares today's local date with a fixed cutoff. The cutoff day itself still returns True,
    ''' and any later day returns False.
    ''' </summary>
    Public Function ShouldContinue() As Boolean
        Dim targetDate As DateTime = New DateTime(2025, 3, 31)
        Dim currentDate As DateTime = DateTime.Today

        If currentDate > targetDate Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub BgWork_LineNotify_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BgWork_LineNotify.DoWork

    End Sub

    ''' <summary>
    ''' Takes the value after the first full-width or ASCII colon on lines containing each label,
    ''' and a later matching line overwrites an earlier one. It returns a summary if any one of the
    ''' three fields was found.
    ''' </summary>
    Public Function ParseTradeSummaryOld(msg As String) As String
        Dim symb As String = ""
        Dim price As String = ""
        Dim qty As String = ""

        Dim lines = msg.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        For Each line In lines
            If line.Contains("交易商品") Then
                symb = line.Split("："c, ":"c)(1).Trim()
            ElseIf line.Contains("觸發價格") Then
                price = line.Split("："c, ":"c)(1).Trim()
            ElseIf line.Contains("口數變化") Then
                qty = line.Split("："c, ":"c)(1).Trim()
                If qty = "" Then
                    qty = "0 → 0 (校正部位)"
                End If
            End If
        Next

        If symb <> "" OrElse price <> "" OrElse qty <> "" Then
            Return $"商品:{symb} 價:{price} 口:{qty}"
        End If

        Return ""
    End Function
    Public Function ParseTradeSummary(msg As String) As String
        Dim symb As String = ""
        Dim price As String = ""
        Dim qty As String = ""
        ' The type defaults to 訊號. The first pass checks only 推播項目 lines, and later checks
        ' overwrite earlier ones, so 異常 takes priority over 成交, which takes priority over 委託.
        Dim sType As String = "訊號"
        Dim lines = msg.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        For Each line In lines
            If line.Contains("推播項目") Then
                If line.Contains("委託") Then sType = "委託"
                If line.Contains("成交") Then sType = "成交"
                If line.Contains("異常") Then sType = "異常"
            End If
        Next

        ' 處理每行
        For Each line In lines
            ' Any line containing 商品, including 交易商品 and the 商品 line from GetErrorMsgStr, sets the
            ' symbol, and the last such line wins. This test runs first, so a line containing 商品
            ' never reaches the price or quantity checks.
            If line.Contains("交易商品") OrElse line.Contains("商品") Then
                ' Index 1 is the text between the first colon of either width and the next colon,
                ' if there is one.
                symb = line.Split(New String() {"：", ":"}, StringSplitOptions.None)(1).Trim()
            ElseIf sType = "訊號" AndAlso line.Contains("觸發價格") Then
                price = line.Split(New String() {"：", ":"}, StringSplitOptions.None)(1).Trim()
            ElseIf sType = "訊號" AndAlso line.Contains("口數變化") Then
                qty = line.Split(New String() {"：", ":"}, StringSplitOptions.None)(1).Trim()
                If qty = "" Then
                    qty = "0 → 0 (校正部位)"
                End If

            ElseIf sType = "委託" AndAlso line.Contains("委託價格") Then
                price = line.Split(New String() {"：", ":"}, StringSplitOptions.None)(1).Trim()
            ElseIf sType = "委託" AndAlso line.Contains("委託數量") Then
                qty = line.Split(New String() {"：", ":"}, StringSplitOptions.None)(1).Trim() & "口"

            ElseIf sType = "成交" AndAlso line.Contains("成交價格") Then
                price = line.Split(New String() {"：", ":"}, StringSplitOptions.None)(1).Trim()
            ElseIf sType = "成交" AndAlso line.Contains("成交數量") Then
                qty = line.Split(New String() {"：", ":"}, StringSplitOptions.None)(1).Trim() & "口"

            ElseIf sType = "異常" AndAlso line.Contains("訊號") Then
                price = line.Split(New String() {"：", ":"}, StringSplitOptions.None)(1).Trim()
            ElseIf sType = "異常" AndAlso line.Contains("庫存") Then
                qty = line.Split(New String() {"：", ":"}, StringSplitOptions.None)(1).Trim()
            End If
        Next

        ' All three fields must be found or the result is an empty string. For example, 成交 with
        ' symbol X, price 100 and quantity 1 gives "成交 | X | $100 | 1口", where the $ is literal
        ' text before the interpolated price.
        If sType = "異常" AndAlso symb <> "" AndAlso price <> "" AndAlso qty <> "" Then
            Return $"{sType} | {symb} | 訊：{price} | 庫：{qty}【部位不一致】"
        ElseIf symb <> "" AndAlso price <> "" AndAlso qty <> "" Then
            Return $"{sType} | {symb} | ${price} | {qty}"
        End If

        Return ""
    End Function
    ''' <summary>
    ''' Returns the value after the colon on the first line containing the label, or an empty string
    ''' when no line has it. ParseStrategyGroup and ParseSystemStatus work the same way for their
    ''' labels.
    ''' </summary>
    Public Function ParseNickName(msg As String) As String
        Dim lines = msg.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each line In lines
            If line.Contains("帳戶暱稱") Then
                Return line.Split("："c, ":"c)(1).Trim()
            End If
        Next
        Return ""
    End Function
    Public Function ParseStrategyGroup(msg As String) As String
        Dim lines = msg.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each line In lines
            If line.Contains("策略群組") Then
                Return line.Split("："c, ":"c)(1).Trim()
            End If
        Next
        Return ""
    End Function
    Public Function ParseSystemStatus(msg As String) As String
        Dim lines = msg.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each line In lines
            If line.Contains("系統狀態") Then
                Return line.Split("："c, ":"c)(1).Trim()
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Returns the whole trimmed line, label included, instead of only the value. ParseErrorMsg and
    ''' ParseNoticeMsg do the same for their labels.
    ''' </summary>
    Public Function ParseSystemMsg(msg As String) As String
        Dim lines = msg.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each line In lines
            If line.Contains("系統訊息") Then
                Return line.Trim()
            End If
        Next
        Return ""
    End Function
    Public Function ParseErrorMsg(msg As String) As String
        Dim lines = msg.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each line In lines
            If line.Contains("異常訊息") Then
                Return line.Trim()
            End If
        Next
        Return ""
    End Function
    Public Function ParseNoticeMsg(msg As String) As String
        Dim lines = msg.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        For Each line In lines
            If line.Contains("推播狀態") Then
                Return line.Trim()
            End If
        Next
        Return ""
    End Function
    Public Sub MarkPendingLineNotificationsSent()
        Try

            ' Select returns an array snapshot, so changing 已傳送 inside the loop does not change
            ' which rows are visited.
            Dim drNews() As DataRow = dt_List.Select("APP='Line' and 已傳送='False'")
            For i = 0 To drNews.Count - 1
                drNews(i)("已傳送") = True
                drNews(i).EndEdit()
                ' AcceptChanges commits the edit, so the rows no longer count as modified and drop
                ' out of the pending filter that GetMsgNeedSendCount uses.
                drNews(i).AcceptChanges()
            Next
        Catch ex As System.Exception

        End Try
    End Sub


End Class

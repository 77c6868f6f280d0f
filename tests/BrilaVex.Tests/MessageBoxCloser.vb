Imports System.Windows.Forms

''' <summary>
''' UI 執行緒上的計時器：強制回應的訊息框（Guna2MessageDialog 替身的 MessageBox 等）開啟後記下內容並關閉。
''' 程式照常彈出訊息框（SetMessageDialog 在關閉後清除 isDialogOpen），測試不會卡在對話框上。
''' BrilaVex 與 FenvoDex 的測試共用這個檔案。
''' </summary>
Friend NotInheritable Class MessageBoxCloser
    ''' <summary>測試中自動關閉的訊息框（標題|內文），依出現順序；在 UI 執行緒上寫入。</summary>
    Friend Shared ReadOnly Messages As New List(Of String)
    ' 訊息框被這個計時器看到的次數：測試自己的處理常式（每 100 ms 檢查）先處理，第三次看到才由這裡關閉。
    ' 以次數而非時間計：畫面忙碌時兩次檢查之間可能超過 300 ms，其間測試的計時器還沒輪到
    Private Shared ReadOnly Sightings As New Dictionary(Of Form, Integer)
    ''' <summary>等著自己處理下一個強制回應視窗的測試處理常式數（CTTradingSetupTests.OnModal）；大於 0 時這裡不關閉訊息框。在 UI 執行緒上讀寫。</summary>
    Friend Shared Waiting As Integer

    ''' <summary>在 UI 執行緒上呼叫。</summary>
    Friend Shared Sub Start()
        ' A Windows Forms timer ticks on the thread that calls Start, so Messages and Sightings
        ' need no locking.
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' While a test handler waits, nothing is counted or closed.
                               If Waiting > 0 Then Return
                               ' Only visible modal forms that have a msgbox_text field count as
                               ' message boxes.
                               Dim open = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso MessageText(x) IsNot Nothing).ToList()
                               ' Forms no longer open are forgotten, so a form shown again starts
                               ' counting from zero.
                               For Each gone In Sightings.Keys.Except(open).ToList() : Sightings.Remove(gone) : Next
                               For Each m In open
                                   Sightings(m) = If(Sightings.ContainsKey(m), Sightings(m), 0) + 1
                                   ' A box is closed only on its third sighting, after two earlier
                                   ' ticks have seen it.
                                   If Sightings(m) < 3 Then Continue For
                                   Sightings.Remove(m)
                                   ' Title and body are recorded before Close, in the order the
                                   ' boxes are closed.
                                   Messages.Add(m.Text & "|" & MessageText(m))
                                   m.Close()
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Mono 的訊息框表單把內文放在 msgbox_text；不是訊息框時為 Nothing。</summary>
    Friend Shared Function MessageText(m As Form) As String
        Dim body = m.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        ' With no field, the form is not a message box and the result is Nothing. A field holding
        ' Nothing gives "", so the box still counts.
        Return If(body Is Nothing, Nothing, If(CStr(body.GetValue(m)), ""))
    End Function
End Class

Imports System.Windows.Forms

''' <summary>
''' UI 執行緒上的計時器：強制回應的訊息框（Guna2MessageDialog 替身的 MessageBox 等）開啟後記下內容並關閉。
''' 程式照常彈出訊息框（SetMessageDialog 在關閉後清除 isDialogOpen），測試不會卡在對話框上。
''' BrilaVex 與 FenvoDex 的測試共用這個檔案。
''' </summary>
Friend NotInheritable Class MessageBoxCloser
    ''' <summary>測試中自動關閉的訊息框（標題|內文），依出現順序；在 UI 執行緒上寫入。</summary>
    Friend Shared ReadOnly Messages As New List(Of String)
    ' 訊息框第一次被看到的時間：測試自己的處理常式（每 100 ms 檢查）先處理，開了 300 ms 以上才由這裡關閉
    Private Shared ReadOnly SeenAt As New Dictionary(Of Form, Date)

    ''' <summary>在 UI 執行緒上呼叫。</summary>
    Friend Shared Sub Start()
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim open = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso MessageText(x) IsNot Nothing).ToList()
                               For Each gone In SeenAt.Keys.Except(open).ToList() : SeenAt.Remove(gone) : Next
                               For Each m In open
                                   If Not SeenAt.ContainsKey(m) Then SeenAt(m) = Date.Now : Continue For
                                   If (Date.Now - SeenAt(m)).TotalMilliseconds < 300 Then Continue For
                                   SeenAt.Remove(m)
                                   Messages.Add(m.Text & "|" & MessageText(m))
                                   m.Close()
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Mono 的訊息框表單把內文放在 msgbox_text；不是訊息框時為 Nothing。</summary>
    Friend Shared Function MessageText(m As Form) As String
        Dim body = m.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Return If(body Is Nothing, Nothing, If(CStr(body.GetValue(m)), ""))
    End Function
End Class

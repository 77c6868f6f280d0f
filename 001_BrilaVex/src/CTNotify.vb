' A notification settings window edits the shared dt_Notify table, one row per notification target
' keyed by 序號. Rows come from the add button, from SetStrategyNotify syncing another row set, or
' from SetReBackup reloading the saved XML file. The close button and the online tutorial button
' save a copy of the table with every TokenID encrypted through NotifySecretStore; SetReBackup
' reverses this, so the live table holds plain tokens. Scroll bars are built once and refreshed
' through ScrollLifecycle, which also disposes them when the form is disposed.
Imports System.ComponentModel
Partial Public Class CTNotify
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the scroll helper's update and dispose callbacks, so refreshes can be requested and
    ''' cleanup runs once in CTNotify_Disposed.
    ''' </summary>
    Private ReadOnly ScrollLifecycle As New Guna2ScrollLifecycle()

    ''' <summary>
    ''' File name under the DB folder, used by both the save code and SetReBackup.
    ''' </summary>
    Public TextXML_Notify As String = "UserNotify"

    ''' <summary>
    ''' Set on load to the table's row count minus one, so an empty table gives -1.
    ''' </summary>
    Public NotifyCount As Int16 = 0
    ''' <summary>
    ''' Becomes True only in the Shown event, after loading has finished.
    ''' </summary>
    Public ActionGo As Boolean = False 'Form載入完成
    Public MoveStatus As Boolean = False 'Form載入完成

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub CTNotify_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = True
        ' Scroll bars are set up before the timer starts.
        EnsureScrollBars()
        '延遲指令，等待 Form1 完成後再啟用監聽
        NotifyCount = dt_Notify.Select.Count - 1
        Timer_NotifyCount.Start()
    End Sub

    Private Sub CTNotify_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ActionGo = True
    End Sub

    Private Sub EnsureScrollBars()
        ' When the form is loaded again, only a refresh is requested, so a second
        ' PanelScrollHelper is never created over the same panel.
        If ScrollBarsInitialized Then
            RequestScrollBarRefresh()
            Exit Sub
        End If

        vScrollHelper_Notify = New Guna.UI2.WinForms.Helpers.PanelScrollHelper(FlowLayoutPanel_Notify, Guna2VScrollBar_Notify, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_Notify.UpdateScrollBar(), Sub() vScrollHelper_Notify.Dispose())
        ScrollBarsInitialized = True
        ScrollLifecycle.RefreshNow()
    End Sub

    Private Sub RequestScrollBarRefresh()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub

    Private Sub FlowLayoutPanel_Notify_Resize(sender As Object, e As EventArgs) Handles FlowLayoutPanel_Notify.Resize
        RequestScrollBarRefresh()
    End Sub

    Private Sub CTNotify_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ScrollLifecycle.Dispose()
    End Sub

    Private Sub Btn_Close_Click(sender As Object, e As EventArgs) Handles Btn_BackPage.Click, Btn_Close.Click
        '呼叫關閉表單
        CloseFrom(True)
        ' A copy is encrypted so dt_Notify keeps plain tokens in memory. A null TokenID is
        ' encrypted as an empty string. If Protect returns Nothing for any row, the loop stops and
        ' nothing is written, so the earlier file stays as it was.
        Dim dtSnapshot As DataTable = dt_Notify.Copy()
        Dim canPersist As Boolean = True
        For Each row As DataRow In dtSnapshot.Rows
            Dim rawToken As String = If(row.IsNull("TokenID"), String.Empty, CStr(row("TokenID")))
            Dim encryptedToken As String = NotifySecretStore.Protect(rawToken)
            If encryptedToken Is Nothing Then
                canPersist = False
                Exit For
            End If
            row("TokenID") = encryptedToken
        Next
        If canPersist Then
            dtSnapshot.WriteXml(Application.StartupPath & "/DB/" & TextXML_Notify)
        End If

    End Sub

    Public Sub CloseFrom(OpacitySwitch As Boolean)

        If OpacitySwitch = True Then
            CTOpacityScreen.Hide()
        End If

        ' Opacity is set to 0 before hiding, so nothing of the form shows while it closes.
        Me.Opacity = 0
        Me.Hide()
        ' CTTrading is brought to the front only when no overlay is showing. With OpacitySwitch
        ' False and the overlay visible, it stays behind the overlay.
        If Not CTOpacityScreen.Visible Then
            CTTrading.SetBringToFront()
        End If

    End Sub

    Public Sub SetReBackup()
        ' If the file is missing, the current table is left as it is; otherwise it is cleared
        ' first, so loaded rows replace the old ones rather than being added to them.
        If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/" & TextXML_Notify) = True Then
            dt_Notify.Clear()
            dt_Notify.ReadXml(Application.StartupPath & "/DB/" & TextXML_Notify)

            For Each row As DataRow In dt_Notify.Rows
                Dim encryptedToken As String = If(row.IsNull("TokenID"), String.Empty, CStr(row("TokenID")))
                ' Each stored token is decrypted back in place, matching the encryption done when
                ' saving.
                row("TokenID") = NotifySecretStore.Unprotect(encryptedToken)
            Next
        End If
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim handleParam As System.Windows.Forms.CreateParams
            handleParam = MyBase.CreateParams
            ' Clears the WS_CLIPCHILDREN style bit from the window's creation parameters.
            handleParam.Style = handleParam.Style And Not &H2000000
            Return handleParam
        End Get
    End Property

    Private Sub Btn_GetLineToken_Click(sender As Object, e As EventArgs) Handles Btn_GetLineToken.Click, Btn_OnlineTeach.Click, Btn_GmailTeach.Click, Btn_UseStrategy.Click

        ' Branches on the control's Name, so renaming a button silently disables its branch.
        Select Case CType(sender, Guna.UI2.WinForms.Guna2Button).Name
            Case "Btn_GetLineToken"

                CloseFrom(True)
                CTActionCenter.SetActionCenter("TelegramChatID", "", "")

            Case "Btn_OnlineTeach"

                ' Saves the same way as the close button, before the tutorial page opens.
                Dim dtSnapshot As DataTable = dt_Notify.Copy()
                Dim canPersist As Boolean = True
                For Each row As DataRow In dtSnapshot.Rows
                    Dim rawToken As String = If(row.IsNull("TokenID"), String.Empty, CStr(row("TokenID")))
                    Dim encryptedToken As String = NotifySecretStore.Protect(rawToken)
                    If encryptedToken Is Nothing Then
                        canPersist = False
                        Exit For
                    End If
                    row("TokenID") = encryptedToken
                Next
                If canPersist Then
                    dtSnapshot.WriteXml(Application.StartupPath & "/DB/" & TextXML_Notify)
                End If

                Shell("explorer https://www.vendor-site.example/199792193427231tg3537323450.html", AppWinStyle.MinimizedFocus, False, -1)
            Case "Btn_GmailTeach"
                Shell("explorer https://tutorials.example/video-classroom/ep22-gmail-app-password/", AppWinStyle.MinimizedFocus, False, -1)
            Case "Btn_UseStrategy"
                CTTrading.SetRequset("簡訊設定")

        End Select

    End Sub

    Private Sub Guna2HtmlLabel66_Click(sender As Object, e As EventArgs) Handles Guna2HtmlLabel66.Click

        CloseFrom(True)
        CTActionCenter.SetActionCenter("TelegramChatID", "", "")

    End Sub

    Private Sub ImgBtn_Add_Click(sender As Object, e As EventArgs) Handles ImgBtn_Add.Click

        Dim newRow As DataRow
        newRow = dt_Notify.NewRow
        ' The key joins "yyyyMMdd" and "HHmmssfff", giving 17 digits accurate to the millisecond.
        newRow.Item("序號") = Now.ToString("yyyyMMdd") & Now.ToString("HHmmssfff")
        newRow.Item("ONOFF") = False
        newRow.Item("APP") = "Line"
        newRow.Item("NickName") = ""
        newRow.Item("TokenID") = ""
        newRow.Item("ChatID") = ""
        newRow.Item("系統") = False
        newRow.Item("訊號") = False
        newRow.Item("成交") = False
        newRow.Item("委託") = False
        newRow.Item("異常") = False

        dt_Notify.Rows.Add(newRow)

        ' Rows.Find needs 序號 to be the table's primary key; the row is fetched again by that key.
        SetCreateNotify_backImge(dt_Notify.Rows.Find(newRow.Item("序號")))

    End Sub

    Public Sub SetStrategyNotify(Notify() As DataRow)

        Dim addcount As Int16 = 0

        For i = 0 To Notify.Count - 1

            ' Rows whose 序號 already exists are skipped, so running the sync again adds no
            ' duplicates. New rows copy only the identity and token fields, with every switch off.
            If dt_Notify.Rows.Find(Notify(i).Item("序號")) IsNot Nothing Then Continue For

            'MyXmlData.dt_Notify是全域變數，變更數值等於變更所有連結的數值
            Dim newRow As DataRow
            newRow = dt_Notify.NewRow
            newRow.Item("序號") = Notify(i).Item("序號")
            newRow.Item("ONOFF") = False
            newRow.Item("APP") = Notify(i).Item("APP")
            newRow.Item("NickName") = Notify(i).Item("NickName")
            newRow.Item("TokenID") = Notify(i).Item("TokenID")
            newRow.Item("ChatID") = Notify(i).Item("ChatID")
            newRow.Item("系統") = False
            newRow.Item("訊號") = False
            newRow.Item("成交") = False
            newRow.Item("委託") = False
            newRow.Item("異常") = False

            dt_Notify.Rows.Add(newRow)

            SetCreateNotify_backImge(dt_Notify.Rows.Find(newRow.Item("序號")))
            addcount += 1
        Next

        ' With addcount 0 only the sync message is logged; with, for example, 3 new rows the count
        ' 3 is added to the message.
        CTTrading.Log_Add("系統", If(addcount = 0, "已同步管理平台簡訊設定", "已同步管理平台簡訊設定，【新增 : " & addcount & " 簡訊設定】"), True, True)

    End Sub

End Class

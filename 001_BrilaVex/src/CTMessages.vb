' Shows a DataTable of notices as a movable list of panels inside a flow panel, with a custom
' scroll bar kept in step by a lifecycle helper. SetNoticeDB hands in the table and starts a timer
' whose first tick draws every row. SetAddNewMsg draws a single row. Each panel and chip is named
' after the row's DateCode, so clicking a chip can find and delete both its row and its panel.
' Closing hides the form and may hide the screen mask. Once the form has been shown and
' SetMoveStatus has turned following on, dragging it also moves the mask and the trading form.
Imports Guna.UI2.WinForms
Imports Guna.UI2.WinForms.Helpers

Public Class CTMessages

    Private ReadOnly ScrollLifecycle As New Guna2ScrollLifecycle()
    ''' <summary>
    ''' Guards EnsureScrollBars so the helper is created and registered only once; later calls only
    ''' ask for a refresh.
    ''' </summary>
    Private ScrollBarsInitialized As Boolean

    Private vScrollHelper_Messages As PanelScrollHelper

#Region "變數集合"
    Private dt_Messages As DataTable

    ''' <summary>
    ''' Set only in Shown, so moves made while the form is still starting up never reposition the
    ''' mask or the trading form.
    ''' </summary>
    Private ActionGo As Boolean = False
    ''' <summary>
    ''' Mouse-down offset in the coordinates of whichever control was pressed; MouseMove subtracts
    ''' it to keep the grab point under the cursor.
    ''' </summary>
    Private mPoint As Point
    Private MoveStatus As Boolean = False

#End Region

#Region "滿版遮罩與表單邊框設定"
    Private Sub CTMessages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EnsureScrollBars()
    End Sub

    Private Sub CTMessages_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ActionGo = True

    End Sub

    ''' <summary>
    ''' On the first call this builds the scroll helper, registers its update and teardown actions
    ''' with the lifecycle, and refreshes at once; on every later call it only queues a refresh
    ''' through the lifecycle.
    ''' </summary>
    Private Sub EnsureScrollBars()
        If ScrollBarsInitialized Then
            RequestScrollBarRefresh()
            Return
        End If

        vScrollHelper_Messages = New PanelScrollHelper(FlowLayoutPanel_Messages, Guna2VScrollBar_Messages, True)
        ScrollLifecycle.Register(
            Sub() vScrollHelper_Messages.UpdateScrollBar(),
            Sub() vScrollHelper_Messages.Dispose()
        )

        ScrollBarsInitialized = True
        ScrollLifecycle.RefreshNow()
    End Sub

    Private Sub RequestScrollBarRefresh()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub

    Private Sub FlowLayoutPanel_Messages_Resize(sender As Object, e As EventArgs) Handles FlowLayoutPanel_Messages.Resize
        RequestScrollBarRefresh()
    End Sub

    Private Sub CTMessages_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Disposing the lifecycle here goes with the form, and the scroll helper's Dispose is
        ' passed as its teardown action.
        ScrollLifecycle.Dispose()
    End Sub

    Private Sub ImgBtn_Close_Click(sender As Object, e As EventArgs) Handles ImgBtn_Close.Click
        CloseFrom(True)
    End Sub

    ''' <summary>
    ''' Passing False leaves the mask as it was; while the mask stays visible, the trading form is
    ''' not brought to the front.
    ''' </summary>
    Public Sub CloseFrom(ByVal OpacitySwitch As Boolean)
        '表單遊標遮罩關閉
        If OpacitySwitch = True Then
            CTOpacityScreen.Hide()
        End If

        Opacity = 0
        Hide()

        '無其它呼叫遮罩顯示，才執行交易主頁的BringToFront
        If Not CTOpacityScreen.Visible Then
            CTTrading.SetBringToFront()
        End If

    End Sub

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim Result As CreateParams = MyBase.CreateParams
            ' And Not clears only that one bit from the base form's style and keeps every other
            ' bit unchanged.
            Result.Style = Result.Style And Not &H2000000
            Return Result
        End Get
    End Property

#End Region

#Region "訊息顯示設定"
    Public Sub SetNoticeDB(ByVal noticeTable As DataTable)
        dt_Messages = noticeTable

        ' Only more than 200 rows trips this, so 200 still draws. With 201 the table is emptied,
        ' the trading form is told, and the method returns before the timer starts, so nothing is
        ' drawn.
        If dt_Messages.Rows.Count > 200 Then
            dt_Messages.Clear()
            CTTrading.SetOverLimitMessagesClear()
            CTTrading.Log_Add("系統", "您的成交通知已超過上限(200筆)，系統自動清空所有訊息", True, False)
            Exit Sub
        End If

        ' Drawing waits for the first tick, and the tick stops the timer.
        Timer1.Start()

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Try
            ' Stopping first makes one SetNoticeDB draw the rows once. Select() with no filter
            ' returns the current rows, and an error on any row ends the loop and is logged.
            Timer1.Stop()
            Dim dr As DataRow() = dt_Messages.Select()

            For i As Integer = 0 To dr.Count - 1

                SetCreatObject_Notice(dr(i).Item("DateCode"), dr(i).Item("日期"), dr(i).Item("時間"), dr(i).Item("訊息"))
            Next
        Catch ex As Exception
            CTTrading.Log_Add("異常", "初始化訊息物件," & ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Rows.Find searches the table's primary key, so the table needs one. An unknown code draws
    ''' nothing, but the count below is still sent.
    ''' </summary>
    Public Sub SetAddNewMsg(ByVal noticeTable As DataTable, ByVal sDateCode As String)
        dt_Messages = noticeTable

        Dim dr As DataRow = dt_Messages.Rows.Find(sDateCode)

        If dr IsNot Nothing Then
            SetCreatObject_Notice(dr.Item("DateCode"), dr.Item("日期"), dr.Item("時間"), dr.Item("訊息"))
        End If

        '紀錄總訊息通知數量
        SetLoginSuccessNotifyCount(False)

    End Sub

    Public Sub SetLoginSuccessNotifyCount(ByVal SaveLog As Boolean)

        ' Select() skips rows marked deleted, so rows removed by SetDelNoteceDB no longer count.
        Dim dr1 As DataRow() = dt_Messages.Select()

        CTTrading.SetUpdatMessageCount(SaveLog, CShort(dr1.Count))

    End Sub

    ''' <summary>
    ''' Both names end with "_" and the DateCode. SetDelNotice takes the piece after the first
    ''' underscore, so a code that itself contains an underscore would be cut at it.
    ''' </summary>
    Public Sub SetCreatObject_Notice(ByVal NoticeDateCode As String, ByVal nDate As String, ByVal nTime As String, ByVal nMsg As String)
        Dim tmpNoticePanel As New Guna2Panel
        Dim tmpNoticeImage As New Guna2CirclePictureBox
        Dim tmpNoticeDate As New Guna2HtmlLabel
        Dim tmpNoticeMsg As New Guna2Chip

        With tmpNoticePanel
            .Name = "NoticePn_" & NoticeDateCode
            .Width = 282
            .Height = 57
            .BorderRadius = 0
            .FillColor = Color.FromArgb(212, 215, 224)
            .CustomBorderColor = Color.FromArgb(193, 200, 207)
            .CustomBorderThickness = New Padding(0, 0, 0, 1)
        End With
        ' The panel joins the flow panel before its children are built, so panels appear in the
        ' order they are created.
        FlowLayoutPanel_Messages.Controls.AddRange(New Control() {tmpNoticePanel})

        With tmpNoticeImage
            .Image = My.Resources.messenger_fill_48_y
            .Width = 48
            .Height = 48
            .Location = New Point(4, 5)
        End With

        With tmpNoticeDate
            .Text = nDate & " " & nTime
            .AutoSize = False
            .ForeColor = Color.FromArgb(202, 164, 82)
            .Font = New Font("Segoe UI", 9, FontStyle.Bold)
            .TextAlignment = ContentAlignment.TopLeft
            .IsSelectionEnabled = False
            .Width = 227
            .Height = 17
            .Location = New Point(56, 9)
        End With

        With tmpNoticeMsg
            .Name = "NoticeChip_" & NoticeDateCode
            .Font = New Font("微軟正黑體", 9, FontStyle.Bold)
            .ForeColor = Color.FromArgb(125, 137, 149)
            .Text = nMsg
            .TextAlign = HorizontalAlignment.Left
            .TextOffset = New Point(-5, 0)
            .FillColor = Color.FromArgb(212, 215, 224)
            .BorderColor = Color.FromArgb(212, 215, 224)
            .Width = 224
            .Height = 26
            .Location = New Point(57, 25)
            ' A click on the message chip is the only way to delete one notice.
            AddHandler tmpNoticeMsg.Click, AddressOf SetDelNotice
        End With

        tmpNoticePanel.Controls.AddRange(New Control() {tmpNoticeImage, tmpNoticeDate, tmpNoticeMsg})

        '***api hover text display start***
        Dim tip As New Guna2HtmlToolTip

        tip.SetToolTip(tmpNoticeMsg, nMsg)

        tip.SetToolTip(tmpNoticeImage, nMsg)

        tip.SetToolTip(tmpNoticeDate, nMsg)

        tip.SetToolTip(tmpNoticePanel, nMsg)
        '***api hover text display end***

        ' The tooltip and the two fonts belong to this panel alone, so they go when it is disposed.
        Dim dateFont = tmpNoticeDate.Font, msgFont = tmpNoticeMsg.Font
        AddHandler tmpNoticePanel.Disposed, Sub()
                                                tip.Dispose()
                                                dateFont.Dispose()
                                                msgFont.Dispose()
                                            End Sub

    End Sub

    Public Sub SetDelNotice(sender As Object, e As EventArgs)
        Try

            ' A sender that is not a chip makes the cast throw, which is caught and logged.
            Dim tmpChip As Guna2Chip = CType(sender, Guna2Chip)

            '刪除訊息物件
            CTTrading.SetMessagesTable_Del(tmpChip.Name.Split("_")(1))

            '移除資料
            SetDelNoteceDB(tmpChip.Name.Split("_")(1))
        Catch ex As Exception
            CTTrading.Log_Add("異常", "委派刪除訊息物件," & ex.Message, True, True)
        End Try

    End Sub

    Private Sub Messages_ClearAll_Click(sender As Object, e As EventArgs) Handles Messages_ClearAll.Click
        Try

            ' The form is closed before anything is deleted, so the list is never seen half
            ' emptied.
            CloseFrom(True)

            '刪除所有訊息
            CTTrading.SetMessagesTable_Clear()

            '清空所有訊息物件
            For i As Integer = FlowLayoutPanel_Messages.Controls.Count - 1 To 0 Step -1
                FlowLayoutPanel_Messages.Controls(i).Dispose()
            Next
            FlowLayoutPanel_Messages.Controls.Clear()

        Catch ex As Exception
            CTTrading.Log_Add("異常", "訊息全部刪除程序," & ex.Message, True, True)
        End Try

    End Sub

    Public Sub SetDelNoteceDB(ByVal sCode As String)

        Dim dr As DataRow = dt_Messages.Rows.Find(sCode)

        If dr IsNot Nothing Then
            ' Delete marks the row deleted, so Select() no longer returns it; a row added but not
            ' yet accepted is removed outright.
            dr.Delete()
            dr.EndEdit()
        End If

        '同時移除UI物件
        Dim pn As Control = FlowLayoutPanel_Messages.Controls("NoticePn_" & sCode)
        ' A name that is not found leaves the collection unchanged, and pn is then Nothing.
        FlowLayoutPanel_Messages.Controls.RemoveByKey("NoticePn_" & sCode)
        If pn IsNot Nothing Then
            ' Deferred so the chip whose Click started this is not disposed inside its own handler.
            If IsHandleCreated Then
                BeginInvoke(New MethodInvoker(AddressOf pn.Dispose))
            Else
                pn.Dispose()
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' One handler serves three controls, and e.X and e.Y are relative to whichever control was
    ''' pressed.
    ''' </summary>
    Private Sub Guna2Panel23_MouseDown(sender As Object, e As MouseEventArgs) Handles Guna2Panel23.MouseDown, Messages_Count.MouseDown, FlowLayoutPanel_Messages.MouseDown


        mPoint = New Point(e.X, e.Y)

        '置頂表單
        CTTrading.BringToFront()
    End Sub

    Private Sub Guna2Panel23_MouseMove(sender As Object, e As MouseEventArgs) Handles Messages_Count.MouseMove, Guna2Panel23.MouseMove, FlowLayoutPanel_Messages.MouseMove
        If e.Button = MouseButtons.Left Then
            ' Pressing at (10,5) and moving to (15,8) shifts the form by (5,3).
            Me.Location = New Point(Me.Location.X + e.X - mPoint.X, Me.Location.Y + e.Y - mPoint.Y)
        End If
    End Sub

    Private Sub CTMessages_Move(sender As Object, e As EventArgs) Handles Me.Move
        If Not ActionGo Then Exit Sub '啟動未完成，則跳出
        If Not MoveStatus Then Exit Sub  '滾軸停靠狀態為關閉，則跳出

        ' With the trading form 1000 wide and this form at (900,200), the mask goes to (900-666,
        ' 200-71) = (234,129). The trading form is then placed at the same point.
        CTOpacityScreen.Location = New Point(Me.Location.X - (CTTrading.Width - 334), Me.Location.Y - 71)
        CTTrading.Location = CTOpacityScreen.Location

    End Sub

    ''' <summary>
    ''' Turns on or off whether moving this form drags the mask and the trading form with it.
    ''' </summary>
    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub

End Class

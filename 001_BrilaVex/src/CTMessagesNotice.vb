' Shows a movable window that lists notices as one panel per row of a DataTable that the CTTrading
' form owns. SetNoticeDB loads the table and builds every panel on the next Timer1 tick, and
' SetAddNewMsg adds a single panel for a row found by key. Clicking a notice either opens the
' report reply center on the login form or deletes the notice from CTTrading's table, from the
' local table and from the screen. Dragging the window moves CTOpacityScreen and CTTrading with
' it, but only after Shown and once SetMoveStatus(True) has been called.
Option Explicit On
Imports Guna.UI2.WinForms.Helpers

Public Class CTMessagesNotice
    ''' <summary>
    ''' Holds the scroll helper's refresh and dispose callbacks, so refreshes can be requested at
    ''' any time and the helper is disposed when this form is disposed.
    ''' </summary>
    Private ReadOnly ScrollLifecycle As New Guna2ScrollLifecycle
    Private ScrollBarsInitialized As Boolean
    Private vScrollHelper_MessagesNotice As PanelScrollHelper
    Private dt_MessagesNotice As DataTable
    Private ActionGo As Boolean = False
    Private mPoint As Point
    Private MoveStatus As Boolean = False

    Private Sub CTMessagesNotice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EnsureScrollBars()
    End Sub

    Private Sub CTMessagesNotice_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ActionGo = True
    End Sub

    ''' <summary>
    ''' The first call creates the helper and registers it, then refreshes at once; later calls only
    ''' request a refresh through the lifecycle object.
    ''' </summary>
    Private Sub EnsureScrollBars()
        If ScrollBarsInitialized Then
            RequestScrollBarRefresh()
            Return
        End If

        vScrollHelper_MessagesNotice = New PanelScrollHelper(FlowLayoutPanel_MessagesNotice, Guna2VScrollBar_MessagesNotice, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_MessagesNotice.UpdateScrollBar(), Sub() vScrollHelper_MessagesNotice.Dispose())
        ScrollBarsInitialized = True
        ScrollLifecycle.RefreshNow()
    End Sub

    Private Sub RequestScrollBarRefresh()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub

    Private Sub FlowLayoutPanel_MessagesNotice_Resize(sender As Object, e As EventArgs) Handles FlowLayoutPanel_MessagesNotice.Resize
        RequestScrollBarRefresh()
    End Sub

    Private Sub CTMessagesNotice_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ScrollLifecycle.Dispose()
    End Sub

    Private Sub ImgBtn_Close_Click(sender As Object, e As EventArgs) Handles ImgBtn_Close.Click
        CloseFrom(True)
    End Sub

    ''' <summary>
    ''' When OpacitySwitch is False the overlay stays visible, and CTTrading is brought to the front
    ''' only if the overlay is already hidden.
    ''' </summary>
    Sub CloseFrom(OpacitySwitch As Boolean)
        If OpacitySwitch Then CTOpacityScreen.Hide()
        Opacity = 0
        Hide()

        If CTOpacityScreen.Visible = False Then
            CTTrading.SetBringToFront()
        End If
    End Sub

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp = MyBase.CreateParams
            ' Clears the WS_CLIPCHILDREN bit, so the form's own painting is no longer clipped away
            ' from its child controls' areas.
            cp.Style = cp.Style And Not &H2000000 '&H2000000/WS_CLIPCHILDREN
            Return cp
        End Get
    End Property

    Sub SetNoticeDB(noticeTable As DataTable)
        dt_MessagesNotice = noticeTable

        ' At 201 rows or more the table is emptied and nothing is built; at 200 or fewer the
        ' panels are built on the next Timer1 tick.
        Select Case dt_MessagesNotice.Rows.Count > 200
            Case True
                dt_MessagesNotice.Clear()
                CTTrading.SetOverLimitMessagesNoticeClear()
                CTTrading.Log_Add("系統", "您的異常通知已超過上限(200筆)，系統自動清空所有訊息", True, False)
            Case False
                Timer1.Start()
        End Select
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            ' Stops the timer first, so each Start builds the list only once; an exception logs
            ' and skips the rows that remain.
            Timer1.Stop()
            Dim rowSelected As DataRow() = dt_MessagesNotice.Select()

            For i As Integer = 0 To rowSelected.Count - 1
                SetCreatObject_Notice(rowSelected(i)("DateCode"), rowSelected(i)("日期"), rowSelected(i)("時間"), rowSelected(i)("訊息"), GetReferenceId(rowSelected(i)))
            Next

        Catch ex As Exception
            CTTrading.Log_Add("異常", "初始化異常訊息物件," & ex.Message, True, True)
        End Try
    End Sub

    Sub SetAddNewMsg(noticeTable As DataTable, sDateCode As String)
        dt_MessagesNotice = noticeTable

        ' Rows.Find searches by primary key, so the table must have one; an unknown code adds no
        ' panel but still updates the count.
        Dim row = dt_MessagesNotice.Rows.Find(sDateCode)
        If row IsNot Nothing Then
            SetCreatObject_Notice(row("DateCode"), row("日期"), row("時間"), row("訊息"), GetReferenceId(row))
        End If

        SetLoginSuccessNotifyCount(False)
    End Sub

    Private Shared Function GetReferenceId(row As DataRow) As String
        ' Returns an empty string when the column is absent or null, and an empty reference makes
        ' SetDelNotice delete the notice instead of opening it.
        If row Is Nothing OrElse row.Table Is Nothing OrElse row.Table.Columns.Contains("ReferenceId") = False OrElse row.IsNull("ReferenceId") Then
            Return String.Empty
        End If

        Return CType(row("ReferenceId"), String)
    End Function

    Sub SetLoginSuccessNotifyCount(SaveLog As Boolean)
        ' Select() with no filter returns only current rows, so rows marked deleted by
        ' SetDelNoteceDB are not counted.
        Dim rowSelected As DataRow() = dt_MessagesNotice.Select()
        CTTrading.SetUpdatMessageNoticeCount(SaveLog, rowSelected.Count)
    End Sub

    Sub SetCreatObject_Notice(NoticeDateCode As String, nDate As String, nTime As String, nMsg As String, Optional referenceId As String = "")
        Dim NoticePn As New Guna.UI2.WinForms.Guna2Panel
        Dim PicBox As New Guna.UI2.WinForms.Guna2CirclePictureBox
        Dim NoticeLabel_DateTime As New Guna.UI2.WinForms.Guna2HtmlLabel
        Dim NoticeChip As New Guna.UI2.WinForms.Guna2Chip

        With NoticePn
            ' The "NoticePn_" and "NoticeChip_" prefixes plus the code are how SetDelNotice and
            ' SetDelNoteceDB find this notice later.
            .Name = "NoticePn_" & NoticeDateCode
            .Width = 282
            .Height = 57
            .BorderRadius = 0
            .FillColor = Color.FromArgb(212, 215, 224)
            .CustomBorderColor = Color.FromArgb(193, 200, 207)
            .CustomBorderThickness = New Padding(0, 0, 0, 1)
        End With
        FlowLayoutPanel_MessagesNotice.Controls.AddRange({NoticePn})

        With PicBox
            .Image = My.Resources.error_warning_fill48_y
            .Width = 48
            .Height = 48
            .Location = New Point(4, 5)
        End With

        With NoticeLabel_DateTime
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

        With NoticeChip
            .Name = "NoticeChip_" & NoticeDateCode
            ' The chip's Tag holds the reference id, which SetDelNotice reads to decide between
            ' opening a report and deleting.
            .Tag = referenceId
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
            AddHandler .Click, AddressOf SetDelNotice
        End With

        NoticePn.Controls.AddRange({PicBox, NoticeLabel_DateTime, NoticeChip})

        'set ToolTip
        Dim mToolTip As New Guna.UI2.WinForms.Guna2HtmlToolTip
        mToolTip.SetToolTip(NoticeChip, nMsg)
        mToolTip.SetToolTip(PicBox, nMsg)
        mToolTip.SetToolTip(NoticeLabel_DateTime, nMsg)
        mToolTip.SetToolTip(NoticePn, nMsg)
        ' The panel's Tag keeps the tooltip so DisposeNoticePanel can dispose it together with the
        ' panel.
        NoticePn.Tag = mToolTip
    End Sub

    Private Sub DisposeNoticePanel(pn As Control)
        ' Fonts are collected before the panel is disposed and are disposed after it, so no live
        ' control is left using a disposed font; the picture box image is not collected.
        Dim ownedFonts As New List(Of Font)
        For Each c As Control In pn.Controls
            If TypeOf c Is Guna.UI2.WinForms.Guna2HtmlLabel OrElse TypeOf c Is Guna.UI2.WinForms.Guna2Chip Then ownedFonts.Add(c.Font)
        Next
        Dim tip = TryCast(pn.Tag, IDisposable)
        If tip IsNot Nothing Then tip.Dispose()
        pn.Dispose()
        For Each f In ownedFonts
            f.Dispose()
        Next
    End Sub

    Sub SetDelNotice(sender As Object, e As EventArgs)
        Try
            Dim Chip As Guna.UI2.WinForms.Guna2Chip = CType(sender, Guna.UI2.WinForms.Guna2Chip)
            Dim referenceId As String = TryCast(Chip.Tag, String)
            ' With a reference id and an open login form, this closes the window but keeps the
            ' overlay, opens the reply center and returns without deleting the notice.
            If Not String.IsNullOrWhiteSpace(referenceId) Then
                Dim loginForm = Application.OpenForms.OfType(Of CTLogin)().FirstOrDefault()
                If loginForm IsNot Nothing AndAlso Not loginForm.IsDisposed Then
                    CloseFrom(False)
                    loginForm.OpenHostReportReplyCenter(referenceId)
                    Return
                End If
            End If

            '先刪除相對應 Table 對象
            CTTrading.SetMessagesNoticeTable_Del(Chip.Name.Split("_")(1))
            '連DB一併刪除
            SetDelNoteceDB(Chip.Name.Split("_")(1))
        Catch ex As Exception
            CTTrading.Log_Add("異常", "委派刪除異常訊息物件," & ex.Message, True, True)
        End Try
    End Sub

    Private Sub MessagesNotice_ClearAll_Click(sender As Object, e As EventArgs) Handles MessagesNotice_ClearAll.Click
        Try
            CloseFrom(True)
            CTTrading.SetMessagesNoticeTable_Clear()
            ' The controls are copied to a list before Clear, because Clear detaches them and the
            ' list is still needed to dispose each one.
            Dim noticePanels = FlowLayoutPanel_MessagesNotice.Controls.Cast(Of Control)().ToList()
            FlowLayoutPanel_MessagesNotice.Controls.Clear()
            For Each pn In noticePanels
                DisposeNoticePanel(pn)
            Next
        Catch ex As Exception
            CTTrading.Log_Add("異常", "異常訊息全部刪除程序," & ex.Message, True, True)
        End Try
    End Sub

    Sub SetDelNoteceDB(sCode As String)
        Dim Row = dt_MessagesNotice.Rows.Find(sCode)
        If Row IsNot Nothing Then
            ' Delete marks the row as deleted, or removes it if it was only added, and this drops
            ' it from later Select() counts.
            Row.Delete()
            Row.EndEdit()
        End If

        Dim noticePanel = FlowLayoutPanel_MessagesNotice.Controls("NoticePn_" & sCode)
        FlowLayoutPanel_MessagesNotice.Controls.RemoveByKey("NoticePn_" & sCode)
        If noticePanel IsNot Nothing Then
            ' Disposal is deferred with BeginInvoke because this can run inside the chip's own
            ' Click handler, and the panel is disposed once that handler returns.
            If IsHandleCreated Then
                BeginInvoke(Sub() DisposeNoticePanel(noticePanel))
            Else
                DisposeNoticePanel(noticePanel)
            End If
        End If
    End Sub

    Private Sub Guna2Panel23_MouseDown(sender As Object, e As MouseEventArgs) Handles Guna2Panel23.MouseDown, MessagesNotice_Count.MouseDown, FlowLayoutPanel_MessagesNotice.MouseDown
        ' Records where the press happened, in the clicked control's coordinates, as the offset
        ' that the drag keeps.
        mPoint = New Point(e.X, e.Y)
        CTTrading.BringToFront()
    End Sub

    Private Sub Guna2Panel23_MouseMove(sender As Object, e As MouseEventArgs) Handles Guna2Panel23.MouseMove, MessagesNotice_Count.MouseMove, FlowLayoutPanel_MessagesNotice.MouseMove
        If e.Button = MouseButtons.Left Then
            ' The form moves by the cursor's offset from the press point, e.g. a press at (10,5)
            ' and a move to (15,8) shift it by (5,3).
            Me.Location = New Point((Me.Location.X + e.X) - mPoint.X, (Me.Location.Y + e.Y) - mPoint.Y)
        End If
    End Sub

    Private Sub CTMessagesNotice_Move(sender As Object, e As EventArgs) Handles Me.Move
        If ActionGo = False Then Exit Sub
        If MoveStatus = False Then Exit Sub

        ' Keeps both forms aligned to this one, e.g. Location (1000,171) with CTTrading.Width 1334
        ' places them at (0,100).
        CTOpacityScreen.Location = New Point(Location.X - (CTTrading.Width - 334), Location.Y - 71)
        CTTrading.Location = CTOpacityScreen.Location
    End Sub

    Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub

End Class

''' <summary>
''' Shows a shortcut panel of toggle buttons that mirror saved My.Settings flags and push each
''' change back to settings, to CTTrading's log and, for some toggles, to CTTrading's UI. On load
''' the scroll helper is created once and the buttons are filled from settings. Clicks are handled
''' by one shared handler that branches on the button name. Moving the form drags CTOpacityScreen
''' and CTTrading with it, but only after Shown has fired and the caller has enabled this with
''' SetMoveStatus.
''' </summary>
Public Class CTShortCut
    Private ReadOnly ScrollLifecycle As New Guna2ScrollLifecycle()
    Private ScrollBarsInitialized As Boolean
    Private vScrollHelper_Shortcut As Guna.UI2.WinForms.Helpers.PanelScrollHelper
    ''' <summary>
    ''' Set only in Shown, so Move events raised while the form is still loading or being positioned
    ''' are ignored.
    ''' </summary>
    Private ActionGo As Boolean = False
    ''' <summary>
    ''' Second gate for the Move handler; it is changed only from outside through SetMoveStatus.
    ''' </summary>
    Private MoveStatus As Boolean = False
    Private Sub CTShortCut_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EnsureScrollBars()
        SetBtnSet()
    End Sub
    Private Sub CTShortCut_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ActionGo = True
    End Sub
    ''' <summary>
    ''' Copies each saved flag onto its button so the panel matches settings. The
    ''' Hide_SimulationSwitch setting has no ShortCut_ prefix like the others.
    ''' </summary>
    Public Sub SetBtnSet()
        Btn_AutoTrading.Checked = My.Settings.ShortCut_AutoTrading
        Btn_AutoSync.Checked = My.Settings.ShortCut_AutoSync
        Btn_TradTimeNotice.Checked = My.Settings.ShortCut_TradTimeNotice
        Btn_QtyErrorNotice.Checked = My.Settings.ShortCut_QtyErrorNotice
        Btn_NotDisturb.Checked = My.Settings.ShortCut_NotDisturb
        Btn_NotDisturb_Holiday.Checked = My.Settings.ShortCut_NotDisturb_Holiday
        Btn_StartTrading.Checked = My.Settings.ShortCut_StartNotice
        Btn_StopTrading.Checked = My.Settings.ShortCut_StopNotice
        Btn_Ring_Error.Checked = My.Settings.ShortCut_Ring_Error
        Btn_Ring_Deal.Checked = My.Settings.ShortCut_Ring_Deal
        Btn_TotalStatusSwitch.Checked = My.Settings.ShortCut_TotalStatus
        Btn_Hide_SimulationSwitch.Checked = My.Settings.Hide_SimulationSwitch
        Btn_LoginOutNotice.Checked = My.Settings.ShortCut_LoginOutNotice
    End Sub
    ''' <summary>
    ''' The first call builds the scroll helper and registers its update and dispose callbacks with
    ''' ScrollLifecycle, then refreshes at once. Later calls only queue a refresh, so the helper is
    ''' never created twice.
    ''' </summary>
    Private Sub EnsureScrollBars()
        If ScrollBarsInitialized Then
            RequestScrollBarRefresh()
            Return
        End If

        vScrollHelper_Shortcut = New Guna.UI2.WinForms.Helpers.PanelScrollHelper(FlowLayoutPanel_ShortCut, Guna2VScrollBar_Shortcut, True)
        ScrollLifecycle.Register(Sub() vScrollHelper_Shortcut.UpdateScrollBar(), Sub() vScrollHelper_Shortcut.Dispose())
        ScrollBarsInitialized = True
        ScrollLifecycle.RefreshNow()
    End Sub

    Private Sub RequestScrollBarRefresh()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub
    Private Sub FlowLayoutPanel_ShortCut_Resize(sender As Object, e As EventArgs) Handles FlowLayoutPanel_ShortCut.Resize
        RequestScrollBarRefresh()
    End Sub
    ''' <summary>
    ''' Releasing the lifecycle here covers the dispose callback registered in EnsureScrollBars.
    ''' </summary>
    Private Sub CTShortCut_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ScrollLifecycle.Dispose()
    End Sub
    Private Sub ImgBtn_Close_Click(sender As Object, e As EventArgs) Handles ImgBtn_Close.Click
        ' Unchecks the trading window's shortcut toggle so it no longer shows the panel as open
        ' once it is hidden.
        CTTrading.Btn_ShortCut.Checked = False
        CloseFrom(True)
    End Sub
    ''' <summary>
    ''' Sets opacity to 0 and hides the form. The overlay is hidden only when OpacitySwitch is True.
    ''' CTTrading is brought forward only if the overlay is not visible afterwards, so a False call
    ''' with the overlay showing leaves z-order unchanged.
    ''' </summary>
    Public Sub CloseFrom(OpacitySwitch As Boolean)
        If OpacitySwitch Then
            CTOpacityScreen.Hide()
        End If
        Opacity = 0
        Hide()

        If Not CTOpacityScreen.Visible Then CTTrading.SetBringToFront()
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Clears the WS_CLIPCHILDREN style bit (0x02000000), so the form's own painting is not
            ' clipped around its child controls.
            cp.Style = cp.Style And Not &H2000000
            Return cp
        End Get
    End Property
    ''' <summary>
    ''' A single handler serves every toggle. It casts sender to a tile button and reads Checked as
    ''' it stands when Click fires. Most branches save the flag and log an enable or disable message
    ''' chosen by that state.
    ''' </summary>
    Private Sub Btn_AutoTrading_Click(sender As Object, e As EventArgs) Handles Btn_NotDisturb_Holiday.Click, Btn_Hide_SimulationSwitch.Click, Btn_LoginOutNotice.Click, Btn_TotalStatusSwitch.Click, Btn_winMin.Click, Btn_Ring_Deal.Click, Btn_QtyErrorNotice.Click, Btn_Ring_Error.Click, Btn_AutoTrading.Click, Btn_StartTrading.Click, Btn_StopTrading.Click, Btn_TradTimeNotice.Click, Btn_AutoSync.Click, Btn_NotDisturb.Click
        Dim btn As Guna.UI2.WinForms.Guna2TileButton = sender
        Select Case btn.Name
            Case "Btn_AutoTrading"
                My.Settings.ShortCut_AutoTrading = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "系統登入完畢，恢復上次關閉前交易狀態", False, True)
            Case "Btn_AutoSync"
                My.Settings.ShortCut_AutoSync = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "開啟交易按鈕後比對訊號與部位狀態，當部位不一致時自動補單(僅執行一次初始部位校正)", False, True)
            Case "Btn_TradTimeNotice"
                My.Settings.ShortCut_TradTimeNotice = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "交易時段內未開啟交易簡訊提醒功能", False, True)
            Case "Btn_QtyErrorNotice"
                My.Settings.ShortCut_QtyErrorNotice = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "API庫存與訊號不一致簡訊提醒功能", False, True)
            Case "Btn_NotDisturb"
                My.Settings.ShortCut_NotDisturb = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "勿擾模式停止所有簡訊通知與鈴聲提醒功能", False, True)
            Case "Btn_NotDisturb_Holiday"
                My.Settings.ShortCut_NotDisturb_Holiday = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "非交易時段勿擾模式將停止所有簡訊通知與鈴聲提醒功能", False, True)
            Case "Btn_StartTrading"
                My.Settings.ShortCut_StartNotice = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "開啟交易簡訊提醒功能", False, True)
            Case "Btn_StopTrading"
                My.Settings.ShortCut_StopNotice = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "關閉交易簡訊提醒功能", False, True)
            Case "Btn_Ring_Error"
                My.Settings.ShortCut_Ring_Error = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "異常訊息鈴聲提醒功能", False, True)
            Case "Btn_Ring_Deal"
                My.Settings.ShortCut_Ring_Deal = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "成交訊息鈴聲提醒功能", False, True)
            ' The minimize button saves nothing. It closes this panel with its overlay and
            ' minimizes the trading window.
            Case "Btn_winMin"
                CloseFrom(True)
                CTTrading.WindowState = FormWindowState.Minimized
            Case "Btn_TotalStatusSwitch"
                My.Settings.ShortCut_TotalStatus = btn.Checked
                ' Besides saving the flag, this shows or hides CTTrading's status panel straight
                ' away, and its log call passes False as the last argument where the others pass
                ' True.
                CTTrading.Panel_TotalStatus.Visible = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【啟用】", "【停用】") + "部位狀態顯示功能", False, False)
            Case "Btn_Hide_SimulationSwitch"
                My.Settings.Hide_SimulationSwitch = btn.Checked
                CTTrading.SetSimulationSwitch(btn.Checked)
            Case "Btn_LoginOutNotice"
                My.Settings.ShortCut_LoginOutNotice = btn.Checked
                CTTrading.Log_Add("系統", If(btn.Checked, "【手動開啟】", "【手動關閉】") + "登入登出通知功能", False, True)
        End Select
    End Sub
    ''' <summary>
    ''' Colors the related notice white when the toggle is on and amber (255,186,0) when it is off.
    ''' It runs on every Checked change, including the ones SetBtnSet makes.
    ''' </summary>
    Private Sub Btn_AutoSync_CheckedChanged(sender As Object, e As EventArgs) Handles Btn_AutoSync.CheckedChanged, Btn_NotDisturb_Holiday.CheckedChanged
        Dim btn As Guna.UI2.WinForms.Guna2TileButton = sender
        Select Case btn.Name
            Case "Btn_AutoSync"
                NotificationPaint_AutoSync.ForeColor = If(btn.Checked, Color.White, Color.FromArgb(255, 186, 0))
            Case "Btn_NotDisturb_Holiday"
                NotificationPaint_Holiday.ForeColor = If(btn.Checked, Color.White, Color.FromArgb(255, 186, 0))
        End Select
    End Sub
    ''' <summary>
    ''' Clicking the header panel or label raises the trading window rather than this form.
    ''' </summary>
    Private Sub Guna2HtmlLabel40_MouseDown(sender As Object, e As MouseEventArgs) Handles Guna2Panel45.MouseDown, Guna2HtmlLabel40.MouseDown
        CTTrading.BringToFront()
    End Sub
    ''' <summary>
    ''' Keeps the overlay and trading window aligned to this panel. Example: with CTTrading.Width
    ''' 1200 and this form at (900,171), the overlay goes to (900−866, 171−71) = (34,100), and
    ''' CTTrading takes the same location.
    ''' </summary>
    Private Sub CTShortCut_Move(sender As Object, e As EventArgs) Handles Me.Move
        If ActionGo = False Then Exit Sub
        If MoveStatus = False Then Exit Sub

        CTOpacityScreen.Location = New Point(Location.X - (CTTrading.Width - 334), Location.Y - 71)
        CTTrading.Location = CTOpacityScreen.Location
    End Sub
    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub
End Class

Public Class CTRing
    ''' <summary>
    ''' Stays False until the form is first shown, so the Move handler ignores any position changes
    ''' made while the form is loading.
    ''' </summary>
    Dim ActionGo As Boolean = False  '--關閉按鈕作用註記

    '20240627
    Dim MoveStatus As Boolean = False   '位置搬移狀態

    Private Sub CTRing_Load(sender As Object, e As EventArgs) Handles Me.Load

        '設定按鈕狀態
        SetError_BtnStatus()
        ' The alert buttons are checked from the saved settings before the form is first
        ' displayed.
        SetDeal_BtnStatus()

    End Sub


    Private Sub CTRing_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ActionGo = True
    End Sub

    Public Sub SetError_BtnStatus()
        '異常
        Select Case My.Settings.Ring_Error_BtnStatus
            ' Setting values map 1 to stop, 2 to default and 3 to custom. Any other value checks
            ' no button in this group.
            Case 1
                Btn_Error_StopUse.Checked = True
            Case 2
                Btn_Error_Normal.Checked = True
            Case 3
                Btn_Error_Custom.Checked = True
                TB_Error_Path.Show()
        End Select

        TB_Error_Path.Text = My.Settings.Ring_Error_Path
        ' The Show call above is overridden here, so the path box is visible only when the status
        ' is exactly 3.
        TB_Error_Path.Visible = (My.Settings.Ring_Error_BtnStatus = 3)
    End Sub

    ''' <summary>
    ''' Works the same way as SetError_BtnStatus, but for the deal alert settings and the deal path
    ''' box.
    ''' </summary>
    Public Sub SetDeal_BtnStatus()
        '成交
        Select Case My.Settings.Ring_Deal_BtnStatus
            Case 1
                Btn_Deal_StopUse.Checked = True
            Case 2
                Btn_Deal_Normal.Checked = True
            Case 3
                Btn_Deal_Custom.Checked = True
                TB_Deal_Path.Show()
        End Select

        TB_Deal_Path.Text = My.Settings.Ring_Deal_Path
        TB_Deal_Path.Visible = (My.Settings.Ring_Deal_BtnStatus = 3)
    End Sub

    Private Sub Btn_BackPage_Click(sender As Object, e As EventArgs) Handles Btn_BackPage.Click
        CloseFrom(True)
    End Sub


    Public Sub CloseFrom(OpacitySwitch As Boolean)
        ' The overlay is hidden only when OpacitySwitch is True. If it stays visible, the trading
        ' window is not brought forward.
        If OpacitySwitch Then CTOpacityScreen.Hide()
        Me.Opacity = 0
        Me.Hide()
        If Not CTOpacityScreen.Visible Then
            CTTrading.SetBringToFront()
        End If
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' "And Not" clears only this one bit, so all other style flags from the base class are
            ' kept.
            cp.Style = cp.Style And Not &H2000000   '--移除 WS_CLIPCHILDREN 樣式
            Return cp
        End Get
    End Property

    '播放音效
    Public Sub SetPlayRing(type As String)
        ' Any exception from playback, such as a missing or invalid custom file, is silently
        ' ignored here.
        Try
            If My.Settings.ShortCut_NotDisturb Then Exit Sub
            If type = "Error" Then
                PlayRing_Error()
            Else
                PlayRing_Deal()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub PlayRing_Error()
        If Not My.Settings.ShortCut_Ring_Error Then Exit Sub '是否啟用音效警示【異常】
        ' Status 1, or any value other than 2 and 3, plays nothing. Background mode returns
        ' without waiting for the sound to finish.
        Select Case My.Settings.Ring_Error_BtnStatus
            Case 2  '預設
                My.Computer.Audio.Play(My.Resources.bb, AudioPlayMode.Background)
            Case 3  '自訂
                My.Computer.Audio.Play(My.Settings.Ring_Error_Path, AudioPlayMode.Background)
        End Select
    End Sub

    Public Sub PlayRing_Deal()
        If Not My.Settings.ShortCut_Ring_Deal Then Exit Sub '是否啟用音效警示【成交】
        ' Same rules as PlayRing_Error: status 2 plays the built-in resource, 3 plays the saved
        ' file, and anything else stays silent.
        Select Case My.Settings.Ring_Deal_BtnStatus
            Case 2  '預設
                My.Computer.Audio.Play(My.Resources.deal, AudioPlayMode.Background)
            Case 3  '自訂
                My.Computer.Audio.Play(My.Settings.Ring_Deal_Path, AudioPlayMode.Background)
        End Select
    End Sub

    ''' <summary>
    ''' One handler serves all six buttons and chooses the setting by control Name, so renaming a
    ''' button silently breaks its case. The sender must be a Guna2TileButton, or the cast throws.
    ''' </summary>
    Private Sub Btn_Error_StopUse_Click(sender As Object, e As EventArgs) Handles Btn_Deal_Normal.Click, Btn_Deal_StopUse.Click, Btn_Error_StopUse.Click, Btn_Error_Normal.Click, Btn_Error_Custom.Click, Btn_Deal_Custom.Click
        Dim SelectBtn As Guna.UI2.WinForms.Guna2TileButton = CType(sender, Guna.UI2.WinForms.Guna2TileButton)
        Select Case SelectBtn.Name
            Case "Btn_Error_StopUse"
                My.Settings.Ring_Error_BtnStatus = 1
            Case "Btn_Error_Normal"
                My.Settings.Ring_Error_BtnStatus = 2
            Case "Btn_Error_Custom"
                My.Settings.Ring_Error_BtnStatus = 3
                TB_Error_Path.Show()

            Case "Btn_Deal_StopUse"
                My.Settings.Ring_Deal_BtnStatus = 1
            Case "Btn_Deal_Normal"
                My.Settings.Ring_Deal_BtnStatus = 2
            Case "Btn_Deal_Custom"
                My.Settings.Ring_Deal_BtnStatus = 3
                TB_Deal_Path.Show()

        End Select

        ' Both boxes are recomputed from the settings, so choosing stop or default hides a path
        ' box that was shown before.
        TB_Error_Path.Visible = (My.Settings.Ring_Error_BtnStatus = 3)
        TB_Deal_Path.Visible = (My.Settings.Ring_Deal_BtnStatus = 3)

    End Sub

    '-------------------------【異常】開始--------------------------------

    Private Sub TB_Error_Path_IconRightClick(sender As Object, e As EventArgs) Handles TB_Error_Path.IconRightClick
        Try
            Dim openFilDiaLog = New OpenFileDialog()
            ' If the dialog is cancelled, both the text box and the saved path stay unchanged.
            Dim result As Boolean = openFilDiaLog.ShowDialog() = DialogResult.OK '開啟對話匡
            If result <> True Then
                Exit Sub
            End If
            TB_Error_Path.Text = openFilDiaLog.FileName '獲取檔案的路徑
            My.Settings.Ring_Error_Path = TB_Error_Path.Text
        Catch ex As Exception
            CTTrading.Log_Add("異常", "異常音效路徑設定程序，" & ex.Message, True, True)
        End Try

    End Sub

    Private Sub TB_Error_Path_IconLeftClick(sender As Object, e As EventArgs) Handles TB_Error_Path.IconLeftClick
        SetTickRing_Error()
    End Sub

    Public Sub SetTickRing_Error()
        '試聽異常音效
        Try
            ' The check is on the text box, but the saved setting is what gets played. The two
            ' stay equal because both load and the file picker set them together.
            If TB_Error_Path.Text = "" Then Exit Sub
            My.Computer.Audio.Play(My.Settings.Ring_Error_Path, AudioPlayMode.Background)
        Catch ex As Exception
            CTTrading.Log_Add("異常", "試聽異常音效程序，" & ex.Message, True, True)
        End Try

    End Sub

    Private Sub TB_Error_Path_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TB_Error_Path.KeyPress
        ' Blocking typed input means the path can only be changed through the file dialog.
        e.Handled = True '禁止鍵盤輸入
    End Sub

    '-------------------------【異常】結束--------------------------------


    '-------------------------【成交】開始--------------------------------

    Private Sub TB_Deal_Path_IconRightClick(sender As Object, e As EventArgs) Handles TB_Deal_Path.IconRightClick
        ' Mirrors the error path picker, but writes Ring_Deal_Path instead.
        Try
            Dim openFilDiaLog = New OpenFileDialog()
            Dim result As Boolean = openFilDiaLog.ShowDialog() = DialogResult.OK '開啟對話匡
            If result <> True Then
                Exit Sub
            End If
            TB_Deal_Path.Text = openFilDiaLog.FileName '獲取檔案的路徑
            My.Settings.Ring_Deal_Path = TB_Deal_Path.Text
        Catch ex As Exception
            CTTrading.Log_Add("異常", "成交音效路徑設定程序，" & ex.Message, True, True)
        End Try
    End Sub

    Private Sub TB_Deal_Path_IconLeftClick(sender As Object, e As EventArgs) Handles TB_Deal_Path.IconLeftClick
        SetTickRing_Deal()
    End Sub

    Public Sub SetTickRing_Deal()
        '試聽成交音效
        Try
            ' Same text-box check and settings playback as SetTickRing_Error.
            If TB_Deal_Path.Text = "" Then Exit Sub
            My.Computer.Audio.Play(My.Settings.Ring_Deal_Path, AudioPlayMode.Background)
        Catch ex As Exception
            CTTrading.Log_Add("異常", "試聽成交音效程序，" & ex.Message, True, True)
        End Try
    End Sub

    Private Sub TB_Deal_Path_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TB_Deal_Path.KeyPress
        e.Handled = True '禁止鍵盤輸入
    End Sub

    '-------------------------【成交】結束--------------------------------

    Private Sub CTRing_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        '按到聯動子視窗，則讓【交易視窗】Focus
        CTTrading.BringToFront()
    End Sub

    Private Sub CTRing_Move(sender As Object, e As EventArgs) Handles Me.Move
        '搬動子視窗，連同遮罩-子視窗，【交易視窗】一起移動
        If Not ActionGo Then Exit Sub
        If Not MoveStatus Then Exit Sub
        ' The overlay is placed left by the menu width plus 6 and up by the header height plus 3.
        ' For example, with this form at (500, 300), pnMenu 200 wide and pnHeader 40 high, the
        ' overlay goes to (294, 257). The trading window is then moved to the same point.
        CTOpacityScreen.Location = New System.Drawing.Point(Location.X - (CTTrading.pnMenu.Width + 6), Location.Y - (CTTrading.pnHeader.Height + 3))
        CTTrading.Location = CTOpacityScreen.Location

    End Sub

    ''' <summary>
    ''' Controls whether CTRing_Move repositions the other windows. Calling it has no effect until
    ''' the form has been shown.
    ''' </summary>
    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub
End Class

''' <summary>
''' Backs up and restores a fixed set of seven database files between the application's DB folder
''' and folders the user picks, and saves the backup paths and the auto-backup switch in
''' My.Settings. The form loads those settings into its controls on Load and writes the text boxes
''' back to settings only when the back button closes it. As a result, SaveAutoBackup, which reads
''' only My.Settings, uses whatever auto path was last saved there and not the text currently in the
''' box. Each operation hides its result panel first, then SetOnceBackMsg or SetReBackMsg recolours
''' it and animates it back in. The form is kept lined up with the CTOpacityScreen overlay and the
''' CTTrading window while it is shown.
''' </summary>
Public Class CTBackup

    ''' <summary>
    ''' Always ends in a backslash, so file names are appended directly, while the user-chosen
    ''' folders below need "\" added before each name.
    ''' </summary>
    Private DBpath As String = Application.StartupPath & "\DB\"
    ''' <summary>
    ''' Stays False until the first Shown event, so Move events raised while the form is still being
    ''' set up do not reposition the other windows.
    ''' </summary>
    Private ShownStatus As Boolean = False
    ''' <summary>
    ''' Set from outside through SetMoveStatus; while it is False, moving this form leaves the
    ''' overlay and main window where they are.
    ''' </summary>
    Private MoveStatus As Boolean = False

    Private Sub CTBackup_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TB_OnceBackName.Text = My.Settings.Backup_Once_Name
        TB_OnceBackPath.Text = My.Settings.Backup_Once_Path
        TB_AutoBackPath.Text = My.Settings.Backup_Auto_Path
        Switch_AutoBackup.Checked = My.Settings.Backup_Auto_Switch
        Lab_AutoSwitch.Text = If(My.Settings.Backup_Auto_Switch = True, "ON", "OFF")

    End Sub
    Private Sub CTBackup_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ShownStatus = True
    End Sub
    Private Sub Btn_BackPage_Click(sender As Object, e As EventArgs) Handles Btn_BackPage.Click
        CloseFrom(True)
        GroupBox_OnceBack.Hide()
        GroupBox_ReBackup.Hide()
        Lab_OnceBack_Title.Show()

        My.Settings.Backup_Once_Name = TB_OnceBackName.Text
        My.Settings.Backup_Once_Path = TB_OnceBackPath.Text
        My.Settings.Backup_Auto_Path = TB_AutoBackPath.Text
    End Sub
    ''' <summary>
    ''' Zeroing Opacity before Hide keeps the form from being seen at full opacity when it is later
    ''' shown again. If OpacitySwitch is False and the overlay is still visible, the main window is
    ''' not brought to the front, which leaves the overlay in place for whatever follows.
    ''' </summary>
    Public Sub CloseFrom(OpacitySwitch As Boolean)
        If OpacitySwitch = True Then
            CTOpacityScreen.Hide()
        End If
        Me.Opacity = 0
        Me.Hide()
        If CTOpacityScreen.Visible = False Then
            CTTrading.SetBringToFront()
        End If
    End Sub
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim handleparam As CreateParams = MyBase.CreateParams
            ' Clears WS_CLIPCHILDREN from the window style, so this form's painting is not clipped
            ' around its child controls.
            handleparam.Style = handleparam.Style And (Not &H2000000)
            Return handleparam
        End Get
    End Property

    '================================================(Backup)
    Private Sub TB_AutoBackPath_IconRightClick(sender As Object, e As EventArgs) Handles TB_AutoBackPath.IconRightClick
        Try
            Dim TargetLocation As Short
            Dim FolderBrowserDialog As New FolderBrowserDialog()
            TargetLocation = FolderBrowserDialog.ShowDialog()
            If TargetLocation = DialogResult.OK Then
                TB_AutoBackPath.Text = FolderBrowserDialog.SelectedPath
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", "自動備份設定儲存位置程序，" & ex.Message, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing unless the switch is on and a path is saved. Each file is copied only if it
    ''' exists, so missing files are skipped without error, and existing copies are overwritten. An
    ''' exception partway through leaves the earlier copies in place, and only the error is logged.
    ''' </summary>
    Public Sub SaveAutoBackup()
        Try
            If My.Settings.Backup_Auto_Switch = False Or My.Settings.Backup_Auto_Path = "" Then Exit Sub

            If My.Computer.FileSystem.FileExists(DBpath & "UserAccount") Then My.Computer.FileSystem.CopyFile(DBpath & "UserAccount", My.Settings.Backup_Auto_Path & "\UserAccount", True)
            If My.Computer.FileSystem.FileExists(DBpath & "GroupSignalNew") Then My.Computer.FileSystem.CopyFile(DBpath & "GroupSignalNew", My.Settings.Backup_Auto_Path & "\GroupSignalNew", True)
            If My.Computer.FileSystem.FileExists(DBpath & "UserStrategy") Then My.Computer.FileSystem.CopyFile(DBpath & "UserStrategy", My.Settings.Backup_Auto_Path & "\UserStrategy", True)
            If My.Computer.FileSystem.FileExists(DBpath & "UserNotify") Then My.Computer.FileSystem.CopyFile(DBpath & "UserNotify", My.Settings.Backup_Auto_Path & "\UserNotify", True)
            If My.Computer.FileSystem.FileExists(DBpath & "UserOrderNO") Then My.Computer.FileSystem.CopyFile(DBpath & "UserOrderNO", My.Settings.Backup_Auto_Path & "\UserOrderNO", True)
            If My.Computer.FileSystem.FileExists(DBpath & "UserSettlementNew") Then My.Computer.FileSystem.CopyFile(DBpath & "UserSettlementNew", My.Settings.Backup_Auto_Path & "\UserSettlementNew", True)
            If My.Computer.FileSystem.FileExists(DBpath & "UserConfig") Then My.Computer.FileSystem.CopyFile(DBpath & "UserConfig", My.Settings.Backup_Auto_Path & "\UserConfig", True)

            CTTrading.Log_Add("系統", "已完成自動備份程序", False, True)
        Catch ex As Exception
            CTTrading.Log_Add("異常", "自動備份程序，" & ex.Message, True, True)
        End Try
    End Sub
    Private Sub Switch_AutoBackup_Click(sender As Object, e As EventArgs) Handles Switch_AutoBackup.Click
        ' With no path entered, the click is undone by forcing the switch off. The label and the
        ' saved setting are not touched, so they keep their previous values.
        If TB_AutoBackPath.Text = "" Then
            Switch_AutoBackup.Checked = False
        Else
            Lab_AutoSwitch.Text = If(Switch_AutoBackup.Checked = True, "ON", "OFF")
            CTTrading.Log_Add("系統", If(Switch_AutoBackup.Checked = True, "【啟用】", "【停用】") & "自動備份", True, True)
            My.Settings.Backup_Auto_Switch = Switch_AutoBackup.Checked
        End If
    End Sub

    Private Sub TB_OnceBackPath_IconRightClick(sender As Object, e As EventArgs) Handles TB_OnceBackPath.IconRightClick
        Try
            Dim TargetLocation As Short
            Dim FolderBrowserDialog As New FolderBrowserDialog()
            TargetLocation = FolderBrowserDialog.ShowDialog()
            If TargetLocation = DialogResult.OK Then
                TB_OnceBackPath.Text = FolderBrowserDialog.SelectedPath
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", "單次備份設定儲存位置程序" & ex.Message, True, True)
        End Try
    End Sub
    Private Sub Btn_OnceBackup_Click(sender As Object, e As EventArgs) Handles Btn_OnceBackup.Click
        SetOnceBackup()
    End Sub
    ''' <summary>
    ''' The backup goes into a subfolder named by TB_OnceBackName under TB_OnceBackPath. For
    ''' example, a path of D:\Bak and a name of Day1 give D:\Bak\Day1\UserAccount. Both fields are
    ''' checked before any copy happens, and the method exits at the first empty one, so only one
    ''' message is ever shown.
    ''' </summary>
    Public Sub SetOnceBackup()
        Try

            ' Hiding the panel first lets SetOnceBackMsg replay its show transition on every
            ' attempt, even when the previous result is still on screen.
            GroupBox_OnceBack.Hide()
            Lab_OnceBack_Title.Hide()
            If TB_OnceBackName.Text = "" Then
                SetOnceBackMsg(False, "請輸入備份檔案夾名稱")
                Exit Sub
            End If
            If TB_OnceBackPath.Text = "" Then
                SetOnceBackMsg(False, "請設定備份資料儲存位置")
                Exit Sub
            End If

            If My.Computer.FileSystem.FileExists(DBpath & "UserAccount") Then My.Computer.FileSystem.CopyFile(DBpath & "UserAccount", TB_OnceBackPath.Text & "\" & TB_OnceBackName.Text & "\UserAccount", True)
            If My.Computer.FileSystem.FileExists(DBpath & "GroupSignalNew") Then My.Computer.FileSystem.CopyFile(DBpath & "GroupSignalNew", TB_OnceBackPath.Text & "\" & TB_OnceBackName.Text & "\GroupSignalNew", True)
            If My.Computer.FileSystem.FileExists(DBpath & "UserStrategy") Then My.Computer.FileSystem.CopyFile(DBpath & "UserStrategy", TB_OnceBackPath.Text & "\" & TB_OnceBackName.Text & "\UserStrategy", True)
            If My.Computer.FileSystem.FileExists(DBpath & "UserNotify") Then My.Computer.FileSystem.CopyFile(DBpath & "UserNotify", TB_OnceBackPath.Text & "\" & TB_OnceBackName.Text & "\UserNotify", True)
            If My.Computer.FileSystem.FileExists(DBpath & "UserOrderNO") Then My.Computer.FileSystem.CopyFile(DBpath & "UserOrderNO", TB_OnceBackPath.Text & "\" & TB_OnceBackName.Text & "\UserOrderNO", True)
            If My.Computer.FileSystem.FileExists(DBpath & "UserSettlementNew") Then My.Computer.FileSystem.CopyFile(DBpath & "UserSettlementNew", TB_OnceBackPath.Text & "\" & TB_OnceBackName.Text & "\UserSettlementNew", True)
            If My.Computer.FileSystem.FileExists(DBpath & "UserConfig") Then My.Computer.FileSystem.CopyFile(DBpath & "UserConfig", TB_OnceBackPath.Text & "\" & TB_OnceBackName.Text & "\UserConfig", True)

            SetOnceBackMsg(True, "單次資料備份成功")
            CTTrading.Log_Add("系統", "單次資料備份成功", True, True)
        Catch ex As Exception
            SetOnceBackMsg(False, "單次備份儲存程序失敗")
            CTTrading.Log_Add("異常", "單次備份儲存程序，" & ex.Message, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' False selects the red error icon, a dark red fill and light red text; True selects the green
    ''' check icon, a dark green fill and light green text. The panel is animated into view only
    ''' after its colours and text are set.
    ''' </summary>
    Public Sub SetOnceBackMsg(Status As Boolean, msg As String)
        Select Case Status
            Case False
                ImgBtn_OnecBack.Image = My.Resources.error_warning_line_red
                With GroupBox_OnceBack
                    .BorderColor = Color.FromArgb(24, 6, 5)
                    .CustomBorderColor = Color.FromArgb(24, 6, 5)
                    .FillColor = Color.FromArgb(24, 6, 5)
                End With
                With Lab_OnceBack
                    .Text = msg
                    .ForeColor = Color.FromArgb(250, 171, 163)
                End With
            Case True
                ImgBtn_OnecBack.Image = My.Resources.check_line_green
                With GroupBox_OnceBack
                    .BorderColor = Color.FromArgb(7, 17, 7)
                    .CustomBorderColor = Color.FromArgb(7, 17, 7)
                    .FillColor = Color.FromArgb(7, 17, 7)
                End With
                With Lab_OnceBack
                    .Text = msg
                    .ForeColor = Color.FromArgb(144, 223, 185)
                End With
        End Select
        Guna2Transition1.ShowSync(GroupBox_OnceBack, False, Nothing)
    End Sub
    Private Sub TB_ReBackPath_IconRightClick(sender As Object, e As EventArgs) Handles TB_ReBackPath.IconRightClick
        Try
            Dim TargetLocation As Short
            Dim FolderBrowserDialog As New FolderBrowserDialog()
            TargetLocation = FolderBrowserDialog.ShowDialog()
            If TargetLocation = DialogResult.OK Then
                TB_ReBackPath.Text = FolderBrowserDialog.SelectedPath
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", "還原備份設定儲存位置程序，" & ex.Message, True, True)
        End Try
    End Sub
    Private Sub Btn_ReBackup_Click(sender As Object, e As EventArgs) Handles Btn_ReBackup.Click
        ReBackup()
    End Sub
    ''' <summary>
    ''' The copy runs in the opposite direction to the backups: files found in the chosen folder
    ''' overwrite the ones in DB, and any file the folder lacks keeps its current DB copy.
    ''' </summary>
    Public Sub ReBackup()
        Try

            GroupBox_ReBackup.Hide()
            If TB_ReBackPath.Text = "" Then
                SetReBackMsg(False, "請設定還原資料儲存位置")
                Exit Sub
            ElseIf TB_ReBackPath.Text <> "" Then

                ' Reads directly from TB_ReBackPath, which Load never fills from settings, so a
                ' restore always needs a folder picked during the current session.
                If My.Computer.FileSystem.FileExists(TB_ReBackPath.Text & "\UserAccount") Then My.Computer.FileSystem.CopyFile(TB_ReBackPath.Text & "\UserAccount", DBpath & "UserAccount", True)
                If My.Computer.FileSystem.FileExists(TB_ReBackPath.Text & "\GroupSignalNew") Then My.Computer.FileSystem.CopyFile(TB_ReBackPath.Text & "\GroupSignalNew", DBpath & "GroupSignalNew", True)
                If My.Computer.FileSystem.FileExists(TB_ReBackPath.Text & "\UserStrategy") Then My.Computer.FileSystem.CopyFile(TB_ReBackPath.Text & "\UserStrategy", DBpath & "UserStrategy", True)
                If My.Computer.FileSystem.FileExists(TB_ReBackPath.Text & "\UserNotify") Then My.Computer.FileSystem.CopyFile(TB_ReBackPath.Text & "\UserNotify", DBpath & "UserNotify", True)
                If My.Computer.FileSystem.FileExists(TB_ReBackPath.Text & "\UserOrderNO") Then My.Computer.FileSystem.CopyFile(TB_ReBackPath.Text & "\UserOrderNO", DBpath & "UserOrderNO", True)
                If My.Computer.FileSystem.FileExists(TB_ReBackPath.Text & "\UserSettlementNew") Then My.Computer.FileSystem.CopyFile(TB_ReBackPath.Text & "\UserSettlementNew", DBpath & "UserSettlementNew", True)
                If My.Computer.FileSystem.FileExists(TB_ReBackPath.Text & "\UserConfig") Then My.Computer.FileSystem.CopyFile(TB_ReBackPath.Text & "\UserConfig", DBpath & "UserConfig", True)

                ' Runs only after all seven copies have completed without an exception. The form
                ' then closes with False, so the overlay stays visible, and the action center is
                ' updated last.
                CTTrading.SetReBackup()
                SetReBackMsg(True, "還原備份成功")
                CTTrading.Log_Add("系統", "還原備份成功", False, True)
                CloseFrom(False)

                CTActionCenter.SetActionCenter("還原備份", "", "")
            End If
        Catch ex As Exception
            ' Any failure in copying or in the calls that follow is reported on the restore panel
            ' and logged. Files that were already copied are not rolled back.
            SetReBackMsg(False, "還原備份程序失敗")
            CTTrading.Log_Add("異常", "還原備份程序，" & ex.Message, True, True)
        End Try
    End Sub
    Public Sub SetReBackMsg(Status As Boolean, msg As String)
        Select Case Status
            Case False
                ImgBtn_ReBackup.Image = My.Resources.error_warning_line_red
                With GroupBox_ReBackup
                    .BorderColor = Color.FromArgb(24, 6, 5)
                    .CustomBorderColor = Color.FromArgb(24, 6, 5)
                    .FillColor = Color.FromArgb(24, 6, 5)
                End With
                With Lab_ReBackup
                    .Text = msg
                    .ForeColor = Color.FromArgb(250, 171, 163)
                End With
            Case True
                ImgBtn_ReBackup.Image = My.Resources.check_line_green
                With GroupBox_ReBackup
                    .BorderColor = Color.FromArgb(7, 17, 7)
                    .CustomBorderColor = Color.FromArgb(7, 17, 7)
                    .FillColor = Color.FromArgb(7, 17, 7)
                End With
                With Lab_ReBackup
                    .Text = msg
                    .ForeColor = Color.FromArgb(144, 223, 185)
                End With
        End Select
        Guna2Transition1.ShowSync(GroupBox_ReBackup, False, Nothing)

    End Sub

    '================================================(Frame)
    Private Sub CTBackup_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        ' Clicking anywhere on this form raises the main window in the z-order.
        CTTrading.BringToFront()
    End Sub
    Private Sub CTBackup_Move(sender As Object, e As EventArgs) Handles MyBase.Move
        If ShownStatus = False Then Exit Sub
        If MoveStatus = False Then Exit Sub

        ' Places the overlay up and to the left of this form, offset by the menu panel width plus
        ' 6 and the header height plus 3. For example, with this form at (500, 200), a menu 60
        ' wide and a header 40 high, the overlay goes to (434, 157). The main window is then moved
        ' to the same point.
        CTOpacityScreen.Location = New Point(Me.Location.X - (CTTrading.pnMenu.Width + 6), Me.Location.Y - (CTTrading.pnHeader.Height + 3))
        CTTrading.Location = CTOpacityScreen.Location
    End Sub
    Public Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub

End Class

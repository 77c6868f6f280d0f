Partial Public Class CTTrading
    Inherits Form

    ''' <summary>
    ''' 成交通知（CTMessages）與異常通知（CTMessagesNotice）兩張表，DateCode 為主鍵；關閉時寫回 Log\。
    ''' </summary>
    Public Sub CreateNoticeTable()
        ' Any exception here, such as malformed XML or a duplicate DateCode in a file, is logged.
        ' The SetNoticeDB calls are then skipped, and the tables keep whatever they held when it
        ' failed.
        Try
            dt_Messages = New DataTable("Messages")
            With dt_Messages
                .Columns.Add("DateCode", Type.GetType("System.String"))
                .Columns.Add("日期", Type.GetType("System.String"))
                .Columns.Add("時間", Type.GetType("System.String"))
                .Columns.Add("訊息", Type.GetType("System.String"))
                .PrimaryKey = New DataColumn() {.Columns("DateCode")}
            End With
            ' Clone copies the columns and the DateCode primary key but no rows, so both tables
            ' enforce unique DateCode values.
            dt_MessagesNotice = dt_Messages.Clone()
            dt_MessagesNotice.TableName = "MessagesNotice"
            EnsureCustomerServiceReplyNoticeSchema()

            ' When a file is missing, its table starts empty. Loading comes after the key is set,
            ' so duplicate keys in a file throw and go to the catch.
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/Log/" & TextXML_Messages) Then
                dt_Messages.ReadXml(Application.StartupPath & "/Log/" & TextXML_Messages)
            End If
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/Log/" & TextXML_MessagesNotice) Then
                dt_MessagesNotice.ReadXml(Application.StartupPath & "/Log/" & TextXML_MessagesNotice)
            End If

            ' The controls get the tables only after both files are read, so they see the stored
            ' messages.
            CTMessages.SetNoticeDB(dt_Messages)
            CTMessagesNotice.SetNoticeDB(dt_MessagesNotice)
        Catch ex As Exception
            Log_Add("異常", "初始化訊息中心元件，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' DB\UserConfig：項目/內容兩欄，項目為主鍵；檔案缺少的項目補空白。
    ''' </summary>
    Public Sub CreateSystemConfig()
        Try
            dt_UserConfig = New DataTable("UserConfig")
            With dt_UserConfig
                .Columns.Add("項目", Type.GetType("System.String"))
                .Columns.Add("內容", Type.GetType("System.String"))
                .PrimaryKey = New DataColumn() {.Columns("項目")}
            End With

            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/" & TextXML_UserConfig) Then
                dt_UserConfig.ReadXml(Application.StartupPath & "/DB/" & TextXML_UserConfig)
            End If

            ' Rows.Find depends on the primary key set above. Keys already in the file keep their
            ' content, and only absent keys get an empty value.
            For Each key As String In {"交易開關", "系統暱稱", "訊號位置", "註冊信箱", "註冊姓名", "註冊電話", "預設帳號"}
                If dt_UserConfig.Rows.Find(key) Is Nothing Then dt_UserConfig.Rows.Add(key, "")
            Next
        Catch ex As Exception
            Log_Add("異常", "初始化系統設定檔，" & ex.Message, False, True)
        End Try
    End Sub

    Public Function GetUserConfig(key As String) As String
        ' This returns an empty string when the table is not built yet, when the key is unknown,
        ' or when the value is DBNull, because DBNull.ToString gives an empty string.
        Dim dr As DataRow = If(dt_UserConfig Is Nothing, Nothing, dt_UserConfig.Rows.Find(key))
        Return If(dr Is Nothing, "", dr("內容").ToString())
    End Function

    Public Sub SetUserConfig(key As String, value As String)
        Try
            ' If CreateSystemConfig has not run, dt_UserConfig is Nothing and the
            ' NullReferenceException is logged by the catch.
            Dim dr As DataRow = dt_UserConfig.Rows.Find(key)
            If dr Is Nothing Then
                dt_UserConfig.Rows.Add(key, value)
            Else
                dr("內容") = value
            End If
            ' Each call rewrites the whole file. The write needs the DB folder, which GetXML
            ' creates.
            dt_UserConfig.WriteXml(Application.StartupPath & "/DB/" & TextXML_UserConfig)
        Catch ex As Exception
            Log_Add("異常", "儲存系統設定檔，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' 下單設定檔都放在 DB\，日誌與訊息在 Log\；首次啟動時建立這兩個資料夾。
    ''' </summary>
    Public Sub GetXML()
        Try
            ' CreateSystemConfig and CreateNoticeTable read from these folders only when the files
            ' exist. SetUserConfig writes into DB, so this should run before the first setting is
            ' saved.
            If Not Directory.Exists(Application.StartupPath & "/DB") Then Directory.CreateDirectory(Application.StartupPath & "/DB")
            If Not Directory.Exists(Application.StartupPath & "/Log") Then Directory.CreateDirectory(Application.StartupPath & "/Log")
        Catch ex As Exception
            Log_Add("異常", "建立設定檔資料夾，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' 下單 API 依 CircleBtn_Broker 的券商名稱取得（GetBrokerAPIHandler）；沿用上次選擇的券商。
    ''' </summary>
    Public Sub GetAPObject()
        ' An empty saved name leaves the button's current text unchanged.
        If My.Settings.Broker_Name <> "" Then CircleBtn_Broker.Text = My.Settings.Broker_Name
    End Sub

    ''' <summary>
    ''' 目前版本日期（執行檔時間）；新版本號由登入後的主機回覆填入 Btn_Versino_New。
    ''' </summary>
    Public Sub GetUpdateVer()
        Try
            ' In a .NET custom format, "/" is the culture's date separator, so the text can differ
            ' by locale.
            Lab_Ver_Day.Text = "－ " & File.GetLastWriteTime(Application.ExecutablePath).ToString("yyyy/MM/dd")
        Catch ex As Exception
            Log_Add("異常", "讀取版本日期，" & ex.Message, False, False)
        End Try
    End Sub

    Private Sub ClearMemory()
        Try
            ' WaitForPendingFinalizers lets finalizers release their objects before the working
            ' set is trimmed.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            Try
                ' Passing -1 for both sizes asks Windows to trim the working set as far as it can.
                SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, -1, -1)
            Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
                ' 非 Windows 沒有 kernel32，只做 GC。
            End Try
        Catch ex As Exception
            WriteLogBackup("ClearMemory Error：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. Show blocks until the dialog is closed; isDialogOpen (callers set it to avoid piling up dialogs) is cleared only after that.
    ''' </summary>
    Public Sub SetMessageDialog(ByVal caption As String, ByVal text As String)
        If Me.InvokeRequired Then
            ' Invoke is synchronous, so a background caller also waits until the dialog is closed.
            Me.Invoke(New Action(Of String, String)(AddressOf SetMessageDialog), caption, text)
        Else
            With Guna2MessageDialog1
                .Icon = Guna.UI2.WinForms.MessageDialogIcon.None
                .Style = Guna.UI2.WinForms.MessageDialogStyle.Light
                .Caption = caption
                .Buttons = Guna.UI2.WinForms.MessageDialogButtons.OK
                .Text = text
            End With

            Guna2MessageDialog1.Show()
            isDialogOpen = False
        End If
    End Sub

    ''' <summary>
    ''' 在主畫面上蓋半透明遮罩，並登記要跟著遮罩移動的視窗；視窗關閉時由各視窗 Hide 遮罩。
    ''' </summary>
    Public Sub SetOpacityScreen(window As Form)
        With CTOpacityScreen
            .SetWindowQbject(window)
            ' Only the position follows the main form here; the overlay's size is not set.
            .Location = Me.Location
            .Show()
            .BringToFront()
        End With
    End Sub

    Public Sub SetBringToFront()
        ' A hidden main form is not brought forward or activated.
        If Not Me.Visible Then Exit Sub
        Me.BringToFront()
        Me.Activate()
    End Sub

End Class

Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' CTLogin members that both editions build: BrilaVex takes this file with its own CTLogin, and
''' FenvoDex takes it with 004's CTLogin. Only members whose callees exist in both go here.
''' </summary>
Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Files fetched by SetDownloadAPI and waiting for SetSetupAPI; empty when nothing is waiting.
    ''' </summary>
    Private APIDownloadFiles As New List(Of String)
    Private APIDownloadPackName As String = String.Empty

#Region "Host 訊框"
    ''' <summary>
    ''' 交易平台版本…|版本|改版內容: fills the version page of CTTrading and the version button.
    ''' </summary>
    Public Sub SetVersion(Info() As String)
        Try
            If Info Is Nothing OrElse Info.Length < 2 OrElse String.IsNullOrWhiteSpace(Info(1)) Then Return
            Dim latestVersion As String = Info(1).Trim()
            ' Notes may themselves hold '|', so everything after the version is kept.
            Dim notes As String = If(Info.Length > 2, String.Join("|", Info, 2, Info.Length - 2), String.Empty)
            Dim currentVersion As String = If(CTTrading.NotificationPaint_Ver.Text, String.Empty)
            Dim isNewVersion As Boolean = Not String.Equals(latestVersion.TrimStart("v"c, "V"c), currentVersion.TrimStart("v"c, "V"c), StringComparison.OrdinalIgnoreCase)
            With CTTrading
                .Btn_Versino_New.Text = latestVersion
                .TB_Version_Msg.Text = FormatHostUpdateNotes(notes)
                .NotificationPaint_New.Visible = isNewVersion
                .Btn_Version.Text = If(isNewVersion, "已釋出最新版本", "目前為最新版本")
            End With
            Btn_Version.Text = If(isNewVersion, "已釋出最新版本", "目前為最新版本")
        Catch ex As Exception
            CTTrading.Log_Add("異常", "版本資訊無法解析：" & ex.Message, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' 公告推播|內容: kept in the log and message centre; shown at once while the log-in window is up.
    ''' </summary>
    Public Sub SetAnnouncement(Msg As String)
        If String.IsNullOrWhiteSpace(Msg) Then Return
        CTTrading.Log_Add("系統", "公告：" & Msg, True, False)
        If Me.Visible Then SetMessageDialog("系統公告", Msg, "info")
    End Sub

    ''' <summary>
    ''' APP|json: a command from the phone app. Only the signed-in member's own commands are taken,
    ''' and only behind the log-in (CTTrading shown).
    ''' </summary>
    Public Sub APPProcessMessage(message As String)
        Try
            Dim separator As Integer = message.IndexOf("|"c)
            If separator < 0 Then Return
            Dim data As JObject = JObject.Parse(message.Substring(separator + 1))
            If CStr(data("from")) <> "APP" Then Return
            If Not String.Equals(CStr(data("mail")), My.Settings.Apply_Mail, StringComparison.OrdinalIgnoreCase) Then Return
            If Not CTTrading.Visible Then Return

            Select Case CStr(data("action"))
                Case "getall"
                    CTTrading.ToAPP_all()
                Case "setswitch"
                    Dim switchOn As Boolean = CBool(CStr(data("switch")))
                    CTTrading.SetTradingSwitch(switchOn, If(switchOn, "APP 已開啟自動交易。", "APP 已停止自動交易。"))
                Case "setgroup"
                    For Each group As JObject In JArray.Parse(CStr(data("group")))
                        CTTrading.SyncAndLogChanges(CStr(group("群組")), CStr(group("模擬Check")))
                    Next
            End Select
        Catch ex As Exception
            CTTrading.Log_Add("異常", "APP 指令無法處理：" & ex.Message, False, False)
        End Try
    End Sub
#End Region

#Region "回報 Host / APP"
    ''' <summary>
    ''' action "APP" is a command shaped as the phone sends it (CTTrading's APPtest…) and is
    ''' processed here; any other action is data for the phone, relayed by the host once the
    ''' log-in has been acknowledged.
    ''' </summary>
    Public Sub SetReturnToAPP(action As String, json As String)
        If action = "APP" Then
            APPProcessMessage("APP|" & json)
            Return
        End If
        Try
            If String.IsNullOrEmpty(json) OrElse Not HostLoginAcknowledged OrElse Not GetWebSocketStatus() Then Return
            websocket.Send("回傳APP|" & action & "|" & json)
        Catch ex As Exception
            Debug.WriteLine("回傳APP失敗：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 帳戶基本資料 (licence and broker) for the phone app.
    ''' </summary>
    Public Function AccountToJSON() As String
        Try
            Dim dataValue = New With {
                .姓名 = My.Settings.Licens_Name,
                .電話 = My.Settings.Licens_Phone,
                .信箱 = My.Settings.Licens_Mail,
                .授權類型 = My.Settings.Licens_Type,
                .使用期限 = My.Settings.Licens_Dueday,
                .劵商 = My.Settings.Broker_Name,
                .版本 = CTTrading.NotificationPaint_Ver.Text}
            Return JsonConvert.SerializeObject(dataValue)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' 登入回報 / 登出回報|mail|UUID|券商|帳號|版本|installationId
    ''' </summary>
    Public Sub SetLoginReturn(kind As String)
        Try
            If Not GetWebSocketStatus() Then Return
            websocket.Send(String.Join("|", New String() {
                kind,
                My.Settings.Apply_Mail,
                UUID,
                My.Settings.Broker_Name,
                CTTrading.Cmb_Broker_Acc.Text,
                CTTrading.NotificationPaint_Ver.Text,
                HostInstallationId
            }))
        Catch ex As Exception
            Debug.WriteLine(kind & "失敗：" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' 異常回報|mail|UUID|券商|訊息: CTTrading.Log_Add's 異常 rows marked ToCT. It runs on the
    ''' logging thread, so it reads settings rather than controls; nothing goes out before the
    ''' host has acknowledged the log-in, nor while the 診斷 switch (Setup_Diagnosis_Switch) is off.
    ''' </summary>
    Public Sub SetErrorReturn(Msg As String)
        Try
            If Not My.Settings.Setup_Diagnosis_Switch OrElse Not HostLoginAcknowledged OrElse Not GetWebSocketStatus() Then Return
            websocket.Send(String.Join("|", New String() {
                "異常回報",
                My.Settings.Apply_Mail,
                UUID,
                My.Settings.Broker_Name,
                If(Msg, String.Empty).Replace("|", "｜")
            }))
        Catch ex As Exception
            Debug.WriteLine("異常回報失敗：" & ex.Message)
        End Try
    End Sub
#End Region

#Region "保存的密碼"
    ''' <summary>
    ''' 密碼以目前使用者的資料保護(DPAPI)加密後保存；"" 仍存成 ""。
    ''' </summary>
    Public Function SetProtectPW(value As String) As String
        If value = "" Then Return ""
        Return Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.Unicode.GetBytes(value), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
    End Function
    ''' <summary>
    ''' 解不開的值(舊版存的 Base64 或明文)傳回 Nothing，由呼叫端照舊讀取。
    ''' </summary>
    Public Function GetProtectPW(value As String) As String
        Try
            Return System.Text.Encoding.Unicode.GetString(System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(value), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

#Region "按鈕"
    ''' <summary>
    ''' The button toggles itself (ButtonMode CheckBox); the choice is kept for CTLogin_Shown.
    ''' </summary>
    Private Sub Btn_AutoLogin_Click(sender As Object, e As EventArgs) Handles Btn_AutoLogin.Click
        My.Settings.Login_AutoLogin = Btn_AutoLogin.Checked
        If Not Btn_AutoLogin.Checked Then
            Timer_AutoLogin.Stop()
            Timer_AutoLoginCheck.Stop()
        End If
    End Sub

    Private Sub CheckBox_SkipAPI_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_SkipAPI.CheckedChanged
        CTTrading.SetSkipAPI(CheckBox_SkipAPI.Checked)
    End Sub

    ''' <summary>
    ''' Shows the version notes (the update dialog without countdown); "立即更新" starts the
    ''' official updater when a newer version is published. The host is asked again afterwards.
    ''' </summary>
    Private Sub Btn_VersionInfo_Click(sender As Object, e As EventArgs) Handles Btn_Version.Click
        Try
            Dim currentVersion As String = If(CTTrading.NotificationPaint_Ver.Text, String.Empty)
            Dim latestVersion As String = If(String.IsNullOrWhiteSpace(CTTrading.Btn_Versino_New.Text), currentVersion, CTTrading.Btn_Versino_New.Text.Trim())
            Dim hasNewVersion As Boolean = Not String.Equals(latestVersion.TrimStart("v"c, "V"c), currentVersion.TrimStart("v"c, "V"c), StringComparison.OrdinalIgnoreCase)
            Dim userChoice As DialogResult = SetMessageDialog(If(hasNewVersion, "發現新版本 ", "版本資訊 ") & latestVersion,
                                                              CTTrading.TB_Version_Msg.Text, "info", 0, False, False,
                                                              hasNewVersion, latestVersion)
            ' 立即更新：001 的對話框回傳 Retry，004 的回傳 OK（此版本說明沒有倒數）
            If (userChoice = DialogResult.Retry OrElse userChoice = DialogResult.OK) AndAlso hasNewVersion Then
                Dim startFailureMessage As String = String.Empty
                If Not CTTrading.TryStartOfficialUpdater(latestVersion, String.Empty, False, False, startFailureMessage) Then
                    SetMessageDialog("更新程式無法啟動", If(String.IsNullOrWhiteSpace(startFailureMessage), "請確認正式更新程式存在後再重試。", startFailureMessage), "error")
                End If
            End If
            If GetWebSocketStatus() Then SendHostVersionQuery()
        Catch ex As Exception
            CTTrading.Log_Add("異常", "版本資訊無法顯示：" & ex.Message, False, False)
        End Try
    End Sub
#End Region

#Region "安裝券商API"
    ''' <summary>
    ''' The folder under API that SetMoveDLL/SetDLL use for this broker; "" when the broker has none.
    ''' </summary>
    Private Function GetAPIPackName(BrokerName As String) As String
        Select Case BrokerName
            Case "群益" : Return "Capital"
            Case "凱基" : Return "KGI"
            Case "康和" : Return "Concord"
            Case "華南" : Return "Huanan"
            Case "永豐" : Return "SinoPac"
            Case "統一" : Return "PFCF"
            Case "富邦" : Return "FubonNeo"
            Case "國票" : Return "ZALREREX"
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Fetches the chosen broker's API package (product "&lt;folder&gt;API" on the update server,
    ''' each file checked by its SHA-256) into API\Download\&lt;folder&gt;. True when files are ready
    ''' for SetSetupAPI.
    ''' </summary>
    Public Function SetDownloadAPI() As Boolean
        APIDownloadFiles.Clear()
        APIDownloadPackName = GetAPIPackName(Btn_Login.Text)
        If APIDownloadPackName = "" Then
            SetAPIMsgBox(False, Btn_Login.Text & "API 無可下載的元件")
            Return False
        End If
        Try
            SetAPIMsgBox(True, "下載" & Btn_Login.Text & "API 元件中...")
            Dim downloadDir As String = Path.Combine(Application.StartupPath, "API", "Download", APIDownloadPackName)
            Dim result = CtSystemApUpdate.ApUpdateDownload(APIDownloadPackName & "API", "stable", "0.0.0", downloadDir)
            If Not result.Success OrElse Not result.HasUpdate OrElse result.DownloadFiles.Count = 0 Then
                SetAPIMsgBox(False, Btn_Login.Text & "API 下載失敗：" & result.Message)
                CTTrading.Log_Add("異常", Btn_Login.Text & "API 下載失敗：" & result.Message, False, False)
                Return False
            End If
            APIDownloadFiles.AddRange(result.DownloadFiles)
            Return True
        Catch ex As Exception
            SetAPIMsgBox(False, Btn_Login.Text & "API 下載失敗：" & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Installs the files SetDownloadAPI fetched into API\&lt;folder&gt;, where SetDLL picks them up
    ''' when the broker is opened.
    ''' </summary>
    Public Sub SetSetupAPI()
        Try
            If APIDownloadFiles.Count = 0 OrElse APIDownloadPackName = "" Then
                SetAPIMsgBox(False, "沒有可安裝的" & Btn_Login.Text & "API 元件")
                Return
            End If
            Dim packDir As String = Path.Combine(Application.StartupPath, "API", APIDownloadPackName)
            Directory.CreateDirectory(packDir)
            For Each downloaded As String In APIDownloadFiles
                File.Copy(downloaded, Path.Combine(packDir, Path.GetFileName(downloaded)), True)
                File.Delete(downloaded)
            Next
            SetAPIMsgBox(True, $"{Btn_Login.Text}API 安裝完成，共 {APIDownloadFiles.Count} 個檔案")
            CTTrading.Log_Add("系統", $"{Btn_Login.Text}API 安裝完成，共 {APIDownloadFiles.Count} 個檔案", False, False)
            APIDownloadFiles.Clear()
        Catch ex As Exception
            SetAPIMsgBox(False, Btn_Login.Text & "API 安裝失敗：" & ex.Message)
        End Try
    End Sub

    Private Sub SetAPIMsgBox(Status As Boolean, Msg As String)
        Img_API.Image = If(Status, My.Resources.check_line_green, My.Resources.error_warning_line_red)
        Lab_APIError.ForeColor = If(Status, Color.FromArgb(144, 223, 185), Color.FromArgb(250, 171, 163))
        Lab_APIError.Text = Msg
        If Me.Visible Then Guna2Transition1.ShowSync(GroupBox_APIError, False)
    End Sub
#End Region

#Region "問題回報"
    ''' <summary>
    ''' Drives the oldest waiting report: HostReport (report id and case number), then for a report
    ''' with its log HostReportLogUpload (ticket) and the PUT, then HostReportStatus. A retryable
    ''' failure leaves the item Pending for the next log-in; any other marks it Failed.
    ''' </summary>
    Private Async Function ProcessNextHostReportLogAsync() As Task(Of FenvodexReportLogUploadResult)
        Await HostReportLogProcessGate.WaitAsync()
        Dim item As FenvodexReportLogPendingItem = Nothing
        Try
            EnsureHostReportLogOutbox()
            item = HostReportLogOutbox.PeekPending()
            If item Is Nothing Then
                Return PublishHostReportLogState(FenvodexReportLogUploadState.Completed, String.Empty, "沒有待上傳的問題回報。", False)
            End If

            If String.IsNullOrWhiteSpace(item.ReportId) Then
                SetHostReportLogItemState(item, FenvodexReportLogUploadState.SubmittingReport, String.Empty)
                Dim report = Await SendHostReportLogCommandAsync("HostReport", New JObject From {
                    {"requestId", item.RequestId},
                    {"message", item.Message},
                    {"logDate", item.LogDate},
                    {"includeLog", item.IncludeLog}
                })
                EnsureHostCommandSucceeded(report)
                item.ReportId = CStr(report("reportId"))
                item.DisplayCode = CStr(report("displayCode"))
                HostReportLogOutbox.Update(item)
                RegisterHostReportPending(item.ReportId, item.DisplayCode, item.Message)
            End If

            If item.IncludeLog Then
                Dim logPath As String = Path.Combine(Application.StartupPath, "Log", item.LogDate)
                Dim payload = FenvodexReportLogProtocol.PreparePayload(item.LogDate & ".log", File.ReadAllBytes(logPath))
                ' An expired ticket gets a new one, up to ReportLogTicketAttemptLimit tickets.
                For attempt As Integer = 1 To ReportLogTicketAttemptLimit
                    SetHostReportLogItemState(item, FenvodexReportLogUploadState.RequestingTicket, String.Empty)
                    Dim ticket = Await SendHostReportLogCommandAsync("HostReportLogUpload", New JObject From {
                        {"reportId", item.ReportId},
                        {"fileName", payload.FileName},
                        {"sizeBytes", payload.Bytes.Length},
                        {"sha256", payload.Sha256}
                    })
                    EnsureHostCommandSucceeded(ticket)
                    ValidateTicketReply(ticket, item.ReportId, payload)
                    Dim uploadUri As Uri = FenvodexReportLogProtocol.ValidateUploadUri(CStr(ticket("uploadUrl")), ReportLogHostName)
                    SetHostReportLogItemState(item, FenvodexReportLogUploadState.Uploading, String.Empty)
                    Dim putResult = Await PutReportLogAsync(uploadUri, item.ReportId, payload)
                    If putResult.Accepted Then Exit For
                    If Not putResult.TicketExpired OrElse attempt = ReportLogTicketAttemptLimit Then
                        If putResult.Retryable Then Throw New FenvodexReportLogRetryableException(putResult.ErrorCode)
                        Throw New InvalidDataException("Log 上傳被拒絕（" & BuildReportLogPutDiagnostic(putResult) & "）。")
                    End If
                Next
            End If

            Dim status = Await SendHostReportLogCommandAsync("HostReportStatus", New JObject From {{"reportId", item.ReportId}})
            EnsureHostCommandSucceeded(status)
            HostReportLogOutbox.Remove(item.Id)
            Return PublishHostReportLogState(FenvodexReportLogUploadState.Completed, item.ReportId,
                                             FormatHostReportCompletedMessage(If(item.IncludeLog, "問題回報與 Log 已上傳", "問題回報已送出"), item.DisplayCode), False)
        Catch ex As Exception
            If item Is Nothing Then
                Return PublishHostReportLogState(FenvodexReportLogUploadState.Failed, String.Empty, "問題回報失敗：" & SafeFailureMessage(ex), True)
            End If
            Dim retryable As Boolean = IsRetryableHostReportLogFailure(ex)
            Dim state As FenvodexReportLogUploadState = If(retryable, FenvodexReportLogUploadState.Pending, FenvodexReportLogUploadState.Failed)
            Try
                SetHostReportLogItemState(item, state, SafeErrorCode(ex))
            Catch
            End Try
            Return PublishHostReportLogState(state, item.ReportId,
                                             If(retryable, "問題回報保留在本機，Host 連線恢復並完成登入後會自動重試：", "問題回報失敗：") & SafeFailureMessage(ex), True)
        Finally
            HostReportLogProcessGate.Release()
        End Try
    End Function
#End Region

End Class

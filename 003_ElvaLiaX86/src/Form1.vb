Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading
Imports CtSystemApUpdate

''' <summary>
''' Runs a self-update of BrilaVex.exe when either the MultiCharts global variable or the local XML
''' status row says an update is pending, and otherwise restores from Backup or exits. Load checks
''' both flags, starts the BackgroundWorker that downloads the new build into Backup and copies it
''' over the startup-folder copy, and starts a timer that derives progress from file sizes. When the
''' worker finishes, both stores are set to done; the timer then counts to 100 and hands off to
''' Timer_Close, which launches the new program. The constructor must build the status table before
''' Load reads it. Worker-thread code reaches controls only through BeginInvoke.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Denominator for the progress percentage. Load sets it to the old executable's length, or to
    ''' 6,000,000 when that file is absent.
    ''' </summary>
    Private Getbyte As Long = 0
    ''' <summary>
    ''' Current length of the Backup copy, resampled on each progress tick.
    ''' </summary>
    Private Nowbyte As Long = 0
    ''' <summary>
    ''' Percentage shown in Lab_Status, from 0 to 100. It tracks the download while the update runs,
    ''' then rises by 1 per tick once the status reads done.
    ''' </summary>
    Dim ProcessRate As Int16 = 0

    '宣告全域變數用來存取檔案位置
    Dim Dir As String = Application.StartupPath & "\"
    ''' <summary>
    ''' Full path string used both as the global-variable name and as the primary-key value of the
    ''' status row, so each install folder has its own flag.
    ''' </summary>
    Dim UpdateKey As String = Dir & "DB\ElvaLiaStatus"
    Dim DownName As String = "BrilaVex.exe"
    ''' <summary>
    ''' Keyed status table that is persisted as XML in DB\UpdateStatus; the file name has no
    ''' extension.
    ''' </summary>
    Dim dt_UpdateStatus As DataTable
    Dim TextXML_UpdateStatus As String = "UpdateStatus"
    Dim PathKey As String = Application.StartupPath & "\CT策略交易平台EasyCrypto.exe"

    ''' <summary>
    ''' Win32 MoveFileA fails by returning zero rather than by throwing.
    ''' </summary>
    Declare Function MoveFile Lib "kernel32" Alias "MoveFileA" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String) As Integer

    ''' <summary>
    ''' These imports bind to GlobalVariable.dll at a fixed MultiCharts64 path; named values stored
    ''' there are visible to other processes using the same DLL.
    ''' </summary>
    <DllImport("C:\Program Files\TS Support\MultiCharts64\GlobalVariable.dll", EntryPoint:="GV_SetNamedDouble")>
    Public Shared Function GV_SetNamedDouble(ByVal sDoubleVarName As String, ByVal dVal As Double) As Integer
    End Function

    <DllImport("C:\Program Files\TS Support\MultiCharts64\GlobalVariable.dll", EntryPoint:="GV_GetNamedDouble")>
    Public Shared Function GV_GetNamedDouble(ByVal sDoubleVarName As String, ByVal dErrorCode As Double) As Double
    End Function

    <DllImport("C:\Program Files\TS Support\MultiCharts64\GlobalVariable.dll", EntryPoint:="GV_SetNamedString")>
    Public Shared Function GV_SetNamedString(ByVal sStringVarName As String, ByVal sVal As String) As Integer
    End Function

    <DllImport("C:\Program Files\TS Support\MultiCharts64\GlobalVariable.dll", EntryPoint:="GV_GetNamedString")>
    Private Shared Function GetNamedString(ByVal sStringVarName As String, ByVal sErrorCode As String) As IntPtr
    End Function

    ''' <summary>
    ''' The native call returns a pointer to an ANSI string, which is copied into a managed String.
    ''' A null pointer yields Nothing, which never equals "ON" in the Load test.
    ''' </summary>
    Public Shared Function GV_GetNamedString(ByVal sStringVarName As String, ByVal sErrorCode As String) As String
        Dim ptr As IntPtr = GetNamedString(sStringVarName, sErrorCode)
        Return PtrToStringAnsi(ptr)
    End Function

    ''' <summary>
    ''' The table is filled here so that GetUpdateStatus already has the persisted row when
    ''' Form1_Load runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Call SetCreateUpdateTable()
    End Sub

    ''' <summary>
    ''' Adds the drop-shadow class style to the window class that is registered for the form.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Const CS_DROPSHADOW As Integer = &H20000
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Either store can request the update. Otherwise CheckUpdaeStatus2 restores or reports,
        ' and End terminates the process even if Close was already called.
        If GV_GetNamedString(UpdateKey, "") = "ON" Or GetUpdateStatus() = "執行更新" = True Then

            ' Example: old file 5,000,000 bytes, Backup copy 2,500,000 bytes, so the tick shows
            ' 50%.
            If My.Computer.FileSystem.FileExists(Dir & DownName) = True Then
                Getbyte = FileLen(Dir & DownName)
            Else
                Getbyte = 6000 * 1000
            End If

            '載入畫面暫停1.5秒後開始更新
            Thread.Sleep(1500)

            '開始進行下載
            BackgroundWorker_DownLong.RunWorkerAsync()
            ' The timer's first interval comes from the designer; only the finishing branch
            ' changes it to 50 ms.
            Timer_UpdateRate.Start()
        Else
            '列為可能破解處理，已取消更新，關閉程式。
            Call CheckUpdaeStatus2()
            End
        End If

    End Sub

    '[建立表格] 
    Sub SetCreateUpdateTable()
        ' Exceptions are swallowed, so a missing or unreadable XML file leaves an empty table and
        ' GetUpdateStatus returns "".
        Try
            dt_UpdateStatus = New DataTable("UpdateStatus")
            With dt_UpdateStatus
                .Columns.Add("更新狀態", System.Type.GetType("System.String"))
                .Columns.Add("UpdateKey", System.Type.GetType("System.String"))
                ' The key on UpdateKey is what lets Rows.Find(UpdateKey) locate the single status
                ' row.
                .PrimaryKey = New DataColumn() {.Columns("UpdateKey")} '設定表格的key 為 UpdateKey欄位
            End With

            '檢查表格檔案是否存在，如在則讀取資料
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/" & TextXML_UpdateStatus) Then
                dt_UpdateStatus.ReadXml(Application.StartupPath & "/DB/" & TextXML_UpdateStatus)
            End If
        Catch ex As Exception

        End Try
    End Sub

    '[取值] 取出更新狀態   
    Function GetUpdateStatus() As String
        ' With Resume Next, a failed Find leaves dr as Nothing and a DBNull status fails the
        ' assignment; both cases return "".
        On Error Resume Next
        Dim Value As String = ""
        Dim dr As DataRow = dt_UpdateStatus.Rows.Find(UpdateKey)
        If dr Is Nothing Then
            Return Value
        End If
        Value = dr.Item("更新狀態")
        Return Value
    End Function

    '[設定值] 設定更新記錄狀態
    Sub SetUpdateStatus(UpdateStr As String)
        ' A missing row is added with an empty status first. The whole table is then rewritten to
        ' XML; a write error such as a missing DB folder is swallowed, so the file can lag the
        ' in-memory row.
        Try
            Dim dr As DataRow = dt_UpdateStatus.Rows.Find(UpdateKey)
            If dr Is Nothing Then dr = dt_UpdateStatus.Rows.Add("", UpdateKey)
            dr.Item("更新狀態") = UpdateStr
            dr.EndEdit()
            dr.AcceptChanges()
            dt_UpdateStatus.WriteXml(Application.StartupPath & "/DB/" & TextXML_UpdateStatus)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub Timer_UpdateRate_Tick(sender As Object, e As EventArgs) Handles Timer_UpdateRate.Tick
        On Error Resume Next
        ' FileLen throws until the Backup file exists, and Resume Next then keeps the previous
        ' Nowbyte.
        Nowbyte = FileLen(Dir & "Backup\" & DownName)
        ' Format with style 0 rounds to a whole number before conversion, e.g. 2,500,000 /
        ' 5,000,000 gives 50.
        Dim downloadPercent As Int16 = Format((Nowbyte / Getbyte) * 100, 0)

        '補強更新方式重要改善版本修改補足，更新程序遺失問題
        Select Case GetUpdateStatus()
            ' Done states: the timer speeds to 50 ms and adds 1 per tick, so finishing from 40%
            ' takes 60 ticks, about 3 seconds.
            Case "OFF", "更新完畢"
                '100%下載完畢，進行更新，控制更新時間
                If ProcessRate < 100 Then
                    Me.Timer_UpdateRate.Interval = 50
                    ProcessRate += 1
                    Lab_Status.Text = "正在準備就緒..." & "(" & ProcessRate & "%)"
                Else
                    ' At 100 the timer stops, the OK label and close button appear, the progress
                    ' animation stops, and the launch timer starts.
                    Me.Timer_UpdateRate.Stop()
                    ProcessRate = 100
                    Lab_Status.Text = "正在準備就緒..." & "(" & ProcessRate & "%)"
                    Lab_OK.Show()
                    Btn_close.Show()
                    WinProgress.AutoStart = False
                    Timer_Close.Start()
                End If
            Case Else
                ' The percentage is clamped because the new file can be larger than the old one or
                ' than the 6,000,000 default. The label is rewritten only when the value changes.
                If downloadPercent > 100 Then downloadPercent = 100
                If Not ProcessRate = (downloadPercent) Then
                    ProcessRate = (downloadPercent)
                    Lab_Status.Text = "正在準備就緒..." & "(" & ProcessRate & "%)"
                End If
        End Select

    End Sub

    Private Sub Timer_Close_Tick(sender As Object, e As EventArgs) Handles Timer_Close.Tick
        ' Stopping first makes this handler run once. The global variable is set to "開啟中" before
        ' the new executable starts.
        Timer_Close.Stop()
        Me.Hide()
        GV_SetNamedString(UpdateKey, "開啟中")
        Process.Start(Path.Combine(Application.StartupPath, DownName))
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. A failed result or an exception is shown through BeginInvoke and
    ''' posted as a notice; an exception also queues ErrorStateOpen. RunWorkerCompleted marks the
    ''' update done in every case, because nothing escapes the Try.
    ''' </summary>
    Private Sub BackgroundWorker_DownLong_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker_DownLong.DoWork
        Try
            Dim DownDir As String = Application.StartupPath & "\Backup\"
            Dim updateResult As CtSystemApUpdate.ApUpdateResult = CtSystemApUpdate.ApUpdateDownload("BrilaVex", "stable", "4.1.30", DownDir)
            If Not updateResult.Success Then
                BeginInvoke(New MethodInvoker(Sub() UpdateError(updateResult.Message)))
                Set_CT_Notice(updateResult.Message)
            Else
                Call SetNewFileMoveOn()
            End If
        Catch ex As Exception
            BeginInvoke(New MethodInvoker(Sub() UpdateError(ex.Message)))
            Set_CT_Notice(ex.Message)
            BeginInvoke(New MethodInvoker(Sub() ErrorStateOpen()))
        End Try

    End Sub

    ''' <summary>
    ''' Dir already ends in a backslash, so the checked path contains a doubled separator, which
    ''' Windows path parsing accepts. The startup-folder executable is the target and the Backup
    ''' copy is the source.
    ''' </summary>
    Sub SetNewFileMoveOn()
        '更新檔案
        Try
            Dim SourceFilePath As String, NewFilePath As String
            If My.Computer.FileSystem.FileExists(Dir & "\Backup\" & DownName) Then
                SourceFilePath = Application.StartupPath & "\Backup\" & DownName
                NewFilePath = Application.StartupPath & "\" & DownName
                SetKillOwnerFileData3(NewFilePath, SourceFilePath)
            Else
                Exit Sub
            End If

        Catch ex As Exception

        End Try
    End Sub

    '直接可復寫版本
    Sub SetKillOwnerFileData2(targetPath As String, newFilePath As String)
        ' Waits 2 seconds, then up to 12 more while the target is locked. It deletes and replaces
        ' the target, then launches it.
        Thread.Sleep(2000)

        Dim retryCount As Integer = 0
        While IsFileLocked(targetPath) AndAlso retryCount < 12 ' 等 12 秒
            Thread.Sleep(1000)
            retryCount += 1
        End While

        Try
            If System.IO.File.Exists(targetPath) Then
                System.IO.File.Delete(targetPath)
            End If

            My.Computer.FileSystem.CopyFile(newFilePath, targetPath)
            Process.Start(targetPath)
        Catch ex As Exception
            UpdateError("更新失敗：" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The worst-case wait is 2 + 12 × 1 = 14 seconds. If the file is still locked, Delete throws
    ''' and the error reaches the form through BeginInvoke, because this runs on the worker thread.
    ''' </summary>
    Sub SetKillOwnerFileData3(targetPath As String, newFilePath As String)
        Thread.Sleep(2000)

        ' 等待原檔釋放（最多 12 秒）
        Dim retryCount As Integer = 0
        While IsFileLocked(targetPath) AndAlso retryCount < 12
            Thread.Sleep(1000)
            retryCount += 1
        End While

        Try
            ' 若目標存在就刪除
            If System.IO.File.Exists(targetPath) Then
                System.IO.File.Delete(targetPath)
            End If

            ' 複製新檔案
            System.IO.File.Copy(newFilePath, targetPath, True)

            Dim processName As String = System.IO.Path.GetFileNameWithoutExtension(targetPath)
            If Process.GetProcessesByName(processName).Any(Function(p) p.Id <> Process.GetCurrentProcess().Id) Then
                Exit Sub
            End If

        Catch ex As Exception
            BeginInvoke(New MethodInvoker(Sub() UpdateError("更新失敗：" & ex.Message)))
        End Try
    End Sub
    ''' <summary>
    ''' Opening with FileShare.None fails while any other handle is open. Every exception counts as
    ''' locked, so a missing file also makes the caller wait the full 12 seconds.
    ''' </summary>
    Private Function IsFileLocked(filePath As String) As Boolean
        Try
            Using stream As New System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None)
            End Using
            Return False
        Catch
            Return True
        End Try
    End Function

    '強制更新方式(問題執行過程會有機率將檔案損壞留下0kb)，因為可能跟HD有資訊殘留，暫時放棄。60~90%
    Sub SetMoveOwnerFileData()
        Try
            Dim SourceFilePath As String, NewFilePath As String
            If My.Computer.FileSystem.FileExists(Dir & DownName) Then
                SourceFilePath = Application.StartupPath & "\" & DownName
                NewFilePath = Application.StartupPath & "\Backup\" & DownName
                Call MoveFile(SourceFilePath, NewFilePath)  '移動檔案
            Else
                Exit Sub
            End If

        Catch ex As Exception
            Call SetKillOwnerFileData() '舊方式
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the startup-folder executable if it exists; errors are ignored.
    ''' </summary>
    Sub SetKillOwnerFileData()
        Try
            If My.Computer.FileSystem.FileExists(Dir & DownName) = True Then
                Kill(Dir & DownName)
            Else
                Exit Sub
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the Backup copy if it exists; errors are ignored.
    ''' </summary>
    Sub SetKillBackupData()
        Try
            If My.Computer.FileSystem.FileExists(Dir & "Backup\" & DownName) = True Then
                Kill(Dir & "Backup\" & DownName)
            Else
                Exit Sub
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. Clearing both flags stops the next start from updating
    ''' again and moves the progress timer into its finishing branch.
    ''' </summary>
    Private Sub BackgroundWorker_DownLong_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker_DownLong.RunWorkerCompleted
        GV_SetNamedString(UpdateKey, "OFF")
        SetUpdateStatus("更新完畢")
    End Sub

    ''' <summary>
    ''' Launches whatever executable is in the startup folder, which is the old one if the copy
    ''' never happened. It then clears both flags and closes the form.
    ''' </summary>
    Sub ErrorStateOpen()
        Try
            Timer_UpdateRate.Stop()
            Process.Start(Path.Combine(Application.StartupPath, DownName))
            GV_SetNamedString(UpdateKey, "OFF")
            SetUpdateStatus("更新完畢")
            Me.Close()
        Catch ex As Exception
            Me.BeginInvoke(New MethodInvoker(Sub() UpdateError()))
            Me.BeginInvoke(New MethodInvoker(Sub() UpdateError(ex.Message)))
        End Try
    End Sub

    ''' <summary>
    ''' Tells the user the update failed, waits 3 seconds, then relaunches the startup-folder
    ''' executable and clears both flags.
    ''' </summary>
    Sub ErrorStateOpen2()
        Try
            MsgBox("更新失敗，無法取得更新指令，即將重新啟動主程式，請耐心等候~")
            TopMost = False
            Me.BeginInvoke(New MethodInvoker(Sub() UpdateError()))
            Thread.Sleep(3000)
            Process.Start(Dir & DownName)

            GV_SetNamedString(UpdateKey, "OFF")
            SetUpdateStatus("更新完畢")
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs only when a flag is still set. It restores the Backup copy when the current file is
    ''' smaller, e.g. 3,000,000 against 5,000,000 gives re = False, then relaunches and marks the
    ''' update done.
    ''' </summary>
    Sub CheckUpdaeStatus()

        Try
            If GV_GetNamedString(UpdateKey, "") = "ON" Or GetUpdateStatus() = "執行更新" = True Then
                '停止下載計時器
                Timer_UpdateRate.Stop()

                If My.Computer.FileSystem.FileExists(Dir & "Backup\" & DownName) = True Then
                    Dim re = FileLen(Dir & DownName) >= FileLen(Dir & "Backup\" & DownName)

                    If My.Computer.FileSystem.FileExists(Dir & DownName) = True And re = False Then

                        '將原本檔案刪除並還原
                        Kill(Dir & DownName)

                        Dim SourceFilePath As String, NewFilePath As String
                        SourceFilePath = Application.StartupPath & "\" & DownName
                        NewFilePath = Application.StartupPath & "\Backup\" & DownName
                        Call MoveFile(NewFilePath, SourceFilePath)

                    End If

                    TopMost = False

                    '強制更新失敗狀態下，額外更新檢查。
                    Me.BeginInvoke(New MethodInvoker(Sub() UpdateError()))
                    Thread.Sleep(3000)
                    Process.Start(Dir & DownName)

                Else
                    Process.Start(Dir & DownName) '直接開啟更新程式
                End If

                '寫入狀態
                GV_SetNamedString(UpdateKey, "OFF")
                SetUpdateStatus("更新完畢")
                Me.Close()
            End If

        Catch ex As Exception
            Me.BeginInvoke(New MethodInvoker(Sub() UpdateError()))
            Me.BeginInvoke(New MethodInvoker(Sub() UpdateError(ex.Message)))
        End Try

    End Sub

    ''' <summary>
    ''' Reached from Load when neither flag is set. With a Backup copy present, that copy replaces
    ''' the startup-folder executable and is launched; otherwise the message names the version
    ''' label. Both paths clear the flags and close.
    ''' </summary>
    Sub CheckUpdaeStatus2()
        Try
            If My.Computer.FileSystem.FileExists(Dir & "Backup\" & DownName) = True Then

                '無法更新狀況解除
                MsgBox("更新失敗，無法取得更新指令，即將重新啟動主程式，請耐心等候~")
                If My.Computer.FileSystem.FileExists(Dir & DownName) = True Then
                    Kill(Dir & DownName)
                End If

                Dim SourceFilePath As String, NewFilePath As String
                SourceFilePath = Application.StartupPath & "\" & DownName
                NewFilePath = Application.StartupPath & "\Backup\" & DownName
                Try : Call MoveFile(NewFilePath, SourceFilePath) : Catch ex As TypeLoadException : File.Move(NewFilePath, SourceFilePath) : End Try '無 kernel32 (Mono) 時改用 File.Move

                TopMost = False
                Me.BeginInvoke(New MethodInvoker(Sub() UpdateError()))
                Thread.Sleep(3000)
                Process.Start(Path.Combine(Application.StartupPath, DownName))
            Else
                MsgBox(String.Format("更新失敗，無法取得更新指令，請由主程式執行更新程序({0})~", NotificationPaint_Ver.Text))
            End If

            '寫入狀態
            GV_SetNamedString(UpdateKey, "OFF")
            SetUpdateStatus("更新完畢")
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both overloads touch controls, so worker-thread callers wrap them in BeginInvoke. This one
    ''' shows the generic error state and the close button.
    ''' </summary>
    Sub UpdateError()
        Lab_Error.Show()
        WinProgress.AutoStart = False
        Btn_close.Visible = True
    End Sub

    Sub UpdateError(Msg As String)
        Lab_ErrorMsg.Text = Msg
        Lab_ErrorMsg.Show()
    End Sub

    '[輸出通知]
    Public Sub Set_CT_Notice(sinformation As String)
        On Error Resume Next
        'CT Token Information Notice Push (1)
        sinformation = "更新日期 : " & Format(Now, "yyyy/MM/dd") & vbCrLf & "更新時間 : " & Format(Now, "HH:mm:ss") & vbCrLf & "失敗原因 : " & sinformation
        Dim CT_Gp_Token_Information, Line_Api_Url_Information, sMessage As String, objXMLInformation
        CT_Gp_Token_Information = "YOUR_LINE_NOTIFY_TOKEN"     ' Line Token
        Line_Api_Url_Information = "https://notify-api.line.me/api/notify"          ' Line Notify API Url
        sMessage = vbCrLf & DownName & vbCrLf & sinformation
        'Line Token讀取處理。
        objXMLInformation = CreateObject("Microsoft.XMLHTTP")
        With objXMLInformation
            ' The third argument 0 makes the request synchronous, so send blocks the calling
            ' worker thread until the server replies.
            .Open("POST", Line_Api_Url_Information, 0)
            .SetRequestHeader("Content-Type", "application/x-www-form-urlencoded") '設置
            .SetRequestHeader("Authorization", "Bearer " & CT_Gp_Token_Information) ' 設置 - Token
            .send("message=" & sMessage) '傳遞
        End With
        objXMLInformation = Nothing
    End Sub

End Class

' Logs in to, logs out of and restarts the order interface of whichever broker is shown on
' Btn_Login, and clears that broker's log files from disk. Each broker branch shows that broker's
' API form and then calls APILogin or APILogout on it. Restarting is a timer chain:
' Timer_CloseBrokerAPI logs out and then starts Timer_ReOpenBrokerAPI, which logs in again. Log
' cleanup passes a folder key to GetPath, GetExtensionName and GetCheckWord, which decide the
' directory, the file pattern and which files get deleted.
Imports System.IO
Partial Public Class CTLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing when CheckBox_SkipAPI is ticked, and nothing past SetDLL if the button text
    ''' matches no broker case.
    ''' </summary>
    Public Sub SetOpenAPI()
        If CheckBox_SkipAPI.Checked Then
            Exit Sub
        End If
        SetDLL(Btn_Login.Text)
        Add_LoadMsg("建立" & Btn_Login.Text & "下單接口物件")
        Select Case Btn_Login.Text
            Case "元大"
                API_Yuanta.Show()
                Add_LoadMsg("執行帳戶登入")
                API_Yuanta.APILogin()
            Case "華南"
                API_Huanan.Show()
                Add_LoadMsg("執行帳戶登入")
                API_Huanan.APILogin()
            Case "永豐"
                API_SinoPac.Show()
                Add_LoadMsg("執行帳戶登入")
                API_SinoPac.APILogin()
            Case "康和"
                ' This broker's login restarts Timer_LoginTimedOut: calling Stop before Start
                ' makes the countdown begin again from zero, even if the timer was already
                ' running.
                Timer_LoadAPI.Interval = 125
                API_Concord.Show()
                Add_LoadMsg("執行帳戶登入")
                API_Concord.APILogin()
                Timer_LoginTimedOut.Stop()
                Timer_LoginTimedOut.Start()
            Case "凱基"
                API_KGI.Show()
                Add_LoadMsg("執行帳戶登入")
                API_KGI.APILogin()
            Case "群益"
                API_Capital.Show()
                Add_LoadMsg("執行帳戶登入")
                API_Capital.APILogin()
            Case "統一"
                API_PFCF.Show()
                Add_LoadMsg("執行帳戶登入")
                API_PFCF.APILogin()
            Case "富邦"
                API_FubonNeo.Show()
                Add_LoadMsg("執行帳戶登入")
                API_FubonNeo.APILogin()
            Case "國票"
                Timer_LoadAPI.Interval = 125
                Add_LoadMsg("執行帳戶登入")
                ' The first login shows the form. If the form is already visible, the code logs in
                ' again on a 10 ms load interval and then calls
                ' DelayThenReGetQueryOrderClientStatus with the startup timeout.
                If Not API_ZALREREX.Visible Then
                    API_ZALREREX.Show()
                    API_ZALREREX.APILogin()
                Else
                    Timer_LoadAPI.Interval = 10
                    API_ZALREREX.APILogin()
                    API_ZALREREX.DelayThenReGetQueryOrderClientStatus(StartupUpdatePolicyTimeoutMilliseconds)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' One-shot timer. Stopping it first keeps it from firing again while logout runs, and the
    ''' reopen timer starts only after the logout and SetDelFROM have both been called.
    ''' </summary>
    Private Sub Timer_CloseBrokerAPI_Tick(sender As Object, e As EventArgs) Handles Timer_CloseBrokerAPI.Tick
        Timer_CloseBrokerAPI.Stop()
        SetCloseBrokerAPI()
        Timer_ReOpenBrokerAPI.Start()
    End Sub
    ''' <summary>
    ''' Logs out first, then calls SetDelFROM with the saved broker name.
    ''' </summary>
    Public Sub SetCloseBrokerAPI()
        SetCloseAPI()
        SetDelFROM(My.Settings.Broker_Name, False)
    End Sub
    ''' <summary>
    ''' Any exception from a logout call is caught and ignored, so the caller always goes on to the
    ''' next step. It also skips everything when CheckBox_SkipAPI is ticked.
    ''' </summary>
    Public Sub SetCloseAPI()
        If CheckBox_SkipAPI.Checked Then
            Exit Sub
        End If
        Try
            '執行登出
            Dim sMaseage As String = "API登出--------------------------"
            Select Case Btn_Login.Text
                Case "元大"
                    API_Yuanta.APILogout(sMaseage)
                Case "華南"
                    API_Huanan.APILogout(sMaseage)
                Case "永豐"
                    API_SinoPac.APILogout(sMaseage)
                Case "康和"
                    API_Concord.APILogout(sMaseage)
                Case "凱基"
                    API_KGI.APILogout(sMaseage)
                Case "群益"
                    API_Capital.APILogout(sMaseage)
                Case "統一"
                    API_PFCF.APILogout(sMaseage)
                Case "富邦"
                    API_FubonNeo.APILogout(sMaseage)
                Case "國票"
                    API_ZALREREX.APILogout(sMaseage)
            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Second link of the restart chain. It is stopped before logging in so the login happens once
    ''' per restart.
    ''' </summary>
    Private Sub Timer_ReOpenBrokerAPI_Tick(sender As Object, e As EventArgs) Handles Timer_ReOpenBrokerAPI.Tick
        Timer_ReOpenBrokerAPI.Stop()
        ReOpenBrokerAPI()
    End Sub
    ''' <summary>
    ''' Same per-broker show-and-login as SetOpenAPI. It does not call SetDLL or check
    ''' CheckBox_SkipAPI, and for the last broker it always shows the form and logs in, with no
    ''' visibility check.
    ''' </summary>
    Public Sub ReOpenBrokerAPI()
        Select Case Btn_Login.Text
            Case "元大"
                API_Yuanta.Show()
                Add_LoadMsg("執行帳戶登入")
                API_Yuanta.APILogin()
            Case "華南"
                API_Huanan.Show()
                Add_LoadMsg("執行帳戶登入")
                API_Huanan.APILogin()
            Case "永豐"
                API_SinoPac.Show()
                Add_LoadMsg("執行帳戶登入")
                API_SinoPac.APILogin()
            Case "康和"
                Timer_LoadAPI.Interval = 125
                API_Concord.Show()
                Add_LoadMsg("執行帳戶登入")
                API_Concord.APILogin()
                Timer_LoginTimedOut.Stop()
                Timer_LoginTimedOut.Start()
            Case "凱基"
                API_KGI.Show()
                Add_LoadMsg("執行帳戶登入")
                API_KGI.APILogin()
            Case "群益"
                API_Capital.Show()
                Add_LoadMsg("執行帳戶登入")
                API_Capital.APILogin()
            Case "統一"
                API_PFCF.Show()
                Add_LoadMsg("執行帳戶登入")
                API_PFCF.APILogin()
            Case "富邦"
                API_FubonNeo.Show()
                Add_LoadMsg("執行帳戶登入")
                API_FubonNeo.APILogin()
            Case "國票"
                API_ZALREREX.Show()
                Add_LoadMsg("執行帳戶登入")
                API_ZALREREX.APILogin()
        End Select
    End Sub
    ''' <summary>
    ''' Maps the broker label to a folder key. Only four labels lead to any deletion, and the fourth
    ''' removes whole subdirectories instead of files.
    ''' </summary>
    Public Sub SetDelLog(ByVal sBorkerName As String)
        If sBorkerName = "元大" Then
            SetDel_Txt("")
        End If
        If sBorkerName = "康和" Then
            SetDel_Txt("ConcordLog")
        End If
        If sBorkerName = "群益" Then
            SetDel_Txt("CapitalLog")
        End If
        If sBorkerName = "凱基" Then
            SetDel_File("Logs")
        End If
    End Sub
    Public Sub SetDel_Txt(ByVal logFolder As String)
        ' With On Error Resume Next, a missing folder or a locked file does not stop the method;
        ' the failing statement is skipped and the loop goes on.
        On Error Resume Next
        ' GetPath ends with a backslash, so adding fi.Name gives a full path. For example,
        ' "CapitalLog" becomes StartupPath\CapitalLog\ plus the file name.
        Dim DeleteFolder As String = GetPath(logFolder)
        Dim di As New IO.DirectoryInfo(DeleteFolder)
        ' Only the top level is searched. Key "ConcordLog" gives *.log in the startup folder, and
        ' GetCheckWord accepts every file, so all top-level .log files there are deleted.
        Dim aryFi As IO.FileInfo() = di.GetFiles(GetExtensionName(logFolder), SearchOption.TopDirectoryOnly)
        For Each fi As FileInfo In aryFi
            If GetCheckWord(logFolder, fi.Name) = False Then
                Continue For
            End If
            Kill(DeleteFolder & fi.Name)
        Next
    End Sub
    Public Sub SetDel_File(ByVal logFolder As String)
        ' Errors are skipped the same way as in SetDel_Txt.
        On Error Resume Next
        Dim DeleteFolder As String = GetPath(logFolder)
        Dim di As New IO.DirectoryInfo(DeleteFolder)
        ' Key "Logs" gives pattern "*", so every top-level subdirectory of StartupPath\Logs\ is
        ' removed with all its contents.
        Dim aryFi As IO.DirectoryInfo() = di.GetDirectories(GetExtensionName(logFolder), SearchOption.TopDirectoryOnly)
        For Each fi As DirectoryInfo In aryFi
            My.Computer.FileSystem.DeleteDirectory(DeleteFolder & fi.Name, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Next
    End Sub
    ''' <summary>
    ''' For key "", Mid is 1-based, so the result is characters 14 to 21 of the name. Any other key
    ''' returns the first 8 characters.
    ''' </summary>
    Public Function GetWord(ByVal logFolder As String, Name As String) As String
        Select Case logFolder
            Case ""
                Return Mid(Name, 14, 8)
            Case "CapitalLog"
                Return Microsoft.VisualBasic.Left(Name, 8)
            Case Else
                Return Microsoft.VisualBasic.Left(Name, 8)
        End Select
    End Function
    Public Function GetPath(ByVal logFolder As String) As String
        Select Case logFolder
            ' The empty key and "ConcordLog" both mean the startup folder itself. Every other key
            ' is a subfolder named after the key.
            Case "", "ConcordLog"
                Return Application.StartupPath & "\"
            Case "CapitalLog", "Logs"
                Return Application.StartupPath & "\" & logFolder & "\"
            Case Else
                Return Application.StartupPath & "\" & logFolder & "\"
        End Select
    End Function
    Public Function GetExtensionName(ByVal logFolder As String) As String
        Select Case logFolder
            Case "", "ConcordLog"
                Return "*.log"
            Case "CapitalLog", "Logs"
                Return "*"
            Case Else
                Return "*.txt"
        End Select
    End Function
    ''' <summary>
    ''' For key "", only names that start with a fixed 12-character prefix pass; a shorter name
    ''' fails because Left returns the whole name. "CapitalLog" passes names of 18 or more
    ''' characters, and any other key passes everything.
    ''' </summary>
    Public Function GetCheckWord(ByVal logFolder As String, ByVal sWord As String) As Boolean
        Select Case logFolder
            Case ""
                Return Microsoft.VisualBasic.Left(sWord, 12) = "YuantaApiLog"
            Case "CapitalLog"
                Return Len(sWord) >= 18
            Case Else
                Return True
        End Select
    End Function
End Class

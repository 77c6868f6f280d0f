' Form1's update gate: Form1_Load goes on only when the global variable <StartupPath>\DB\ElvaLiaStatus is "ON"
' or DB\UpdateStatus holds 執行更新 for that key; otherwise it restores or quits.
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Public Class GateTests
    Implements IDisposable

    ''' <summary>
    ''' These paths hang off the test's own startup path. UpdateKey is joined with a literal
    ''' backslash, the same form of key the gate looks up.
    ''' </summary>
    Private ReadOnly DbDir As String = Path.Combine(Application.StartupPath, "DB")
    Private ReadOnly StatusFile As String = Path.Combine(Application.StartupPath, "DB", "UpdateStatus")
    Private ReadOnly UpdateKey As String = Application.StartupPath & "\DB\ElvaLiaStatus"
    ''' <summary>
    ''' A fresh temp file for each test instance. The constructor points GV_STORE at it, so global
    ''' variables set by one test are not seen by the next.
    ''' </summary>
    Private ReadOnly GvStore As String = Path.GetTempFileName()

    Public Sub New()
        ' 每個測試用自己的 GlobalVariable 檔
        Environment.SetEnvironmentVariable("GV_STORE", GvStore)
        ' Removes any status file left behind, so every test starts with no pending request.
        If File.Exists(StatusFile) Then File.Delete(StatusFile)
    End Sub

    ' DB\UpdateStatus as the main program writes it (DataTable.WriteXml)
    Private Sub WriteUpdateStatus(status As String)
        Directory.CreateDirectory(DbDir)
        ' Writes a one-row table: a status and the folder key it applies to. The gate needs both
        ' to match.
        Dim dt As New DataTable("UpdateStatus")
        dt.Columns.Add("更新狀態", GetType(String))
        dt.Columns.Add("UpdateKey", GetType(String))
        dt.Rows.Add(status, UpdateKey)
        dt.WriteXml(StatusFile)
    End Sub

    ' Form1_Load 的條件
    Private Function GatePasses() As Boolean
        Using f As New ElvaLiaX86.Form1()
            ' Or, unlike OrElse, evaluates both sides, so GetUpdateStatus is always called. Both
            ' comparisons are exact and case-sensitive, and an unset variable reads as "", which
            ' matches neither.
            Return ElvaLiaX86.Form1.GV_GetNamedString(UpdateKey, "") = "ON" Or f.GetUpdateStatus() = "執行更新"
        End Using
    End Function

    <Fact>
    Public Sub UpdateStatus_request_opens_the_gate()
        WriteUpdateStatus("執行更新")
        Assert.True(GatePasses())
    End Sub

    <Fact>
    Public Sub Global_variable_ON_opens_the_gate()
        ElvaLiaX86.Form1.GV_SetNamedString(UpdateKey, "ON")
        Assert.True(GatePasses())
    End Sub

    <Fact>
    Public Sub No_request_keeps_the_gate_closed()
        Assert.False(GatePasses())
    End Sub

    ''' <summary>
    ''' Each row pairs a global value with a status. The "on" row shows that lower case does not
    ''' count as ON.
    ''' </summary>
    <Theory>
    <InlineData("OFF", "更新完畢")>
    <InlineData("開啟中", "啟動失敗")>
    <InlineData("on", "")>
    Public Sub Other_states_keep_the_gate_closed(gv As String, status As String)
        ElvaLiaX86.Form1.GV_SetNamedString(UpdateKey, gv)
        WriteUpdateStatus(status)
        Assert.False(GatePasses())
    End Sub

    <Fact>
    Public Sub Request_for_another_folder_does_not_open_the_gate()
        ' The variable is set under a different key and the row names another folder. Neither
        ' matches this startup path's key, so both are ignored.
        ElvaLiaX86.Form1.GV_SetNamedString(UpdateKey & "2", "ON")
        Directory.CreateDirectory(DbDir)
        Dim dt As New DataTable("UpdateStatus")
        dt.Columns.Add("更新狀態", GetType(String))
        dt.Columns.Add("UpdateKey", GetType(String))
        dt.Rows.Add("執行更新", "C:\Other\DB\ElvaLiaStatus")
        dt.WriteXml(StatusFile)
        Assert.False(GatePasses())
    End Sub

    <Fact>
    Public Sub Finished_run_closes_the_request()
        WriteUpdateStatus("執行更新")
        Using f As New ElvaLiaX86.Form1()
            ' 下載結束時 (RunWorkerCompleted) 寫入的狀態
            ElvaLiaX86.Form1.GV_SetNamedString(UpdateKey, "OFF")
            ' The order used at the end of a run: the variable goes OFF first, then the status is
            ' written. After both, neither condition holds.
            f.SetUpdateStatus("更新完畢")
        End Using
        Assert.False(GatePasses())
    End Sub

    <Fact>
    Public Sub Finished_run_is_kept_without_a_status_file()
        ' 由全域變數啟動、DB\UpdateStatus 還沒有這個 key：進度計時器要讀到更新完畢才會結束並開啟主程式
        ElvaLiaX86.Form1.GV_SetNamedString(UpdateKey, "ON")
        Using f As New ElvaLiaX86.Form1()
            ElvaLiaX86.Form1.GV_SetNamedString(UpdateKey, "OFF")
            ' Writing the status must create the entry even though no status file exists yet;
            ' otherwise the read below would not return it.
            f.SetUpdateStatus("更新完畢")
            Assert.Equal("更新完畢", f.GetUpdateStatus())
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If File.Exists(StatusFile) Then File.Delete(StatusFile)
        ' The status file may already be gone; GvStore always exists because GetTempFileName
        ' created it.
        File.Delete(GvStore)
    End Sub
End Class

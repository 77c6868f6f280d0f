Imports System.Threading
Imports System.Threading.Tasks
Partial Public Class CTTrading
    Inherits Form

#Region "策略檔輸出"
    ''' <summary>
    ''' 九欄位策略資料（商品,策略,進場日期,進場均價,當前部位,目前損益,AccInv,最大口數,績效值）寫入訊號資料夾的 策略.txt，
    ''' 檔案只存一筆（覆寫）：讀取器關閉時整個檔案讀作一筆九欄位資料。
    ''' </summary>
    Public Sub ChengeOutTxT(ByVal OutTxt As String)
        ' The strategy name in field 1 names the file, so a line "TX,ABC(60),…" with nine or more
        ' fields is written to ABC(60).txt under AddStrategy_Path; fewer fields or an empty name
        ' writes nothing.
        Try
            Dim Fields = OutTxt.Split(","c)
            If Fields.Length < 9 OrElse Fields(1) = "" Then Exit Sub
            Dim file = IO.Path.Combine(My.Settings.AddStrategy_Path, Fields(1) & ".txt")
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
            ' WriteAllText replaces earlier content, so each strategy file holds only the latest
            ' line plus CRLF.
            IO.File.WriteAllText(file, OutTxt & vbCrLf, System.Text.Encoding.UTF8)
        Catch ex As Exception
            Log_Add("異常", $"策略檔寫入失敗:{ex.Message}", False, False)
        End Try
    End Sub

    ''' <summary>新增快訊後清空輸入欄位。</summary>
    Public Sub SetIniSetup(ByVal Status As Boolean)
        Tb_StName.Text = ""
        Tb_StSymb.Text = ""
        UpDown_OrderQty.Value = 1
        ' Resetting to Minimum keeps the value inside the control's allowed range.
        UpDown_OrderMax.Value = UpDown_OrderMax.Minimum
        Btn_CreateTVsignal.Enabled = True
    End Sub
#End Region

#Region "-------CTPro橋接器-------"
    ''' <summary>登入成功後在 UI 執行緒啟動接收器；回傳接收器的執行工作。</summary>
    Private Function StartBridgeReceiverAfterLogin(ByVal sessionToken As String, ByVal owner As CancellationTokenSource, ByVal token As CancellationToken) As Task
        ' Unwrap flattens the nested task, so callers await the receiver itself rather than just
        ' its startup.
        Return ApplyBridgeLoginAsync(owner, sessionToken, token).Unwrap()
    End Function

    ''' <summary>會員狀態（assigned / not_started / 其他）改變時套用。</summary>
    Private Function SaveBridgeSecondaryPasswordAfterLoginAsync(ByVal owner As CancellationTokenSource, ByVal token As CancellationToken, ByVal status As String) As Task
        Return ApplyBridgeMembershipAsync(owner, status, token)
    End Function
#End Region

#Region "商品檔下載"
    ''' <summary>從換倉資料主機下載商品檔（fproduct、ofsettlementlist）到指定路徑，先寫暫存檔再取代。</summary>
    Public Sub DownLoadFun(ByVal sPath As String, ByVal sKind As String)
        ' Downloading to a side file leaves the existing file at sPath untouched when the download
        ' fails.
        Dim tmp = sPath & ".download"
        Try
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(sPath))
            Using client As New Net.WebClient()
                client.DownloadFile("https://host.rollover.example/v1/rollover/files/" & sKind, tmp)
            End Using
            ' A zero-length download counts as a failure, so an empty file never replaces a good
            ' one.
            If New IO.FileInfo(tmp).Length = 0 Then Throw New IO.InvalidDataException("empty")
            IO.File.Copy(tmp, sPath, True)
        Catch ex As Exception
            Log_Add("異常", $"{sKind} 下載失敗:{ex.Message}", False, False)
        Finally
            ' Runs after success or failure, and any Delete error is swallowed so cleanup cannot
            ' hide the logged error.
            Try : IO.File.Delete(tmp) : Catch : End Try
        End Try
    End Sub

    Public Sub GetOFSettlementListXML()
        ' Saves to DB\OFSettlementList under the startup folder, with no extension.
        DownLoadFun(IO.Path.Combine(Application.StartupPath, "DB", "OFSettlementList"), "ofsettlementlist")
    End Sub
#End Region
End Class

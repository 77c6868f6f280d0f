Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports BrilaVex
Imports Xunit

''' <summary>
''' 設定視窗與資料檔：備份還原的檔案、跟單輸出檔（期貨）、隨程式附上的國內商品檔、券商權益更新秒數。
''' </summary>
<Collection("CTTrading")>
Public Class SettingsDataTests

    ''' <summary>
    ''' Tests the settings windows and the DB files behind them, all on the shared UI thread through
    ''' CTTradingUi.Run. Backup and restore go through CTBackup, follow-trade output goes through
    ''' CTFollowTrading, and the other tests use the FProduct file shipped with the install and the
    ''' API polling slider. Output is written to fresh folders from NewTempDir, and DB files that
    ''' get overwritten are snapshotted and restored in Finally. One test ends the program, so the
    ''' next Run logs in again through EnsureLoggedIn and reloads its data from DB.
    ''' </summary>
    Private Shared Function NewTempDir() As String
        ' The "N" format gives 32 hex digits without hyphens, so every call gets its own folder;
        ' the folders are not deleted afterwards.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexSettings-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    ' 備份：程式啟動時讀取的群組、策略、換倉清單與設定檔寫入備份資料夾，還原時放回 DB
    <Fact>
    Public Sub Backup_HoldsGroupsAndStrategies_Restored()
        Dim names = {"GroupSignalNew", "UserStrategy", "UserSettlementNew", "UserConfig"}
        Dim result = CTTradingUi.Run(Function(f)
                                         ' Built with a trailing backslash, so each file path is
                                         ' the folder joined directly with the file name.
                                         Dim db = Application.StartupPath & "\DB\"
                                         Dim kept = names.ToDictionary(Function(n) n, Function(n) If(File.Exists(db & n), File.ReadAllBytes(db & n), Nothing))
                                         Try
                                             ' Each file gets its own content, such as "v1
                                             ' UserConfig", so a file restored under the wrong
                                             ' name would fail the comparison.
                                             For Each n In names : File.WriteAllText(db & n, "v1 " & n) : Next
                                             Dim target = NewTempDir()
                                             Using b As New CTBackup()
                                                 b.TB_OnceBackName.Text = "bk"
                                                 b.TB_OnceBackPath.Text = target
                                                 b.SetOnceBackup()
                                                 ' Overwritten after the backup, so the restore step
                                                 ' can be seen replacing "v2" with the backed-up
                                                 ' text.
                                                 For Each n In names : File.WriteAllText(db & n, "v2") : Next
                                                 ' The backup was written to a subfolder named after
                                                 ' TB_OnceBackName inside the target, which is why
                                                 ' the restore path and the reads below use target
                                                 ' plus "\bk".
                                                 b.TB_ReBackPath.Text = target & "\bk"
                                                 b.ReBackup()
                                             End Using
                                             ' Each element pairs the backed-up file with the DB
                                             ' file after restore; both halves are expected to be
                                             ' the "v1" text.
                                             Return names.Select(Function(n) File.ReadAllText(target & "\bk\" & n) & "|" & File.ReadAllText(db & n)).ToArray()
                                         Finally
                                             For Each k In kept
                                                 If k.Value Is Nothing Then File.Delete(db & k.Key) Else File.WriteAllBytes(db & k.Key, k.Value)
                                             Next
                                         End Try
                                     End Function)
        Assert.Equal(names.Select(Function(n) "v1 " & n & "|v1 " & n).ToArray(), result)
    End Sub

    ' 跟單：新增期貨跟單（更新帳戶後的部位確認寫入 0 口）之後，重新讀取的庫存 2 口隨即寫入跟單輸出檔
    <Fact>
    Public Sub FollowTrading_FuturesHoldingWritesItsQuantity()
        Dim target = NewTempDir()
        ' EXF plus a month letter (A for January up to L for December) and the last digit of the
        ' year; for example March of a year ending in 5 gives "EXFC5".
        Dim symb = "EXF" & ChrW(AscW("A"c) + Date.Today.Month - 1) & (Date.Today.Year Mod 10).ToString()
        CTTradingUi.Run(Function(f)
                            ' 群組的帳戶卡片
                            Dim g = CType(CTTradingUi.Field(f, "dt_Group_Signal"), DataTable).NewRow()
                            g("市場") = "TF" : g("交易所") = "TAIFEX" : g("商品") = "EXF" : g("合約月份") = Date.Today.ToString("yyyyMM") : g("代碼") = symb
                            g("委託方式") = "L" : g("讓點Switch") = False : g("市價平倉Switch") = False
                            ' The account card has to exist before the follow entry is added, so
                            ' its holding can be updated later by symbol.
                            f.Add_Acc_List(g, False)
                            ' 設定 → 跟單，新增一筆
                            CTTradingUi.Click(f.Btn_Setup_eToro)
                            With CTTradingUi.Forms.CTFollowTrading
                                .TB_FollowName.Text = "EXFFOLLOW"
                                .TB_SymbName.Text = "EXF"
                                .TB_MaxQty.Text = "10"
                                .TB_AutoBackPath.Text = target
                                CTTradingUi.Click(.Btn_Add)
                            End With
                            Return True
                        End Function, 2500)
        Dim fields = CTTradingUi.Run(Function(f)
                                         ' 券商回報的庫存（API_YuanFu 的庫存查詢結果）
                                         f.Update_Acc_Qty(symb, 17000, 2, False)
                                         ' The file is comma-separated; the assertion checks field
                                         ' 0 for the product, field 3 for the follow name and
                                         ' field 6 for the quantity.
                                         Dim followed = File.ReadAllText(target & "\EXFFOLLOW.txt").Split(","c)
                                         ' 刪除這筆跟單（清單的刪除鈕）
                                         Dim grid = CTTradingUi.Forms.CTFollowTrading.DataGridView_FollowTrading
                                         Dim row = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "EXFFOLLOW")
                                         ' Raising a content click on column 5 of that row goes
                                         ' through the list's delete handling, so the entry does
                                         ' not remain for later tests.
                                         GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(5, row.Index)})
                                         CTTradingUi.Click(CTTradingUi.Forms.CTFollowTrading.Btn_BackPage)
                                         Return followed
                                     End Function)
        Assert.Equal({"EXF", "EXFFOLLOW", "2"}, {fields(0), fields(3), fields(6)})
    End Sub

    ' 還原備份（一個群組的備份還原到兩個群組上）→ 確定關閉程式：關閉時不寫回記憶體中的群組，下次啟動只有備份的群組
    <Fact>
    Public Sub Restore_ThenClose_NextStartShowsBackupGroups()
        Dim target = NewTempDir()
        ' A random suffix from 1000 to 9999 keeps the group names apart from those of other runs,
        ' and the LIKE query below matches only this run's groups.
        Dim name = "還原" & New Random().Next(1000, 9999)
        CTTradingUi.Run(Function(f)
                            CTTradingUi.AddGroup(f, name & "甲")
                            CTTradingUi.Click(f.Btn_Setup_Backup)
                            With CTTradingUi.Forms.CTBackup
                                .TB_OnceBackName.Text = "bk"
                                .TB_OnceBackPath.Text = target
                                ' The backup is taken while only the 甲 group has been added; the 乙
                                ' group is created after it.
                                CTTradingUi.Click(.Btn_OnceBackup)
                                CTTradingUi.AddGroup(f, name & "乙")
                                .TB_ReBackPath.Text = target & "\bk"
                                CTTradingUi.Click(.Btn_ReBackup)
                            End With
                            CTTradingUi.Click(CTTradingUi.Forms.CTActionCenter.Btn_ReBackup_OK)
                            ' Ending the program makes the next Run see a new default CTTrading,
                            ' which logs in again and loads the groups from DB.
                            CTLoginTests.EndProgram()
                            Return True
                        End Function)
        ' Runs on the freshly started main window, so the groups listed are the ones read from the
        ' files left after the restore.
        Dim groups = CTTradingUi.Run(Function(f) CType(CTTradingUi.Field(f, "dt_Group_Signal"), DataTable).Select($"群組 LIKE '{name}*'").Select(Function(r) CStr(r("群組"))).ToArray())
        Assert.Equal({name & "甲"}, groups)
    End Sub

    ' 新安裝：隨程式附上的 DB\FProduct 在啟動時讀入，設 開啟群組的下單設定並可儲存
    <Fact>
    Public Sub TradingModule2_FreshInstallOpensAndSaves()
        Dim saved = CTTradingUi.Run(Function(f)
                                        Dim file = Application.StartupPath & "/DB/FProduct"
                                        Dim before = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), Nothing)
                                        Try
                                            ' 安裝資料夾中與程式一同附上的商品檔
                                            IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DB", "FProduct"), file, True)
                                            f.SetAddSignal(False, "TMF,新裝策略(TMF),2024/01/02 09:00:00,17000,1,0,0,3,0".Split(","c))
                                            f.SetDateTableAction("選取", "新裝策略(TMF)")
                                            f.Btn_CreatGroup.Checked = True
                                            f.TB_CreateSingleGroupName.Text = "新裝群組"
                                            f.Add_GroupData()
                                            ' The main window's own module is not used; a separate
                                            ' instance goes through the same table-building steps
                                            ' before saving.
                                            Using m As New CTTradingModule2()
                                                ' 程式啟動時（CTTrading Load）建立的換倉清單與商品表
                                                m.CreateSettlementTable()
                                                m.CreateFProduct()
                                                m.HandleSettlementData("新裝群組")
                                                m.UpDown_ratio.Value = 2
                                                CTTradingUi.Click(m.Btn_Save)
                                            End Using
                                            Dim g = CType(CTTradingUi.Field(f, "dt_Group_Signal"), DataTable).Rows.Find("新裝群組")
                                            ' The assertion expects 商品 to read MXF, not the TMF of
                                            ' the signal, and 倍數 to match the ratio of 2 set
                                            ' before saving.
                                            Return {g("商品").ToString(), g("倍數").ToString()}
                                        Finally
                                            If before Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllBytes(file, before)
                                        End Try
                                    End Function)
        Assert.Equal({"MXF", "2"}, saved)
    End Sub

    ' 券商權益更新秒數：拉桿設為 20 秒，台新視窗的權益更新計時器下一次觸發後改為 20 秒
    <Fact>
    Public Sub ReturnProfit_FollowsPollingSeconds()
        Dim interval = CTTradingUi.Run(Function(f)
                                           Dim api = CTTradingUi.Forms.API_YuanFu
                                           Dim kept = f.UcTrackBar_APISeconds.Value
                                           Try
                                               f.UcTrackBar_APISeconds.Value = 20
                                               ' OnTick is raised directly by reflection, so the
                                               ' test does not wait for the timer's current
                                               ' interval to elapse.
                                               GetType(Windows.Forms.Timer).GetMethod("OnTick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(api.Timer_ReturnProfit, {EventArgs.Empty})
                                               Return api.Timer_ReturnProfit.Interval
                                           Finally
                                               ' The slider is put back to its earlier value
                                               ' whether or not the tick threw.
                                               f.UcTrackBar_APISeconds.Value = kept
                                           End Try
                                       End Function)
        ' Timer intervals are in milliseconds: 20 seconds on the slider becomes 20000.
        Assert.Equal(20000, interval)
    End Sub
End Class

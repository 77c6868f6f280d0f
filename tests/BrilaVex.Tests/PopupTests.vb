Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports BrilaVex
Imports Xunit

<Collection("CTTrading")>
Public Class PopupTests

    Private Shared Function NewTempDir() As String
        ' Each call gets its own directory under the temp path, so tests never share backup or
        ' output folders.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexPopup-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    <Fact>
    Public Sub Backup_OnceWrittenThenRestored()
        CTTradingUi.OnUi(Sub()
            ' 與程式相同的字串組成 DB 路徑
            Dim db = Application.StartupPath & "\DB\"
            Directory.CreateDirectory(Path.Combine(Application.StartupPath, "DB"))
            File.WriteAllText(db & "UserAccount", "v1")
            Dim target = NewTempDir()
            Using f As New CTBackup()
                f.TB_OnceBackName.Text = "bk"
                f.TB_OnceBackPath.Text = target
                ' SetOnceBackup copies the DB folder into a subfolder named after TB_OnceBackName
                ' under the target path.
                f.SetOnceBackup()
                Assert.Equal("v1", File.ReadAllText(target & "\bk\UserAccount"))

                ' UserAccount is changed to v2 after the backup. Restoring from target\bk with
                ' ReBackup must bring back v1.
                File.WriteAllText(db & "UserAccount", "v2")
                f.TB_ReBackPath.Text = target & "\bk"
                f.ReBackup()
            End Using
            Assert.Equal("v1", File.ReadAllText(db & "UserAccount"))
        End Sub)
    End Sub

    <Fact>
    Public Sub FollowEntry_WritesItsFile()
        CTTradingUi.OnUi(Sub()
            Directory.CreateDirectory(Path.Combine(Application.StartupPath, "DB"))
            Dim target = NewTempDir()
            Using f As New CTFollowTrading()
                ' CreateModuleTable is called before the fields are set. CheckFunStatus must pass
                ' before SetUpdateExchajge writes anything.
                f.CreateModuleTable()
                f.TB_FollowName.Text = "acc1"
                f.TB_SymbName.Text = "txf"
                f.TB_MaxQty.Text = "10"
                f.TB_AutoBackPath.Text = target
                Assert.True(f.CheckFunStatus())
                f.SetUpdateExchajge()
            End Using
            ' The output file is named after the upper-cased follow name, and it holds 30
            ' comma-separated fields.
            Dim fields = File.ReadAllText(target & "\ACC1.txt").Split(","c)
            Assert.Equal(30, fields.Length)
            ' The first seven fields carry the upper-cased symbol, two zeros, the upper-cased
            ' name, 1, the maximum quantity 10, and 0.
            Assert.Equal({"TXF", "0", "0", "ACC1", "1", "10", "0"}, fields.Take(7).ToArray())
        End Sub)
    End Sub

    ' 跟單清單檔讀不出來時，新增一筆也不覆寫該檔（原有的跟單設定不被空表蓋掉）
    <Fact>
    Public Sub FollowList_UnreadableFileIsNotOverwritten()
        CTTradingUi.OnUi(Sub()
            Directory.CreateDirectory(Path.Combine(Application.StartupPath, "DB"))
            Dim listFile = Application.StartupPath & "\DB\UserFollowList"
            ' Any existing list file is kept here so the Finally block can put it back. If there
            ' was none, the test's file is deleted.
            Dim before = If(File.Exists(listFile), File.ReadAllText(listFile), Nothing)
            Try
                ' Two opening tags and no closing tag make the file unreadable as XML.
                File.WriteAllText(listFile, "<UserFollowList><UserFollowList>")
                Using f As New CTFollowTrading()
                    f.CreateModuleTable()
                    f.TB_FollowName.Text = "acc2"
                    f.TB_SymbName.Text = "TXF"
                    f.TB_MaxQty.Text = "5"
                    f.TB_AutoBackPath.Text = NewTempDir()
                    Assert.True(f.CheckFunStatus())
                    f.SetUpdateExchajge()
                End Using
                Assert.Equal("<UserFollowList><UserFollowList>", File.ReadAllText(listFile))
            Finally
                If before Is Nothing Then File.Delete(listFile) Else File.WriteAllText(listFile, before)
            End Try
        End Sub)
    End Sub

    ' 推播項目各自獨立：點系統、訊號，再點系統關掉，訊號仍開著，表格與按鈕一致
    <Fact>
    Public Sub NotifyItems_ToggleIndependently()
        CTTradingUi.OnUi(Sub()
            Using f As New CTNotify()
                f.SetNotifyTable()
                CTTradingUi.Click(f.ImgBtn_Add)
                ' dt_Notify is a non-public field. The key is the 序號 of the last row, the one just
                ' added by ImgBtn_Add.
                Dim table = CType(GetType(CTNotify).GetField("dt_Notify", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f), DataTable)
                Dim key = CStr(table.Rows(table.Rows.Count - 1)("序號"))
                ' Tiles are searched by "name_key" through all nested controls. Single requires
                ' exactly one match, so a duplicate or missing tile fails the test.
                Dim tile = Function(name As String) CType(f.FlowLayoutPanel_Notify.Controls.Find(name & "_" & key, True).Single(), Guna.UI2.WinForms.Guna2TileButton)
                CTTradingUi.Click(tile("NotifySystem"))
                CTTradingUi.Click(tile("NotifySignal"))
                CTTradingUi.Click(tile("NotifySystem"))
                Dim row = table.Rows.Find(key)
                Assert.Equal({"False", "True", "False", "True"},
                             {tile("NotifySystem").Checked.ToString(), tile("NotifySignal").Checked.ToString(), row("系統").ToString(), row("訊號").ToString()})
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub FollowEntry_EmptyMaxQtyIsRefused()
        CTTradingUi.OnUi(Sub()
            Using f As New CTFollowTrading()
                f.TB_FollowName.Text = "acc1"
                f.TB_SymbName.Text = "TXF"
                f.TB_MaxQty.Text = ""
                Assert.False(f.CheckFunStatus())
                ' An empty maximum quantity is refused, and its message appears on
                ' Label_ErrorMasg3.
                Assert.Equal("商品下單上限必須填寫", f.Label_ErrorMasg3.Text)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub TradingModule2_ProportionQuantityGivesRatio()
        CTTradingUi.OnUi(Sub()
            Using f As New CTTradingModule2()
                f.UpDown_RatioSTQty.Value = 4
                f.UpDown_RatioLimitQty.Value = 1
                f.SetOrderRatio()
                ' 1 / 4 = 0.25. The expected text is formatted with "F2" in the current culture,
                ' so it matches whatever decimal separator the form uses.
                Assert.Equal((0.25).ToString("F2"), f.TB_RatioValue.Text)
            End Using
        End Sub)
    End Sub

    <Fact>
    Public Sub ActionCenter_ShowsQRcodeForBindingCode()
        CTTradingUi.OnUi(Sub()
            Using f As New CTActionCenter()
                f.SetQRcode("AB12CD", "")
                Assert.Equal("AB12CD", f.lblCode.Text)
                Dim frame = f.Panel_QRcode.Controls.OfType(Of QRFrame)().Single()
                Dim pic = frame.Controls.OfType(Of PictureBox)().Single()
                Assert.NotNull(pic.Image)
                ' The generated QR image must be at least 210 pixels wide.
                Assert.True(pic.Image.Width >= 210)
            End Using
        End Sub)
    End Sub

    ' Telegram 替身 (api.telegram.org 指向本機)：先讓使用者對 bot 說話，chat 才存在
    Private Const StubToken As String = "123456:PopupTestToken"

    Private Shared Function AddStubChat(chatId As String) As String
        Using http As New HttpClient()
            Return http.PostAsync($"http://127.0.0.1/_stub/telegram/chat?token={Uri.EscapeDataString(StubToken)}&chat_id={chatId}&text=hi", New StringContent("")).Result.Content.ReadAsStringAsync().Result
        End Using
    End Function

    <Fact>
    Public Sub Telegram_MessageReachesBotApi()
        StandInServer.EnsureRunning()
        ' A random six-digit chat id keeps each run's chat apart from earlier ones held by the
        ' stub.
        Dim chatId = CStr(New Random().Next(100000, 999999))
        AddStubChat(chatId)
        Dim text = "【測試】" & Guid.NewGuid().ToString("N")
        Telegram.bot.token = StubToken
        Telegram.bot.chat_id = chatId
        Telegram.bot.sendMessage.send(Telegram.bot.chat_id, text)
        Using http As New HttpClient()
            ' The stub's record of the Telegram messages it received must contain the unique text.
            Dim kept = http.GetStringAsync("http://127.0.0.1/_stub/kept?service=telegram").Result
            Assert.Contains(text, kept)
        End Using
    End Sub

    <Fact>
    Public Sub Telegram_UnknownChatThrowsSoRowStaysUnsent()
        StandInServer.EnsureRunning()
        Telegram.bot.token = StubToken
        ' Chat "1" was never created through AddStubChat, so sending to it is expected to throw.
        Assert.ThrowsAny(Of Exception)(Sub() Telegram.bot.sendMessage.send("1", "x"))
    End Sub

    ' 信箱推播列 (APP=Line) 經 SendNotificationsByGmail3 以 SMTP 587 寄出 (smtp.gmail.com 指向本機替身)
    <Fact>
    Public Sub MailRow_DeliveredToSmtp()
        StandInServer.EnsureRunning()
        Dim mail = "popup" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@gmail.com"
        ' The form is declared outside the UI call so the Finally block can dispose it on the UI
        ' thread.
        Dim f As CTNotify = Nothing
        CTTradingUi.OnUi(Sub()
            f = New CTNotify()
            f.SetNotifyTable()
            f.SetSendNotifyList_test({"Line", "nick", "app-password", mail, "True"})
        End Sub)
        Try
            Dim kept As String = ""
            Using http As New HttpClient()
                ' The stub's mail record is checked up to 60 times, 500 ms apart, stopping at the
                ' first record that contains the address.
                For i = 1 To 60
                    kept = http.GetStringAsync("http://127.0.0.1/_stub/kept?service=mail").Result
                    If kept.Contains(mail) Then Exit For
                    Thread.Sleep(500)
                Next
            End Using
            Assert.Contains(mail, kept)
        Finally
            CTTradingUi.OnUi(Sub() f.Dispose())
        End Try
    End Sub

    ' 推播 Token 以 DPAPI 保存 (Mono 的 ProtectedData 也可用)，讀回為原值；壞資料讀成空白
    <Fact>
    Public Sub NotifyToken_ProtectedThenReadBack()
        Dim stored = NotifySecretStore.Protect("123456:token")
        ' Protected values carry the "dpapi1:" prefix, and Unprotect turns them back into the
        ' original string.
        Assert.StartsWith("dpapi1:", stored)
        Assert.Equal("123456:token", NotifySecretStore.Unprotect(stored))
        ' A payload after the prefix that cannot be decoded gives an empty string instead of an
        ' exception.
        Assert.Equal("", NotifySecretStore.Unprotect("dpapi1:!!"))
    End Sub

    ' 下單設定：開啟群組的下單設定，選商品、設倍數後儲存
    <Fact>
    Public Sub TradingModule2_SavesProductWithQuantity()
        Dim saved = CTTradingUi.Run(Function(f)
                                        Dim m = CTTradingUi.Forms.CTTradingModule2
                                        ' The comma-split fields add a strategy signal, which is
                                        ' then selected and placed in the new group "模組群組".
                                        f.SetAddSignal(False, "TXF,模組策略(TXF),2024/01/02 09:00:00,17000,1,0,0,3,0".Split(","c))
                                        f.SetDateTableAction("選取", "模組策略(TXF)")
                                        f.Btn_CreatGroup.Checked = True
                                        f.TB_CreateSingleGroupName.Text = "模組群組"
                                        f.Add_GroupData()
                                        ' 國內商品檔 (伺服器下載或手動新增) 的一列
                                        Dim products = CType(GetType(CTTradingModule2).GetField("dt_FProduct", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(m), DataTable)
                                        ' The TXF product row is added only when it is missing, so
                                        ' repeated runs do not add duplicates.
                                        If products.Select("ProductCode='TXF'").Length = 0 Then products.Rows.Add("1", "TAIFEX", "期交所", "TXF", "臺指期")
                                        ' lastIsDomestic is set to Nothing by reflection before
                                        ' ShowModule, so the module starts with no remembered
                                        ' value.
                                        GetType(CTTradingModule2).GetField("lastIsDomestic", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(m, Nothing)
                                        f.ShowModule()
                                        m.HandleSettlementData("模組群組")
                                        m.UpDown_ratio.Value = 3
                                        ' CheckSaveSymb is recorded before saving. After the save,
                                        ' the group's row must hold TXF, a multiple of 3, and
                                        ' True.
                                        Dim matches = m.CheckSaveSymb()
                                        CTTradingUi.Click(m.Btn_Save)
                                        Dim g = CType(CTTradingUi.Field(f, "dt_Group_Signal"), DataTable).Rows.Find("模組群組")
                                        Return {g("商品").ToString(), g("倍數").ToString(), CStr(matches)}
                                    End Function)
        Assert.Equal({"TXF", "3", "True"}, saved)
    End Sub

    ' 儲存規則：沒有換倉清單 (下單商品與換倉商品不一致) 不得儲存
    <Fact>
    Public Sub TradingModule2_ProductWithoutSettlementIsRefused()
        CTTradingUi.OnUi(Sub()
            Using f As New CTTradingModule2()
                f.Lab_StrategyGroupName.Text = "無換倉群組"
                ' A group name that has no settlement list is refused by CheckSaveSymb.
                Assert.False(f.CheckSaveSymb())
            End Using
        End Sub)
    End Sub
End Class

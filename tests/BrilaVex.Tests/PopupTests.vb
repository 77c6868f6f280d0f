Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Windows.Forms
Imports BrilaVex
Imports Xunit

Public Class PopupTests

    Private Shared Function NewTempDir() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexPopup-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    <Fact>
    Public Sub Backup_OnceWrittenThenRestored()
        ' 與程式相同的字串組成 DB 路徑
        Dim db = Application.StartupPath & "\DB\"
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "DB"))
        File.WriteAllText(db & "UserAccount", "v1")
        Dim target = NewTempDir()
        Using f As New CTBackup()
            f.TB_OnceBackName.Text = "bk"
            f.TB_OnceBackPath.Text = target
            f.SetOnceBackup()
            Assert.Equal("v1", File.ReadAllText(target & "\bk\UserAccount"))

            File.WriteAllText(db & "UserAccount", "v2")
            f.TB_ReBackPath.Text = target & "\bk"
            f.ReBackup()
        End Using
        Assert.Equal("v1", File.ReadAllText(db & "UserAccount"))
    End Sub

    <Fact>
    Public Sub FollowEntry_WritesItsFile()
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "DB"))
        Dim target = NewTempDir()
        Using f As New CTFollowTrading()
            f.CreateModuleTable()
            f.TB_FollowName.Text = "acc1"
            f.TB_SymbName.Text = "txf"
            f.TB_MaxQty.Text = "10"
            f.TB_AutoBackPath.Text = target
            Assert.True(f.CheckFunStatus())
            f.SetUpdateExchajge()
        End Using
        Dim fields = File.ReadAllText(target & "\ACC1.txt").Split(","c)
        Assert.Equal(30, fields.Length)
        Assert.Equal({"TXF", "0", "0", "ACC1", "1", "10", "0"}, fields.Take(7).ToArray())
    End Sub

    <Fact>
    Public Sub FollowEntry_EmptyMaxQtyIsRefused()
        Using f As New CTFollowTrading()
            f.TB_FollowName.Text = "acc1"
            f.TB_SymbName.Text = "TXF"
            f.TB_MaxQty.Text = ""
            Assert.False(f.CheckFunStatus())
            Assert.Equal("商品下單上限必須填寫", f.Label_ErrorMasg3.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TradingModule2_ProportionQuantityGivesRatio()
        Using f As New CTTradingModule2()
            f.UpDown_RatioSTQty.Value = 4
            f.UpDown_RatioLimitQty.Value = 1
            f.SetOrderRatio()
            Assert.Equal((0.25).ToString("F2"), f.TB_RatioValue.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ActionCenter_ShowsQRcodeForBindingCode()
        Using f As New CTActionCenter()
            f.SetQRcode("AB12CD", "")
            Assert.Equal("AB12CD", f.lblCode.Text)
            Dim frame = f.Panel_QRcode.Controls.OfType(Of QRFrame)().Single()
            Dim pic = frame.Controls.OfType(Of PictureBox)().Single()
            Assert.NotNull(pic.Image)
            Assert.True(pic.Image.Width >= 210)
        End Using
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
        Dim chatId = CStr(New Random().Next(100000, 999999))
        AddStubChat(chatId)
        Dim text = "【測試】" & Guid.NewGuid().ToString("N")
        Telegram.bot.token = StubToken
        Telegram.bot.chat_id = chatId
        Telegram.bot.sendMessage.send(Telegram.bot.chat_id, text)
        Using http As New HttpClient()
            Dim kept = http.GetStringAsync("http://127.0.0.1/_stub/kept?service=telegram").Result
            Assert.Contains(text, kept)
        End Using
    End Sub

    <Fact>
    Public Sub Telegram_UnknownChatThrowsSoRowStaysUnsent()
        Telegram.bot.token = StubToken
        Assert.ThrowsAny(Of Exception)(Sub() Telegram.bot.sendMessage.send("1", "x"))
    End Sub
End Class

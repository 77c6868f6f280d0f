Imports System.Threading
Imports BrilaVex
Imports Xunit

''' <summary>
''' Mono 畫面上看不到或點不準的地方：券商連線燈號（單選按鈕）與 30 秒權益輪詢、群組表的圖片欄點擊。
''' </summary>
<Collection("CTTrading")>
Public Class MonoScreensTests

    Private Shared Function WaitFor(done As Func(Of CTTrading, Boolean), Optional seconds As Integer = 10) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do
            If CTTradingUi.Run(done) Then Return True
            Thread.Sleep(200)
        Loop While DateTime.Now < deadline
        Return False
    End Function

    ' 登入台新後，權益由 API_YuanFu 的 30 秒輪詢自行更新（只在 Btn_Broker_Connect 亮著時查詢）
    <Fact>
    Public Sub Equity_RefreshesByItselfEachPollingPeriod()
        Dim id = "YF" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant()
        CTTradingUi.Run(Function(f)
                            With CTTradingUi.Forms.CTLogin
                                .CheckBox_SkipAPI.Checked = False
                                .Btn_Login.Text = "台新"
                                .TB_Login_ID.Text = id
                                .TB_Login_PW.Text = "pw1"
                                .SetOpenAPI()
                            End With
                            Return True
                        End Function)
        Assert.True(WaitFor(Function(f) CTTradingUi.Forms.API_YuanFu.GWQryConn AndAlso f.GetBrokerConnectStatus(), 20))
        ' 券商連線與策略連線燈號各自保持
        Assert.True(CTTradingUi.Run(Function(f) f.Btn_Broker_Connect.Checked AndAlso f.Btn_Strategy_Connect.Checked))
        If CTTradingUi.Run(Function(f) CTTradingUi.Forms.API_YuanFu.GetHoliday()) Then Return ' 休市時段不輪詢
        ' 不呼叫任何查詢：下一個輪詢週期（30 秒）自行帶回模擬帳戶的權益
        Assert.True(WaitFor(Function(f) f.Lab_Acc_Money_NTD.Text = "1000000", 50))
    End Sub
End Class

''' <summary>
''' 統一期貨下單接口：登入、下單、委託與成交回報、庫存與權益，經由 BrokerApiSession。
''' </summary>
Public Class API_PFCF
    Inherits BrokerApiForm

    Public Sub New()
        MyBase.New("統一")
    End Sub

    ''' <summary>
    ''' 主畫面開啟後（CTLogin.SetPFCFAccountData）重新讀取庫存與權益；未連線時不做事。
    ''' </summary>
    Public Sub GetAccountData()
        ' SetLoginSuccess is reused here to reload positions and equity; a disconnected client
        ' skips it.
        If Session.Client.IsConnected Then Session.SetLoginSuccess()
    End Sub
End Class

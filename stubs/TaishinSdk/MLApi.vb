' Stand-in for the 台新 futures SDK, namespaces MLApi_Fut_SpdySSO (account list) and MLApi_Fut_GWQrySSO
' (gateway queries): a stand-in, not the broker's library. Only the members that API_YuanFu calls.
Namespace MLApi_Fut_SpdySSO
    Public Class TAccData
        Public Property AccNo7 As String = ""
        Public Property AccNo As String = ""
        Public Property CName As String = ""
        ' 帳號-戶名-憑證狀態
        Public Property DisplayText As String = ""
    End Class

    Public Class TAccLSS
        Inherits List(Of TAccData)
    End Class
End Namespace

Namespace MLApi_Fut_GWQrySSO
    Public Enum TQryKind
        ckBal
        ckBalAft
        ckMarginTmp
        ckMarginAft
        ckOptCombo
        cdOptCombo
    End Enum

    ' 保證金查詢結果 (金額為整數文字)
    Public Class TMarginRec
        Public Property 可動用保證金 As String = "0"
        Public Property 權益總值 As String = "0"
        Public Property 未沖銷期貨浮動損益 As String = "0"
        Public Property 昨權益總值 As String = "0"
    End Class

    ' 選擇權組合試算結果: 一筆一組 (本模擬只撮合期貨，故無選擇權部位可組合)
    Public Class TOptComboLSS
        Inherits List(Of String)
    End Class
End Namespace

''' <summary>
''' 凱基期貨下單接口：登入、下單、委託與成交回報、庫存與權益，經由 BrokerApiSession。
''' </summary>
Public Class API_KGI
    Inherits System.Windows.Forms.Form

    Private ReadOnly Session As BrokerApiSession

    Public Sub New()
        Me.Text = "凱基API"
        Me.ClientSize = New Size(320, 120)
        Session = New BrokerApiSession(Me, "凱基", New BrokerSdks.BrokerClient("凱基"))
    End Sub

    Public Sub APILogin()
        Session.APILogin()
    End Sub

    Public Sub APILogout(sMsg As String)
        Session.APILogout(sMsg)
    End Sub

    Public Sub SetSendOrder(GroupDt As DataRow, DifOrderQty As Short, OPrice As Double, bColse As Boolean)
        Session.SetSendOrder(GroupDt, DifOrderQty, OPrice, bColse)
    End Sub

    Public Sub SetSendOrder(ObjectDt As DataRow, DifOrderQty As Short)
        Session.SetSendOrder(ObjectDt, DifOrderQty)
    End Sub

    Public Sub SetCancelOrder(sOrderNo As String, sSymb As String)
        Session.SetCancelOrder(sOrderNo, sSymb)
    End Sub
End Class

''' <summary>
''' 康和期貨下單接口：登入、下單、委託與成交回報、庫存與權益，經由 BrokerApiSession。
''' </summary>
Public Class API_Concord
    Inherits BrokerApiForm

    Public Sub New()
        MyBase.New("康和")
    End Sub
End Class

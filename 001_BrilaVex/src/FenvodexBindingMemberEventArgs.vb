Imports System.ComponentModel
Imports MasterFutTradeCS
Imports SuperSocket.ClientEngine

''' <summary>
''' Event data carrying one FenvodexBindingMember. The constructor rejects Nothing, so handlers can
''' read Member without a null check.
''' </summary>
Public NotInheritable Class FenvodexBindingMemberEventArgs
    Inherits EventArgs

    Public Sub New(member As FenvodexBindingMember)
        If member Is Nothing Then
            Throw New ArgumentNullException("member")
        End If

        Me.Member = member
    End Sub

    Public ReadOnly Property Member As FenvodexBindingMember
End Class

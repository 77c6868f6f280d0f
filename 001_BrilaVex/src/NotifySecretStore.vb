' Encrypts a secret string with Windows DPAPI at machine scope and a fixed entropy. It stores the
' result as "dpapi1:" plus Base64 and reverses this on read. The public methods only pass the real
' DPAPI calls into the Core methods. The Core methods handle encoding, prefixing and errors.
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Helper đặc thù Windows để bảo vệ secret khi persist options Telegram.
''' Secret được mã hóa bằng DPAPI theo máy hiện tại, nên giá trị lưu
''' không còn là plaintext.
''' </summary>
Public NotInheritable Class NotifySecretStore
    Private Const ProtectedValuePrefix As String = "dpapi1:"
    ''' <summary>
    ''' Both directions use this text as entropy. Changing it makes every stored value fail to
    ''' decrypt, and such values then read back as an empty string.
    ''' </summary>
    Private Const NotifySecretEntropyText As String = "FenvoDex.NotifySecretStore.TokenID.v1"

    Private Sub New()
    End Sub

    Public Shared Function Protect(plain As String) As String
        Return ProtectCore(plain,
            Function(valueBytes, entropyBytes)
                ' With LocalMachine scope, any account on this machine can decrypt the value. It
                ' cannot be read on another machine.
                Return ProtectedData.Protect(valueBytes, entropyBytes, DataProtectionScope.LocalMachine)
            End Function)
    End Function

    Public Shared Function Unprotect(stored As String) As String
        Return UnprotectCore(stored,
            Function(valueBytes, entropyBytes)
                Return ProtectedData.Unprotect(valueBytes, entropyBytes, DataProtectionScope.LocalMachine)
            End Function)
    End Function

    Friend Shared Function ProtectCore(plain As String, protector As Func(Of Byte(), Byte(), Byte())) As String
        ' Empty input stays empty. A missing protector, an empty result or any exception gives
        ' Nothing, so callers can tell a failure from an empty secret.
        If String.IsNullOrEmpty(plain) Then Return String.Empty
        If protector Is Nothing Then Return Nothing
        Try
            Dim valueBytes = Encoding.UTF8.GetBytes(plain)
            Dim protectedBytes = protector(valueBytes, CreateEntropyBytes())
            If protectedBytes Is Nothing OrElse protectedBytes.Length = 0 Then Return Nothing
            Return ProtectedValuePrefix & Convert.ToBase64String(protectedBytes)
        Catch
            Return Nothing
        End Try
    End Function

    Friend Shared Function UnprotectCore(stored As String, unprotector As Func(Of Byte(), Byte(), Byte())) As String
        ' Nothing and unprefixed text pass through unchanged, so plaintext saved earlier still
        ' loads. The prefix match is case-sensitive.
        If stored Is Nothing OrElse Not stored.StartsWith(ProtectedValuePrefix, StringComparison.Ordinal) Then
            Return stored
        End If
        If unprotector Is Nothing Then Return String.Empty
        Try
            Dim payload = stored.Substring(ProtectedValuePrefix.Length)
            Dim protectedBytes = Convert.FromBase64String(payload)
            Dim valueBytes = unprotector(protectedBytes, CreateEntropyBytes())
            If valueBytes Is Nothing Then Return String.Empty
            Return Encoding.UTF8.GetString(valueBytes)
        Catch
            Return String.Empty
        End Try
    End Function

    Private Shared Function CreateEntropyBytes() As Byte()
        Return Encoding.UTF8.GetBytes(NotifySecretEntropyText)
    End Function
End Class

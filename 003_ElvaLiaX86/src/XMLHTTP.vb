' Stand-in for the COM object Microsoft.XMLHTTP (MSXML), which Set_CT_Notice makes with CreateObject; this is a stand-in, not MSXML.
' Where no COM is (Mono), CreateObject finds this class by its ProgId in the calling assembly; on Windows the registered COM object is made as before.
' 只有 Set_CT_Notice 呼叫的成員：Open / SetRequestHeader / Send / ResponseText，以 HttpClient 送出。
Imports System.Net.Http
Imports System.Runtime.InteropServices

<ProgId("Microsoft.XMLHTTP")>
<ComVisible(True)>
Public Class XMLHTTP
    Private ReadOnly Client As New HttpClient()
    Private ReqMethod As String = "GET"
    Private ReqUrl As String = ""
    Private ReadOnly ReqHeaders As New List(Of KeyValuePair(Of String, String))

    Public Property Status As Integer
    Public Property ResponseText As String = ""

    '[設定] 要求方法與網址 (async 參數：本類別一律同步送出)
    Public Sub Open(bstrMethod As String, bstrUrl As String, Optional varAsync As Object = Nothing, Optional bstrUser As Object = Nothing, Optional bstrPassword As Object = Nothing)
        ReqMethod = bstrMethod
        ReqUrl = bstrUrl
        ReqHeaders.Clear()
    End Sub

    '[設定] 要求標頭
    Public Sub SetRequestHeader(bstrHeader As String, bstrValue As String)
        ReqHeaders.Add(New KeyValuePair(Of String, String)(bstrHeader, bstrValue))
    End Sub

    '[傳遞] 送出要求並保存回應
    Public Sub Send(Optional varBody As Object = Nothing)
        Using request As New HttpRequestMessage(New HttpMethod(ReqMethod), ReqUrl)
            If varBody IsNot Nothing Then request.Content = New StringContent(CStr(varBody))
            For Each h In ReqHeaders
                If Not request.Headers.TryAddWithoutValidation(h.Key, h.Value) AndAlso request.Content IsNot Nothing Then
                    request.Content.Headers.Remove(h.Key)
                    request.Content.Headers.TryAddWithoutValidation(h.Key, h.Value)
                End If
            Next
            Using response As HttpResponseMessage = Client.SendAsync(request).Result
                Status = CInt(response.StatusCode)
                ResponseText = response.Content.ReadAsStringAsync().Result
            End Using
        End Using
    End Sub
End Class

Imports System.Threading
Imports System.Threading.Tasks

''' <summary>
''' 行動端查詢/動作/設定指令的處理委派
''' <para>回傳類型為 Task，讓處理端可使用 await 進行非同步等待；</para>
''' <para>不阻塞 UI 執行緒也不會讓 FormMain 主程式緩慢</para>
''' </summary>
Public Delegate Function FenvodexCommandHandler(ByVal args As FenvodexCommandEventArgs) As Task(Of FenvodexCommandExecutionResult)

''' <summary>
''' The token cancels a pending send; completion or failure is carried by the returned Task.
''' </summary>
Public Delegate Function FenvodexMobileLogBatchSender(ByVal payload As Newtonsoft.Json.Linq.JObject, ByVal token As CancellationToken) As Task

Public Delegate Sub FenvodexMobileLogOutboxLogger(ByVal message As String)

#Region "報表記錄上傳狀態"

''' <summary>
''' 報表記錄上傳後的流程狀態
''' </summary>
Public Enum FenvodexReportLogUploadState
    ''' <summary>
    ''' Pending is 0 and therefore the default value. Members are numbered in declaration order.
    ''' </summary>
    Pending             '等待報表記錄上傳
    SubmittingReport    '提交
    RequestingTicket    '取得 ticket
    Uploading           '上傳中
    Completed           '完成
    Failed              '失敗
End Enum

#End Region

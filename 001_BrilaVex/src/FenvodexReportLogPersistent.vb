' Defines plain data types for a queue of report-log uploads. Pending items are gathered in an
' outbox document together with a schema version and an installation id. Upload results and
' state-change event args carry the same four values: state, report id, display message and retry
' flag. The payload type carries a file name, its bytes and a SHA-256 string. String properties
' start empty, so unset values are never Nothing.
Imports System.IO
Imports Newtonsoft.Json

''' <summary>
''' Durable outbox item for FenvoDex Cloud ApReport diagnostics.
''' This type deliberately has no field for the original UploadData.Log file path.
''' </summary>
Public NotInheritable Class FenvodexReportLogPendingItem
    Public Property Id As String = String.Empty
    Public Property RequestId As String = String.Empty
    Public Property Message As String = String.Empty
    Public Property LogDate As String = String.Empty
    Public Property IncludeLog As Boolean
    Public Property ReportId As String = String.Empty
    Public Property DisplayCode As String = String.Empty
    Public Property State As FenvodexReportLogUploadState
    Public Property LastErrorCode As String = String.Empty
    ''' <summary>
    ''' Timestamps are held as strings; nothing here parses or checks their format.
    ''' </summary>
    Public Property CreatedAtUtc As String = String.Empty
    Public Property UpdatedAtUtc As String = String.Empty
End Class

Public NotInheritable Class FenvodexReportLogOutboxDocument
    ''' <summary>
    ''' A new document starts at schema version 1.
    ''' </summary>
    Public Property SchemaVersion As Integer = 1
    Public Property InstallationId As String = String.Empty
    ''' <summary>
    ''' Initialized so a new document has an empty list rather than Nothing.
    ''' </summary>
    Public Property Items As New List(Of FenvodexReportLogPendingItem)
End Class

Public NotInheritable Class FenvodexReportLogUploadResult
    Public Property State As FenvodexReportLogUploadState
    Public Property ReportId As String = String.Empty
    Public Property DisplayMessage As String = String.Empty
    Public Property CanRetry As Boolean
End Class

Public NotInheritable Class FenvodexReportLogUploadStateChangedEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Null report id or message become empty strings, so handlers never see Nothing in these
    ''' properties.
    ''' </summary>
    Public Sub New(state As FenvodexReportLogUploadState, reportId As String, displayMessage As String, canRetry As Boolean)
        Me.State = state
        Me.ReportId = If(reportId, String.Empty)
        Me.DisplayMessage = If(displayMessage, String.Empty)
        Me.CanRetry = canRetry
    End Sub

    Public ReadOnly Property State As FenvodexReportLogUploadState
    Public ReadOnly Property ReportId As String
    Public ReadOnly Property DisplayMessage As String
    Public ReadOnly Property CanRetry As Boolean
End Class

Public NotInheritable Class FenvodexReportLogPayload
    Public Property FileName As String = String.Empty
    ''' <summary>
    ''' Defaults to an empty array, so a new payload has zero bytes rather than Nothing.
    ''' </summary>
    Public Property Bytes As Byte() = Array.Empty(Of Byte)()
    ''' <summary>
    ''' Set by whoever fills the payload; nothing here computes or compares it with Bytes.
    ''' </summary>
    Public Property Sha256 As String = String.Empty
End Class

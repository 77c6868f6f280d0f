' Holds the locally cached state of one report reply, with revision counters recording what was
' notified and read.
Imports Newtonsoft.Json

''' <summary>FenvoDex 問題回報的本機回覆快照。</summary>
Public NotInheritable Class FenvodexReportReplyItem
    Public Property ReportId As String = String.Empty
    Public Property DisplayCode As String = String.Empty
    Public Property OriginalSummary As String = String.Empty
    Public Property Status As String = "open"
    Public Property Response As String = String.Empty
    Public Property Revision As Integer
    Public Property LastNotifiedRevision As Integer
    Public Property LastReadRevision As Integer
    Public Property LastReadReceiptRevision As Integer
    Public Property UpdatedAtUtc As String = String.Empty

    ''' <summary>
    ''' Computed, and kept out of JSON. For example, Revision 3 with LastReadRevision 2 and a
    ''' non-blank Response counts as unread, while a blank Response never does.
    ''' </summary>
    <JsonIgnore>
    Public ReadOnly Property IsUnread As Boolean
        Get
            Return Revision > LastReadRevision AndAlso Not String.IsNullOrWhiteSpace(Response)
        End Get
    End Property
End Class

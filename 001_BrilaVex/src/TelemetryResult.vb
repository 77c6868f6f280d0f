''' <summary>
''' Carries the outcome of sending a telemetry event: success and duplicate flags, echoed event and
''' trade fields, HTTP status, message and raw response. Fail builds an unsuccessful, non-duplicate
''' result holding only a message.
''' </summary>
Public Class TelemetryResult
    Public Property Success As Boolean
    Public Property Duplicate As Boolean
    Public Property Id As String
    Public Property EventType As String
    Public Property OccurredDate As String
    Public Property TradeMarket As String
    Public Property TradeSymbol As String
    Public Property HttpStatusCode As Integer
    Public Property Message As String
    Public Property RawResponse As String

    Public Shared Function Fail(ByVal Message As String) As TelemetryResult
        Return New TelemetryResult() With {
            .Success = False,
            .Duplicate = False,
            .Message = Message
        }
    End Function
End Class

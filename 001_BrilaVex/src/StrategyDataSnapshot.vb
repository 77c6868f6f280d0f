''' <summary>
''' Immutable record of a string payload together with bookkeeping about it: a version number,
''' several UTC timestamps, a health value, a stale flag, a failure count, and an observed length
''' and write time. Every field is assigned once in the ten-argument constructor and exposed only
''' through read-only properties, so an instance never changes after construction. The
''' seven-argument constructor forwards to the full one and fills the source-time and observation
''' fields with fixed defaults.
''' </summary>
Public NotInheritable Class StrategyDataSnapshot
    Private ReadOnly _data As String
    Private ReadOnly _version As Long
    Private ReadOnly _lastDataUpdateTimeUtc As DateTime
    Private ReadOnly _lastValidSourceUpdateTimeUtc As DateTime
    Private ReadOnly _lastSuccessfulCheckTimeUtc As DateTime
    Private ReadOnly _health As StrategyDataHealth
    Private ReadOnly _isStale As Boolean
    Private ReadOnly _failureCount As Integer
    Private ReadOnly _observedLength As Long
    Private ReadOnly _observedWriteTimeUtc As DateTime

    Public Sub New(ByVal data As String,
                   ByVal version As Long,
                   ByVal lastDataUpdateTimeUtc As DateTime,
                   ByVal lastSuccessfulCheckTimeUtc As DateTime,
                   ByVal health As StrategyDataHealth,
                   ByVal isStale As Boolean,
                   ByVal failureCount As Integer)
        ' The omitted last-valid-source time and observed write time become DateTime.MinValue, and
        ' the observed length becomes -1, so snapshots built this way report those values from
        ' their properties.
        Me.New(data, version, lastDataUpdateTimeUtc, DateTime.MinValue, lastSuccessfulCheckTimeUtc, health, isStale, failureCount, -1L, DateTime.MinValue)
    End Sub

    Public Sub New(ByVal data As String,
                   ByVal version As Long,
                   ByVal lastDataUpdateTimeUtc As DateTime,
                   ByVal lastValidSourceUpdateTimeUtc As DateTime,
                   ByVal lastSuccessfulCheckTimeUtc As DateTime,
                   ByVal health As StrategyDataHealth,
                   ByVal isStale As Boolean,
                   ByVal failureCount As Integer,
                   ByVal observedLength As Long,
                   ByVal observedWriteTimeUtc As DateTime)
        ' A Nothing payload is stored as an empty string, so Data never returns Nothing; every
        ' other argument is kept exactly as passed, with no range checks, so a negative
        ' failureCount, for example, is stored unchanged.
        _data = If(data, String.Empty)
        _version = version
        _lastDataUpdateTimeUtc = lastDataUpdateTimeUtc
        _lastValidSourceUpdateTimeUtc = lastValidSourceUpdateTimeUtc
        _lastSuccessfulCheckTimeUtc = lastSuccessfulCheckTimeUtc
        _health = health
        _isStale = isStale
        _failureCount = failureCount
        _observedLength = observedLength
        _observedWriteTimeUtc = observedWriteTimeUtc
    End Sub

    Public ReadOnly Property Data As String
        Get
            Return _data
        End Get
    End Property

    Public ReadOnly Property Version As Long
        Get
            Return _version
        End Get
    End Property

    Public ReadOnly Property LastDataUpdateTimeUtc As DateTime
        Get
            Return _lastDataUpdateTimeUtc
        End Get
    End Property

    ''' <summary>
    ''' Holds DateTime.MinValue when the instance came from the seven-argument constructor.
    ''' </summary>
    Public ReadOnly Property LastValidSourceUpdateTimeUtc As DateTime
        Get
            Return _lastValidSourceUpdateTimeUtc
        End Get
    End Property

    Public ReadOnly Property LastSuccessfulCheckTimeUtc As DateTime
        Get
            Return _lastSuccessfulCheckTimeUtc
        End Get
    End Property

    Public ReadOnly Property Health As StrategyDataHealth
        Get
            Return _health
        End Get
    End Property

    Public ReadOnly Property IsStale As Boolean
        Get
            Return _isStale
        End Get
    End Property

    Public ReadOnly Property FailureCount As Integer
        Get
            Return _failureCount
        End Get
    End Property

    ''' <summary>
    ''' Reads -1 for instances built with the seven-argument constructor; otherwise it is whatever
    ''' length the caller supplied.
    ''' </summary>
    Public ReadOnly Property ObservedLength As Long
        Get
            Return _observedLength
        End Get
    End Property

    ''' <summary>
    ''' Reads DateTime.MinValue for instances built with the seven-argument constructor.
    ''' </summary>
    Public ReadOnly Property ObservedWriteTimeUtc As DateTime
        Get
            Return _observedWriteTimeUtc
        End Get
    End Property
End Class

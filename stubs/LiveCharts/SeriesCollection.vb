' Stand-in for LiveCharts.SeriesCollection: a stand-in written from the project's callers, not the library itself.
' The series of a chart (filled with a collection initializer, emptied with Clear).
Imports System.Collections.ObjectModel

Namespace LiveCharts

    Public Class SeriesCollection
        Inherits Collection(Of Wpf.Series)

    End Class

End Namespace

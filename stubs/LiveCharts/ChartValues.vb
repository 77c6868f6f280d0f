' Stand-in for LiveCharts.ChartValues(Of T): a stand-in written from the project's callers, not the library itself.
' The values of one series, kept as a list.
Imports System.Collections.Generic

Namespace LiveCharts

    Public Class ChartValues(Of T)
        Inherits List(Of T)

        Public Sub New(collection As IEnumerable(Of T))
            MyBase.New(collection)
        End Sub

    End Class

End Namespace

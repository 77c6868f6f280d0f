' Stand-in for LiveCharts.Wpf's LineSeries and ColumnSeries: a stand-in written from the project's callers, not the library itself.
' The series only keep what the code hands them. Fill and Stroke take the caller's brush as Object, so this assembly
' loads no WPF assembly; nothing is drawn.
Imports System.Collections

Namespace LiveCharts.Wpf

    Public MustInherit Class Series
        Public Property Title As String
        Public Property Values As IList
        Public Property Fill As Object
        Public Property Opacity As Double = 1
    End Class

    Public Class LineSeries
        Inherits Series
        Public Property Stroke As Object
        Public Property PointGeometrySize As Double
        Public Property LineSmoothness As Double
    End Class

    Public Class ColumnSeries
        Inherits Series
        Public Property DataLabels As Boolean
    End Class

End Namespace

' Stand-in for LiveCharts.Wpf's Axis and Separator: a stand-in written from the project's callers, not the library itself.
' They only keep what the code hands them. Brushes, dash arrays and the alignment are taken as Object, so this assembly
' loads no WPF assembly; nothing is drawn.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel

Namespace LiveCharts.Wpf

    Public Class Axis
        Public Property Title As String
        Public Property FontSize As Double
        Public Property Foreground As Object
        Public Property Labels As IList(Of String)
        Public Property Separator As Separator
        Public Property IsMerged As Boolean
        Public Property IsEnabled As Boolean = True
        Public Property ShowLabels As Boolean = True
        Public Property HorizontalAlignment As Object
    End Class

    Public Class Separator
        Public Property [Step] As Double
        Public Property IsEnabled As Boolean = True
        Public Property StrokeThickness As Double
        Public Property StrokeDashArray As Object
        Public Property Stroke As Object
    End Class

    ''' <summary>The axes of one direction of a chart (AxisX / AxisY).</summary>
    Public Class AxesCollection
        Inherits Collection(Of Axis)
    End Class

End Namespace

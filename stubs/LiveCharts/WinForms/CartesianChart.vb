' Stand-in for LiveCharts.WinForms.CartesianChart: a stand-in written from the project's callers, not the library itself.
' The real chart hosts WPF, which does not run here: this is a plain control that keeps the Series, AxisX and AxisY
' that the code hands it and draws nothing but its background.
Imports System.Windows.Forms

Namespace LiveCharts.WinForms

    Public Class CartesianChart
        Inherits Control

        Private _series As New SeriesCollection()

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property Series As SeriesCollection
            Get
                Return _series
            End Get
            Set(value As SeriesCollection)
                _series = If(value, New SeriesCollection())
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property AxisX As New Wpf.AxesCollection()
        Public ReadOnly Property AxisY As New Wpf.AxesCollection()

    End Class

End Namespace

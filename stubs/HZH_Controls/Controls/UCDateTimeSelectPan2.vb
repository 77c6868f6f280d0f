' Stand-in for HZH_Controls.Controls.UCDateTimeSelectPan2: a stand-in written from the project's callers, not the library itself.
' A panel holding a month calendar. CurrentTime is the selected date and time; picking a day (TimeType Date) keeps the
' time of day of CurrentTime, changes the date and raises SelectedTimeEvent. Setting CurrentTime in code raises nothing.
Imports System.Drawing
Imports System.Windows.Forms

Namespace HZH_Controls.Controls

    Public Class UCDateTimeSelectPan2
        Inherits UserControl

        Public Event SelectedTimeEvent As EventHandler

        Private ReadOnly _calendar As New MonthCalendar()
        Private _currentTime As DateTime = DateTime.Now
        Private _selectColor As Color = Color.FromArgb(35, 48, 68)
        Private _settingFromCode As Boolean

        Public Property TimeType As DateTimePickerType = DateTimePickerType.Date

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            _calendar.MaxSelectionCount = 1
            _calendar.Dock = DockStyle.Fill
            AddHandler _calendar.DateSelected, AddressOf Calendar_DateSelected
            Controls.Add(_calendar)
            ShowCurrentTime()
        End Sub

        Public Property CurrentTime As DateTime
            Get
                Return _currentTime
            End Get
            Set(value As DateTime)
                _currentTime = value
                ShowCurrentTime()
            End Set
        End Property

        Public Property SelectColor As Color
            Get
                Return _selectColor
            End Get
            Set(value As Color)
                _selectColor = value
                _calendar.TitleBackColor = value
            End Set
        End Property

        Private Sub ShowCurrentTime()
            _settingFromCode = True
            Try
                Dim d = _currentTime.Date
                If d < _calendar.MinDate Then d = _calendar.MinDate
                If d > _calendar.MaxDate Then d = _calendar.MaxDate.Date
                _calendar.SetDate(d)
            Finally
                _settingFromCode = False
            End Try
        End Sub

        Private Sub Calendar_DateSelected(sender As Object, e As DateRangeEventArgs)
            If _settingFromCode Then Exit Sub
            _currentTime = e.Start.Date.Add(_currentTime.TimeOfDay)
            RaiseEvent SelectedTimeEvent(Me, EventArgs.Empty)
        End Sub

    End Class

End Namespace

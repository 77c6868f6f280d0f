' Stand-in for HZH_Controls.Controls.DateTimePickerType: a stand-in written from the project's callers, not the library itself.
Namespace HZH_Controls.Controls

    Public Enum DateTimePickerType
        [Date]
    End Enum

End Namespace

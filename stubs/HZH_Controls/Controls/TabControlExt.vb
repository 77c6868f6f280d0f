' Stand-in for HZH_Controls.Controls.TabControlExt: a stand-in written from the project's callers, not the library itself.
' A plain WinForms TabControl (SelectTab, SelectedIndex, TabPages, ItemSize); the header colours and close-button settings
' that the designers set are kept as properties.
Imports System.Drawing
Imports System.Windows.Forms

Namespace HZH_Controls.Controls

    Public Class TabControlExt
        Inherits TabControl

        Public Property BorderColor As Color
        Public Property CloseBtnColor As Color
        Public Property HeaderBackColor As Color
        Public Property HeadSelectedBackColor As Color
        Public Property HeadSelectedBorderColor As Color
        Public Property IsShowCloseBtn As Boolean
        Public Property UncloseTabIndexs As Integer()

    End Class

End Namespace

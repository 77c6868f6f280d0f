Imports System.Collections.Generic
Imports System.Drawing

''' <summary>
''' Holds a chip's text and colours; Text starts empty rather than Nothing, and both colours stay at
''' Color.Empty until assigned.
''' </summary>
Public NotInheritable Class ChipModel
    Public Property Text As String = String.Empty
    Public Property BackColor As Color
    Public Property ForeColor As Color
End Class

''' <summary>
''' Holds a button's text, kind and action id; Text and ActionId start empty, and Kind takes the
''' enum's zero value unless set.
''' </summary>
Public NotInheritable Class ButtonModel
    Public Property Text As String = String.Empty
    Public Property Kind As ButtonKind
    Public Property ActionId As String = String.Empty
End Class

Public NotInheritable Class UpdaterViewModel
    ''' <summary>
    ''' Lists start empty, never Nothing, so renderers can enumerate them without checks.
    ''' </summary>
    Public Property Chips As List(Of ChipModel) = New List(Of ChipModel)()
    Public Property Title As String = String.Empty
    Public Property Description As String = String.Empty
    Public Property ErrorCode As String = String.Empty
    Public Property ShowProgress As Boolean
    ''' <summary>
    ''' Progress is stored as given with no range check; ShowProgress defaults to False.
    ''' </summary>
    Public Property Progress As Integer
    Public Property Accent As Color
    Public Property AccentText As Color
    ''' <summary>
    ''' Upper bound 4, so five steps.
    ''' </summary>
    Public Property Steps As StepStatus() = New StepStatus(4) {}
    ''' <summary>
    ''' These four properties start with preset text, and FolderFullPath ends with FolderName's
    ''' value, so changing one default may mean changing the other.
    ''' </summary>
    Public Property UpdateKind As String = "建議更新"
    Public Property Channel As String = "正式版"
    Public Property FolderName As String = "FenvoDex-主帳號"
    Public Property FolderFullPath As String = "C:\FenvoDex\FenvoDex-主帳號"
    Public Property Note As String = String.Empty
    Public Property Buttons As List(Of ButtonModel) = New List(Of ButtonModel)()
    Public Property Closable As Boolean
End Class

' Turns free-form update notes into tidy lines separated by CRLF. It first converts every break
' form to LF, then adds breaks after sentence ends and before list markers. Finally it trims
' spacing and restores CRLF.
Imports System.Text.RegularExpressions

Public NotInheritable Class HostUpdateNotesFormatter
    Private Const ItemBoundaryPattern As String = "。！？；：）)」』】"

    Private Sub New()
    End Sub

    Public Shared Function Format(text As String) As String
        Dim normalized = If(text, String.Empty)

        normalized = normalized.Replace(ChrW(13) & ChrW(10), ChrW(10)).
                                Replace(ChrW(13), ChrW(10))
        ' Literal backslash sequences also become breaks. The two-character pair is replaced
        ' first, so \r\n gives one break, not two.
        normalized = normalized.Replace("\r\n", ChrW(10)).
                                Replace("\n", ChrW(10)).
                                Replace("\r", ChrW(10))
        normalized = Regex.Replace(normalized, "(?i)<br\s*/?>", ChrW(10))

        normalized = Regex.Replace(normalized, "。[ \t]*(?=[^\s」』）)】])", "。" & ChrW(10))

        ' Breaks before ★★, ※, ☑, □ or a digit 1-9 followed by a period or 、. This applies only at
        ' line start, after spaces, or after a closing mark. (?!\d) keeps "1.5" whole.
        Dim itemPattern As String = "(?m)(?:^|[ \t]+|(?<=[" & ItemBoundaryPattern & "]))[ \t]*(?=(?:★{2,}|※|☑|□|[1-9][\.．、](?!\d)))"
        normalized = Regex.Replace(normalized, itemPattern, ChrW(10))

        normalized = Regex.Replace(normalized, "(?m)^[ \t]+|[ \t]+$", String.Empty)
        normalized = Regex.Replace(normalized, "\n{3,}", ChrW(10) & ChrW(10)).Trim()

        Return normalized.Replace(ChrW(10), ChrW(13) & ChrW(10))
    End Function
End Class

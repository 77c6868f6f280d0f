' Checks group names typed by the user and builds the Chinese messages shown when a name is
' rejected. A name is scanned one code point at a time, with a surrogate pair kept as one unit,
' and only underscores, letters and digits pass. The same scan produces both the list of bad
' characters and the suggested name, so the quick-create message can say whether a cleaned name is
' available. Reserved words are checked separately against the whole name.
Imports System.Globalization

Public NotInheritable Class FenvodexGroupNameRules

    Public Const CreateFailedMessage As String = "群組建立失敗，請換一個群組名稱再試一次；如果仍然失敗，請聯繫客服。"
    Public Const QuickCreateSingleStrategyMessage As String = "快速建立一次只能選 1 個策略；要把多個策略放進同一個群組，請按【建立或加入群組】。"

    Private Const InvalidCharacterMessageFormat As String = "群組名稱不能使用{0}，只能使用中文、英文、數字和底線（_）。"
    Private Const QuickCreateSuggestedSuffix As String = "已帶入建議名稱，請確認後按【建立群組】。"
    Private Const QuickCreateEmptySuffix As String = "請輸入群組名稱後按【建立群組】。"
    Private Const ReservedWordMessageFormat As String = "群組名稱不能使用「{0}」，請換一個名稱。"
    Private Const BlankLabel As String = "空白"

    ''' <summary>
    ''' Only the whole name is compared, ignoring case, so "null" or "TRUE" is rejected but
    ''' "TrueName" is not.
    ''' </summary>
    Private Shared ReadOnly ReservedWords As String() = {
        "And", "Between", "Child", "False", "In", "Is", "Like",
        "Not", "Null", "Or", "Parent", "True"
    }

    ''' <summary>
    ''' All members are shared, and the private constructor stops instances from being created.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns each disallowed character once, in order of first appearance, and null or empty
    ''' input gives an empty list; for example "a b!b" gives a space and "!".
    ''' </summary>
    Public Shared Function GetInvalidCharacters(ByVal name As String) As List(Of String)
        Dim characters As New List(Of String)
        If String.IsNullOrEmpty(name) Then
            Return characters
        End If

        Dim index As Integer = 0
        While index < name.Length
            ' Advancing by 2 over a surrogate pair keeps an emoji as one string instead of two
            ' broken halves.
            Dim length As Integer = CharacterLength(name, index)
            If Not IsAllowedCharacter(name, index) Then
                Dim character As String = name.Substring(index, length)
                If Not characters.Contains(character) Then
                    characters.Add(character)
                End If
            End If
            index += length
        End While
        Return characters
    End Function

    ''' <summary>
    ''' Keeps allowed characters in their original order, so "my group!" becomes "mygroup"; an empty
    ''' result means nothing usable is left.
    ''' </summary>
    Public Shared Function GetSuggestedName(ByVal name As String) As String
        If String.IsNullOrEmpty(name) Then
            Return String.Empty
        End If

        Dim result As New Text.StringBuilder(name.Length)
        Dim index As Integer = 0
        While index < name.Length
            Dim length As Integer = CharacterLength(name, index)
            If IsAllowedCharacter(name, index) Then
                result.Append(name, index, length)
            End If
            index += length
        End While
        Return result.ToString()
    End Function

    Public Shared Function IsReservedWord(ByVal name As String) As Boolean
        If String.IsNullOrEmpty(name) Then
            Return False
        End If

        For Each reservedWord As String In ReservedWords
            If String.Equals(name, reservedWord, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' An empty return means the name has no bad characters; for "!!" in quick-create mode the
    ''' suggestion is empty, so the empty-name suffix is used.
    ''' </summary>
    Public Shared Function GetInvalidCharacterMessage(ByVal name As String, ByVal quickCreate As Boolean) As String
        Dim invalidCharacters As List(Of String) = GetInvalidCharacters(name)
        If invalidCharacters.Count = 0 Then
            Return String.Empty
        End If

        Dim message As String = String.Format(
            CultureInfo.InvariantCulture,
            InvalidCharacterMessageFormat,
            FormatCharacters(invalidCharacters))
        If Not quickCreate Then
            Return message
        End If

        Return message & If(GetSuggestedName(name).Length > 0, QuickCreateSuggestedSuffix, QuickCreateEmptySuffix)
    End Function

    Public Shared Function GetReservedWordMessage(ByVal name As String) As String
        If Not IsReservedWord(name) Then
            Return String.Empty
        End If

        ' The name is inserted exactly as typed, with its own casing.
        Return String.Format(CultureInfo.InvariantCulture, ReservedWordMessageFormat, name)
    End Function

    ''' <summary>
    ''' Blank-like characters share one label, so a space and a tab appear only once as the blank
    ''' label.
    ''' </summary>
    Private Shared Function FormatCharacters(ByVal characters As List(Of String)) As String
        Dim labels As New List(Of String)
        For Each character As String In characters
            Dim label As String = If(IsBlankCharacter(character), BlankLabel, character)
            If Not labels.Contains(label) Then
                labels.Add(label)
            End If
        Next

        Dim result As New Text.StringBuilder()
        For Each label As String In labels
            result.Append("「").Append(label).Append("」")
        Next
        Return result.ToString()
    End Function

    Private Shared Function IsAllowedCharacter(ByVal name As String, ByVal index As Integer) As Boolean
        ' With a string and an index, IsLetterOrDigit judges the whole code point when a surrogate
        ' pair starts there.
        Return name(index) = "_"c OrElse Char.IsLetterOrDigit(name, index)
    End Function

    Private Shared Function CharacterLength(ByVal name As String, ByVal index As Integer) As Integer
        ' At the last index there is no pair, so a lone high surrogate at the end counts as length
        ' 1.
        If Char.IsSurrogatePair(name, index) Then
            Return 2
        End If
        Return 1
    End Function

    Private Shared Function IsBlankCharacter(ByVal character As String) As Boolean
        ' Two-unit strings, which are surrogate pairs, are never shown as blank.
        If character.Length <> 1 Then
            Return False
        End If

        Dim value As Char = character(0)
        Return Char.IsWhiteSpace(value) OrElse
            Char.IsControl(value) OrElse
            CharUnicodeInfo.GetUnicodeCategory(value) = UnicodeCategory.Format
    End Function

End Class

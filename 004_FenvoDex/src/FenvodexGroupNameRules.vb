' Validates group names and builds the user-facing messages for them. Names are walked one Unicode
' code point at a time, so a surrogate pair is kept or reported as a single character.
' GetInvalidCharacters and GetSuggestedName share that walk through CharacterLength and
' IsAllowedCharacter: one collects the rejected characters and the other keeps the accepted ones.
' Both message builders return an empty string when the name passes their check, so a caller can
' treat a non-empty result as the error to show.
Imports System.Globalization
Imports System.Text

Public NotInheritable Class FenvodexGroupNameRules
    Private Sub New()
    End Sub

    Public Const CreateFailedMessage As String = "群組建立失敗，請換一個群組名稱再試一次；如果仍然失敗，請聯繫客服。"
    Public Const QuickCreateSingleStrategyMessage As String = "快速建立一次只能選 1 個策略；要把多個策略放進同一個群組，請按【建立或加入群組】。"

    Private Const InvalidCharacterMessageFormat As String = "群組名稱不能使用{0}，只能使用中文、英文、數字和底線（_）。"
    Private Const QuickCreateSuggestedSuffix As String = "已帶入建議名稱，請確認後按【建立群組】。"
    Private Const QuickCreateEmptySuffix As String = "請輸入群組名稱後按【建立群組】。"
    Private Const ReservedWordMessageFormat As String = "群組名稱不能使用「{0}」，請換一個名稱。"
    Private Const BlankLabel As String = "空白"

    ''' <summary>
    ''' These are matched case-insensitively against the entire name by IsReservedWord, so "null" is
    ''' rejected but "NullValue" is not.
    ''' </summary>
    Private Shared ReadOnly ReservedWords As String() = {
        "And",
        "Between",
        "Child",
        "False",
        "In",
        "Is",
        "Like",
        "Not",
        "Null",
        "Or",
        "Parent",
        "True"
    }

    ''' <summary>
    ''' Returns each rejected character once, in the order it is first seen. For example, "a b!!"
    ''' yields [" ", "!"], and null or empty input gives an empty list.
    ''' </summary>
    Public Shared Function GetInvalidCharacters(name As String) As List(Of String)
        Dim invalidCharacters As New List(Of String)

        If String.IsNullOrEmpty(name) Then
            Return invalidCharacters
        End If

        Dim index As Integer = 0
        While index < name.Length
            Dim currentLength As Integer = CharacterLength(name, index)
            If Not IsAllowedCharacter(name, index) Then
                ' A surrogate pair is taken as one two-unit string, so an emoji is reported whole
                ' rather than as two halves.
                Dim invalidCharacter As String = name.Substring(index, currentLength)
                If Not invalidCharacters.Contains(invalidCharacter) Then
                    invalidCharacters.Add(invalidCharacter)
                End If
            End If

            index += currentLength
        End While

        Return invalidCharacters
    End Function

    ''' <summary>
    ''' Drops every rejected character and keeps the rest in order, so "my group!" becomes
    ''' "mygroup". The result is empty when no character is allowed.
    ''' </summary>
    Public Shared Function GetSuggestedName(name As String) As String
        If String.IsNullOrEmpty(name) Then
            Return String.Empty
        End If

        Dim suggestedName As New StringBuilder(name.Length)
        Dim index As Integer = 0
        While index < name.Length
            Dim currentLength As Integer = CharacterLength(name, index)
            If IsAllowedCharacter(name, index) Then
                suggestedName.Append(name, index, currentLength)
            End If

            index += currentLength
        End While

        Return suggestedName.ToString()
    End Function

    Public Shared Function IsReservedWord(name As String) As Boolean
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

    Public Shared Function GetInvalidCharacterMessage(name As String, quickCreate As Boolean) As String
        Dim invalidCharacters As List(Of String) = GetInvalidCharacters(name)
        If invalidCharacters.Count = 0 Then
            Return String.Empty
        End If

        Dim message As String = String.Format(CultureInfo.InvariantCulture, InvalidCharacterMessageFormat, FormatCharacters(invalidCharacters))
        If Not quickCreate Then
            Return message
        End If

        ' In quick-create mode the suffix depends on what stripping leaves. A non-empty suggestion
        ' gets the suggested-name prompt; otherwise the user is asked to type a name.
        Return message & If(GetSuggestedName(name).Length > 0, QuickCreateSuggestedSuffix, QuickCreateEmptySuffix)
    End Function

    Public Shared Function GetReservedWordMessage(name As String) As String
        If Not IsReservedWord(name) Then
            Return String.Empty
        End If

        Return String.Format(CultureInfo.InvariantCulture, ReservedWordMessageFormat, name)
    End Function

    ''' <summary>
    ''' Invisible characters all map to the blank label, so a second de-duplication is needed: a
    ''' space and a tab collapse into one entry. Entries are wrapped in corner brackets and joined
    ''' without separators.
    ''' </summary>
    Private Shared Function FormatCharacters(characters As List(Of String)) As String
        Dim displayNames As New List(Of String)
        For Each character As String In characters
            Dim displayName As String = If(IsBlankCharacter(character), BlankLabel, character)
            If Not displayNames.Contains(displayName) Then
                displayNames.Add(displayName)
            End If
        Next

        Dim formattedCharacters As New StringBuilder()
        For Each displayName As String In displayNames
            formattedCharacters.Append("「").Append(displayName).Append("」")
        Next

        Return formattedCharacters.ToString()
    End Function

    Private Shared Function IsAllowedCharacter(name As String, index As Integer) As Boolean
        ' Char.IsLetterOrDigit with an index also reads a surrogate pair at that position, so any
        ' Unicode letter or decimal digit passes, CJK ideographs included.
        Return name(index) = "_"c OrElse Char.IsLetterOrDigit(name, index)
    End Function

    Private Shared Function CharacterLength(name As String, index As Integer) As Integer
        Return If(Char.IsSurrogatePair(name, index), 2, 1)
    End Function

    Private Shared Function IsBlankCharacter(character As String) As Boolean
        ' Only single UTF-16 units that are whitespace, control or format characters, such as
        ' zero-width spaces, are shown by label; surrogate pairs never count as blank.
        If character.Length <> 1 Then
            Return False
        End If

        Dim value As Char = character(0)
        Return Char.IsWhiteSpace(value) _
            OrElse Char.IsControl(value) _
            OrElse CharUnicodeInfo.GetUnicodeCategory(value) = UnicodeCategory.Format
    End Function
End Class

' Stand-in servers (not the real services): reads the stand-ins' settings from data/stub.ini
' (key = value lines, # comments, [section] headers), read again on every use so edits apply
' without a restart.
Public Module StubConfig

    Public Function Get_(section As String, key As String, fallback As String) As String
        Dim iniPath = Path.Combine(Program.DataDir, "stub.ini")
        If Not File.Exists(iniPath) Then Return fallback
        Dim current = ""
        For Each raw In File.ReadAllLines(iniPath)
            Dim line = raw.Trim()
            If line.Length = 0 OrElse line.StartsWith("#") OrElse line.StartsWith(";") Then Continue For
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                current = line.Substring(1, line.Length - 2).Trim()
                Continue For
            End If
            Dim eq = line.IndexOf("="c)
            If eq <= 0 Then Continue For
            If String.Equals(current, section, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(line.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                Return line.Substring(eq + 1).Trim()
            End If
        Next
        Return fallback
    End Function

    ''' <summary>A comma-separated setting as a list (empty entries dropped).</summary>
    Public Function GetList(section As String, key As String) As List(Of String)
        Return Get_(section, key, "").Split(","c).Select(Function(s) s.Trim()).Where(Function(s) s.Length > 0).ToList()
    End Function

End Module

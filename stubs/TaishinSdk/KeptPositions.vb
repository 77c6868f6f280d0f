' Stand-in code (not the brokers' libraries), compiled into the broker SDK stand-ins: the file in the program's folder
' (<stand-in>.positions) that keeps each account's open positions across the program's starts. One line a position:
' the account, then the stand-in's own fields (product, month, quantity, average price), tab-separated.
Imports System.Collections.Generic
Imports System.Linq

Friend Module KeptPositions

    Function FileOf(standIn As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, standIn & ".positions")
    End Function

    ' 此帳號保存的部位 (帳號之後的欄位)
    Function Load(file As String, account As String) As List(Of String())
        Dim rows As New List(Of String())
        Try
            If Not IO.File.Exists(file) Then Return rows
            For Each line In IO.File.ReadAllLines(file)
                Dim f = line.Split(ControlChars.Tab)
                If f(0) = account Then rows.Add(f.Skip(1).ToArray())
            Next
        Catch ex As Exception
            Trace.WriteLine(IO.Path.GetFileName(file) & ": positions not read: " & ex.Message)
        End Try
        Return rows
    End Function

    ' 此帳號的部位換成現有部位, 其他帳號的行不動
    Sub Save(file As String, account As String, rows As IEnumerable(Of String()))
        Try
            Dim lines As New List(Of String)
            If IO.File.Exists(file) Then lines.AddRange(IO.File.ReadAllLines(file).Where(Function(l) l.Split(ControlChars.Tab)(0) <> account))
            lines.AddRange(rows.Select(Function(r) account & ControlChars.Tab & String.Join(ControlChars.Tab, r)))
            IO.File.WriteAllLines(file, lines)
        Catch ex As Exception
            Trace.WriteLine(IO.Path.GetFileName(file) & ": positions not kept: " & ex.Message)
        End Try
    End Sub
End Module

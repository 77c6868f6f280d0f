' Stand-in code (not the brokers' libraries), compiled into the broker SDK stand-ins: the file in the program's folder
' (<stand-in>.positions) that keeps each account's open positions across the program's starts. One line a position:
' the account, the stand-in's own product fields (product, month), the quantity and the average price, tab-separated.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq

' 一筆保存的部位: 各替身自有的商品欄位 (商品、月份)、口數、均價
Friend Class KeptPosition
    Public Names As String()
    Public Qty As Integer
    Public AvgPrice As Double
End Class

Friend Module KeptPositions

    Function FileOf(standIn As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, standIn & ".positions")
    End Function

    ' 此帳號保存的部位
    Function Load(file As String, account As String) As List(Of KeptPosition)
        Dim rows As New List(Of KeptPosition)
        Try
            If Not IO.File.Exists(file) Then Return rows
            For Each line In IO.File.ReadAllLines(file)
                Dim f = line.Split(ControlChars.Tab)
                If f(0) = account Then rows.Add(New KeptPosition With {.Names = f.Skip(1).Take(f.Length - 3).ToArray(),
                    .Qty = Integer.Parse(f(f.Length - 2), CultureInfo.InvariantCulture), .AvgPrice = Double.Parse(f(f.Length - 1), CultureInfo.InvariantCulture)})
            Next
        Catch ex As Exception
            Trace.WriteLine(IO.Path.GetFileName(file) & ": positions not read: " & ex.Message)
        End Try
        Return rows
    End Function

    ' 此帳號的部位換成現有部位, 其他帳號的行不動
    Sub Save(file As String, account As String, rows As IEnumerable(Of KeptPosition))
        Try
            Dim lines As New List(Of String)
            If IO.File.Exists(file) Then lines.AddRange(IO.File.ReadAllLines(file).Where(Function(l) l.Split(ControlChars.Tab)(0) <> account))
            lines.AddRange(rows.Select(Function(r) String.Join(ControlChars.Tab, {account}.Concat(r.Names).Concat(
                {r.Qty.ToString(CultureInfo.InvariantCulture), r.AvgPrice.ToString("R", CultureInfo.InvariantCulture)}))))
            IO.File.WriteAllLines(file, lines)
        Catch ex As Exception
            Trace.WriteLine(IO.Path.GetFileName(file) & ": positions not kept: " & ex.Message)
        End Try
    End Sub
End Module

' Stand-in code (not the brokers' libraries), compiled into the 台新 and 富邦 SDK stand-ins: the reference price
' per product from ReferencePrices.txt beside the assembly (商品=價格), the market price until a product has a fill.
Imports System.Collections.Generic
Imports System.Globalization

Friend Module ReferencePrices

    Function Load() As Dictionary(Of String, Double)
        Dim d As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
        Try
            Dim file As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ReferencePrices).Assembly.Location), "ReferencePrices.txt")
            If Not IO.File.Exists(file) Then file = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ReferencePrices.txt")
            If Not IO.File.Exists(file) Then Return d
            For Each line In IO.File.ReadAllLines(file)
                Dim kv = line.Split("#"c)(0).Split("="c)
                Dim v As Double
                If kv.Length = 2 AndAlso Double.TryParse(kv(1).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, v) Then d(kv(0).Trim()) = v
            Next
        Catch ex As Exception
            Trace.WriteLine(GetType(ReferencePrices).Assembly.GetName().Name & " stand-in: reference prices not read: " & ex.Message)
        End Try
        Return d
    End Function
End Module

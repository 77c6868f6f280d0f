' Stand-in servers (not the real services): what each stand-in keeps (posts, messages, mails,
' uploads), in memory and appended to data/kept/<service>.jsonl, read back by GET /_stub/kept.
Public Module Kept

    Private ReadOnly Gate As New Object()
    Private ReadOnly Items As New Dictionary(Of String, List(Of JsonObject))(StringComparer.OrdinalIgnoreCase)
    Private Seq As Long

    Private ReadOnly Property KeptDir As String
        Get
            Return Path.Combine(Program.DataDir, "kept")
        End Get
    End Property

    ''' <summary>Reads back what earlier runs kept.</summary>
    Public Sub Load()
        If Not Directory.Exists(KeptDir) Then Return
        SyncLock Gate
            For Each file In Directory.GetFiles(KeptDir, "*.jsonl")
                Dim service = Path.GetFileNameWithoutExtension(file)
                Dim list As New List(Of JsonObject)()
                For Each line In IO.File.ReadAllLines(file)
                    Dim obj = TryCast(Http.ParseJson(line), JsonObject)
                    If obj Is Nothing Then Continue For
                    list.Add(obj)
                    Dim s = If(obj("seq") Is Nothing, 0L, obj("seq").GetValue(Of Long)())
                    If s > Seq Then Seq = s
                Next
                Items(service) = list
            Next
        End SyncLock
    End Sub

    ''' <summary>Keeps one item for a service, stamped with seq and keptAt; returns it.</summary>
    Public Function Add(service As String, item As JsonObject) As JsonObject
        SyncLock Gate
            Seq += 1
            item("seq") = Seq
            item("keptAt") = Http.NowIso()
            Dim list As List(Of JsonObject) = Nothing
            If Not Items.TryGetValue(service, list) Then
                list = New List(Of JsonObject)()
                Items(service) = list
            End If
            list.Add(item)
            Directory.CreateDirectory(KeptDir)
            File.AppendAllText(Path.Combine(KeptDir, service & ".jsonl"), item.ToJsonString() & vbLf, New UTF8Encoding(False))
        End SyncLock
        Return item
    End Function

    Public Function List(service As String) As JsonArray
        Dim result As New JsonArray()
        SyncLock Gate
            Dim found As List(Of JsonObject) = Nothing
            If Items.TryGetValue(service, found) Then
                For Each item In found
                    result.Add(item.DeepClone())
                Next
            End If
        End SyncLock
        Return result
    End Function

    Public Function Counts() As JsonObject
        Dim result As New JsonObject()
        SyncLock Gate
            For Each pair In Items
                result(pair.Key) = pair.Value.Count
            Next
        End SyncLock
        Return result
    End Function

    Public Sub Clear(service As String)
        SyncLock Gate
            If String.IsNullOrEmpty(service) Then
                Items.Clear()
                If Directory.Exists(KeptDir) Then
                    For Each file In Directory.GetFiles(KeptDir, "*.jsonl")
                        IO.File.Delete(file)
                    Next
                End If
            Else
                Items.Remove(service)
                Dim file = Path.Combine(KeptDir, service & ".jsonl")
                If IO.File.Exists(file) Then IO.File.Delete(file)
            End If
        End SyncLock
    End Sub

End Module

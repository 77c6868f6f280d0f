Option Strict On
Option Explicit On
Option Infer Off

Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Runtime.Serialization.Json

Partial Public NotInheritable Class CapitalReplyRestartLimitRepository

    ''' <summary>
    ''' 在鎖內判斷 30 分鐘內的自動重啟次數；未達上限才記錄這一次並寫回。
    ''' A corrupt record is a denial, so an unreadable record never allows a restart.
    ''' </summary>
    Private Function RegisterUnderLock() As CapitalReplyRestartDecision
        ' ReadRestartTimes sets this flag through ByRef.
        Dim corrupted As Boolean
        Dim times As List(Of DateTime) = ReadRestartTimes(corrupted)
        If corrupted Then
            Return CapitalReplyRestartDecision.Denied("自動重啟紀錄已損毀")
        End If

        Dim nowUtc As DateTime = clock()
        ' The comparison uses >=, so a restart exactly RestartWindowMinutes old still counts
        ' against the limit.
        Dim windowStartUtc As DateTime = nowUtc.AddMinutes(-RestartWindowMinutes)
        Dim active As List(Of DateTime) = times.Where(
            Function(item As DateTime) item >= windowStartUtc).ToList()
        Dim expiredCount As Integer = times.Count - active.Count

        ' If the limit were 3 and three times were active, this restart would be denied and
        ' nothing written, so a denial neither adds a time nor prunes old ones.
        If active.Count >= MaxRestartsPerWindow Then
            Return New CapitalReplyRestartDecision(
                False, active.Count, expiredCount, True,
                RestartWindowMinutes & " 分鐘內已自動重啟 " & active.Count & " 次")
        End If

        ' Expired times are dropped when the record is written back.
        active.Add(nowUtc)
        ' The record is rewritten with only the active times plus now.
        WriteRestartTimes(active)
        ' The returned count includes this restart.
        Return New CapitalReplyRestartDecision(True, active.Count, expiredCount, False, String.Empty)
    End Function

    ''' <summary>
    ''' 讀取紀錄檔中的重啟時間（UTC）。沒有檔案時為空清單；檔案無法解析、版本不符或時間格式錯誤時
    ''' corrupted 為 True 並回傳空清單。
    ''' </summary>
    Private Function ReadRestartTimes(ByRef corrupted As Boolean) As List(Of DateTime)
        corrupted = False
        Dim times As New List(Of DateTime)
        Dim recordPath As String = Path.Combine(storageRoot, RecordFileName)
        If Not File.Exists(recordPath) Then
            Return times
        End If

        Try
            Dim record As CapitalReplyRestartRecord
            Using input As FileStream = File.OpenRead(recordPath)
                Dim serializer As New DataContractJsonSerializer(GetType(CapitalReplyRestartRecord))
                record = CType(serializer.ReadObject(input), CapitalReplyRestartRecord)
            End Using
            ' A schema version other than CurrentSchemaVersion is treated as corruption and denies
            ' the restart, like unreadable JSON does.
            If record Is Nothing OrElse record.SchemaVersion <> CurrentSchemaVersion OrElse record.RestartTimesUtc Is Nothing Then
                corrupted = True
                Return New List(Of DateTime)
            End If

            For Each text As String In record.RestartTimesUtc
                Dim value As DateTime
                ' Each entry must be in round-trip "o" form. With RoundtripKind, an entry without
                ' an offset is parsed as Unspecified, and ToUniversalTime then treats it as local
                ' time.
                If Not DateTime.TryParseExact(text, "o", CultureInfo.InvariantCulture,
                                              DateTimeStyles.RoundtripKind, value) Then
                    corrupted = True
                    Return New List(Of DateTime)
                End If
                times.Add(value.ToUniversalTime())
            Next
        Catch ex As Runtime.Serialization.SerializationException
            corrupted = True
            Return New List(Of DateTime)
        End Try

        Return times
    End Function

End Class

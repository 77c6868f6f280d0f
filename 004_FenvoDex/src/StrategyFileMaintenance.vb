' Shrinks an oversized line-based file down to its last line that a caller-supplied validator
' accepts, then swaps the result in atomically. CompactIfNeeded records a stamp (length plus UTC
' write time) and scans the file with strict UTF-8. It re-checks the stamp, writes the surviving
' line to a uniquely named temp file beside the target, checks the stamp again and then calls
' File.Replace. A stamp change, decode error, empty result or I/O exception returns False without
' replacing the file. The Finally block deletes the temp file unless the replace has consumed it.
Option Strict On
Option Explicit On

Imports System
Imports System.IO
Imports System.Text

''' <summary>
''' 策略檔案維護工具：整理過大的檔案。
''' </summary>
Public Module StrategyFileMaintenance
    Private Const ReadBufferSize As Integer = 4096
    ''' <summary>
    ''' Throws on invalid bytes, so a corrupt file ends the scan with DecoderFallbackException
    ''' instead of yielding replacement characters.
    ''' </summary>
    Private ReadOnly StrictUtf8 As Encoding = New UTF8Encoding(False, True)

    ''' <summary>
    ''' Equal length and equal write time are taken to mean the file did not change.
    ''' </summary>
    Private Structure FileStamp
        Public Length As Long
        Public LastWriteTimeUtc As DateTime
    End Structure

    ''' <summary>
    ''' 以固定一行緩存安全找出最後一筆完整有效 JSON 行；僅在確認來源未變動時原子取代。
    ''' </summary>
    Public Function CompactIfNeeded(ByVal filePath As String, ByVal validator As Func(Of String, Boolean), ByVal maxFileBytes As Long) As Boolean
        If validator Is Nothing OrElse maxFileBytes <= 0 Then Return False

        Dim normalized = NormalizePath(filePath)
        If normalized = String.Empty Then Return False

        Dim originalStamp As FileStamp
        If Not TryGetFileStamp(normalized, originalStamp) Then Return False
        ' A file at or under the limit counts as success with nothing done, e.g. 4,000 bytes
        ' against a 4,096 limit returns True untouched.
        If originalStamp.Length <= maxFileBytes Then Return True

        Dim lastValidLine As String = Nothing
        If Not TryFindLastValidLine(normalized, validator, lastValidLine) Then Return False
        ' A readable file with no valid line is left as it is rather than emptied.
        If lastValidLine Is Nothing Then Return False

        ' 當檔案在掃描期間被 append 時，放棄本次整理避免產生非時間順序檔案
        Dim checkedStamp As FileStamp
        If Not TryGetFileStamp(normalized, checkedStamp) OrElse Not SameStamp(originalStamp, checkedStamp) Then Return False

        Dim tempPath As String = String.Empty
        Try
            tempPath = CreateTempPath(normalized)
            WriteSingleLineTempFile(tempPath, lastValidLine)

            Dim finalStamp As FileStamp
            ' This second check catches appends made while the temp file was being written.
            If Not TryGetFileStamp(normalized, finalStamp) OrElse Not SameStamp(originalStamp, finalStamp) Then
                Return False
            End If

            ' Keeps no backup file (Nothing) and ignores metadata merge errors (True).
            File.Replace(tempPath, normalized, Nothing, True)
            ' Cleared so the Finally block does not delete what is now the target file.
            tempPath = String.Empty
            Return True
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        Catch ex As Security.SecurityException
            Return False
        Catch ex As Exception
            Return False
        Finally
            ' Cleanup errors are swallowed so they cannot change the returned result.
            If tempPath <> String.Empty Then
                Try
                    If File.Exists(tempPath) Then File.Delete(tempPath)
                Catch ex As Exception
                End Try
            End If
        End Try
    End Function

    Private Function TryFindLastValidLine(ByVal filePath As String, ByVal validator As Func(Of String, Boolean), ByRef lastValidLine As String) As Boolean
        lastValidLine = Nothing
        Try
            ' Sharing ReadWrite and Delete leaves appending writers unblocked, and the stamp
            ' checks afterwards decide whether the scan still holds.
            Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete, ReadBufferSize, FileOptions.SequentialScan)
                Using reader As New StreamReader(stream, StrictUtf8, True, ReadBufferSize, True)
                    Do
                        ' Only the current line is held, so memory tracks the longest line rather
                        ' than the file size.
                        Dim line = reader.ReadLine()
                        If line Is Nothing Then Exit Do
                        Try
                            ' The last passing line wins, e.g. lines valid, valid, broken keep the
                            ' second line.
                            If validator(line) Then lastValidLine = line
                        Catch ex As Exception
                            ' 單一 validator 例外只視同該行無效，不中止掃描
                        End Try
                    Loop
                End Using
            End Using
            Return True
        Catch ex As DecoderFallbackException
            Return False
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub WriteSingleLineTempFile(ByVal tempPath As String, ByVal data As String)
        Using stream As New FileStream(tempPath, FileMode.CreateNew, FileAccess.Write, FileShare.None, ReadBufferSize, FileOptions.WriteThrough)
            ' The stream is left open so that Flush(True) below can push the data to disk after
            ' the writer flushes.
            Using writer As New StreamWriter(stream, New UTF8Encoding(False, True), ReadBufferSize, True)
                writer.NewLine = Environment.NewLine
                writer.WriteLine(data)
                writer.Flush()
            End Using
            stream.Flush(True)
        End Using
    End Sub

    Private Function CreateTempPath(ByVal filePath As String) As String
        Dim dir = Path.GetDirectoryName(filePath)
        Dim name = Path.GetFileName(filePath)
        ' For example, log.jsonl becomes log.jsonl.compact-<32 hex digits>.tmp in the same folder.
        Return Path.Combine(dir, name & ".compact-" & Guid.NewGuid().ToString("N") & ".tmp")
    End Function

    Private Function TryGetFileStamp(ByVal filePath As String, ByRef stamp As FileStamp) As Boolean
        stamp = Nothing
        Try
            Dim info As New FileInfo(filePath)
            If Not info.Exists Then Return False
            stamp.Length = info.Length
            stamp.LastWriteTimeUtc = info.LastWriteTimeUtc
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function SameStamp(ByVal first As FileStamp, ByVal second As FileStamp) As Boolean
        Return first.Length = second.Length AndAlso first.LastWriteTimeUtc = second.LastWriteTimeUtc
    End Function

    Private Function NormalizePath(ByVal filePath As String) As String
        ' Blank or unresolvable paths become String.Empty, which CompactIfNeeded treats as
        ' failure.
        If String.IsNullOrWhiteSpace(filePath) Then Return String.Empty
        Try
            Return Path.GetFullPath(filePath)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

End Module

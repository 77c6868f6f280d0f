' Shrinks an oversized line-based text file down to the last line a caller-supplied validator
' accepts. CompactIfNeeded records the file's length and last-write time, scans the file as strict
' UTF-8, checks that record again before and after writing a one-line temp file, and then swaps
' the temp file in with File.Replace. Any mismatch or error returns False and leaves the original
' file as it was. The Finally block deletes the temp file unless the replace has already consumed
' it.
Imports System.IO
Imports System.Text

Public Module StrategyFileMaintenance

#Region "檔案維護函數"

    ''' <summary>
    ''' The same size is used for the read buffers and the temp-file write buffers.
    ''' </summary>
    Private Const ReadBufferSize As Integer = 4096
    ''' <summary>
    ''' throwOnInvalidBytes makes malformed bytes raise DecoderFallbackException, so a bad file
    ''' fails the scan instead of yielding lines with replacement characters; a byte-order mark can
    ''' still switch the reader to another encoding.
    ''' </summary>
    Private ReadOnly StrictUtf8 As Encoding = New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False, throwOnInvalidBytes:=True)

    ''' <summary>
    ''' 若檔案超過上限，只保留最後一行有效資料並寫回（寫回前確認檔案未被變更）
    ''' </summary>
    Public Function CompactIfNeeded(filePath As String,
                                    validator As Func(Of String, Boolean),
                                    maxFileBytes As Long) As Boolean
        ' True means the file is within the limit or was compacted; False means the file was not
        ' changed.
        If validator Is Nothing OrElse maxFileBytes <= 0 Then Return False

        Dim normalizedPath = NormalizePath(filePath)
        If normalizedPath = String.Empty Then Return False

        Dim originalStamp As FileStamp
        If Not TryGetFileStamp(normalizedPath, originalStamp) Then Return False
        ' A file exactly at the limit counts as fine; for example, a 400,000-byte file with a
        ' 1,000,000-byte limit returns True without being read.
        If originalStamp.Length <= maxFileBytes Then Return True

        Dim lastValidLine As String = Nothing
        If Not TryFindLastValidLine(normalizedPath, validator, lastValidLine) Then Return False
        ' If no line passed the validator, this returns False rather than emptying the file.
        If lastValidLine Is Nothing Then Return False

        Dim latestStamp As FileStamp
        ' This catches writes made during the scan, but only those that change the length or the
        ' last-write time.
        If Not TryGetFileStamp(normalizedPath, latestStamp) OrElse Not SameStamp(originalStamp, latestStamp) Then
            Return False
        End If

        Dim tempPath As String = String.Empty
        Try
            tempPath = CreateTempPath(normalizedPath)
            WriteSingleLineTempFile(tempPath, lastValidLine)

            Dim currentStamp As FileStamp
            ' This check is repeated after the temp write to narrow the gap before the swap.
            If Not TryGetFileStamp(normalizedPath, currentStamp) OrElse Not SameStamp(originalStamp, currentStamp) Then
                Return False
            End If

            ' No backup is kept, and metadata errors are ignored; the temp file sits in the same
            ' directory, so the replace stays on one volume.
            File.Replace(tempPath, normalizedPath, Nothing, True)
            ' After the replace the temp name no longer exists, so clearing it stops the Finally
            ' block from trying to delete it.
            tempPath = String.Empty
            Return True
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        Catch ex As System.Security.SecurityException
            Return False
        Catch ex As Exception
            Return False
        Finally
            ' Cleanup runs on early returns and on exceptions; a failed delete is swallowed so
            ' that it cannot mask the result.
            If tempPath <> String.Empty Then
                Try
                    If File.Exists(tempPath) Then
                        File.Delete(tempPath)
                    End If
                Catch ex As Exception
                End Try
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True once the whole file has been read, with lastValidLine left as Nothing if no
    ''' line passed. It returns False on decode or I/O errors. A validator exception is logged and
    ''' that line is skipped, so the scan goes on.
    ''' </summary>
    Private Function TryFindLastValidLine(filePath As String,
                                          validator As Func(Of String, Boolean),
                                          ByRef lastValidLine As String) As Boolean
        lastValidLine = Nothing

        Try
            ' The share flags let other processes keep writing to or deleting the file during the
            ' scan, which is why the stamp is checked again afterwards.
            Using stream As New FileStream(filePath,
                                           FileMode.Open,
                                           FileAccess.Read,
                                           FileShare.Read Or
                                           FileShare.Write Or
                                           FileShare.Delete,
                                           ReadBufferSize,
                                           FileOptions.SequentialScan)
                Using reader As New StreamReader(stream,
                                                 StrictUtf8,
                                                 detectEncodingFromByteOrderMarks:=True,
                                                 bufferSize:=ReadBufferSize,
                                                 leaveOpen:=True)
                    Do
                        Dim line As String = reader.ReadLine()
                        If line Is Nothing Then Exit Do

                        Try
                            If validator(line) Then
                                lastValidLine = line
                            End If
                        Catch validatorEx As Exception
                            Debug.WriteLine("[StrategyFileMaintenance] 抓取最後一行失敗: " & validatorEx.Message)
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

    ''' <summary>
    ''' CreateNew throws IOException if the path already exists; CompactIfNeeded catches it and
    ''' returns False.
    ''' </summary>
    Private Sub WriteSingleLineTempFile(tempPath As String, data As String)
        Using stream As New FileStream(tempPath,
                                       FileMode.CreateNew,
                                       FileAccess.Write,
                                       FileShare.None,
                                       ReadBufferSize,
                                       FileOptions.WriteThrough)
            Using writer As New StreamWriter(stream,
                                             New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False,
                                                              throwOnInvalidBytes:=True),
                                             ReadBufferSize,
                                             leaveOpen:=True)
                ' The result is the line plus one platform newline; for example, "abc" becomes
                ' "abc\r\n" on Windows.
                writer.NewLine = Environment.NewLine
                writer.WriteLine(data)
                writer.Flush()
            End Using

            ' Flush(True) also flushes operating-system buffers, so the data is on disk before
            ' File.Replace runs.
            stream.Flush(True)
        End Using
    End Sub

    ''' <summary>
    ''' For example, C:\data\s.log becomes C:\data\s.log.compact-&lt;32 hex digits&gt;.tmp, so the
    ''' name is unique and the file is on the same volume.
    ''' </summary>
    Private Function CreateTempPath(filePath As String) As String
        Dim directory = Path.GetDirectoryName(filePath)
        Dim fileName = Path.GetFileName(filePath)
        Return Path.Combine(directory,
                            fileName & ".compact-" & Guid.NewGuid().ToString("N") & ".tmp")
    End Function

    Private Structure FileStamp
        Public Length As Long
        Public LastWriteTimeUtc As DateTime
    End Structure

    Private Function TryGetFileStamp(filePath As String,
                                     ByRef stamp As FileStamp) As Boolean
        ' A failed lookup leaves a zeroed stamp.
        stamp = Nothing

        Try
            Dim fileInfo As New FileInfo(filePath)
            If Not fileInfo.Exists Then Return False

            stamp.Length = fileInfo.Length
            stamp.LastWriteTimeUtc = fileInfo.LastWriteTimeUtc
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function SameStamp(first As FileStamp,
                               second As FileStamp) As Boolean
        ' Both fields must match exactly.
        Return first.Length = second.Length AndAlso
               first.LastWriteTimeUtc = second.LastWriteTimeUtc
    End Function

    ''' <summary>
    ''' Relative paths resolve against the current directory; blank or malformed paths give
    ''' String.Empty, which the caller rejects.
    ''' </summary>
    Private Function NormalizePath(filePath As String) As String
        If String.IsNullOrWhiteSpace(filePath) Then Return String.Empty

        Try
            Return Path.GetFullPath(filePath)
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

#End Region

End Module

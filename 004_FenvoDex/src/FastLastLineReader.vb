''' <summary>
''' Returns the last non-empty line of a text file without reading the whole file. TryReadLastLine
''' opens the file with shared access and asks FindLastLineRange to scan backwards in 8192-byte
''' blocks for that line's byte range. It then reads only those bytes with ReadFully and decodes
''' them as strict UTF-8. Trailing CR and LF bytes are ignored, so a file that ends with a newline
''' still yields its final text line. ReadLastLine wraps the Try form and turns any failure into an
''' empty string.
''' </summary>
Public Module FastLastLineReader

    Private Const ReadChunkBytes As Integer = 8192
    ''' <summary>
    ''' Throws on malformed byte sequences instead of substituting replacement characters, so a
    ''' non-UTF-8 line makes TryReadLastLine return False.
    ''' </summary>
    Private ReadOnly StrictUtf8 As System.Text.Encoding = New System.Text.UTF8Encoding(encoderShouldEmitUTF8Identifier:=False, throwOnInvalidBytes:=True)

    ' ❷ 便捷函式（回傳空字串表示讀取失敗或檔案為空）
    Public Function ReadLastLine(ByVal filePath As String) As String
        Dim text As String = String.Empty
        If TryReadLastLine(filePath, text) Then
            Return text
        End If
        Return String.Empty
    End Function

    ' ❸ 安全式介面（成功回傳 True；若遇到 I/O 異常則回傳 False）
    Public Function TryReadLastLine(ByVal filePath As String, ByRef result As String) As Boolean
        result = String.Empty

        If String.IsNullOrWhiteSpace(filePath) Then
            Return False
        End If

        Try
            Dim fullPath As String = System.IO.Path.GetFullPath(filePath)
            ' Sharing Write and Delete lets the file be opened while another process holds it open
            ' for appending or deleting.
            Using stream As New System.IO.FileStream(fullPath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read Or System.IO.FileShare.Write Or System.IO.FileShare.Delete, ReadChunkBytes, System.IO.FileOptions.RandomAccess)
                If stream.Length <= 0 Then
                    Return True
                End If

                Dim lineStart As Long
                Dim lineEnd As Long

                ' False here means the file holds only CR/LF bytes, or a block read came up short.
                If Not FindLastLineRange(stream, lineStart, lineEnd) Then
                    Return False
                End If

                Dim lineLength As Long = lineEnd - lineStart
                If lineLength <= 0 Then
                    Return True
                End If
                ' Byte arrays are indexed by Integer, so a longer line cannot be buffered.
                If lineLength > Integer.MaxValue Then
                    Return False
                End If

                Dim buffer(0 To CInt(lineLength) - 1) As Byte
                stream.Position = lineStart
                Dim readCount As Integer = ReadFully(stream, buffer, buffer.Length)
                If readCount <> buffer.Length Then
                    Return False
                End If

                result = StrictUtf8.GetString(buffer)
                ' The decoder keeps a leading byte-order mark as U+FEFF, and a BOM can only sit at
                ' offset 0, so it is stripped only when the line starts there.
                If lineStart = 0 AndAlso result.Length > 0 AndAlso result(0) = ChrW(&HFEFF) Then
                    result = result.Substring(1)
                End If

                Return True
            End Using
        Catch ex As System.IO.IOException
            Return False
        Catch ex As System.UnauthorizedAccessException
            Return False
        Catch ex As System.Text.DecoderFallbackException
            Return False
        Catch ex As ArgumentException
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' ❹ 反向掃描，找出末行的起訖位置
    Private Function FindLastLineRange(ByVal stream As System.IO.FileStream, ByRef lineStart As Long, ByRef lineEndExclusive As Long) As Boolean
        Dim buffer(0 To ReadChunkBytes - 1) As Byte
        Dim position As Long = stream.Length - 1
        Dim hasContent As Boolean = False
        lineStart = 0
        lineEndExclusive = 0

        Do While position >= 0
            ' Blocks are read from the end towards offset 0. For a 20000-byte file they are
            ' 11808–19999, then 3616–11807, then a shorter 0–3615.
            Dim blockStart As Long = System.Math.Max(0L, position - ReadChunkBytes + 1)
            Dim blockSize As Integer = CInt(position - blockStart + 1)
            stream.Position = blockStart

            Dim readCount As Integer = ReadFully(stream, buffer, blockSize)
            If readCount <> blockSize Then
                Return False
            End If

            For idx As Integer = blockSize - 1 To 0 Step -1
                Dim currentByte As Byte = buffer(idx)
                Dim absolute As Long = blockStart + idx

                ' Trailing CR/LF bytes are skipped until the first other byte, which fixes the
                ' exclusive end. After that, the next CR or LF going backwards marks the start.
                ' For "abc\r\ndef\r\n" the end is 8 and the start is 5, giving "def".
                If Not hasContent Then
                    If currentByte = &HA OrElse currentByte = &HD Then
                        Continue For
                    End If

                    hasContent = True
                    lineEndExclusive = absolute + 1
                Else
                    If currentByte = &HA OrElse currentByte = &HD Then
                        lineStart = absolute + 1
                        Return True
                    End If
                End If
            Next

            position = blockStart - 1
        Loop

        ' No line break was found before offset 0, so the last line is also the file's first line.
        If hasContent Then
            lineStart = 0
            Return True
        End If
        Return False
    End Function

    ' ❺ 小型的「湊滿讀取」輔助函式：確保一次讀到 count 位元組（除非檔案提早結束）。
    Private Function ReadFully(ByVal stream As System.IO.Stream, ByVal buffer() As Byte, ByVal count As Integer) As Integer
        Dim offset As Integer = 0
        While offset < count
            ' Stream.Read may return fewer bytes than asked, so this loops until count is reached
            ' or Read returns 0 at the end of the stream.
            Dim bytesRead As Integer = stream.Read(buffer, offset, count - offset)
            If bytesRead <= 0 Then
                Exit While
            End If
            offset += bytesRead
        End While
        Return offset
    End Function

End Module

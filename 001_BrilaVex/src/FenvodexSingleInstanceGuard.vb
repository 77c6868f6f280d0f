' Allows only one process to run from a given installation folder at a time. TryAcquire can first
' wait for the process named by "--restart-from-pid". It then derives a Global mutex name from a
' SHA-256 hash of the folder, resolved through GetFinalPathNameByHandleW so links and direct paths
' hash the same way. Under Mono it also takes a byte lock on a temp file. The won mutex and lock
' file are kept in shared fields so they stay held after TryAcquire returns.
' BuildAlreadyRunningMessage supplies the text shown when acquisition fails.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports Microsoft.Win32.SafeHandles

Public NotInheritable Class FenvodexSingleInstanceGuard
    ''' <summary>
    ''' This is how long a normal start waits for the mutex before reporting that another instance
    ''' is running.
    ''' </summary>
    Friend Const NormalAcquireTimeoutMilliseconds As Integer = 3000
    ''' <summary>
    ''' This is the upper bound on waiting for a restart parent to exit before contending for the
    ''' lock.
    ''' </summary>
    Private Const RestartParentWaitMilliseconds As Integer = 30000

    ''' <summary>
    ''' The "Global\" prefix makes the mutex visible across sessions, so another user session
    ''' started from the same folder is also refused.
    ''' </summary>
    Private Const LockPrefix As String = "Global\FenvoDex.ApInstance."
    ''' <summary>
    ''' OpenExisting, FileAttributeNormal and FileShareReadWriteDelete are passed to CreateFileW, so
    ''' the executable is opened without creating it and without blocking other processes that use
    ''' it.
    ''' </summary>
    Private Const OpenExisting As UInteger = 3UI
    Private Const FileAttributeNormal As UInteger = &H80UI
    Private Const FileShareReadWriteDelete As UInteger = &H7UI

    <DllImport("kernel32.dll", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Private Shared Function CreateFileW(
        fileName As String,
        desiredAccess As UInteger,
        shareMode As UInteger,
        securityAttributes As IntPtr,
        creationDisposition As UInteger,
        flagsAndAttributes As UInteger,
        templateFile As IntPtr) As SafeFileHandle
    End Function

    ''' <summary>
    ''' This fills filePath with the path left after links are resolved; it returns the number of
    ''' characters written, or the size needed when the buffer is too small.
    ''' </summary>
    <DllImport("kernel32.dll", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Private Shared Function GetFinalPathNameByHandleW(
        fileHandle As SafeFileHandle,
        filePath As StringBuilder,
        filePathLength As UInteger,
        flags As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' A non-Nothing value makes later TryAcquire calls return True at once.
    ''' </summary>
    Private Shared HeldMutex As Mutex
    ''' <summary>
    ''' This keeps the stream open, because closing it would release the byte lock.
    ''' </summary>
    Private Shared HeldLockFile As IO.FileStream
    Private Shared ReadOnly Gate As New Object()

    Private Sub New()
    End Sub

    ''' <summary>
    ''' True when this process holds (or already held) the lock of its installation folder. Fails
    ''' closed: any error is thrown to the caller, which then refuses to start.
    ''' </summary>
    Public Shared Function TryAcquire(executablePath As String, arguments As IEnumerable(Of String)) As Boolean
        SyncLock Gate
            If HeldMutex IsNot Nothing Then Return True

            ' 由更新器重新啟動時，先等舊程序結束（最多 30 秒）再取鎖。
            WaitForRestartParentIfRequested(arguments, AddressOf WaitForProcessExit)

            ' Passing Nothing selects ResolveFinalExecutablePath for the link lookup.
            Dim lockName = BuildLockName(executablePath, Nothing)
            Dim candidate As New Mutex(False, lockName)
            Dim acquired As Boolean
            Try
                ' A False result after the timeout means another process holds the lock.
                acquired = candidate.WaitOne(NormalAcquireTimeoutMilliseconds, False)
            Catch ex As AbandonedMutexException
                ' 前一個程序未釋放就結束，鎖已轉給本程序。
                acquired = True
            End Try

            ' Mono 的具名 Mutex 只在同一程序內有效，另以檔案位元組鎖擋下同資料夾的第二個程序。
            If acquired AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then
                ' The text after the first "\" becomes the lock file name in the temp folder.
                acquired = TryLockFile(lockName)
                ' The mutex is released before disposal so it is not left abandoned.
                If Not acquired Then candidate.ReleaseMutex()
            End If

            If Not acquired Then
                candidate.Dispose()
                Return False
            End If

            HeldMutex = candidate
            Return True
        End SyncLock
    End Function

    Private Shared Function TryLockFile(lockName As String) As Boolean
        ' FileShare.ReadWrite lets a second process open the file; the conflict only shows when it
        ' calls Lock.
        Dim lockFile As New IO.FileStream(IO.Path.Combine(IO.Path.GetTempPath(), lockName.Substring(lockName.IndexOf("\"c) + 1) & ".lock"),
                                          IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
        Try
            ' Locks one byte at offset 0; another process holding that byte causes an IOException.
            lockFile.Lock(0, 1)
        Catch ex As IO.IOException
            lockFile.Dispose()
            Return False
        End Try

        HeldLockFile = lockFile
        Return True
    End Function

    ''' <summary>
    ''' Returns True when the process has exited or no longer exists, and False on timeout;
    ''' WaitForRestartParentIfRequested ignores the result, so the mutex wait decides in the end.
    ''' </summary>
    Private Shared Function WaitForProcessExit(processId As Integer, timeoutMilliseconds As Integer) As Boolean
        Try
            Using parent = Process.GetProcessById(processId)
                ' The stopwatch starts before WaitForExit, so polling only uses what is left of
                ' the same timeout.
                Dim watch = Stopwatch.StartNew()
                If parent.WaitForExit(timeoutMilliseconds) Then Return True
                ' Mono 對非本程序啟動的程序，WaitForExit 不等待即傳回 False：剩餘時間改以 HasExited 輪詢。
                Do Until parent.HasExited
                    ' The deadline is checked before each 100 ms sleep, so the overrun is at most
                    ' about one sleep.
                    If watch.ElapsedMilliseconds >= timeoutMilliseconds Then Return False
                    Thread.Sleep(100)
                Loop
                Return True
            End Using
        Catch ex As ArgumentException
            ' 指定的程序已不存在。
            Return True
        End Try
    End Function

    ''' <summary>
    ''' A non-Nothing finalPathResolver replaces the native link lookup.
    ''' </summary>
    Friend Shared Function BuildLockName(executablePath As String, finalPathResolver As Func(Of String, String)) As String
        Return ComputeLockNameFromInstallationRoot(ResolveInstallationRoot(executablePath, finalPathResolver))
    End Function

    ''' <summary>
    ''' Returns LockPrefix followed by 64 uppercase hex characters.
    ''' </summary>
    Friend Shared Function ComputeLockNameFromInstallationRoot(installationRoot As String) As String
        If String.IsNullOrWhiteSpace(installationRoot) Then
            Throw New ArgumentException("FenvoDex 安裝資料夾不可空白。", NameOf(installationRoot))
        End If

        ' Slashes, trailing separators and case are unified, so "c:/fenvodex/" and "C:\FenvoDex" give
        ' the same lock name.
        Dim normalizedDirectory = NormalizeWindowsPath(installationRoot).ToUpperInvariant()
        Using hash As SHA256 = SHA256.Create()
            Dim bytes = hash.ComputeHash(Encoding.UTF8.GetBytes(normalizedDirectory))
            Return LockPrefix & BitConverter.ToString(bytes).Replace("-", String.Empty)
        End Using
    End Function

    Friend Shared Function ResolveInstallationRoot(executablePath As String, finalPathResolver As Func(Of String, String)) As String
        If String.IsNullOrWhiteSpace(executablePath) Then
            Throw New ArgumentException("FenvoDex 執行檔路徑不可空白。", NameOf(executablePath))
        End If

        ' The directory of the path as given is computed first, as the fallback.
        Dim executableDirectory = GetExecutableDirectory(NormalizeWindowsPath(executablePath))
        Try
            Dim resolvedPath = (If(finalPathResolver, New Func(Of String, String)(AddressOf ResolveFinalExecutablePath))).Invoke(executablePath)
            If Not String.IsNullOrWhiteSpace(resolvedPath) Then
                ' GetFinalPathNameByHandleW returns paths with the "\\?\" prefix, which must be
                ' stripped to match the fallback form.
                resolvedPath = RemoveExtendedPathPrefix(resolvedPath)
                Return GetExecutableDirectory(NormalizeWindowsPath(resolvedPath))
            End If
        Catch ex As Exception
            ' A failed lookup is only logged; the folder of the given path is used so startup can
            ' continue.
            Trace.TraceWarning("FenvoDex 真實安裝路徑解析失敗，使用執行檔資料夾：" & ex.GetType().Name)
        End Try

        Return executableDirectory
    End Function

    Friend Shared Function ParseRestartFromProcessId(arguments As IEnumerable(Of String)) As Integer
        Dim values = New List(Of String)(If(arguments, Array.Empty(Of String)()))
        ' The loop stops one short of the end, so a trailing flag without a value is ignored.
        For index = 0 To values.Count - 2
            If String.Equals(values(index), "--restart-from-pid", StringComparison.OrdinalIgnoreCase) Then
                Dim parsedProcessId As Integer
                ' NumberStyles.None accepts digits only: "--restart-from-pid 1234" gives 1234,
                ' while "-5" or " 12" give 0.
                If Integer.TryParse(values(index + 1), NumberStyles.None, CultureInfo.InvariantCulture, parsedProcessId) AndAlso parsedProcessId > 0 Then
                    Return parsedProcessId
                End If

                ' Only the first occurrence of the flag counts, even when its value is invalid.
                Return 0
            End If
        Next

        Return 0
    End Function

    Friend Shared Sub WaitForRestartParentIfRequested(arguments As IEnumerable(Of String), waitForParent As Func(Of Integer, Integer, Boolean))
        Dim parentProcessId = ParseRestartFromProcessId(arguments)
        If parentProcessId <= 0 OrElse waitForParent Is Nothing Then
            Return
        End If

        waitForParent.Invoke(parentProcessId, RestartParentWaitMilliseconds)
    End Sub

    Public Shared Function BuildAlreadyRunningMessage(executableName As String) As String
        ' Falls back to "FenvoDex.exe" when no name is given.
        Dim displayName = If(String.IsNullOrWhiteSpace(executableName), "FenvoDex.exe", executableName.Trim())
        Return "這個 FenvoDex 下單機已經開啟，不需要再重複啟動。" & Environment.NewLine & Environment.NewLine &
               "請先從工作列或右下角系統匣，開啟原本的 FenvoDex 視窗。" & Environment.NewLine &
               "若剛關閉程式，請等幾秒後再開啟。" & Environment.NewLine &
               "仍無法開啟時，可在 Windows 工作管理員確認同一資料夾的 " & displayName & " 後結束工作，不需要重開機。" & Environment.NewLine & Environment.NewLine &
               "若要使用另一個下單帳號，請從另一個 FenvoDex 安裝資料夾啟動。"
    End Function

    Private Shared Function ResolveFinalExecutablePath(executablePath As String) As String
        ' A desired access of zero asks only for a handle to query, not read access to the file's
        ' contents.
        Using handle = CreateFileW(executablePath, 0UI, FileShareReadWriteDelete, IntPtr.Zero, OpenExisting, FileAttributeNormal, IntPtr.Zero)
            If handle.IsInvalid Then
                Throw New Win32Exception(Marshal.GetLastWin32Error())
            End If

            Dim buffer As New StringBuilder(4096)
            Dim length = GetFinalPathNameByHandleW(handle, buffer, CUInt(buffer.Capacity), 0UI)
            ' A result at or above the capacity means the 4096-character buffer was too small.
            If length = 0UI OrElse length >= CUInt(buffer.Capacity) Then
                Throw New Win32Exception(Marshal.GetLastWin32Error())
            End If

            Return buffer.ToString()
        End Using
    End Function

    Private Shared Function NormalizeWindowsPath(value As String) As String
        ' Trailing backslashes are removed, so "C:\" becomes "C:".
        Return value.Trim().Replace("/"c, "\"c).TrimEnd("\"c)
    End Function

    Private Shared Function GetExecutableDirectory(executablePath As String) As String
        Dim separatorIndex = executablePath.LastIndexOf("\"c)
        ' No backslash, or only a leading one, means there is no folder part.
        If separatorIndex <= 0 Then
            Throw New ArgumentException("FenvoDex 執行檔路徑缺少資料夾。", NameOf(executablePath))
        End If

        ' For example "D:\FenvoDex\app.exe" gives "D:\FenvoDex".
        Return executablePath.Substring(0, separatorIndex).TrimEnd("\"c)
    End Function

    Private Shared Function RemoveExtendedPathPrefix(value As String) As String
        ' "\\?\UNC\server\share\app" becomes "\\server\share\app"; "\\?\D:\FenvoDex" becomes
        ' "D:\FenvoDex".
        If value.StartsWith("\\?\UNC\", StringComparison.OrdinalIgnoreCase) Then
            ' 8 is the length of "\\?\UNC\"; the remainder keeps the server and share.
            Return "\\" & value.Substring(8)
        End If

        If value.StartsWith("\\?\", StringComparison.OrdinalIgnoreCase) Then
            Return value.Substring(4)
        End If

        Return value
    End Function
End Class

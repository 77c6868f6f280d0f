Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' The server stand-in (stubs/Servers) for one test class: built when its program is missing,
''' started with a releases folder of its own under the temp folder, stopped on Dispose.
''' Tests that only need it listening call EnsureRunning instead.
''' Needs root and a machine where stubs/Servers/setup.sh has run (hosts, certificate).
''' </summary>
Public NotInheritable Class StandInServer
    Implements IDisposable

    ''' <summary>
    ''' The admin endpoints used for health, publishing and corruption are plain HTTP.
    ''' </summary>
    Private Const AdminUrl As String = "http://127.0.0.1/_stub/"
    Private ReadOnly Server As Process
    ''' <summary>
    ''' Collects the child's stdout and stderr lines so start-up and timeout errors can show them.
    ''' </summary>
    Private ReadOnly Output As New StringBuilder()
    ''' <summary>
    ''' Each instance has its own releases folder. The health check below waits until the server
    ''' reports this folder, so a different server already listening is not taken for this one.
    ''' </summary>
    Public ReadOnly ReleasesDir As String = Path.Combine(Path.GetTempPath(), "elvalia-releases-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Dim serversDir = FindServersDir()
        Dim program = Path.Combine(serversDir, "bin", "Debug", "net10.0", "Servers")
        If Not File.Exists(program) Then
            ' Builds the server project only when its program file is missing. A non-zero exit, or
            ' a build that still leaves no program file, stops the fixture.
            Using build = Process.Start(New ProcessStartInfo("dotnet", "build """ & serversDir & """") With {.UseShellExecute = False})
                build.WaitForExit()
                If build.ExitCode <> 0 OrElse Not File.Exists(program) Then Throw New InvalidOperationException("stubs/Servers did not build (dotnet build exit " & build.ExitCode & ").")
            End Using
        End If
        Dim start As New ProcessStartInfo(program) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = serversDir}
        ' The server reads its releases folder from this environment variable.
        start.EnvironmentVariables("STUB_RELEASES_DIR") = ReleasesDir
        Server = Process.Start(start)
        AddHandler Server.OutputDataReceived, AddressOf KeepOutput
        AddHandler Server.ErrorDataReceived, AddressOf KeepOutput
        ' Redirected output has to be drained. Asynchronous reading keeps a full pipe from
        ' blocking the child.
        Server.BeginOutputReadLine()
        Server.BeginErrorReadLine()
        Dim deadline = DateTime.UtcNow.AddSeconds(30)
        ' Polls every 300 ms for up to 30 seconds, and stops early with the captured output if the
        ' process has exited.
        Do
            Threading.Thread.Sleep(300)
            If Server.HasExited Then Throw New InvalidOperationException("The server stand-in stopped at start (exit " & Server.ExitCode & "; is another one on 127.0.0.1:443/80, or has setup.sh not run as root?):" & Environment.NewLine & GetOutput())
            Try
                Using client As New WebClient()
                    ' A WebException only means it is not listening yet, so polling continues.
                    If client.DownloadString(AdminUrl & "health").Contains(ReleasesDir) Then Exit Do
                End Using
            Catch ex As WebException
            End Try
            If DateTime.UtcNow > deadline Then
                ' Kills the started process and removes the releases folder before throwing, since
                ' the constructor's caller never gets an instance to dispose.
                Dispose()
                Throw New TimeoutException("The server stand-in did not answer on " & AdminUrl & "health within 30 s:" & Environment.NewLine & GetOutput())
            End If
        Loop
    End Sub

    ''' <summary>
    ''' SharedGate guards SharedServer, the one instance EnsureRunning starts for tests outside a
    ''' class fixture.
    ''' </summary>
    Private Shared ReadOnly SharedGate As New Object()
    Private Shared SharedServer As StandInServer

    ''' <summary>
    ''' For tests that only need the stand-in listening: one that already answers on /_stub/health
    ''' is used as it is; otherwise one is started here and stopped when the test run ends.
    ''' </summary>
    Public Shared Sub EnsureRunning()
        SyncLock SharedGate
            ' Reuses the shared instance while its process is alive.
            If SharedServer IsNot Nothing AndAlso Not SharedServer.Server.HasExited Then Return
            ' Any server whose health answer contains "ok":true is accepted, even one this process
            ' did not start.
            If IsHealthy() Then Return
            SharedServer = New StandInServer()
            AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf StopShared
            AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf StopShared
        End SyncLock
    End Sub

    Private Shared Sub StopShared(sender As Object, e As EventArgs)
        SyncLock SharedGate
            ' Disposes the shared instance when the app domain unloads or the process exits, then
            ' clears it so a later call starts a fresh one.
            If SharedServer IsNot Nothing Then SharedServer.Dispose()
            SharedServer = Nothing
        End SyncLock
    End Sub

    Private Shared Function IsHealthy() As Boolean
        Try
            ' Unlike the constructor's check, this one only needs an "ok":true body and not a
            ' particular releases folder. It waits at most 3 seconds.
            Dim request = CType(WebRequest.Create(AdminUrl & "health"), HttpWebRequest)
            request.Timeout = 3000
            Using response = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd().Contains("""ok"":true")
            End Using
        Catch ex As WebException
            Return False
        End Try
    End Function

    ''' <summary>Publishes one release file (POST /_stub/releases/&lt;product&gt;/&lt;channel&gt;/&lt;version&gt;/&lt;file&gt;).</summary>
    Public Sub Publish(version As String, name As String, data As Byte())
        Using client As New WebClient()
            ' Product and channel are fixed in the path, so only releases of that one channel are
            ' published.
            client.UploadData(AdminUrl & "releases/fenvodex/stable/" & version & "/" & name, "POST", data)
        End Using
    End Sub

    ''' <summary>Serves altered bytes for this download path from now on.</summary>
    Public Sub Corrupt(downloadPath As String)
        Using client As New WebClient()
            ' The download path is escaped because it is sent as a query value and contains
            ' slashes.
            client.UploadString(AdminUrl & "corrupt?path=" & Uri.EscapeDataString(downloadPath), "POST", String.Empty)
        End Using
    End Sub

    ''' <summary>No releases and no altered downloads.</summary>
    Public Sub Reset()
        ' Removes the local release files, then asks the server to drop every corrupted path.
        If Directory.Exists(ReleasesDir) Then Directory.Delete(ReleasesDir, True)
        Using client As New WebClient()
            client.UploadString(AdminUrl & "corrupt", "DELETE", String.Empty)
        End Using
    End Sub

    Private Sub KeepOutput(sender As Object, e As DataReceivedEventArgs)
        ' Nothing marks the end of the stream.
        If e.Data Is Nothing Then Return
        SyncLock Output
            ' Lines are only added while the buffer is under 4000 characters, so a single long
            ' last line can push it slightly past that.
            If Output.Length < 4000 Then Output.AppendLine(e.Data)
        End SyncLock
    End Sub

    Private Function GetOutput() As String
        SyncLock Output
            Return Output.ToString()
        End SyncLock
    End Function

    Private Shared Function FindServersDir() As String
        ' Walks up from the folder of the test assembly until a folder holds
        ' stubs/Servers/Servers.vbproj.
        Dim folder = New DirectoryInfo(Path.GetDirectoryName(GetType(StandInServer).Assembly.Location))
        Do While folder IsNot Nothing
            Dim candidate = Path.Combine(folder.FullName, "stubs", "Servers")
            If File.Exists(Path.Combine(candidate, "Servers.vbproj")) Then Return candidate
            folder = folder.Parent
        Loop
        Throw New DirectoryNotFoundException("stubs/Servers not found above " & GetType(StandInServer).Assembly.Location)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' InvalidOperationException from the process calls is ignored, so cleanup still goes
            ' on to the folder removal.
            If Not Server.HasExited Then Server.Kill()
            Server.WaitForExit(5000)
        Catch ex As InvalidOperationException
        End Try
        Try
            ' An IOException here leaves the folder behind instead of failing the test.
            If Directory.Exists(ReleasesDir) Then Directory.Delete(ReleasesDir, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

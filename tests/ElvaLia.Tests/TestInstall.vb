Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' A temporary install folder holding a FenvoDex.exe, removed on Dispose.
''' </summary>
Friend NotInheritable Class TestInstall
    Implements IDisposable

    ''' <summary>
    ''' A fresh GUID keeps each instance in its own folder under the temp path.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "elvalia-test-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Root)
        ' The content "old" is what tests compare against to tell whether the file was replaced,
        ' kept or restored. It is not a real executable, so no version can be read from it.
        File.WriteAllText(MainExe, "old")
    End Sub

    Public ReadOnly Property MainExe As String
        Get
            Return Path.Combine(Root, "FenvoDex.exe")
        End Get
    End Property

    ''' <summary>
    ''' Writes DB\UpdateStatus the way the main program does before it starts the updater.
    ''' </summary>
    Public Sub WriteLegacyStatus(status As String)
        ' The table is saved as XML at DB/UpdateStatus. The row's values follow the column order:
        ' status first, then the key. The key joins the root with a literal backslash, whatever
        ' the platform.
        Directory.CreateDirectory(Path.Combine(Root, "DB"))
        Using table As New DataTable("UpdateStatus")
            table.Columns.Add("更新狀態", GetType(String))
            table.Columns.Add("UpdateKey", GetType(String))
            table.PrimaryKey = New DataColumn() {table.Columns("UpdateKey")}
            table.Rows.Add(status, Root & "\DB\ElvaLiaStatus")
            table.WriteXml(Path.Combine(Root, "DB", "UpdateStatus"))
        End Using
    End Sub

    ''' <summary>
    ''' Compatibility-mode options (no parent ID, so the real waiter only checks the exe is free).
    ''' </summary>
    Public Function CompatibilityOptions() As CommandLineOptions
        WriteLegacyStatus("執行更新")
        Return CommandLineOptions.Parse(Array.Empty(Of String)(), Root, Function(p) "4.1.40.0")
    End Function

    Public Shared Function Sha256Of(data As Byte()) As String
        Using algorithm = SHA256.Create()
            ' BitConverter gives upper-case hex pairs joined by dashes. Removing the dashes leaves
            ' 64 upper-case hex characters.
            Return BitConverter.ToString(algorithm.ComputeHash(data)).Replace("-", "")
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Only IOException is swallowed, so a folder still in use does not fail the test.
            Directory.Delete(Root, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

''' <summary>
''' Answers the check with a fixed manifest and "downloads" from memory; used where no server is needed.
''' </summary>
Friend NotInheritable Class FakeUpdateClient
    Implements IUpdateClient

    ''' <summary>
    ''' Keyed by manifest name. Tests may swap an entry after construction while the manifest's size
    ''' and hash stay those of the original bytes.
    ''' </summary>
    Public ReadOnly Payloads As New Dictionary(Of String, Byte())
    ''' <summary>
    ''' Left writable so tests can change HasUpdate or Reason before running.
    ''' </summary>
    Public Response As UpdateCheckResponse

    Public Sub New(version As String, ParamArray files As String())
        Response = New UpdateCheckResponse With {.Ok = True, .HasUpdate = True, .Product = "fenvodex", .Channel = "stable", .Version = version}
        ' Each payload is "new " plus the name, and its size and SHA-256 come from those same
        ' bytes. ToArray runs the lambda at once, which fills Payloads in the constructor rather
        ' than on first use of Files.
        Response.Files = files.Select(Function(name)
                                          Dim data = Text.Encoding.UTF8.GetBytes("new " & name)
                                          Payloads(name) = data
                                          ' The URL uses the host and path that the address checks
                                          ' accept for downloads.
                                          Return New UpdateFileManifest With {.Name = name, .Size = data.Length, .Sha256 = TestInstall.Sha256Of(data), .Url = "https://updates.example/api/ap/updates/download/" & name}
                                      End Function).ToArray()
    End Sub

    Public Function CheckForUpdate(options As CommandLineOptions) As UpdateCheckResponse Implements IUpdateClient.CheckForUpdate
        ' Returns the same object on every call, whatever the options.
        Return Response
    End Function

    Public Sub DownloadFile(file As UpdateFileManifest, targetPath As String, apiBaseUrl As String, progress As Action(Of Long, Long)) Implements IUpdateClient.DownloadFile
        ' Ignores the base URL and never reports progress. A name missing from Payloads throws
        ' KeyNotFoundException.
        Directory.CreateDirectory(Path.GetDirectoryName(targetPath))
        IO.File.WriteAllBytes(targetPath, Payloads(file.Name))
    End Sub
End Class

''' <summary>
''' The real file operations, except that moving a file onto FailName throws.
''' </summary>
Friend NotInheritable Class FailingFileOperations
    Implements IUpdateFileOperations

    ''' <summary>
    ''' Every member delegates to this real instance, and only Move adds a failure.
    ''' </summary>
    Private ReadOnly Real As New UpdateFileOperations()
    Public FailName As String

    Public Function FileExists(path As String) As Boolean Implements IUpdateFileOperations.FileExists
        Return Real.FileExists(path)
    End Function

    Public Sub Replace(sourcePath As String, destinationPath As String, backupPath As String) Implements IUpdateFileOperations.Replace
        Real.Replace(sourcePath, destinationPath, backupPath)
    End Sub

    Public Sub Move(sourcePath As String, destinationPath As String) Implements IUpdateFileOperations.Move
        ' Only the destination's file name is compared, so the throw happens in whichever folder
        ' that name is moved into.
        If Path.GetFileName(destinationPath) = FailName Then Throw New IOException("磁碟寫入失敗")
        Real.Move(sourcePath, destinationPath)
    End Sub

    Public Sub Delete(path As String) Implements IUpdateFileOperations.Delete
        Real.Delete(path)
    End Sub
End Class

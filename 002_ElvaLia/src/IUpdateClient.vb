''' <summary>
''' The update service as UpdateInstaller uses it: one check, then one download per manifest file.
''' </summary>
Public Interface IUpdateClient
    Function CheckForUpdate(options As CommandLineOptions) As UpdateCheckResponse
    Sub DownloadFile(file As UpdateFileManifest, targetPath As String, apiBaseUrl As String, progress As Action(Of Long, Long))
End Interface

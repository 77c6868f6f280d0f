''' <summary>
''' What the updater does when its window closes.
''' </summary>
Public Enum UpdateExitAction
    None
    LaunchMainApplication
    OpenDownloadWebsite
End Enum

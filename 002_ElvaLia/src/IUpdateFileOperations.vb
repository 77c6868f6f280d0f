''' <summary>
''' The file steps of install and roll-back, so a test can make one of them fail.
''' </summary>
Friend Interface IUpdateFileOperations
    Function FileExists(path As String) As Boolean
    Sub Replace(sourcePath As String, destinationPath As String, backupPath As String)
    Sub Move(sourcePath As String, destinationPath As String)
    Sub Delete(path As String)
End Interface

''' <summary>
''' Returns once FenvoDex has closed and its files may be replaced; throws when it does not close in time.
''' </summary>
Friend Interface IUpdateWaiter
    Sub WaitForReady(options As CommandLineOptions, progress As Action(Of UpdateProgress))
End Interface

Partial Class UpdaterForm
    Inherits UpdaterPreviewForm

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            CountdownTimer.Dispose()
        End If

        MyBase.Dispose(disposing)
    End Sub

End Class

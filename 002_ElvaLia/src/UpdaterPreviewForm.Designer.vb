Partial Class UpdaterPreviewForm
    Inherits Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            For Each ownedFont As Font In _ownedFonts
                ownedFont.Dispose()
            Next
            _ownedFonts.Clear()
            _pathTip.Dispose()
            If _backgroundCache IsNot Nothing Then
                _backgroundCache.Dispose()
            End If
            If _backgroundSource IsNot Nothing Then
                _backgroundSource.Dispose()
            End If
            If _logoImage IsNot Nothing Then
                _logoImage.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)

        If disposing AndAlso _appIcon IsNot Nothing Then
            _appIcon.Dispose()
        End If
    End Sub

End Class

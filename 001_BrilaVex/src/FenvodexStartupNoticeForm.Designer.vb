Partial Public NotInheritable Class FenvodexStartupNoticeForm
    Inherits Form

    ''' <summary>
    ''' 釋放計時器、自行持有的 GDI+ 字型、圖片與圖示。
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            _countdownTimer.Stop()
            RemoveHandler _countdownTimer.Tick, AddressOf CountdownTimerTick
            _countdownTimer.Dispose()
            For Each ownedFont As Font In _ownedFonts
                ownedFont.Dispose()
            Next
            _ownedFonts.Clear()
            _backgroundCache?.Dispose()
            _backgroundSource?.Dispose()
            _logoImage?.Dispose()
        End If

        MyBase.Dispose(disposing)

        If disposing Then
            _appIcon?.Dispose()
        End If
    End Sub

End Class

' Stand-in for MaterialSkin's MaterialSkinManager: a stand-in written from the project's callers, not the library itself.
' The project takes the shared Instance and sets its Theme and ColorScheme; MaterialSwitch paints with that scheme.
Namespace MaterialSkin

    Public Class MaterialSkinManager

        Public Enum Themes
            DARK
        End Enum

        Private Shared ReadOnly _instance As New MaterialSkinManager()

        Public Shared ReadOnly Property Instance As MaterialSkinManager
            Get
                Return _instance
            End Get
        End Property

        Private Sub New()
        End Sub

        ''' <summary>Raised after Theme or ColorScheme changes, so the switches repaint.</summary>
        Friend Event SkinChanged As EventHandler

        Private _theme As Themes = Themes.DARK
        Public Property Theme As Themes
            Get
                Return _theme
            End Get
            Set(value As Themes)
                _theme = value
                RaiseEvent SkinChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private _colorScheme As ColorScheme
        Public Property ColorScheme As ColorScheme
            Get
                Return _colorScheme
            End Get
            Set(value As ColorScheme)
                _colorScheme = value
                RaiseEvent SkinChanged(Me, EventArgs.Empty)
            End Set
        End Property

    End Class

End Namespace

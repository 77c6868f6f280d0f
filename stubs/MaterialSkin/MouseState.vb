' Stand-in for MaterialSkin's MouseState: a stand-in written from the project's callers, not the library itself.
Namespace MaterialSkin

    Public Enum MouseState
        HOVER
    End Enum

End Namespace

Namespace Bridalio.Shared.Rendering
''' <summary>
''' Automatic is pinned to 0, which makes it the default, and the Luna schemes follow as 2 through
''' 4.
''' </summary>
Public Enum ColorScheme
    Automatic = 0
    Standard
    LunaBlue
    LunaOlive
    LunaSilver
End Enum
End Namespace

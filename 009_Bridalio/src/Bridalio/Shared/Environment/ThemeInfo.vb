Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO


Namespace Bridalio.Shared.Environment
Public Class ThemeInfo

    ''' <summary>
    ''' True only on the NT platform at version 5.1 or later, and False on any other platform.
    ''' </summary>
    Public Shared Function OsSupportsThemes() As Boolean
        Dim retval As Boolean = False
        If System.Environment.OSVersion.Platform = PlatformID.Win32NT Then
            retval = System.Environment.OSVersion.Version >= New Version(5, 1, 0, 0)
        End If
        Return retval
    End Function

    Public Function IsThemeFileSet() As Boolean
        Dim currentThemeFileName As String = ReadThemeFileName()
        ' The comparison ignores case and the directory, so an empty name gives False.
        Return String.Compare(Path.GetFileName(currentThemeFileName), _
            "luna.msstyles", True) = 0
    End Function

    Function ReadThemeFileName() As String
        Dim themeName As New StringBuilder(512)
        ' Only the theme file name is requested; the other buffers are passed as Nothing with size
        ' 0.
        SafeNativeMethods.GetCurrentThemeName(themeName, themeName.Capacity, _
            Nothing, 0, Nothing, 0)
        Return themeName.ToString()
    End Function

    Function ReadColorThemeName() As String
        Dim color As New StringBuilder(512)
        ' Only the color name is requested here.
        SafeNativeMethods.GetCurrentThemeName(Nothing, 0, _
            color, color.Capacity, Nothing, 0)
        Return color.ToString()
    End Function

End Class
End Namespace

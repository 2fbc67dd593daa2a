Imports System.Drawing

Namespace Bridalio.[Shared].BxDrawing
''' <summary>
''' Pairs a foreground and a background color. As a structure it is copied on assignment.
''' </summary>
Public Structure BxColorSetting

    Public Forecolor As Color
    Public Backcolor As Color

    Public Sub New(ByVal fore As Color, ByVal back As Color)
        Forecolor = fore
        Backcolor = back
    End Sub
End Structure
End Namespace

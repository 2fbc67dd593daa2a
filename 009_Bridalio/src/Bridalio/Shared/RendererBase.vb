Option Strict On
Option Explicit On

Imports System
Imports System.Drawing
Imports System.ComponentModel ' for categoryattribute
Imports System.Runtime.CompilerServices

Namespace Bridalio.Shared

#Region "ToolBar"
    Public Interface IRenderer

        Sub DrawToolBarBackground(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean, ByVal container As Boolean)

        Sub DrawToolBarSeparator(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean)

    End Interface
#End Region

    Public Class RendererBase
        Implements IRenderer
#Region "Toolbar"
        ''' <summary>
        ''' The base draws nothing; subclasses override to paint.
        ''' </summary>
        Public Overridable Sub DrawToolBarBackground(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean, ByVal container As Boolean) Implements IRenderer.DrawToolBarBackground

        End Sub

        Public Overridable Sub DrawToolBarSeparator(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean) Implements IRenderer.DrawToolBarSeparator

        End Sub
#End Region

        Public Overridable Sub CalculateBaseColors()

        End Sub

        ''' <summary>
        ''' Percentage 0 gives color1 and 1 gives color2. Example: red 0 and 200 at 0.25 gives 50.
        ''' Convert.ToByte rounds and throws OverflowException for a result outside 0 to 255, which
        ''' values outside 0 to 1 can cause. Alpha is dropped, so the result is opaque.
        ''' </summary>
        Public Shared Function InterpolateColors(ByVal color1 As Color, ByVal color2 As Color, ByVal percentage As Single) As Color
            Dim a1 As Integer = color1.R
            Dim a2 As Integer = color1.G
            Dim a3 As Integer = color1.B

            Dim b1 As Integer = color2.R
            Dim b2 As Integer = color2.G
            Dim b3 As Integer = color2.B

            Dim c1 As Byte = Convert.ToByte(a1 + (b1 - a1) * percentage)
            Dim c2 As Byte = Convert.ToByte(a2 + (b2 - a2) * percentage)
            Dim c3 As Byte = Convert.ToByte(a3 + (b3 - a3) * percentage)

            Return Color.FromArgb(c1, c2, c3)
        End Function

        Friend Shared Function OSSupportsThemes() As Boolean
            Dim bRet As Boolean

            ' Themes aren't supported on Windows 95/98/NT...
            bRet = False

            If Global.System.Environment.OSVersion.Platform = PlatformID.Win32NT Then

                ' Themes are only supported on XP or later
                bRet = Global.System.Environment.OSVersion.Version >= New Version(5, 1, 0, 0)

            End If

            Return bRet

        End Function


    End Class
End Namespace

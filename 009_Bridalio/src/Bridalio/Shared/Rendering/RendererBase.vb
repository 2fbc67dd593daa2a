Imports System.Drawing.Drawing2D
Imports System.Drawing
Namespace Bridalio.[Shared].Rendering
    ''' <summary>
    ''' Every member is an empty default, so a renderer overrides only what it paints.
    ''' </summary>
    Public Class RendererBase
        Implements IRenderer
        ' Methods
        Public Sub New()
        End Sub

        Public Overridable Sub DrawToolBarBackground(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean, ByVal container As Boolean) Implements IRenderer.DrawToolBarBackground
        End Sub

        Public Overridable Sub DrawToolBarSeparator(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean) Implements IRenderer.DrawToolBarSeparator
        End Sub


        Public Overridable Sub CalculateBaseColors()
        End Sub

        ''' <summary>
        ''' Blends linearly per channel and drops alpha, so the result is always opaque. For
        ''' example, 100 to 200 at 0.15 gives 115. Fractions are rounded. A percentage outside 0 to
        ''' 1 can leave 0–255, and Convert.ToByte then throws OverflowException.
        ''' </summary>
        Public Shared Function InterpolateColors(ByVal color1 As Color, ByVal color2 As Color, ByVal percentage As Single) As Color
            Dim red1 As Integer = color1.R
            Dim green1 As Integer = color1.G
            Dim blue1 As Integer = color1.B
            Dim red2 As Integer = color2.R
            Dim green2 As Integer = color2.G
            Dim blue2 As Integer = color2.B
            Dim red As Byte = Convert.ToByte((red1 + CSng((red2 - red1)) * percentage))
            Dim green As Byte = Convert.ToByte((green1 + CSng((green2 - green1)) * percentage))
            Dim blue As Byte = Convert.ToByte((blue1 + CSng((blue2 - blue1)) * percentage))
            Return Color.FromArgb(red, green, blue)
        End Function

    End Class
End Namespace

Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Namespace Bridalio.[Shared].Rendering
    ''' <summary>
    ''' Paints toolbars with a gradient; the colours come from one of the Luna colour schemes
    ''' (Automatic paints the standard scheme from the system colours).
    ''' </summary>
    Public Class Office2003Renderer
        Inherits RendererBase

        Protected mBackgroundGradientColor1 As Color
        Protected mBackGroundGradientColor2 As Color
        Protected mToolbarGradientColor1 As Color
        Protected mToolbarGradientColor2 As Color
        Protected mBorderColor As Color
        Protected mSeperatorColor As Color

        Private mColorScheme As ColorScheme = ColorScheme.Automatic

        Public Sub New()
            CalculateBaseColors()
        End Sub

        Public Property ColorScheme() As ColorScheme
            Get
                Return mColorScheme
            End Get
            Set(ByVal Value As ColorScheme)
                mColorScheme = Value
                CalculateBaseColors()
            End Set
        End Property

        Public Overrides Sub CalculateBaseColors()
            Dim scheme As ColorScheme = mColorScheme
            Select Case scheme
                Case ColorScheme.LunaBlue : SetColorSchemeLunaBlue()
                Case ColorScheme.LunaOlive : SetColorSchemeLunaOlive()
                Case ColorScheme.LunaSilver : SetColorSchemeLunaSilver()
                Case Else : SetColorSchemeStandard()
            End Select
        End Sub

        Public Overridable Sub SetColorSchemeStandard()
            mBackgroundGradientColor1 = SystemColors.Control
            mBackGroundGradientColor2 = InterpolateColors(SystemColors.Control, SystemColors.Window, 0.5F)
            mToolbarGradientColor1 = InterpolateColors(SystemColors.Control, SystemColors.Window, 0.75F)
            mToolbarGradientColor2 = SystemColors.Control
            mBorderColor = SystemColors.ControlDark
            mSeperatorColor = SystemColors.ControlDark
        End Sub

        Public Overridable Sub SetColorSchemeLunaBlue()
            mBackgroundGradientColor1 = Color.FromArgb(158, 190, 245)
            mBackGroundGradientColor2 = Color.FromArgb(196, 218, 250)
            mToolbarGradientColor1 = Color.FromArgb(221, 236, 254)
            mToolbarGradientColor2 = Color.FromArgb(129, 169, 226)
            mBorderColor = Color.FromArgb(59, 97, 156)
            mSeperatorColor = Color.FromArgb(106, 140, 203)
        End Sub

        Public Overridable Sub SetColorSchemeLunaOlive()
            mBackgroundGradientColor1 = Color.FromArgb(217, 217, 167)
            mBackGroundGradientColor2 = Color.FromArgb(242, 241, 228)
            mToolbarGradientColor1 = Color.FromArgb(244, 247, 222)
            mToolbarGradientColor2 = Color.FromArgb(183, 198, 145)
            mBorderColor = Color.FromArgb(96, 128, 88)
            mSeperatorColor = Color.FromArgb(96, 128, 88)
        End Sub

        Public Overridable Sub SetColorSchemeLunaSilver()
            mBackgroundGradientColor1 = Color.FromArgb(215, 215, 229)
            mBackGroundGradientColor2 = Color.FromArgb(243, 243, 247)
            mToolbarGradientColor1 = Color.FromArgb(249, 249, 255)
            mToolbarGradientColor2 = Color.FromArgb(159, 157, 185)
            mBorderColor = Color.FromArgb(124, 124, 148)
            mSeperatorColor = Color.FromArgb(110, 109, 143)
        End Sub

        Public Overrides Sub DrawToolBarBackground(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean, ByVal container As Boolean)
            If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Exit Sub
            Dim c1 As Color = If(container, mBackgroundGradientColor1, mToolbarGradientColor1)
            Dim c2 As Color = If(container, mBackGroundGradientColor2, mToolbarGradientColor2)
            Dim mode As LinearGradientMode = If(vertical, LinearGradientMode.Horizontal, LinearGradientMode.Vertical)
            Using b As New LinearGradientBrush(bounds, c1, c2, mode)
                gfx.FillRectangle(b, bounds)
            End Using
            If Not container Then
                Using p As New Pen(mBorderColor)
                    If vertical Then
                        gfx.DrawLine(p, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1)
                    Else
                        gfx.DrawLine(p, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1)
                    End If
                End Using
            End If
        End Sub

        Public Overrides Sub DrawToolBarSeparator(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean)
            Using p As New Pen(mSeperatorColor)
                If vertical Then
                    gfx.DrawLine(p, bounds.Left + 2, bounds.Top + 1, bounds.Right - 3, bounds.Top + 1)
                Else
                    gfx.DrawLine(p, bounds.Left + 1, bounds.Top + 2, bounds.Left + 1, bounds.Bottom - 3)
                End If
            End Using
        End Sub

    End Class
End Namespace

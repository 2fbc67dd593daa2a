Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Namespace Bridalio.[Shared].Rendering
    Public Class WhidbeyRenderer
        Inherits Office2003Renderer
        ' Methods
        Public Overrides Sub SetColorSchemeStandard()
            ' The standard scheme is left as the base class sets it.
            MyBase.SetColorSchemeStandard()
        End Sub

        Public Overrides Sub SetColorSchemeLunaBlue()
            mBackgroundGradientColor1 = Color.FromArgb(231, 231, 214)
            mBackGroundGradientColor2 = Color.FromArgb(255, 251, 247)
            mToolbarGradientColor1 = Color.FromArgb(253, 253, 251)
            mToolbarGradientColor2 = Color.FromArgb(181, 182, 156)
            mBorderColor = Color.FromArgb(148, 146, 115)
            mSeperatorColor = Color.FromArgb(198, 195, 189)
        End Sub

        ''' <summary>
        ''' Built from system colours, so it follows the Windows colours in effect when this method
        ''' runs rather than fixed RGB values.
        ''' </summary>
        Public Overrides Sub SetColorSchemeLunaOlive()
            mBackgroundGradientColor1 = SystemColors.Control
            ' Moves 90% of the way from Control toward ControlLightLight.
            mBackGroundGradientColor2 = InterpolateColors(SystemColors.Control, SystemColors.ControlLightLight, 0.9F)
            mToolbarGradientColor1 = mBackgroundGradientColor1
            mToolbarGradientColor2 = SystemColors.Control
            mBorderColor = SystemColors.Control
            mSeperatorColor = InterpolateColors(SystemColors.ControlDark, SystemColors.Control, 0.5F)
        End Sub


        Public Overrides Sub SetColorSchemeLunaSilver()
            mBackgroundGradientColor1 = Color.FromArgb(214, 215, 231)
            mBackGroundGradientColor2 = Color.FromArgb(247, 243, 247)
            mToolbarGradientColor1 = Color.FromArgb(247, 247, 255)
            mToolbarGradientColor2 = Color.FromArgb(156, 150, 181)
            mBorderColor = Color.FromArgb(123, 125, 148)
            mSeperatorColor = Color.FromArgb(107, 109, 140)
        End Sub

        ''' <summary>
        ''' The body is empty, and MyBase.New runs implicitly, so the base class setup still
        ''' applies.
        ''' </summary>
        Public Sub New()

        End Sub

    End Class
End Namespace

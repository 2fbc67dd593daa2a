Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Namespace Bridalio.[Shared].Rendering
    Public Class Office2002Renderer
        Inherits RendererBase
        ' Methods
        Public Overrides Sub DrawToolBarBackground(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean, ByVal container As Boolean)
            ' Leaves one pixel row unpainted at the top and at the bottom.
            bounds.Inflate(0, -1)
            Using b As New SolidBrush(mBackColor)
                gfx.FillRectangle(b, bounds)
            End Using
            ' Corner pixels are repainted in the control colour so the bar appears with clipped
            ' corners.
            gfx.FillRectangle(SystemBrushes.Control, New Rectangle(bounds.Right - 1, bounds.Top, 1, 1))
            gfx.FillRectangle(SystemBrushes.Control, New Rectangle(bounds.Right - 1, bounds.Bottom - 1, 1, 1))
            gfx.FillRectangle(SystemBrushes.Control, New Rectangle(bounds.X, bounds.Top, 1, 1))
            gfx.FillRectangle(SystemBrushes.Control, New Rectangle(bounds.X, bounds.Bottom - 1, 1, 1))
        End Sub

        Public Overrides Sub DrawToolBarSeparator(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean)
            Using p As New Pen(mSeperatorColor)
                ' A vertical toolbar gets a horizontal line one pixel below the top. A horizontal
                ' toolbar gets a vertical line one pixel right of the left edge.
                If vertical Then
                    gfx.DrawLine(p, bounds.Left, bounds.Top + 1, bounds.Right - 1, bounds.Top + 1)
                Else
                    gfx.DrawLine(p, bounds.Left + 1, bounds.Top, bounds.Left + 1, bounds.Bottom - 1)
                End If
            End Using
        End Sub

        Public Overrides Sub CalculateBaseColors()
            ' In high contrast the plain system colour is kept instead of a blend.
            If SystemInformation.HighContrast Then
                Me.BackColor = SystemColors.Control
            Else
                ' Moves 15% of the way from Control toward Window.
                Me.BackColor = InterpolateColors(SystemColors.Control, SystemColors.Window, 0.15F)
            End If
            CalculateDerivedColors()
        End Sub

        ''' <summary>
        ''' For example, channels 160 and 240 give 160 + 80 × 0.39 = 191.2, stored as 191.
        ''' </summary>
        Protected Overridable Sub CalculateDerivedColors()
            mSeperatorColor = InterpolateColors(SystemColors.ControlDark, SystemColors.Control, 0.39F)
        End Sub

        Public Sub New()
            mSeperatorColor = InterpolateColors(SystemColors.ControlDark, SystemColors.ControlDarkDark, 0.48F)
            CalculateBaseColors()
        End Sub


        ' Properties
        Private mBackColor As Color
        Private mSeperatorColor As Color

        Public Property BackColor() As Color
            Get
                Return Me.mBackColor
            End Get
            Set(ByVal Value As Color)
                mBackColor = Value
            End Set
        End Property
    End Class
End Namespace

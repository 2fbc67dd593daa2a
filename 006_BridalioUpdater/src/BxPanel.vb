Imports System.Drawing.Drawing2D
Public Class BxPanel
    Inherits Panel

    Dim _iconImage As Image

    Public Property IconImage() As Image
        Get
            Return _iconImage
        End Get
        Set(ByVal value As Image)

            ' Reference comparison: repaints only when a different image is assigned.
            If value IsNot _iconImage Then
                _iconImage = value
                Me.Invalidate()
            End If

        End Set
    End Property

    Dim _iconImagePosition As Point

    Public Property IconImagePostion() As Point
        Get
            Return _iconImagePosition
        End Get
        Set(ByVal value As Point)
            If _iconImagePosition <> value Then
                _iconImagePosition = value
                Me.Invalidate()
            End If
        End Set
    End Property
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        ' The gradient runs from beige at the top to white at PaintHeight, which is 56 px,
        ' whatever the panel's height.
        Using bgb = New LinearGradientBrush(Point.Empty, New Point(0, PaintHeight), Color.FromArgb(255, 236, 225, 201), Color.White)
            e.Graphics.FillRectangle(bgb, New Rectangle(Point.Empty, New Size(Me.Width, PaintHeight)))
        End Using

        ' Below the band the panel is plain white, so a taller panel never stretches the gradient.
        If Me.Height > PaintHeight Then
            e.Graphics.FillRectangle(Brushes.White, New Rectangle(0, PaintHeight, Me.Width, Me.Height - PaintHeight))
        End If

        If _iconImage IsNot Nothing Then
            e.Graphics.DrawImage(_iconImage, _iconImagePosition)
        End If


        e.Graphics.DrawLine(Pens.White, 0, 0, Me.Width, 0)

    End Sub

    Private Const PaintHeight = 56
    Sub New()
        ' ResizeRedraw repaints the whole panel on resize, because the fill widths follow Width.
        ' The other styles prevent flicker.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
    End Sub
End Class

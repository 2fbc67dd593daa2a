Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Header panel of the product's pages and dialogs (double buffered, repainted on resize).
''' </summary>
Public Class BxHeader
    Inherits Panel

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub
End Class

''' <summary>
''' Container with a title strip at its top; the controls added to it fill the area below.
''' </summary>
Public Class BxHeaderControl
    Inherits Panel

    Private Const TitleHeight As Integer = 26
    Private myTitle As String = ""

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Padding = New Padding(0, TitleHeight, 0, 0)
    End Sub

    <DefaultValue("")>
    Public Property Title As String
        Get
            Return myTitle
        End Get
        Set(value As String)
            myTitle = If(value, "")
            Invalidate(New Rectangle(0, 0, Width, TitleHeight))
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim strip As New Rectangle(0, 0, Width, TitleHeight)
        Using b As New LinearGradientBrush(strip, Color.FromArgb(252, 249, 243), Color.FromArgb(236, 225, 201), LinearGradientMode.Vertical),
              p As New Pen(Color.FromArgb(212, 202, 181))
            e.Graphics.FillRectangle(b, strip)
            e.Graphics.DrawLine(p, 0, TitleHeight - 1, Width, TitleHeight - 1)
        End Using
        Using f As New Font(Font.FontFamily, Font.Size + 2, FontStyle.Bold)
            TextRenderer.DrawText(e.Graphics, myTitle, f, New Rectangle(8, 0, Width - 16, TitleHeight), ForeColor,
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
        End Using
    End Sub
End Class

''' <summary>
''' Panel with a caption bar: the caption is a gradient from CaptionLeftColor to
''' CaptionRightColor with rounded upper corners (CaptionCurveRadius), an optional Image and the
''' CaptionText, drawn in ActiveCaptionTextColor while the panel holds the focus and in
''' InactiveCaptionTextColor otherwise. The body is a gradient from SurfaceTopLeftColor to
''' SurfaceBottomRightColor, outlined in SurfaceOutlineColor as SurfaceBorderStyle says.
''' </summary>
Public Class BxCaptionPanel
    Inherits Panel

    Private myCaptionText As String = ""
    Private myCaptionCurveRadius As Integer = 10
    Private myCaptionLeftColor As Color = Color.Black
    Private myCaptionRightColor As Color = Color.DimGray
    Private myActiveCaptionTextColor As Color = Color.Gold
    Private myInactiveCaptionTextColor As Color = Color.Silver
    Private myImage As Image
    Private myImageOffsetY As Integer
    Private mySurfaceBorderStyle As Border3DStyle = Border3DStyle.Flat
    Private mySurfaceTopLeftColor As Color = Color.White
    Private mySurfaceBottomRightColor As Color = Color.White
    Private mySurfaceOutlineColor As Color = Color.LightGray

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.SupportsTransparentBackColor, True)
        UpdatePadding()
    End Sub

    Private ReadOnly Property CaptionHeight As Integer
        Get
            Dim h As Integer = Font.Height + 10
            If myImage IsNot Nothing Then h = Math.Max(h, myImage.Height + 6)
            Return h
        End Get
    End Property

    Private Sub UpdatePadding()
        Padding = New Padding(2, CaptionHeight + 2, 2, 2)
        Invalidate()
    End Sub

    Public Property CaptionText As String
        Get
            Return myCaptionText
        End Get
        Set(value As String)
            myCaptionText = If(value, "") : Invalidate()
        End Set
    End Property

    Public Property CaptionCurveRadius As Integer
        Get
            Return myCaptionCurveRadius
        End Get
        Set(value As Integer)
            myCaptionCurveRadius = Math.Max(0, value) : Invalidate()
        End Set
    End Property

    Public Property CaptionLeftColor As Color
        Get
            Return myCaptionLeftColor
        End Get
        Set(value As Color)
            myCaptionLeftColor = value : Invalidate()
        End Set
    End Property

    Public Property CaptionRightColor As Color
        Get
            Return myCaptionRightColor
        End Get
        Set(value As Color)
            myCaptionRightColor = value : Invalidate()
        End Set
    End Property

    Public Property ActiveCaptionTextColor As Color
        Get
            Return myActiveCaptionTextColor
        End Get
        Set(value As Color)
            myActiveCaptionTextColor = value : Invalidate()
        End Set
    End Property

    Public Property InactiveCaptionTextColor As Color
        Get
            Return myInactiveCaptionTextColor
        End Get
        Set(value As Color)
            myInactiveCaptionTextColor = value : Invalidate()
        End Set
    End Property

    Public Property Image As Image
        Get
            Return myImage
        End Get
        Set(value As Image)
            myImage = value : UpdatePadding()
        End Set
    End Property

    ''' <summary>Vertical shift of the caption image.</summary>
    Public Property ImageOffsetY As Integer
        Get
            Return myImageOffsetY
        End Get
        Set(value As Integer)
            myImageOffsetY = value : Invalidate()
        End Set
    End Property

    Public Property SurfaceBorderStyle As Border3DStyle
        Get
            Return mySurfaceBorderStyle
        End Get
        Set(value As Border3DStyle)
            mySurfaceBorderStyle = value : Invalidate()
        End Set
    End Property

    Public Property SurfaceTopLeftColor As Color
        Get
            Return mySurfaceTopLeftColor
        End Get
        Set(value As Color)
            mySurfaceTopLeftColor = value : Invalidate()
        End Set
    End Property

    Public Property SurfaceBottomRightColor As Color
        Get
            Return mySurfaceBottomRightColor
        End Get
        Set(value As Color)
            mySurfaceBottomRightColor = value : Invalidate()
        End Set
    End Property

    Public Property SurfaceOutlineColor As Color
        Get
            Return mySurfaceOutlineColor
        End Get
        Set(value As Color)
            mySurfaceOutlineColor = value : Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        MyBase.OnFontChanged(e)
        UpdatePadding()
    End Sub

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        MyBase.OnLeave(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Width < 2 OrElse Height < 2 Then Return
        Dim g = e.Graphics
        Dim captionH = Math.Min(CaptionHeight, Height - 1)
        Dim body As New Rectangle(0, captionH, Width - 1, Height - captionH - 1)
        If body.Height > 0 Then
            Using b As New LinearGradientBrush(New Rectangle(0, captionH, Width, Math.Max(1, body.Height + 1)), mySurfaceTopLeftColor, mySurfaceBottomRightColor, LinearGradientMode.ForwardDiagonal)
                g.FillRectangle(b, body)
            End Using
            If mySurfaceBorderStyle = Border3DStyle.Flat Then
                Using p As New Pen(mySurfaceOutlineColor)
                    g.DrawRectangle(p, body)
                End Using
            Else
                ControlPaint.DrawBorder3D(g, New Rectangle(body.X, body.Y, body.Width + 1, body.Height + 1), mySurfaceBorderStyle)
            End If
        End If

        Dim caption As New Rectangle(0, 0, Width - 1, captionH)
        g.SmoothingMode = SmoothingMode.AntiAlias
        Using path As New GraphicsPath(), b As New LinearGradientBrush(New Rectangle(0, 0, Width, captionH + 1), myCaptionLeftColor, myCaptionRightColor, LinearGradientMode.Horizontal)
            Dim d As Integer = Math.Min(myCaptionCurveRadius * 2, Math.Min(caption.Width, caption.Height * 2))
            If d > 0 Then
                path.AddArc(caption.X, caption.Y, d, d, 180, 90)
                path.AddArc(caption.Right - d, caption.Y, d, d, 270, 90)
                path.AddLine(caption.Right, caption.Bottom, caption.X, caption.Bottom)
            Else
                path.AddRectangle(caption)
            End If
            path.CloseFigure()
            g.FillPath(b, path)
        End Using
        g.SmoothingMode = SmoothingMode.Default

        Dim textLeft As Integer = 8
        If myImage IsNot Nothing Then
            g.DrawImage(myImage, 6, (captionH - myImage.Height) \ 2 + myImageOffsetY, myImage.Width, myImage.Height)
            textLeft = 6 + myImage.Width + 6
        End If
        TextRenderer.DrawText(g, myCaptionText, Font, New Rectangle(textLeft, 0, Width - textLeft - 4, captionH),
                              If(ContainsFocus, myActiveCaptionTextColor, myInactiveCaptionTextColor),
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
    End Sub
End Class

''' <summary>
''' Wait indicator: a Description and, while WaitAnimationON, a ring of dots going round.
''' </summary>
Public Class Progress
    Inherits UserControl

    Private myDescription As String = ""
    Private myShowBorder As Boolean = True
    Private myStep As Integer
    Private WithEvents myTimer As New Timer() With {.Interval = 100}

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Public Property Description As String
        Get
            Return myDescription
        End Get
        Set(value As String)
            myDescription = If(value, "") : Invalidate()
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowBorder As Boolean
        Get
            Return myShowBorder
        End Get
        Set(value As Boolean)
            myShowBorder = value : Invalidate()
        End Set
    End Property

    <DefaultValue(False)>
    Public Property WaitAnimationON As Boolean
        Get
            Return myTimer.Enabled
        End Get
        Set(value As Boolean)
            myTimer.Enabled = value
            Invalidate()
        End Set
    End Property

    Private Sub myTimer_Tick(sender As Object, e As EventArgs) Handles myTimer.Tick
        myStep = (myStep + 1) Mod 8
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        If myShowBorder Then ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        Dim size As Integer = Math.Max(8, Math.Min(Height - 8, 32))
        Dim center As New PointF(4 + size / 2.0F, Height / 2.0F)
        g.SmoothingMode = SmoothingMode.AntiAlias
        For i As Integer = 0 To 7
            Dim angle As Double = i * Math.PI / 4
            Dim r As Single = size / 2.0F - 3
            Dim x As Single = center.X + CSng(Math.Cos(angle) * r)
            Dim y As Single = center.Y + CSng(Math.Sin(angle) * r)
            ' The dot the animation stands on is darkest; the others fade behind it.
            Dim age As Integer = (myStep - i + 8) Mod 8
            Dim alpha As Integer = If(WaitAnimationON, 255 - age * 28, 90)
            Using b As New SolidBrush(Color.FromArgb(alpha, ForeColor))
                g.FillEllipse(b, x - 2.5F, y - 2.5F, 5, 5)
            End Using
        Next
        g.SmoothingMode = SmoothingMode.Default
        TextRenderer.DrawText(g, myDescription, Font, New Rectangle(size + 10, 0, Width - size - 14, Height), ForeColor,
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then myTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

''' <summary>
''' Progress bar (0 to 100 by default) that writes its value as a percentage across the bar.
''' </summary>
Public Class BxPercentProgressBar
    Inherits ProgressBar

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        Dim r = ClientRectangle
        Using back As New SolidBrush(SystemColors.Control)
            g.FillRectangle(back, r)
        End Using
        Dim span As Integer = Math.Max(1, Maximum - Minimum)
        Dim filled As Integer = CInt(CLng(r.Width - 2) * (Value - Minimum) \ span)
        Using bar As New SolidBrush(Color.FromArgb(6, 176, 37))
            g.FillRectangle(bar, New Rectangle(1, 1, filled, r.Height - 2))
        End Using
        ControlPaint.DrawBorder(g, r, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        Dim percent As Integer = CInt(CLng(Value - Minimum) * 100 \ span)
        TextRenderer.DrawText(g, percent.ToString() & " %", Font, r, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

    Public Shadows Property Value As Integer
        Get
            Return MyBase.Value
        End Get
        Set(value As Integer)
            MyBase.Value = value
            Invalidate()
        End Set
    End Property
End Class

''' <summary>
''' Split container whose splitter shows a row of grip dots.
''' </summary>
Public Class BxSplitContainer2
    Inherits SplitContainer

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim r = SplitterRectangle
        Dim c As New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
        Using b As New SolidBrush(SystemColors.ControlDark)
            For i As Integer = -2 To 2
                If Orientation = Orientation.Vertical Then
                    e.Graphics.FillRectangle(b, c.X - 1, c.Y + i * 4, 2, 2)
                Else
                    e.Graphics.FillRectangle(b, c.X + i * 4, c.Y - 1, 2, 2)
                End If
            Next
        End Using
    End Sub
End Class

''' <summary>
''' Tab control of the product's option pages.
''' </summary>
Public Class BxWinFormsTabcontrol
    Inherits TabControl
End Class

''' <summary>
''' Text box of the product's dialogs.
''' </summary>
Public Class BxTextbox
    Inherits TextBox
End Class

''' <summary>
''' Combo box of the product's dialogs.
''' </summary>
Public Class BxComboBox
    Inherits ComboBox
End Class

''' <summary>
''' Panel whose background can carry a gradient band at its top: ContentGradientHeight pixels from
''' ContentGradientTopColor to ContentGradientBottomColor (PaintBackgroundGradient), and a light
''' line along its top edge (PaintTopBorder).
''' </summary>
Public Class BxPanel
    Inherits Panel

    Private myTopColor As Color = Color.FromArgb(252, 249, 243)
    Private myBottomColor As Color = Color.FromArgb(236, 225, 201)
    Private myGradientHeight As Integer = 22
    Private myPaintGradient As Boolean = True
    Private myPaintTopBorder As Boolean = True

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Public Property ContentGradientTopColor As Color
        Get
            Return myTopColor
        End Get
        Set(value As Color)
            myTopColor = value : Invalidate()
        End Set
    End Property

    Public Property ContentGradientBottomColor As Color
        Get
            Return myBottomColor
        End Get
        Set(value As Color)
            myBottomColor = value : Invalidate()
        End Set
    End Property

    <DefaultValue(22)>
    Public Property ContentGradientHeight As Integer
        Get
            Return myGradientHeight
        End Get
        Set(value As Integer)
            myGradientHeight = Math.Max(0, value) : Invalidate()
        End Set
    End Property

    <DefaultValue(True)>
    Public Property PaintBackgroundGradient As Boolean
        Get
            Return myPaintGradient
        End Get
        Set(value As Boolean)
            myPaintGradient = value : Invalidate()
        End Set
    End Property

    <DefaultValue(True)>
    Public Property PaintTopBorder As Boolean
        Get
            Return myPaintTopBorder
        End Get
        Set(value As Boolean)
            myPaintTopBorder = value : Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        If myPaintGradient AndAlso myGradientHeight > 0 Then
            Dim band As New Rectangle(0, 0, Width, Math.Min(myGradientHeight, Height))
            If band.Width > 0 AndAlso band.Height > 0 Then
                Using b As New LinearGradientBrush(New Rectangle(0, 0, Math.Max(1, Width), myGradientHeight), myTopColor, myBottomColor, LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(b, band)
                End Using
            End If
        End If
        If myPaintTopBorder Then e.Graphics.DrawLine(Pens.White, 0, 0, Width, 0)
    End Sub
End Class

''' <summary>
''' Background panel of a product's start page: a vertical gradient in the colours of Product.
''' </summary>
Public Class BxProductBackground
    Inherits Panel

    Private myProduct As BxProducts = BxProducts.None

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    <DefaultValue(GetType(BxProducts), "None")>
    Public Property Product As BxProducts
        Get
            Return myProduct
        End Get
        Set(value As BxProducts)
            myProduct = value : Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        Dim top, bottom As Color
        Select Case myProduct
            Case BxProducts.ProgStudio, BxProducts.ProgStudioCommunity
                top = Color.FromArgb(82, 90, 100) : bottom = Color.FromArgb(235, 238, 242)
            Case BxProducts.ProgExpress
                top = Color.FromArgb(236, 225, 201) : bottom = Color.FromArgb(252, 249, 243)
            Case Else
                MyBase.OnPaintBackground(e)
                Return
        End Select
        If Width <= 0 OrElse Height <= 0 Then Return
        Using b As New LinearGradientBrush(ClientRectangle, top, bottom, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(b, ClientRectangle)
        End Using
    End Sub
End Class

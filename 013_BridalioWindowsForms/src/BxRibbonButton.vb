Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Bridalio.Localizer

Namespace RibbonStyle

    ''' <summary>
    ''' Ribbon-like button: a rounded surface that fades in (ColorOn) while the mouse is over it and
    ''' turns to ColorPress while pressed, with an image placed by ImageLocation, an optional bold
    ''' Title above the text, an optional drop-down arrow and split part. The text follows the
    ''' interface language (TextStringID, TextWithColon).
    ''' </summary>
    Public Class BxRibbonButton
        Inherits Button
        Implements ILanguageObserver

        Public Enum e_arrow
            None
            ToRight
            ToDown
        End Enum

        ''' <summary>Place of the button in a row of buttons: the corners towards a neighbour are square.</summary>
        Public Enum e_groupPos
            None
            Left
            Center
            Right
            Top
            Bottom
        End Enum

        Public Enum e_imagelocation
            None
            Top
            Bottom
            Left
            Right
            ''' <summary>Image on the left, text left-aligned beside it.</summary>
            Text_left
            ''' <summary>Left when there is an image, else none.</summary>
            ASNEEDED
        End Enum

        ''' <summary>Yes: the surface is always drawn; Flat: filled without outline; No/None: only while hot.</summary>
        Public Enum e_showbase
            Yes
            No
            None
            Flat
        End Enum

        Public Enum e_splitbutton
            Yes
            No
            None
        End Enum

        Private myTextStringID As Integer = -1
        Private myTextWithColon As Boolean

        Private myColorBase As Color = Color.Transparent
        Private myColorBaseStroke As Color = Color.Transparent
        Private myColorOn As Color = Color.FromArgb(255, 214, 78)
        Private myColorOnStroke As Color = Color.FromArgb(196, 177, 118)
        Private myColorPress As Color = Color.FromArgb(255, 128, 0)
        Private myColorPressStroke As Color = Color.FromArgb(128, 64, 0)
        Private myArrow As e_arrow = e_arrow.None
        Private myGroupPos As e_groupPos = e_groupPos.None
        Private myImageLocation As e_imagelocation = e_imagelocation.Left
        Private myShowBase As e_showbase = e_showbase.None
        Private mySplitButton As e_splitbutton = e_splitbutton.None
        Private myRadius As Integer = 6
        Private myImageOffset As Integer = 2
        Private myOffsetImageAndText As Integer = 4
        Private myTitle As String = ""
        Private myTitleColor As Color = SystemColors.ControlText
        Private myTitleFont As Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
        Private myTextColor As Color = Color.Empty
        Private myTextFont As Font = New Font("Microsoft Sans Serif", 8.25!)

        Private myHot As Boolean
        Private myMouseDown As Boolean
        Private myIsPressed As Boolean
        ' 0 = not lit, 255 = fully lit; the fade timer moves it towards its goal.
        Private myFade As Integer
        Private WithEvents myFadeTimer As New Timer() With {.Interval = 20}

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
            StringProvider.AddLanguageObserver(Me)
        End Sub

#Region "Language"
        <DefaultValue(-1), Category("Language")>
        Public Property TextStringID As Integer
            Get
                Return myTextStringID
            End Get
            Set(value As Integer)
                myTextStringID = value
                LanguageChanged(Me)
            End Set
        End Property

        <DefaultValue(False), Category("Language")>
        Public Property TextWithColon As Boolean
            Get
                Return myTextWithColon
            End Get
            Set(value As Boolean)
                myTextWithColon = value
                LanguageChanged(Me)
            End Set
        End Property

        Public Overridable Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
            If myTextStringID > 0 AndAlso Not IsDisposed Then
                Text = StringProvider.GetStringByID(myTextStringID, myTextWithColon)
            End If
        End Sub
#End Region

#Region "Appearance"
        Public Property ColorBase As Color
            Get
                Return myColorBase
            End Get
            Set(value As Color)
                myColorBase = value : Invalidate()
            End Set
        End Property

        Public Property ColorBaseStroke As Color
            Get
                Return myColorBaseStroke
            End Get
            Set(value As Color)
                myColorBaseStroke = value : Invalidate()
            End Set
        End Property

        Public Property ColorOn As Color
            Get
                Return myColorOn
            End Get
            Set(value As Color)
                myColorOn = value : Invalidate()
            End Set
        End Property

        Public Property ColorOnStroke As Color
            Get
                Return myColorOnStroke
            End Get
            Set(value As Color)
                myColorOnStroke = value : Invalidate()
            End Set
        End Property

        Public Property ColorPress As Color
            Get
                Return myColorPress
            End Get
            Set(value As Color)
                myColorPress = value : Invalidate()
            End Set
        End Property

        Public Property ColorPressStroke As Color
            Get
                Return myColorPressStroke
            End Get
            Set(value As Color)
                myColorPressStroke = value : Invalidate()
            End Set
        End Property

        Public Property Arrow As e_arrow
            Get
                Return myArrow
            End Get
            Set(value As e_arrow)
                myArrow = value : Invalidate()
            End Set
        End Property

        Public Property GroupPos As e_groupPos
            Get
                Return myGroupPos
            End Get
            Set(value As e_groupPos)
                myGroupPos = value : Invalidate()
            End Set
        End Property

        Public Property ImageLocation As e_imagelocation
            Get
                Return myImageLocation
            End Get
            Set(value As e_imagelocation)
                myImageLocation = value : Invalidate()
            End Set
        End Property

        Public Property ShowBase As e_showbase
            Get
                Return myShowBase
            End Get
            Set(value As e_showbase)
                myShowBase = value : Invalidate()
            End Set
        End Property

        Public Property SplitButton As e_splitbutton
            Get
                Return mySplitButton
            End Get
            Set(value As e_splitbutton)
                mySplitButton = value : Invalidate()
            End Set
        End Property

        ''' <summary>Width of the split part at the right edge.</summary>
        Public Property SplitDistance As Integer

        ''' <summary>Width at the right edge kept free of image and text.</summary>
        Public Property ReservedWidthForButton As Integer

        Public Property Radius As Integer
            Get
                Return myRadius
            End Get
            Set(value As Integer)
                myRadius = Math.Max(0, value) : Invalidate()
            End Set
        End Property

        ''' <summary>Distance of the image from the edge it is placed at.</summary>
        Public Property ImageOffset As Integer
            Get
                Return myImageOffset
            End Get
            Set(value As Integer)
                myImageOffset = value : Invalidate()
            End Set
        End Property

        ''' <summary>Gap between image and text.</summary>
        Public Property OffsetImageAndText As Integer
            Get
                Return myOffsetImageAndText
            End Get
            Set(value As Integer)
                myOffsetImageAndText = value : Invalidate()
            End Set
        End Property

        ''' <summary>Largest image size drawn (X = width, Y = height); 0 means no limit.</summary>
        Public Property MaxImageSize As Point

        ''' <summary>True: the image is scaled to the button's height.</summary>
        Public Property ImageResizeToFit As Boolean

        ''' <summary>Where the button's context menu opens, relative to the button.</summary>
        Public Property MenuPos As Point

        ''' <summary>Fade step per timer tick (0 to 255).</summary>
        Public Property FadingSpeed As Integer = 35

        ''' <summary>True: the light goes out at once when the mouse leaves.</summary>
        Public Property DisableFadeOut As Boolean

        ''' <summary>True: a click toggles IsPressed, which keeps the button drawn pressed.</summary>
        Public Property KeepPress As Boolean

        Public Property IsPressed As Boolean
            Get
                Return myIsPressed
            End Get
            Set(value As Boolean)
                myIsPressed = value : Invalidate()
            End Set
        End Property

        Public Property Title As String
            Get
                Return myTitle
            End Get
            Set(value As String)
                myTitle = If(value, "") : Invalidate()
            End Set
        End Property

        Public Property TitleColor As Color
            Get
                Return myTitleColor
            End Get
            Set(value As Color)
                myTitleColor = value : Invalidate()
            End Set
        End Property

        Public Property TitleFont As Font
            Get
                Return myTitleFont
            End Get
            Set(value As Font)
                myTitleFont = value : Invalidate()
            End Set
        End Property

        ''' <summary>Colour of the text; Empty uses ForeColor.</summary>
        Public Property TextColor As Color
            Get
                Return myTextColor
            End Get
            Set(value As Color)
                myTextColor = value : Invalidate()
            End Set
        End Property

        Public Property TextFont As Font
            Get
                Return myTextFont
            End Get
            Set(value As Font)
                myTextFont = value : Invalidate()
            End Set
        End Property
#End Region

#Region "Mouse and fading"
        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            myHot = True
            myFadeTimer.Start()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            myHot = False
            If DisableFadeOut Then
                myFade = 0
                Invalidate()
            Else
                myFadeTimer.Start()
            End If
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(mevent As MouseEventArgs)
            If mevent.Button = MouseButtons.Left Then myMouseDown = True : Invalidate()
            MyBase.OnMouseDown(mevent)
        End Sub

        Protected Overrides Sub OnMouseUp(mevent As MouseEventArgs)
            myMouseDown = False
            Invalidate()
            MyBase.OnMouseUp(mevent)
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            If KeepPress Then IsPressed = Not IsPressed
            ' A click on the split part opens the context menu at MenuPos.
            If mySplitButton = e_splitbutton.Yes AndAlso ContextMenuStrip IsNot Nothing Then
                Dim p = PointToClient(Cursor.Position)
                If p.X >= Width - Math.Max(SplitDistance, 12) Then
                    ContextMenuStrip.Show(Me, If(MenuPos.IsEmpty, New Point(0, Height), MenuPos))
                    Return
                End If
            End If
            MyBase.OnClick(e)
        End Sub

        Private Sub myFadeTimer_Tick(sender As Object, e As EventArgs) Handles myFadeTimer.Tick
            Dim goal As Integer = If(myHot, 255, 0)
            Dim stepWidth As Integer = Math.Max(1, Math.Min(255, FadingSpeed))
            If myFade < goal Then
                myFade = Math.Min(goal, myFade + stepWidth)
            ElseIf myFade > goal Then
                myFade = Math.Max(goal, myFade - stepWidth)
            End If
            If myFade = goal Then myFadeTimer.Stop()
            Invalidate()
        End Sub
#End Region

#Region "Painting"
        Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
            Dim g = pevent.Graphics
            If Parent IsNot Nothing AndAlso BackColor.A < 255 Then
                InvokePaintBackground(Me, pevent)
            Else
                g.Clear(BackColor)
            End If
            g.SmoothingMode = SmoothingMode.AntiAlias

            Dim surface As New Rectangle(0, 0, Width - 1, Height - 1)
            Using path = SurfacePath(surface)
                If myShowBase = e_showbase.Yes OrElse myShowBase = e_showbase.Flat Then
                    Using b As New SolidBrush(myColorBase)
                        g.FillPath(b, path)
                    End Using
                    If myShowBase = e_showbase.Yes Then
                        Using p As New Pen(myColorBaseStroke)
                            g.DrawPath(p, path)
                        End Using
                    End If
                End If
                If myMouseDown OrElse myIsPressed Then
                    Using b As New SolidBrush(myColorPress), p As New Pen(myColorPressStroke)
                        g.FillPath(b, path)
                        g.DrawPath(p, path)
                    End Using
                ElseIf myFade > 0 AndAlso Enabled Then
                    Using b As New SolidBrush(Color.FromArgb(myFade * myColorOn.A \ 255, myColorOn)),
                          p As New Pen(Color.FromArgb(myFade * myColorOnStroke.A \ 255, myColorOnStroke))
                        g.FillPath(b, path)
                        g.DrawPath(p, path)
                    End Using
                End If
            End Using
            g.SmoothingMode = SmoothingMode.Default

            Dim content As New Rectangle(0, 0, Width - ReservedWidthForButton - If(mySplitButton = e_splitbutton.Yes, Math.Max(SplitDistance, 12), 0) - If(myArrow <> e_arrow.None, 10, 0), Height)
            DrawImageAndText(g, content)
            DrawArrowAndSplit(g)
            If Focused AndAlso ShowFocusCues Then
                ControlPaint.DrawFocusRectangle(g, New Rectangle(3, 3, Width - 6, Height - 6))
            End If
        End Sub

        Private Function SurfacePath(r As Rectangle) As GraphicsPath
            Dim d As Integer = Math.Max(1, Math.Min(myRadius * 2, Math.Min(r.Width, r.Height)))
            Dim roundLeftTop = myGroupPos = e_groupPos.None OrElse myGroupPos = e_groupPos.Left OrElse myGroupPos = e_groupPos.Top
            Dim roundRightTop = myGroupPos = e_groupPos.None OrElse myGroupPos = e_groupPos.Right OrElse myGroupPos = e_groupPos.Top
            Dim roundRightBottom = myGroupPos = e_groupPos.None OrElse myGroupPos = e_groupPos.Right OrElse myGroupPos = e_groupPos.Bottom
            Dim roundLeftBottom = myGroupPos = e_groupPos.None OrElse myGroupPos = e_groupPos.Left OrElse myGroupPos = e_groupPos.Bottom
            Dim path As New GraphicsPath()
            If myRadius = 0 Then
                path.AddRectangle(r)
                Return path
            End If
            If roundLeftTop Then path.AddArc(r.X, r.Y, d, d, 180, 90) Else path.AddLine(r.X, r.Y, r.X, r.Y)
            If roundRightTop Then path.AddArc(r.Right - d, r.Y, d, d, 270, 90) Else path.AddLine(r.Right, r.Y, r.Right, r.Y)
            If roundRightBottom Then path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90) Else path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
            If roundLeftBottom Then path.AddArc(r.X, r.Bottom - d, d, d, 90, 90) Else path.AddLine(r.X, r.Bottom, r.X, r.Bottom)
            path.CloseFigure()
            Return path
        End Function

        Private Function ImageSize(img As Image, content As Rectangle) As Size
            Dim s As Size = img.Size
            If ImageResizeToFit AndAlso s.Height > 0 Then
                Dim h As Integer = Math.Max(1, content.Height - 2 * myImageOffset)
                s = New Size(Math.Max(1, s.Width * h \ s.Height), h)
            End If
            If MaxImageSize.X > 0 Then s.Width = Math.Min(s.Width, MaxImageSize.X)
            If MaxImageSize.Y > 0 Then s.Height = Math.Min(s.Height, MaxImageSize.Y)
            Return s
        End Function

        Private Sub DrawImageAndText(g As Graphics, content As Rectangle)
            Dim img As Image = Image
            Dim location = myImageLocation
            If location = e_imagelocation.ASNEEDED Then location = If(img IsNot Nothing, e_imagelocation.Left, e_imagelocation.None)
            Dim textArea As Rectangle = content
            If img IsNot Nothing AndAlso location <> e_imagelocation.None Then
                Dim s = ImageSize(img, content)
                Dim imgRect As Rectangle
                Select Case location
                    Case e_imagelocation.Top
                        imgRect = New Rectangle(content.X + (content.Width - s.Width) \ 2, content.Y + myImageOffset, s.Width, s.Height)
                        textArea = Rectangle.FromLTRB(content.X, imgRect.Bottom + myOffsetImageAndText, content.Right, content.Bottom)
                    Case e_imagelocation.Bottom
                        imgRect = New Rectangle(content.X + (content.Width - s.Width) \ 2, content.Bottom - myImageOffset - s.Height, s.Width, s.Height)
                        textArea = Rectangle.FromLTRB(content.X, content.Y, content.Right, imgRect.Top - myOffsetImageAndText)
                    Case e_imagelocation.Right
                        imgRect = New Rectangle(content.Right - myImageOffset - s.Width, content.Y + (content.Height - s.Height) \ 2, s.Width, s.Height)
                        textArea = Rectangle.FromLTRB(content.X, content.Y, imgRect.Left - myOffsetImageAndText, content.Bottom)
                    Case Else
                        imgRect = New Rectangle(content.X + myImageOffset, content.Y + (content.Height - s.Height) \ 2, s.Width, s.Height)
                        textArea = Rectangle.FromLTRB(imgRect.Right + myOffsetImageAndText, content.Y, content.Right, content.Bottom)
                End Select
                If Enabled Then
                    g.DrawImage(img, imgRect)
                Else
                    ControlPaint.DrawImageDisabled(g, img, imgRect.X, imgRect.Y, BackColor)
                End If
            End If

            Dim textFlags As TextFormatFlags = TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis
            If location = e_imagelocation.Text_left Then
                textFlags = textFlags Or TextFormatFlags.Left
            Else
                textFlags = textFlags Or AlignmentFlags(TextAlign)
            End If
            Dim foreText As Color = If(Enabled, If(myTextColor.IsEmpty, ForeColor, myTextColor), SystemColors.GrayText)
            Dim textFont As Font = If(myTextFont, Font)
            If myTitle.Length > 0 Then
                Dim titleHeight As Integer = TextRenderer.MeasureText(g, myTitle, myTitleFont).Height
                Dim textHeight As Integer = TextRenderer.MeasureText(g, Text, textFont).Height
                Dim top As Integer = textArea.Y + Math.Max(0, (textArea.Height - titleHeight - textHeight) \ 2)
                Dim titleRect As New Rectangle(textArea.X, top, textArea.Width, titleHeight)
                TextRenderer.DrawText(g, myTitle, myTitleFont, titleRect, If(Enabled, myTitleColor, SystemColors.GrayText), (textFlags And Not TextFormatFlags.VerticalCenter And Not TextFormatFlags.Bottom) Or TextFormatFlags.Top)
                textArea = Rectangle.FromLTRB(textArea.X, titleRect.Bottom, textArea.Right, textArea.Bottom)
                textFlags = (textFlags And Not TextFormatFlags.VerticalCenter And Not TextFormatFlags.Bottom) Or TextFormatFlags.Top
            End If
            TextRenderer.DrawText(g, Text, textFont, textArea, foreText, textFlags)
        End Sub

        Private Shared Function AlignmentFlags(align As ContentAlignment) As TextFormatFlags
            Dim f As TextFormatFlags
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft : f = TextFormatFlags.Left
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : f = TextFormatFlags.Right
                Case Else : f = TextFormatFlags.HorizontalCenter
            End Select
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight : f = f Or TextFormatFlags.Top
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight : f = f Or TextFormatFlags.Bottom
                Case Else : f = f Or TextFormatFlags.VerticalCenter
            End Select
            Return f
        End Function

        Private Sub DrawArrowAndSplit(g As Graphics)
            Dim right As Integer = Width - ReservedWidthForButton
            If mySplitButton = e_splitbutton.Yes Then
                Dim x As Integer = right - Math.Max(SplitDistance, 12)
                Using p As New Pen(If(myColorBaseStroke.A > 0, myColorBaseStroke, SystemColors.ControlDark))
                    g.DrawLine(p, x, 3, x, Height - 4)
                End Using
                DrawTriangle(g, New Point(x + (right - x) \ 2, Height \ 2), e_arrow.ToDown)
            ElseIf myArrow <> e_arrow.None Then
                DrawTriangle(g, New Point(right - 7, Height \ 2), myArrow)
            End If
        End Sub

        Private Sub DrawTriangle(g As Graphics, center As Point, direction As e_arrow)
            Dim pts As Point()
            If direction = e_arrow.ToRight Then
                pts = {New Point(center.X - 2, center.Y - 4), New Point(center.X + 2, center.Y), New Point(center.X - 2, center.Y + 4)}
            Else
                pts = {New Point(center.X - 4, center.Y - 2), New Point(center.X + 4, center.Y - 2), New Point(center.X, center.Y + 2)}
            End If
            Using b As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText))
                g.FillPolygon(b, pts)
            End Using
        End Sub
#End Region

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then myFadeTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace

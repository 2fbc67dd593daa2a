Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Bridalio.Localizer

''' <summary>
''' Button drawn with GDI+ in the look Renderer names: an image placed by ImageAlign and
''' ImageOffset, an optional bold Title over the text, and a frame that HideButtonBounds leaves out
''' until the mouse is over the button. A click raises ButtonClicked (and Click as well when
''' RaiseClickedOnButtonClicked is set) and closes the form with DialogResult. FakeEnabled keeps the
''' enabled look while the button is disabled. The text follows the interface language
''' (TextStringID, TextWithColon).
''' </summary>
<DefaultEvent("ButtonClicked")>
Public Class BxGdiButton
    Inherits Control
    Implements ILanguageObserver, IButtonControl

    Public Event ButtonClicked As EventHandler

    Private myTextStringID As Integer = -1
    Private myTextWithColon As Boolean
    Private myRenderer As BxRenderer = BxRenderer.Vista
    Private myImage As Image
    Private myImageAlign As ContentAlignment = ContentAlignment.MiddleLeft
    Private myImageOffset As Point
    Private myTextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Private myTextAreaPadding As Padding
    Private myTitle As String
    Private myTitleColor As Color = SystemColors.ControlText
    Private myHideButtonBounds As Boolean
    Private myFakeEnabled As Boolean
    Private myHot As Boolean
    Private myPressed As Boolean
    Private myIsDefault As Boolean

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or ControlStyles.Selectable, True)
        SetStyle(ControlStyles.StandardClick Or ControlStyles.StandardDoubleClick, False)
        Size = New Size(120, 32)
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
    <DefaultValue(GetType(BxRenderer), "Vista")>
    Public Property Renderer As BxRenderer
        Get
            Return myRenderer
        End Get
        Set(value As BxRenderer)
            myRenderer = value : Invalidate()
        End Set
    End Property

    Public Property Image As Image
        Get
            Return myImage
        End Get
        Set(value As Image)
            myImage = value : Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(ContentAlignment), "MiddleLeft")>
    Public Property ImageAlign As ContentAlignment
        Get
            Return myImageAlign
        End Get
        Set(value As ContentAlignment)
            myImageAlign = value : Invalidate()
        End Set
    End Property

    ''' <summary>Shift of the image from its aligned place.</summary>
    Public Property ImageOffset As Point
        Get
            Return myImageOffset
        End Get
        Set(value As Point)
            myImageOffset = value : Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(ContentAlignment), "MiddleCenter")>
    Public Property TextAlign As ContentAlignment
        Get
            Return myTextAlign
        End Get
        Set(value As ContentAlignment)
            myTextAlign = value : Invalidate()
        End Set
    End Property

    ''' <summary>Space kept free around the text area (inside the part beside the image).</summary>
    Public Property TextAreaPadding As Padding
        Get
            Return myTextAreaPadding
        End Get
        Set(value As Padding)
            myTextAreaPadding = value : Invalidate()
        End Set
    End Property

    ''' <summary>Bold line above the text; Nothing or empty shows the text alone.</summary>
    Public Property Title As String
        Get
            Return myTitle
        End Get
        Set(value As String)
            myTitle = value : Invalidate()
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

    ''' <summary>True: the frame and surface are drawn only while the mouse is over the button.</summary>
    <DefaultValue(False)>
    Public Property HideButtonBounds As Boolean
        Get
            Return myHideButtonBounds
        End Get
        Set(value As Boolean)
            myHideButtonBounds = value : Invalidate()
        End Set
    End Property

    ''' <summary>True: a disabled button is drawn as if it were enabled.</summary>
    <DefaultValue(False)>
    Public Property FakeEnabled As Boolean
        Get
            Return myFakeEnabled
        End Get
        Set(value As Boolean)
            myFakeEnabled = value : Invalidate()
        End Set
    End Property

    ''' <summary>True: a click raises Click in addition to ButtonClicked.</summary>
    <DefaultValue(False)>
    Public Property RaiseClickedOnButtonClicked As Boolean

    <DefaultValue(GetType(DialogResult), "None")>
    Public Property DialogResult As DialogResult Implements IButtonControl.DialogResult
#End Region

#Region "Behaviour"
    Public Sub NotifyDefault(value As Boolean) Implements IButtonControl.NotifyDefault
        myIsDefault = value
        Invalidate()
    End Sub

    Public Sub PerformClick() Implements IButtonControl.PerformClick
        If Enabled Then OnButtonClicked(EventArgs.Empty)
    End Sub

    Protected Overridable Sub OnButtonClicked(e As EventArgs)
        RaiseEvent ButtonClicked(Me, e)
        If RaiseClickedOnButtonClicked Then OnClick(e)
        If DialogResult <> DialogResult.None Then
            Dim form = FindForm()
            If form IsNot Nothing Then form.DialogResult = DialogResult
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        myHot = True : Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        myHot = False : myPressed = False : Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            myPressed = True
            If CanFocus Then Focus()
            Invalidate()
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        Dim wasPressed = myPressed
        myPressed = False
        Invalidate()
        MyBase.OnMouseUp(e)
        If wasPressed AndAlso e.Button = MouseButtons.Left AndAlso ClientRectangle.Contains(e.Location) Then OnButtonClicked(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        MyBase.OnKeyUp(e)
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then PerformClick()
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub
#End Region

#Region "Painting"
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        Dim looksEnabled As Boolean = Enabled OrElse myFakeEnabled
        Dim bounds As New Rectangle(0, 0, Width - 1, Height - 1)
        Dim showSurface As Boolean = Not myHideButtonBounds OrElse (looksEnabled AndAlso (myHot OrElse myPressed)) OrElse Focused
        If showSurface Then DrawSurface(g, bounds, looksEnabled)

        Dim content As Rectangle = Rectangle.FromLTRB(4, 2, Width - 4, Height - 2)
        Dim textArea As Rectangle = content
        If myImage IsNot Nothing Then
            Dim imgRect As Rectangle = AlignRectangle(content, myImage.Size, myImageAlign)
            imgRect.Offset(myImageOffset)
            If looksEnabled Then
                g.DrawImage(myImage, imgRect)
            Else
                ControlPaint.DrawImageDisabled(g, myImage, imgRect.X, imgRect.Y, BackColor)
            End If
            Select Case myImageAlign
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    textArea = Rectangle.FromLTRB(imgRect.Right + 4, content.Top, content.Right, content.Bottom)
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    textArea = Rectangle.FromLTRB(content.Left, content.Top, imgRect.Left - 4, content.Bottom)
            End Select
        End If
        textArea = Rectangle.FromLTRB(textArea.Left + myTextAreaPadding.Left, textArea.Top + myTextAreaPadding.Top,
                                      textArea.Right - myTextAreaPadding.Right, textArea.Bottom - myTextAreaPadding.Bottom)

        Dim foreText As Color = If(looksEnabled, ForeColor, SystemColors.GrayText)
        Dim flags As TextFormatFlags = AlignmentFlags(myTextAlign) Or TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis
        If Not String.IsNullOrEmpty(myTitle) Then
            Using titleFont As New Font(Font, FontStyle.Bold)
                Dim titleHeight As Integer = TextRenderer.MeasureText(g, myTitle, titleFont).Height
                Dim textHeight As Integer = TextRenderer.MeasureText(g, Text, Font, New Size(Math.Max(1, textArea.Width), Integer.MaxValue), TextFormatFlags.WordBreak).Height
                Dim top As Integer = textArea.Top + Math.Max(0, (textArea.Height - titleHeight - textHeight) \ 2)
                Dim horizontal As TextFormatFlags = flags And (TextFormatFlags.Left Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.Right)
                TextRenderer.DrawText(g, myTitle, titleFont, New Rectangle(textArea.Left, top, textArea.Width, titleHeight), If(looksEnabled, myTitleColor, SystemColors.GrayText), horizontal Or TextFormatFlags.Top Or TextFormatFlags.EndEllipsis)
                TextRenderer.DrawText(g, Text, Font, Rectangle.FromLTRB(textArea.Left, top + titleHeight, textArea.Right, textArea.Bottom), foreText, horizontal Or TextFormatFlags.Top Or TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis)
            End Using
        Else
            TextRenderer.DrawText(g, Text, Font, textArea, foreText, flags)
        End If
        If Focused AndAlso ShowFocusCues Then ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(ClientRectangle, -3, -3))
    End Sub

    Private Sub DrawSurface(g As Graphics, bounds As Rectangle, looksEnabled As Boolean)
        Dim top, bottom, border As Color
        Select Case myRenderer
            Case BxRenderer.ProgExpress
                top = Color.FromArgb(255, 250, 235) : bottom = Color.FromArgb(245, 225, 175) : border = Color.FromArgb(196, 177, 118)
                If myHot AndAlso looksEnabled Then top = Color.FromArgb(255, 240, 190) : bottom = Color.FromArgb(255, 214, 78)
            Case BxRenderer.Blue
                top = Color.FromArgb(235, 244, 253) : bottom = Color.FromArgb(196, 222, 248) : border = Color.FromArgb(60, 127, 177)
                If myHot AndAlso looksEnabled Then top = Color.FromArgb(220, 236, 252) : bottom = Color.FromArgb(166, 206, 245)
            Case BxRenderer.Flat
                top = If(myHot AndAlso looksEnabled, Color.FromArgb(255, 231, 162), Color.FromArgb(245, 239, 225))
                bottom = top : border = Color.FromArgb(212, 202, 181)
            Case Else
                top = Color.FromArgb(250, 250, 250) : bottom = Color.FromArgb(222, 222, 222) : border = Color.FromArgb(112, 112, 112)
                If myHot AndAlso looksEnabled Then top = Color.FromArgb(234, 246, 253) : bottom = Color.FromArgb(190, 230, 253) : border = Color.FromArgb(60, 127, 177)
        End Select
        If myPressed Then
            Dim t = top : top = bottom : bottom = t
        End If
        If Not looksEnabled Then
            top = SystemColors.Control : bottom = SystemColors.Control : border = SystemColors.ControlDark
        End If
        g.SmoothingMode = SmoothingMode.AntiAlias
        Using path = BxGroupBox.RoundedRectangle(bounds, If(myRenderer = BxRenderer.Flat, 1, 3)),
              b As New LinearGradientBrush(New Rectangle(0, 0, Width, Math.Max(1, Height)), top, bottom, LinearGradientMode.Vertical),
              p As New Pen(If(myIsDefault AndAlso myRenderer <> BxRenderer.Flat, ControlPaint.Dark(border), border))
            g.FillPath(b, path)
            g.DrawPath(p, path)
        End Using
        g.SmoothingMode = SmoothingMode.Default
    End Sub

    Private Shared Function AlignRectangle(area As Rectangle, size As Size, align As ContentAlignment) As Rectangle
        Dim x As Integer, y As Integer
        Select Case align
            Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft : x = area.Left
            Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : x = area.Right - size.Width
            Case Else : x = area.Left + (area.Width - size.Width) \ 2
        End Select
        Select Case align
            Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight : y = area.Top
            Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight : y = area.Bottom - size.Height
            Case Else : y = area.Top + (area.Height - size.Height) \ 2
        End Select
        Return New Rectangle(x, y, size.Width, size.Height)
    End Function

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
#End Region
End Class

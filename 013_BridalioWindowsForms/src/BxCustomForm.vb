Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Form that can draw its own window decoration. While the shared UseCustomRendering is True,
''' every open BxCustomForm drops the system frame and draws a caption bar of its own: the icon
''' (or, with CustomIconRendering, whatever the CustomDrawIcon handlers paint into its bounds), the
''' title and the minimize, maximize/restore and close buttons that MinimizeBox, MaximizeBox and
''' ControlBox allow. The caption moves the window; a double click on it maximizes or restores.
''' </summary>
Public Class BxCustomForm
    Inherits Form

    Public Delegate Sub CustomDrawIconEventHandler(sender As Object, iconBounds As Rectangle, p As PaintEventArgs)

    ''' <summary>Raised while CustomIconRendering is True to paint the caption icon.</summary>
    Public Event CustomDrawIcon As CustomDrawIconEventHandler

    Private Const CaptionHeight As Integer = 28
    Private Const ButtonWidth As Integer = 28
    Private Const ButtonHeight As Integer = 20

    Private Shared myUseCustomRendering As Boolean

    Private myCustomActive As Boolean
    Private mySavedBorderStyle As FormBorderStyle
    Private mySavedPadding As Padding
    Private myHover As BxCustomFormHoverLocation = BxCustomFormHoverLocation.HoverElse
    Private myPressed As BxCustomFormHoverLocation = BxCustomFormHoverLocation.HoverElse
    Private myDragStart As Point
    Private myDragging As Boolean

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' True: all BxCustomForms draw their own decoration; changing it updates the open ones.
    ''' </summary>
    Public Shared Property UseCustomRendering As Boolean
        Get
            Return myUseCustomRendering
        End Get
        Set(value As Boolean)
            If value <> myUseCustomRendering Then
                myUseCustomRendering = value
                For Each f As Form In Application.OpenForms
                    Dim custom = TryCast(f, BxCustomForm)
                    If custom IsNot Nothing Then custom.ApplyRendering()
                Next
            End If
        End Set
    End Property

    ''' <summary>True: the caption icon is painted by the CustomDrawIcon handlers, not from Icon.</summary>
    <DefaultValue(False)>
    Public Property CustomIconRendering As Boolean

    Private Sub ApplyRendering()
        If myUseCustomRendering AndAlso Not myCustomActive Then
            mySavedBorderStyle = FormBorderStyle
            mySavedPadding = Padding
            Dim outer As Size = Size
            myCustomActive = True
            FormBorderStyle = FormBorderStyle.None
            Padding = New Padding(mySavedPadding.Left + 1, mySavedPadding.Top + CaptionHeight, mySavedPadding.Right + 1, mySavedPadding.Bottom + 1)
            Size = outer
        ElseIf Not myUseCustomRendering AndAlso myCustomActive Then
            myCustomActive = False
            Padding = mySavedPadding
            FormBorderStyle = mySavedBorderStyle
        End If
        Invalidate()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        If myUseCustomRendering AndAlso Not myCustomActive Then ApplyRendering()
        MyBase.OnLoad(e)
    End Sub

#Region "Caption layout"
    Private Function ButtonBounds(part As BxCustomFormHoverLocation) As Rectangle
        Dim right As Integer = Width - 4
        If ControlBox Then
            If part = BxCustomFormHoverLocation.HoverCloseButton Then Return New Rectangle(right - ButtonWidth, 4, ButtonWidth, ButtonHeight)
            right -= ButtonWidth + 2
            If MaximizeBox Then
                If part = BxCustomFormHoverLocation.HoverMaximizeRestoreButton Then Return New Rectangle(right - ButtonWidth, 4, ButtonWidth, ButtonHeight)
                right -= ButtonWidth + 2
            End If
            If MinimizeBox AndAlso part = BxCustomFormHoverLocation.HoverMinimizeButton Then Return New Rectangle(right - ButtonWidth, 4, ButtonWidth, ButtonHeight)
        End If
        Return Rectangle.Empty
    End Function

    Private Function HitTest(p As Point) As BxCustomFormHoverLocation
        For Each part In {BxCustomFormHoverLocation.HoverCloseButton, BxCustomFormHoverLocation.HoverMaximizeRestoreButton, BxCustomFormHoverLocation.HoverMinimizeButton}
            If ButtonBounds(part).Contains(p) Then Return part
        Next
        Return BxCustomFormHoverLocation.HoverElse
    End Function
#End Region

#Region "Painting"
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Not myCustomActive Then Return
        Dim g = e.Graphics
        Dim caption As New Rectangle(0, 0, Width, CaptionHeight)
        Dim active As Boolean = Form.ActiveForm Is Me
        Using b As New LinearGradientBrush(caption, If(active, SystemColors.ActiveCaption, SystemColors.InactiveCaption), If(active, SystemColors.GradientActiveCaption, SystemColors.GradientInactiveCaption), LinearGradientMode.Horizontal)
            g.FillRectangle(b, caption)
        End Using
        Using p As New Pen(SystemColors.ControlDarkDark)
            g.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
        End Using

        Dim iconBounds As New Rectangle(5, 4, 20, 20)
        If CustomIconRendering Then
            RaiseEvent CustomDrawIcon(Me, iconBounds, e)
        ElseIf ShowIcon AndAlso Icon IsNot Nothing Then
            g.DrawIcon(Icon, iconBounds)
        End If

        Dim textLeft As Integer = If(ShowIcon OrElse CustomIconRendering, iconBounds.Right + 6, 6)
        Dim buttonsLeft As Integer = Width
        For Each part In {BxCustomFormHoverLocation.HoverCloseButton, BxCustomFormHoverLocation.HoverMaximizeRestoreButton, BxCustomFormHoverLocation.HoverMinimizeButton}
            Dim r = ButtonBounds(part)
            If Not r.IsEmpty Then
                buttonsLeft = Math.Min(buttonsLeft, r.Left)
                DrawCaptionButton(g, r, part)
            End If
        Next
        TextRenderer.DrawText(g, Text, SystemFonts.CaptionFont, Rectangle.FromLTRB(textLeft, 0, buttonsLeft - 4, CaptionHeight),
                              If(active, SystemColors.ActiveCaptionText, SystemColors.InactiveCaptionText),
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
    End Sub

    Private Sub DrawCaptionButton(g As Graphics, r As Rectangle, part As BxCustomFormHoverLocation)
        If myHover = part Then
            Dim back As Color = If(part = BxCustomFormHoverLocation.HoverCloseButton, Color.FromArgb(232, 17, 35), SystemColors.ControlLight)
            If myPressed = part Then back = ControlPaint.Dark(back, 0.1F)
            Using b As New SolidBrush(back)
                g.FillRectangle(b, r)
            End Using
        End If
        Dim c As New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
        Using p As New Pen(If(myHover = part AndAlso part = BxCustomFormHoverLocation.HoverCloseButton, Color.White, SystemColors.ActiveCaptionText), 1.5F)
            Select Case part
                Case BxCustomFormHoverLocation.HoverCloseButton
                    g.DrawLine(p, c.X - 4, c.Y - 4, c.X + 4, c.Y + 4)
                    g.DrawLine(p, c.X - 4, c.Y + 4, c.X + 4, c.Y - 4)
                Case BxCustomFormHoverLocation.HoverMaximizeRestoreButton
                    If WindowState = FormWindowState.Maximized Then
                        g.DrawRectangle(p, c.X - 4, c.Y - 2, 7, 6)
                        g.DrawLine(p, c.X - 2, c.Y - 4, c.X + 5, c.Y - 4)
                        g.DrawLine(p, c.X + 5, c.Y - 4, c.X + 5, c.Y + 2)
                    Else
                        g.DrawRectangle(p, c.X - 4, c.Y - 4, 8, 8)
                    End If
                Case BxCustomFormHoverLocation.HoverMinimizeButton
                    g.DrawLine(p, c.X - 4, c.Y + 3, c.X + 4, c.Y + 3)
            End Select
        End Using
    End Sub

    Protected Overrides Sub OnActivated(e As EventArgs)
        MyBase.OnActivated(e)
        If myCustomActive Then Invalidate(New Rectangle(0, 0, Width, CaptionHeight))
    End Sub

    Protected Overrides Sub OnDeactivate(e As EventArgs)
        MyBase.OnDeactivate(e)
        If myCustomActive Then Invalidate(New Rectangle(0, 0, Width, CaptionHeight))
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        If myCustomActive Then Invalidate(New Rectangle(0, 0, Width, CaptionHeight))
    End Sub
#End Region

#Region "Mouse"
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If Not myCustomActive Then Return
        If myDragging Then
            Location = New Point(Location.X + e.X - myDragStart.X, Location.Y + e.Y - myDragStart.Y)
            Return
        End If
        Dim hover = HitTest(e.Location)
        If hover <> myHover Then
            myHover = hover
            Invalidate(New Rectangle(0, 0, Width, CaptionHeight))
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If myCustomActive AndAlso myHover <> BxCustomFormHoverLocation.HoverElse Then
            myHover = BxCustomFormHoverLocation.HoverElse
            Invalidate(New Rectangle(0, 0, Width, CaptionHeight))
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If Not myCustomActive OrElse e.Button <> MouseButtons.Left Then Return
        myPressed = HitTest(e.Location)
        If myPressed = BxCustomFormHoverLocation.HoverElse AndAlso e.Y < CaptionHeight Then
            If e.Clicks = 2 Then
                ToggleMaximized()
            ElseIf WindowState = FormWindowState.Normal Then
                myDragging = True
                myDragStart = e.Location
            End If
        End If
        Invalidate(New Rectangle(0, 0, Width, CaptionHeight))
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If Not myCustomActive Then Return
        myDragging = False
        Dim released = HitTest(e.Location)
        Dim pressed = myPressed
        myPressed = BxCustomFormHoverLocation.HoverElse
        If released = pressed Then
            Select Case released
                Case BxCustomFormHoverLocation.HoverCloseButton : Close()
                Case BxCustomFormHoverLocation.HoverMaximizeRestoreButton : ToggleMaximized()
                Case BxCustomFormHoverLocation.HoverMinimizeButton : WindowState = FormWindowState.Minimized
            End Select
        End If
        If Not IsDisposed Then Invalidate(New Rectangle(0, 0, Width, CaptionHeight))
    End Sub

    Private Sub ToggleMaximized()
        If Not MaximizeBox Then Return
        WindowState = If(WindowState = FormWindowState.Maximized, FormWindowState.Normal, FormWindowState.Maximized)
    End Sub
#End Region
End Class

Imports System.Drawing.Drawing2D

Namespace Bridalio.[Shared].Drawing
Public Class BxDrawingTool

    ''' <summary>
    ''' Uses the same value for all four corners.
    ''' </summary>
    Public Shared Function CreateRoundedGraphicsPath(ByVal theBounds As Rectangle, ByVal theRadius As Int32) As GraphicsPath
        Return CreateRoundedGraphicsPath(theBounds, theRadius, theRadius, theRadius, theRadius)
    End Function

    ''' <summary>
    ''' Each radius value is the side of the arc's square box, so 10 gives a 10×10 box. A corner
    ''' with 0 stays square. The path runs clockwise from the top left. Right and bottom edges sit
    ''' at Right - 1 and Bottom - 1 so the outline stays inside the bounds.
    ''' </summary>
    Public Shared Function CreateRoundedGraphicsPath(ByVal theBounds As Rectangle, ByVal topLeftRadius As Int32, ByVal topRightRadius As Int32, ByVal bottomRightRadius As Int32, ByVal bottomLeftRadius As Int32) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim AreaToRound As Rectangle

        If topLeftRadius > 0 Then
            AreaToRound = New Rectangle(theBounds.Location, New Size(topLeftRadius, topLeftRadius))
            path.AddArc(AreaToRound, 180, 90)
        End If
        ' Example for bounds (0,0,100,50) with radius 10: the top edge runs from x 10 to 90, and
        ' the right edge at x 99 runs from y 10 to 39.
        path.AddLine(theBounds.Left + topLeftRadius, theBounds.Top, theBounds.Right - topRightRadius, theBounds.Top)

        If topRightRadius > 0 Then
            ' The -1 lines the arc box up with the right edge drawn at Right - 1.
            AreaToRound = New Rectangle(theBounds.Right - topRightRadius - 1, theBounds.Y, topRightRadius, topRightRadius)
            path.AddArc(AreaToRound, 270, 90)
        End If
        path.AddLine(theBounds.Right - 1, theBounds.Top + topRightRadius, theBounds.Right - 1, theBounds.Bottom - bottomRightRadius - 1)

        If bottomRightRadius > 0 Then
            AreaToRound = New Rectangle(theBounds.Right - bottomRightRadius - 1, theBounds.Bottom - bottomRightRadius - 1, bottomRightRadius, bottomRightRadius)
            path.AddArc(AreaToRound, 0, 90)
        End If
        path.AddLine(theBounds.Right - bottomRightRadius - 1, theBounds.Bottom - 1, theBounds.Left + bottomLeftRadius, theBounds.Bottom - 1)

        If bottomLeftRadius > 0 Then
            AreaToRound = New Rectangle(theBounds.X, theBounds.Bottom - bottomLeftRadius - 1, bottomLeftRadius, bottomLeftRadius)
            path.AddArc(AreaToRound, 90, 90)
        End If

        ' Closing the figure adds the left edge back to the start.
        path.CloseFigure()
        Return path
    End Function
    ''' <summary>
    ''' The brush is created and disposed here. Overloads that take a Brush or Pen leave disposal to
    ''' the caller.
    ''' </summary>
    Public Shared Sub FillRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal theColor As Color, ByVal theRadius As Int32)
        Using aBrush As New SolidBrush(theColor)
            FillRoundedRectangle(g, theBounds, aBrush, theRadius)
        End Using
    End Sub

    Public Shared Sub FillRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aBrush As Brush, ByVal theRadius As Int32)
        FillRoundedRectangle(g, theBounds, aBrush, theRadius, theRadius, theRadius, theRadius)
    End Sub

    Public Shared Sub FillRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aBrush As Brush, ByVal topLeftRadius As Int32, ByVal topRightRadius As Int32, ByVal bottomRightRadius As Int32, ByVal bottomLeftRadius As Int32)
        ' The container restores the caller's SmoothingMode after the fill.
        Dim cont As GraphicsContainer = g.BeginContainer
        ' Fills use HighSpeed while outlines use AntiAlias.
        g.SmoothingMode = SmoothingMode.HighSpeed

        Using path As GraphicsPath = CreateRoundedGraphicsPath(theBounds, topLeftRadius, topRightRadius, bottomRightRadius, bottomLeftRadius)
            g.FillPath(aBrush, path)
        End Using

        g.EndContainer(cont)
    End Sub

    Public Shared Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal theColor As Color, ByVal theRadius As Int32)
        Using aPen As New Pen(theColor)
            DrawRoundedRectangle(g, theBounds, aPen, theRadius, theRadius, theRadius, theRadius)
        End Using
    End Sub

    Public Shared Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aPen As Pen, ByVal theRadius As Int32)
        DrawRoundedRectangle(g, theBounds, aPen, theRadius, theRadius, theRadius, theRadius)
    End Sub

    Public Shared Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aPen As Pen, ByVal topLeftRadius As Int32, ByVal topRightRadius As Int32, ByVal bottomRightRadius As Int32, ByVal bottomLeftRadius As Int32)
        Dim cont As GraphicsContainer = g.BeginContainer
        g.SmoothingMode = SmoothingMode.AntiAlias

        Using path As GraphicsPath = CreateRoundedGraphicsPath(theBounds, topLeftRadius, topRightRadius, bottomRightRadius, bottomLeftRadius)
            g.DrawPath(aPen, path)
        End Using

        g.EndContainer(cont)
    End Sub

    ''' <summary>
    ''' Here radius is a true radius: the arc box is radius * 2 square. Only the left and top edges
    ''' are drawn.
    ''' </summary>
    Public Shared Sub DrawRoundedTopLeftCorner(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aPen As Pen, ByVal radius As Int32)
        Dim AreaToRound As New Rectangle(theBounds.X, theBounds.Y, radius * 2, radius * 2)
        Dim cont As GraphicsContainer = g.BeginContainer
        g.SmoothingMode = SmoothingMode.AntiAlias


        g.DrawLine(aPen, theBounds.X, theBounds.Bottom - 1, theBounds.X, theBounds.Y + radius)
        g.DrawArc(aPen, AreaToRound, 180, 90)
        g.DrawLine(aPen, theBounds.X + radius, theBounds.Y, theBounds.Right - 1, theBounds.Y)

        g.EndContainer(cont)
    End Sub

    Public Shared Sub DrawRoundedTopRightCorner(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aPen As Pen, ByVal radius As Int32)
        ' The arc box is aligned to the right edge drawn at Right - 1.
        Dim AreaToRound As New Rectangle(theBounds.Right - radius * 2 - 1, theBounds.Y, radius * 2, radius * 2)
        Dim cont As GraphicsContainer = g.BeginContainer
        g.SmoothingMode = SmoothingMode.AntiAlias

        g.DrawLine(aPen, theBounds.X, theBounds.Y, theBounds.Right - radius - 1, theBounds.Y)
        g.DrawArc(aPen, AreaToRound, 270, 90)
        g.DrawLine(aPen, theBounds.Right - 1, theBounds.Y + radius, theBounds.Right - 1, theBounds.Bottom - 1)

        g.EndContainer(cont)
    End Sub

End Class
End Namespace

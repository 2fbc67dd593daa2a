Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The FastGrid's own header and expand-button drawing in system colours.
''' </summary>
Public Class FastDefaultRenderer
    Implements IFastRenderer

    Public Sub DrawColumnHeaderBackground(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal state As BxState, ByVal prevSeparator As Boolean, ByVal nextSeparator As Boolean) Implements IFastRenderer.DrawColumnHeaderBackground
        Dim back As Color = SystemColors.Control
        If (state And BxState.Pressed) = BxState.Pressed Then
            back = SystemColors.ControlDark
        ElseIf (state And BxState.Hot) = BxState.Hot Then
            back = SystemColors.ControlLightLight
        End If
        Using b As New SolidBrush(back)
            graphics.FillRectangle(b, bounds)
        End Using
        graphics.DrawLine(SystemPens.ControlDark, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1)
        If prevSeparator Then
            graphics.DrawLine(SystemPens.ControlLightLight, bounds.Left, bounds.Top + 3, bounds.Left, bounds.Bottom - 4)
        End If
        If nextSeparator Then
            graphics.DrawLine(SystemPens.ControlDark, bounds.Right - 1, bounds.Top + 3, bounds.Right - 1, bounds.Bottom - 4)
        End If
    End Sub

    Public Sub DrawColumnHeader(ByVal graphics As Graphics, ByVal column As FastColumn, ByVal bounds As Rectangle, ByVal state As BxState, ByVal aSortOrder As SortOrder) Implements IFastRenderer.DrawColumnHeader
        Dim textBounds As Rectangle = Rectangle.Inflate(bounds, -4, 0)
        Dim images As ImageList = If(column.Grid Is Nothing, Nothing, column.Grid.ImageList)
        If images IsNot Nothing AndAlso column.ImageIndex >= 0 AndAlso column.ImageIndex < images.Images.Count Then
            Dim sz As Size = images.ImageSize
            graphics.DrawImage(images.Images(column.ImageIndex), New Rectangle(textBounds.Left, bounds.Top + (bounds.Height - sz.Height) \ 2, sz.Width, sz.Height))
            textBounds = New Rectangle(textBounds.Left + sz.Width + 2, textBounds.Top, Math.Max(0, textBounds.Width - sz.Width - 2), textBounds.Height)
        End If
        If aSortOrder <> SortOrder.None AndAlso textBounds.Width > 12 Then
            Dim cx As Integer = textBounds.Right - 5
            Dim cy As Integer = bounds.Top + bounds.Height \ 2
            Dim arrow As Point()
            If aSortOrder = SortOrder.Ascending Then
                arrow = {New Point(cx - 4, cy + 2), New Point(cx + 4, cy + 2), New Point(cx, cy - 2)}
            Else
                arrow = {New Point(cx - 4, cy - 2), New Point(cx + 4, cy - 2), New Point(cx, cy + 2)}
            End If
            graphics.FillPolygon(SystemBrushes.ControlDarkDark, arrow)
            textBounds.Width -= 12
        End If
        Dim fore As Color = If((state And BxState.Disabled) = BxState.Disabled, SystemColors.GrayText, SystemColors.ControlText)
        Dim font As Font = If(column.Grid Is Nothing, Control.DefaultFont, column.Grid.Font)
        TextRenderer.DrawText(graphics, column.Text, font, textBounds, fore, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine)
    End Sub

    Public Sub DrawExpandButton(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal expanded As Boolean) Implements IFastRenderer.DrawExpandButton
        Dim box As New Rectangle(bounds.Left + (bounds.Width - 9) \ 2, bounds.Top + (bounds.Height - 9) \ 2, 8, 8)
        graphics.FillRectangle(SystemBrushes.Window, box)
        graphics.DrawRectangle(SystemPens.ControlDark, box)
        Dim cy As Integer = box.Top + 4
        Dim cx As Integer = box.Left + 4
        graphics.DrawLine(SystemPens.ControlText, box.Left + 2, cy, box.Right - 2, cy)
        If Not expanded Then
            graphics.DrawLine(SystemPens.ControlText, cx, box.Top + 2, cx, box.Bottom - 2)
        End If
    End Sub
End Class

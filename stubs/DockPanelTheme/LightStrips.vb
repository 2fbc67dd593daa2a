'===============================================================================
' LightStrips.vb
' Part of the stand-in for the DockPanelSuite theme package (VS2015LightTheme).
' The tab strip of a pane (document tabs on top, tool-window tabs below), the
' caption of a tool window with its close and auto-hide buttons, and the strip
' of auto-hidden windows along the panel edges. All colours come from the
' theme's ColorPalette and the close glyphs from its ImageService.
'===============================================================================
Imports System.Drawing.Drawing2D

Namespace WeifenLuo.WinFormsUI.Docking

    ''' <summary>Tabs of a pane: documents on top with close glyphs, tool windows below the content.</summary>
    Friend Class LightDockPaneStrip
        Inherits DockPaneStripBase

        Private Const TextPadding As Integer = 6
        Private Const MaxTabWidth As Integer = 240

        Private _firstVisible As Integer
        Private _hoverIndex As Integer = -1
        Private _hoverClose As Boolean
        Private _pressedClose As Integer = -1
        Private ReadOnly _bounds As New List(Of Rectangle)()

        Public Sub New(ByVal pane As DockPane)
            MyBase.New(pane)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub

        Private ReadOnly Property Palette As DockPanelColorPalette
            Get
                Return DockPane.DockPanel.Theme.ColorPalette
            End Get
        End Property

        Private ReadOnly Property IsDocument As Boolean
            Get
                Return Appearance = DockPane.AppearanceStyle.Document
            End Get
        End Property

        Protected Overrides Function MeasureHeight() As Integer
            If IsDocument Then Return Math.Max(Font.Height, Glyphs.GlyphSize) + 8
            ' A tool-window pane with one window shows no tabs at all.
            If DockPane.IsAutoHide OrElse Tabs.Count <= 1 Then Return 0
            Return Font.Height + 8
        End Function

        Protected Overrides Sub EnsureTabVisible(ByVal content As IDockContent)
            ' The active tab is always scrolled into view when the tabs are laid out.
            Invalidate()
        End Sub

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        Private Function HasCloseGlyph(ByVal index As Integer) As Boolean
            If Not IsDocument Then Return False
            Dim handler As DockContentHandler = Tabs(index).Content.DockHandler
            Return handler.CloseButton AndAlso handler.CloseButtonVisible
        End Function

        ''' <summary>Works out every tab rectangle; tabs scrolled out of view get an empty one.</summary>
        Private Sub CalculateTabs()
            _bounds.Clear()
            Dim count As Integer = Tabs.Count
            If count = 0 Then Return
            Dim widths(count - 1) As Integer
            For i As Integer = 0 To count - 1
                Dim w As Integer = TextRenderer.MeasureText(Tabs(i).Content.DockHandler.TabText, Font).Width + TextPadding * 2
                If HasCloseGlyph(i) Then w += Glyphs.GlyphSize + 2
                widths(i) = Math.Min(w, MaxTabWidth)
            Next
            If IsDocument Then
                Dim available As Integer = Math.Max(1, ClientSize.Width - 4)
                Dim active As Integer = Tabs.IndexOf(DockPane.ActiveContent)
                ' Tabs are shown from the first one, scrolled only as far as the active tab needs.
                _firstVisible = 0
                If active >= 0 Then
                    Do While _firstVisible < active AndAlso SumWidths(widths, _firstVisible, active) > available
                        _firstVisible += 1
                    Loop
                End If
                Dim x As Integer = 2
                For i As Integer = 0 To count - 1
                    If i < _firstVisible OrElse x + widths(i) > available + 2 AndAlso i <> _firstVisible Then
                        _bounds.Add(Rectangle.Empty)
                    Else
                        _bounds.Add(New Rectangle(x, 0, widths(i), ClientSize.Height - 2))
                        x += widths(i) + 1
                    End If
                Next
            Else
                ' Tool-window tabs share the width; they shrink evenly when they do not fit.
                Dim total As Integer = SumWidths(widths, 0, count - 1)
                Dim scale As Double = If(total > ClientSize.Width AndAlso total > 0, ClientSize.Width / total, 1.0)
                Dim x As Integer = 0
                For i As Integer = 0 To count - 1
                    Dim w As Integer = CInt(Math.Floor(widths(i) * scale))
                    _bounds.Add(New Rectangle(x, 1, w, ClientSize.Height - 1))
                    x += w
                Next
            End If
        End Sub

        Private Shared Function SumWidths(ByVal widths() As Integer, ByVal first As Integer, ByVal last As Integer) As Integer
            Dim sum As Integer = 0
            For i As Integer = first To last
                sum += widths(i) + 1
            Next
            Return sum
        End Function

        Private Function TabRect(ByVal index As Integer) As Rectangle
            If _bounds.Count <> Tabs.Count Then CalculateTabs()
            If index < 0 OrElse index >= _bounds.Count Then Return Rectangle.Empty
            Return _bounds(index)
        End Function

        Private Function CloseRect(ByVal tab As Rectangle) As Rectangle
            Return New Rectangle(tab.Right - Glyphs.GlyphSize - 4, tab.Y + (tab.Height - Glyphs.GlyphSize) \ 2, Glyphs.GlyphSize, Glyphs.GlyphSize)
        End Function

        Protected Overrides Function HitTest(ByVal point As Point) As Integer
            CalculateTabs()
            For i As Integer = 0 To _bounds.Count - 1
                If _bounds(i).Contains(point) Then Return i
            Next
            Return -1
        End Function

        Protected Overrides Function GetTabBounds(ByVal tab As DockPaneStripBase.Tab) As Rectangle
            CalculateTabs()
            Return TabRect(Tabs.IndexOf(tab))
        End Function

        ''' <summary>Outline of a tab joined to the pane's content area, in screen coordinates.</summary>
        Public Overrides Function GetOutline(ByVal index As Integer) As GraphicsPath
            CalculateTabs()
            Dim path As New GraphicsPath()
            path.FillMode = FillMode.Winding
            Dim tab As Rectangle = TabRect(index)
            If Not tab.IsEmpty Then path.AddRectangle(RectangleToScreen(tab))
            path.AddRectangle(DockPane.RectangleToScreen(DockPane.DisplayingRectangle))
            Return path
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            CalculateTabs()
            Dim g As Graphics = e.Graphics
            Dim p As DockPanelColorPalette = Palette
            Dim active As Integer = Tabs.IndexOf(DockPane.ActiveContent)
            Dim focused As Boolean = If(IsDocument, DockPane.IsActiveDocumentPane AndAlso DockPane.IsActivated, DockPane.IsActivated)

            Using back As New SolidBrush(If(IsDocument, p.MainWindowActive.Background, p.ToolWindowTabUnselected.Background))
                g.FillRectangle(back, ClientRectangle)
            End Using

            For i As Integer = 0 To _bounds.Count - 1
                Dim rect As Rectangle = _bounds(i)
                If rect.IsEmpty Then Continue For
                Dim back As Color
                Dim fore As Color
                If IsDocument Then
                    If i = active Then
                        back = If(focused, p.TabSelectedActive.Background, p.TabSelectedInactive.Background)
                        fore = If(focused, p.TabSelectedActive.Text, p.TabSelectedInactive.Text)
                    ElseIf i = _hoverIndex Then
                        back = p.TabUnselectedHovered.Background
                        fore = p.TabUnselectedHovered.Text
                    Else
                        back = p.TabUnselected.Background
                        fore = p.TabUnselected.Text
                    End If
                Else
                    If i = active Then
                        back = If(focused, p.ToolWindowTabSelectedActive.Background, p.ToolWindowTabSelectedInactive.Background)
                        fore = If(focused, p.ToolWindowTabSelectedActive.Text, p.ToolWindowTabSelectedInactive.Text)
                    ElseIf i = _hoverIndex Then
                        back = p.ToolWindowTabUnselectedHovered.Background
                        fore = p.ToolWindowTabUnselectedHovered.Text
                    Else
                        back = p.ToolWindowTabUnselected.Background
                        fore = p.ToolWindowTabUnselected.Text
                    End If
                End If
                Using b As New SolidBrush(back)
                    g.FillRectangle(b, rect)
                End Using
                Dim textRect As New Rectangle(rect.X + TextPadding, rect.Y, rect.Width - TextPadding * 2, rect.Height)
                If HasCloseGlyph(i) Then textRect.Width -= Glyphs.GlyphSize + 2
                Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix
                If Not IsDocument Then flags = flags Or TextFormatFlags.HorizontalCenter
                TextRenderer.DrawText(g, Tabs(i).Content.DockHandler.TabText, Font, textRect, fore, flags)
                If HasCloseGlyph(i) AndAlso (i = active OrElse i = _hoverIndex) Then
                    Dim glyph As Image = CloseGlyph(i = active, focused, i = _hoverIndex AndAlso _hoverClose, i = _pressedClose)
                    If glyph IsNot Nothing Then g.DrawImage(glyph, CloseRect(rect))
                End If
            Next

            ' A line in the selected tab's colour separates document tabs from the content.
            If IsDocument Then
                Using line As New SolidBrush(If(focused, p.TabSelectedActive.Background, p.TabSelectedInactive.Background))
                    g.FillRectangle(line, 0, ClientSize.Height - 2, ClientSize.Width, 2)
                End Using
            Else
                Using border As New Pen(p.ToolWindowBorder)
                    g.DrawLine(border, 0, 0, ClientSize.Width, 0)
                End Using
            End If
        End Sub

        Private Function CloseGlyph(ByVal selected As Boolean, ByVal focused As Boolean, ByVal hovered As Boolean, ByVal pressed As Boolean) As Image
            Dim images As IImageService = DockPane.DockPanel.Theme.ImageService
            If selected AndAlso focused Then
                If pressed Then Return images.TabPressActive_Close
                If hovered Then Return images.TabHoverActive_Close
                Return images.TabActive_Close
            ElseIf selected Then
                If pressed Then Return images.TabPressLostFocus_Close
                If hovered Then Return images.TabHoverLostFocus_Close
                Return images.TabLostFocus_Close
            End If
            If pressed Then Return images.TabPressInactive_Close
            If hovered Then Return images.TabHoverInactive_Close
            Return images.TabInactive_Close
        End Function

        Private Function IsOverClose(ByVal index As Integer, ByVal point As Point) As Boolean
            Return index >= 0 AndAlso HasCloseGlyph(index) AndAlso CloseRect(TabRect(index)).Contains(point)
        End Function

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim index As Integer = HitTest(e.Location)
            Dim overClose As Boolean = IsOverClose(index, e.Location)
            If index <> _hoverIndex OrElse overClose <> _hoverClose Then
                _hoverIndex = index
                _hoverClose = overClose
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            _hoverIndex = -1
            _hoverClose = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim index As Integer = HitTest(e.Location)
            If e.Button = MouseButtons.Left AndAlso IsOverClose(index, e.Location) Then
                ' A press on the close glyph neither activates nor drags the tab.
                _pressedClose = index
                Invalidate()
                Return
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso _pressedClose >= 0 Then
                Dim index As Integer = _pressedClose
                _pressedClose = -1
                Invalidate()
                If HitTest(e.Location) = index AndAlso IsOverClose(index, e.Location) Then TryCloseTab(index)
                Return
            End If
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Invalidate()
        End Sub

    End Class

    ''' <summary>A flat glyph button; it paints the image its state asks for.</summary>
    Friend Class GlyphButton
        Inherits Control

        Private ReadOnly _imageFor As Func(Of Boolean, Boolean, Image)
        Private _hovered As Boolean
        Private _pressed As Boolean

        ''' <param name="imageFor">Gives the image for (hovered, pressed).</param>
        Public Sub New(ByVal imageFor As Func(Of Boolean, Boolean, Image))
            _imageFor = imageFor
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            SetStyle(ControlStyles.Selectable, False)
            BackColor = Color.Transparent
            Size = New Size(Glyphs.GlyphSize, Glyphs.GlyphSize)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim image As Image = _imageFor(_hovered, _pressed)
            If image IsNot Nothing Then e.Graphics.DrawImage(image, ClientRectangle)
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            MyBase.OnMouseEnter(e)
            _hovered = True
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            _hovered = False
            _pressed = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left Then
                _pressed = True
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _pressed = False
            Invalidate()
        End Sub

    End Class

    ''' <summary>Caption of a tool-window pane: its title and the auto-hide and close buttons.</summary>
    Friend Class LightDockPaneCaption
        Inherits DockPaneCaptionBase

        Private ReadOnly _close As GlyphButton
        Private ReadOnly _autoHide As GlyphButton

        Public Sub New(ByVal pane As DockPane)
            MyBase.New(pane)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            Dim images As IImageService = pane.DockPanel.Theme.ImageService
            _close = New GlyphButton(Function(hovered, pressed)
                                         If pressed Then Return images.DockPanePress_Close
                                         If DockPane.IsActivated Then Return If(hovered, images.DockPaneActiveHover_Close, images.DockPaneActive_Close)
                                         Return If(hovered, images.DockPaneHover_Close, images.DockPane_Close)
                                     End Function)
            _autoHide = New GlyphButton(Function(hovered, pressed)
                                            Dim hidden As Boolean = DockPane.IsAutoHide
                                            If pressed Then Return If(hidden, images.DockPanePress_AutoHide, images.DockPanePress_Dock)
                                            If DockPane.IsActivated OrElse hidden Then
                                                If hidden Then Return If(hovered, images.DockPaneActiveHover_AutoHide, images.DockPaneActive_AutoHide)
                                                Return If(hovered, images.DockPaneActiveHover_Dock, images.DockPaneActive_Dock)
                                            End If
                                            Return If(hovered, images.DockPaneHover_Dock, images.DockPane_Dock)
                                        End Function)
            AddHandler _close.Click, AddressOf Close_Click
            AddHandler _autoHide.Click, AddressOf AutoHide_Click
            Controls.Add(_close)
            Controls.Add(_autoHide)
        End Sub

        Protected Overrides Function MeasureHeight() As Integer
            Return Math.Max(Font.Height, Glyphs.GlyphSize) + 6
        End Function

        Protected Overrides Sub OnRefreshChanges()
            SetButtons()
            Invalidate()
        End Sub

        Private Sub SetButtons()
            Dim content As IDockContent = DockPane.ActiveContent
            _close.Visible = content IsNot Nothing AndAlso content.DockHandler.CloseButtonVisible
            _close.Enabled = content IsNot Nothing AndAlso content.DockHandler.CloseButton
            Dim toggled As DockState = VS2015LightTheme.ToggleAutoHide(DockPane.DockState)
            _autoHide.Visible = Not DockPane.IsFloat AndAlso toggled <> DockPane.DockState AndAlso DockPane.IsDockStateValid(toggled)
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Dim x As Integer = ClientSize.Width - 4
            Dim y As Integer = (ClientSize.Height - Glyphs.GlyphSize) \ 2
            For Each button As GlyphButton In New GlyphButton() {_close, _autoHide}
                If Not button.Visible Then Continue For
                x -= Glyphs.GlyphSize
                button.Location = New Point(x, y)
                x -= 2
            Next
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim caption As ToolWindowCaptionPalette = If(DockPane.IsActivated, DockPane.DockPanel.Theme.ColorPalette.ToolWindowCaptionActive, DockPane.DockPanel.Theme.ColorPalette.ToolWindowCaptionInactive)
            Using back As New SolidBrush(caption.Background)
                e.Graphics.FillRectangle(back, ClientRectangle)
            End Using
            Dim right As Integer = ClientSize.Width - 4
            If _close.Visible Then right = _close.Left - 2
            If _autoHide.Visible Then right = Math.Min(right, _autoHide.Left - 2)
            Dim textRect As New Rectangle(4, 0, Math.Max(0, right - 4), ClientSize.Height)
            TextRenderer.DrawText(e.Graphics, DockPane.CaptionText, Font, textRect, caption.Text, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix)
        End Sub

        Private Sub Close_Click(ByVal sender As Object, ByVal e As EventArgs)
            DockPane.CloseActiveContent()
        End Sub

        Private Sub AutoHide_Click(ByVal sender As Object, ByVal e As EventArgs)
            DockPane.DockState = VS2015LightTheme.ToggleAutoHide(DockPane.DockState)
            If DockPane.IsAutoHide Then
                DockPane.DockPanel.ActiveAutoHideContent = Nothing
            Else
                DockPane.Activate()
            End If
        End Sub

    End Class

    ''' <summary>Tabs of the auto-hidden windows along the four edges of the panel.</summary>
    Friend Class LightAutoHideStrip
        Inherits AutoHideStripBase

        Private Const TextPadding As Integer = 8
        Private Const PaneGap As Integer = 10
        Private ReadOnly _bounds As New Dictionary(Of IDockContent, Rectangle)()
        Private ReadOnly _sides As DockState() = {DockState.DockTopAutoHide, DockState.DockBottomAutoHide, DockState.DockLeftAutoHide, DockState.DockRightAutoHide}

        Public Sub New(ByVal panel As DockPanel)
            MyBase.New(panel)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
            BackColor = panel.Theme.ColorPalette.MainWindowActive.Background
        End Sub

        Protected Overrides Function MeasureHeight() As Integer
            Return Math.Max(Font.Height, Glyphs.GlyphSize) + 6
        End Function

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        ''' <summary>
        ''' The strip spans the whole panel and is cut to its edges by a region, which Mono does
        ''' not apply to child windows; kept behind the dock windows, it cannot cover them.
        ''' </summary>
        Private Sub KeepAtBack()
            If Parent IsNot Nothing AndAlso Parent.Controls.GetChildIndex(Me) < Parent.Controls.Count - 1 Then SendToBack()
        End Sub

        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            KeepAtBack()
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            KeepAtBack()
        End Sub

        Private Shared Function IsVertical(ByVal side As DockState) As Boolean
            Return side = DockState.DockLeftAutoHide OrElse side = DockState.DockRightAutoHide
        End Function

        Private Sub CalculateTabs()
            _bounds.Clear()
            For Each side As DockState In _sides
                Dim strip As Rectangle = GetTabStripRectangle(side)
                If strip.IsEmpty Then Continue For
                Dim offset As Integer = 0
                For Each pane As AutoHideStripBase.Pane In GetPanes(side)
                    For Each tab As AutoHideStripBase.Tab In pane.AutoHideTabs
                        Dim length As Integer = TextRenderer.MeasureText(tab.Content.DockHandler.TabText, Font).Width + TextPadding * 2
                        If IsVertical(side) Then
                            _bounds(tab.Content) = New Rectangle(strip.X, strip.Y + offset, strip.Width, length)
                        Else
                            _bounds(tab.Content) = New Rectangle(strip.X + offset, strip.Y, length, strip.Height)
                        End If
                        offset += length + 2
                    Next
                    offset += PaneGap
                Next
            Next
        End Sub

        Protected Overrides Function HitTest(ByVal point As Point) As IDockContent
            CalculateTabs()
            For Each pair As KeyValuePair(Of IDockContent, Rectangle) In _bounds
                If pair.Value.Contains(point) Then Return pair.Key
            Next
            Return Nothing
        End Function

        Protected Overrides Function GetTabBounds(ByVal tab As AutoHideStripBase.Tab) As Rectangle
            CalculateTabs()
            Dim rect As Rectangle
            If _bounds.TryGetValue(tab.Content, rect) Then Return rect
            Return Rectangle.Empty
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            CalculateTabs()
            Dim g As Graphics = e.Graphics
            Dim p As DockPanelColorPalette = DockPanel.Theme.ColorPalette
            Using back As New SolidBrush(p.MainWindowActive.Background)
                g.FillRectangle(back, ClientRectangle)
            End Using
            For Each side As DockState In _sides
                For Each pane As AutoHideStripBase.Pane In GetPanes(side)
                    For Each tab As AutoHideStripBase.Tab In pane.AutoHideTabs
                        Dim rect As Rectangle
                        If Not _bounds.TryGetValue(tab.Content, rect) Then Continue For
                        Dim look As AutoHideStripPalette = If(DockPanel.ActiveAutoHideContent Is tab.Content, p.AutoHideStripHovered, p.AutoHideStripDefault)
                        ' A bar on the edge facing the content marks the tab; the text runs along the strip.
                        Dim bar As Rectangle
                        Select Case side
                            Case DockState.DockTopAutoHide : bar = New Rectangle(rect.X, rect.Bottom - 5, rect.Width, 5)
                            Case DockState.DockBottomAutoHide : bar = New Rectangle(rect.X, rect.Y, rect.Width, 5)
                            Case DockState.DockLeftAutoHide : bar = New Rectangle(rect.Right - 5, rect.Y, 5, rect.Height)
                            Case Else : bar = New Rectangle(rect.X, rect.Y, 5, rect.Height)
                        End Select
                        Using b As New SolidBrush(look.Background)
                            g.FillRectangle(b, bar)
                        End Using
                        DrawTabText(g, tab.Content.DockHandler.TabText, rect, IsVertical(side), look.Text)
                    Next
                Next
            Next
        End Sub

        Private Sub DrawTabText(ByVal g As Graphics, ByVal text As String, ByVal rect As Rectangle, ByVal vertical As Boolean, ByVal color As Color)
            If Not vertical Then
                TextRenderer.DrawText(g, text, Font, rect, color, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix)
                Return
            End If
            Dim state As GraphicsState = g.Save()
            g.TranslateTransform(rect.Right, rect.Y)
            g.RotateTransform(90)
            Using b As New SolidBrush(color), format As New StringFormat()
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center
                g.DrawString(text, Font, b, New RectangleF(0, 0, rect.Height, rect.Width), format)
            End Using
            g.Restore(state)
        End Sub

    End Class

End Namespace

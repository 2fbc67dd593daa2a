'===============================================================================
' VS2015LightTheme.vb
' Stands in for VS2015LightTheme of the DockPanelSuite theme package
' (WeifenLuo.WinFormsUI.Docking.ThemeVS2015), which is not served. A DockPanel
' needs a theme before it shows anything: the theme supplies the colour palette,
' the glyph images and every factory for tab strips, captions, auto-hide strips,
' splitters and the drag indicators. This is a small light theme of its own that
' draws everything from ColorPalette and ImageService, so a subclass that changes
' those (like a product dock theme) changes what is drawn.
'===============================================================================
Imports System.Drawing.Drawing2D

Namespace WeifenLuo.WinFormsUI.Docking

    ''' <summary>Light dock theme: palette, glyph images, painting service and all factories.</summary>
    Public Class VS2015LightTheme
        Inherits ThemeBase

        Public Sub New()
            MyBase.New()
            ColorPalette = New DockPanelColorPalette(New LightPaletteFactory())
            Skin = New DockPanelSkin()
            PaintingService = New LightPaintingService()
            ImageService = New LightImageService(Me)
            ToolStripRenderer = New VisualStudioToolStripRenderer(ColorPalette) With {.UseGlassOnMenuStrip = False}
            Measures.SplitterSize = 6
            Measures.AutoHideSplitterSize = 3
            Measures.DockPadding = 6

            Dim factories As New LightFactories()
            Extender.DockPaneCaptionFactory = factories
            Extender.DockPaneStripFactory = factories
            Extender.AutoHideStripFactory = factories
            Extender.AutoHideWindowFactory = factories
            Extender.DockPaneSplitterControlFactory = factories
            Extender.WindowSplitterControlFactory = factories
            Extender.DockWindowFactory = factories
            Extender.PaneIndicatorFactory = factories
            Extender.PanelIndicatorFactory = factories
            Extender.DockOutlineFactory = factories
            Extender.DockIndicatorFactory = factories
        End Sub

        ''' <summary>Maps a docked state to its auto-hide state and back; other states stay as they are.</summary>
        Friend Shared Function ToggleAutoHide(ByVal state As DockState) As DockState
            Select Case state
                Case DockState.DockLeft : Return DockState.DockLeftAutoHide
                Case DockState.DockRight : Return DockState.DockRightAutoHide
                Case DockState.DockTop : Return DockState.DockTopAutoHide
                Case DockState.DockBottom : Return DockState.DockBottomAutoHide
                Case DockState.DockLeftAutoHide : Return DockState.DockLeft
                Case DockState.DockRightAutoHide : Return DockState.DockRight
                Case DockState.DockTopAutoHide : Return DockState.DockTop
                Case DockState.DockBottomAutoHide : Return DockState.DockBottom
                Case Else : Return state
            End Select
        End Function

    End Class

    ''' <summary>Fills the palette with light colours (grey surfaces, blue accent).</summary>
    Friend Class LightPaletteFactory
        Implements IPaletteFactory

        Public Sub Initialize(ByVal palette As DockPanelColorPalette) Implements IPaletteFactory.Initialize
            Dim surface As Color = Color.FromArgb(238, 238, 242)
            Dim accent As Color = Color.FromArgb(0, 122, 204)
            Dim accentHover As Color = Color.FromArgb(28, 151, 234)
            Dim inactiveTab As Color = Color.FromArgb(204, 206, 219)
            Dim hoverTab As Color = Color.FromArgb(201, 222, 245)
            Dim border As Color = Color.FromArgb(204, 206, 219)
            Dim text As Color = Color.FromArgb(30, 30, 30)
            Dim greyText As Color = Color.FromArgb(68, 68, 68)

            palette.MainWindowActive.Background = surface
            palette.MainWindowStatusBarDefault.Background = accent
            palette.MainWindowStatusBarDefault.Text = Color.White
            palette.MainWindowStatusBarDefault.Highlight = accentHover
            palette.MainWindowStatusBarDefault.HighlightText = Color.White
            palette.MainWindowStatusBarDefault.ResizeGrip = Color.White
            palette.MainWindowStatusBarDefault.ResizeGripAccent = accentHover

            palette.AutoHideStripDefault.Background = inactiveTab
            palette.AutoHideStripDefault.Border = border
            palette.AutoHideStripDefault.Text = greyText
            palette.AutoHideStripHovered.Background = accentHover
            palette.AutoHideStripHovered.Border = accentHover
            palette.AutoHideStripHovered.Text = Color.White

            palette.OverflowButtonDefault.Glyph = text
            SetHovered(palette.OverflowButtonHovered, hoverTab, accentHover, accent)
            SetHovered(palette.OverflowButtonPressed, accent, accent, Color.White)

            palette.TabSelectedActive.Background = accent
            palette.TabSelectedActive.Button = Color.White
            palette.TabSelectedActive.Text = Color.White
            palette.TabSelectedInactive.Background = inactiveTab
            palette.TabSelectedInactive.Button = greyText
            palette.TabSelectedInactive.Text = greyText
            palette.TabUnselected.Background = surface
            palette.TabUnselected.Text = text
            palette.TabUnselectedHovered.Background = accentHover
            palette.TabUnselectedHovered.Button = Color.White
            palette.TabUnselectedHovered.Text = Color.White

            SetHovered(palette.TabButtonSelectedActiveHovered, accentHover, accentHover, Color.White)
            SetHovered(palette.TabButtonSelectedActivePressed, Color.FromArgb(14, 97, 152), Color.FromArgb(14, 97, 152), Color.White)
            SetHovered(palette.TabButtonSelectedInactiveHovered, Color.FromArgb(230, 231, 237), border, text)
            SetHovered(palette.TabButtonSelectedInactivePressed, border, border, text)
            SetHovered(palette.TabButtonUnselectedTabHoveredButtonHovered, Color.FromArgb(82, 176, 239), Color.FromArgb(82, 176, 239), Color.White)
            SetHovered(palette.TabButtonUnselectedTabHoveredButtonPressed, accent, accent, Color.White)

            palette.ToolWindowCaptionActive.Background = accent
            palette.ToolWindowCaptionActive.Button = Color.White
            palette.ToolWindowCaptionActive.Grip = Color.FromArgb(89, 168, 222)
            palette.ToolWindowCaptionActive.Text = Color.White
            palette.ToolWindowCaptionInactive.Background = surface
            palette.ToolWindowCaptionInactive.Button = text
            palette.ToolWindowCaptionInactive.Grip = Color.FromArgb(153, 153, 153)
            palette.ToolWindowCaptionInactive.Text = greyText
            SetHovered(palette.ToolWindowCaptionButtonActiveHovered, accentHover, accentHover, Color.White)
            SetHovered(palette.ToolWindowCaptionButtonPressed, Color.FromArgb(14, 97, 152), Color.FromArgb(14, 97, 152), Color.White)
            SetHovered(palette.ToolWindowCaptionButtonInactiveHovered, Color.White, border, text)

            palette.ToolWindowTabSelectedActive.Background = Color.White
            palette.ToolWindowTabSelectedActive.Text = accent
            palette.ToolWindowTabSelectedInactive.Background = Color.White
            palette.ToolWindowTabSelectedInactive.Text = accent
            palette.ToolWindowTabUnselected.Background = surface
            palette.ToolWindowTabUnselected.Text = greyText
            palette.ToolWindowTabUnselectedHovered.Background = Color.FromArgb(201, 222, 245)
            palette.ToolWindowTabUnselectedHovered.Text = accentHover
            palette.ToolWindowBorder = border
            palette.ToolWindowSeparator = border

            palette.DockTarget.Background = Color.FromArgb(246, 246, 246)
            palette.DockTarget.Border = border
            palette.DockTarget.ButtonBackground = Color.FromArgb(246, 246, 246)
            palette.DockTarget.ButtonBorder = accent
            palette.DockTarget.GlyphBackground = Color.White
            palette.DockTarget.GlyphArrow = accent
            palette.DockTarget.GlyphBorder = accent

            palette.CommandBarMenuDefault.Background = surface
            palette.CommandBarMenuDefault.Text = text
            palette.CommandBarMenuPopupDefault.Arrow = text
            palette.CommandBarMenuPopupDefault.BackgroundBottom = Color.FromArgb(231, 232, 236)
            palette.CommandBarMenuPopupDefault.BackgroundTop = Color.FromArgb(231, 232, 236)
            palette.CommandBarMenuPopupDefault.Border = border
            palette.CommandBarMenuPopupDefault.Checkmark = text
            palette.CommandBarMenuPopupDefault.CheckmarkBackground = Color.FromArgb(231, 232, 236)
            palette.CommandBarMenuPopupDefault.IconBackground = Color.FromArgb(231, 232, 236)
            palette.CommandBarMenuPopupDefault.Separator = border
            palette.CommandBarMenuPopupDisabled.Checkmark = Color.Gray
            palette.CommandBarMenuPopupDisabled.CheckmarkBackground = Color.FromArgb(231, 232, 236)
            palette.CommandBarMenuPopupDisabled.Text = Color.Gray
            palette.CommandBarMenuPopupHovered.Arrow = text
            palette.CommandBarMenuPopupHovered.Checkmark = text
            palette.CommandBarMenuPopupHovered.CheckmarkBackground = hoverTab
            palette.CommandBarMenuPopupHovered.ItemBackground = Color.FromArgb(248, 249, 250)
            palette.CommandBarMenuPopupHovered.Text = text
            palette.CommandBarMenuTopLevelHeaderHovered.Background = Color.FromArgb(254, 254, 254)
            palette.CommandBarMenuTopLevelHeaderHovered.Border = border
            palette.CommandBarMenuTopLevelHeaderHovered.Text = text
            palette.CommandBarToolbarDefault.Background = surface
            palette.CommandBarToolbarDefault.Border = surface
            palette.CommandBarToolbarDefault.Grip = Color.FromArgb(153, 153, 153)
            palette.CommandBarToolbarDefault.OverflowButtonBackground = surface
            palette.CommandBarToolbarDefault.OverflowButtonGlyph = text
            palette.CommandBarToolbarDefault.Separator = border
            palette.CommandBarToolbarDefault.SeparatorAccent = Color.White
            palette.CommandBarToolbarDefault.Tray = surface
            palette.CommandBarToolbarButtonChecked.Background = Color.White
            palette.CommandBarToolbarButtonChecked.Border = accentHover
            palette.CommandBarToolbarButtonChecked.Text = text
            palette.CommandBarToolbarButtonCheckedHovered.Border = accentHover
            palette.CommandBarToolbarButtonCheckedHovered.Text = text
            palette.CommandBarToolbarButtonDefault.Arrow = text
            palette.CommandBarToolbarButtonHovered.Arrow = text
            palette.CommandBarToolbarButtonHovered.Separator = border
            palette.CommandBarToolbarButtonPressed.Arrow = Color.White
            palette.CommandBarToolbarButtonPressed.Background = accent
            palette.CommandBarToolbarButtonPressed.Text = Color.White
            palette.CommandBarToolbarOverflowHovered.Background = hoverTab
            palette.CommandBarToolbarOverflowHovered.Glyph = accent
            palette.CommandBarToolbarOverflowPressed.Background = accent
            palette.CommandBarToolbarOverflowPressed.Glyph = Color.White
        End Sub

        Private Shared Sub SetHovered(ByVal target As HoveredButtonPalette, ByVal back As Color, ByVal border As Color, ByVal glyph As Color)
            target.Background = back
            target.Border = border
            target.Glyph = glyph
        End Sub

    End Class

    ''' <summary>Caches pens and brushes by colour and width.</summary>
    Friend Class LightPaintingService
        Implements IPaintingService

        Private ReadOnly _pens As New Dictionary(Of String, Pen)()
        Private ReadOnly _brushes As New Dictionary(Of Color, SolidBrush)()

        Public Function GetPen(ByVal color As Color, Optional ByVal thickness As Integer = 1) As Pen Implements IPaintingService.GetPen
            Dim key As String = color.ToArgb().ToString() & "/" & thickness.ToString()
            Dim pen As Pen = Nothing
            If Not _pens.TryGetValue(key, pen) Then
                pen = New Pen(color, thickness)
                _pens(key) = pen
            End If
            Return pen
        End Function

        Public Function GetBrush(ByVal color As Color) As SolidBrush Implements IPaintingService.GetBrush
            Dim brush As SolidBrush = Nothing
            If Not _brushes.TryGetValue(color, brush) Then
                brush = New SolidBrush(color)
                _brushes(color) = brush
            End If
            Return brush
        End Function

        Public Sub CleanUp() Implements IPaintingService.CleanUp
            For Each p As Pen In _pens.Values
                p.Dispose()
            Next
            For Each b As SolidBrush In _brushes.Values
                b.Dispose()
            Next
            _pens.Clear()
            _brushes.Clear()
        End Sub

    End Class

    ''' <summary>
    ''' Glyph images drawn from the palette when the theme is built. Every image can be replaced
    ''' through its property; the strips and captions read them each time they paint.
    ''' </summary>
    Public Class LightImageService
        Implements IImageService

        Public Sub New(ByVal theme As ThemeBase)
            Dim p As DockPanelColorPalette = theme.ColorPalette
            Dim target As DockTargetPalette = p.DockTarget

            TabActive_Close = Glyphs.Close(p.TabSelectedActive.Button, Color.Empty, Color.Empty)
            TabInactive_Close = Glyphs.Close(p.TabUnselectedHovered.Button, Color.Empty, Color.Empty)
            TabLostFocus_Close = Glyphs.Close(p.TabSelectedInactive.Button, Color.Empty, Color.Empty)
            TabHoverActive_Close = Glyphs.Close(p.TabButtonSelectedActiveHovered.Glyph, p.TabButtonSelectedActiveHovered.Background, p.TabButtonSelectedActiveHovered.Border)
            TabHoverInactive_Close = Glyphs.Close(p.TabButtonUnselectedTabHoveredButtonHovered.Glyph, p.TabButtonUnselectedTabHoveredButtonHovered.Background, p.TabButtonUnselectedTabHoveredButtonHovered.Border)
            TabHoverLostFocus_Close = Glyphs.Close(p.TabButtonSelectedInactiveHovered.Glyph, p.TabButtonSelectedInactiveHovered.Background, p.TabButtonSelectedInactiveHovered.Border)
            TabPressActive_Close = Glyphs.Close(p.TabButtonSelectedActivePressed.Glyph, p.TabButtonSelectedActivePressed.Background, p.TabButtonSelectedActivePressed.Border)
            TabPressInactive_Close = Glyphs.Close(p.TabButtonUnselectedTabHoveredButtonPressed.Glyph, p.TabButtonUnselectedTabHoveredButtonPressed.Background, p.TabButtonUnselectedTabHoveredButtonPressed.Border)
            TabPressLostFocus_Close = Glyphs.Close(p.TabButtonSelectedInactivePressed.Glyph, p.TabButtonSelectedInactivePressed.Background, p.TabButtonSelectedInactivePressed.Border)

            Dim inactive As Color = p.ToolWindowCaptionInactive.Button
            Dim active As Color = p.ToolWindowCaptionActive.Button
            Dim hoverA As HoveredButtonPalette = p.ToolWindowCaptionButtonActiveHovered
            Dim hoverI As HoveredButtonPalette = p.ToolWindowCaptionButtonInactiveHovered
            Dim press As HoveredButtonPalette = p.ToolWindowCaptionButtonPressed

            DockPane_Close = Glyphs.Close(inactive, Color.Empty, Color.Empty)
            DockPaneActive_Close = Glyphs.Close(active, Color.Empty, Color.Empty)
            DockPaneHover_Close = Glyphs.Close(hoverI.Glyph, hoverI.Background, hoverI.Border)
            DockPaneActiveHover_Close = Glyphs.Close(hoverA.Glyph, hoverA.Background, hoverA.Border)
            DockPanePress_Close = Glyphs.Close(press.Glyph, press.Background, press.Border)

            DockPane_Dock = Glyphs.Pin(inactive, Color.Empty, Color.Empty, True)
            DockPaneActive_Dock = Glyphs.Pin(active, Color.Empty, Color.Empty, True)
            DockPaneHover_Dock = Glyphs.Pin(hoverI.Glyph, hoverI.Background, hoverI.Border, True)
            DockPaneActiveHover_Dock = Glyphs.Pin(hoverA.Glyph, hoverA.Background, hoverA.Border, True)
            DockPanePress_Dock = Glyphs.Pin(press.Glyph, press.Background, press.Border, True)

            DockPaneActive_AutoHide = Glyphs.Pin(active, Color.Empty, Color.Empty, False)
            DockPaneActiveHover_AutoHide = Glyphs.Pin(hoverA.Glyph, hoverA.Background, hoverA.Border, False)
            DockPanePress_AutoHide = Glyphs.Pin(press.Glyph, press.Background, press.Border, False)

            DockPane_Option = Glyphs.Arrow(inactive, Color.Empty, Color.Empty, False)
            DockPaneActive_Option = Glyphs.Arrow(active, Color.Empty, Color.Empty, False)
            DockPaneHover_Option = Glyphs.Arrow(hoverI.Glyph, hoverI.Background, hoverI.Border, False)
            DockPaneActiveHover_Option = Glyphs.Arrow(hoverA.Glyph, hoverA.Background, hoverA.Border, False)
            DockPanePress_Option = Glyphs.Arrow(press.Glyph, press.Background, press.Border, False)
            DockPane_OptionOverflow = Glyphs.Arrow(p.OverflowButtonDefault.Glyph, Color.Empty, Color.Empty, True)
            DockPaneHover_OptionOverflow = Glyphs.Arrow(p.OverflowButtonHovered.Glyph, p.OverflowButtonHovered.Background, p.OverflowButtonHovered.Border, True)
            DockPanePress_OptionOverflow = Glyphs.Arrow(p.OverflowButtonPressed.Glyph, p.OverflowButtonPressed.Background, p.OverflowButtonPressed.Border, True)
            DockPane_List = Glyphs.Arrow(p.OverflowButtonDefault.Glyph, Color.Empty, Color.Empty, False)
            DockPaneHover_List = Glyphs.Arrow(p.OverflowButtonHovered.Glyph, p.OverflowButtonHovered.Background, p.OverflowButtonHovered.Border, False)
            DockPanePress_List = Glyphs.Arrow(p.OverflowButtonPressed.Glyph, p.OverflowButtonPressed.Background, p.OverflowButtonPressed.Border, False)

            DockIndicator_PanelLeft = Glyphs.Target(target, DockStyle.Left)
            DockIndicator_PanelRight = Glyphs.Target(target, DockStyle.Right)
            DockIndicator_PanelTop = Glyphs.Target(target, DockStyle.Top)
            DockIndicator_PanelBottom = Glyphs.Target(target, DockStyle.Bottom)
            DockIndicator_PanelFill = Glyphs.Target(target, DockStyle.Fill)
            Dockindicator_PaneDiamond = Glyphs.Diamond(target, DockStyle.None)
            Dockindicator_PaneDiamond_Fill = Glyphs.Diamond(target, DockStyle.Fill)
            Dockindicator_PaneDiamond_Hotspot = Glyphs.Diamond(target, DockStyle.None)
            DockIndicator_PaneDiamond_HotspotIndex = Glyphs.Diamond(target, DockStyle.None)
        End Sub

        Public Property Dockindicator_PaneDiamond As Bitmap Implements IImageService.Dockindicator_PaneDiamond
        Public Property Dockindicator_PaneDiamond_Fill As Bitmap Implements IImageService.Dockindicator_PaneDiamond_Fill
        Public Property Dockindicator_PaneDiamond_Hotspot As Bitmap Implements IImageService.Dockindicator_PaneDiamond_Hotspot
        Public Property DockIndicator_PaneDiamond_HotspotIndex As Bitmap Implements IImageService.DockIndicator_PaneDiamond_HotspotIndex
        Public Property DockIndicator_PanelBottom As Image Implements IImageService.DockIndicator_PanelBottom
        Public Property DockIndicator_PanelFill As Image Implements IImageService.DockIndicator_PanelFill
        Public Property DockIndicator_PanelLeft As Image Implements IImageService.DockIndicator_PanelLeft
        Public Property DockIndicator_PanelRight As Image Implements IImageService.DockIndicator_PanelRight
        Public Property DockIndicator_PanelTop As Image Implements IImageService.DockIndicator_PanelTop
        Public Property DockPane_Close As Bitmap Implements IImageService.DockPane_Close
        Public Property DockPane_List As Bitmap Implements IImageService.DockPane_List
        Public Property DockPane_Dock As Bitmap Implements IImageService.DockPane_Dock
        Public Property DockPaneActive_AutoHide As Bitmap Implements IImageService.DockPaneActive_AutoHide
        Public Property DockPane_Option As Bitmap Implements IImageService.DockPane_Option
        Public Property DockPane_OptionOverflow As Bitmap Implements IImageService.DockPane_OptionOverflow
        Public Property DockPaneActive_Close As Bitmap Implements IImageService.DockPaneActive_Close
        Public Property DockPaneActive_Dock As Bitmap Implements IImageService.DockPaneActive_Dock
        Public Property DockPaneActive_Option As Bitmap Implements IImageService.DockPaneActive_Option
        Public Property DockPaneHover_Close As Bitmap Implements IImageService.DockPaneHover_Close
        Public Property DockPaneHover_List As Bitmap Implements IImageService.DockPaneHover_List
        Public Property DockPaneHover_Dock As Bitmap Implements IImageService.DockPaneHover_Dock
        Public Property DockPaneActiveHover_AutoHide As Bitmap Implements IImageService.DockPaneActiveHover_AutoHide
        Public Property DockPaneHover_Option As Bitmap Implements IImageService.DockPaneHover_Option
        Public Property DockPaneHover_OptionOverflow As Bitmap Implements IImageService.DockPaneHover_OptionOverflow
        Public Property DockPanePress_Close As Bitmap Implements IImageService.DockPanePress_Close
        Public Property DockPanePress_List As Bitmap Implements IImageService.DockPanePress_List
        Public Property DockPanePress_Dock As Bitmap Implements IImageService.DockPanePress_Dock
        Public Property DockPanePress_AutoHide As Bitmap Implements IImageService.DockPanePress_AutoHide
        Public Property DockPanePress_Option As Bitmap Implements IImageService.DockPanePress_Option
        Public Property DockPanePress_OptionOverflow As Bitmap Implements IImageService.DockPanePress_OptionOverflow
        Public Property DockPaneActiveHover_Close As Bitmap Implements IImageService.DockPaneActiveHover_Close
        Public Property DockPaneActiveHover_Dock As Bitmap Implements IImageService.DockPaneActiveHover_Dock
        Public Property DockPaneActiveHover_Option As Bitmap Implements IImageService.DockPaneActiveHover_Option
        Public Property TabActive_Close As Image Implements IImageService.TabActive_Close
        Public Property TabInactive_Close As Image Implements IImageService.TabInactive_Close
        Public Property TabLostFocus_Close As Image Implements IImageService.TabLostFocus_Close
        Public Property TabHoverActive_Close As Image Implements IImageService.TabHoverActive_Close
        Public Property TabHoverInactive_Close As Image Implements IImageService.TabHoverInactive_Close
        Public Property TabHoverLostFocus_Close As Image Implements IImageService.TabHoverLostFocus_Close
        Public Property TabPressActive_Close As Image Implements IImageService.TabPressActive_Close
        Public Property TabPressInactive_Close As Image Implements IImageService.TabPressInactive_Close
        Public Property TabPressLostFocus_Close As Image Implements IImageService.TabPressLostFocus_Close

    End Class

    ''' <summary>Draws the small glyph bitmaps of the theme.</summary>
    Friend NotInheritable Class Glyphs

        Private Sub New()
        End Sub

        Friend Const GlyphSize As Integer = 16
        Friend Const TargetSize As Integer = 32

        Private Shared Function Canvas(ByVal size As Integer, ByVal back As Color, ByVal border As Color, ByRef g As Graphics) As Bitmap
            Dim bmp As New Bitmap(size, size, Imaging.PixelFormat.Format32bppArgb)
            g = Graphics.FromImage(bmp)
            g.Clear(Color.Transparent)
            If back.A > 0 Then
                Using b As New SolidBrush(back)
                    g.FillRectangle(b, 0, 0, size, size)
                End Using
            End If
            If border.A > 0 Then
                Using p As New Pen(border)
                    g.DrawRectangle(p, 0, 0, size - 1, size - 1)
                End Using
            End If
            Return bmp
        End Function

        Friend Shared Function Close(ByVal glyph As Color, ByVal back As Color, ByVal border As Color) As Bitmap
            Dim g As Graphics = Nothing
            Dim bmp As Bitmap = Canvas(GlyphSize, back, border, g)
            Using g
                Using p As New Pen(glyph, 1.6F)
                    g.DrawLine(p, 4, 4, 11, 11)
                    g.DrawLine(p, 11, 4, 4, 11)
                End Using
            End Using
            Return bmp
        End Function

        ''' <summary>A pin; upright when docked, lying when the pane is auto-hidden.</summary>
        Friend Shared Function Pin(ByVal glyph As Color, ByVal back As Color, ByVal border As Color, ByVal upright As Boolean) As Bitmap
            Dim g As Graphics = Nothing
            Dim bmp As Bitmap = Canvas(GlyphSize, back, border, g)
            Using g
                Using p As New Pen(glyph)
                    If upright Then
                        g.DrawRectangle(p, 5, 3, 5, 6)
                        g.DrawLine(p, 4, 9, 11, 9)
                        g.DrawLine(p, 7, 10, 7, 13)
                    Else
                        g.DrawRectangle(p, 6, 5, 6, 5)
                        g.DrawLine(p, 6, 4, 6, 11)
                        g.DrawLine(p, 2, 7, 5, 7)
                    End If
                End Using
            End Using
            Return bmp
        End Function

        Friend Shared Function Arrow(ByVal glyph As Color, ByVal back As Color, ByVal border As Color, ByVal withBar As Boolean) As Bitmap
            Dim g As Graphics = Nothing
            Dim bmp As Bitmap = Canvas(GlyphSize, back, border, g)
            Using g
                Using b As New SolidBrush(glyph)
                    g.FillPolygon(b, New Point() {New Point(4, 7), New Point(12, 7), New Point(8, 11)})
                    If withBar Then g.FillRectangle(b, 4, 4, 8, 2)
                End Using
            End Using
            Return bmp
        End Function

        ''' <summary>A dock target button: a framed square with an arrow toward the given side.</summary>
        Friend Shared Function Target(ByVal palette As DockTargetPalette, ByVal side As DockStyle) As Bitmap
            Dim g As Graphics = Nothing
            Dim bmp As Bitmap = Canvas(TargetSize, palette.ButtonBackground, palette.ButtonBorder, g)
            Using g
                DrawTargetGlyph(g, New Rectangle(0, 0, TargetSize, TargetSize), palette, side)
            End Using
            Return bmp
        End Function

        Friend Shared Sub DrawTargetGlyph(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal palette As DockTargetPalette, ByVal side As DockStyle)
            Dim inner As New Rectangle(bounds.X + 6, bounds.Y + 6, bounds.Width - 12, bounds.Height - 12)
            Using back As New SolidBrush(palette.GlyphBackground), frame As New Pen(palette.GlyphBorder), arrow As New SolidBrush(palette.GlyphArrow)
                g.FillRectangle(back, inner)
                g.DrawRectangle(frame, inner)
                Dim part As Rectangle = inner
                Select Case side
                    Case DockStyle.Left : part.Width = inner.Width \ 2
                    Case DockStyle.Right : part.X += inner.Width \ 2 : part.Width -= inner.Width \ 2
                    Case DockStyle.Top : part.Height = inner.Height \ 2
                    Case DockStyle.Bottom : part.Y += inner.Height \ 2 : part.Height -= inner.Height \ 2
                    Case DockStyle.Fill : part.Inflate(-3, -3)
                    Case Else : Return
                End Select
                g.FillRectangle(arrow, part)
            End Using
        End Sub

        ''' <summary>The five-target cross shown over a pane; the highlighted side is filled.</summary>
        Friend Shared Function Diamond(ByVal palette As DockTargetPalette, ByVal highlight As DockStyle) As Bitmap
            Dim size As Integer = TargetSize * 3
            Dim bmp As New Bitmap(size, size, Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Transparent)
                For Each side As DockStyle In New DockStyle() {DockStyle.Top, DockStyle.Left, DockStyle.Fill, DockStyle.Right, DockStyle.Bottom}
                    Dim cell As Rectangle = DiamondCell(side)
                    Using back As New SolidBrush(If(side = highlight, palette.GlyphArrow, palette.ButtonBackground)), frame As New Pen(palette.ButtonBorder)
                        g.FillRectangle(back, cell)
                        g.DrawRectangle(frame, cell.X, cell.Y, cell.Width - 1, cell.Height - 1)
                    End Using
                    DrawTargetGlyph(g, cell, palette, side)
                Next
            End Using
            Return bmp
        End Function

        ''' <summary>The cell of one target inside the cross, in cross coordinates.</summary>
        Friend Shared Function DiamondCell(ByVal side As DockStyle) As Rectangle
            Select Case side
                Case DockStyle.Top : Return New Rectangle(TargetSize, 0, TargetSize, TargetSize)
                Case DockStyle.Left : Return New Rectangle(0, TargetSize, TargetSize, TargetSize)
                Case DockStyle.Right : Return New Rectangle(TargetSize * 2, TargetSize, TargetSize, TargetSize)
                Case DockStyle.Bottom : Return New Rectangle(TargetSize, TargetSize * 2, TargetSize, TargetSize)
                Case DockStyle.Fill : Return New Rectangle(TargetSize, TargetSize, TargetSize, TargetSize)
                Case Else : Return Rectangle.Empty
            End Select
        End Function

    End Class

End Namespace

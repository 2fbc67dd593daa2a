'===============================================================================
' LightFactories.vb
' Part of the stand-in for the DockPanelSuite theme package (VS2015LightTheme).
' The factories a DockPanel asks its theme for, and the small controls they make:
' the dock window with its splitter, the drag indicators and the drag outline.
' Tab strips, captions and the auto-hide strip are in LightStrips.vb.
'===============================================================================
Imports System.Drawing.Drawing2D

Namespace WeifenLuo.WinFormsUI.Docking

    ''' <summary>Every factory of the light theme in one object.</summary>
    Friend Class LightFactories
        Implements DockPanelExtender.IDockPaneCaptionFactory,
                   DockPanelExtender.IDockPaneStripFactory,
                   DockPanelExtender.IAutoHideStripFactory,
                   DockPanelExtender.IAutoHideWindowFactory,
                   DockPanelExtender.IDockPaneSplitterControlFactory,
                   DockPanelExtender.IWindowSplitterControlFactory,
                   DockPanelExtender.IDockWindowFactory,
                   DockPanelExtender.IPaneIndicatorFactory,
                   DockPanelExtender.IPanelIndicatorFactory,
                   DockPanelExtender.IDockOutlineFactory,
                   DockPanelExtender.IDockIndicatorFactory

        Public Function CreateDockPaneCaption(ByVal pane As DockPane) As DockPaneCaptionBase Implements DockPanelExtender.IDockPaneCaptionFactory.CreateDockPaneCaption
            Return New LightDockPaneCaption(pane)
        End Function

        Public Function CreateDockPaneStrip(ByVal pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
            Return New LightDockPaneStrip(pane)
        End Function

        Public Function CreateAutoHideStrip(ByVal panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Return New LightAutoHideStrip(panel)
        End Function

        Public Function CreateAutoHideWindow(ByVal panel As DockPanel) As DockPanel.AutoHideWindowControl Implements DockPanelExtender.IAutoHideWindowFactory.CreateAutoHideWindow
            Dim window As New DockPanel.AutoHideWindowControl(panel)
            window.BackColor = panel.Theme.ColorPalette.MainWindowActive.Background
            Return window
        End Function

        Public Function CreateSplitterControl(ByVal pane As DockPane) As DockPane.SplitterControlBase Implements DockPanelExtender.IDockPaneSplitterControlFactory.CreateSplitterControl
            Dim splitter As New DockPane.SplitterControlBase(pane)
            splitter.BackColor = pane.DockPanel.Theme.ColorPalette.MainWindowActive.Background
            Return splitter
        End Function

        Public Function CreateSplitterControl(ByVal host As ISplitterHost) As SplitterBase Implements DockPanelExtender.IWindowSplitterControlFactory.CreateSplitterControl
            Return New LightWindowSplitter(host)
        End Function

        Public Function CreateDockWindow(ByVal dockPanel As DockPanel, ByVal dockState As DockState) As DockWindow Implements DockPanelExtender.IDockWindowFactory.CreateDockWindow
            Return New LightDockWindow(dockPanel, dockState)
        End Function

        Public Function CreatePaneIndicator(ByVal theme As ThemeBase) As DockPanel.IPaneIndicator Implements DockPanelExtender.IPaneIndicatorFactory.CreatePaneIndicator
            Return New LightPaneIndicator(theme)
        End Function

        Public Function CreatePanelIndicator(ByVal style As DockStyle, ByVal theme As ThemeBase) As DockPanel.IPanelIndicator Implements DockPanelExtender.IPanelIndicatorFactory.CreatePanelIndicator
            Return New LightPanelIndicator(style, theme)
        End Function

        Public Function CreateDockOutline() As DockOutlineBase Implements DockPanelExtender.IDockOutlineFactory.CreateDockOutline
            Return New LightDockOutline()
        End Function

        Public Function CreateDockIndicator(ByVal dockDragHandler As DockPanel.DockDragHandler) As DockPanel.DockDragHandler.DockIndicator Implements DockPanelExtender.IDockIndicatorFactory.CreateDockIndicator
            Return New DockPanel.DockDragHandler.DockIndicator(dockDragHandler)
        End Function

    End Class

    ''' <summary>A docked edge window; its splitter sits on the side facing the documents.</summary>
    Friend Class LightDockWindow
        Inherits DockWindow

        Public Sub New(ByVal dockPanel As DockPanel, ByVal dockState As DockState)
            MyBase.New(dockPanel, dockState)
        End Sub

        Public Overrides ReadOnly Property DisplayingRectangle As Rectangle
            Get
                Dim rect As Rectangle = ClientRectangle
                Dim size As Integer = DockPanel.Theme.Measures.SplitterSize
                Select Case DockState
                    Case DockState.DockLeft
                        rect.Width -= size
                    Case DockState.DockRight
                        rect.X += size
                        rect.Width -= size
                    Case DockState.DockTop
                        rect.Height -= size
                    Case DockState.DockBottom
                        rect.Y += size
                        rect.Height -= size
                End Select
                Return rect
            End Get
        End Property

    End Class

    ''' <summary>Splitter of a dock window or of the auto-hide window; dragging it resizes the host.</summary>
    Friend Class LightWindowSplitter
        Inherits SplitterBase

        Private ReadOnly _host As ISplitterHost

        Public Sub New(ByVal host As ISplitterHost)
            _host = host
            BackColor = host.DockPanel.Theme.ColorPalette.MainWindowActive.Background
        End Sub

        Protected Overrides ReadOnly Property SplitterSize As Integer
            Get
                If _host.IsDockWindow Then Return _host.DockPanel.Theme.Measures.SplitterSize
                Return _host.DockPanel.Theme.Measures.AutoHideSplitterSize
            End Get
        End Property

        Protected Overrides Sub StartDrag()
            _host.DockPanel.BeginDrag(_host, _host.DragControl.RectangleToScreen(Bounds))
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim palette As DockPanelColorPalette = _host.DockPanel.Theme.ColorPalette
            Using b As New SolidBrush(palette.MainWindowActive.Background)
                e.Graphics.FillRectangle(b, ClientRectangle)
            End Using
        End Sub

    End Class

    ''' <summary>The five-target cross shown over the pane under the mouse while dragging.</summary>
    Friend Class LightPaneIndicator
        Inherits Control
        Implements DockPanel.IPaneIndicator

        Private ReadOnly _palette As DockTargetPalette
        Private ReadOnly _path As GraphicsPath
        Private _status As DockStyle = DockStyle.None
        Private _image As Bitmap

        Public Sub New(ByVal theme As ThemeBase)
            _palette = theme.ColorPalette.DockTarget
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            Size = New Size(Glyphs.TargetSize * 3, Glyphs.TargetSize * 3)
            _path = New GraphicsPath()
            For Each side As DockStyle In New DockStyle() {DockStyle.Top, DockStyle.Left, DockStyle.Fill, DockStyle.Right, DockStyle.Bottom}
                _path.AddRectangle(Glyphs.DiamondCell(side))
            Next
            _path.FillMode = FillMode.Winding
            Region = New Region(_path)
            _image = Glyphs.Diamond(_palette, DockStyle.None)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            e.Graphics.DrawImage(_image, 0, 0)
        End Sub

        Public Function HitTest(ByVal pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
            If Not Visible Then Return DockStyle.None
            Dim client As Point = PointToClient(pt)
            For Each side As DockStyle In New DockStyle() {DockStyle.Top, DockStyle.Left, DockStyle.Fill, DockStyle.Right, DockStyle.Bottom}
                If Glyphs.DiamondCell(side).Contains(client) Then Return side
            Next
            Return DockStyle.None
        End Function

        Public Property Status As DockStyle Implements DockPanel.IHitTest.Status
            Get
                Return _status
            End Get
            Set(ByVal value As DockStyle)
                If _status = value Then Return
                _status = value
                Dim old As Bitmap = _image
                _image = Glyphs.Diamond(_palette, value)
                old.Dispose()
                Invalidate()
            End Set
        End Property

        Private Property IndicatorLocation As Point Implements DockPanel.IPaneIndicator.Location
            Get
                Return Location
            End Get
            Set(ByVal value As Point)
                Location = value
            End Set
        End Property

        Private Property IndicatorVisible As Boolean Implements DockPanel.IPaneIndicator.Visible
            Get
                Return Visible
            End Get
            Set(ByVal value As Boolean)
                Visible = value
            End Set
        End Property

        Private ReadOnly Property IndicatorLeft As Integer Implements DockPanel.IPaneIndicator.Left
            Get
                Return Left
            End Get
        End Property

        Private ReadOnly Property IndicatorTop As Integer Implements DockPanel.IPaneIndicator.Top
            Get
                Return Top
            End Get
        End Property

        Private ReadOnly Property IndicatorRight As Integer Implements DockPanel.IPaneIndicator.Right
            Get
                Return Right
            End Get
        End Property

        Private ReadOnly Property IndicatorBottom As Integer Implements DockPanel.IPaneIndicator.Bottom
            Get
                Return Bottom
            End Get
        End Property

        Private ReadOnly Property IndicatorClientRectangle As Rectangle Implements DockPanel.IPaneIndicator.ClientRectangle
            Get
                Return ClientRectangle
            End Get
        End Property

        Private ReadOnly Property IndicatorWidth As Integer Implements DockPanel.IPaneIndicator.Width
            Get
                Return Width
            End Get
        End Property

        Private ReadOnly Property IndicatorHeight As Integer Implements DockPanel.IPaneIndicator.Height
            Get
                Return Height
            End Get
        End Property

        Public ReadOnly Property DisplayingGraphicsPath As GraphicsPath Implements DockPanel.IPaneIndicator.DisplayingGraphicsPath
            Get
                Return _path
            End Get
        End Property

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                _image.Dispose()
                _path.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

    ''' <summary>One target at an edge (or the centre) of the whole dock panel.</summary>
    Friend Class LightPanelIndicator
        Inherits Control
        Implements DockPanel.IPanelIndicator

        Private ReadOnly _style As DockStyle
        Private ReadOnly _palette As DockTargetPalette
        Private _status As DockStyle = DockStyle.None

        Public Sub New(ByVal style As DockStyle, ByVal theme As ThemeBase)
            _style = style
            _palette = theme.ColorPalette.DockTarget
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            Size = New Size(Glyphs.TargetSize, Glyphs.TargetSize)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim active As Boolean = (_status <> DockStyle.None)
            Using back As New SolidBrush(If(active, _palette.GlyphArrow, _palette.ButtonBackground)), frame As New Pen(_palette.ButtonBorder)
                e.Graphics.FillRectangle(back, ClientRectangle)
                e.Graphics.DrawRectangle(frame, 0, 0, Width - 1, Height - 1)
            End Using
            Glyphs.DrawTargetGlyph(e.Graphics, ClientRectangle, _palette, _style)
        End Sub

        Public Function HitTest(ByVal pt As Point) As DockStyle Implements DockPanel.IHitTest.HitTest
            If Visible AndAlso ClientRectangle.Contains(PointToClient(pt)) Then Return _style
            Return DockStyle.None
        End Function

        ''' <summary>Either this indicator's own side (highlighted) or None.</summary>
        Public Property Status As DockStyle Implements DockPanel.IHitTest.Status
            Get
                Return _status
            End Get
            Set(ByVal value As DockStyle)
                If value <> _style AndAlso value <> DockStyle.None Then Throw New System.ComponentModel.InvalidEnumArgumentException()
                If _status = value Then Return
                _status = value
                Invalidate()
            End Set
        End Property

        Private Property IndicatorLocation As Point Implements DockPanel.IPanelIndicator.Location
            Get
                Return Location
            End Get
            Set(ByVal value As Point)
                Location = value
            End Set
        End Property

        Private Property IndicatorVisible As Boolean Implements DockPanel.IPanelIndicator.Visible
            Get
                Return Visible
            End Get
            Set(ByVal value As Boolean)
                Visible = value
            End Set
        End Property

        Private ReadOnly Property IndicatorBounds As Rectangle Implements DockPanel.IPanelIndicator.Bounds
            Get
                Return Bounds
            End Get
        End Property

        Private ReadOnly Property IndicatorWidth As Integer Implements DockPanel.IPanelIndicator.Width
            Get
                Return Width
            End Get
        End Property

        Private ReadOnly Property IndicatorHeight As Integer Implements DockPanel.IPanelIndicator.Height
            Get
                Return Height
            End Get
        End Property

    End Class

    ''' <summary>The half-transparent rectangle that shows where a dragged window would land.</summary>
    Friend Class LightDockOutline
        Inherits DockOutlineBase

        Private ReadOnly _form As DragForm

        Public Sub New()
            _form = New DragForm()
            _form.BackColor = Color.FromArgb(0, 122, 204)
            _form.Opacity = 0.5
            Place(Rectangle.Empty)
            _form.Show(False)
        End Sub

        Protected Overrides Sub OnShow()
            If SameAsOldValue Then Return
            If Not FloatWindowBounds.IsEmpty Then
                Place(FloatWindowBounds)
            ElseIf TypeOf DockTo Is DockPanel Then
                Place(PanelTarget(DirectCast(DockTo, DockPanel), Dock, ContentIndex <> 0))
            ElseIf TypeOf DockTo Is DockPane Then
                Place(PaneTarget(DirectCast(DockTo, DockPane), Dock))
            Else
                Place(Rectangle.Empty)
            End If
        End Sub

        Protected Overrides Sub OnClose()
            _form.Close()
        End Sub

        ''' <summary>Screen rectangle of an edge of the panel (fullEdge: the whole dock area) or of the document area.</summary>
        Private Shared Function PanelTarget(ByVal panel As DockPanel, ByVal side As DockStyle, ByVal fullEdge As Boolean) As Rectangle
            Dim area As Rectangle = If(fullEdge, panel.DockArea, panel.DocumentWindowBounds)
            If side = DockStyle.Fill Then area = panel.DocumentWindowBounds
            area.Location = panel.PointToScreen(area.Location)
            Select Case side
                Case DockStyle.Top
                    area.Height = panel.GetDockWindowSize(DockState.DockTop)
                Case DockStyle.Bottom
                    Dim h As Integer = panel.GetDockWindowSize(DockState.DockBottom)
                    area = New Rectangle(area.X, area.Bottom - h, area.Width, h)
                Case DockStyle.Left
                    area.Width = panel.GetDockWindowSize(DockState.DockLeft)
                Case DockStyle.Right
                    Dim w As Integer = panel.GetDockWindowSize(DockState.DockRight)
                    area = New Rectangle(area.Right - w, area.Y, w, area.Height)
            End Select
            Return area
        End Function

        ''' <summary>Screen rectangle of a half of the pane, or of the whole pane when joining it as a tab.</summary>
        Private Shared Function PaneTarget(ByVal pane As DockPane, ByVal side As DockStyle) As Rectangle
            Dim area As Rectangle = pane.DisplayingRectangle
            Select Case side
                Case DockStyle.Left
                    area.Width \= 2
                Case DockStyle.Right
                    area.X += area.Width \ 2
                    area.Width -= area.Width \ 2
                Case DockStyle.Top
                    area.Height \= 2
                Case DockStyle.Bottom
                    area.Y += area.Height \ 2
                    area.Height -= area.Height \ 2
            End Select
            area.Location = pane.PointToScreen(area.Location)
            Return area
        End Function

        Private Sub Place(ByVal rect As Rectangle)
            _form.Bounds = rect
            Dim old As Region = _form.Region
            _form.Region = If(rect.IsEmpty, New Region(Rectangle.Empty), Nothing)
            If old IsNot Nothing Then old.Dispose()
        End Sub

    End Class

End Namespace

'===============================================================================
' TabControl.vb
' Compatibility classes for SandDock. Provides the TabControl and TabPage that
' forms place like their WinForms namesakes, with tab images, the SandDock tab
' layouts and tabs painted by a SandDock renderer. Also SandDockLanguage.
'===============================================================================
Namespace TD.SandDock

    ''' <summary>A tab control whose tabs show the pages' TabImage and follow the renderer's colours.</summary>
    Public Class TabControl
        Inherits Windows.Forms.TabControl

        Private ReadOnly _images As New Windows.Forms.ImageList()
        Private _renderer As Rendering.RendererBase
        Private _tabLayout As TabLayout = TabLayout.SingleLineScrollable

        Public Sub New()
            MyBase.New()
            _images.ColorDepth = Windows.Forms.ColorDepth.Depth32Bit
            ImageList = _images
        End Sub

        ''' <summary>The frame drawn around the pages.</summary>
        Public Property BorderStyle As Rendering.BorderStyle

        ''' <summary>Colours of the tabs; Nothing leaves the system look.</summary>
        Public Property Renderer As Rendering.RendererBase
            Get
                Return _renderer
            End Get
            Set(ByVal value As Rendering.RendererBase)
                _renderer = value
                DrawMode = If(value Is Nothing, Windows.Forms.TabDrawMode.Normal, Windows.Forms.TabDrawMode.OwnerDrawFixed)
                Invalidate()
            End Set
        End Property

        Public Property TabLayout As TabLayout
            Get
                Return _tabLayout
            End Get
            Set(ByVal value As TabLayout)
                _tabLayout = value
                Multiline = (value = TabLayout.MultipleLine)
                SizeMode = If(value = TabLayout.SingleLineFixed, Windows.Forms.TabSizeMode.Fixed, Windows.Forms.TabSizeMode.Normal)
                FitTabs()
            End Set
        End Property

        ''' <summary>With a fixed layout the tabs share the width.</summary>
        Private Sub FitTabs()
            If _tabLayout <> TabLayout.SingleLineFixed OrElse TabCount = 0 Then Return
            Dim width As Integer = Math.Max(40, (ClientSize.Width - 4) \ TabCount)
            ItemSize = New Drawing.Size(width, Math.Max(ItemSize.Height, 20))
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            FitTabs()
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As Windows.Forms.ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page As TabPage = TryCast(e.Control, TabPage)
            If page IsNot Nothing Then UpdateTabImage(page)
            FitTabs()
        End Sub

        Protected Overrides Sub OnControlRemoved(ByVal e As Windows.Forms.ControlEventArgs)
            MyBase.OnControlRemoved(e)
            FitTabs()
        End Sub

        ''' <summary>Puts the page's TabImage into the image list and points the page at it.</summary>
        Friend Sub UpdateTabImage(ByVal page As TabPage)
            If page.TabImage Is Nothing Then
                page.ImageIndex = -1
                Return
            End If
            Dim index As Integer = -1
            For i As Integer = 0 To _images.Images.Count - 1
                If _images.Images.Keys(i) = page.ImageKeyName Then index = i
            Next
            If index >= 0 Then _images.Images.RemoveAt(index)
            _images.Images.Add(page.ImageKeyName, page.TabImage)
            page.ImageKey = page.ImageKeyName
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As Windows.Forms.DrawItemEventArgs)
            MyBase.OnDrawItem(e)
            If _renderer Is Nothing OrElse e.Index < 0 OrElse e.Index >= TabCount Then Return
            Dim page As Windows.Forms.TabPage = TabPages(e.Index)
            Dim selected As Boolean = (e.Index = SelectedIndex)
            Using back As New Drawing.SolidBrush(If(selected, _renderer.SelectedTabColor, _renderer.TabColor))
                e.Graphics.FillRectangle(back, e.Bounds)
            End Using
            Dim textBounds As Drawing.Rectangle = e.Bounds
            Dim tdPage As TabPage = TryCast(page, TabPage)
            If tdPage IsNot Nothing AndAlso tdPage.TabImage IsNot Nothing Then
                Dim size As Integer = Math.Min(16, e.Bounds.Height - 2)
                e.Graphics.DrawImage(tdPage.TabImage, e.Bounds.X + 3, e.Bounds.Y + (e.Bounds.Height - size) \ 2, size, size)
                textBounds.X += size + 4
                textBounds.Width -= size + 4
            End If
            Windows.Forms.TextRenderer.DrawText(e.Graphics, page.Text, Font, textBounds, If(selected, _renderer.SelectedTabTextColor, _renderer.TabTextColor),
                Windows.Forms.TextFormatFlags.VerticalCenter Or Windows.Forms.TextFormatFlags.HorizontalCenter Or Windows.Forms.TextFormatFlags.EndEllipsis Or Windows.Forms.TextFormatFlags.SingleLine)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _images.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

    ''' <summary>A page of a SandDock tab control; its TabImage is shown on the tab.</summary>
    Public Class TabPage
        Inherits Windows.Forms.TabPage

        Private Shared _nextKey As Integer
        Private _tabImage As Drawing.Image

        Public Sub New()
            MyBase.New()
            _nextKey += 1
            ImageKeyName = "page" & _nextKey.ToString()
        End Sub

        Public Sub New(ByVal text As String)
            Me.New()
            Me.Text = text
        End Sub

        ''' <summary>Key of this page's image in its tab control's image list.</summary>
        Friend ReadOnly Property ImageKeyName As String

        Public Property TabImage As Drawing.Image
            Get
                Return _tabImage
            End Get
            Set(ByVal value As Drawing.Image)
                _tabImage = value
                Dim owner As TabControl = TryCast(Parent, TabControl)
                If owner IsNot Nothing Then owner.UpdateTabImage(Me)
            End Set
        End Property

    End Class

    ''' <summary>Texts that SandDock shows on its own.</summary>
    Public NotInheritable Class SandDockLanguage

        Private Sub New()
        End Sub

        ''' <summary>Tooltip of the button that makes a window auto-hide.</summary>
        Public Shared Property AutoHideText As String = "Auto Hide"

        ''' <summary>Tooltip of the button that closes a window.</summary>
        Public Shared Property CloseText As String = "Close"

    End Class

End Namespace

Namespace TD.SandDock.Rendering

    ''' <summary>
    ''' Colours a SandDock renderer gives to tabs; a manager passes them on to the dock panel's
    ''' palette, a TabControl paints its tabs with them.
    ''' </summary>
    Public Class RendererBase

        Public Overridable ReadOnly Property BackgroundColor As Drawing.Color
            Get
                Return Drawing.SystemColors.Control
            End Get
        End Property

        Public Overridable ReadOnly Property TabColor As Drawing.Color
            Get
                Return Drawing.SystemColors.Control
            End Get
        End Property

        Public Overridable ReadOnly Property TabTextColor As Drawing.Color
            Get
                Return Drawing.SystemColors.ControlText
            End Get
        End Property

        Public Overridable ReadOnly Property SelectedTabColor As Drawing.Color
            Get
                Return Drawing.SystemColors.Window
            End Get
        End Property

        Public Overridable ReadOnly Property SelectedTabTextColor As Drawing.Color
            Get
                Return Drawing.SystemColors.WindowText
            End Get
        End Property

        ''' <summary>Copies the colours into a dock panel palette.</summary>
        Friend Sub ApplyTo(ByVal palette As WeifenLuo.WinFormsUI.Docking.DockPanelColorPalette)
            palette.MainWindowActive.Background = BackgroundColor
            palette.TabSelectedActive.Background = SelectedTabColor
            palette.TabSelectedActive.Text = SelectedTabTextColor
            palette.TabSelectedInactive.Background = SelectedTabColor
            palette.TabSelectedInactive.Text = SelectedTabTextColor
            palette.TabUnselected.Background = TabColor
            palette.TabUnselected.Text = TabTextColor
            palette.ToolWindowCaptionActive.Background = SelectedTabColor
            palette.ToolWindowCaptionActive.Text = SelectedTabTextColor
            palette.ToolWindowCaptionInactive.Background = TabColor
            palette.ToolWindowCaptionInactive.Text = TabTextColor
            palette.AutoHideStripDefault.Background = TabColor
            palette.AutoHideStripDefault.Text = TabTextColor
        End Sub

    End Class

    ''' <summary>Office 2003 colours: blue surfaces, orange selection.</summary>
    Public Class Office2003Renderer
        Inherits RendererBase

        Public Overrides ReadOnly Property BackgroundColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(195, 218, 249)
            End Get
        End Property

        Public Overrides ReadOnly Property TabColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(158, 190, 245)
            End Get
        End Property

        Public Overrides ReadOnly Property TabTextColor As Drawing.Color
            Get
                Return Drawing.Color.Black
            End Get
        End Property

        Public Overrides ReadOnly Property SelectedTabColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(255, 213, 140)
            End Get
        End Property

        Public Overrides ReadOnly Property SelectedTabTextColor As Drawing.Color
            Get
                Return Drawing.Color.Black
            End Get
        End Property

    End Class

    ''' <summary>Visual Studio .NET 2003 colours: system control colours with white selected tabs.</summary>
    Public Class EverettRenderer
        Inherits RendererBase
    End Class

    ''' <summary>Flat grey colours with a dark selected tab.</summary>
    Public Class MilborneRenderer
        Inherits RendererBase

        Public Overrides ReadOnly Property BackgroundColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(240, 240, 240)
            End Get
        End Property

        Public Overrides ReadOnly Property TabColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(225, 225, 225)
            End Get
        End Property

        Public Overrides ReadOnly Property SelectedTabColor As Drawing.Color
            Get
                Return Drawing.Color.FromArgb(96, 96, 96)
            End Get
        End Property

        Public Overrides ReadOnly Property SelectedTabTextColor As Drawing.Color
            Get
                Return Drawing.Color.White
            End Get
        End Property

    End Class

End Namespace

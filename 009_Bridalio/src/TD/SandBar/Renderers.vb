'===============================================================================
' Renderers.vb
' Compatibility classes for SandBar. Provides IToolBarRenderer and the renderers
' a toolbar, menu bar or status bar can be given (Office 2002, Office 2003,
' Office 2007, Whidbey). Each one paints the bar's ToolStrip through a WinForms
' ToolStripProfessionalRenderer with its own colour table.
'===============================================================================
Namespace TD.SandBar

    ''' <summary>Something that paints SandBar bars.</summary>
    Public Interface IToolBarRenderer
        ''' <summary>The WinForms renderer that paints the bar's strip.</summary>
        ReadOnly Property ToolStripRenderer As Windows.Forms.ToolStripRenderer
    End Interface

    ''' <summary>Base of the Office-style renderers: a professional renderer over a colour table.</summary>
    Public Class OfficeRendererBase
        Implements IToolBarRenderer

        Private _toolStripRenderer As Windows.Forms.ToolStripProfessionalRenderer

        Public ReadOnly Property ToolStripRenderer As Windows.Forms.ToolStripRenderer Implements IToolBarRenderer.ToolStripRenderer
            Get
                If _toolStripRenderer Is Nothing Then
                    _toolStripRenderer = New Windows.Forms.ToolStripProfessionalRenderer(CreateColorTable())
                    _toolStripRenderer.RoundedEdges = RoundedEdges
                End If
                Return _toolStripRenderer
            End Get
        End Property

        ''' <summary>The colours of this look; the base gives the Office 2003 colours.</summary>
        Protected Overridable Function CreateColorTable() As Windows.Forms.ProfessionalColorTable
            Return New Windows.Forms.ProfessionalColorTable()
        End Function

        Protected Overridable ReadOnly Property RoundedEdges As Boolean
            Get
                Return True
            End Get
        End Property

    End Class

    ''' <summary>Office XP look: flat bars in the system colours.</summary>
    Public Class Office2002Renderer
        Inherits OfficeRendererBase

        Protected Overrides Function CreateColorTable() As Windows.Forms.ProfessionalColorTable
            Return New Windows.Forms.ProfessionalColorTable() With {.UseSystemColors = True}
        End Function

        Protected Overrides ReadOnly Property RoundedEdges As Boolean
            Get
                Return False
            End Get
        End Property

    End Class

    ''' <summary>Office 2003 look: blue gradients.</summary>
    Public Class Office2003Renderer
        Inherits OfficeRendererBase
    End Class

    ''' <summary>Office 2007 look: pale blue bars with amber highlights.</summary>
    Public Class Office2007Renderer
        Inherits OfficeRendererBase

        Protected Overrides Function CreateColorTable() As Windows.Forms.ProfessionalColorTable
            Return New RendererColorTable(Drawing.Color.FromArgb(227, 239, 255), Drawing.Color.FromArgb(218, 234, 255), Drawing.Color.FromArgb(177, 211, 255),
                                          Drawing.Color.FromArgb(191, 219, 255), Drawing.Color.FromArgb(255, 231, 162), Drawing.Color.FromArgb(255, 189, 105),
                                          Drawing.Color.FromArgb(111, 157, 217))
        End Function

    End Class

    ''' <summary>Visual Studio 2005 look: light grey-beige bars with blue highlights.</summary>
    Public Class WhidbeyRenderer
        Inherits OfficeRendererBase

        Protected Overrides Function CreateColorTable() As Windows.Forms.ProfessionalColorTable
            Return New RendererColorTable(Drawing.Color.FromArgb(250, 250, 253), Drawing.Color.FromArgb(235, 233, 237), Drawing.Color.FromArgb(213, 210, 202),
                                          Drawing.Color.FromArgb(229, 229, 215), Drawing.Color.FromArgb(193, 210, 238), Drawing.Color.FromArgb(152, 181, 226),
                                          Drawing.Color.FromArgb(49, 106, 197))
        End Function

        Protected Overrides ReadOnly Property RoundedEdges As Boolean
            Get
                Return False
            End Get
        End Property

    End Class

    ''' <summary>A colour table made from a few colours: bar gradient, menu strip, highlight and border.</summary>
    Public Class RendererColorTable
        Inherits Windows.Forms.ProfessionalColorTable

        Private ReadOnly _barBegin As Drawing.Color
        Private ReadOnly _barMiddle As Drawing.Color
        Private ReadOnly _barEnd As Drawing.Color
        Private ReadOnly _menuStrip As Drawing.Color
        Private ReadOnly _selected As Drawing.Color
        Private ReadOnly _pressed As Drawing.Color
        Private ReadOnly _border As Drawing.Color

        Public Sub New(ByVal barBegin As Drawing.Color, ByVal barMiddle As Drawing.Color, ByVal barEnd As Drawing.Color, ByVal menuStrip As Drawing.Color,
                       ByVal selected As Drawing.Color, ByVal pressed As Drawing.Color, ByVal border As Drawing.Color)
            _barBegin = barBegin
            _barMiddle = barMiddle
            _barEnd = barEnd
            _menuStrip = menuStrip
            _selected = selected
            _pressed = pressed
            _border = border
        End Sub

        Public Overrides ReadOnly Property ToolStripGradientBegin As Drawing.Color
            Get
                Return _barBegin
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripGradientMiddle As Drawing.Color
            Get
                Return _barMiddle
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripGradientEnd As Drawing.Color
            Get
                Return _barEnd
            End Get
        End Property

        Public Overrides ReadOnly Property MenuStripGradientBegin As Drawing.Color
            Get
                Return _menuStrip
            End Get
        End Property

        Public Overrides ReadOnly Property MenuStripGradientEnd As Drawing.Color
            Get
                Return _menuStrip
            End Get
        End Property

        Public Overrides ReadOnly Property StatusStripGradientBegin As Drawing.Color
            Get
                Return _menuStrip
            End Get
        End Property

        Public Overrides ReadOnly Property StatusStripGradientEnd As Drawing.Color
            Get
                Return _barEnd
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripPanelGradientBegin As Drawing.Color
            Get
                Return _menuStrip
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripPanelGradientEnd As Drawing.Color
            Get
                Return _menuStrip
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonSelectedGradientBegin As Drawing.Color
            Get
                Return _selected
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonSelectedGradientMiddle As Drawing.Color
            Get
                Return _selected
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonSelectedGradientEnd As Drawing.Color
            Get
                Return _selected
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonSelectedBorder As Drawing.Color
            Get
                Return _border
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonPressedGradientBegin As Drawing.Color
            Get
                Return _pressed
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonPressedGradientMiddle As Drawing.Color
            Get
                Return _pressed
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonPressedGradientEnd As Drawing.Color
            Get
                Return _pressed
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonCheckedGradientBegin As Drawing.Color
            Get
                Return _selected
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonCheckedGradientEnd As Drawing.Color
            Get
                Return _selected
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemSelected As Drawing.Color
            Get
                Return _selected
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Drawing.Color
            Get
                Return _selected
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Drawing.Color
            Get
                Return _selected
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemBorder As Drawing.Color
            Get
                Return _border
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemPressedGradientBegin As Drawing.Color
            Get
                Return _barBegin
            End Get
        End Property

        Public Overrides ReadOnly Property MenuItemPressedGradientEnd As Drawing.Color
            Get
                Return _barEnd
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientBegin As Drawing.Color
            Get
                Return _barBegin
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientMiddle As Drawing.Color
            Get
                Return _barMiddle
            End Get
        End Property

        Public Overrides ReadOnly Property ImageMarginGradientEnd As Drawing.Color
            Get
                Return _barEnd
            End Get
        End Property

        Public Overrides ReadOnly Property ToolStripBorder As Drawing.Color
            Get
                Return _barEnd
            End Get
        End Property

    End Class

End Namespace

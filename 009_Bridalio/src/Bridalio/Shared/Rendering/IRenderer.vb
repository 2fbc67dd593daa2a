Namespace Bridalio.Shared.Rendering
Public Interface IRenderer


    ''' <summary>
    ''' Both draw calls receive a caller-owned Graphics and the bounds to paint, with vertical
    ''' selecting the orientation.
    ''' </summary>
    Sub DrawToolBarBackground(ByVal gfx As Global.System.Drawing.Graphics, ByVal bounds As Global.System.Drawing.Rectangle, ByVal vertical As Boolean, ByVal container As Boolean)

    Sub DrawToolBarSeparator(ByVal gfx As Global.System.Drawing.Graphics, ByVal bounds As Global.System.Drawing.Rectangle, ByVal vertical As Boolean)

End Interface

''' <summary>
''' Lets the IRenderer of an implementer be swapped through a read-write property.
''' </summary>
Public Interface ISupportsRenderer
    Property Renderer As IRenderer
End Interface

End Namespace

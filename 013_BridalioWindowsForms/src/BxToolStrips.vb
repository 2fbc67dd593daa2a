''' <summary>
''' Tool bar in the product's look (BxToolStripRenderer).
''' </summary>
Public Class BxWindowsFormsToolbar
    Inherits ToolStrip

    Public Sub New()
        MyBase.New()
        Renderer = New BxToolStripRenderer()
    End Sub
End Class

''' <summary>
''' Menu bar in the product's look (BxToolStripRenderer).
''' </summary>
Public Class BxWindowsFormsMenubar
    Inherits MenuStrip

    Public Sub New()
        MyBase.New()
        Renderer = New BxToolStripRenderer()
    End Sub
End Class

''' <summary>
''' Context menu in the product's look (BxToolStripRenderer).
''' </summary>
Public Class BxWindowsFormsContextStrip
    Inherits ContextMenuStrip

    Public Sub New()
        MyBase.New()
        Renderer = New BxToolStripRenderer()
    End Sub

    Public Sub New(container As ComponentModel.IContainer)
        MyBase.New(container)
        Renderer = New BxToolStripRenderer()
    End Sub
End Class

''' <summary>
''' Context menu of the product's editors (BxToolStripRenderer).
''' </summary>
Public Class BxContextMenu
    Inherits ContextMenuStrip

    Public Sub New()
        MyBase.New()
        Renderer = New BxToolStripRenderer()
    End Sub

    Public Sub New(container As ComponentModel.IContainer)
        MyBase.New(container)
        Renderer = New BxToolStripRenderer()
    End Sub
End Class

''' <summary>
''' The product's tool strip look: warm light bars with sand-coloured highlights, matching the
''' light dock theme.
''' </summary>
Public Class BxToolStripRenderer
    Inherits ToolStripProfessionalRenderer

    Public Sub New()
        MyBase.New(New BxToolStripColorTable())
        RoundedEdges = False
    End Sub
End Class

''' <summary>
''' Colours of BxToolStripRenderer.
''' </summary>
Friend Class BxToolStripColorTable
    Inherits ProfessionalColorTable

    Private Shared ReadOnly BarLight As Color = Color.FromArgb(252, 249, 243)
    Private Shared ReadOnly BarMiddle As Color = Color.FromArgb(245, 239, 225)
    Private Shared ReadOnly BarDark As Color = Color.FromArgb(236, 225, 201)
    Private Shared ReadOnly Border As Color = Color.FromArgb(212, 202, 181)
    Private Shared ReadOnly Hot As Color = Color.FromArgb(255, 231, 162)
    Private Shared ReadOnly HotBorder As Color = Color.FromArgb(196, 177, 118)
    Private Shared ReadOnly Pressed As Color = Color.FromArgb(255, 205, 110)

    Public Overrides ReadOnly Property ToolStripGradientBegin As Color
        Get
            Return BarLight
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientMiddle As Color
        Get
            Return BarMiddle
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripGradientEnd As Color
        Get
            Return BarDark
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripBorder As Color
        Get
            Return Border
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientBegin As Color
        Get
            Return BarLight
        End Get
    End Property
    Public Overrides ReadOnly Property MenuStripGradientEnd As Color
        Get
            Return BarMiddle
        End Get
    End Property
    Public Overrides ReadOnly Property ToolStripDropDownBackground As Color
        Get
            Return BarLight
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientBegin As Color
        Get
            Return BarLight
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientMiddle As Color
        Get
            Return BarMiddle
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientEnd As Color
        Get
            Return BarDark
        End Get
    End Property
    Public Overrides ReadOnly Property MenuBorder As Color
        Get
            Return Border
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemBorder As Color
        Get
            Return HotBorder
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemSelected As Color
        Get
            Return Hot
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin As Color
        Get
            Return Hot
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd As Color
        Get
            Return Hot
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemPressedGradientBegin As Color
        Get
            Return BarMiddle
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemPressedGradientEnd As Color
        Get
            Return BarDark
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedGradientBegin As Color
        Get
            Return Hot
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle As Color
        Get
            Return Hot
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedGradientEnd As Color
        Get
            Return Hot
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonSelectedBorder As Color
        Get
            Return HotBorder
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedGradientBegin As Color
        Get
            Return Pressed
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedGradientMiddle As Color
        Get
            Return Pressed
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonPressedGradientEnd As Color
        Get
            Return Pressed
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedGradientBegin As Color
        Get
            Return Pressed
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedGradientMiddle As Color
        Get
            Return Pressed
        End Get
    End Property
    Public Overrides ReadOnly Property ButtonCheckedGradientEnd As Color
        Get
            Return Pressed
        End Get
    End Property
    Public Overrides ReadOnly Property SeparatorDark As Color
        Get
            Return Border
        End Get
    End Property
End Class

''' <summary>
''' Renderer of the mode bar, the vertical tool bar whose buttons switch the program's mode: a
''' flat bar, the checked mode's button drawn as a lit tab with a bar at its outer edge.
''' </summary>
Public Class BxProgExpressModebarRenderer
    Inherits ToolStripProfessionalRenderer

    Private Shared ReadOnly BarBack As Color = Color.FromArgb(245, 239, 225)
    Private Shared ReadOnly Lit As Color = Color.FromArgb(255, 231, 162)
    Private Shared ReadOnly Marker As Color = Color.FromArgb(230, 150, 30)

    Public Sub New()
        MyBase.New(New BxToolStripColorTable())
        RoundedEdges = False
    End Sub

    Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
        Using b As New SolidBrush(BarBack)
            e.Graphics.FillRectangle(b, e.AffectedBounds)
        End Using
    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
        Using p As New Pen(Color.FromArgb(212, 202, 181))
            Dim r = e.ToolStrip.ClientRectangle
            If e.ToolStrip.RightToLeft = RightToLeft.Yes Then
                e.Graphics.DrawLine(p, r.Left, r.Top, r.Left, r.Bottom)
            Else
                e.Graphics.DrawLine(p, r.Right - 1, r.Top, r.Right - 1, r.Bottom)
            End If
        End Using
    End Sub

    Protected Overrides Sub OnRenderButtonBackground(e As ToolStripItemRenderEventArgs)
        Dim button = TryCast(e.Item, ToolStripButton)
        Dim bounds As New Rectangle(Point.Empty, e.Item.Size)
        If button IsNot Nothing AndAlso button.Checked Then
            Using b As New SolidBrush(Lit), m As New SolidBrush(Marker)
                e.Graphics.FillRectangle(b, bounds)
                e.Graphics.FillRectangle(m, New Rectangle(0, 0, 4, bounds.Height))
            End Using
        ElseIf e.Item.Selected OrElse e.Item.Pressed Then
            Using b As New SolidBrush(Color.FromArgb(120, Lit))
                e.Graphics.FillRectangle(b, bounds)
            End Using
        End If
    End Sub
End Class

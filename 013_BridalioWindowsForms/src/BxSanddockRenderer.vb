Imports System.Drawing

''' <summary>
''' The product's own dock window look: warm light background, white selected tabs.
''' </summary>
Public Class BxSanddockRenderer
    Inherits TD.SandDock.Rendering.RendererBase

    Public Overrides ReadOnly Property BackgroundColor As Color
        Get
            Return Color.FromArgb(252, 249, 243)
        End Get
    End Property

    Public Overrides ReadOnly Property TabColor As Color
        Get
            Return Color.FromArgb(236, 225, 201)
        End Get
    End Property

    Public Overrides ReadOnly Property TabTextColor As Color
        Get
            Return Color.FromArgb(115, 115, 115)
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedTabColor As Color
        Get
            Return Color.White
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedTabTextColor As Color
        Get
            Return Color.Black
        End Get
    End Property

End Class

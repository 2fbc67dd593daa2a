Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The product's own toolbar look: warm light bars with sand-coloured highlights, matching the
''' light dock theme.
''' </summary>
Public Class BxSandbarRenderer
    Inherits TD.SandBar.OfficeRendererBase

    Protected Overrides Function CreateColorTable() As ProfessionalColorTable
        Return New TD.SandBar.RendererColorTable(Color.FromArgb(252, 249, 243), Color.FromArgb(245, 239, 225), Color.FromArgb(236, 225, 201),
                                                 Color.FromArgb(252, 249, 243), Color.FromArgb(245, 239, 225), Color.FromArgb(236, 226, 202),
                                                 Color.FromArgb(212, 202, 181))
    End Function

    Protected Overrides ReadOnly Property RoundedEdges As Boolean
        Get
            Return False
        End Get
    End Property

End Class

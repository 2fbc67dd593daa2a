' The flag images of LanguageImages.resx.
Friend NotInheritable Class LanguageImages

    Private Shared _resourceManager As Global.System.Resources.ResourceManager

    Private Sub New()
    End Sub

    Friend Shared ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
        Get
            If _resourceManager Is Nothing Then
                _resourceManager = New Global.System.Resources.ResourceManager("Bridalio.Localizer.LanguageImages", GetType(LanguageImages).Assembly)
            End If
            Return _resourceManager
        End Get
    End Property

    ''' <summary>A 24 x 16 flag (a blank placeholder).</summary>
    Friend Shared ReadOnly Property Flag24 As Global.System.Drawing.Bitmap
        Get
            Return CType(ResourceManager.GetObject("Flag24"), Global.System.Drawing.Bitmap)
        End Get
    End Property

End Class

Namespace Bridalio.Progstudio

  Public MustInherit Class AbstractConverter

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Receives every file of a conversion at once, so a step can work across files.
    ''' </summary>
    Public MustOverride Sub ConvertAllContents(ByVal contents As FileContentCollection)

  End Class

End Namespace

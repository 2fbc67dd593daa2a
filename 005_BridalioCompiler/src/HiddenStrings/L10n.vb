''' <summary>
''' Stands in for the compiler's localized texts, fetched by key (L10n.Str("intKeyword")). The
''' texts are not part of the sources, so each key gives a neutral marker of itself, e.g.
''' "[intKeyword]", never the text.
''' </summary>
Friend NotInheritable Class L10n

    Private Sub New()
    End Sub

    Friend Shared Function Str(ByVal key As String) As String
        Return "[" & key & "]"
    End Function

End Class

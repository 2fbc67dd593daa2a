Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The hidden strings the find strategies fetch by name (DGS). Their texts are not in the
    ''' repository, so each name gives a neutral marker of itself. The names are those of regular
    ''' expressions, so the marker is written as a regular-expression comment, "(?#name)": as a
    ''' pattern it matches only the empty string, so replacing its matches changes nothing.
    ''' </summary>
    Public Module NamedHiddenStrings

        Public Function DGS(ByVal name As String) As String
            Return "(?#" & name & ")"
        End Function

    End Module

End Namespace

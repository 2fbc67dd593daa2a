''' <summary>
''' Stands in for the string tables the code fetches by number (Strings.GetString(n),
''' Strings.Messages.sgRvRtViV8(n)). The tables themselves are not part of the sources, so each
''' call returns a neutral marker of the index, e.g. "[4966]", never the text.
''' </summary>
Friend NotInheritable Class Strings

    Private Sub New()
    End Sub

    Friend Shared Function GetString(ByVal index As Integer) As String
        Return "[" & index.ToString(Globalization.CultureInfo.InvariantCulture) & "]"
    End Function

    Friend NotInheritable Class Messages

        Private Sub New()
        End Sub

        Friend Shared Function sgRvRtViV8(ByVal index As Integer) As String
            Return Strings.GetString(index)
        End Function

    End Class

End Class

''' <summary>
''' Stands in for the string table that the code fetches by number (uPDswgOf(n)). The table is not
''' part of the sources, so each call returns a neutral marker of the index, e.g. "[4118]", never
''' the text.
''' </summary>
Friend Module HiddenStrings

    Friend Function uPDswgOf(ByVal index As Integer) As String
        Return "[" & index.ToString(System.Globalization.CultureInfo.InvariantCulture) & "]"
    End Function

End Module

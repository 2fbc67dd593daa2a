Namespace Bridalio.[Shared]
''' <summary>
''' String helpers.
''' </summary>
Public Class BxStringUtility

    ''' <summary>
    ''' baseName when no entry of names equals it (ignoring case), otherwise baseName followed by
    ''' the smallest number from 1 on that gives a free name, e.g. "System1".
    ''' </summary>
    Public Shared Function GetNextFreeName(ByVal names As IEnumerable(Of String), ByVal baseName As String) As String
        Dim used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        If names IsNot Nothing Then
            For Each n As String In names
                If n IsNot Nothing Then used.Add(n)
            Next
        End If
        If Not used.Contains(baseName) Then Return baseName
        Dim i As Integer = 1
        Do While used.Contains(baseName & i.ToString())
            i += 1
        Loop
        Return baseName & i.ToString()
    End Function

End Class
End Namespace

''' <summary>
''' The hidden string table MethodType reads its sequence column names from. Its texts are not in
''' the sources: T(n) gives the marker "[n]".
''' </summary>
Friend NotInheritable Class ResourceTable
    Private Sub New()
    End Sub

    Public Shared Function T(index As Integer) As String
        Return "[" & index.ToString(Globalization.CultureInfo.InvariantCulture) & "]"
    End Function
End Class

Imports System.Globalization

Namespace StringTable

    ''' <summary>
    ''' The hidden string table that the main window's designer, the Generator and the external tool
    ''' menu items read by number. Its texts are not in the repository, so every number gives a
    ''' neutral marker of itself, "[n]". The designer builds the Guid of each dock window and tool
    ''' bar from such a string: for those numbers the marker is written in the form of a Guid
    ''' ("00000000-0000-0000-0000-0000000n"), so that each window still gets its own Guid.
    ''' </summary>
    Public NotInheritable Class StringTable

        Private Shared ReadOnly GuidIndices As New HashSet(Of Integer)(New Integer() {32152, 32272, 32404, 32528, 32676, 32860, 33048, 33264, 33414, 33612, 33810, 33932, 34076, 34196, 34318, 34440, 34562, 34672, 34784, 34898, 35006, 39698, 40442, 40890, 41216})

        Private Sub New()
        End Sub

        Public Shared Function GetString(ByVal index As Integer) As String
            If GuidIndices.Contains(index) Then Return "00000000-0000-0000-0000-" & index.ToString("D12", CultureInfo.InvariantCulture)
            Return "[" & index.ToString(CultureInfo.InvariantCulture) & "]"
        End Function

        Public Shared Function TwDuQa6R2s(ByVal index As Integer) As String
            Return GetString(index)
        End Function

    End Class

End Namespace

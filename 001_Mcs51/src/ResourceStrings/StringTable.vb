Imports System.Globalization

Namespace ResourceStrings
    ''' <summary>
    ''' The string table the code reads its hidden texts from by number. The table itself is not
    ''' in the repository, so each entry reads as a neutral marker of its index, e.g. "[15668]".
    ''' </summary>
    Friend NotInheritable Class StringTable
        Private Sub New()
        End Sub

        Public Shared Function GetString(ByVal index As Integer) As String
            Return "[" & index.ToString(CultureInfo.InvariantCulture) & "]"
        End Function

        Public Shared Function BtLA6NloY6(ByVal index As Integer) As String
            Return GetString(index)
        End Function
    End Class
End Namespace

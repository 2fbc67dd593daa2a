Namespace TypeConverter
    Public Class StringConverter

        Public Shared Function Extract(ByVal value As String) As String

            Return value

        End Function

        Public Shared Function ToDBString(ByVal value As String) As String

            ' Nothing is stored as "", so reading it back gives "" rather than Nothing.
            If value Is Nothing Then
                Return ""
            Else
                Return value
            End If

        End Function

    End Class
End Namespace

Namespace TypeConverter
    Public Class SizeConverter

        Public Shared Function Extract(ByVal value As String) As Size

            Dim ret As Size = Size.Empty

            Dim parts() As String = Split(value, ";")
            ' Needs exactly "Width;Height"; any other part count gives Size.Empty, and an
            ' unparsable part stays 0.
            If (parts.Length = 2) Then
                Integer.TryParse(parts(0), ret.Width)
                Integer.TryParse(parts(1), ret.Height)
            End If

            Return ret

        End Function

        Public Shared Function ToDBString(ByVal value As Size) As String

            Return Join(New Object() {value.Width, value.Height}, ";")

        End Function

    End Class
End Namespace

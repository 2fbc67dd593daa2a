Namespace TypeConverter
    Public Class RectangleConverter

        Public Shared Function Extract(ByVal value As String) As Rectangle

            Dim ret As Rectangle = Rectangle.Empty

            Dim parts() As String = Split(value, ";")
            ' Needs exactly four parts in X;Y;Width;Height order; otherwise Rectangle.Empty. An
            ' unparsable part stays 0.
            If (parts.Length = 4) Then
                Integer.TryParse(parts(0), ret.X)
                Integer.TryParse(parts(1), ret.Y)
                Integer.TryParse(parts(2), ret.Width)
                Integer.TryParse(parts(3), ret.Height)
            End If

            Return ret

        End Function

        Public Shared Function ToDBString(ByVal value As Rectangle) As String

            ' Same order Extract reads, e.g. "10;20;300;200".
            Return Join(New Object() {value.X, value.Y, value.Width, value.Height}, ";")

        End Function

    End Class
End Namespace

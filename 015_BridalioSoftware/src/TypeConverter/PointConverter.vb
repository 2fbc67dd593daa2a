Namespace TypeConverter
    Public Class PointConverter

        Public Shared Function Extract(ByVal value As String) As Point

            Dim ret As Point = Point.Empty

            Dim parts() As String = Split(value, ";")
            ' Anything but exactly two parts gives Point.Empty; a part that fails to parse stays
            ' 0, so "5;x" gives (5,0).
            If (parts.Length = 2) Then
                Integer.TryParse(parts(0), ret.X)
                Integer.TryParse(parts(1), ret.Y)
            End If

            Return ret

        End Function

        Public Shared Function ToDBString(ByVal value As Point) As String

            ' Writes "X;Y", the form Extract reads back.
            Return Join(New Object() {value.X, value.Y}, ";")

        End Function

    End Class
End Namespace

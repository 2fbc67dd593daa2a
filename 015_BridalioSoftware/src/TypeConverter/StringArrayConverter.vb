Namespace TypeConverter
    Public Class StringArrayConverter

        Public Shared Function Extract(ByVal value As String) As String()

            ' A ";" inside an item is stored as "{59}" and restored here. An empty string gives
            ' one empty item.
            Dim arrValue() As String = Split(value, ";")
            For i As Integer = 0 To arrValue.Length - 1
                arrValue(i) = arrValue(i).Replace("{59}", ";")
            Next

            Return arrValue

        End Function

        Public Shared Function ToDBString(ByVal value() As String) As String

            ' Works on a copy so the caller's array keeps its semicolons.
            Dim arrValue() As String = CType(value.Clone, String())
            For i As Integer = 0 To value.Length - 1
                arrValue(i) = arrValue(i).Replace(";", "{59}")
            Next

            If arrValue.Length > 0 Then
                Return Join(arrValue, ";")
            Else
                Return ""
            End If

        End Function

    End Class
End Namespace

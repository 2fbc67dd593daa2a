Namespace TypeConverter
    Public Class IntegerArrayConverter

        Public Shared Function Extract(ByVal value As String) As Integer()

            Dim arrValue() As String = Split(value, ";")
            ' One element per ";"-terminated part; the empty part after the trailing ";" is skipped.
            Dim count As Integer = arrValue.Length
            If count > 0 AndAlso arrValue(count - 1) = "" Then count -= 1
            Dim ret(count - 1) As Integer

            For i As Integer = 0 To count - 1
                Dim val As String = arrValue(i).Replace("{59}", ";")
                ret(i) = CInt(Bridalio.[Shared].Number.BxValPlus(val))
            Next

            Return ret

        End Function

        Public Shared Function ToDBString(ByVal value() As Integer) As String

            Dim ret As String = ""

            For i As Integer = 0 To value.Length - 1
                ' Every value is followed by ";", e.g. {1,2} becomes "1;2;"; an empty array gives
                ' "".
                ret &= value(i) & ";"
            Next

            Return ret

        End Function

    End Class
End Namespace

Namespace TypeConverter
    Public Class IntegerConverter

        ''' <summary>
        ''' Reads the number the way IntegerArrayConverter reads each element, so hex text such as
        ''' "1Fh" is taken as well as "31".
        ''' </summary>
        Public Shared Function Extract(ByVal value As String) As Integer

            Return CInt(Bridalio.[Shared].Number.BxValPlus(value))

        End Function

        Public Shared Function ToDBString(ByVal value As Integer) As String

            Return value.ToString(System.Globalization.CultureInfo.InvariantCulture)

        End Function

    End Class
End Namespace

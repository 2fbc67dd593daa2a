Namespace TypeConverter
    Public Class WindowStateConverter

        Public Shared Function Extract(ByVal value As String) As System.Windows.Forms.FormWindowState

            Dim ret As System.Windows.Forms.FormWindowState = System.Windows.Forms.FormWindowState.Normal

            ' Null, empty or unknown text throws and falls back to Normal; numeric text such as
            ' "2" also parses.
            Try
                ret = CType([Enum].Parse(GetType(System.Windows.Forms.FormWindowState), value), System.Windows.Forms.FormWindowState)
            Catch ex As Exception
            End Try

            Return ret

        End Function

        Public Shared Function ToDBString(ByVal value As System.Windows.Forms.FormWindowState) As String

            ' Stores the member name, e.g. "Maximized", which Extract parses back.
            Return [Enum].GetName(GetType(System.Windows.Forms.FormWindowState), value)

        End Function

    End Class
End Namespace

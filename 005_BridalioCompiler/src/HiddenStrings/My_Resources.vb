Namespace Globalization

    ''' <summary>
    ''' Stands in for the compiler's localized resource texts, which are not part of the sources.
    ''' Each property returns a neutral marker of its name, never the text.
    ''' </summary>
    Friend NotInheritable Class My_Resources

        Private Sub New()
        End Sub

        Friend Shared ReadOnly Property UnknownFunctionValue As String
            Get
                Return "[UnknownFunctionValue]"
            End Get
        End Property

    End Class

End Namespace

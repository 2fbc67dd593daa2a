Imports System.Globalization

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The translation table that the watch rows read by number. Its texts are not in the
    ''' repository, so every number gives a neutral marker of itself, "[n]".
    ''' </summary>
    Friend NotInheritable Class BxTranslation

        Private Sub New()
        End Sub

        Public Shared Function GetString(ByVal index As Integer) As String
            Return "[" & index.ToString(CultureInfo.InvariantCulture) & "]"
        End Function

    End Class

End Namespace

Namespace My.Resources

    ''' <summary>
    ''' The language resources of the watch lists. Their texts are not in the repository, so each
    ''' gives a neutral marker of its name (keeping the format item its callers fill in).
    ''' </summary>
    Friend NotInheritable Class Language

        Private Sub New()
        End Sub

        Friend Shared ReadOnly Property DebugExtendedWatch_RegisterViewer() As String
            Get
                Return "[DebugExtendedWatch_RegisterViewer {0}]"
            End Get
        End Property

    End Class

End Namespace

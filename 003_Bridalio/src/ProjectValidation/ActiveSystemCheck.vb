Imports Bridalio.Progstudio

Namespace ProjectValidation

    Friend NotInheritable Class ActiveSystemCheck

        Private Sub New()
        End Sub

        Public Shared Function HasActiveSystem(ByVal progStudio As BxProgStudio) As Boolean

            ' False when no project is loaded or it has no active system; progStudio must not be
            ' Nothing.
            If progStudio.Projectmanager1.Project Is Nothing OrElse _
               progStudio.Projectmanager1.Project.GetActiveSystem Is Nothing Then
                Return False
            End If

            Return True
        End Function
    End Class

End Namespace

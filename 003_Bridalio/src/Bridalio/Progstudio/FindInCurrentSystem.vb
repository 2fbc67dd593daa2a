Imports Bridalio.Shared


Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Strategy to search in the source of the current system.
    ''' </summary>
    ''' <remarks>
    ''' If no project is loaded, nothing will be searched.
    ''' </remarks>
    Public Class FindInCurrentSystem
        Inherits FindMultifileStrategyBase

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
        End Sub

        Public Overloads Overrides Function Find(ByVal options As BxFindReplaceOptions) As BxFindReplaceResult
            Dim result As BxFindReplaceResult = BxFindReplaceResult.Successless

            ' Both checks are needed because GetSystemToProcess falls back to Project(0); without
            ' a project or a system, nothing is searched.
            If psReference.Projectmanager1.Project IsNot Nothing AndAlso psReference.Projectmanager1.Project.SystemCount > 0 Then
                Dim sys As Systemnode = GetSystemToProcess()
                result = DoMultifileSearch(options, sys.GetAllFiles())
            End If

            Return result
        End Function

        ''' <summary>
        ''' The selected system wins; otherwise the first system of the project is used.
        ''' </summary>
        Private Function GetSystemToProcess() As Systemnode
            Dim result As Systemnode = psReference.Projectmanager1.Project(0)
            If psReference.Projectmanager1.SelectedSystem IsNot Nothing Then result = psReference.Projectmanager1.SelectedSystem
            Return result
        End Function
    End Class
End Namespace

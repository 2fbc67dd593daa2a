Imports Bridalio.Shared

Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Strategy to search in the source of the current project.
    ''' </summary>
    ''' <remarks>
    ''' If no project is loaded, nothing will be searched.
    ''' </remarks>
    Public Class FindInCurrentProject
        Inherits FindMultifileStrategyBase

        Public Sub New(ByVal ide As BxProgStudio)
            MyBase.New(ide)
        End Sub

        ''' <summary>
        ''' The selected system is ignored here; the file list spans the whole project.
        ''' </summary>
        Public Overloads Overrides Function Find(ByVal options As BxFindReplaceOptions) As BxFindReplaceResult
            If psReference.Projectmanager1.Project Is Nothing Then Return BxFindReplaceResult.Successless
            Return DoMultifileSearch(options, psReference.Projectmanager1.Project.GetAllFiles())
        End Function
    End Class
End Namespace

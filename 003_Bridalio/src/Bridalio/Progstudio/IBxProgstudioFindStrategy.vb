Imports Bridalio.Shared

Namespace Bridalio.Progstudio

Public Class FindInCurrentDocument
    Implements IBxProgstudioFindStrategy
    Private ReadOnly programStudio As BxProgStudio

    Public Function Find(ByVal options As Bridalio.Shared.BxFindReplaceOptions) As Bridalio.Shared.BxFindReplaceResult Implements Bridalio.Progstudio.IBxProgstudioFindStrategy.Find
        Dim editor As IEditor = Me.programStudio.EditorInfo.ActiveEditor
        ' Successless is returned when no editor is active.
        Dim result As BxFindReplaceResult = BxFindReplaceResult.Successless

        If editor Is Nothing Then Return result
        result = editor.SearchInterface.Find(options)

        ' On success the match is selected, and its length comes from result.Text. Text must
        ' therefore be non-null whenever Success is true.
        If result.Success Then
            editor.SelectText(result.Offset, result.Text.Length)
        End If

        Return result
    End Function

    Public Sub New(ByVal ide As BxProgStudio)
        Me.programStudio = ide
    End Sub
End Class

Public MustInherit Class FindStrategyBase
    Implements IBxProgstudioFindStrategy
    Protected ReadOnly psReference As BxProgStudio

    Public MustOverride Function Find(ByVal options As BxFindReplaceOptions) As BxFindReplaceResult Implements IBxProgstudioFindStrategy.Find

    Public Sub New(ByVal psReference As BxProgStudio)
        Me.psReference = psReference
    End Sub
End Class
End Namespace

Option Explicit On
Imports Bridalio.Shared
Imports Bridalio.Progstudio.BxSourceEditor
Namespace Bridalio.Progstudio
Public Class FindCommand
    Inherits BxAbstractProgStudioCommand
    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)
    End Sub

    Public Overrides Sub Execute()

        If ProgStudio.SearchDialog.Owner Is Nothing Then
            ProgStudio.SearchDialog.Owner = ProgStudio
        End If

        Dim bxEditor As IEditor = ProgStudio.EditorInfo.ActiveEditor

        ' An empty selection keeps the previous search text.
        If bxEditor IsNot Nothing AndAlso Not String.IsNullOrEmpty(bxEditor.SelectedText) Then
            ProgStudio.SearchDialog.SearchText = bxEditor.SelectedText
        End If

        ' The size adjustment runs only when the dialog is about to appear, not when it is already
        ' shown.
        If Not ProgStudio.SearchDialog.Visible Then
            ProgStudio.SearchDialog.SizeDependingOptionChanged()
        End If

        ProgStudio.SearchDialog.Visible = True
        ProgStudio.SearchDialog.Activate()
        ProgStudio.SearchDialog.ActivateSearchbox()

    End Sub

End Class


End Namespace

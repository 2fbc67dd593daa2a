Option Explicit On
Namespace Bridalio.Progstudio
Public Class CollapseAllOutlineingCommand
    Inherits BxAbstractProgStudioCommand
    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)
    End Sub
    Public Overrides Sub Execute()

        ' Gives the search dialog the main window as owner on first use, so it stays above that
        ' window.
        If ProgStudio.SearchDialog.Owner Is Nothing Then
            ProgStudio.SearchDialog.Owner = ProgStudio
        End If

        ' Does nothing when no source editor is active.
        Dim editor As BxSourceEditor = ProgStudio.EditorInfo.ActiveSourceEditor
        If editor IsNot Nothing Then
            editor.CollapseAllOutlining()
        End If
    End Sub
End Class

Public Class ExpandAllOutlineingCommand
    Inherits BxAbstractProgStudioCommand
    Public Sub New(ByVal owner As BxProgStudio)
        MyBase.New(owner)
    End Sub
    Public Overrides Sub Execute()

        If ProgStudio.SearchDialog.Owner Is Nothing Then
            ProgStudio.SearchDialog.Owner = ProgStudio
        End If

        Dim editor As BxSourceEditor = ProgStudio.EditorInfo.ActiveSourceEditor
        If editor IsNot Nothing Then
            editor.ExpandAllOutlining()
        End If
    End Sub
End Class
End Namespace

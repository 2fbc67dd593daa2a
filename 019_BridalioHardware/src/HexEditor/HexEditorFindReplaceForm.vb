' Minimal form of the hex editor's find and replace dialog (issue 14 completes it with ByteSearcher).

''' <summary>The find and replace dialog of a hex editor; one instance per editor.</summary>
Public Class HexEditorFindReplaceForm
    Inherits Form

    Private Shared ReadOnly mInstances As New Dictionary(Of BxHexeditor, HexEditorFindReplaceForm)
    Private ReadOnly mEditor As BxHexeditor

    Public ReadOnly txtSearch As New TextBox With {.Dock = DockStyle.Top}

    Private Sub New(editor As BxHexeditor)
        mEditor = editor
        Text = "Find"
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ClientSize = New Size(320, 40)
        Controls.Add(txtSearch)
    End Sub

    Public Shared Function GetInstance(editor As BxHexeditor) As HexEditorFindReplaceForm
        Dim form As HexEditorFindReplaceForm = Nothing
        If editor Is Nothing Then editor = New BxHexeditor()
        If Not mInstances.TryGetValue(editor, form) OrElse form.IsDisposed Then
            form = New HexEditorFindReplaceForm(editor)
            mInstances(editor) = form
        End If
        Return form
    End Function

    ''' <summary>The editor's caret moved: a search starts from there.</summary>
    Public Sub HexeditorCaretMove()
    End Sub

End Class

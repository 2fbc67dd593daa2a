Namespace Bridalio.Progstudio
Public NotInheritable Class SharedMenuFunctions
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Checks run in order and the first type match wins. A TextBoxBase or ComboBox that also
    ''' implements ISupportsEdit takes the earlier branch. Nothing and unmatched controls are
    ''' ignored.
    ''' </summary>
    Public Shared Sub DoClipboardAction(ctl As System.Windows.Forms.Control, ByVal action As EditAction)
        If ctl Is Nothing Then Exit Sub

        Dim tb As System.Windows.Forms.TextBoxBase = TryCast(ctl, System.Windows.Forms.TextBoxBase)
        If tb IsNot Nothing Then
            ClipboardTextbox(tb, action)
            Exit Sub
        End If

        ' A SyntaxEditor is not edited directly; the action goes to its parent. This repeats
        ' upward until some branch matches or the parent is Nothing.
        Dim se As ActiproSoftware.SyntaxEditor.SyntaxEditor = TryCast(ctl, ActiproSoftware.SyntaxEditor.SyntaxEditor)
        If se IsNot Nothing Then
            DoClipboardAction(ctl.Parent, action)
            Exit Sub
        End If

        Dim cb As System.Windows.Forms.ComboBox = TryCast(ctl, System.Windows.Forms.ComboBox)
        If cb IsNot Nothing Then
            ClipboardCombobox(cb, action)
            Exit Sub
        End If

        Dim ed As Bridalio.Shared.ISupportsEdit = TryCast(ctl, Bridalio.Shared.ISupportsEdit)
        If ed IsNot Nothing Then
            ClipboardSupportsEdit(ed, action)
            Exit Sub
        End If

        Dim prj As BxPrjTreeView = TryCast(ctl, BxPrjTreeView)
        If prj IsNot Nothing Then
            ClipboardProject(prj, action)
            Exit Sub
        End If
    End Sub

    Private Shared Sub ClipboardTextbox(ByVal e As System.Windows.Forms.TextBoxBase, ByVal g As EditAction)
        Select Case g
            Case EditAction.Undo : e.Undo()
            ' Only RichTextBox supports redo; for other text boxes Redo does nothing.
            Case EditAction.Redo
                Dim rtb As System.Windows.Forms.RichTextBox = TryCast(e, System.Windows.Forms.RichTextBox)
                If rtb IsNot Nothing Then rtb.Redo()
            Case EditAction.Cut : e.Cut()
            Case EditAction.Copy : e.Copy()
            Case EditAction.Paste : e.Paste()
            ' Delete clears the selection without touching the clipboard.
            Case EditAction.Delete : e.SelectedText = ""
            Case EditAction.SelectAll : e.SelectAll()
        End Select
    End Sub

    Private Shared Sub ClipboardCombobox(e As System.Windows.Forms.ComboBox, ByVal g As EditAction)
        Select Case g
            ' Undo and clipboard actions reach the combo box as window messages sent to its
            ' handle.
            Case EditAction.Undo : Bridalio.Shared.FormHelper.SendUndoMessage(e.Handle)
            ' Redo is deliberately a no-op for combo boxes.
            Case EditAction.Redo
            Case EditAction.Cut : Bridalio.Shared.FormHelper.SendCutMessage(e.Handle)
            Case EditAction.Copy : Bridalio.Shared.FormHelper.SendCopyMessage(e.Handle)
            Case EditAction.Paste : Bridalio.Shared.FormHelper.SendPasteMessage(e.Handle)
            Case EditAction.Delete : e.SelectedText = ""
            Case EditAction.SelectAll : e.SelectAll()
        End Select
    End Sub

    Private Shared Sub ClipboardProject(ByVal e As System.Windows.Forms.Control, ByVal g As EditAction)
        ' Only a tree whose direct parent is a BxProjectmanager is handled. Undo, Redo and
        ' SelectAll are ignored.
        If e.Parent IsNot Nothing AndAlso TypeOf (e.Parent) Is BxProjectmanager Then
            Dim prj As BxProjectmanager = CType(e.Parent, BxProjectmanager)
            Select Case g
                Case EditAction.Cut : prj.Cut()
                Case EditAction.Copy : prj.Copy()
                Case EditAction.Paste : prj.Paste()
                Case EditAction.Delete : prj.Delete()
            End Select
        End If
    End Sub

    Private Shared Sub ClipboardSupportsEdit(e As Bridalio.Shared.ISupportsEdit, ByVal g As EditAction)
        Select Case g
            Case EditAction.Undo : e.Undo()
            Case EditAction.Redo : e.Redo()
            Case EditAction.Cut : e.Cut()
            Case EditAction.Copy : e.Copy()
            Case EditAction.Paste : e.Paste()
            Case EditAction.Delete : e.Delete()
            Case EditAction.SelectAll : e.SelectAll()
        End Select
    End Sub
End Class
End Namespace

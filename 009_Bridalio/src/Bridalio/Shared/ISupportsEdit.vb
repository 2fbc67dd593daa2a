Namespace Bridalio.Shared
''' <summary>
''' Each command is paired with a Can property that callers check before invoking it.
''' </summary>
Public Interface ISupportsEdit
    ReadOnly Property CanUndo As Boolean
    Sub Undo()

    ReadOnly Property CanRedo As Boolean
    Sub Redo()

    ReadOnly Property CanCut As Boolean
    Sub Cut()

    ReadOnly Property CanCopy As Boolean
    Sub Copy()

    ReadOnly Property CanPaste As Boolean
    Sub Paste()

    ReadOnly Property CanSelectAll As Boolean
    Sub SelectAll()

    ReadOnly Property CanDelete As Boolean
    Sub Delete()

    ''' <summary>
    ''' The returned EditState also has Rename and Properties bits, which have no members in this
    ''' interface.
    ''' </summary>
    Function GetEditState() As EditState

End Interface
End Namespace

Namespace Bridalio.Shared
''' <summary>
''' Adds Undo and CanUndo on top of IBxAction, from which Execute and Clone are inherited.
''' </summary>
Public Interface IUndoableBxAction
    Inherits IBxAction

    Sub Undo()

    ReadOnly Property CanUndo As Boolean

End Interface
End Namespace

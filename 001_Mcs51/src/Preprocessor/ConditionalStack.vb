Namespace ConditionalProcessing
''' <summary>
''' The open #if blocks. A line is suppressed while any open block, or the branch of it the
''' preprocessor is in, is not taken.
''' </summary>
Friend Class ConditionalStack

    Private Class Block
        Public Position As PreprocessorContext.SourcePosition
        ''' <summary>The enclosing blocks are all taken.</summary>
        Public ParentActive As Boolean
        ''' <summary>The current branch is taken.</summary>
        Public Active As Boolean
        ''' <summary>A branch of this block has been taken.</summary>
        Public Taken As Boolean
        Public HasElse As Boolean
    End Class

    Private _blocks As New List(Of Block)

    Public Function IsSuppressed() As Boolean
        Return _blocks.Count > 0 AndAlso Not (_blocks(_blocks.Count - 1).ParentActive AndAlso _blocks(_blocks.Count - 1).Active)
    End Function

    ''' <summary>Opens a block (#if, #ifdef, #ifndef) whose first branch is taken when condition is True.</summary>
    Public Sub Open(ByVal position As PreprocessorContext.SourcePosition, ByVal condition As Boolean)
        Dim parentActive As Boolean = Not IsSuppressed()
        _blocks.Add(New Block() With {.Position = position, .ParentActive = parentActive, .Active = condition, .Taken = condition})
    End Sub

    ''' <summary>
    ''' Starts the next branch (#elif with its condition, #else with True). It is taken when no
    ''' earlier branch was. Returns False when no block is open or it already had its #else.
    ''' </summary>
    Public Function NextBranch(ByVal condition As Boolean, ByVal isElse As Boolean) As Boolean
        If _blocks.Count = 0 Then Return False
        Dim current As Block = _blocks(_blocks.Count - 1)
        If current.HasElse Then Return False
        current.Active = Not current.Taken AndAlso condition
        current.Taken = current.Taken OrElse current.Active
        current.HasElse = isElse
        Return True
    End Function

    ''' <summary>True when the current block's next branch would still be looked at (no branch taken yet, enclosing blocks taken).</summary>
    Public Function NextBranchPending() As Boolean
        If _blocks.Count = 0 Then Return False
        Dim current As Block = _blocks(_blocks.Count - 1)
        Return current.ParentActive AndAlso Not current.Taken
    End Function

    ''' <summary>Closes the current block (#endif). Returns False when none is open.</summary>
    Public Function Close() As Boolean
        If _blocks.Count = 0 Then Return False
        _blocks.RemoveAt(_blocks.Count - 1)
        Return True
    End Function

    ''' <summary>Where each block still open was opened.</summary>
    Public Function OpenBlocks() As List(Of PreprocessorContext.SourcePosition)
        Return _blocks.ConvertAll(Function(b) b.Position)
    End Function
End Class
End Namespace

Imports Bridalio.MCS51.Assembler
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Windows.Forms
Imports Bridalio.Windows.Forms.Rows
Imports WatchGridRows

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The grid of a watch list: one <see cref="WatchValueRow"/> per symbol with the columns name,
    ''' value, address and comment, and folder rows that group them.
    ''' </summary>
    Public Class WatchGrid
        Inherits FastGrid
        Implements ISupportsEdit

        Public Sub New()
            MyBase.New()
            Columns.Add("Name", 120)
            Columns.Add(StringProvider.Strings.Common.Value, 80)
            Columns.Add(StringProvider.Strings.Common.Address, 80)
            Columns.Add(StringProvider.Strings.Common.Description, 120)
        End Sub

        ''' <summary>
        ''' True for a direct byte address whose bits have bit addresses: the RAM bytes 20h to 2Fh
        ''' and the SFRs at addresses that are multiples of 8.
        ''' </summary>
        Public Shared Function IsBitAddressable(ByVal address As Integer) As Boolean
            If address >= &H20 AndAlso address <= &H2F Then Return True
            Return address >= &H80 AndAlso address <= &HFF AndAlso (address And 7) = 0
        End Function

        ''' <summary>
        ''' A new row with the given name and no symbol yet.
        ''' </summary>
        Friend Function CreateFastRow(ByVal name As String) As WatchValueRow
            Return CreateFastRow(WordLength.None, name, String.Empty, True, Nothing)
        End Function

        ''' <summary>
        ''' A new row for a symbol: length gives its bit rows, address the text of the address
        ''' cell, singleBitLabel whether the bit rows show the single-bit label instead of
        ''' address.bit.
        ''' </summary>
        Friend Function CreateFastRow(ByVal length As WordLength, ByVal name As String, ByVal address As String, ByVal singleBitLabel As Boolean, ByVal symbol As MemorySymbol) As WatchValueRow
            Dim row As New WatchValueRow()
            row.SetSymbol(symbol)
            row.Name = name
            row.SetWordLength(length)
            row.SetValueBase(NumberBase)
            row.UpdateLabel(address, singleBitLabel)
            Return row
        End Function

#Region "Edit commands of the IDE"
        ''' <summary>
        ''' Of the IDE's edit commands the watch grid takes Delete, for the selected rows that may
        ''' be deleted, as the Delete button of the watch list does.
        ''' </summary>
        Public Function GetEditState() As EditState Implements ISupportsEdit.GetEditState
            If CanDelete Then Return EditState.DeleteEnabled
            Return EditState.None
        End Function

        Public ReadOnly Property CanDelete() As Boolean Implements ISupportsEdit.CanDelete
            Get
                Return SelectedAndFocusedRow IsNot Nothing AndAlso Not SelectedAndFocusedRow.Undeletable
            End Get
        End Property

        Private Sub DeleteSelectedRows() Implements ISupportsEdit.Delete
            Delete()
        End Sub

        Public ReadOnly Property CanUndo() As Boolean Implements ISupportsEdit.CanUndo
            Get
                Return False
            End Get
        End Property

        Public Sub Undo() Implements ISupportsEdit.Undo
        End Sub

        Public ReadOnly Property CanRedo() As Boolean Implements ISupportsEdit.CanRedo
            Get
                Return False
            End Get
        End Property

        Public Sub Redo() Implements ISupportsEdit.Redo
        End Sub

        Public ReadOnly Property CanCut() As Boolean Implements ISupportsEdit.CanCut
            Get
                Return False
            End Get
        End Property

        Public Sub Cut() Implements ISupportsEdit.Cut
        End Sub

        Public ReadOnly Property CanCopy() As Boolean Implements ISupportsEdit.CanCopy
            Get
                Return False
            End Get
        End Property

        Public Sub Copy() Implements ISupportsEdit.Copy
        End Sub

        Public ReadOnly Property CanPaste() As Boolean Implements ISupportsEdit.CanPaste
            Get
                Return False
            End Get
        End Property

        Public Sub Paste() Implements ISupportsEdit.Paste
        End Sub

        Public ReadOnly Property CanSelectAll() As Boolean Implements ISupportsEdit.CanSelectAll
            Get
                Return False
            End Get
        End Property

        Public Sub SelectAll() Implements ISupportsEdit.SelectAll
        End Sub
#End Region

    End Class

End Namespace

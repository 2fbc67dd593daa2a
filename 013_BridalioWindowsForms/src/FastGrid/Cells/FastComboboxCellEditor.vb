Imports System.Windows.Forms

Namespace Cells

    ''' <summary>
    ''' The combo box a FastGrid lays over a FastComboboxCell while it is edited. Choosing an
    ''' item, Enter or leaving the box takes the choice into the cell, Escape drops it.
    ''' </summary>
    Public Class FastComboboxCellEditor
        Inherits ComboBox
        Implements ICellEditor

        Private ReadOnly m_cell As FastComboboxCell

        Public Sub New(ByVal cell As FastComboboxCell)
            m_cell = cell
            Me.DropDownStyle = cell.DropDownStyle
            For Each item As Object In cell.Items
                Me.Items.Add(item)
            Next
            If cell.SelectedIndex >= 0 Then
                Me.SelectedIndex = cell.SelectedIndex
            ElseIf Me.DropDownStyle <> ComboBoxStyle.DropDownList Then
                Me.Text = cell.Text
            End If
        End Sub

        Public ReadOnly Property EditedCell() As AbstractCell Implements ICellEditor.EditedCell
            Get
                Return m_cell
            End Get
        End Property

        Private Sub DisposeEditor() Implements ICellEditor.Dispose
            Me.Dispose()
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            If keyData = Keys.Enter OrElse keyData = Keys.Escape Then Return True
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            FastTextCellEditor.FinishOnKey(Me, e)
        End Sub

        Protected Overrides Sub OnSelectionChangeCommitted(ByVal e As EventArgs)
            MyBase.OnSelectionChangeCommitted(e)
            FastTextCellEditor.Finish(Me, True)
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            MyBase.OnLeave(e)
            FastTextCellEditor.Finish(Me, True)
        End Sub
    End Class

End Namespace

Imports System.Windows.Forms

Namespace Cells

    ''' <summary>
    ''' The text box a FastGrid lays over a text or integer cell while it is edited. Enter or
    ''' leaving the box takes the text into the cell, Escape drops it.
    ''' </summary>
    Public Class FastTextCellEditor
        Inherits TextBox
        Implements ICellEditor

        Private ReadOnly m_cell As FastTextCell

        Public Sub New(ByVal cell As FastTextCell)
            m_cell = cell
            Me.BorderStyle = BorderStyle.FixedSingle
            Me.Text = cell.Text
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
            FinishOnKey(Me, e)
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            MyBase.OnLeave(e)
            Finish(Me, True)
        End Sub

        ''' <summary>
        ''' Enter ends the edit taking the text, Escape ends it dropping the text.
        ''' </summary>
        Friend Shared Sub FinishOnKey(ByVal editor As ICellEditor, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                e.Handled = True
                e.SuppressKeyPress = True
                Finish(editor, True)
            ElseIf e.KeyCode = Keys.Escape Then
                e.Handled = True
                e.SuppressKeyPress = True
                Finish(editor, False)
            End If
        End Sub

        Friend Shared Sub Finish(ByVal editor As ICellEditor, ByVal commit As Boolean)
            Dim grid As FastGrid = editor.EditedCell.Grid
            If grid IsNot Nothing AndAlso grid.ActiveEditor Is editor Then
                grid.EndEdit(commit)
            End If
        End Sub
    End Class

End Namespace

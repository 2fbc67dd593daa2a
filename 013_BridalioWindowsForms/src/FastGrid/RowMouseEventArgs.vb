Imports System.Windows.Forms
Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.Windows.Forms.Rows

''' <summary>
''' A mouse event on a grid row: the row, the cell under the mouse (Nothing past the row's
''' cells) and the usual mouse data.
''' </summary>
Public Class RowMouseEventArgs
    Inherits MouseEventArgs

    Private ReadOnly m_row As FastRow
    Private ReadOnly m_cell As AbstractCell

    Public Sub New(ByVal row As FastRow, ByVal cell As AbstractCell, ByVal e As MouseEventArgs)
        MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        m_row = row
        m_cell = cell
    End Sub

    Public ReadOnly Property Row() As FastRow
        Get
            Return m_row
        End Get
    End Property

    Public ReadOnly Property Cell() As AbstractCell
        Get
            Return m_cell
        End Get
    End Property
End Class

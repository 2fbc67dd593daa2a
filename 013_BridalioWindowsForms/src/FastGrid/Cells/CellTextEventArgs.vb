Namespace Cells

    ''' <summary>
    ''' Names the cell whose in-place edit has been finished.
    ''' </summary>
    Public Class CellTextEventArgs
        Inherits EventArgs

        Private ReadOnly m_cell As AbstractCell

        Public Sub New(ByVal cell As AbstractCell)
            m_cell = cell
        End Sub

        Public ReadOnly Property Cell() As AbstractCell
            Get
                Return m_cell
            End Get
        End Property
    End Class

End Namespace

Namespace Cells

    ''' <summary>
    ''' Tells which integer cell changed and the value it now holds.
    ''' </summary>
    Public Class FastBinCellValueChangedEventArgs
        Inherits EventArgs

        Private ReadOnly m_cell As FastIntegerCell
        Private ReadOnly m_value As Integer

        Public Sub New(ByVal cell As FastIntegerCell, ByVal value As Integer)
            m_cell = cell
            m_value = value
        End Sub

        Public ReadOnly Property Cell() As FastIntegerCell
            Get
                Return m_cell
            End Get
        End Property

        Public ReadOnly Property Value() As Integer
            Get
                Return m_value
            End Get
        End Property
    End Class

End Namespace

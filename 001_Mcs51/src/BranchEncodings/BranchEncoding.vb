Namespace BranchEncodings
    ''' <summary>
    ''' A 16-bit code address, read whole or as the high and low byte of an LJMP/LCALL operand.
    ''' </summary>
    Friend Structure BranchEncoding
        Private _address As Integer

        Public Sub SetAddress(ByVal value As Integer)
            _address = value
        End Sub

        Public ReadOnly Property Address As Integer
            Get
                Return _address
            End Get
        End Property

        Public Function HighByte() As Byte
            Return CByte((_address >> 8) And &HFF)
        End Function

        Public Function LowByte() As Byte
            Return CByte(_address And &HFF)
        End Function
    End Structure
End Namespace

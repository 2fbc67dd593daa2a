Namespace Bridalio.MCS51.Assembler

    ''' <summary>
    ''' The 16-bit data pointer DPTR (DPH:DPL).
    ''' </summary>
    Public Class DPTRSymbol
        Inherits DebugSymbol

        Public Sub New()
            Me.Name = "DPTR"
        End Sub

        Public Overrides ReadOnly Property SegmentType() As MemorySegment
            Get
                Return MemorySegment.Data
            End Get
        End Property

        Public Overrides ReadOnly Property TypeName() As String
            Get
                Return "register"
            End Get
        End Property

        Public Overrides ReadOnly Property AddressString() As String
            Get
                Return "DPTR"
            End Get
        End Property

        Public Overrides ReadOnly Property IsBitaddressable() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property WordLength() As WordLength
            Get
                Return WordLength.Word
            End Get
        End Property

    End Class

End Namespace

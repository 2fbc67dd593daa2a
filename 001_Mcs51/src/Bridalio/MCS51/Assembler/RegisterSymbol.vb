Namespace Bridalio.MCS51.Assembler

    ''' <summary>
    ''' A symbol for one of the registers R0 to R7 of the selected register bank.
    ''' </summary>
    Public Class RegisterSymbol
        Inherits DebugSymbol

        Private _register As Register

        Public Sub New(ByVal name As String, ByVal register As Register)
            Me.Name = name
            _register = register
        End Sub

        Public ReadOnly Property Register() As Register
            Get
                Return _register
            End Get
        End Property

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
                Return _register.ToString()
            End Get
        End Property

        Public Overrides ReadOnly Property IsBitaddressable() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property WordLength() As WordLength
            Get
                Return WordLength.Byte
            End Get
        End Property

    End Class

End Namespace

Namespace Bridalio.MCS51.Assembler

    ''' <summary>
    ''' A symbol for a location in one of the 8051 memory segments: a bit, a direct (DATA) or
    ''' indirect (IDATA) RAM byte, or an external (XDATA) byte.
    ''' </summary>
    Public Class MemorySymbol
        Inherits DebugSymbol

        Private _segment As MemorySegment
        Private _address As Integer

        Public Sub New(ByVal name As String, ByVal segment As MemorySegment, ByVal address As Integer)
            Me.Name = name
            _segment = segment
            _address = address
        End Sub

        Public ReadOnly Property Address() As Integer
            Get
                Return _address
            End Get
        End Property

        Public Overrides ReadOnly Property SegmentType() As MemorySegment
            Get
                Return _segment
            End Get
        End Property

        Public Overrides ReadOnly Property TypeName() As String
            Get
                Select Case _segment
                    Case MemorySegment.Bit
                        Return "bit"
                    Case MemorySegment.Data
                        Return "data"
                    Case MemorySegment.IData
                        Return "idata"
                    Case MemorySegment.XData
                        Return "xdata"
                    Case MemorySegment.SfrSegment
                        Return "sfr"
                    Case Else
                        Return ""
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The address in hex, four digits for XDATA and two for the internal segments.
        ''' </summary>
        Public Overrides ReadOnly Property AddressString() As String
            Get
                If _segment = MemorySegment.XData Then
                    Return "0x" & _address.ToString("X4")
                End If
                Return "0x" & _address.ToString("X2")
            End Get
        End Property

        ''' <summary>
        ''' Direct RAM bytes 20H to 2FH and the SFRs at addresses divisible by 8 can be addressed
        ''' bit by bit.
        ''' </summary>
        Public Overrides ReadOnly Property IsBitaddressable() As Boolean
            Get
                Select Case _segment
                    Case MemorySegment.Data, MemorySegment.IData, MemorySegment.SfrSegment
                        If _address >= &H20 AndAlso _address <= &H2F Then Return True
                        If _segment <> MemorySegment.IData AndAlso _address >= &H80 AndAlso _address <= &HFF AndAlso (_address And 7) = 0 Then Return True
                End Select
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property WordLength() As WordLength
            Get
                If _segment = MemorySegment.Bit Then
                    Return WordLength.Bit
                End If
                Return WordLength.Byte
            End Get
        End Property

    End Class

End Namespace

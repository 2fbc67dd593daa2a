Namespace Bridalio.MCS51.Assembler

    ''' <summary>
    ''' Base for symbols shown by the debugger. Only subclasses can be created, and Name can only be
    ''' set within this assembly.
    ''' </summary>
    Public MustInherit Class DebugSymbol

        Private _name As String

        Public MustOverride ReadOnly Property SegmentType() As MemorySegment

        Public MustOverride ReadOnly Property TypeName() As String

        Public MustOverride ReadOnly Property AddressString() As String

        Public MustOverride ReadOnly Property IsBitaddressable() As Boolean

        Public MustOverride ReadOnly Property WordLength() As WordLength

        Protected Sub New()
        End Sub

        Public Property Name() As String
            Get
                Return _name
            End Get
            Friend Set(ByVal value As String)
                _name = value
            End Set
        End Property

    End Class

End Namespace

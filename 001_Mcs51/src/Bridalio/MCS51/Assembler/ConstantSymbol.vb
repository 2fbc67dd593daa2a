Namespace Bridalio.MCS51.Assembler

    ''' <summary>
    ''' A class that implements the <see cref="DebugSymbol"></see> class that allows to process user-defined constants
    ''' </summary>
    Public Class ConstantSymbol
        Inherits DebugSymbol

        ''' <summary>
        ''' A constant has a value but no memory location. It therefore reports no segment, empty
        ''' address text and is never bit-addressable.
        ''' </summary>
        Private _value As Integer

        ''' <summary>
        ''' Gets or sets the value of the current constant
        ''' </summary>
        Public Property Value() As Integer
            Get
                Return _value
            End Get
            Set
                ' In a Set with no parameter list, Value is the incoming value, not this property.
                _value = Value
            End Set
        End Property

        ''' <summary>
        ''' Создает новый объект 
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal value As Integer)
            Me.Name = name
            Me._value = value
        End Sub


        Public Overrides ReadOnly Property TypeName() As String
            Get
                Return "constant"
            End Get
        End Property


        Public Overrides ReadOnly Property AddressString() As String
            Get
                Return ""
            End Get
        End Property


        Public Overrides ReadOnly Property IsBitaddressable() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property WordLength() As WordLength
            Get
                ' Reported as a word whatever the stored value, even one that fits in a byte.
                Return WordLength.Word
            End Get
        End Property

        Public Overrides ReadOnly Property SegmentType() As MemorySegment
            Get
                Return MemorySegment.None
            End Get
        End Property

    End Class

End Namespace

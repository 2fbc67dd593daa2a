Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' None is 0, the value an unset field of this type holds.
    ''' </summary>
    Public Enum MemorySegment
        None = 0
        Bit = 1
        Data = 2
        IData = 3
        XData = 4
    End Enum
End Namespace

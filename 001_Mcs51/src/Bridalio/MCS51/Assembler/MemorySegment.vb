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
        SfrSegment = 5
        ''' <summary>
        ''' Further names of the segments above.
        ''' </summary>
        BitSegment = Bit
        DataSegment = Data
        SegData = Data
        XDataSegment = XData
        SegXData = XData
        External = XData
    End Enum
End Namespace

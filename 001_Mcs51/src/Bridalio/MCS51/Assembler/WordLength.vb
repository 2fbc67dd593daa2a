Namespace Bridalio.MCS51.Assembler
    ''' <summary>
    ''' Values are bit widths: Bit is 1, Byte is 8, Word is 16; Unknown is 0.
    ''' </summary>
    Public Enum WordLength
        Unknown = 0
        None = Unknown
        Bit = 1
        [Byte] = 8
        Word = 16
    End Enum
End Namespace
